' Starts the application. It enables visual styles, sets the log folder under the user's
' documents, routes unhandled exceptions to message boxes, builds MainForm2, applies command-line
' options and runs the form. If setup fails, the error is shown and a fresh form without options
' is used. If an error escapes Application.Run, it is logged and copied to the status text. Each
' of those steps sits in its own Try, so one failure doesn't stop the others. TryGetArgument
' rewrites the argument array as it matches entries, so repeated lookups move on to later entries.
Option Strict Off
Option Explicit On

'''<remarks>
''' This class performs setup required to run the application
''' and shows the main form.
''' </remarks>
Friend NotInheritable Class Program

    Private _disposed As Boolean = False

    Private Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            ' Unhooks the two handlers that Main attaches.
            RemoveHandler Application.ThreadException, AddressOf OnThreadException
            RemoveHandler AppDomain.CurrentDomain.UnhandledException, AddressOf OnUnhandledException
        End If
    End Sub

    'Clean up any resources being used.
    Protected Sub Dispose()
        Dispose(True)
        _disposed = True
        GC.SuppressFinalize(Me)
    End Sub

    <STAThread()> _
    Public Shared Sub Main(ByVal Command() As String)
        Dim mainForm As MainForm2 = Nothing
        Try
            Application.EnableVisualStyles()
            Try
                Try
                    ' This runs before ApplyCommandLine because the ConfigFile and Layout paths
                    ' are built on LogFolder. If it fails, startup continues after showing a
                    ' message.
                    ScanUtilities.LogFolder = Environment.GetFolderPath(Environment.SpecialFolder.Personal) & "\EvteTo\"
                Catch ex As Exception
                    MsgBox(ex.Message)
                End Try
                ' This must run before any form is created, which is why it precedes New
                ' MainForm2.
                Application.SetUnhandledExceptionMode(UnhandledExceptionMode.CatchException)
                AddHandler Application.ThreadException, AddressOf OnThreadException
                AddHandler AppDomain.CurrentDomain.UnhandledException, AddressOf OnUnhandledException

                mainForm = New MainForm2
                ApplyCommandLine(mainForm, Command)
            Catch ex As Exception
                MsgBox(ex.Message)
                mainForm = New MainForm2
            End Try

            ' Application.Run still happens after a setup failure, using either the configured
            ' form or the fresh one.
            Application.Run(mainForm)

        Catch ex As Exception
            Try
                If Not ex.InnerException Is Nothing Then
                    Try
                        ScanUtilities.WriteErrorLog("Exception", ex.Message & vbCrLf & vbCrLf & ex.InnerException.Message & vbCrLf & vbCrLf & ex.InnerException.StackTrace, String.Empty, String.Empty)
                    Catch ex1 As Exception
                    End Try
                    Try
                        ' The status text is written only if the form was created, and failures
                        ' are swallowed so the error path itself can't throw.
                        If Not mainForm Is Nothing Then mainForm.GetStatusText().Text = ex.Message & "; " & ex.InnerException.Message
                    Catch ex1 As Exception
                    End Try
                Else
                    Try
                        ScanUtilities.WriteErrorLog("Exception", ex.Message & vbCrLf & ex.StackTrace, String.Empty, String.Empty)
                    Catch ex1 As Exception
                    End Try
                    Try
                        If Not mainForm Is Nothing Then mainForm.GetStatusText().Text = ex.Message
                    Catch ex1 As Exception
                    End Try
                End If
            Catch ex1 As Exception

            End Try
        End Try
    End Sub

    ''' <summary>Applies Main's command-line options to the main window before it is shown.</summary>
    Friend Shared Sub ApplyCommandLine(ByVal mainForm As MainForm2, ByVal Command() As String)
        Dim temp As String = Nothing
        Dim message1 As String
        Dim i As Integer
        Dim good As Integer
        Dim row, column, dx, dy, statText As Integer
        'tell the user if they are using self-builds
        If TryGetArgument("SAB", Command, temp) Or TryGetArgument("SelfBuild", Command, temp) Then
            message1 = "EvteTo was started with the following option: SelfBuild - ."
            MsgBox(message1)
        End If
        ' Non-numeric text makes Convert.ToInt32 throw. The Catch below then starts a
        ' fresh MainForm2 (in Main), dropping every option applied so far.
        If TryGetArgument("MAF0", Command, temp) Then mainForm._savedLeft = Convert.ToInt32(temp)
        If TryGetArgument("SparkAddID", Command, temp) Then mainForm._savedTop = Convert.ToInt32(temp)
        If TryGetArgument("SparkAddAdv", Command, temp) Then mainForm._savedWidth = Convert.ToInt32(temp)
        If TryGetArgument("SparkAddRetard", Command, temp) Then mainForm._savedHeight = Convert.ToInt32(temp)
        If TryGetArgument("DontAutoPID", Command, temp) Then mainForm._showWindow = True
        If TryGetArgument("IncludeOXS", Command, temp) Then mainForm._autoConnect = True
        If TryGetArgument("IncludeCaro", Command, temp) Then mainForm._autoConnect = True
        ' Each match strips the name from that array entry, so "-configfile=a" becomes "=a" and is
        ' not found again. The loop therefore loads every ConfigFile option in order. A name
        ' without a dot gets "." appended.
        Do While TryGetArgument("ConfigFile", Command, temp)
            mainForm.LoadSessionFromFile(ScanUtilities.LogFolder & "Settings\" & temp & IIf(temp.Contains("."), String.Empty, "."))
        Loop
        Do While TryGetArgument("Layout", Command, temp)
            ScanUtilities.ImportAlarmsFromXml(ScanUtilities.LogFolder & "Layouts\" & temp & IIf(temp.Contains("."), String.Empty, "."))
        Loop

        ' Stat options are read in numbered groups of five, starting at Stat1. For example,
        ' -Stat1Row=2 -Stat1Column=3 -Stat1Dx=100 -Stat1Dy=50 -Stat1Text=7 opens one child window.
        ' Stat2 then finds nothing, leaving good at 0, which ends the loop without throwing. Text
        ' must be numeric, because it goes through Convert.ToInt32 before CStr.
        i = 0
        Do
            i += 1
            good = 0
            If TryGetArgument("Stat" & i.ToString & "Row", Command, temp) Then
                good += 1
                row = Convert.ToInt32(temp)
            End If
            If TryGetArgument("Stat" & i.ToString & "Column", Command, temp) Then
                good += 1
                column = Convert.ToInt32(temp)
            End If
            If TryGetArgument("Stat" & i.ToString & "Dx", Command, temp) Then
                good += 1
                dx = Convert.ToInt32(temp)
            End If
            If TryGetArgument("Stat" & i.ToString & "Dy", Command, temp) Then
                good += 1
                dy = Convert.ToInt32(temp)
            End If
            If TryGetArgument("Stat" & i.ToString & "Text", Command, temp) Then
                good += 1
                statText = Convert.ToInt32(temp)
            End If
            If good = 5 Then mainForm.OpenChildWindow(row, column, dx, dy, CStr(statText))
        Loop While good = 5
        ' Only a group with one to four parts gets here. Main's Catch then replaces mainForm,
        ' discarding windows already opened.
        If good <> 0 Then Throw New Exception("Desired configuration required Row, Column, Dx, Dy, and Text for the parameter Stat" & i.ToString)
    End Sub

    Public Shared Sub OnThreadException(ByVal sender As Object, ByVal e As System.Threading.ThreadExceptionEventArgs)
        ' The empty outer message makes ShowException display the inner exception's message.
        Dim ex As New Exception("", e.Exception)
        ShowException(ex)

    End Sub

    Public Shared Sub OnUnhandledException(ByVal sender As Object, ByVal e As UnhandledExceptionEventArgs)
        Dim ex As New Exception("", CType(e.ExceptionObject, Exception))
        ShowException(ex)
    End Sub

    Public Shared Sub ShowException(ByVal ex As Exception)
        If Not ex.InnerException Is Nothing Then
            MessageBox.Show(ex.InnerException.Message)
        Else
            MessageBox.Show(ex.Message)
        End If
    End Sub

    ''' <summary>Search for a command line parameter.</summary>
    ''' <param name="Request">The parameter you are looking for, without "-" or "/"</param>
    ''' <param name="Command">The command array being searched</param>
    ''' <param name="Value">The value provided along with a "="</param>
    Public Shared Function TryGetArgument(ByVal Request As String, ByVal Command() As String, ByRef Value As String) As Boolean
        ' Matching ignores case. Returned values come back lower-cased because the array entries
        ' themselves are lower-cased.
        Request = Request.ToLower
        Dim index As Integer
        For index = 0 To Command.Length - 1
            ' This writes back into the caller's array: every entry scanned is lower-cased, and a
            ' matched entry loses its prefix.
            Command(index) = Command(index).ToLower
            ' Chr(45) is "-" and Chr(47) is "/". Because this is a prefix test, "-sabx" also
            ' matches "sab" and then fails the syntax check below.
            If Command(index).StartsWith(Chr(45) & Request) Or Command(index).StartsWith(Chr(47) & Request) Then
                Command(index) = Command(index).Remove(0, Request.Length + 1)
                If Command(index).Length = 0 Then
                    ' With "-layout night", the value is taken from the next entry, and that entry
                    ' is left in the array.
                    If index = Command.Length - 1 Then Value = String.Empty Else Value = Command(index + 1)
                ElseIf Command(index)(0) = Chr(61) And Command(index).Length > 1 OrElse Command(index)(0) = Chr(58) And Command(index).Length > 1 Then
                    Value = Command(index).Substring(1, Command(index).Length - 1)
                Else
                    Throw New Exception("The command line parameters do not contain the correct syntax for option #" & index.ToString)
                End If
                Return True
            End If
        Next
        Return False
    End Function

End Class
