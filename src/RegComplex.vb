' Loads registry keys and values from REGEDIT4 text into a sorted list keyed by upper-cased key
' name, and writes them back out as REGEDIT4 text. Import reads a .rgu-style file, or a .hv file
' that HvToRgu first turns into a temporary .rgu. Each key header goes to AddKey, which also
' creates any missing parent keys, and each value line goes to the key whose header came last.
' RemoveKey moves a key and its whole subtree into a second list. ExportRGU writes the keys in
' list order, optionally filtered by the HKEY_CURRENT_USER root. ConvertProvxml turns a
' wap-provisioningdoc XML file into REGEDIT4 text through ReadRegistryNode, ConvertKeyName and
' GetParameter.
Imports System.IO
Imports System.Text
Imports System.Text.RegularExpressions
Imports System.Xml

Public Class RegComplex
    ''' <summary>
    ''' Live keys, keyed by SimpleName in upper case so that every lookup ignores case. Position in
    ''' this list is what the integer indexer, RemoveKey(index) and ExportRGU use.
    ''' </summary>
    Private RegCollection As New SortedList
    ''' <summary>
    ''' Keys taken out by RemoveKey, keyed by SimpleName as stored, without upper-casing. Removing
    ''' the same key twice keeps only the later instance.
    ''' </summary>
    Private DelCollection As New SortedList
    ''' <summary>
    ''' When non-empty, Import cuts this path plus one separator from the source file's folder to
    ''' get a relative folder for each parameter. It must be a proper prefix of that folder, or
    ''' Substring throws.
    ''' </summary>
    Private _rootPath As String = ""

    Public Property RootPath() As String
        Get
            Return Me._rootPath
        End Get

        Set(ByVal value As String)
            Me._rootPath = value
        End Set
    End Property

    Public ReadOnly Property KeysCount() As Integer
        Get
            Return Me.RegCollection.Count
        End Get
    End Property

    ''' <summary>
    ''' A name beginning with "-" is a deletion entry: the rest of the name goes to RemoveKey and
    ''' nothing is added. Otherwise the path is walked one node at a time, for example
    ''' HKEY_LOCAL_MACHINE, then HKEY_LOCAL_MACHINE\Software, then HKEY_LOCAL_MACHINE\Software\App.
    ''' An empty placeholder key is added for each missing ancestor, and rKey itself is added at the
    ''' last level.
    ''' </summary>
    Public Sub AddKey(ByVal rKey As RegKey)
        If rKey.SimpleName.StartsWith("-") Then
            Dim rKeyName As String = rKey.SimpleName.Substring(1)
            Me.RemoveKey(rKeyName)
            Exit Sub
        End If
        Dim temp As String = ""
        Dim i As Integer
        For i = 0 To rKey.LastNodeLevel
            temp &= rKey.NodeName(i)
            ' Existing entries are never replaced. If a placeholder or an earlier key with this
            ' name is already stored, rKey is dropped, and later parameters attach to the stored
            ' instance.
            If Not Me.KeyExists(temp) Then 'if key is not existing, then add it into collection
                If i < rKey.LastNodeLevel Then
                    Dim newKey As New RegKey(String.Format("[{0}]", temp))
                    Me.RegCollection.Add(newKey.SimpleName.ToUpper, newKey)
                Else
                    Me.RegCollection.Add(rKey.SimpleName.ToUpper, rKey)
                End If
            End If
            ' The separator is appended after the check, so the next level's prefix includes it.
            temp &= "\" 'separator for next value
        Next i
    End Sub

    ''' <summary>
    ''' Looks up the key at this position and removes it by name, so its subkeys go too. An
    ''' out-of-range index throws from GetByIndex.
    ''' </summary>
    Public Sub RemoveKey(ByVal index As Integer)
        Dim rKey As RegKey = Me.RegCollection.GetByIndex(index)
        Dim k As String = rKey.SimpleName.ToUpper
        Me.RemoveKey(k)
    End Sub

    ''' <summary>
    ''' Removes the key with this name and all its subkeys. Removed keys go to DelCollection,
    ''' replacing a key of the same name removed before.
    ''' </summary>
    Public Sub RemoveKey(ByVal name As String)
        Dim rKeyName As String = name.ToUpper
        Dim i As Integer = 0
        ' i advances only when nothing was removed, because RemoveAt shifts the next entry into
        ' position i.
        Do Until i >= Me.RegCollection.Count
            ' Appending "\" to both sides matches the key and its descendants but not siblings
            ' that share a prefix. Removing HKLM\APP takes HKLM\APP and HKLM\APP\X but keeps
            ' HKLM\APPS, because "HKLM\APPS\" does not start with "HKLM\APP\".
            If (Me.RegCollection.GetKey(i).ToString & "\").StartsWith(rKeyName & "\") Then
                Dim rKey As RegKey = Me.RegCollection(Me.RegCollection.GetKey(i))
                Me.DelCollection(rKey.SimpleName) = rKey
                Me.RegCollection.RemoveAt(i)
            Else
                i += 1
            End If
        Loop
    End Sub

    Public Function KeyExists(ByVal name As String) As Boolean
        Dim k As String = name.ToUpper
        If Me.RegCollection.IndexOfKey(k) >= 0 Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Returns -1 when the name is absent.
    ''' </summary>
    Public Function IndexOfKey(ByVal name As String) As Integer
        Dim i As Integer = Me.RegCollection.IndexOfKey(name.ToUpper)
        Return i
    End Function

    Default Public Property RegistryKey(ByVal index As Integer) As RegKey
        Get
            Dim rKey As RegKey = Me.RegCollection.GetByIndex(index)
            Return rKey
        End Get
        Set(ByVal value As RegKey)
            ' Replaces the value at this position but keeps its lookup key, so the stored name
            ' does not follow a different SimpleName in value.
            Me.RegCollection(Me.RegCollection.GetKey(index)) = value
        End Set
    End Property

    Default Public Property RegistryKey(ByVal name As String) As RegKey
        Get
            ' An unknown name gives -1, and the integer accessor then throws.
            Dim i As Integer = Me.IndexOfKey(name.ToUpper)
            Dim rKey As RegKey = Me(i)
            Return rKey
        End Get
        Set(ByVal value As RegKey)
            Dim i As Integer = Me.IndexOfKey(name.ToUpper)
            Me(i) = value
        End Set
    End Property

    ''' <summary>
    ''' When ReplaceFileName is given, it is recorded as each parameter's source file instead of
    ''' RegistryFileName, and the line number is left blank.
    ''' </summary>
    Public Sub Import(ByVal RegistryFileName As String, Optional ByVal ReplaceFileName As String = "")
        Dim temp As String = "" 'for storing current key name
        Dim RegLine As String = "" 'for storing buffer
        Dim retstr As String = "" 'for return value
        Dim currentLine As Integer = 0 'for error message
        Dim currentFileName As String = "" 'if representative file name was provided
        Dim fInfo As New FileInfo(RegistryFileName)
        Dim hvFileName As String
        If fInfo.Extension.ToUpper = ".HV" Then
            ' A GUID-named file in the Temp folder receives the converted text. It is deleted only
            ' after a complete read.
            hvFileName = Environment.GetEnvironmentVariable("Temp") & "\" & Guid.NewGuid.ToString & ".rgu"
            mdl_CommonFunctions.HvToRgu(RegistryFileName, hvFileName)
        Else
            hvFileName = RegistryFileName
        End If
        ' Read as UTF-16, the same encoding that ExportRGU and ConvertProvxml write.
        Dim rStr As New StreamReader(hvFileName, System.Text.Encoding.Unicode) 'Open file for reading
        currentLine += 1

        ' The untrimmed first line must equal REGEDIT4 exactly, or the reader is closed and an
        ' exception is thrown.
        If rStr.ReadLine <> "REGEDIT4" Then 'Check file format
            rStr.Close()
            retstr = "Ошибка: отсутствует 'REGEDIT4' в строке 1"
            Throw New Exception(retstr)
        End If

        'regular expression for determination of key title and param names in REG files
        Dim rexKeyName As New Regex("\[(-)?(HKEY_LOCAL_MACHINE|HKEY_CURRENT_USER|HKEY_CLASSES_ROOT|HKEY_USERS)(\\[^\\]*){0,16}\]")
        ' The name is a quoted string with \\ or \" escapes, or @. The value is one of: a quoted
        ' string; dword with up to 8 hex digits; a multi_sz list; mui_sz; hex with an optional (n)
        ' type and byte pairs ending in a byte or a backslash; or "-". A trailing ";" comment is
        ' allowed, and ExplicitCapture keeps only the two named groups.
        Dim rexParamName As New Regex("^(?<name>(""([^\\""]|\\\\|\\"")*""|@))\s*=\s*(?<value>(""([^\\""]|\\\\|\\"")*""|dword:\s*[a-fA-F0-9]{1,8}|multi_sz:\s*(""([^\\""]|\\\\|\\"")*""\s*,\s*)*(""([^\\""]|\\\\|\\"")*"")?|mui_sz:\s*""([^\\""]|\\\\|\\"")*,#[0-9]{1,5}""|hex(\([0-9]{1,2}\))?:\s*([0-9a-fA-F]{1,2}\s*,\s*)*([0-9a-fA-F]{1,2}|\\)|-))\s*(;.*)?$", RegexOptions.ExplicitCapture Or RegexOptions.CultureInvariant)
        Dim pName, pValue As String

        'While not EOF(file)
        Do
            RegLine = rStr.ReadLine 'Read next string
            If RegLine Is Nothing Then Exit Do ' If End of File then Exit Loop
            currentLine += 1
            ' After trimming, blank lines and lines beginning with ";", "/", "+" or REGEDIT4 are
            ' skipped.
            RegLine = RegLine.Trim 'Remove spaces from both ends

            'if current string is correct the continue parse
            If RegLine.Length = 0 OrElse RegLine(0) = ";" OrElse RegLine.StartsWith("REGEDIT4") OrElse RegLine(0) = "/" OrElse RegLine(0) = "+" Then
                'Do Nothing
            Else
                ' Moving the dash outside the bracket makes the key name start with "-", which
                ' AddKey handles as a deletion.
                If RegLine.StartsWith("[-") Then RegLine = RegLine.Replace("[-", "-[")
                ' Doubled backslashes are collapsed only in header lines, so parameter values keep
                ' their escapes.
                If (RegLine.StartsWith("[") Or RegLine.StartsWith("-[")) And RegLine.Contains("\\") Then
                    RegLine = RegLine.Replace("\\", "\")
                End If

                Dim rKey As RegKey
                If rexKeyName.IsMatch(RegLine) Then
                    rKey = New RegKey(RegLine)
                    Me.AddKey(rKey)
                    ' Every following parameter line belongs to this key until the next header.
                    temp = rKey.SimpleName
                    ' Pumps Windows Forms messages so the user interface keeps responding during
                    ' long imports.
                    Windows.Forms.Application.DoEvents()
                Else
                    ' New parameter
                    Dim m As Match = rexParamName.Match(RegLine)
                    pValue = m.Groups("value").Value
                    pName = m.Groups("name").Value
                    ' A line that fails the pattern leaves both groups empty. The name then
                    ' becomes the quoted "@".
                    If pName = "" Then pName = """@"""

                    If pName = "" OrElse pValue = "" Then
                        If RegLine.IndexOf(";") > 0 Then
                            RegLine = RegLine.Substring(0, RegLine.IndexOf(";"))
                        End If
                        RegLine = RegLine.Trim
                        ' A bare hex header with no data is still accepted, with the text split at
                        ' the first "=". For example, "Data"=hex(7): gives the name "Data" in
                        ' quotes and the value hex(7):.
                        If RegLine.ToLower.EndsWith("hex:") Or RegLine.ToLower.EndsWith("hex(0):") Or RegLine.ToLower.EndsWith("hex(2):") Or RegLine.ToLower.EndsWith("hex(7):") Then
                            pName = RegLine.Substring(0, RegLine.IndexOf("=")).Trim
                            pValue = RegLine.Substring(RegLine.IndexOf("=") + 1).Trim
                        Else
                            GoTo WrongLine
                        End If
                    ElseIf pValue.EndsWith("\") Then
                        ' Multiline string

                        Do
                            ' Continuation lines are trimmed. Blank lines and ";" lines are
                            ' skipped. End of file, or a line that matches a header or a full
                            ' parameter, ends the import with an error.
                            currentLine += 1
                            RegLine = rStr.ReadLine() 'Read next string
                            If RegLine Is Nothing Then GoTo WrongLine
                            RegLine = RegLine.Trim
                            If RegLine.Length <> 0 AndAlso RegLine(0) <> ";" Then
                                ' Veryfy new key or new parameter and exit if so.
                                If rexKeyName.IsMatch(RegLine) Then GoTo WrongLine
                                If rexParamName.IsMatch(RegLine) Then GoTo WrongLine
                                ' Drops the trailing backslash and appends the next line. For
                                ' example, hex:01,02,\ followed by 03,04 becomes hex:01,02,03,04.
                                pValue = pValue.Remove(pValue.Length - 1) + RegLine
                            End If
                            Windows.Forms.Application.DoEvents()
                        Loop While pValue.EndsWith("\")

                    ElseIf pValue.EndsWith(",") Then
                        'this part will be used for multiline hex

                        Do
                            ' Handles a value that ends with a comma, such as multi_sz:"a",
                            ' followed by "b" on the next line, which gives multi_sz:"a","b". This
                            ' is the layout that GetParameter writes for multiple strings.
                            currentLine += 1
                            RegLine = rStr.ReadLine() 'Read next string
                            If RegLine Is Nothing Then GoTo WrongLine
                            RegLine = RegLine.Trim
                            If RegLine.Length <> 0 AndAlso RegLine(0) <> ";" Then
                                ' Veryfy new key or new parameter and exit if so.
                                If rexKeyName.IsMatch(RegLine) Then GoTo WrongLine
                                If rexParamName.IsMatch(RegLine) Then GoTo WrongLine
                                pValue += RegLine
                            End If
                            Windows.Forms.Application.DoEvents()
                        Loop While pValue.EndsWith(",")

                    End If

                    currentFileName = ""
                    Dim realImportFileName As String = RegistryFileName
                    ' currentLine is the last physical line read, so a value spanning several
                    ' lines reports the line where it ended.
                    Dim realImportLine As String = currentLine
                    If ReplaceFileName <> "" Then
                        realImportFileName = ReplaceFileName
                        realImportLine = ""
                    End If
                    If Me._rootPath <> "" Then
                        ' For example, RootPath C:\src and file C:\src\pkg\a.rgu give pkg. A file
                        ' placed directly in RootPath makes Substring throw.
                        currentFileName = Path.GetDirectoryName(realImportFileName)
                        currentFileName = currentFileName.Substring(Me._rootPath.Length + 1)
                    End If
                    ' Goes through the name indexer, so a parameter appearing before any key
                    ' header makes the lookup throw.
                    Me.RegistryKey(temp).AddParameter(pName, pValue, Path.GetFileName(realImportFileName), currentFileName, realImportLine)
                End If
            End If
            Windows.Forms.Application.DoEvents()
        Loop
        rStr.Close() 'Close file
        rStr = Nothing 'Clear references
        If fInfo.Extension.ToUpper = ".HV" Then File.Delete(hvFileName)
        Exit Sub

' Reached by every GoTo WrongLine. The message carries currentLine, which also counts continuation
' lines.
WrongLine:
        retstr = "Ошибка в строке " & currentLine.ToString
        rStr.Close() 'Close file
        rStr = Nothing 'Clear references
        Throw New Exception(retstr) 'Generate an error message
    End Sub

    ''' <summary>
    ''' Writes REGEDIT4, a blank line, then each key header in list order followed by its parameters
    ''' as InitialName=Value. The three options differ only in which root they let through.
    ''' </summary>
    Public Sub ExportRGU(ByVal RegistryFileName As String, Optional ByVal ExpOptions As RegExportOptions = RegExportOptions.ExportAllKeys, Optional ByVal KeyName As String = "", Optional ByVal UpdatedOnly As Boolean = False)
        Dim currentFile As String = RegistryFileName
        ' Overwrites any existing file.
        Using wrt As New StreamWriter(currentFile, False, System.Text.Encoding.Unicode)
            wrt.WriteLine("REGEDIT4")
            wrt.WriteLine()
            Dim i, j As Integer
            Select Case ExpOptions
                Case RegExportOptions.ExportAllKeys
                    For i = 0 To Me.KeysCount - 1
                        wrt.WriteLine(String.Format("[{0}]", Me(i).SimpleName))
                        If Me(i).ParametersCount > 0 Then
                            For j = 0 To Me(i).ParametersCount - 1
                                wrt.WriteLine(Me(i).Parameter(j).InitialName & "=" & Me(i).Parameter(j).Value)
                            Next
                        End If
                    Next
                ' Skips keys under HKEY_CURRENT_USER and writes every other root.
                Case RegExportOptions.ExportForDefaultHV
                    For i = 0 To Me.KeysCount - 1
                        'if node is HKCU then ignore
                        If Me(i).NodeName(0).ToUpper = "HKEY_CURRENT_USER" Then
                            'skip this key
                            Continue For
                        End If
                        wrt.WriteLine(String.Format("[{0}]", Me(i).SimpleName))
                        If Me(i).ParametersCount > 0 Then
                            For j = 0 To Me(i).ParametersCount - 1
                                wrt.WriteLine(Me(i).Parameter(j).InitialName & "=" & Me(i).Parameter(j).Value)
                            Next
                        End If
                    Next
                ' The reverse of the default-HV filter: only HKEY_CURRENT_USER keys are written.
                Case RegExportOptions.ExportForUserHV
                    For i = 0 To Me.KeysCount - 1
                        'if node is not HKCU then ignore
                        If Me(i).NodeName(0).ToUpper <> "HKEY_CURRENT_USER" Then
                            'skip this key
                            Continue For
                        End If
                        wrt.WriteLine(String.Format("[{0}]", Me(i).SimpleName))
                        If Me(i).ParametersCount > 0 Then
                            For j = 0 To Me(i).ParametersCount - 1
                                wrt.WriteLine(Me(i).Parameter(j).InitialName & "=" & Me(i).Parameter(j).Value)
                            Next
                        End If
                    Next
            End Select
            wrt.WriteLine()
            wrt.Flush()
            wrt.Close()
        End Using
    End Sub

    Friend Sub ConvertProvxml(ByVal xmlFileName As String, ByVal rguFileName As String)
        ' The whole result is built in memory and written only after parsing succeeds, so a parse
        ' error leaves no output file.
        Dim regString As String = "REGEDIT4" & vbNewLine & vbNewLine 'this string contains a text as a result of conversion
        Dim fs As FileStream
        Dim xRdr As XmlReader
        Dim xSettings As New XmlReaderSettings
        ' Lets characters outside the XML character range through instead of failing. Ignoring
        ' whitespace keeps whitespace nodes from reaching the unexpected-node check below.
        xSettings.CheckCharacters = False
        xSettings.CloseInput = True
        xSettings.IgnoreWhitespace = True

        Try
            fs = File.OpenRead(xmlFileName)
            xRdr = XmlReader.Create(fs, xSettings)
            ' Throws unless the root element is wap-provisioningdoc, then moves past its start
            ' tag.
            xRdr.ReadStartElement("wap-provisioningdoc")
            While (Not xRdr.EOF)
                If (xRdr.NodeType = XmlNodeType.Comment) Then
                    xRdr.Read()
                    Continue While
                End If
                If (xRdr.NodeType <> XmlNodeType.Element) Then
                    If (xRdr.NodeType <> XmlNodeType.EndElement) Then
                        Throw New InvalidDataException("Неожиданные данные xml, возможно ошибка в структуре: " & xRdr.NodeType.ToString)
                    End If
                    If (xRdr.Name = "wap-provisioningdoc") Then
                        xRdr.Read()
                        Continue While
                    End If
                End If
                ' Other elements are stepped into by Read, so a Registry characteristic nested
                ' inside another element is still reached. The depth passed in lets
                ' ReadRegistryNode stop at the matching end tag, and Read then moves past it.
                If (xRdr.Name = "characteristic") And (xRdr.GetAttribute("type") = "Registry") Then
                    Dim regKeyString As String = ReadRegistryNode(xRdr, xRdr.Name, xRdr.Depth)
                    regString &= regKeyString
                End If
                xRdr.Read()
            End While
            regString &= vbNewLine

            If xRdr.ReadState <> ReadState.Closed Then xRdr.Close()
            xRdr = Nothing
            fs = Nothing
        Catch ex As Exception
            xRdr = Nothing
            fs = Nothing
            ' Rethrows as a plain Exception carrying only the message.
            regString = vbNewLine & ex.Message & vbNewLine
            Throw New Exception(ex.Message)
        End Try

        Dim sFile As StreamWriter
        Try
            ' Overwrites rguFileName, writing it as UTF-16.
            sFile = New StreamWriter(rguFileName, False, System.Text.Encoding.Unicode)
            sFile.Write(regString)
            sFile.Flush()
            sFile.Close()
            sFile = Nothing
        Catch ex As Exception
            sFile = Nothing
            Throw New Exception(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Builds the key path from nested type attributes joined by "\". Example: type="HKLM\Software"
    ''' containing type="App" gives [HKEY_LOCAL_MACHINE\Software\App]. Returns at the end element
    ''' with the same name and depth. Child keys are returned after the parameters, so a parm
    ''' that follows a child characteristic stays under its own key.
    ''' </summary>
    Private Function ReadRegistryNode(ByRef xRdr As XmlReader, ByVal nName As String, ByVal nLevel As Integer, Optional ByVal knName As String = "") As String
        Dim keyName As String = knName
        Dim keyString As String = ""
        Dim childString As String = ""
        While True
            If (xRdr.NodeType = XmlNodeType.Comment) Then
                xRdr.Read()
                Continue While
            End If
            ' The reader starts on the opening element, whose name and depth were passed in, and
            ' stops on its matching end element.
            If xRdr.Name = nName And xRdr.NodeType = XmlNodeType.EndElement And xRdr.Depth = nLevel Then Exit While
            ' Reading first means the opening element itself is never processed as a child.
            xRdr.Read()
            If (xRdr.Name = "characteristic") Or (xRdr.Name = "nocharacteristic") Then
                Dim keyNameTemp As String = xRdr.GetAttribute("type")
                ' A nested Registry characteristic adds no path segment. Its contents are read as
                ' part of the current key.
                If keyNameTemp = "Registry" Then
                    Continue While
                End If

                ' A characteristic without a type attribute returns Nothing, which VB compares
                ' equal to "". It adds no segment, and its children are handled at the current
                ' level.
                If keyNameTemp <> "" Then
                    If keyName = "" Then
                        keyName = keyNameTemp
                    Else
                        keyName += ("\" + keyNameTemp)
                    End If

                    Dim newKeyName As String = ConvertKeyName(keyName)
                    If xRdr.Name = "nocharacteristic" Then
                        ' A nocharacteristic header comes out as -[...], which Import treats as a
                        ' key deletion.
                        newKeyName = "-" + newKeyName
                    End If
                    childString &= newKeyName & vbNewLine
                    ' An empty element writes just its header. keyName is reset to this level's
                    ' prefix so the next sibling builds its path from knName.
                    If xRdr.IsEmptyElement Then
                        keyName = knName
                    Else
                        ' The recursive call gets the full path, so nested type attributes append
                        ' to it. Its text, including deeper children, follows the child's header.
                        childString &= ReadRegistryNode(xRdr, xRdr.Name, xRdr.Depth, keyName) & vbNewLine
                        keyName = knName
                    End If
                End If
            Else
                Dim paramString As String = ""
                ' Elements other than parm and noparm are ignored here.
                If (xRdr.Name = "parm") Or (xRdr.Name = "noparm") Then
                    paramString = GetParameter(xRdr, xRdr.Name)
                    keyString &= paramString & vbNewLine
                End If
            End If
        End While
        Return keyString & childString
    End Function

    ''' <summary>
    ''' Only the root abbreviation is upper-cased and translated; the rest is kept as written. For
    ''' example, hkcu\Control Panel gives [HKEY_CURRENT_USER\Control Panel]. Any root other than
    ''' HKCR, HKCU or HKLM throws InvalidDataException.
    ''' </summary>
    Private Function ConvertKeyName(ByVal keyName As String) As String
        Dim splitResult As String() = keyName.Split(New Char() {"\"c})
        Dim retValue As String = ""
        Dim rootKey As String
        Dim errorString As String = ""
        If splitResult.Length = 0 Then GoTo WrongKey
        rootKey = splitResult(0).ToUpper
        Select Case rootKey
            Case "HKCR"
                retValue = "[HKEY_CLASSES_ROOT" & keyName.Substring(rootKey.Length) & "]"
            Case "HKCU"
                retValue = "[HKEY_CURRENT_USER" & keyName.Substring(rootKey.Length) & "]"
            Case "HKLM"
                retValue = "[HKEY_LOCAL_MACHINE" & keyName.Substring(rootKey.Length) & "]"
            Case Else
                errorString = "Неизвестный ключ: " & keyName
                GoTo WrongKey
        End Select
        Return retValue
WrongKey:
        Throw New InvalidDataException("Неизвестный ключ: " & keyName)
    End Function

    Private Function GetParameter(ByRef xRdr As XmlReader, ByVal pAttributeName As String) As String
        Dim pName As String = xRdr.GetAttribute("name")
        ' A missing name becomes the default value "@", which is still written in quotes.
        If pName = "" Then pName = "@"
        Dim pType As String = xRdr.GetAttribute("datatype")
        Dim pValue As String = ""
        ' Backslashes are escaped before quotes, so a"b becomes "a\"b".
        Dim retValue As String = """" + pName.Replace("\", "\\").Replace("""", "\""") + """="
        ' A noparm element gives "name"=-, a value deletion.
        If pAttributeName = "noparm" Then
            retValue &= "-"
            Return retValue
        End If
        Dim binValue As Byte()
        Dim mValue As String()
        Dim multiSzString As String
        Dim delimiter As Char()
        Dim delimiterBytes As Byte()
        Dim i As Integer
        Dim binaryValue As String

        ' The ReadContentAs calls below read the value attribute that this call positions on.
        xRdr.MoveToAttribute("value")
        Select Case pType
            Case "integer"
                ' For example, 255 gives dword:000000FF and -1 gives dword:FFFFFFFF.
                retValue &= "dword:" & xRdr.ReadContentAsInt.ToString("x8").ToUpper
            Case "boolean"
                ' CInt(True) is -1 in VB, so True gives dword:FFFFFFFF and False gives
                ' dword:00000000.
                retValue &= "dword:" & CInt(xRdr.ReadContentAsBoolean).ToString("x8").ToUpper
            Case "float"
                ' Float values, like time and date below, leave the line as "name"= with no value.
                GoTo WrongParameter
            Case "string"
                pValue = xRdr.ReadContentAsString
                ' Filesystem strings are escaped only when they contain no doubled backslash.
                ' C:\Dir becomes C:\\Dir, while C:\\Dir is kept as already escaped.
                If xRdr.GetAttribute("translation") <> "filesystem" Then
                    pValue = pValue.Replace("\", "\\").Replace("""", "\""")
                Else
                    If Not pValue.Contains("\\") Then pValue = pValue.Replace("\", "\\").Replace("""", "\""")
                End If
                retValue &= """" & pValue & """"
            Case "multiplestring"
                multiSzString = xRdr.ReadContentAsString
                delimiterBytes = New Byte() {0, &HF0}
                delimiter = Encoding.Unicode.GetChars(delimiterBytes)
                ' Splits on the character built from delimiterBytes and drops empty pieces. Each
                ' piece is escaped and quoted, and the pieces are joined with a comma and a line
                ' break, which Import rejoins through its comma-continuation loop.
                mValue = multiSzString.Split(delimiter, StringSplitOptions.RemoveEmptyEntries)
                multiSzString = ""
                For i = 0 To mValue.Length - 1
                    multiSzString &= ("""" + mValue(i).Replace("\", "\\").Replace("""", "\""") + """")
                    If i < mValue.Length - 1 Then multiSzString &= ("," + vbNewLine)
                Next
                retValue += ("multi_sz:" + multiSzString)

            Case "binary"
                binaryValue = xRdr.ReadContentAsString
                binaryValue = binaryValue.Replace(" ", "") 'remove spaces
                binaryValue = binaryValue.Replace(vbTab, "") 'remove tabulations
                binaryValue = binaryValue.Replace(vbLf, "") 'remove LF
                binaryValue = binaryValue.Replace(vbCr, "") 'remove CR
                ' Whitespace is removed first, then the Base64 padding is repaired from the length
                ' mod 4. A remainder of 2 gets "==", 3 gets "=", and 1 with a trailing "=" loses
                ' it. For example, AAE becomes AAE=, which decodes to the bytes 00 and 01.
                Dim remValue As Integer = binaryValue.Length Mod 4
                Select Case remValue
                    Case 1
                        If binaryValue.EndsWith("=") Then binaryValue = binaryValue.Substring(0, binaryValue.Length - 1)
                    Case 2
                        If Not binaryValue.EndsWith("=") Then binaryValue &= "=="
                    Case 3
                        If Not binaryValue.EndsWith("==") Then binaryValue &= "="
                    Case 0
                        'Do nothing
                End Select
                binValue = Convert.FromBase64String(binaryValue)
                Dim result As String = ""
                For i = 0 To binValue.Length - 1
                    ' Each byte becomes two upper-case hex digits separated by commas, so bytes 0A
                    ' and FF give hex:0A,FF.
                    result &= Hex(binValue(i)).PadLeft(2, "0"c).ToUpper
                    If i <> binValue.Length - 1 Then result &= ","
                Next
                retValue &= "hex:" & result
            Case "time" 'date, for example: 2007-07-04T14:25:12.1719393+03:00 (ISO 8601)

            Case "date" 'not described in docs!

        End Select
WrongParameter:
        Return retValue
    End Function

End Class
