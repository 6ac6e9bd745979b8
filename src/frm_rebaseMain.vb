' Rebases the library modules of an unpacked image dump into free address space in slot 1, in
' slots 61 and 60 for WM65 images, and in slot 0, then writes back the patched ROM variables, the
' device manifests and a DumpMap.txt address listing. Relocate drives the whole run: it reads the
' .VM and .ROM data, lays out the slot grids and MemorySpaceClass allocators in InitSlots,
' collects and classifies modules with GetModules or GetModulesCif, and then places modules in a
' fixed order: unmovable high, high, unmovable low, low. The grid-backed properties hold the
' region bounds as shared state. Their setters cascade, so moving one boundary drags the regions
' below it, and the final ROM patch reads the bounds back from the grids. isWorking and errResult
' connect the work loops to FormClosing, so a user stop ends the loops and DialogResult reports
' OK, Cancel or Abort.
Option Explicit On

Imports System.IO

Public Class frm_rebaseMain
    ''' <summary>
    ''' Tab-separated text that the Version property returns unchanged.
    ''' </summary>
    Private mVersion As String = "Reloc Engine" & vbTab & "V1.0.25" & vbTab & "23.04.2010" 'dd.MM.yyyy
#Region "Class declarations"
    ''' <summary>
    ''' Pairs a slot number and its address bounds with a MemorySpaceClass that hands out space
    ''' inside them. The allocator is built once from the constructor's bounds, so later writes to
    ''' BoundLo or BoundHi do not resize it; only assigning a new slotSpace does.
    ''' </summary>
    Friend Class SlotBoundsClass

        Friend Sub New(ByVal sNumber As Integer, ByVal lBound As UInteger, ByVal uBound As UInteger)
            _slotNumber = sNumber
            _lBound = lBound
            _uBound = uBound
            _mSpace = New MemorySpaceClass(lBound, uBound, True)
        End Sub

        Public Property Number() As Integer
            Get
                Return _slotNumber
            End Get
            Set(ByVal value As Integer)
                _slotNumber = value
            End Set
        End Property
        Private _slotNumber As Integer
        Public Property BoundLo() As UInteger
            Get
                Return _lBound
            End Get
            Set(ByVal value As UInteger)
                _lBound = value
            End Set
        End Property
        Private _lBound As UInteger
        Public Property BoundHi() As UInteger
            Get
                Return _uBound
            End Get
            Set(ByVal value As UInteger)
                _uBound = value
            End Set
        End Property
        Private _uBound As UInteger
        Public Property slotSpace() As MemorySpaceClass
            Get
                Return _mSpace
            End Get
            Set(ByVal value As MemorySpaceClass)
                _mSpace = value
            End Set
        End Property
        Private _mSpace As MemorySpaceClass

    End Class
#End Region

#Region "Declarations and Properties"
    ''' <summary>
    ''' Root folder of the unpacked dump. The .VM and .ROM folders, the module folders, packages.cif
    ''' and the *.dsm manifests are looked up directly under it, while the XIP folder and
    ''' DumpMap.txt live in its parent folder.
    ''' </summary>
    Private fDumpPath As String = ""

    ''' <summary>
    ''' Set by the constructor to ask for relocation on Shown, then stays true while Relocate runs.
    ''' The placement loops check it after DoEvents, so a confirmed close stops them before the next
    ''' module.
    ''' </summary>
    Private isWorking As Boolean = False
    ''' <summary>
    ''' Ticks left before timerMain closes the form with OK.
    ''' </summary>
    Private timerCount As Integer = 0
    ''' <summary>
    ''' Empty after success. Holds the cancel marker written by FormClosing after a user stop, or
    ''' the message of the failure that ended Relocate.
    ''' </summary>
    Private errResult As String = ""

    Private VM As _VMClass
    Private ROM As _ROMClass
    ''' <summary>
    ''' Allocation order for movable code: slot 1 first, then 61 and 60 on WM65 images, and slot 0
    ''' always last. Index slotsList.Count - 1 is therefore the slot 0 allocator.
    ''' </summary>
    Private slotsList As List(Of SlotBoundsClass)

    ''' <summary>
    ''' Modules named in UModules, split by their reported Slot: slot "0" goes to unmMlistLo and any
    ''' other slot goes to unmMlistHi.
    ''' </summary>
    Private unmMlistHi As List(Of PEmoduleImage)
    Private unmMlistLo As List(Of PEmoduleImage)
    ''' <summary>
    ''' Movable modules bound for slot 0 (lowMlist) or for the higher slots (highMlist). High
    ''' modules that no longer fit are appended to lowMlist during placement.
    ''' </summary>
    Private lowMlist As List(Of PEmoduleImage)
    Private highMlist As List(Of PEmoduleImage)

    ''' <summary>
    ''' Length of the longest module name plus two, used to pad names into an aligned log column.
    ''' </summary>
    Private mNameMax As Integer = 0
    ''' <summary>
    ''' Running sequence number printed at the start of each log line; nothing resets it between
    ''' runs.
    ''' </summary>
    Private mCount As Integer = 0

    ''' <summary>
    ''' Collects the address ranges of XIP and relocated modules plus region markers, then is
    ''' written out as DumpMap.txt.
    ''' </summary>
    Private ModulesMap As MemoryMap
    ''' <summary>
    ''' Caption captured at construction; progress counts are appended to this saved text rather
    ''' than to the current Text.
    ''' </summary>
    Private mTitle As String = ""
    ''' <summary>
    ''' Lets the caller tell a cancel from a failure after the dialog closes, since both leave
    ''' errResult non-empty.
    ''' </summary>
    Public ReadOnly Property ErrorResult() As String
        Get
            Return errResult
        End Get
    End Property
    ''' <summary>
    ''' Region bounds exist only as hex text in grid cells: column 1 is the low edge, column 2 the
    ''' high edge and column 3 the size. Each getter parses its cell with base 16, so HexSTR output
    ''' must stay parseable that way.
    ''' </summary>
    Public Property S0XipBoundHigh() As UInteger
        Get
            Return Convert.ToUInt32(grdSlot0.Item(2, 0).Value, 16)
        End Get
        Set(ByVal value As UInteger)
            grdSlot0.Item(2, 0).Value = HexSTR(value)
        End Set
    End Property
    ''' <summary>
    ''' Setting a low edge also refreshes the size cell as High - Low. The values are unsigned, so
    ''' the high edge must already be set and must not be below the new low edge.
    ''' </summary>
    Public Property S0XipBoundLow() As UInteger
        Get
            Return Convert.ToUInt32(grdSlot0.Item(1, 0).Value, 16)
        End Get
        Set(ByVal value As UInteger)
            grdSlot0.Item(1, 0).Value = HexSTR(value)
            grdSlot0.Item(3, 0).Value = HexSTR(S0XipBoundHigh - S0XipBoundLow)
        End Set
    End Property
    ''' <summary>
    ''' Slot 0 setters cascade downward. A new IMGFS Hi high edge collapses that row to zero size,
    ''' which sets IMGFS Low's high edge, which collapses IMGFS Low, which moves the free area's
    ''' top. For example, assigning &amp;H01E00000 here leaves both IMGFS rows empty at
    ''' &amp;H01E00000 and the free row ending there.
    ''' </summary>
    Public Property S0ImgfsHiBoundHigh() As UInteger
        Get
            Return Convert.ToUInt32(grdSlot0.Item(2, 1).Value, 16)
        End Get
        Set(ByVal value As UInteger)
            grdSlot0.Item(2, 1).Value = HexSTR(value)
            S0ImgfsHiBoundLow = value
        End Set
    End Property
    ''' <summary>
    ''' Moving IMGFS Hi's low edge also drags IMGFS Low and the free area's top to the same value.
    ''' When setting a full layout, assign low edges after high edges, or the later cascade
    ''' overwrites them.
    ''' </summary>
    Public Property S0ImgfsHiBoundLow() As UInteger
        Get
            Return Convert.ToUInt32(grdSlot0.Item(1, 1).Value, 16)
        End Get
        Set(ByVal value As UInteger)
            grdSlot0.Item(1, 1).Value = HexSTR(value)
            grdSlot0.Item(3, 1).Value = HexSTR(S0ImgfsHiBoundHigh - S0ImgfsHiBoundLow)
            S0ImgfsLoBoundHigh = value
        End Set
    End Property
    ''' <summary>
    ''' Same collapse-and-cascade pattern one row lower, ending in the free area's top.
    ''' </summary>
    Public Property S0ImgfsLoBoundHigh() As UInteger
        Get
            Return Convert.ToUInt32(grdSlot0.Item(2, 2).Value, 16)
        End Get
        Set(ByVal value As UInteger)
            grdSlot0.Item(2, 2).Value = HexSTR(value)
            S0ImgfsLoBoundLow = value
        End Set
    End Property
    Public Property S0ImgfsLoBoundLow() As UInteger
        Get
            Return Convert.ToUInt32(grdSlot0.Item(1, 2).Value, 16)
        End Get
        Set(ByVal value As UInteger)
            grdSlot0.Item(1, 2).Value = HexSTR(value)
            grdSlot0.Item(3, 2).Value = HexSTR(S0ImgfsLoBoundHigh - S0ImgfsLoBoundLow)
            S0ImgfsFreeHigh = value
        End Set
    End Property
    ''' <summary>
    ''' Besides the size cell, this setter refreshes lblSlot0 with the free size in whole kilobytes;
    ''' a size of &amp;H200000 shows as 2048 Kb. S0ImgfsFreeLow updates neither the size nor the
    ''' label, so this setter must run after it.
    ''' </summary>
    Public Property S0ImgfsFreeHigh() As UInteger
        Get
            Return Convert.ToUInt32(grdSlot0.Item(2, 3).Value, 16)
        End Get
        Set(ByVal value As UInteger)
            grdSlot0.Item(2, 3).Value = HexSTR(value)
            grdSlot0.Item(3, 3).Value = HexSTR(S0ImgfsFreeHigh - S0ImgfsFreeLow)
            lblSlot0.Text = "Свободно в слоте 0: " & CStr(Convert.ToUInt32(grdSlot0.Item(3, 3).Value, 16) \ 1024) & " Kb" & _
                " (" & grdSlot0.Item(1, 3).Value & "-" & grdSlot0.Item(2, 3).Value & ")"
        End Set
    End Property
    ''' <summary>
    ''' Only stores the cell; the size and the label stay stale until S0ImgfsFreeHigh is assigned
    ''' again.
    ''' </summary>
    Public Property S0ImgfsFreeLow() As UInteger
        Get
            Return Convert.ToUInt32(grdSlot0.Item(1, 3).Value, 16)
        End Get
        Set(ByVal value As UInteger)
            grdSlot0.Item(1, 3).Value = HexSTR(value)
        End Set
    End Property
    ''' <summary>
    ''' Slot 1 has three rows (XIP, IMGFS and free). Setting the IMGFS low edge moves the free
    ''' area's top the same way slot 0 does.
    ''' </summary>
    Public Property S1XipBoundHigh() As UInteger
        Get
            Return Convert.ToUInt32(grdSlot1.Item(2, 0).Value, 16)
        End Get
        Set(ByVal value As UInteger)
            grdSlot1.Item(2, 0).Value = HexSTR(value)
        End Set
    End Property
    Public Property S1XipBoundLow() As UInteger
        Get
            Return Convert.ToUInt32(grdSlot1.Item(1, 0).Value, 16)
        End Get
        Set(ByVal value As UInteger)
            grdSlot1.Item(1, 0).Value = HexSTR(value)
            grdSlot1.Item(3, 0).Value = HexSTR(S1XipBoundHigh - S1XipBoundLow)
        End Set
    End Property
    Public Property S1ImgfsBoundHigh() As UInteger
        Get
            Return Convert.ToUInt32(grdSlot1.Item(2, 1).Value, 16)
        End Get
        Set(ByVal value As UInteger)
            grdSlot1.Item(2, 1).Value = HexSTR(value)
            S1ImgfsBoundLow = value
        End Set
    End Property
    Public Property S1ImgfsBoundLow() As UInteger
        Get
            Return Convert.ToUInt32(grdSlot1.Item(1, 1).Value, 16)
        End Get
        Set(ByVal value As UInteger)
            grdSlot1.Item(1, 1).Value = HexSTR(value)
            grdSlot1.Item(3, 1).Value = HexSTR(S1ImgfsBoundHigh - S1ImgfsBoundLow)
            S1ImgfsFreeHigh = value
        End Set
    End Property
    Public Property S1ImgfsFreeHigh() As UInteger
        Get
            Return Convert.ToUInt32(grdSlot1.Item(2, 2).Value, 16)
        End Get
        Set(ByVal value As UInteger)
            grdSlot1.Item(2, 2).Value = HexSTR(value)
            grdSlot1.Item(3, 2).Value = HexSTR(S1ImgfsFreeHigh - S1ImgfsFreeLow)
        End Set
    End Property
    ''' <summary>
    ''' As in slot 0, setting FreeLow leaves the size cell untouched.
    ''' </summary>
    Public Property S1ImgfsFreeLow() As UInteger
        Get
            Return Convert.ToUInt32(grdSlot1.Item(1, 2).Value, 16)
        End Get
        Set(ByVal value As UInteger)
            grdSlot1.Item(1, 2).Value = HexSTR(value)
        End Set
    End Property
    ''' <summary>
    ''' Slots 60 and 61 have two rows each, IMGFS and free. InitSlots gives these grids rows only
    ''' for WM65 images.
    ''' </summary>
    Public Property S60ImgfsBoundHigh() As UInteger
        Get
            Return Convert.ToUInt32(grdSlot60.Item(2, 0).Value, 16)
        End Get
        Set(ByVal value As UInteger)
            grdSlot60.Item(2, 0).Value = HexSTR(value)
            S60ImgfsBoundLow = value
        End Set
    End Property
    Public Property S60ImgfsBoundLow() As UInteger
        Get
            Return Convert.ToUInt32(grdSlot60.Item(1, 0).Value, 16)
        End Get
        Set(ByVal value As UInteger)
            grdSlot60.Item(1, 0).Value = HexSTR(value)
            grdSlot60.Item(3, 0).Value = HexSTR(S60ImgfsBoundHigh - S60ImgfsBoundLow)
            S60ImgfsFreeHigh = value
        End Set
    End Property
    Public Property S60ImgfsFreeHigh() As UInteger
        Get
            Return Convert.ToUInt32(grdSlot60.Item(2, 1).Value, 16)
        End Get
        Set(ByVal value As UInteger)
            grdSlot60.Item(2, 1).Value = HexSTR(value)
            grdSlot60.Item(3, 1).Value = HexSTR(S60ImgfsFreeHigh - S60ImgfsFreeLow)
        End Set
    End Property
    Public Property S60ImgfsFreeLow() As UInteger
        Get
            Return Convert.ToUInt32(grdSlot60.Item(1, 1).Value, 16)
        End Get
        Set(ByVal value As UInteger)
            grdSlot60.Item(1, 1).Value = HexSTR(value)
        End Set
    End Property
    ''' <summary>
    ''' Same two-row cascade as slot 60.
    ''' </summary>
    Public Property S61ImgfsBoundHigh() As UInteger
        Get
            Return Convert.ToUInt32(grdSlot61.Item(2, 0).Value, 16)
        End Get
        Set(ByVal value As UInteger)
            grdSlot61.Item(2, 0).Value = HexSTR(value)
            S61ImgfsBoundLow = value
        End Set
    End Property
    Public Property S61ImgfsBoundLow() As UInteger
        Get
            Return Convert.ToUInt32(grdSlot61.Item(1, 0).Value, 16)
        End Get
        Set(ByVal value As UInteger)
            grdSlot61.Item(1, 0).Value = HexSTR(value)
            grdSlot61.Item(3, 0).Value = HexSTR(S61ImgfsBoundHigh - S61ImgfsBoundLow)
            S61ImgfsFreeHigh = value
        End Set
    End Property
    Public Property S61ImgfsFreeHigh() As UInteger
        Get
            Return Convert.ToUInt32(grdSlot61.Item(2, 1).Value, 16)
        End Get
        Set(ByVal value As UInteger)
            grdSlot61.Item(2, 1).Value = HexSTR(value)
            grdSlot61.Item(3, 1).Value = HexSTR(S61ImgfsFreeHigh - S61ImgfsFreeLow)
        End Set
    End Property
    Public Property S61ImgfsFreeLow() As UInteger
        Get
            Return Convert.ToUInt32(grdSlot61.Item(1, 1).Value, 16)
        End Get
        Set(ByVal value As UInteger)
            grdSlot61.Item(1, 1).Value = HexSTR(value)
        End Set
    End Property
    Public ReadOnly Property Version() As String
        Get

            Return mVersion
        End Get
    End Property
#End Region

#Region "Form Initialisation and Disposal"
    ''' <summary>
    ''' Parameterless constructor: no dump path is set and isWorking stays false, so Shown starts
    ''' nothing and a later Relocate call stops at the empty-path check.
    ''' </summary>
    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        mTitle = Me.Text
    End Sub
    ''' <summary>
    ''' RelocateModules only decides whether Shown starts Relocate. The path is stored unchecked;
    ''' Relocate validates it.
    ''' </summary>
    Public Sub New(ByVal flatDumpPath As String, Optional ByVal RelocateModules As Boolean = False)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        fDumpPath = flatDumpPath
        Me.isWorking = RelocateModules
        mTitle = Me.Text
    End Sub
    ''' <summary>
    ''' Starts relocation only once the form is visible, so the log, progress bar and caption can be
    ''' seen updating while DoEvents pumps messages.
    ''' </summary>
    Private Sub frm_rebaseMain_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        If isWorking Then
            Relocate()
        End If
    End Sub

    ''' <summary>
    ''' When idle, maps the outcome to DialogResult: an empty errResult gives OK, the cancel marker
    ''' gives Cancel, and any other message gives Abort. While work is running, the user is asked
    ''' first.
    ''' </summary>
    Private Sub frm_rebaseMain_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        If Not isWorking Then
            If errResult <> "" Then
                Me.DialogResult = Windows.Forms.DialogResult.Abort
                If errResult = "ОТМЕНЕНА" Then
                    Me.DialogResult = Windows.Forms.DialogResult.Cancel
                    Exit Sub
                End If
            Else : Me.DialogResult = Windows.Forms.DialogResult.OK
            End If
            Exit Sub
        End If

        If MessageBox.Show("Остановить переадресацию?", mTitle, _
                               MessageBoxButtons.YesNo, MessageBoxIcon.Question, _
                               MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.No Then
            ' Declining keeps the form open and the loops running.
            e.Cancel = True
        Else
            ' Agreeing lets the close go ahead with Cancel. Clearing isWorking makes the placement
            ' loops stop at their next check.
            Me.DialogResult = Windows.Forms.DialogResult.Cancel
            errResult = "ОТМЕНЕНА"
            isWorking = False
        End If
    End Sub
#End Region

#Region "Module Moving methods"
    'Tersely list all modules
    Private Sub GetModules()
        ' Collects modules for RelocType 0. Scans every imageinfo.bin below the dump and keeps
        ' libraries plus any module named in UModules. UModules entries go to the unmovable lists;
        ' the rest are classified low or high from the *.dsm flags and then sorted. A read failure
        ' is rethrown with the module folder's name, and Relocate shows that text as its error.
        Dim fModulesList() As String
        txtLog.AppendText("Поиск модулей...")
        Application.DoEvents()

        Dim fImageInfoList() As String = Directory.GetFiles(fDumpPath, "imageinfo.bin", SearchOption.AllDirectories)
        ' Keyed by lowercase name so manifest entries match regardless of case. SortedList.Add
        ' throws on a duplicate key, so two module folders with the same name abort the scan.
        Dim tmpMList As New SortedList(Of String, PEmoduleImage)

        For i As Integer = 0 To fImageInfoList.Length - 1
            Application.DoEvents()

            Dim fModuleFullName As String = Path.GetDirectoryName(fImageInfoList(i))
            Dim fModuleDirName As String = Path.GetFileName(fModuleFullName)
            ' These two folders hold the image-wide data that Relocate reads separately; they are
            ' not modules.
            If fModuleDirName.ToUpper = ".VM" Or fModuleDirName.ToUpper = ".ROM" Then Continue For
            Dim cMimage As PEmoduleImage

            Try
                ' The second argument True is passed only in the collection scans; the later
                ' manifest and map passes call Read without it.
                cMimage = PEmoduleImage.Read(fModuleFullName, True)
            Catch ex As System.Exception
                cMimage = Nothing
                Throw New Exception("Ошибка при чтении данных модуля " & Path.GetFileName(fModuleFullName) & _
                      ". Возможно модуль повреждён." & vbNewLine & ex.Message)
            End Try
            ' Non-libraries are dropped unless UModules names them.
            If Not cMimage.IsLibrary And Not mdl_SettingsINI.Settings.RelocEngine.UModules.Contains(cMimage.Name.ToLower) Then
                cMimage = Nothing
                GoTo NextI
            End If


            If mdl_SettingsINI.Settings.RelocEngine.UModules.Contains(cMimage.Name.ToLower) Then
                ' An unmovable module whose Slot is "N/A" cannot be placed anywhere, so it aborts
                ' the whole scan.
                If cMimage.Slot = "N/A" Then
                    Dim mErr As String = "Неперемещаемый модуль " & cMimage.Name & " не может быть размещён ни в одном слоте." & vbNewLine & _
                                      "(e32_vbase = " & HexSTR(cMimage.e32_rom.e32_vbase, 8) & ")"
                    cMimage = Nothing
                    Throw New Exception(mErr)
                End If
                If cMimage.Slot = "0" Then
                    unmMlistLo.Add(cMimage)
                Else
                    unmMlistHi.Add(cMimage)
                End If
            Else
                tmpMList.Add(cMimage.Name.ToLower, cMimage)
            End If
            ' The width counts every kept module, movable or not, since all of them appear in the
            ' log.
            If cMimage.Name.Length > mNameMax Then mNameMax = cMimage.Name.Length
            cMimage = Nothing

NextI:
        Next
        ' Two spaces of padding between the name and the V= field in the log.
        mNameMax += 2
        'Read *.dsm's and define the loading addresses' priority
        fModulesList = Directory.GetFiles(fDumpPath, "*.dsm", SearchOption.TopDirectoryOnly)

        For i As Integer = 0 To fModulesList.Length - 1
            Dim dsmImage As DeviceManifest
            Try
                ' A manifest that fails to read is skipped; its modules then fall back to their
                ' own IsLow flag further down.
                dsmImage = DeviceManifest.Read(fModulesList(i))
            Catch ex As Exception
                dsmImage = Nothing
            End Try
            If dsmImage Is Nothing Then Continue For

            For Each fEntry As ManifestFileEntry In dsmImage.Files
                If tmpMList.ContainsKey(fEntry.Name.ToLower) Then
                    ' In VB, And binds tighter than Or, so this reads as (ISLOW flag set and
                    ' SplitLowModules off) or (name listed in LModules). Not on the Boolean yields
                    ' -1 or 0, so masking with it either keeps or clears the ISLOW bit.
                    If fEntry.Flags And CeModuleFlags.ROMMODULE_ISLOW _
                        And Not mdl_SettingsINI.Settings.RelocEngine.SplitLowModules _
                        Or mdl_SettingsINI.Settings.RelocEngine.LModules.Contains(fEntry.Name.ToLower) Then
                        lowMlist.Add(tmpMList.Item(fEntry.Name.ToLower))
                    Else : highMlist.Add(tmpMList.Item(fEntry.Name.ToLower))
                    End If
                    ' Removing the entry means a module listed in several manifests is classified
                    ' by the first manifest read.
                    tmpMList.Remove(fEntry.Name.ToLower)
                End If
            Next
            dsmImage = Nothing
        Next

        If tmpMList.Count > 0 Then
            'Add the rest of the file list in the tmpMList to the appropriate low/high lists
            For Each cMremain As PEmoduleImage In tmpMList.Values

                ' Modules that no manifest listed use the same rule, with the image's own IsLow in
                ' place of the manifest flag.
                If cMremain.IsLow _
                        And Not mdl_SettingsINI.Settings.RelocEngine.SplitLowModules _
                        Or mdl_SettingsINI.Settings.RelocEngine.LModules.Contains(cMremain.Name.ToLower) Then
                    lowMlist.Add(cMremain)
                Else : highMlist.Add(cMremain)
                End If
            Next
        End If
        tmpMList = Nothing
        ' Sorting uses PEmoduleImage's own comparison. Relocate walks each list from its last item
        ' to its first.
        lowMlist.Sort()
        highMlist.Sort()
        If unmMlistLo.Count > 0 Then unmMlistLo.Sort()
        If unmMlistHi.Count > 0 Then unmMlistHi.Sort()

        txtLog.AppendText("Ok." & vbNewLine & vbNewLine)
        ' The caption shows the total module count, which Relocate then counts down.
        Me.Text = mTitle & " (" & CStr(lowMlist.Count + highMlist.Count + unmMlistHi.Count + unmMlistLo.Count) & ")"
        txtLog.AppendText("Модули: " & CStr(lowMlist.Count + highMlist.Count + unmMlistHi.Count + unmMlistLo.Count) & vbNewLine)
    End Sub
    'Tersely list all modules ordered as in packages.cif
    Private Sub GetModulesCif()
        ' Collects modules for any other RelocType. The scan and the unmovable handling match
        ' GetModules, but movable libraries are ordered by packages.cif instead of sorted.
        ' Manifest read errors here are not caught locally; they reach Relocate's handler.
        Dim dsmFolder As String = Nothing
        Dim MembyteID(15) As Byte
        Dim MguidID As Guid
        Dim MguidList As New List(Of Guid)

        txtLog.AppendText("Поиск модулей...")
        Application.DoEvents()

        Dim fImageInfoList() As String = Directory.GetFiles(fDumpPath, "imageinfo.bin", SearchOption.AllDirectories)
        Dim tmpMList As New SortedList(Of String, PEmoduleImage)

        For i As Integer = 0 To fImageInfoList.Length - 1
            Application.DoEvents()

            Dim fModuleFullName As String = Path.GetDirectoryName(fImageInfoList(i))
            Dim fModuleDirName As String = Path.GetFileName(fModuleFullName)
            If fModuleDirName.ToUpper = ".VM" Or fModuleDirName.ToUpper = ".ROM" Then Continue For
            Dim cMimage As PEmoduleImage

            Try
                cMimage = PEmoduleImage.Read(fModuleFullName, True)
            Catch ex As System.Exception
                cMimage = Nothing
                Throw New Exception("Ошибка при чтении данных модуля " & Path.GetFileName(fModuleFullName) & _
                      ". Возможно модуль повреждён." & vbNewLine & ex.Message)
            End Try
            If Not cMimage.IsLibrary And Not mdl_SettingsINI.Settings.RelocEngine.UModules.Contains(cMimage.Name.ToLower) Then
                cMimage = Nothing
                GoTo NextI
            End If


            If mdl_SettingsINI.Settings.RelocEngine.UModules.Contains(cMimage.Name.ToLower) Then
                If cMimage.Slot = "N/A" Then
                    Dim mErr As String = "Неперемещаемый модуль " & cMimage.Name & " не может быть размещён ни в одном слоте." & vbNewLine & _
                                    "(e32_vbase = " & HexSTR(cMimage.e32_rom.e32_vbase) & ")"
                    cMimage = Nothing
                    Throw New Exception(mErr)
                End If
                If cMimage.Slot = "0" Then
                    Me.unmMlistLo.Add(cMimage)
                Else
                    Me.unmMlistHi.Add(cMimage)
                End If
            Else
                tmpMList.Add(cMimage.Name.ToLower, cMimage)
            End If
            If cMimage.Name.Length > mNameMax Then mNameMax = cMimage.Name.Length
            cMimage = Nothing
NextI:
        Next
        mNameMax += 2
        'Read packages.cif and sort modules according to it
        txtLog.AppendText("Ok" & vbNewLine & "Чтение packages.cif и dsm...")
        Try
            ' packages.cif is read as fixed 20-byte records. The first 16 bytes of each record
            ' form a package GUID, and the seek skips the remaining 4 bytes.
            Dim fstream As FileStream = File.OpenRead(Path.Combine(fDumpPath, "packages.cif"))
            Dim brStream As New BinaryReader(fstream, System.Text.Encoding.Unicode)
            Dim cifLength As Integer = fstream.Length
            ' The Double bound drops a trailing partial record. A 50-byte file gives 50 / 20 - 1 =
            ' 1.5, so records are read only at offsets 0 and 20.
            For i As Double = 0 To (cifLength / 20) - 1
                brStream.BaseStream.Position = i * 20
                MembyteID = brStream.ReadBytes(16)
                MguidList.Add(New Guid(MembyteID))
            Next
            brStream.Close()
            fstream.Close()
            brStream = Nothing : fstream = Nothing
        Catch ex As Exception
            ' Rethrown with only the message so Relocate can show it; a missing packages.cif ends
            ' the run.
            Throw New Exception(ex.Message)
        End Try

        For Each MguidID In MguidList
            Application.DoEvents()
            ' Each package GUID names a manifest file <guid>.dsm in the dump root; packages
            ' without one are skipped.
            dsmFolder = Path.Combine(fDumpPath, MguidID.ToString & ".dsm")
            If Not File.Exists(dsmFolder) Then GoTo NextFolder
            'Read *.dsm's and define the loading addresses' priority
            Dim dsmImage As DeviceManifest = DeviceManifest.Read(dsmFolder)
            For Each ModuleDSM As ManifestFileEntry In dsmImage.Files
                If ModuleDSM.flags And CeModuleFlags.ROMMODULE_LIBRARY Then
                    Application.DoEvents()
                    If tmpMList.ContainsKey(ModuleDSM.Name.ToLower) Then
                        If ModuleDSM.flags And CeModuleFlags.ROMMODULE_ISLOW _
                            And Not mdl_SettingsINI.Settings.RelocEngine.SplitLowModules _
                            Or mdl_SettingsINI.Settings.RelocEngine.LModules.Contains(ModuleDSM.Name.ToLower) Then
                            ' Inserting at the front reverses the order, and Relocate's
                            ' last-to-first walk undoes that reversal. With package A before B,
                            ' each listing x then y, the list becomes [yB, xB, yA, xA] and
                            ' placement runs xA, yA, xB, yB.
                            lowMlist.Insert(0, tmpMList.Item(ModuleDSM.Name.ToLower))
                        Else
                            highMlist.Insert(0, tmpMList.Item(ModuleDSM.Name.ToLower))
                        End If
                        tmpMList.Remove(ModuleDSM.Name.ToLower)
                    End If
                End If
            Next
            dsmImage = Nothing
NextFolder:
        Next

        ' Leftovers are appended at the end, so Relocate places them before any package-ordered
        ' module.
        If tmpMList.Count > 0 Then
            'Add the rest of the file list in the tmpMList to the appropriate low/high lists
            For Each cMremain As PEmoduleImage In tmpMList.Values

                If cMremain.IsLow _
                        And mdl_SettingsINI.Settings.RelocEngine.SplitLowModules = False _
                        Or mdl_SettingsINI.Settings.RelocEngine.LModules.Contains(cMremain.Name.ToLower) Then
                    lowMlist.Add(cMremain)
                Else : highMlist.Add(cMremain)
                End If
            Next

        End If
        txtLog.AppendText("Ok" & vbNewLine)
        ' Only the unmovable lists are sorted; the movable lists keep their package order.
        If unmMlistLo.Count > 0 Then unmMlistLo.Sort()
        If unmMlistHi.Count > 0 Then unmMlistHi.Sort()

        tmpMList = Nothing
        Me.Text = mTitle & " (" & CStr(lowMlist.Count + highMlist.Count + unmMlistHi.Count + unmMlistLo.Count) & ")"
        txtLog.AppendText("Модули: " & CStr(lowMlist.Count + highMlist.Count + unmMlistHi.Count + unmMlistLo.Count) & vbNewLine)
    End Sub
    ''' <summary>
    ''' Fills the slot grids from the ROM and VM values that Relocate has just patched, then builds
    ''' the allocators. Order matters because of the setter cascade: each high edge is set before
    ''' its low edge, and each free row's high edge is set last so its size cell and label use the
    ''' final free low edge.
    ''' </summary>
    Private Sub InitSlots()
        ' Four rows (XIP, IMGFS Hi, IMGFS Low, free), with every value cell starting at zero.
        Me.grdSlot0.Rows.Add(4)
        For i As Integer = 0 To grdSlot0.Rows.Count - 1
            For j As Integer = 1 To grdSlot0.Columns.Count - 1
                grdSlot0.Item(j, i).Value = HexSTR(0)
            Next
        Next
        grdSlot0.Item(0, 0).Value = "XIP"
        ' The XIP high edge goes first because the XIP low setter computes the size from it.
        S0XipBoundHigh = ROM.RomHi(1)
        S0XipBoundLow = ROM(1)

        grdSlot0.Item(0, 1).Value = "IMGFS Hi"
        ' Relocate set RomHi(0), ROM(0) and Slot0DllBase to one value. IMGFS Hi and IMGFS Low
        ' therefore start at zero size, and the free row ends at that value.
        S0ImgfsHiBoundHigh = ROM.RomHi(0)
        S0ImgfsHiBoundLow = ROM(0)

        grdSlot0.Item(0, 2).Value = "IMGFS Low"
        S0ImgfsLoBoundHigh = ROM(0)
        S0ImgfsLoBoundLow = ROM.Slot0DllBase

        grdSlot0.Item(0, 3).Value = "Свободно"
        S0ImgfsFreeLow = mdl_SettingsINI.Settings.RelocEngine.Slot0Min
        S0ImgfsFreeHigh = ROM.Slot0DllBase

        grdSlot1.Rows.Add(3)
        For i As Integer = 0 To grdSlot1.Rows.Count - 1
            For j As Integer = 1 To grdSlot1.Columns.Count - 1
                grdSlot1.Item(j, i).Value = HexSTR(0)
            Next
        Next
        grdSlot1.Item(0, 0).Value = "XIP"
        S1XipBoundHigh = CUInt(&H4000000)
        S1XipBoundLow = VM.Slot1

        grdSlot1.Item(0, 1).Value = "IMGFS"
        ' Slot1DllBase was also copied from VM.Slot1, so slot 1's IMGFS row starts empty too.
        S1ImgfsBoundHigh = VM.Slot1
        S1ImgfsBoundLow = ROM.Slot1DllBase


        grdSlot1.Item(0, 2).Value = "Свободно"
        S1ImgfsFreeLow = mdl_SettingsINI.Settings.RelocEngine.Slot1Min
        S1ImgfsFreeHigh = ROM.Slot1DllBase

        If VM.IsWM65 Then
            grdSlot60.Rows.Add(2)
            grdSlot60.Item(0, 0).Value = "IMGFS"
            S60ImgfsBoundHigh = VM.Slot60
            S60ImgfsBoundLow = VM.Slot60

            grdSlot60.Item(0, 1).Value = "Свободно"
            S60ImgfsFreeLow = mdl_SettingsINI.Settings.RelocEngine.Slot60Min
            S60ImgfsFreeHigh = VM.Slot60

            grdSlot61.Rows.Add(2)
            grdSlot61.Item(0, 0).Value = "IMGFS"
            S61ImgfsBoundHigh = VM.Slot61
            S61ImgfsBoundLow = VM.Slot61

            grdSlot61.Item(0, 1).Value = "Свободно"
            S61ImgfsFreeLow = mdl_SettingsINI.Settings.RelocEngine.Slot61Min
            S61ImgfsFreeHigh = VM.Slot61
        End If

        ' Each allocator spans from the configured minimum for its slot up to the value used as
        ' that slot's IMGFS top.
        slotsList = New List(Of SlotBoundsClass)
        Dim s61 As New SlotBoundsClass(61, mdl_SettingsINI.Settings.RelocEngine.Slot61Min, CUInt(VM.Slot61))
        Dim s60 As New SlotBoundsClass(60, mdl_SettingsINI.Settings.RelocEngine.Slot60Min, VM.Slot60)
        Dim s1 As New SlotBoundsClass(1, mdl_SettingsINI.Settings.RelocEngine.Slot1Min, VM.Slot1)
        Dim s0 As New SlotBoundsClass(0, mdl_SettingsINI.Settings.RelocEngine.Slot0Min, VM.Slot0)
        ' The add order sets allocation priority. Slot 0 must come last, because Relocate uses the
        ' last index both for slot 0 modules and for every RW section.
        slotsList.Add(s1)
        If ROM.IsWM65 Then
            slotsList.Add(s61)
            slotsList.Add(s60)
        End If
        slotsList.Add(s0)
    End Sub
    ''' <summary>
    ''' Runs the whole relocation. Validation and placement failures jump to Finish, which shows the
    ''' message, records it in errResult and sets Abort. Exceptions raised while building the dump
    ''' map are not caught here. The success path writes the ROM data, the manifests and
    ''' DumpMap.txt, then enables the map button.
    ''' </summary>
    Friend Sub Relocate()

        Dim errStr As String = ""
        If fDumpPath = "" Then
            errStr = "Не задан путь к папке с дампом"
            GoTo Finish
        End If
        If Not Directory.Exists(fDumpPath) Then
            errStr = "Не найдена папка с дампом " & fDumpPath
            GoTo Finish
        End If
        Dim VMfolder As String = Path.Combine(fDumpPath, ".VM")
        Dim ROMfolder As String = Path.Combine(fDumpPath, ".ROM")

        If Not Directory.Exists(VMfolder) Then
            errStr = "Не найдена папка .VM"
            GoTo Finish
        End If
        If Not Directory.Exists(ROMfolder) Then
            errStr = "Не найдена папка .ROM"
            GoTo Finish
        End If

        ' The three slot 0 ROM values are overwritten with VM.Slot0 before layout, so the existing
        ' IMGFS Hi and Low regions collapse to zero size at that value.
        VM = _VMClass.Read(VMfolder)
        ROM = _ROMClass.Read(ROMfolder)
        ROM.Slot0DllBase = VM.Slot0
        ROM.Slot1DllBase = VM.Slot1
        ROM(0) = VM.Slot0
        ROM.RomHi(0) = VM.Slot0

        Me.InitSlots()
        Application.DoEvents()
        ' The lists are recreated on every run, before module collection fills them.
        Me.unmMlistHi = New List(Of PEmoduleImage)
        Me.unmMlistLo = New List(Of PEmoduleImage)
        Me.lowMlist = New List(Of PEmoduleImage)
        Me.highMlist = New List(Of PEmoduleImage)

        Try
            If mdl_SettingsINI.Settings.RelocEngine.RelocType = 0 Then
                Me.GetModules()
            Else : Me.GetModulesCif()
            End If
        Catch ex As Exception

            errStr = ex.Message
            GoTo Finish
        End Try

        Dim tSize As Long = 0
        pbReloc.Minimum = 0
        ' Each module is counted once. High modules that spill into lowMlist were already counted
        ' here, and they step the bar only when finally placed.
        pbReloc.Maximum = (Me.lowMlist.Count + Me.highMlist.Count + Me.unmMlistHi.Count + Me.unmMlistLo.Count)
        pbReloc.Value = 0
        ' sLimit indexes the slot 0 allocator, which also receives every RW section. sNum is the
        ' current slot for high modules and only moves forward.
        Dim sLimit As Integer = slotsList.Count - 1
        Dim sNum As Integer = 0

        txtLog.AppendText(vbNewLine)
        If Me.unmMlistHi.Count > 0 Then
            txtLog.AppendText("Unmovable (high):" & vbNewLine)

            ' Unmovable high modules keep their existing base. The slot text maps to a slotsList
            ' index, and any other slot gives 100, so no space is requested and vBase stays 0.
            For i As Integer = unmMlistHi.Count - 1 To 0 Step -1
                Application.DoEvents()
                If Not Me.isWorking Then
                    Me.Close()
                    Exit Sub
                End If
                Dim cMimage As PEmoduleImage = Me.unmMlistHi.Item(i)
                Dim SlotNum As Integer
                Select Case cMimage.Slot
                    Case "1" : SlotNum = 0
                    Case "61" : SlotNum = 1
                    Case "60" : SlotNum = 2
                    Case Else : SlotNum = 100
                End Select
                Dim mVsize As UInteger = cMimage.e32_rom.e32_vsize
                Dim vBase As UInteger = 0
                ' GetSpace receives the size, 4096 and the module's own e32_vbase. A zero result
                ' is reported as that address being unavailable.
                If SlotNum < slotsList.Count Then vBase = slotsList.Item(SlotNum).slotSpace.GetSpace(mVsize, 4096, cMimage.e32_rom.e32_vbase)
                If vBase = 0 Then
                    errStr = "Модуль " & cMimage.Name & " не может быть размещён по адресу " & HexSTR(cMimage.e32_rom.e32_vbase, 8, True)
                    cMimage = Nothing : GoTo Finish
                End If
                Dim newMitem As New MemItemClass(vBase, mVsize, MemObjectEnum.MODULESpace, cMimage.Name)
                slotsList.Item(SlotNum).slotSpace.AddObject(vBase, mVsize, newMitem)
                Dim strBuff As String = ""
                ' RW sections go to slot 0, again requested at the module's current DllBase.
                If cMimage.HasRWSections Then
                    Dim mDsize As UInteger = cMimage.DllSize
                    Dim dllBase As UInteger = slotsList.Item(sLimit).slotSpace.GetSpace(mDsize, 4096, cMimage.DllBase)
                    If dllBase = 0 Then
                        errStr = "Секции RW модуля " & cMimage.Name & " не могут быть размещены по адресу " & _
                                    HexSTR(cMimage.DllBase, 8, True)
                        cMimage = Nothing : GoTo Finish
                    End If
                    Dim newDMitem As New MemItemClass(dllBase, mDsize, MemObjectEnum.RWSpace, cMimage.Name)
                    slotsList.Item(sLimit).slotSpace.AddObject(dllBase, mDsize, newDMitem)
                    strBuff = " D=" & HexSTR(dllBase) & " L=" & HexSTR(mDsize)
                End If
                ' Unmovable modules are not rebased. With StripeRelocSection they only lose the
                ' relocation section and are written back, and that size is not added to the
                ' removed-bytes total.
                If mdl_SettingsINI.Settings.RelocEngine.StripeRelocSection Then
                    cMimage.RemoveRelocSection()
                    cMimage.Write("")
                End If
                Me.pbReloc.Value += 1
                Me.mCount += 1
                ' The caption shows how many modules remain.
                Me.Text = mTitle & " (" & CStr(pbReloc.Maximum - pbReloc.Value) & ")"
                Dim sRes As String = ""
                sRes += Me.mCount.ToString.PadLeft(4) & " " & cMimage.Name.PadRight(Me.mNameMax) & _
                                 "V=" & HexSTR(cMimage.e32_rom.e32_vbase) & " L=" & HexSTR(cMimage.e32_rom.e32_vsize)
                If strBuff <> "" Then sRes += strBuff
                Me.txtLog.AppendText(sRes & vbNewLine)
            Next
        End If
        Me.txtLog.AppendText(vbNewLine & "High:" & vbNewLine)
        ' High modules are placed first-fit in the current slot; when it is full, the next slot is
        ' tried, and no module goes back to an earlier slot. With slots 1, 61, 60 and 0, a failure
        ' in 60 moves sNum to 3, which equals sLimit. This module and every earlier list entry not
        ' yet placed are then appended to lowMlist, and the loop ends.
        For i As Integer = Me.highMlist.Count - 1 To 0 Step -1
            Application.DoEvents()
            If Not Me.isWorking Then
                Me.Close()
                Exit Sub
            End If
            Application.DoEvents()
            Dim cMimage As PEmoduleImage = Me.highMlist.Item(i)
            Dim mVsize As UInteger = cMimage.e32_rom.e32_vsize
            Dim vBase As UInteger
HereAgain:
            ' Called with the size alone; zero means the current slot has no room.
            vBase = slotsList.Item(sNum).slotSpace.GetSpace(mVsize)
            If vBase = 0 Then
                sNum += 1
                If sNum = slotsList.Count Then errStr = "Недостаточно места в слоте 0 (модуль " & cMimage.Name & ")" : cMimage = Nothing : GoTo Finish
                If sNum <> sLimit Then GoTo HereAgain
                For j As Integer = 0 To i
                    Me.lowMlist.Add(Me.highMlist.Item(j))
                Next
                Exit For
            End If

            ' The slot's IMGFS low edge follows the latest base, and through the setters this also
            ' moves the free area's top.
            Select Case slotsList.Item(sNum).Number
                Case 1 : Me.S1ImgfsBoundLow = vBase
                Case 61 : Me.S61ImgfsBoundLow = vBase
                Case 60 : Me.S60ImgfsBoundLow = vBase
                Case 0 : Me.S0ImgfsLoBoundLow = vBase
            End Select
            Dim newMitem As New MemItemClass(vBase, mVsize, MemObjectEnum.MODULESpace, cMimage.Name)
            slotsList.Item(sNum).slotSpace.AddObject(vBase, mVsize, newMitem)

            Dim dllBase As UInteger
            Dim strBuff As String = ""
            ' Modules in other slots get a separate RW allocation in slot 0. Recording it moves
            ' IMGFS Hi's low edge and collapses the slot 0 rows below it. Without an allocation,
            ' dllBase stays 0 for Rebase.
            If cMimage.HasRWSections And slotsList.Item(sNum).Number <> 0 Then
                Dim mDsize As UInteger = cMimage.DllSize
                dllBase = slotsList.Item(sLimit).slotSpace.GetSpace(mDsize)
                If dllBase = 0 Then
                    errStr = "Недостаточно места в слоте 0 (модуль " & cMimage.Name & ")"
                    cMimage = Nothing
                    GoTo Finish
                End If
                Me.S0ImgfsHiBoundLow = dllBase

                Dim newDMitem As New MemItemClass(dllBase, mDsize, MemObjectEnum.RWSpace, cMimage.Name)
                slotsList.Item(sLimit).slotSpace.AddObject(dllBase, mDsize, newDMitem)
                strBuff = " D=" & HexSTR(dllBase) & " L=" & HexSTR(cMimage.DllSize)
            End If
            If mdl_SettingsINI.Settings.RelocEngine.StripeRelocSection Then
                ' Counted before Rebase, from the image as it was read.
                tSize += cMimage.RelocSectionPsize
            End If
            Try
                ' Any exception from Rebase or Write ends the run with a generic corruption
                ' message. Modules already written are not restored.
                cMimage.Rebase(dllBase, vBase, mdl_SettingsINI.Settings.RelocEngine.StripeRelocSection, mdl_SettingsINI.Settings.RelocEngine.SplitLowModules)
                cMimage.Write("")
            Catch ex As Exception
                errStr = "Ошибка при переадресации модуля " & cMimage.Name & ". Возможно модуль повреждён."
                cMimage = Nothing
                GoTo Finish
            End Try
            Me.mCount += 1
            pbReloc.Value += 1
            Me.Text = mTitle & " (" & CStr(pbReloc.Maximum - pbReloc.Value) & ")"
            Application.DoEvents()
            Dim sRes As String = ""
            sRes += Me.mCount.ToString.PadLeft(4) & " " & cMimage.Name.PadRight(Me.mNameMax) & _
                                  "V=" & HexSTR(cMimage.e32_rom.e32_vbase) & " L=" & HexSTR(cMimage.e32_rom.e32_vsize)
            If strBuff <> "" Then sRes += strBuff
            Me.txtLog.AppendText(sRes & vbNewLine)
            cMimage = Nothing
        Next
        ' Slot 0 is rebuilt for the low modules. Its top is BoundLo masked down to a 64 KB
        ' boundary, so &H01F3A000 becomes &H01F30000. The old allocator, with its RW allocations,
        ' is dropped. Through the cascade, IMGFS Low's low edge and the free area's top also take
        ' this value.
        S0ImgfsLoBoundHigh = CUInt(slotsList.Item(sLimit).slotSpace.BoundLo And &HFFFF0000)
        slotsList.Item(sLimit).slotSpace = New MemorySpaceClass(mdl_SettingsINI.Settings.RelocEngine.Slot0Min, S0ImgfsLoBoundHigh, True)
        ' Unmovable slot 0 modules are reserved at their own e32_vbase, with 65536 passed to
        ' GetSpace. They are neither rebased nor written, and never stripped.
        If Me.unmMlistLo.Count > 0 Then
            txtLog.AppendText(vbNewLine & "Unmovable (low):" & vbNewLine)
            For i As Integer = Me.unmMlistLo.Count - 1 To 0 Step -1
                If Not Me.isWorking Then
                    Me.Close()
                    Exit Sub
                End If
                Application.DoEvents()
                Dim cMimage As PEmoduleImage = Me.unmMlistLo.Item(i)
                Dim mVsize As UInteger = cMimage.e32_rom.e32_vsize
                Dim vBase As UInteger = slotsList.Item(sLimit).slotSpace.GetSpace(mVsize, 65536, cMimage.e32_rom.e32_vbase)
                If vBase = 0 Then
                    errStr = "Модуль " & cMimage.Name & " не может быть размещён по адресу " & HexSTR(cMimage.e32_rom.e32_vbase, 8, True)
                    cMimage = Nothing
                    GoTo Finish
                End If
                Dim newMitem As New MemItemClass(vBase, mVsize, MemObjectEnum.MODULESpace, cMimage.Name)
                slotsList.Item(sLimit).slotSpace.AddObject(vBase, mVsize, newMitem)
                ' IMGFS Low extends down to the lowest base placed, and the free area's top
                ' follows it.
                If vBase < S0ImgfsLoBoundLow Then S0ImgfsLoBoundLow = vBase

                Me.pbReloc.Value += 1
                Me.mCount += 1
                Me.Text = mTitle & " (" & CStr(pbReloc.Maximum - pbReloc.Value) & ")"
                Application.DoEvents()
                Dim sRes As String = ""

                sRes += Me.mCount.ToString.PadLeft(4) & " " & cMimage.Name.PadRight(Me.mNameMax) & _
                                 "V=" & HexSTR(cMimage.e32_rom.e32_vbase) & " L=" & HexSTR(cMimage.e32_rom.e32_vsize)
                Me.txtLog.AppendText(sRes & vbNewLine)
                cMimage = Nothing
            Next i
        End If

        txtLog.AppendText(vbNewLine & "Low:" & vbNewLine)
        ' Low modules, including any that spilled from the high list, go into slot 0 with 65536
        ' passed to GetSpace. Rebase receives vBase for both bases and False for the split flag.
        For i As Integer = Me.lowMlist.Count - 1 To 0 Step -1
            If Not Me.isWorking Then
                Me.Close()
                Exit Sub
            End If
            Application.DoEvents()
            Dim cMimage As PEmoduleImage = Me.lowMlist.Item(i)
            Dim mVsize As UInteger = cMimage.e32_rom.e32_vsize
            Dim vBase As UInteger = slotsList.Item(sLimit).slotSpace.GetSpace(mVsize, 65536)
            If vBase = 0 Then
                errStr = "Недостаточно места в слоте 0 (модуль " & cMimage.Name & ")"
                cMimage = Nothing
                GoTo Finish
            End If
            Dim newMitem As New MemItemClass(vBase, mVsize, MemObjectEnum.MODULESpace, cMimage.Name)
            slotsList.Item(sLimit).slotSpace.AddObject(vBase, mVsize, newMitem)
            If vBase < S0ImgfsLoBoundLow Then
                Me.S0ImgfsLoBoundLow = vBase
            End If
            If mdl_SettingsINI.Settings.RelocEngine.StripeRelocSection Then
                tSize += cMimage.RelocSectionPsize
            End If
            Try
                cMimage.Rebase(vBase, vBase, mdl_SettingsINI.Settings.RelocEngine.StripeRelocSection, False)
                cMimage.Write("")
            Catch ex As Exception
                errStr = "Ошибка при переадресации модуля " & cMimage.Name & ". Возможно модуль повреждён."
                cMimage = Nothing
                GoTo Finish
            End Try

            Me.pbReloc.Value += 1
            Me.mCount += 1
            Me.Text = mTitle & " (" & CStr(pbReloc.Maximum - pbReloc.Value) & ")"
            Application.DoEvents()
            Dim sRes As String = ""
            sRes += Me.mCount.ToString.PadLeft(4) & " " & cMimage.Name.PadRight(Me.mNameMax) & _
                                 "V=" & HexSTR(cMimage.e32_rom.e32_vbase) & " L=" & HexSTR(cMimage.e32_rom.e32_vsize)
            Me.txtLog.AppendText(sRes & vbNewLine)
            cMimage = Nothing
        Next
        ' tSize sums RelocSectionPsize only for rebased high and low modules, and only when
        ' stripping is on.
        txtLog.AppendText(vbNewLine & "Удалено " & CStr(tSize) & " байт (секции .Reloc)" & vbNewLine)
        '##########################################################################
        'Patch ROM variables
        ROM.Slot0DllBase = S0ImgfsFreeHigh
        ' The ROM variables are read back from the grids. Slot 0's DLL base is the lower of the
        ' rounded IMGFS Low top and the lowest slot 0 base placed. Slot 1's is the last
        ' high-module base recorded in slot 1. ROM(0) is the rounded IMGFS Low top.
        ROM.Slot1DllBase = S1ImgfsFreeHigh
        ROM(0) = S0ImgfsLoBoundHigh
        ROM.RomHi(0) = S0ImgfsHiBoundHigh

        If ROM.IsWM65 Then
            ROM.Slot60DllBase = S60ImgfsFreeHigh
            ROM.Slot61DllBase = S61ImgfsFreeHigh
        End If
        ' Written back into the same .ROM folder it was read from.
        ROM.Write(Path.Combine(fDumpPath, ".ROM"), ROM.IsWM65)

        txtLog.AppendText(vbNewLine & "Коррекция DSM...")
        Application.DoEvents()

        ' Every top-level manifest is rewritten so that each library entry's ROMMODULE_ISLOW flag
        ' matches its module as now on disk: set for a low library, cleared otherwise. Entries
        ' without a module folder keep their flags, and unreadable manifests are not rewritten.
        Dim dsmFiles() As String = Directory.GetFiles(fDumpPath, "*.dsm", SearchOption.TopDirectoryOnly)
        For i As Integer = 0 To dsmFiles.Length - 1
            Application.DoEvents()
            Dim dsmImage As DeviceManifest
            Try
                dsmImage = DeviceManifest.Read(dsmFiles(i))
            Catch ex As Exception
                dsmImage = Nothing
                GoTo NextModule
            End Try

            For Each fEntry As ManifestFileEntry In dsmImage.Files

                If fEntry.Flags And CeModuleFlags.ROMMODULE_LIBRARY Then
                    Dim mModuleFolder As String = Path.Combine(Me.fDumpPath, fEntry.Name)
                    If Not Directory.Exists(mModuleFolder) Then Continue For
                    Dim Mimage As PEmoduleImage = PEmoduleImage.Read(mModuleFolder)
                    If Mimage.IsLibrary And Mimage.IsLow Then
                        fEntry.flags = fEntry.flags Or CeModuleFlags.ROMMODULE_ISLOW
                    Else : fEntry.flags = fEntry.flags And Not CeModuleFlags.ROMMODULE_ISLOW
                    End If
                End If
            Next
            ' Saved under its original file name in the dump root.
            dsmImage.Write(fDumpPath, Path.GetFileName(dsmFiles(i)))
            dsmImage = Nothing
NextModule:
        Next
        txtLog.AppendText("Ok" & vbNewLine)
        ' The map is rebuilt from the files on disk, not from the placement lists.
        ModulesMap = New MemoryMap

        ' XIP modules come from an XIP folder next to the dump folder; if that folder is absent,
        ' the map is built without them.
        Dim XipFolder As String = Path.Combine(Path.GetDirectoryName(fDumpPath), "XIP")
        If Directory.Exists(XipFolder) Then
            Dim XipModulesList() As String = Directory.GetFiles(XipFolder, "imageinfo.bin", SearchOption.AllDirectories)
            Dim XrheaderFile As String = Path.Combine(XipFolder, "romhdr.bin")
            Dim XrHeader As RomHeaderClass = RomHeaderClass.Read(XrheaderFile)

            For i As Integer = 0 To XipModulesList.Length - 1
                Application.DoEvents()
                Dim fModuleFullName As String = Path.GetDirectoryName(XipModulesList(i))
                Dim fModuleDirName As String = Path.GetFileName(fModuleFullName)
                Dim cMimage As PEmoduleImage
                Try
                    cMimage = PEmoduleImage.Read(fModuleFullName)
                Catch ex As System.Exception
                    cMimage = Nothing
                    Throw New Exception("Ошибка при чтении данных модуля " & Path.GetFileName(fModuleFullName) & _
                          ". Возможно модуль повреждён." & vbNewLine & ex.Message)
                End Try

                For j As Integer = 0 To cMimage.e32_rom.e32_objcnt - 1
                    ' Each section whose real address isRam reports as RAM gets its own entry,
                    ' with its size passed through RoundAddr with &H1000.
                    If XrHeader.isRam(cMimage.o32_rom(j).o32_realaddr) Then
                        ModulesMap.Add(New MapEntry(cMimage.o32_rom(j).o32_realaddr, _
                                        RoundAddr(cMimage.o32_rom(j).o32_vsize, &H1000), cMimage.o32_rom(j).ToText(True), False))
                    End If
                Next

                ' Non-libraries, slot "N/A" modules and single-object images get no module entry,
                ' although their RAM sections were already added.
                If Not cMimage.IsLibrary Or cMimage.Slot = "N/A" Or cMimage.e32_rom.e32_objcnt = 1 Then cMimage = Nothing : Continue For

                If cMimage.HasRWSections And cMimage.Slot <> "0" Then _
                    ModulesMap.Add(New MapEntry(cMimage.DllBase, cMimage.DllSize, cMimage.Name, False))

                Dim mVsize As UInteger = cMimage.e32_rom.e32_vsize
                ' Unless ShowS0Holes is set, slot 0 sizes are passed through RoundAddr with
                ' &H10000.
                If cMimage.Slot = "0" And Not mdl_SettingsINI.Settings.RelocEngine.ShowS0Holes Then mVsize = RoundAddr(mVsize, &H10000)
                ModulesMap.Add(New MapEntry(cMimage.e32_rom.e32_vbase, mVsize, cMimage.Name, False))
                cMimage = Nothing
            Next
            ModulesMap.Add(New MapEntry(XrHeader.RAMStart, 0, "START: RAM"))
            ModulesMap.Add(New MapEntry(XrHeader.RAMFree, 0, "RAM Free"))
            ModulesMap.Add(New MapEntry(XrHeader.RAMEnd, 0, "END:   RAM" & vbNewLine))
            XrHeader = Nothing
        End If

        ' The relocated dump modules pass the same filter as the XIP ones, without the RAM section
        ' scan.
        Dim fImageInfoList() As String = Directory.GetFiles(fDumpPath, "imageinfo.bin", SearchOption.AllDirectories)
        For i As Integer = 0 To fImageInfoList.Length - 1
            Application.DoEvents()
            Dim fModuleFullName As String = Path.GetDirectoryName(fImageInfoList(i))
            Dim fModuleDirName As String = Path.GetFileName(fModuleFullName)
            If fModuleDirName.ToUpper = ".VM" Or fModuleDirName.ToUpper = ".ROM" Then Continue For
            Dim cMimage As PEmoduleImage

            Try
                cMimage = PEmoduleImage.Read(fModuleFullName)
            Catch ex As System.Exception
                cMimage = Nothing
                Throw New Exception("Ошибка при чтении данных модуля " & Path.GetFileName(fModuleFullName) & _
                      ". Возможно модуль повреждён." & vbNewLine & ex.Message)
            End Try

            If Not cMimage.IsLibrary Or cMimage.Slot = "N/A" Or cMimage.e32_rom.e32_objcnt = 1 Then cMimage = Nothing : GoTo NextI
            If cMimage.HasRWSections And cMimage.Slot <> "0" Then _
                ModulesMap.Add(New MapEntry(cMimage.DllBase, cMimage.DllSize, cMimage.Name, False))

            Dim mVsize As UInteger = cMimage.e32_rom.e32_vsize
            If cMimage.Slot = "0" And Not mdl_SettingsINI.Settings.RelocEngine.ShowS0Holes Then mVsize = RoundAddr(mVsize, &H10000)
            ModulesMap.Add(New MapEntry(cMimage.e32_rom.e32_vbase, mVsize, cMimage.Name, False))
            cMimage = Nothing
NextI:
        Next

        ' Zero-length markers bound each region using the patched ROM values and the grids, so the
        ' map shows the new layout.
        ModulesMap.Add(New MapEntry(ROM.Slot0DllBase, 0, "START: Slot 0 IMGFS Low"))
        ModulesMap.Add(New MapEntry(ROM(0), 0, "END:   Slot 0 IMGFS Low" & vbNewLine))
        ModulesMap.Add(New MapEntry(ROM(0), 0, "START: Slot 0 IMGFS High"))
        ModulesMap.Add(New MapEntry(ROM.RomHi(0), 0, "END:   Slot 0 IMGFS High" & vbNewLine))
        ModulesMap.Add(New MapEntry(ROM.RomHi(0), 0, "START: Slot 0 XIP Low"))
        ModulesMap.Add(New MapEntry(ROM.RomHi(1), 0, "END:   Slot 0 XIP High" & vbNewLine))
        ModulesMap.Add(New MapEntry(ROM.Slot1DllBase, 0, "START: Slot 1 IMGFS"))
        ModulesMap.Add(New MapEntry(S1ImgfsBoundHigh, 0, "END:   Slot 1 IMGFS" & vbNewLine))
        ModulesMap.Add(New MapEntry(S1XipBoundLow, 0, "START: Slot 1 XIP"))
        ModulesMap.Add(New MapEntry(S1XipBoundHigh, 0, "END:   Slot 1 XIP" & vbNewLine))

        If ROM.IsWM65 Then
            ' Slots 60 and 61 use the fixed start addresses &H78000000 and &H7A000000.
            ModulesMap.Add(New MapEntry(CUInt(&H78000000), 0, "START: Slot 60"))
            ModulesMap.Add(New MapEntry(S60ImgfsBoundHigh, 0, "END:   Slot 60" & vbNewLine))
            ModulesMap.Add(New MapEntry(CUInt(&H7A000000), 0, "START: Slot 61"))
            ModulesMap.Add(New MapEntry(S61ImgfsBoundHigh, 0, "END:   Slot 61" & vbNewLine))
        End If
        ModulesMap.CheckMap()
        ' DumpMap.txt goes into the dump's parent folder, where btnMap looks for it.
        Dim xFolder As String = Path.GetDirectoryName(fDumpPath)
        ModulesMap.Write(Path.Combine(xFolder, "DumpMap.txt"))
        btnCancel.Text = "OK"
        ' A TimerRebase below zero leaves the form open, zero closes it at once with OK, and a
        ' positive value starts a countdown of that many ticks.
        If mdl_SettingsINI.Settings.OsBuilder.TimerRebase >= 0 Then
            If mdl_SettingsINI.Settings.OsBuilder.TimerRebase = 0 Then
                Me.isWorking = False
                Me.DialogResult = Windows.Forms.DialogResult.OK
                Me.Close()
                Exit Sub
            End If
            timerCount = mdl_SettingsINI.Settings.OsBuilder.TimerRebase
            btnCancel.Text = "OK (" & CStr(timerCount) & ")"
            timerMain.Enabled = True
        End If

        ' The map button is enabled only on this success path.
        Me.btnMap.Enabled = True
        Me.isWorking = False
        Exit Sub

' Every GoTo Finish lands here, and all of them come before the map is written, so btnMap stays
' disabled.
Finish:
        Me.errResult = errStr
        MessageBox.Show(errStr, mTitle, _
                        MessageBoxButtons.OK, MessageBoxIcon.Warning)
        isWorking = False
        Me.DialogResult = Windows.Forms.DialogResult.Abort
        btnCancel.Text = "Выход"
        btnMap.Enabled = False
        Exit Sub

    End Sub
#End Region

#Region "Button/Timer Click events"
    ''' <summary>
    ''' Closing goes through FormClosing, which asks for confirmation while work is running.
    ''' </summary>
    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Shows the current count, then decrements it. With TimerRebase = 3, the button reads OK (3)
    ''' at the start, then OK (3), OK (2) and OK (1) on the three ticks, and the form closes with OK
    ''' on the third tick.
    ''' </summary>
    Private Sub timerMain_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles timerMain.Tick
        If Not timerMain.Enabled Then Exit Sub
        btnCancel.Text = "OK (" & CStr(timerCount) & ")"
        timerCount -= 1
        If timerCount = 0 Then
            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Opening the map stops the countdown so the form waits for the user, and the button loses its
    ''' count suffix.
    ''' </summary>
    Private Sub btnMap_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnMap.Click
        Me.timerMain.Enabled = False
        If btnCancel.Text.StartsWith("OK") Then btnCancel.Text = "OK"
        Dim xFolder As String = Path.GetDirectoryName(Me.fDumpPath)
        Dim DumpMapFile As String = Path.Combine(xFolder, "DumpMap.txt")
        frm_osBuilder.EditInitflashFile(DumpMapFile)

    End Sub


#End Region

End Class
