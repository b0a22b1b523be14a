Imports System.ComponentModel
Imports System.IO
Imports System.Net
Imports System.Runtime.CompilerServices
Imports System.Threading
Imports System.Xml
Imports System.Xml.Serialization

Public NotInheritable Class UpdateManager

    Public Delegate Sub UpdateStatusHandler(ByVal message As String)

    Private _dataFolder As String = Path.Combine(System.Environment.GetFolderPath(System.Environment.SpecialFolder.CommonApplicationData), StringTable.egs(-1388882966))
    Private _statusListeners As UpdateStatusHandler

    Private _pendingUpdates As String() = New String(2) {}
    Private _pendingCount As Integer = 0
    Private _downloadCount As Integer = 0
    Public _lastMessage As String

    Private _entryCount As Integer
    Private _cancel As Boolean

    Private _extractedCount As Integer
    Private _latestVersion As Version

    Friend Shared ManifestBaseUrl As String = StringTable.egs(-1389018710)
    Friend Shared StatusBaseUrl As String = StringTable.egs(-1389018782)

    <MethodImpl(MethodImplOptions.Synchronized)>
    Public Sub AddStatusListener(ByVal handler As UpdateStatusHandler)
        _statusListeners = CType([Delegate].Combine(_statusListeners, handler), UpdateStatusHandler)
    End Sub

    <MethodImpl(MethodImplOptions.Synchronized)>
    Public Sub RemoveStatusListener(ByVal handler As UpdateStatusHandler)
        _statusListeners = CType([Delegate].Remove(_statusListeners, handler), UpdateStatusHandler)
    End Sub

    Public Function StartUpdate(ByVal account As String, ByVal machineId As String) As Boolean
        Dim worker As New BackgroundWorker
        AddHandler worker.DoWork, AddressOf DoUpdateWork
        AddHandler worker.RunWorkerCompleted, AddressOf UpdateWorkCompleted
        worker.RunWorkerAsync(New String() {account, machineId})
        Return Nothing
    End Function

    Private Sub DoUpdateWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs)

        Thread.Sleep(2000)

        Dim account As String = CType(e.Argument, String())(0)
        Dim machineId As String = CType(e.Argument, String())(1)

        _pendingCount = 0

        ApplyPendingUpdates()

        Dim lastCheck As String = MainForm2.LoadRegistrySetting(StringTable.egs(-1388919096), Nothing)
        Dim checkNow As Boolean = False

        If String.IsNullOrEmpty(lastCheck) Then
            checkNow = True
        ElseIf Now.Date > Convert.ToDateTime(lastCheck) Then
            checkNow = True
            MainForm2.SaveRegistrySetting(StringTable.egs(-1388919096), String.Empty)
        End If

        If checkNow Then
            If CheckForUpdates(account, machineId) Then
                Dim skippedVersion As New Version(MainForm2.LoadRegistrySetting(StringTable.egs(-1389018841), StringTable.egs(-1389018928)))
                If Not _latestVersion Is Nothing AndAlso skippedVersion.CompareTo(_latestVersion) > 0 Then
                    checkNow = False
                ElseIf _pendingCount > 0 Then
                    Dim choiceDialog As New UpdateChoiceDialog
                    choiceDialog.ShowDialog()
                    Dim choice As String = choiceDialog.GetChoice()
                    If (choice = StringTable.egs(-1389006301)) Then  'Actualizar
                        If _downloadCount > 0 Then
                            ' Hay acualizaciones de la aplicación, actualizamos
                            Dim listeners As UpdateStatusHandler = _statusListeners
                            If Not listeners Is Nothing Then listeners.Invoke(StringTable.egs(-1389018942))
                            Dim downloader As New DownloadForm(account, machineId, _pendingUpdates, _downloadCount)
                            downloader.ShowDialog()
                        Else
                            _pendingUpdates(_pendingUpdates.Length - 1) = StringTable.egs(-1388883160)
                        End If
                    ElseIf (choice = StringTable.egs(-1389005702)) Then
                        MainForm2.SaveRegistrySetting(StringTable.egs(-1388919096), Now.Date.ToShortDateString)
                    ElseIf (choice = StringTable.egs(-1388859867)) AndAlso Not _latestVersion Is Nothing Then
                        MainForm2.SaveRegistrySetting(StringTable.egs(-1389018841), _latestVersion.ToString)
                    End If
                End If
            End If
        End If

    End Sub

    Private Sub ApplyPendingUpdates()
        LoadUpdateList()
        If _pendingUpdates(2) = StringTable.egs(-1388883160) Then
            Dim listeners As UpdateStatusHandler = _statusListeners
            If Not listeners Is Nothing Then listeners.Invoke(StringTable.egs(-1389018905))
            Dim first As Integer = 0
            Dim index As Integer
            For index = first To _pendingUpdates.Length - 1
                If index < _pendingUpdates.Length - 1 Then
                    If Not String.IsNullOrEmpty(_pendingUpdates(index)) Then
                        Dim parts() As String = _pendingUpdates(index).Split("="c)(1).Split("|"c)
                        Dim kind As String = _pendingUpdates(index).Split("="c)(0)
                        If (kind = StringTable.egs(-1388883030)) Then
                            If parts(2) = StringTable.egs(-1389018981) Then
                                ' Lanzamos el updater.
                                Dim updater As New Process()
                                Dim commandParts() As String = parts(1).Split(" "c)
                                If (commandParts.Length > 1) Then
                                    updater.StartInfo = New ProcessStartInfo(commandParts(0), String.Join(StringTable.egs(-1388891874), commandParts, 1, commandParts.Length - 1))
                                ElseIf (parts(1).Contains(StringTable.egs(-1388883183))) Then
                                    updater.StartInfo = New ProcessStartInfo(parts(1))
                                Else
                                    updater.StartInfo = New ProcessStartInfo(Path.Combine(Application.StartupPath, parts(1)))
                                End If
                                _pendingUpdates(index) = _pendingUpdates(index).Replace(StringTable.egs(-1388883143), StringTable.egs(-1389018995))
                                SaveUpdateList()
                                updater.Start()
                                Process.GetCurrentProcess().Kill()
                            End If
                        ElseIf (kind = StringTable.egs(-1388883175)) Then
                            Dim fileName As String = parts(0)
                            If parts(2) = StringTable.egs(-1389018981) Then
                                If Not String.IsNullOrEmpty(parts(1)) AndAlso ExtractCore(fileName) Then
                                    MainForm2.SaveRegistrySetting(StringTable.egs(-1389018947), parts(1))
                                    _pendingUpdates(index) = _pendingUpdates(index).Replace(StringTable.egs(-1388883143), StringTable.egs(-1389018995))
                                    SaveUpdateList()
                                End If
                            End If

                        End If
                    End If
                Else
                    ClearUpdateList()
                End If
            Next
        End If
    End Sub

    Private Function ExtractCore(ByVal fileName As String) As Boolean

        Dim listeners As UpdateStatusHandler = _statusListeners
        If Not listeners Is Nothing Then listeners.Invoke(StringTable.egs(-1389019053))

        ' Actualizamos el "core" de la aplicación
        Dim archivePath As String = Path.Combine(_dataFolder, fileName)

        _extractedCount = 0
        _entryCount = 0
        _cancel = False

        Try
            Using writer As New Ionic.Zip.ZipFile(archivePath)
                _entryCount = writer.Entries.Count
                AddHandler writer.ExtractProgress, AddressOf OnEntryProgress
                writer.ExtractExistingFile = Ionic.Zip.ExtractExistingFileAction.OverwriteSilently
                writer.ExtractAll(ScanUtilities.LogFolder)
            End Using
        Catch ex As Exception
            ScanUtilities.WriteErrorLog(StringTable.egs(-1389019013), ex.Message, String.Empty, String.Empty)
            Return False
        End Try

        Return True
    End Function

    Private Sub OnEntryProgress(ByVal sender As Object, ByVal e As Ionic.Zip.ExtractProgressEventArgs)
        If _cancel Then
            e.Cancel = True
        ElseIf e.EventType = Ionic.Zip.ZipProgressEventType.Extracting_AfterExtractEntry Then
            ReportProgress(e)
        End If
    End Sub

    Private Sub ReportProgress(ByVal item As Ionic.Zip.ExtractProgressEventArgs)
        _extractedCount += 1
        Dim listeners As UpdateStatusHandler = _statusListeners
        If Not listeners Is Nothing Then listeners.Invoke(StringTable.egs(-1389019114) & Convert.ToString(Math.Round((_extractedCount / _entryCount) * 100)) & StringTable.egs(-1389019085))
        Thread.Sleep(100)
    End Sub

    Private Function CheckForUpdates(ByVal account As String, ByVal machineId As String) As Boolean

        Dim listeners As UpdateStatusHandler = _statusListeners
        If Not listeners Is Nothing Then listeners.Invoke(StringTable.egs(-1389019080))

        Dim online As Boolean = IsOnline()
        If online Then
            ' Existe conexión

            ' Buscamos la última versión del programa
            Dim response As String = String.Empty

            Try

                Dim document As New XmlDocument
                document.XmlResolver = Nothing
                Dim namespaces As New XmlNamespaceManager(document.NameTable)
                Dim query As String = StringTable.egs(-1388883044) & account & StringTable.egs(-1388883058) & Replace(machineId, StringTable.egs(-1388889366), String.Empty) & StringTable.egs(-1389018151) & GetVersionString()
                response = Download(ManifestBaseUrl & query)

                If Not String.IsNullOrEmpty(response) Then

                    namespaces.AddNamespace(StringTable.egs(-1388866976), StringTable.egs(-1389018167))
                    document.LoadXml(response)

                    Dim latest As String = document.SelectSingleNode(StringTable.egs(-1389018222), namespaces).InnerText

                    If latest = StringTable.egs(-1389018177) Then
                        RevokeAccess()
                        Return False                  ' Hay que eliminar el acceso
                    End If

                    Dim current As New Version(GetVersionString())            ' Versión actual
                    _latestVersion = New Version(latest)    ' Version obtenida de la web

                    If current.CompareTo(_latestVersion) < 0 Then

                        Dim downloadUrl As String

                        Try
                            If Not document.SelectSingleNode(StringTable.egs(-1389018200), namespaces) Is Nothing Then
                                downloadUrl = document.SelectSingleNode(StringTable.egs(-1389018200), namespaces).InnerText
                            Else
                                downloadUrl = String.Empty
                            End If
                        Catch ex As Exception
                            downloadUrl = String.Empty
                        End Try

                        Dim notes As String
                        Try
                            notes = document.SelectSingleNode(StringTable.egs(-1389018254), namespaces).InnerText
                        Catch ex As Exception
                            notes = String.Empty
                        End Try

                        _pendingUpdates(0) = StringTable.egs(-1389018344) & downloadUrl & StringTable.egs(-1389019687) & notes & StringTable.egs(-1388883143)
                        _pendingCount = _pendingCount + 1

                    End If

                    Dim installedVersion As String = MainForm2.LoadRegistrySetting(StringTable.egs(-1389018947), StringTable.egs(-1389018359))
                    Dim availableVersion As String = Nothing

                    response = Download(StatusBaseUrl & query)
                    namespaces.RemoveNamespace(StringTable.egs(-1388866976), StringTable.egs(-1389018167))
                    namespaces.AddNamespace(StringTable.egs(-1388866976), StringTable.egs(-1389018305))
                    document.LoadXml(response)

                    availableVersion = document.SelectSingleNode(StringTable.egs(-1389018222), namespaces).InnerText

                    If Convert.ToDouble(availableVersion) > Convert.ToDouble(installedVersion) Then

                        Dim packageUrl As String = document.SelectSingleNode(StringTable.egs(-1389018200), namespaces).InnerText

                        _pendingUpdates(1) = StringTable.egs(-1389018420) & packageUrl & StringTable.egs(-1389019687) & availableVersion & StringTable.egs(-1388883191)
                        _downloadCount = _downloadCount + 1
                        _pendingCount = _pendingCount + 1

                    End If

                End If

            Catch ex As Exception
                ScanUtilities.WriteErrorLog(StringTable.egs(-1389018371), ex.Message & StringTable.egs(-1388891874) & response, String.Empty, String.Empty)
            End Try
        Else
            ' No hay acceso a la web
            Return False
        End If

        Return True
    End Function

    Private Function Download(ByVal url As String) As String

        Dim request As WebRequest = WebRequest.Create(url)
        request.Credentials = CredentialCache.DefaultCredentials
        Dim response As WebResponse = request.GetResponse()

        Console.WriteLine(CType(response, HttpWebResponse).StatusDescription)

        Dim responseStream As Stream = response.GetResponseStream()
        Dim reader As New StreamReader(responseStream)
        Dim text As String = reader.ReadToEnd()

        reader.Close()
        response.Close()

        Return text
    End Function

    Public Function IsOnline() As Boolean
        Dim address As Uri = New Uri(StringTable.egs(-1389018474))
        Dim request As WebRequest = WebRequest.Create(address)
        Dim response As WebResponse
        Try
            response = request.GetResponse
            response.Close()
            request = Nothing
            response.Close()
            request = Nothing
            Return True
        Catch ex As Exception
            Return False
        End Try

    End Function

    Private Sub RevokeAccess()
        ' Borramos el registro interno de versionado
        MainForm2.SaveRegistrySetting(StringTable.egs(-1388846691), String.Empty)
        MainForm2.SaveRegistrySetting(StringTable.egs(-1388839366), String.Empty)

        MessageBox.Show(StringTable.egs(-1389018486))
        Application.Exit()
    End Sub

    Private Shared Function GetVersionString() As String
        Dim assemblyVersion As Version
        assemblyVersion = System.Reflection.Assembly.GetExecutingAssembly.GetName.Version
        Return assemblyVersion.Major.ToString & StringTable.egs(-1388895021) & assemblyVersion.Minor.ToString & StringTable.egs(-1388895021) & assemblyVersion.Build.ToString
    End Function

    Private Sub SaveUpdateList()

        Dim stream As FileStream

        If Not Directory.Exists(_dataFolder) Then
            Directory.CreateDirectory(_dataFolder)
        End If

        stream = New FileStream(_dataFolder + StringTable.egs(-1389018539), FileMode.Create)

        Try
            Dim serializer As New XmlSerializer(GetType(String()))
            serializer.Serialize(stream, _pendingUpdates)
        Catch ex As Exception
            ScanUtilities.WriteErrorLog(StringTable.egs(-1389018560), ex.Message, String.Empty, String.Empty)
        Finally
            stream.Close()
            stream.Dispose()
        End Try


    End Sub

    Private Sub ClearUpdateList()
        ' Eliminamos el fichero de actualiaciones
        Try

            Dim first As Integer = 0
            Dim index As Integer
            For index = first To _pendingUpdates.Length - 1
                _pendingUpdates(index) = Nothing
            Next
            File.Delete(_dataFolder + StringTable.egs(-1389018539))

        Catch ex As Exception
            ScanUtilities.WriteErrorLog(StringTable.egs(-1389018502), ex.Message, String.Empty, String.Empty)
        End Try
    End Sub

    Private Sub LoadUpdateList()

        Dim stream As FileStream

        If File.Exists(_dataFolder + StringTable.egs(-1389018539)) Then

            stream = New FileStream(_dataFolder + StringTable.egs(-1389018539), FileMode.Open)

            Try
                Dim serializer As New XmlSerializer(GetType(String()))
                Dim loaded() As String = DirectCast(serializer.Deserialize(XmlReader.Create(stream)), String())
                If Not loaded Is Nothing Then
                    _pendingUpdates = loaded
                End If
            Catch ex As Exception
                ScanUtilities.WriteErrorLog(StringTable.egs(-1389018606), ex.Message, String.Empty, String.Empty)
            Finally
                stream.Close()
                stream.Dispose()
            End Try

        End If

    End Sub

    Private Sub UpdateWorkCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs)
        If e.Error Is Nothing Then

            If Not _pendingUpdates Is Nothing AndAlso _pendingUpdates(_pendingUpdates.Length - 1) = StringTable.egs(-1388883160) Then
                SaveUpdateList()
                ApplyPendingUpdates()
            End If

        Else

            MessageBox.Show(e.Error.Message)

        End If

        Dim listeners As UpdateStatusHandler = _statusListeners
        If Not listeners Is Nothing Then listeners.Invoke(String.Empty)

    End Sub

End Class
