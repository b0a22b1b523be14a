Imports System.Runtime.Serialization.Formatters.Soap
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.Security.Cryptography
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports System.Security
Imports System.Security.Permissions
Imports Microsoft.Win32.SafeHandles
Imports System.Data.Odbc


<Serializable()> Public NotInheritable Class Alarm


    Public AlarmName, LogReference, RequestID As String
    Public AlarmEnabled As Boolean
    Public AlarmAbove, AlarmBelow As Double
    Public CustomAlarm As String
    Public optAlarmAbove, optAlarmBelow, optCustomAlarm, optPlaySoundFile As Boolean
    Public optCommandLine, optStartDataLogger, optStopDataLogger, Reserved1 As Boolean
    Public SoundFile, CommandLine, Reserved2 As String
    Public Reserved3 As Integer
    Public isplaying As Boolean

    Private snd As New Sound
    ''' <summary>
    ''' Check and play alarm
    ''' </summary>
    ''' <param name="dr">Data row to use for watch values and expressions</param>
    ''' <remarks></remarks>
    Public Sub Trigger(ByRef dr As DataRow)

        ' CustomAlarm is evaluated against the row on every call; "true" in any case fires.
        Dim evalresult As String = ScanUtilities.EvaluateExpression(CustomAlarm, dr, 0)
        Fire(LCase(evalresult) = "true")
    End Sub

    ' Per-item check: fires when the value is above AlarmAbove or below AlarmBelow, as chosen.
    Public Sub CheckValue(ByVal value As Double)
        Fire(AlarmEnabled AndAlso ((optAlarmAbove AndAlso value > AlarmAbove) OrElse (optAlarmBelow AndAlso value < AlarmBelow)))
    End Sub

    Private Sub Fire(ByVal hit As Boolean)
        If hit Then
            'playalarm here..
            If optPlaySoundFile Then
                Sound.PlayWaveFile(ScanUtilities.LogFolder + "\Sounds\" + SoundFile)

            ElseIf optCommandLine Then
                System.Diagnostics.Process.Start(CommandLine)

            ElseIf optStartDataLogger AndAlso AppHost.Forms.LogWindow.tsbStatus.Text = "Stopped" Then
                AppHost.Forms.LogWindow.tsbStartDataLogger_Click()
            ElseIf optStopDataLogger AndAlso AppHost.Forms.LogWindow.tsbStatus.Text = "Running" Then
                AppHost.Forms.LogWindow.tsbStartDataLogger_Click()
            End If

        End If

        Return

    End Sub

End Class
