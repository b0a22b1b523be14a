Imports System.Reflection
Public Class EngineTests
    Private Shared Sub Log(s As String)
        File.AppendAllText("/work/scratch/engine_probe/log.txt", s & vbLf)
    End Sub
    Private Shared Sub Dump(c As Control, depth As Integer)
        For Each ch As Control In c.Controls
            Log(New String(" "c, depth) & ch.GetType().FullName & " name=" & ch.Name & " text=" & ch.Text)
            Dump(ch, depth + 1)
        Next
    End Sub
    <Fact>
    Public Sub Probe()
        Dim form As MainForm2 = OpenMainWindow()
        Log("handle created=" & form.IsHandleCreated)
        Dim clicked As Boolean = False
        AddHandler form.ButtonSlot42.Click, Sub() clicked = True
        form.ButtonSlot42.PerformClick()
        Log("performclick fired=" & clicked & " text=" & form.ButtonSlot42.Text)
        Try
            Dim d As Object = CDate(CObj(45000.5))
            Log("cdate double ok " & d.ToString())
        Catch ex As Exception
            Log("cdate double: " & ex.GetType().Name)
        End Try
        Try
            form.ListBoxSlot40.BackColor = Drawing.Color.FromName("S123")
            Log("transparent ok")
        Catch ex As Exception
            Log("transparent: " & ex.GetType().Name)
        End Try
        Dim f As String = Path.Combine(Path.GetTempPath(), "probe.csv")
        File.WriteAllText(f, "a,b" & vbLf & "1,2," & vbLf)
        Using t As New Timer With {.Interval = 300}
            AddHandler t.Tick, Sub()
                                   For Each m As Form In Application.OpenForms.Cast(Of Form)().Where(Function(x) x.Modal).ToList()
                                       Log("modal " & m.GetType().FullName)
                                       Dump(m, 1)
                                       m.Close()
                                   Next
                               End Sub
            t.Start()
            Dim dlg As New OpenFileDialog()
            Log("dialog result " & dlg.ShowDialog().ToString())
        End Using
        Try
            form.Invoke(New MethodInvoker(Sub() Log("invoke ran")))
        Catch ex As Exception
            Log("invoke: " & ex.GetType().Name & " " & ex.Message)
        End Try
        Dim h = form.Handle
        form.Invoke(New MethodInvoker(Sub() Log("invoke after handle ran")))
    End Sub
End Class
