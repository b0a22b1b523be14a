''' <summary>
''' Routes progress and log output to controls on SystemUtilities.CurrentTimer: a progress bar, a
''' log text box and a status label. The range and value setters write to the bar directly. The
''' append methods add a line to the log, scroll it to the end, copy the text to the label and let
''' the UI process pending messages. GetInstance hands out one shared object so callers reach the
''' same state.
''' </summary>
Public NotInheritable Class ProgressLogger
    Private _activeIndex As Integer = -1
    Private _option1 As Boolean = False
    Private _option2 As Boolean = False
    Private _option3 As Boolean = False
    Private _enabled As Boolean = True
    Private _option4 As Boolean = False
    Private _statusText As String
    Private _pending As Boolean
    Private _count1 As Integer = 0
    Private _count2 As Integer = 0
    Private _progressMinimum As Integer
    Private _progressMaximum As Integer
    Private _progressValue As Integer
    Protected _isActive As Boolean
    ''' <summary>
    ''' Backs GetInstance; it stays Nothing until the first request.
    ''' </summary>
    Private Shared _instance As ProgressLogger = Nothing

    Public Sub New()
        _pending = False
    End Sub

    Public Sub Prepare()

    End Sub
    ''' <summary>
    ''' The first call creates the logger and later calls return that same object; objects made with
    ''' New have their own separate fields.
    ''' </summary>
    Public Shared Function GetInstance() As ProgressLogger  ''thiet lap mot thanh vien de su dung cho cac module khac nhau
        If _instance Is Nothing Then _instance = New ProgressLogger()
        Return (_instance)
    End Function

    Public Sub ClearPending()
        _pending = False
    End Sub

    Public Function IsPending() As Boolean
        Return (_pending)
    End Function
    Public Function IsActive() As Boolean
        Return (_isActive)
    End Function

    Public Sub SetStatusText(ByVal text As String)
        _statusText = text
    End Sub

    Public Sub SetEnabled(ByVal value As Boolean)
        _enabled = value
    End Sub

    Public Sub SetActiveIndex(ByVal index As Integer)
        _activeIndex = index
    End Sub

    Public Sub SetProgressRange(ByVal minimum As Integer, ByVal maximum As Integer)
        _progressMinimum = minimum
        _progressMaximum = maximum
        ' The bounds are also kept in the fields above, alongside the bar's own Minimum and
        ' Maximum.
        SystemUtilities.CurrentTimer.ProgressBar1.Minimum = _progressMinimum
        SystemUtilities.CurrentTimer.ProgressBar1.Maximum = _progressMaximum
    End Sub

    Public Sub SetProgressValue(ByVal value As Integer)
        ' IncrementProgress adds to this cached value, so setting it here makes later increments
        ' count from this point.
        _progressValue = value
        SystemUtilities.CurrentTimer.ProgressBar1.Value = value
    End Sub
    ''' <summary>
    ''' Adds amount to the cached value, e.g. 40 plus 5 gives 45, then pushes it to the bar. If the
    ''' bar rejects the value, such as one past its Maximum, the error is swallowed and the cached
    ''' total still advances.
    ''' </summary>
    Public Sub IncrementProgress(ByVal amount As Integer)
        _progressValue += amount
        Try
            SystemUtilities.CurrentTimer.ProgressBar1.Value = _progressValue
        Catch ex As Exception

        End Try

    End Sub

    Public Function AppendMessage(ByVal message As String) As Boolean
        With SystemUtilities.CurrentTimer.txtLog
            .Text += message + vbCrLf
        End With
        ' Clearing the selection and placing the caret after the last character lets ScrollToCaret
        ' bring the newest line into view.
        SystemUtilities.CurrentTimer.txtLog.SelectionLength = 0
        SystemUtilities.CurrentTimer.txtLog.SelectionStart = SystemUtilities.CurrentTimer.txtLog.Text.Length
        SystemUtilities.CurrentTimer.txtLog.ScrollToCaret()

        SystemUtilities.CurrentTimer.lblStatus.Text = message
        ' Lets the window repaint and handle input while the caller keeps working on the UI
        ' thread; the result is always True.
        Application.DoEvents()
        Return (True)
    End Function

    Public Function AppendFormatted(ByRef format As String, ByVal ParamArray args() As Object) As Boolean
        With SystemUtilities.CurrentTimer.txtLog
            ' String.Format fills placeholders like {0} from args; a malformed format or too few
            ' args raises FormatException before anything is appended.
            .Text += String.Format(format, args) + vbCrLf
        End With
        SystemUtilities.CurrentTimer.txtLog.SelectionLength = 0
        SystemUtilities.CurrentTimer.txtLog.SelectionStart = SystemUtilities.CurrentTimer.txtLog.Text.Length
        SystemUtilities.CurrentTimer.txtLog.ScrollToCaret()

        SystemUtilities.CurrentTimer.lblStatus.Text = String.Format(format, args)
        Application.DoEvents()
        Return (True)
    End Function

    ''' <summary>
    ''' Formats the text twice, once for the log and once for the status label, so both show the
    ''' same string.
    ''' </summary>
    Public Function AppendFormattedEntry(ByVal code As MessageCode, ByRef format As String, ByVal ParamArray args() As Object) As Boolean
        With SystemUtilities.CurrentTimer.txtLog
            .Text += String.Format(format, args) + vbCrLf
        End With
        SystemUtilities.CurrentTimer.txtLog.SelectionLength = 0
        SystemUtilities.CurrentTimer.txtLog.SelectionStart = SystemUtilities.CurrentTimer.txtLog.Text.Length
        SystemUtilities.CurrentTimer.txtLog.ScrollToCaret()

        SystemUtilities.CurrentTimer.lblStatus.Text = String.Format(format, args)
        Application.DoEvents()
        Return (True)
    End Function

    Public Function AppendTimestampedMessage(ByVal code As MessageCode, ByRef format As String, ByVal ParamArray args() As Object) As Boolean
        With SystemUtilities.CurrentTimer.txtLog
            ' Log lines get a day/month/year, 24-hour timestamp and a " : " separator, while the
            ' status label shows only the formatted message.
            .Text += Microsoft.VisualBasic.Format(Now, "dd/MM/yyyy HH:mm:ss") + " : " + String.Format(format, args) + vbCrLf
        End With
        SystemUtilities.CurrentTimer.txtLog.SelectionLength = 0
        SystemUtilities.CurrentTimer.txtLog.SelectionStart = SystemUtilities.CurrentTimer.txtLog.Text.Length
        SystemUtilities.CurrentTimer.txtLog.ScrollToCaret()

        SystemUtilities.CurrentTimer.lblStatus.Text = String.Format(format, args)
        Application.DoEvents()
        Return (True)
    End Function
End Class
