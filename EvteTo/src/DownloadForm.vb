' Downloads a list of files one after another into a folder under the common application data
' directory, shows per-file progress, then closes itself. Load starts DownloadData on a worker
' thread. DownloadData looks at the entry at index fileCount and either starts an asynchronous
' WebClient download or advances and recurses past entries it skips. Each completion event
' advances the index and calls DownloadData again, so at most one download runs at a time.
' Progress updates and closing are marshalled to the UI thread, and the caller's DownloadFiles
' array is edited in place to mark finished entries and the end of the run.
Imports System.IO
Imports System.Net
Imports System.Threading

Partial Friend Class DownloadForm

    ''' <summary>
    ''' The placeholders are the download ordinal, the expected total, and the received and total
    ''' sizes; the sizes are blank when a download starts.
    ''' </summary>
    Private FileDowloadStr As String = "Downloading files...{0} of {1} - {2} of {3}"
    ''' <summary>
    ''' Index of the DownloadFiles entry being handled; DownloadData and the completion handler
    ''' share it, and both advance it.
    ''' </summary>
    Private fileCount As Integer = 0
    ''' <summary>
    ''' Counts only downloads actually started, so skipped entries do not change the number shown to
    ''' the user.
    ''' </summary>
    Private count As Integer = 0
    Dim DataDir As String = System.IO.Path.Combine(System.Environment.GetFolderPath(System.Environment.SpecialFolder.CommonApplicationData), "AldaRo")
    ''' <summary>
    ''' Expected number of entries from the caller; the completion handler compares fileCount
    ''' against this value, not the array length, to decide when to finish.
    ''' </summary>
    Private downloadfileCount As Integer
    Private Username As String
    Private Password As String
    Private DownloadFiles As String()

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
        'Add any initialization after the InitializeComponent() call.
    End Sub

    Public Sub New(ByVal strUsername As String, ByVal strPassword As String, ByVal strFiles As String(), ByVal intFileCount As Integer)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Username = strUsername
        Password = strPassword
        ' The array reference is kept rather than copied, so marks written by this form are
        ' visible to the caller afterwards.
        DownloadFiles = strFiles
        downloadfileCount = intFileCount
    End Sub

    ''' <summary>
    ''' Download All Data From Web Server
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub DownloadData()

        If fileCount >= DownloadFiles.Length Then
            If DownloadFiles.Length > 0 Then
                ' Marking the last slot lets the caller see the run finished even when no download
                ' was started.
                DownloadFiles(DownloadFiles.Length - 1) = "download=done"
            End If
            CloseForm()
            Return
        End If

        ' Credentials are percent-escaped so characters such as & or = cannot break the query, and
        ' Nothing is sent as an empty value.
        Dim UserInfo As String = "username=" + Uri.EscapeDataString(If(Username, String.Empty)) + "&password=" + Uri.EscapeDataString(If(Password, String.Empty))

        ' Past the last entry the chain ends and the form closes; empty or Nothing entries are skipped by
        ' recursing with the next index.
        If Not String.IsNullOrEmpty(DownloadFiles(fileCount)) Then
            ' Entries look like kind=link|middle|flag: "data=a.gif|1|" splits into kind "data" and
            ' parts {"a.gif","1",""}, and only an empty third part lets the file be fetched.
            Dim Info As String() = DownloadFiles(fileCount).Split("=")
            Dim PathInfo As String() = Info(1).Split("|")

            Select Case Info(0)
                Case "data"
                    ' Any non-empty third part skips the entry without downloading.
                    Select Case PathInfo(2)
                        Case ""
                            Dim LinkUrl As String = PathInfo(0)

                            If Not String.IsNullOrEmpty(LinkUrl) Then
                                ' A name that resolves outside the data folder is skipped rather
                                ' than written.
                                Dim LocalPath As String = GetLocalPath(LinkUrl)
                                If LocalPath Is Nothing Then
                                    fileCount = fileCount + 1
                                    DownloadData()
                                    Return
                                End If

                                Dim DataReqClient As WebClient = New WebClient()
                                ' Bypasses any cache so each run fetches fresh content.
                                DataReqClient.CachePolicy = New System.Net.Cache.RequestCachePolicy(System.Net.Cache.RequestCacheLevel.NoCacheNoStore)
                                DataReqClient.Headers.Add("contenttype", "image/gif")

                                AddHandler DataReqClient.DownloadProgressChanged, AddressOf DataReqClient_DownloadProgressChanged

                                AddHandler DataReqClient.DownloadFileCompleted, AddressOf DataReqClient_DownloadFileCompleted

                                If Not Directory.Exists(DataDir) Then
                                    Directory.CreateDirectory(DataDir)
                                End If

                                count = count + 1

                                ' Resets the bar to zero and shows the new ordinal before any
                                ' bytes arrive.
                                UpdateDataDownload(String.Format(FileDowloadStr, count, downloadfileCount, "", ""), 0)

                                ' The request URI is the manifest base URL followed by the escaped
                                ' credentials, and the link only chooses the local file. LocalPath
                                ' is also passed as the user state so a failed download can delete
                                ' its partial file.
                                DataReqClient.DownloadFileAsync(New Uri(UpdateManager.ManifestBaseUrl + UserInfo), LocalPath, LocalPath)
                            Else
                                fileCount = fileCount + 1
                                DownloadData()
                            End If
                        Case Else
                            fileCount = fileCount + 1
                            DownloadData()
                    End Select
                ' Same flow as "data", except that the request goes to the status base URL.
                Case "xml"


                    Dim LinkUrl As String = PathInfo(0)

                    If PathInfo(2) = "" Then

                        If Not String.IsNullOrEmpty(LinkUrl) Then
                            Dim LocalPath As String = GetLocalPath(LinkUrl)
                            If LocalPath Is Nothing Then
                                fileCount = fileCount + 1
                                DownloadData()
                                Return
                            End If

                            Dim DataReqClient As WebClient = New WebClient()
                            DataReqClient.CachePolicy = New System.Net.Cache.RequestCachePolicy(System.Net.Cache.RequestCacheLevel.NoCacheNoStore)
                            DataReqClient.Headers.Add("contenttype", "image/gif")

                            AddHandler DataReqClient.DownloadProgressChanged, AddressOf DataReqClient_DownloadProgressChanged

                            AddHandler DataReqClient.DownloadFileCompleted, AddressOf DataReqClient_DownloadFileCompleted

                            If Not Directory.Exists(DataDir) Then
                                Directory.CreateDirectory(DataDir)
                            End If
                            count = count + 1

                            UpdateDataDownload(String.Format(FileDowloadStr, count, downloadfileCount, "", ""), 0)

                            DataReqClient.DownloadFileAsync(New Uri(UpdateManager.StatusBaseUrl + UserInfo), LocalPath, LocalPath)
                        Else
                            fileCount = fileCount + 1
                            DownloadData()
                        End If
                    Else
                        fileCount = fileCount + 1
                        DownloadData()
                    End If

                Case Else
                    fileCount = fileCount + 1
                    DownloadData()
            End Select
        Else
            fileCount = fileCount + 1
            DownloadData()
        End If

    End Sub

    Private Function GetLocalPath(ByVal fileName As String) As String
        Dim baseDir As String = Path.GetFullPath(DataDir).TrimEnd(Path.DirectorySeparatorChar) & Path.DirectorySeparatorChar
        Dim target As String = Path.GetFullPath(String.Concat(DataDir, "\", fileName))
        ' The trailing separator on baseDir stops a sibling folder such as "AldaRoOld" from
        ' passing the prefix test; a name like "..\x.dat" resolves outside and yields Nothing.
        If target.StartsWith(baseDir, StringComparison.OrdinalIgnoreCase) Then
            Return target
        End If
        Return Nothing
    End Function

    Private Sub DataReqClient_DownloadFileCompleted(ByVal sender As Object, _
                               ByVal e As System.ComponentModel.AsyncCompletedEventArgs)
        ' A cancelled transfer is treated the same as an error.
        Dim failed As Boolean = e.Error IsNot Nothing OrElse e.Cancelled
        If failed Then
            Dim partialPath As String = TryCast(e.UserState, String)
            ' Removes the partial file left by a failed download; delete errors are ignored so the
            ' chain still moves on.
            If Not String.IsNullOrEmpty(partialPath) AndAlso File.Exists(partialPath) Then
                Try
                    File.Delete(partialPath)
                Catch ex As IOException
                Catch ex As UnauthorizedAccessException
                End Try
            End If
        End If
        ' With downloadfileCount of 3, indexes 0 and 1 continue the chain while index 2 ends it;
        ' the last entry is overwritten with "download=done" after its own mark is applied.
        If fileCount < downloadfileCount - 1 Then

            If Not failed AndAlso Not String.IsNullOrEmpty(DownloadFiles(fileCount)) Then
                ' Only a successful download turns "false" into "true" in its entry, which is how
                ' the caller can tell which files arrived.
                DownloadFiles(fileCount) = DownloadFiles(fileCount).Replace("false", "true")
            End If

            ' Waits two seconds before moving on to the next entry.
            Threading.Thread.Sleep(2000)
            fileCount = fileCount + 1
            DownloadData()
        Else
            If Not failed AndAlso Not String.IsNullOrEmpty(DownloadFiles(fileCount)) Then
                DownloadFiles(fileCount) = DownloadFiles(fileCount).Replace("false", "true")
            End If
            DownloadFiles(DownloadFiles.Length - 1) = "download=done"
            Threading.Thread.Sleep(2000)
            CloseForm()
        End If
    End Sub


    Private Delegate Sub CloseDelegate()
    ''' <summary>
    ''' Re-invokes itself on the UI thread when called from another thread. A form already disposed
    ''' or disposing is left alone, and exceptions from Invoke racing with disposal are ignored.
    ''' </summary>
    Private Sub CloseForm()
        Dim theDelegate As New CloseDelegate(AddressOf CloseForm)
        If Me.IsDisposed OrElse Me.Disposing Then Return
        If Me.InvokeRequired Then
            Try
                Me.Invoke(theDelegate)
            Catch ex As ObjectDisposedException
            Catch ex As InvalidOperationException
            End Try
        Else

            Me.Close()


        End If
    End Sub

    'Downalod Status
    Private Sub DataReqClient_DownloadProgressChanged(ByVal sender As Object, ByVal e As System.Net.DownloadProgressChangedEventArgs)

        Dim bytesReceivedStr As String
        ' Sizes of 1024 bytes and above are shown in KB using Math.Round, which rounds halves to
        ' even: 2560 bytes is 2.5 KB and shows as 2KB.
        If e.BytesReceived >= 1024 Then
            bytesReceivedStr = Convert.ToString(Math.Round(e.BytesReceived / 1024)) & "KB"
        Else
            bytesReceivedStr = Convert.ToString(e.BytesReceived) & "B"
        End If

        Dim totalBytesToReceiveStr As String
        If e.TotalBytesToReceive >= 1024 Then
            totalBytesToReceiveStr = Convert.ToString(Math.Round(e.TotalBytesToReceive / 1024)) & "KB"
        Else
            totalBytesToReceiveStr = Convert.ToString(e.TotalBytesToReceive) & "B"
        End If


        Dim displayMsg As String = String.Format(FileDowloadStr, count, downloadfileCount, bytesReceivedStr, totalBytesToReceiveStr)

        UpdateDataDownload(displayMsg, e.ProgressPercentage)

    End Sub

    Private Delegate Sub ProgressDelegate(ByVal Status As String, ByVal pValue As Integer)
    ''' <summary>
    ''' Uses the same thread hop as CloseForm, carrying the text and the percentage; Update forces
    ''' an immediate repaint so the label and bar redraw at once.
    ''' </summary>
    Private Sub UpdateDataDownload(ByVal Status As String, ByVal pValue As Integer)

        Dim theDeleagte As New ProgressDelegate(AddressOf UpdateDataDownload)
        If Me.IsDisposed OrElse Me.Disposing Then Return
        If Me.InvokeRequired Then
            Try
                Me.Invoke(theDeleagte, New Object() {Status, pValue})
            Catch ex As ObjectDisposedException
            Catch ex As InvalidOperationException
            End Try
        Else

            lblStatus.Text = Status
            ' pValue is either ProgressPercentage or 0; setting Value outside the bar's range
            ' throws.
            pbDownloads.Value = pValue
            lblStatus.Invalidate()
            pbDownloads.Invalidate()
            Me.Update()

        End If
    End Sub

    Private Sub Form4_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        lblStatus.Text = String.Empty
        pbDownloads.Value = 0
        ' A separate thread keeps Load from blocking while the first entries are scanned and the
        ' first download is started.
        Dim DownloadThread As Thread = New Thread(AddressOf DownloadData)
        DownloadThread.Start()
    End Sub


End Class
