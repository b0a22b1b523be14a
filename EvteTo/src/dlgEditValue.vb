''' <summary>
''' Modal dialog for editing one table cell: EditValue puts the old number in the text box, blocks
''' in ShowDialog, then returns the text that the OK handler saved. A key filter limits what can be
''' typed.
''' </summary>
Public Class dlgEditValue
    Private ReturnValue As String
    Private targetAFR As Double

    Private Sub OK_Button_Click(ByVal sender As Object, ByVal e As EventArgs) Handles OK_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        ' The text is stored only on OK, so after Cancel or closing the window EditValue returns
        ' the field's earlier value.
        ReturnValue = txtNewValue.Text
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub dlgEditValue_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        Me.Text = "Edit Table Value"
        lblInstructions.Text = "Please enter the new value for this table cell"
        Me.txtNewValue.TabStop = True
        Me.txtNewValue.TabIndex = 0
        Me.txtNewValue.Select()
    End Sub

    Public Function EditValue(ByVal oldValue As Double) As String
        ' The implicit Double-to-String conversion formats the number in the current culture.
        Me.txtNewValue.Text = oldValue
        Me.ShowDialog()
        Return ReturnValue
    End Function

    Private Sub txtNewValue_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles txtNewValue.KeyPress
        Dim separator As String = "0123456789/." & "." & ControlChars.Back
        ' Mid(0.5, 2, 1) takes the culture's decimal separator from "0.5", for example "," under
        ' comma cultures. Control keys, digits, slash and period are also let through.
        If Char.IsControl(e.KeyChar) Or InStr(separator, e.KeyChar) Or e.KeyChar = Mid(0.5, 2, 1) Then
            Exit Sub
        End If
        ' Minus is allowed only when all the text is selected, which includes an empty box.
        If e.KeyChar = "-" And txtNewValue.SelectionLength = txtNewValue.Text.Length Then
        ElseIf Mid(txtNewValue.Text.ToString(), 1, 1) = "0" Then
            Select Case Char.ToUpper(e.KeyChar)
                Case "X"
                Case "A", "B", "C", "D", "E", "F"
                    If Mid(txtNewValue.Text.ToString(), 1, 2) <> "0x" Then
                        e.Handled = True
                    End If
                Case Else
                    e.Handled = True
            End Select
        Else
            e.Handled = True
        End If
    End Sub
End Class
