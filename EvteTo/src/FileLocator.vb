' Finds a data file and the definition file that describes it, by asking the user through
' open-file dialogs and by searching an ordered chain of folders on disk. TryLocateFile drives the
' main path: it gets a data file, passes it to ResolveFilePath, which tests candidate definitions
' with DefinitionMatchesData, and on success records folders and paths through RegistryStore so
' later dialogs and searches start there. FindFileInSearchPaths and FindFileByXmlValue walk the
' same folder chain, matching by file name or by a node's text. Each public search ends with a
' Yes/No prompt and a manual browse when nothing is found. The class holds no fields; remembered
' paths are read and written only through RegistryStore.
Imports System.IO
Imports System.Text
Imports System.Xml

Public NotInheritable Class FileLocator

#Region "Variables"

#End Region

#Region "Methods"

#Region "Folder Paths"

    ''' <summary>
    ''' Upper bound for the 1-based indices accepted by GetSearchRoot; callers loop from 1 to this
    ''' value, so both must change together.
    ''' </summary>
    Public Shared Function GetSearchRootCount() As Integer
        Return 2
    End Function

    ''' <summary>
    ''' Index 1 is the log folder and index 2 the Program Files folder, each with a string-table
    ''' suffix appended. Any other index gives an empty string, which Directory.Exists rejects, so
    ''' the searches skip it.
    ''' </summary>
    Public Shared Function GetSearchRoot(ByVal index As Integer) As String
        Select Case index
            Case 1
                Return ScanUtilities.LogFolder & StringTable.GetString(-1388882052)
            Case 2
                Return System.Environment.GetFolderPath(System.Environment.SpecialFolder.ProgramFiles) & StringTable.GetString(-1389017607)
            Case Else
                Return String.Empty
        End Select
    End Function

    Public Shared Function GetPrimaryDirectory() As String
        Return RegistryStore.GetPrimaryFolderPath()
    End Function

    Public Shared Sub SetPrimaryDirectory(ByVal str As String)
        RegistryStore.SetPrimaryFolderPath(str)
    End Sub

    Public Shared Function GetSecondaryDirectory() As String
        Return RegistryStore.GetSecondaryFolderPath()
    End Function

    Public Shared Sub SetSecondaryDirectory(ByVal str As String)
        RegistryStore.SetSecondaryFolderPath(str)
    End Sub

    ''' <summary>
    ''' Despite the name, TryLocateFile stores the full data file path here, not a folder.
    ''' </summary>
    Public Shared Function GetBackupDirectory() As String
        Return RegistryStore.GetSecondaryFilePath()
    End Function

    Public Shared Sub SetBackupDirectory(ByVal str As String)
        RegistryStore.SetSecondaryFilePath(str)
    End Sub

    ''' <summary>
    ''' Despite the name, TryLocateFile stores the full definition file path here, not a folder.
    ''' </summary>
    Public Shared Function GetRecentDirectory() As String
        Return RegistryStore.GetPrimaryFilePath()
    End Function

    Public Shared Sub SetRecentDirectory(ByVal str As String)
        RegistryStore.SetPrimaryFilePath(str)
    End Sub

    Public Shared Function GetDefaultDirectory() As String
        Return RegistryStore.GetAlternateText()
    End Function

    Public Shared Sub SetDefaultDirectory(ByVal str As String)
        RegistryStore.SetAlternateText(str)
    End Sub

#End Region

#Region "Search"

    ''' <summary>
    ''' Returns True only when both files are known; the chosen paths come back through the ByRef
    ''' arguments. If no definition is resolved, control reaches End Function and the result is the
    ''' default False, with nothing saved.
    ''' </summary>
    Public Shared Function TryLocateFile(ByRef dataFile As String, ByRef definitionFile As String, ByVal initialDirectory As String) As Boolean

        ' An empty dataFile means the caller has none yet, so the user is asked to pick one;
        ' cancelling leaves it empty and ends the call.
        If dataFile = String.Empty Then dataFile = BrowseForDataFile(initialDirectory)

        If dataFile = String.Empty Then
            Return False
        End If

        definitionFile = ResolveFilePath(dataFile)

        If definitionFile <> String.Empty Then
            ' Remembering both folders makes the next data and definition dialogs open where these
            ' files were found.
            SetPrimaryDirectory(Path.GetDirectoryName(dataFile))
            SetSecondaryDirectory(Path.GetDirectoryName(definitionFile))

            SetBackupDirectory(dataFile)
            SetRecentDirectory(definitionFile)

            Return True
        End If

    End Function

    ''' <summary>
    ''' Opens in the remembered secondary folder unless a start folder is given. It returns an empty
    ''' string on cancel or when the chosen file no longer exists.
    ''' </summary>
    Private Shared Function BrowseForDefinitionFile(ByVal startFolder As String) As String

        Dim dialog As New OpenFileDialog
        dialog.Filter = StringTable.GetString(-1389017723)
        dialog.Multiselect = False
        dialog.CheckFileExists = True
        dialog.Title = StringTable.GetString(-1389017761)

        If startFolder = String.Empty Then
            dialog.InitialDirectory = GetSecondaryDirectory()
        Else
            dialog.InitialDirectory = startFolder
        End If

        If dialog.ShowDialog() = DialogResult.OK Then
            If IO.File.Exists(dialog.FileName) Then
                Return dialog.FileName
            End If
        End If

        Return String.Empty

    End Function

    ''' <summary>
    ''' Same as BrowseForDefinitionFile but opens in the primary folder by default and does not set
    ''' CheckFileExists, so the File.Exists check below is the only guard.
    ''' </summary>
    Private Shared Function BrowseForDataFile(ByVal startFolder As String) As String

        Dim dialog As New OpenFileDialog
        dialog.Filter = StringTable.GetString(-1389017781)
        dialog.Multiselect = False
        dialog.Title = StringTable.GetString(-1389017846)

        If startFolder = String.Empty Then
            dialog.InitialDirectory = GetPrimaryDirectory()
        Else
            dialog.InitialDirectory = startFolder
        End If

        If dialog.ShowDialog() = DialogResult.OK Then
            If IO.File.Exists(dialog.FileName) Then
                Return dialog.FileName
            End If
        End If

        Return String.Empty

    End Function

    ''' <summary>
    ''' Search order is primary folder, secondary folder, log folder, the search roots, then
    ''' extraFolders, each searched recursively; the first hit wins. An empty extraFolders array has
    ''' upper bound -1, so its loop is skipped.
    ''' </summary>
    Public Shared Function FindFileInSearchPaths(ByVal fileName As String, ByVal extraFolders As String()) As String

        Dim found As String = FindFileByName(GetPrimaryDirectory, fileName)

        If found <> String.Empty And File.Exists(found) Then
            Return found
        End If

        found = FindFileByName(GetSecondaryDirectory, fileName)
        If found <> String.Empty And File.Exists(found) Then
            Return found
        End If

        found = FindFileByName(ScanUtilities.LogFolder, fileName)
        If found <> String.Empty And File.Exists(found) Then
            Return found
        End If


        For index As Integer = 1 To GetSearchRootCount()
            found = FindFileByName(GetSearchRoot(index), fileName)
            If found <> String.Empty And File.Exists(found) Then
                Return found
            End If
        Next

        For index As Integer = 0 To extraFolders.GetUpperBound(0)
            found = FindFileByName(extraFolders(index), fileName)
            If found <> String.Empty And File.Exists(found) Then
                Return found
            End If
        Next

        ' Only after every folder fails is the user asked whether to browse by hand; answering No
        ' returns an empty string.
        If MessageBox.Show(StringTable.GetString(-1389017811), StringTable.GetString(-1389017963), MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
            Return BrowseForDefinitionFile(String.Empty)
        End If

        Return String.Empty

    End Function

    ''' <summary>
    ''' Uses the same folder order and fallback as FindFileInSearchPaths, but a file matches when a
    ''' selected node's text equals value. An unreadable candidate raises an exception from
    ''' FindDefinitionByXmlValue that ends the whole search.
    ''' </summary>
    Public Shared Function FindFileByXmlValue(ByVal value As String, ByVal extraFolders As String()) As String

        Dim found As String = FindDefinitionByXmlValue(GetPrimaryDirectory, value)

        If found <> String.Empty And File.Exists(found) Then
            Return found
        End If

        found = FindDefinitionByXmlValue(GetSecondaryDirectory, value)
        If found <> String.Empty And File.Exists(found) Then
            Return found
        End If

        found = FindDefinitionByXmlValue(ScanUtilities.LogFolder, value)
        If found <> String.Empty And File.Exists(found) Then
            Return found
        End If


        For index As Integer = 1 To GetSearchRootCount()
            found = FindDefinitionByXmlValue(GetSearchRoot(index), value)
            If found <> String.Empty And File.Exists(found) Then
                Return found
            End If
        Next

        For index As Integer = 0 To extraFolders.GetUpperBound(0)
            found = FindDefinitionByXmlValue(extraFolders(index), value)
            If found <> String.Empty And File.Exists(found) Then
                Return found
            End If
        Next

        If MessageBox.Show(StringTable.GetString(-1389017811), StringTable.GetString(-1389017963), MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
            Return BrowseForDefinitionFile(String.Empty)
        End If

        Return String.Empty

    End Function

    ''' <summary>
    ''' Checks the files in this folder before descending into subfolders, depth first, and returns
    ''' the first match.
    ''' </summary>
    Private Shared Function FindDefinitionByXmlValue(ByVal folder As String, ByVal value As String) As String

        If Not Directory.Exists(folder) Then
            Return String.Empty
        End If

        Dim folderInfo As New DirectoryInfo(folder)
        ' One XmlDocument is reused for every candidate; each Load replaces the previous content.
        Dim document As New XmlDocument

        For Each candidate As FileInfo In folderInfo.GetFiles(StringTable.GetString(-1388902066))

            Try
                Dim line As String = String.Empty
                Dim content As String = String.Empty

                Dim reader As StreamReader = New StreamReader(candidate.FullName, Encoding.Default, True)
                Dim builder As New StringBuilder
                Do
                    line = reader.ReadLine
                    If line Is Nothing Then
                        Exit Do
                    Else

                        ' Three string-table substitutions are applied to every line before
                        ' parsing, so the parser sees the altered text rather than the raw file.
                        If line.Contains(StringTable.GetString(-1389021473)) Then line = line.Replace(StringTable.GetString(-1389021473), StringTable.GetString(-1389021489))
                        If line.Contains(StringTable.GetString(-1389021444)) Then line = line.Replace(StringTable.GetString(-1389021444), StringTable.GetString(-1389021471))
                        If line.Contains(StringTable.GetString(-1389021549)) Then line = line.Replace(StringTable.GetString(-1389021549), StringTable.GetString(-1389021559))

                        builder.AppendLine(line)

                    End If
                Loop
                reader.Close()

                content = builder.ToString
                Dim definitionReader As New XmlTextReader(New StringReader(content))
                ' With no resolver, the parser does not fetch external resources such as DTDs
                ' referenced by the file.
                definitionReader.XmlResolver = Nothing
                document.Load(definitionReader)

                Dim node As XmlNode = document.DocumentElement.SelectSingleNode(StringTable.GetString(-1389017972))
                If node IsNot Nothing Then
                    ' Compared case-insensitively by upper-casing both sides; a missing node
                    ' simply means no match for this file.
                    If node.InnerText.ToUpper = value.ToUpper Then
                        Return candidate.FullName
                    End If
                End If
            Catch ex As Exception
                ' Any read or parse failure is rethrown with the file's full path added, so one
                ' bad file stops the search instead of being skipped.
                Throw New Exception(StringTable.GetString(-1389017928) & candidate.FullName & StringTable.GetString(-1388891874) & ex.Message, ex)
            End Try
        Next

        For Each subFolder As DirectoryInfo In folderInfo.GetDirectories
            Dim found As String = String.Empty
            found = FindDefinitionByXmlValue(subFolder.FullName, value)
            If found <> String.Empty Then
                Return found
            End If
        Next

        Return String.Empty

    End Function

    ''' <summary>
    ''' Looks first in the data file's own folder without recursion, then recursively through each
    ''' search root. It does not consult the remembered primary or secondary folders.
    ''' </summary>
    Public Shared Function ResolveFilePath(ByVal dataFile As String) As String

        Dim found As String = FindDefinitionForData(Path.GetDirectoryName(dataFile), dataFile, False)
        If found <> String.Empty Then
            Return found
        End If

        For index As Integer = 1 To GetSearchRootCount
            found = FindDefinitionForData(GetSearchRoot(index), dataFile, True)
            If found <> String.Empty Then
                Return found
            End If
        Next

        If MessageBox.Show(StringTable.GetString(-1389017811), StringTable.GetString(-1389017963), MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
            Return BrowseForDefinitionFile(String.Empty)
        End If

        Return String.Empty

    End Function

    ''' <summary>
    ''' Compares names case-insensitively among files matching the string-table pattern, checking
    ''' this folder's files before recursing into subfolders.
    ''' </summary>
    Private Shared Function FindFileByName(ByVal folder As String, ByVal fileName As String) As String

        If Not IO.Directory.Exists(folder) Then
            Return String.Empty
        End If

        Dim folderInfo As New IO.DirectoryInfo(folder)

        For Each candidate As IO.FileInfo In folderInfo.GetFiles(StringTable.GetString(-1388902066))
            If candidate.Name.ToUpper = fileName.ToUpper Then
                Return candidate.FullName
            End If
        Next

        For Each subFolder As IO.DirectoryInfo In folderInfo.GetDirectories
            Dim found As String = String.Empty
            found = FindFileByName(subFolder.FullName, fileName)
            If found <> String.Empty Then
                Return found
            End If
        Next

        Return String.Empty

    End Function

    ''' <summary>
    ''' Returns empty at once when either the folder or the data file is missing; recursive decides
    ''' whether subfolders are also tried.
    ''' </summary>
    Private Shared Function FindDefinitionForData(ByVal folder As String, ByVal dataFile As String, ByVal recursive As Boolean) As String

        If Not Directory.Exists(folder) Or Not File.Exists(dataFile) Then
            Return String.Empty
        End If

        Dim folderInfo As New DirectoryInfo(folder)

        For Each candidate As FileInfo In folderInfo.GetFiles(StringTable.GetString(-1388902066))
            If DefinitionMatchesData(candidate.FullName, dataFile) Then
                Return candidate.FullName
            End If
        Next

        If recursive Then

            For Each subFolder As DirectoryInfo In folderInfo.GetDirectories
                Dim found As String = String.Empty
                found = FindDefinitionForData(subFolder.FullName, dataFile, recursive)
                If found <> String.Empty Then
                    Return found
                End If
            Next

        End If

        Return String.Empty

    End Function

    ''' <summary>
    ''' Reads an offset and a hex and/or text signature from the definition file, then compares the
    ''' bytes at that offset in the data file. Either signature matching is enough for True.
    ''' </summary>
    Private Shared Function DefinitionMatchesData(ByVal definitionFile As String, ByVal dataFile As String) As Boolean

        Dim retryCount As Integer = 0

        If Not File.Exists(definitionFile) Or Not File.Exists(dataFile) Then
            Return False
        End If

        Dim matched As Boolean = False
        Dim hexSignature As String = String.Empty
        Dim textSignature As String = String.Empty
        ' -1 is the marker for no offset found; it makes the method return False.
        Dim offset As Integer = -1
        Dim line As String = String.Empty
        Dim content As String = String.Empty

        Dim reader As StreamReader = New StreamReader(definitionFile, Encoding.Default, True)
        Dim builder As New StringBuilder
        Do
            line = reader.ReadLine
            If line Is Nothing Then
                Exit Do
            End If

            If line.Contains(StringTable.GetString(-1389021473)) Then line = line.Replace(StringTable.GetString(-1389021473), StringTable.GetString(-1389021489))
            If line.Contains(StringTable.GetString(-1389021444)) Then line = line.Replace(StringTable.GetString(-1389021444), StringTable.GetString(-1389021471))
            If line.Contains(StringTable.GetString(-1389021549)) Then line = line.Replace(StringTable.GetString(-1389021549), StringTable.GetString(-1389021559))

            builder.AppendLine(line)
        Loop
        reader.Close()
        content = builder.ToString

        Dim definitionReader As New XmlTextReader(New StringReader(content))
        definitionReader.XmlResolver = Nothing

        Try

            ' Stops as soon as an offset and at least one signature have been read, so a signature
            ' element that appears later may never be read. Parse errors are swallowed below and
            ' whatever was read so far is used.
            Do Until definitionReader.EOF
                definitionReader.Read()

                If definitionReader.LocalName = StringTable.GetString(-1389018017) Then
                    hexSignature = definitionReader.ReadString()
                    If offset <> -1 Then
                        Exit Do
                    End If
                End If

                If definitionReader.LocalName = StringTable.GetString(-1389018037) Then
                    textSignature = definitionReader.ReadString()
                    If offset <> -1 Then
                        Exit Do
                    End If
                End If

                If definitionReader.LocalName = StringTable.GetString(-1389018014) Then
                    ' The element text is converted with a string-table prefix put in front of it
                    ' before CInt.
                    offset = CInt(StringTable.GetString(-1389006869) & definitionReader.ReadString())
                    If hexSignature <> String.Empty Or textSignature <> String.Empty Then
                        Exit Do
                    End If
                End If

            Loop
        Catch ex As Exception
        End Try

        definitionReader.Close()

        ' Runs at most twice: the second pass happens only when nothing matched and the offset can
        ' be lowered (see below).
        Do
            If offset = -1 Then
                Return False
            End If

            If hexSignature = String.Empty AndAlso textSignature = String.Empty Then
                Return False
            End If

            Dim dataStream As New FileStream(dataFile, FileMode.Open, FileAccess.Read, FileShare.Read)

            Try
                Try
                    ' An offset at or beyond the end of the data file means no match, not an
                    ' error.
                    If offset < dataStream.Length Then
                        dataStream.Seek(offset, SeekOrigin.Begin)
                    Else
                        dataStream.Close()
                        Return matched
                    End If
                Catch seekEx As Exception
                    dataStream.Close()
                    Return matched
                End Try

                Dim readText As String = String.Empty

                If hexSignature <> String.Empty Then

                    ' Reads one byte per two signature characters, formats each with a
                    ' string-table format, and compares the joined text case-insensitively with
                    ' the signature.
                    For index As Integer = 1 To hexSignature.Length / 2
                        readText = readText & dataStream.ReadByte.ToString(StringTable.GetString(-1388867321))
                    Next

                    If readText.ToUpper = hexSignature.ToUpper Then
                        matched = True
                    End If
                End If

                If textSignature <> String.Empty Then

                    readText = String.Empty
                    ' Rewinds to the offset because the hex check above has already moved the
                    ' stream.
                    dataStream.Seek(offset, SeekOrigin.Begin)

                    For index As Integer = 1 To textSignature.Length
                        ' Each byte becomes one character via Chr, so the text has exactly
                        ' textSignature.Length characters before the case-insensitive compare.
                        readText = readText & Chr(dataStream.ReadByte)
                    Next

                    If readText.ToUpper = textSignature.ToUpper Then
                        matched = True
                    End If
                End If

            Catch ex As Exception
                ' Errors while reading are logged and otherwise ignored; logging failures are
                ' swallowed too, and the match state reached so far is kept.
                Try
                    ScanUtilities.WriteErrorLog(StringTable.GetString(-1389018086), StringTable.GetString(-1389018050) & ex.Message & StringTable.GetString(-1389018071) & definitionFile & StringTable.GetString(-1389017152) & dataFile, String.Empty, String.Empty)
                Catch logEx As Exception
                End Try
            End Try


            Try
                dataStream.Close()

                If matched = False Then

                    ' When nothing matched and the offset exceeds 65536, the offset is lowered by
                    ' 65536 and tried once more; for example, 70000 is retried as 4464. retryCount
                    ' stops any third attempt.
                    If offset > 65536 Then
                        offset = offset - 65536
                        If retryCount = 0 Then
                            retryCount = retryCount + 1
                            Continue Do
                        End If
                    End If

                End If
            Catch closeEx As Exception
            End Try

            Exit Do
        Loop

        Return matched

    End Function

#End Region


#End Region

End Class

''' <summary>
''' The private constructor stops the class from being created outside it; it has no other members.
''' </summary>
Friend NotInheritable Class NonCreatable

    Private Sub New()
    End Sub

End Class

''' <summary>
''' Sequential layout keeps Left, Top, Right and Bottom in declared order in memory, as needed when
''' the object is passed to native code.
''' </summary>
<System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Sequential)> _
Friend NotInheritable Class NativeRect
    Public Left, Top, Right, Bottom As Integer

End Class
