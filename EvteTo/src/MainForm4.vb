' The main MDI window of the program hosts video child windows and the gauge and settings forms,
' and it runs recording across every video window. It keeps a list of recorded sessions, which it
' shows in a Recordings menu. The window layout, the recordings and the chosen GPS port name are
' saved to an XML workspace file when the form closes and read back when it loads. The menu item's
' own text decides whether a click starts or stops recording: the start path fills in the start
' time and description, and the stop path reads them. Two registry helpers remember the last
' folder a background image was picked from.
Imports System.IO
Imports System.IO.Directory
Imports Microsoft.Win32.Registry

Partial Friend NotInheritable Class MainForm4

    ''' <summary>
    ''' Holds the title bitmap made at load. Unloading an image puts it back as the background, and
    ''' it is never disposed, so it stays usable.
    ''' </summary>
    Dim cleanBitmap As System.Drawing.Bitmap = Nothing
    ''' <summary>
    ''' True only while an image the user chose is the background. When the dialog is cancelled,
    ''' this flag decides whether to ask about unloading.
    ''' </summary>
    Dim imgLoaded As Boolean = False
    ''' <summary>
    ''' Used as the workspace file name under LogFolder\Config, by both the load and the closing
    ''' handlers.
    ''' </summary>
    Private thmImages As String = "6559fd47-0c84-4a9b-b488-c1ab7d6beccb"
    ''' <summary>
    ''' One dialog instance is reused for every recording, so its selection carries over. SaveState
    ''' reads the port name of its selected item, and LoadState selects it again.
    ''' </summary>
    Private recorder As ExportDialog = New ExportDialog
    Private recordStartTime As Date
    Private recordSession As String
    ''' <summary>
    ''' Sessions are added here on each stop and written out by SaveState. LoadState replaces the
    ''' whole list.
    ''' </summary>
    Dim recordings As List(Of WorkspaceSession) = New List(Of WorkspaceSession)

    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Makes sure HKCU\Software\wmaVideoWindow exists, then writes the value there. Any failure is
    ''' swallowed and nothing is stored.
    ''' </summary>
    Sub SaveRegistryValue(ByVal ParamName As String, ByVal sValue As String)
        '---------------------------------------------------------------------------------Method
        Dim key As Microsoft.Win32.RegistryKey = Nothing

        Try
            ' Software is opened writable so that CreateSubKey can add the subkey. The returned
            ' subkey is closed straight away, and an existing subkey is left as it is.
            key = CurrentUser.OpenSubKey("Software\", True)
            key.CreateSubKey("wmaVideoWindow").Close()
            key.Close()
            ' Reassigning key means the Finally block closes this subkey, not the Software key
            ' that was already closed.
            key = CurrentUser.OpenSubKey("Software\wmaVideoWindow\", True)
            key.SetValue(ParamName, sValue)

        Catch e As System.Exception
            '' Ignore any exceptions, just don't save anything.
        Finally
            If key IsNot Nothing Then key.Close()
        End Try

    End Sub

    ''' <summary>
    ''' Returns the stored value, or Preset when the name is absent. It also creates the subkey as a
    ''' side effect.
    ''' </summary>
    Function ReadRegistryValue(ByVal ParamName As String, ByVal Preset As String) As String
        '---------------------------------------------------------------------------------Method
        Dim sValue As String
        Dim key As Microsoft.Win32.RegistryKey = CurrentUser.OpenSubKey("Software\", True)

        Try
            key.CreateSubKey("wmaVideoWindow").Close()
            key.Close()
            key = CurrentUser.OpenSubKey("Software\wmaVideoWindow\", True)
            sValue = CStr(key.GetValue(ParamName, Preset))

        Catch e As System.Exception
            ' On a failure inside this Try the caller gets an empty string, not Preset. A caller's
            ' own fallback therefore runs only for errors raised outside this block.
            sValue = String.Empty
        Finally
            If key IsNot Nothing Then key.Close()
        End Try

        Return sValue
    End Function

    ''' <summary>
    ''' Draws the slogan centred on a bitmap the size of the client area. For example, an 800x600
    ''' client with text measured at 400x32 draws the text at (200, 284). The caller owns the
    ''' returned bitmap.
    ''' </summary>
    Private Function GetTitleBitmap() As Bitmap
        Dim b As Bitmap = New Bitmap(Me.ClientSize.Width, Me.ClientSize.Height)
        Dim g As Graphics = Graphics.FromImage(b)

        Dim s As String = "An Intuitive Way GPS Software"
        Dim f As Font = New Font("Verdana", 20)

        ' The width limit makes long text wrap inside the bitmap, and the measured size is what
        ' the centring uses.
        Dim sz As SizeF = g.MeasureString(s, f, b.Width)

        g.FillRectangle(Brushes.Transparent, 0, 0, b.Width, b.Height)
        g.DrawString(s, f, Brushes.Black, (b.Width - sz.Width) / 2, (b.Height - sz.Height) / 2)
        f.Dispose()
        g.Dispose()
        Return b
    End Function


    ''' <summary>
    ''' OK replaces the background with the chosen file. Cancel, while a user image is shown, offers
    ''' to go back to the title bitmap. In every case the folder of the dialog's file name is then
    ''' remembered.
    ''' </summary>
    Private Sub LoadTrackGIFImageToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles LoadTrackGIFImageToolStripMenuItem.Click

        ''//----------------------------------------------------- Load GIF or BMP Background Image

        Dim registryImageFolder As String = ScanUtilities.LogFolder + "Images"

        Dim gifdir As String = String.Empty
        Try
            ' Falls back to LogFolder plus "Images" when nothing has been stored yet.
            gifdir = ReadRegistryValue("LastImageFolder", registryImageFolder)
        Catch ex As Exception
            gifdir = registryImageFolder
        End Try
        Try
            Me.OpenFileDialog1.InitialDirectory = gifdir
        Catch ex As Exception

        End Try
        Dim imgRes As DialogResult = Me.OpenFileDialog1.ShowDialog

        If imgRes = Windows.Forms.DialogResult.OK Then
            Try
                ' The old image is kept until the new one loads. If FromFile throws, the old
                ' background stays, and it is disposed only after a successful swap.
                Dim oldImage As System.Drawing.Image = Me.BackgroundImage
                Me.BackgroundImage = System.Drawing.Image.FromFile(OpenFileDialog1.FileName)
                imgLoaded = True
                ' cleanBitmap is excluded from disposal because unloading shows it again.
                If oldImage IsNot Nothing AndAlso oldImage IsNot cleanBitmap Then
                    oldImage.Dispose()
                End If
            Catch ex As Exception
                MessageBox.Show("Selected image could not be loaded", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        ElseIf imgRes = Windows.Forms.DialogResult.Cancel AndAlso imgLoaded Then
            Dim clearres As DialogResult = MessageBox.Show("Do you wish to unload current background image?", "Confirm Unload", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
            If clearres = Windows.Forms.DialogResult.Yes Then
                Dim userImage As System.Drawing.Image = Me.BackgroundImage
                Me.BackgroundImage = cleanBitmap
                ' Refresh repaints at once with the title bitmap.
                Me.Refresh()
                imgLoaded = False
                If userImage IsNot Nothing AndAlso userImage IsNot cleanBitmap Then
                    userImage.Dispose()
                End If
            End If
        End If

        Try
            ' Runs even after Cancel, using whatever FileName holds. A failure, such as when no
            ' file was ever chosen, is ignored.
            Call SaveRegistryValue("LastImageFolder", Path.GetDirectoryName(OpenFileDialog1.FileName))
        Catch ex As Exception

        End Try

    End Sub

    Private Sub AddGaugeToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles AddGaugeToolStripMenuItem.Click
        Dim frm As New TemplateForm(Me)
        frm.Show()
    End Sub


    ''' <summary>
    ''' MdiParent is set before starting, so the window opens inside this form. If starting throws,
    ''' the half-made window is closed.
    ''' </summary>
    Private Sub AddVideoWindowToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles AddVideoWindowToolStripMenuItem.Click

        Dim FrmNewVideoWin As New ChildWindowForm
        Try
            FrmNewVideoWin.MdiParent = Me
            FrmNewVideoWin.SetFileName_and_Start()

        Catch ex As Exception
            MessageBox.Show("Error opening control: " & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            FrmNewVideoWin.Close()
        End Try

    End Sub

    Private Sub GPSSettingsToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles GPSSettingsToolStripMenuItem.Click
        Dim frm As New CoordinateForm(Me)
        frm.Show()
    End Sub

    ''' <summary>
    ''' Builds a DataSet with three tables: one row per video window, a single row holding the whole
    ''' recordings list, and a single row with the GPS port name. The column names and types must
    ''' match those declared in LoadState.
    ''' </summary>
    Public Sub SaveState(ByVal configFilePath As String)
        Dim ds As DataSet = New DataSet("WorkSpace")
        Dim dt As DataTable = ds.Tables.Add("windows")
        dt.Columns.Add("windowType", GetType(String))
        dt.Columns.Add("sessionNum", GetType(String))
        dt.Columns.Add("videoFile", GetType(String))
        dt.Columns.Add("Location", GetType(Point))
        dt.Columns.Add("Size", GetType(Size))
        ' Only ChildWindowForm children are saved, so session viewers and other child forms are
        ' left out.
        For Each f As Form In Me.MdiChildren
            If TypeOf f Is ChildWindowForm Then
                Dim w As ChildWindowForm = f
                Dim r As DataRow = dt.NewRow()
                r("windowType") = w.WindowType
                r("sessionNum") = w.GetSessionNum
                r("videoFile") = w.FilePath
                r("Location") = w.Location
                r("Size") = w.Size
                dt.Rows.Add(r)
            End If
        Next


        Dim dt2 = ds.Tables.Add("recordings")
        dt2.Columns.Add("Recordings", GetType(List(Of WorkspaceSession)))
        Dim r2 As DataRow = dt2.NewRow
        r2("Recordings") = recordings
        dt2.Rows.Add(r2)

        Dim dt3 = ds.Tables.Add("moreSettings")
        dt3.Columns.Add("moreSettings", GetType(String))
        Dim r3 As DataRow = dt3.NewRow()
        Dim GPS As CatalogItem = recorder.GetSelectedItem
        Dim strGPS As String = String.Empty
        ' With no selected item, an empty string is stored.
        If Not GPS Is Nothing Then
            strGPS = GPS.PortName
        End If
        r3("moreSettings") = strGPS
        dt3.Rows.Add(r3)

        ds.WriteXml(configFilePath)
    End Sub

    ''' <summary>
    ''' Declares the same schema before ReadXml so the Point, Size and list columns are read back as
    ''' those types. A row that fails shows the exception and closes only its own window, and the
    ''' rows after it still load.
    ''' </summary>
    Public Function LoadState(ByVal configFilePath As String)
        Dim ds As DataSet = New DataSet("WorkSpace")
        Dim dt As DataTable = ds.Tables.Add("windows")
        dt.Columns.Add("windowType", GetType(String))
        dt.Columns.Add("sessionNum", GetType(String))
        dt.Columns.Add("videoFile", GetType(String))
        dt.Columns.Add("Location", GetType(Point))
        dt.Columns.Add("Size", GetType(Size))

        Dim dt2 = ds.Tables.Add("recordings")
        dt2.Columns.Add("Recordings", GetType(List(Of WorkspaceSession)))

        Dim dt3 = ds.Tables.Add("moreSettings")
        dt3.Columns.Add("moreSettings", GetType(String))

        ' Throws if the file does not exist yet. The Load handler ignores that, so a first run
        ' starts with an empty workspace.
        ds.ReadXml(configFilePath)

        For Each row As DataRow In dt.Rows
            Dim frm As New ChildWindowForm
            Try
                frm.MdiParent = Me
                ' The size is set first and the location last, after the window info and video
                ' file have been applied.
                frm.Size = row("Size")
                Dim windowName As String = CStr(row("windowType"))
                Dim session As String = CStr(row("sessionNum"))
                frm.SetWindowInfo(windowName, session)
                frm.SetVideoFile(CStr(row("videoFile")))
                frm.Location = row("Location")
            Catch ex As Exception
                MessageBox.Show(ex.ToString)
                frm.Close()
            End Try
        Next

        For Each row As DataRow In dt2.Rows
            ' With several rows the last one wins. With no rows the current list is kept.
            recordings = row("Recordings")
        Next

        For Each row As DataRow In dt3.Rows
            Dim moreSettings As String = row("moreSettings")
            recorder.SelectItemByCode(moreSettings)
        Next

    End Function

    Private Sub MainForm4_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ResizeRedraw = True
        ' A LoadState failure is ignored on its own. Any other failure is ignored so the form
        ' still opens, but the steps after the failing one do not run.
        Try

            Dim configFilePath As String = ScanUtilities.LogFolder + "Config\" + thmImages

            Try
                LoadState(configFilePath)
            Catch loadEx As Exception

            End Try
            RefreshRecordingsMenu()
            ' Two separate title bitmaps are made. The one on display can be disposed when a user
            ' image replaces it, while cleanBitmap survives for unloading. Both are sized to the
            ' client area at load time only.
            cleanBitmap = GetTitleBitmap()
            Me.BackgroundImage = GetTitleBitmap()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Errors are swallowed so that saving can never stop the form from closing.
    ''' </summary>
    Private Sub MainForm4_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        Try
            Dim configFilePath As String = ScanUtilities.LogFolder + "Config\" + thmImages
            SaveState(configFilePath)
        Catch ex As Exception

        End Try
    End Sub

    Private Sub RecordToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles RecordToolStripMenuItem.Click
        ' Start a recording
        If RecordToolStripMenuItem.Text = "Start Recording" Then
            Try
                Dim dir As String = ScanUtilities.LogFolder + "Recordings"
                ' The folder name comes from the current date and time, with "/" and ":" replaced
                ' so the name is valid. For example, 10:05:07 becomes 10_05_07. The exact format
                ' follows the current culture.
                Dim sessionDir As String = dir + "\" + DateTime.Now.ToShortDateString.Replace("/", "_") + "-" + DateTime.Now.ToLongTimeString.Replace(":", "_")
                Try
                    If Not EXISTS(dir) Then
                        CreateDirectory(dir)
                    End If

                    If Not EXISTS(sessionDir) Then
                        CreateDirectory(sessionDir)
                    End If
                Catch ex As Exception
                    ' If the folders cannot be created, files go straight into LogFolder.
                    sessionDir = ScanUtilities.LogFolder
                End Try

                ' The folders already exist by now, so cancelling leaves an empty session folder
                ' and changes nothing else.
                Dim res As DialogResult = recorder.ShowDialog


                If res = Windows.Forms.DialogResult.OK Then
                    ' Get the roundup time
                    Dim delay As Integer = recorder.GetSelectedIndex

                    ' Count the windows
                    Dim numVideoWindows As Integer = 0
                    For Each childForm As Form In Me.MdiChildren
                        If TypeOf childForm Is ChildWindowForm Then
                            numVideoWindows = numVideoWindows + 1
                            Dim vid As ChildWindowForm = childForm
                            ' Each file is the session folder plus the window's FilePath plus
                            ' ".ASF".
                            Dim filename As String = sessionDir + "\" + vid.FilePath + ".ASF"
                            vid.StartRecording(filename, delay)
                        End If
                    Next

                    ' With no video windows, the menu text stays "Start Recording" and no session
                    ' is begun.
                    If numVideoWindows = 0 Then
                        Exit Sub
                    End If

                    ' StartData runs in a second pass, only after every window has started
                    ' recording.
                    For Each childForm As Form In Me.MdiChildren
                        If TypeOf childForm Is ChildWindowForm Then
                            Dim vid As ChildWindowForm = childForm
                            vid.StartData()
                        End If
                    Next
                    recordStartTime = Date.Now

                    recordSession = recorder.GetDescription

                    ' The next click tests this text to choose the stop branch. Adding video
                    ' windows is blocked while recording.
                    RecordToolStripMenuItem.Text = "Stop Recording"
                    AddVideoWindowToolStripMenuItem.Enabled = False
                End If

            Catch ex As Exception
                MessageBox.Show("Error starting recording: " & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                ' Stop the recording on all windows
                For Each childForm As Form In Me.MdiChildren
                    If TypeOf childForm Is ChildWindowForm Then
                        Try
                            Dim vid As ChildWindowForm = childForm
                            vid.StopRecording()
                        Catch ex2 As Exception

                        End Try
                    End If
                Next
            End Try
        Else ' Stop the recording
            Dim dateEnd As Date = Date.Now
            Dim session As WorkspaceSession = New WorkspaceSession(recordStartTime, dateEnd, recordSession)

            For Each childForm As Form In Me.MdiChildren
                If TypeOf childForm Is ChildWindowForm Then
                    Try
                        Dim vid As ChildWindowForm = childForm
                        ' A window whose stop throws adds no file to the session.
                        Dim filename As String = vid.StopRecording()
                        session.fileList.Add(filename)
                    Catch ex As Exception

                    End Try
                End If
            Next
            RecordToolStripMenuItem.Text = "Start Recording"
            AddVideoWindowToolStripMenuItem.Enabled = True

            recordings.Add(session)
            RefreshRecordingsMenu()
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the menu with one item per recording. Each item's Tag holds its session, and the
    ''' menu is hidden when the list is empty.
    ''' </summary>
    Public Sub RefreshRecordingsMenu()
        RecordingsToolStripMenuItem.DropDownItems.Clear()

        For Each rec As WorkspaceSession In recordings
            Dim rBtn As ToolStripMenuItem = New ToolStripMenuItem(rec.ToString(), Nothing, New EventHandler(AddressOf OnRecordingItemClick))
            rBtn.Tag = rec
            RecordingsToolStripMenuItem.DropDownItems.Add(rBtn)
        Next
        RecordingsToolStripMenuItem.Visible = RecordingsToolStripMenuItem.DropDownItems.Count > 0
    End Sub

    ''' <summary>
    ''' Stops every live video window and hands them to a session viewer, which is placed near the
    ''' bottom centre. For a 600-high, 800-wide client and a 100x300 viewer, Top is 400 and Left is
    ''' 250.
    ''' </summary>
    Public Sub OnRecordingItemClick(ByVal sender As Object, ByVal e As EventArgs)
        Try
            Dim sendingBtn As ToolStripMenuItem = sender
            Dim recording As WorkspaceSession = sendingBtn.Tag

            Dim videos As List(Of ChildWindowForm) = New List(Of ChildWindowForm)

            For Each childForm As Form In Me.MdiChildren
                If TypeOf childForm Is ChildWindowForm Then
                    Dim vid As ChildWindowForm = childForm
                    vid.[Stop]()
                    videos.Add(vid)
                End If
            Next
            Dim vPlayer As SessionViewerForm = New SessionViewerForm
            vPlayer.SetRecording(recording, videos)
            vPlayer.MdiParent = Me
            ' When the viewer closes, the handler restarts the live windows stopped above.
            vPlayer.AddClosedHandler(New EventHandler(AddressOf OnSessionViewerClosed))
            vPlayer.Show()
            vPlayer.Top = Me.ClientRectangle.Bottom - vPlayer.Height * 2
            vPlayer.Left = CInt((Me.ClientRectangle.Width - vPlayer.Width) / 2)

        Catch ex As Exception
            MessageBox.Show("Error playing recording: " & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    ''' <summary>
    ''' Restarts every video window, ignoring failures one window at a time.
    ''' </summary>
    Public Sub OnSessionViewerClosed(ByVal sender As Object, ByVal e As EventArgs)
        For Each childForm As Form In Me.MdiChildren
            If TypeOf childForm Is ChildWindowForm Then
                Try
                    Dim vid As ChildWindowForm = childForm
                    vid.RestartAll()
                Catch ex As Exception

                End Try
            End If
        Next
    End Sub

End Class
