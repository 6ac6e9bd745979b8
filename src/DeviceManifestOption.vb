' Holds the options of one package: its name, GUID, checked flag, tip, description and an ordered
' list of groups that places the package in a tree. Index 0 of the group list is the main group,
' and higher indices are subgroups in level order. LogicalPath, NodeName and the SubGroup members
' all read that one list. An instance is built either from values, with only a main group, or from
' an XML file through Read. Write produces the same Items, Item, Guid, Tip, Desc and Group layout
' that Read accepts.
Imports System
Imports System.IO
Imports System.Text
Imports System.Xml

Public Class DeviceManifestOption
    ''' <summary>
    ''' Set only by the file constructor and empty otherwise; Read puts it at the front of its error
    ''' messages.
    ''' </summary>
    Private _packageFileName As String
    Private _packageGuid As String
    Private _packageName As String
    Private _packageChecked As Boolean
    Private _packageTip As String
    Private _packageDescription As String
    ''' <summary>
    ''' Groups in path order: element 0 is the main group and 1 onward are subgroups.
    ''' PackageGroupStructure is used as a value without New, so items read from the list are
    ''' copies, and changes must be stored back through MainGroup or SubGroup.
    ''' </summary>
    Private _groups As New List(Of PackageGroupStructure)

    ''' <summary>
    ''' The group name becomes the main group with Normal type and empty tip and description, and no
    ''' file name is recorded.
    ''' </summary>
    Sub New(ByVal PackageGuid As String, _
            ByVal PackageName As String, _
            ByVal PackageGroupName As String, _
            ByVal PackageChecked As Boolean, _
            Optional ByVal PackageTip As String = "", _
            Optional ByVal PackageDescription As String = "")

        _packageFileName = ""
        _packageGuid = PackageGuid
        _packageName = PackageName
        _packageChecked = PackageChecked
        _packageTip = PackageTip
        _packageDescription = PackageDescription

        _groups.Clear()
        Dim pkgData As PackageGroupStructure
        pkgData.GroupName = PackageGroupName
        pkgData.GroupTip = ""
        pkgData.GroupDescription = ""
        pkgData.GroupType = PackageGroupTypeEnum.Normal
        _groups.Add(pkgData)
    End Sub

    ''' <summary>
    ''' Read appends to the just-cleared group list; fields absent from the file stay empty, Checked
    ''' stays False, and Read's exceptions pass to the caller.
    ''' </summary>
    Sub New(ByVal FileName As String)
        _packageFileName = FileName
        _packageGuid = ""
        _packageName = ""
        _packageTip = ""
        _packageDescription = ""

        _groups.Clear()
        Read(FileName)
    End Sub
#Region "Package Options Property"
    Public Property Name() As String
        Get
            Dim tmp As String = _packageName
            Return tmp
        End Get
        Set(ByVal value As String)
            _packageName = value
        End Set
    End Property
    Public Property Checked() As Boolean
        Get
            Dim tmp As Boolean = _packageChecked
            Return tmp
        End Get
        Set(ByVal value As Boolean)
            _packageChecked = value
        End Set
    End Property
    Public Property GuidStr() As String
        Get
            Dim tmp As String = _packageGuid
            Return tmp
        End Get
        Set(ByVal value As String)
            _packageGuid = value
        End Set
    End Property
    Public Property Tip() As String
        Get
            Dim tmp As String = _packageTip
            Return tmp
        End Get
        Set(ByVal value As String)
            _packageTip = value
        End Set
    End Property
    Public Property Description() As String
        Get
            Dim tmp As String = _packageDescription
            Return tmp
        End Get
        Set(ByVal value As String)
            _packageDescription = value
        End Set
    End Property
    ''' <summary>
    ''' Joins the upper-cased group names with backslashes, main group first; groups Apps and Tools
    ''' give APPS\TOOLS, and an empty list gives an empty string.
    ''' </summary>
    Public ReadOnly Property LogicalPath() As String
        Get
            Dim tmp As String = ""
            For i As Integer = 0 To _groups.Count - 1
                tmp = tmp & _groups(i).GroupName.ToUpper
                If i < _groups.Count - 1 Then
                    tmp = tmp & "\"
                End If
            Next

            Return tmp
        End Get
    End Property

    ''' <summary>
    ''' A package Foo in those groups gets APPS\TOOLS\FOO; with no groups the result starts with a
    ''' backslash.
    ''' </summary>
    Public ReadOnly Property LogicalName() As String
        Get
            Return LogicalPath() & "\" & Name.ToUpper
        End Get
    End Property
#End Region

#Region "Groups Property"
    ''' <summary>
    ''' Reads and replaces element 0, and throws ArgumentOutOfRangeException while the list is
    ''' empty, for example after GroupsClear.
    ''' </summary>
    Public Property MainGroup() As PackageGroupStructure
        Get
            Dim tmp As PackageGroupStructure = _groups.Item(0)

            Return tmp
        End Get
        Set(ByVal value As PackageGroupStructure)
            _groups(0) = value
        End Set
    End Property
    ''' <summary>
    ''' Counts the groups other than the main one; an empty list gives -1, which makes Write skip
    ''' its subgroup loop.
    ''' </summary>
    Public ReadOnly Property SubGroupsCount() As Integer
        Get
            Dim I As Integer = _groups.Count - 1

            Return I
        End Get
    End Property
    ''' <summary>
    ''' The Object index goes straight to the list indexer, so it must convert to an integer; index
    ''' 0 reaches the main group as well.
    ''' </summary>
    Public Property SubGroup(index As Object) As PackageGroupStructure
        Get
            Dim tmp As PackageGroupStructure
            tmp = _groups.Item(index)
            Return tmp
        End Get
        Set(ByVal value As PackageGroupStructure)
            _groups.Item(index) = value
        End Set
    End Property
    ''' <summary>
    ''' Equals the group count, which is the level at which NodeName switches from group names to
    ''' the package name.
    ''' </summary>
    Public ReadOnly Property LastNodeLevel() As Integer
        Get
            Return _groups.Count
        End Get
    End Property
    ''' <summary>
    ''' Levels below the group count return a group name, and the count or any higher level returns
    ''' the package name, so levels 0 to LastNodeLevel walk the path down to the package; a negative
    ''' level throws from the list.
    ''' </summary>
    Public ReadOnly Property NodeName(nodeNumber As Integer) As String
        Get
            If nodeNumber < _groups.Count Then
                Return _groups.Item(nodeNumber).GroupName
            Else
                Return _packageName
            End If
        End Get
    End Property
    ''' <summary>
    ''' Searches only subgroups, from index 1, ignoring case; the main group never matches and a
    ''' missing name gives -1.
    ''' </summary>
    Public ReadOnly Property SubGroupIndex(ByVal Name As String) As Integer
        Get
            Dim I As Integer
            For I = 1 To _groups.Count - 1
                If _groups.Item(I).GroupName.ToUpper = Name.ToUpper Then
                    Return I
                End If
            Next
            Return -1
        End Get
    End Property
#End Region
    ''' <summary>
    ''' After this MainGroup fails until a group is added, and the next SubGroupAdd becomes the main
    ''' group.
    ''' </summary>
    Public Sub GroupsClear()
        _groups.Clear()
    End Sub
    ''' <summary>
    ''' Appends after the last group, so the new subgroup takes the next level.
    ''' </summary>
    Public Sub SubGroupAdd(ByVal SubGroupName As String, _
                           Optional ByVal SubGroupType As PackageGroupTypeEnum = PackageGroupTypeEnum.Normal, _
                           Optional ByVal SubGroupTip As String = "", _
                           Optional ByVal SubGroupDescription As String = "")
        Dim pkgData As PackageGroupStructure
        pkgData.GroupName = SubGroupName
        pkgData.GroupTip = SubGroupTip
        pkgData.GroupDescription = SubGroupDescription
        pkgData.GroupType = SubGroupType
        _groups.Add(pkgData)
    End Sub
    Public Sub SubGroupAdd(grp As PackageGroupStructure)
        _groups.Add(grp)
    End Sub
    ''' <summary>
    ''' Index 0 and negative indices are ignored, which keeps the main group; an index past the end
    ''' still throws from RemoveAt.
    ''' </summary>
    Public Sub SubGroupRemove(ByVal index As Integer)
        If index > 0 Then
            _groups.RemoveAt(index)
        End If
    End Sub
    ''' <summary>
    ''' Removes the first subgroup matching the name ignoring case; a missing name gives -1 and
    ''' nothing is removed.
    ''' </summary>
    Public Sub SubGroupRemove(ByVal SubGroupName As String)
        Dim i As Integer = SubGroupIndex(SubGroupName)
        If i > 0 Then
            _groups.RemoveAt(i)
        End If
    End Sub

    ''' <summary>
    ''' Appends the file's groups to the current list without clearing it. Item supplies name,
    ''' group, checked and optional main-group attributes, Guid, Tip and Desc supply text, and each
    ''' Group supplies a subgroup with a positive level. Missing required values jump to errHand,
    ''' which throws an Exception whose message starts with the file name.
    ''' </summary>
    Public Sub Read(ByVal FileName As String)
        Dim errSt As String = ""
        Dim xmlReader As XmlTextReader
        ' Groups keyed by level, with the main group at key 0; SortedList keeps ascending level
        ' order, and a repeated key, such as two Item elements or two Groups with one level, makes
        ' Add throw ArgumentException.
        Dim tmpGr As SortedList = New SortedList
        Dim tmpGrType As PackageGroupStructure

        tmpGrType.GroupName = ""
        tmpGrType.GroupType = PackageGroupTypeEnum.Normal
        tmpGrType.GroupTip = ""
        tmpGrType.GroupDescription = ""

        xmlReader = New XmlTextReader(FileName)
        ' With no resolver the reader does not fetch external resources the document refers to.
        xmlReader.XmlResolver = Nothing
        Dim sName As String
        Dim intLevel As Integer

        Dim tmpPkgGroup As PackageGroupStructure
        ' Set after reading element content, when the reader already sits on the next node.
        Dim skipRead As Boolean = False

        Try
        While (skipRead OrElse xmlReader.Read())
            skipRead = False
            If xmlReader.NodeType = XmlNodeType.Element Then
                sName = xmlReader.Name.ToUpper
                Select Case sName
                    Case "ITEM"
                        If IsNothing(xmlReader.GetAttribute("name")) Then
                            errSt = "Не указан, или указан неправильно атрибут 'name' пакета"
                            GoTo errHand
                        End If
                        _packageName = xmlReader.GetAttribute("name")
                        If IsNothing(xmlReader.GetAttribute("group")) Then
                            errSt = "Не указан, или указан неправильно атрибут 'group' пакета"
                            GoTo errHand
                        End If
                        tmpGrType.GroupName = xmlReader.GetAttribute("group")
                        If IsNothing(xmlReader.GetAttribute("checked")) Then
                            errSt = "Не указан, или указан неправильно атрибут 'checked' пакета"
                            GoTo errHand
                        End If
                        ' The attribute text converts implicitly to Boolean, so True or False is
                        ' accepted; other text throws InvalidCastException, which leaves through
                        ' Finally instead of errHand and so carries no file name.
                        _packageChecked = xmlReader.GetAttribute("checked")
                        If Not (IsNothing(xmlReader.GetAttribute("grouptype"))) Then
                            ' Text converts implicitly to the enum's underlying number, matching
                            ' Write, which stores the type as its number.
                            tmpGrType.GroupType = xmlReader.GetAttribute("grouptype")
                        End If
                        If Not (IsNothing(xmlReader.GetAttribute("grouptip"))) Then
                            tmpGrType.GroupTip = xmlReader.GetAttribute("grouptip")
                        End If
                        If Not (IsNothing(xmlReader.GetAttribute("groupdesc"))) Then
                            tmpGrType.GroupDescription = xmlReader.GetAttribute("groupdesc")
                        End If
                        ' The main group always takes key 0, so it sorts before every subgroup
                        ' whatever the element order.
                        tmpGr.Add(0, tmpGrType)

                    Case "GUID"
                        If IsNothing(xmlReader.GetAttribute("type")) Then
                            errSt = "Не указан, или указан неправильно атрибут 'type' для параметра <Guid> пакета"
                            GoTo errHand
                        End If
                        ' The type attribute is only checked for presence, and its value is not
                        ' used.
                        _packageGuid = xmlReader.ReadElementContentAsString()
                        skipRead = True
                        If _packageGuid = "" Then
                            errSt = "Не указан, или указан неправильно параметр <Guid> пакета"
                            GoTo errHand
                        End If
                    Case "TIP"
                        _packageTip = xmlReader.ReadElementContentAsString()
                        skipRead = True
                    Case "DESC"
                        _packageDescription = xmlReader.ReadElementContentAsString()
                        skipRead = True
                    Case "GROUP"
                        intLevel = 0
                        tmpPkgGroup.GroupName = ""
                        tmpPkgGroup.GroupType = PackageGroupTypeEnum.Normal
                        tmpPkgGroup.GroupTip = ""
                        tmpPkgGroup.GroupDescription = ""

                        If Not IsNothing(xmlReader.GetAttribute("name")) Then
                            tmpPkgGroup.GroupName = xmlReader.GetAttribute("name")
                        End If
                        If Not IsNothing(xmlReader.GetAttribute("level")) Then
                            ' Level text converts implicitly to Integer; non-numeric text throws
                            ' InvalidCastException, while 0 or negative values reach the check
                            ' below.
                            intLevel = xmlReader.GetAttribute("level")
                        End If
                        If Not IsNothing(xmlReader.GetAttribute("type")) Then
                            tmpPkgGroup.GroupType = xmlReader.GetAttribute("type")
                        End If
                        If Not IsNothing(xmlReader.GetAttribute("tip")) Then
                            tmpPkgGroup.GroupTip = xmlReader.GetAttribute("tip")
                        End If
                        If Not IsNothing(xmlReader.GetAttribute("desc")) Then
                            tmpPkgGroup.GroupDescription = xmlReader.GetAttribute("desc")
                        End If

                        If intLevel <= 0 Then
                            errSt = "Не указан, или указан неправильно атрибут 'Level' для подгруппы " & tmpPkgGroup.GroupName
                            GoTo errHand
                        End If
                        If tmpPkgGroup.GroupName = "" Then
                            errSt = "Не указано, или указано неправильно наименование одной из подгрупп"
                            GoTo errHand
                        End If
                        ' Levels need not be consecutive: levels 1 and 3 become list positions 1
                        ' and 2, because only their order is kept.
                        tmpGr.Add(intLevel, tmpPkgGroup)
                End Select
            End If
        End While
        Finally
        ' Runs on normal completion and on every exit from the Try, including the jumps to
        ' errHand, so errHand usually finds the reader already closed.
        If xmlReader.ReadState <> System.Xml.ReadState.Closed Then
            xmlReader.Close()
        End If
        End Try

        Dim i As Integer
        ' Copies groups in ascending level order after any existing entries; when the list started
        ' empty and the file had no Item, the lowest-level subgroup lands at index 0 and acts as
        ' the main group.
        For i = 0 To tmpGr.Count - 1
            _groups.Add(tmpGr.GetByIndex(i))
        Next

        Exit Sub
errHand:
        If xmlReader.ReadState <> System.Xml.ReadState.Closed Then
            xmlReader.Close()
        End If

        errSt = _packageFileName & vbNewLine & errSt
        Throw New System.Exception(errSt)
    End Sub

    ''' <summary>
    ''' Writes UTF-16 XML indented with four spaces, and the writer is closed in Finally even when
    ''' writing fails.
    ''' </summary>
    Public Sub Write(ByVal FileName As String)
        Dim sttng As XmlWriterSettings = New XmlWriterSettings()
        sttng.Encoding = Encoding.Unicode
        sttng.Indent = True
        sttng.IndentChars = "    "

        Dim xwr As XmlWriter = XmlWriter.Create(FileName, sttng)
        Try

        ' True writes a standalone declaration.
        xwr.WriteStartDocument(True)
        xwr.WriteStartElement("Items")
        xwr.WriteStartElement("Item")
        xwr.WriteAttributeString("name", Name)
        xwr.WriteAttributeString("group", MainGroup.GroupName)
        ' The Boolean is written as its text form, True or False, which Read converts back.
        xwr.WriteAttributeString("checked", Checked)
        ' Optional main-group attributes are written only when they differ from Read's defaults,
        ' so reading the result restores the same values.
        If MainGroup.GroupType <> PackageGroupTypeEnum.Normal Then
            xwr.WriteAttributeString("grouptype", MainGroup.GroupType)
        End If
        If MainGroup.GroupTip <> "" Then
            xwr.WriteAttributeString("grouptip", MainGroup.GroupTip)
        End If
        If Not MainGroup.GroupDescription = "" Then
            xwr.WriteAttributeString("groupdesc", MainGroup.GroupDescription)
        End If

        xwr.WriteStartElement("Guid")
        ' Read requires a type attribute on Guid, so a fixed value is written.
        xwr.WriteAttributeString("type", "p")
        xwr.WriteString(GuidStr)
        xwr.WriteEndElement()

        If Not Tip = "" Then
            xwr.WriteElementString("Tip", Tip)
        End If
        If Not Description = "" Then
            xwr.WriteElementString("Desc", Description)
        End If

        Dim i As Integer
        ' Each subgroup's list position is written as its level, so gaps left by a read close up,
        ' with 1 and 3 becoming 1 and 2; type is always written here.
        If SubGroupsCount > 0 Then
            For i = 1 To SubGroupsCount
                xwr.WriteStartElement("Group")
                xwr.WriteAttributeString("name", SubGroup(i).GroupName)
                xwr.WriteAttributeString("level", i)
                xwr.WriteAttributeString("type", SubGroup(i).GroupType)
                If SubGroup(i).GroupTip <> "" Then
                    xwr.WriteAttributeString("tip", SubGroup(i).GroupTip)
                End If
                If SubGroup(i).GroupDescription <> "" Then
                    xwr.WriteAttributeString("desc", SubGroup(i).GroupDescription)
                End If
                xwr.WriteEndElement()
            Next
        End If

        ' Closes Item, then Items.
        xwr.WriteFullEndElement()
        xwr.WriteEndElement()
        xwr.WriteEndDocument()
        xwr.Flush()
        Finally
        xwr.Close()
        End Try
    End Sub
End Class
