''' <summary>
''' Modal dialog that lets the user replace one numeric cell value in one of three ways: typing the
''' value, typing its hex form, or scaling the starting value by the ratio of a wanted figure to a
''' current one. ShowEditor stores the starting value and two conversion expressions, then blocks in
''' ShowDialog. While it is open, Load and the key handlers keep the value and hex boxes in step by
''' putting the typed number in place of each "x" in those expressions and evaluating them. The
''' radio buttons choose which boxes are enabled. OK copies either the value box or the scaled
''' result into the value ShowEditor returns, together with the smooth checkbox.
''' </summary>
Friend NotInheritable Class ValueEditForm

    Private m_NormalValue As String
    ''' <summary>
    ''' Despite its name, this holds the starting cell value rounded to two decimals, not hex. It is
    ''' the base for scaling and for the "Current:" label, and it does not follow later edits of
    ''' txtNewValue.
    ''' </summary>
    Private m_HexValue As Double
    ''' <summary>
    ''' Expression turning a value into the hex number; every lowercase "x" in it is replaced before
    ''' evaluation.
    ''' </summary>
    Private m_NormalCode As String
    ''' <summary>
    ''' Reverse expression, turning the hex number back into a value.
    ''' </summary>
    Private m_HexCode As String
    Private m_tempPeakTorque As Double

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        'Close the dialog and save the NewValue text
        DialogResult = System.Windows.Forms.DialogResult.OK
        ' Multiplier mode returns the scaled figure in txtSave. Hex mode still returns
        ' txtNewValue, because its KeyUp handler keeps that box filled from the hex box.
        If Me.rdbMultiplier.Checked = True Then
            m_NormalValue = Me.txtSave.Text
        Else
            m_NormalValue = Me.txtNewValue.Text
        End If
        Me.Close()
    End Sub

    Private Sub ValueEditForm_Load(ByVal sender As Object, _
                                   ByVal e As System.EventArgs) _
                            Handles MyBase.Load

        Me.Text = "Enter your custom value here"
        'Populate hex value textbox and set focus

        Me.txtNewValue.TabStop = True
        Me.txtNewValue.TabIndex = 0

        ' Load runs inside ShowDialog; an owner passed to ShowEditor that is not a MainForm gives
        ' no peak torque.
        Dim currentForm As MainForm = TryCast(Me.Owner, MainForm)

        m_tempPeakTorque = If(currentForm Is Nothing, Double.NaN, currentForm.getConfigPeakTorque())
        If Not Double.IsNaN(m_tempPeakTorque) Then
            Me.txtCurrentAFR.Text = m_tempPeakTorque.ToString("0.##")
        Else
            Me.txtCurrentAFR.Text = String.Empty
        End If

        Me.txtNewValue.Select()
        ' Passing Nothing is possible because the handler never reads e. The call fills the hex
        ' box from the value ShowEditor placed in txtNewValue.
        txtNewValue_KeyUp(Me.txtNewValue, Nothing)

    End Sub

    Public Function ShowEditor(ByVal currentCell As Double, _
                               ByVal convertString As String, _
                               ByVal convertString2 As String, _
                               ByVal owner As Form) As NamedFlag

        m_HexValue = Math.Round(currentCell, 2)
        m_NormalCode = convertString
        m_HexCode = convertString2
        ' Runs before ShowDialog so that Load can convert this text; the Double becomes a string
        ' in the current culture.
        Me.txtNewValue.Text = m_HexValue
        Me.ShowDialog(owner)
        ' m_NormalValue is assigned only by OK_Button_Click. After any other close it keeps its
        ' earlier value, which is Nothing on this instance's first call.
        Return New NamedFlag(m_NormalValue, Me.chkSmooth.Checked)

    End Function

    Private Sub txtNewValue_KeyPress(ByVal sender As Object, _
                                     ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtNewValue.KeyPress

        Dim validchars As String = "1234567890.-"

        'char.IsControl is the function for determining if the
        'character is one of the allowed escape sequences.
        'The others are the characters validchars and the decimal
        'point, which in some cultures is a "," instead of a "."

        If Char.IsControl(e.KeyChar) = True Or _
            InStr(validchars, e.KeyChar) <> 0 Or _
            e.KeyChar = Mid(0.5, 2, 1) Then
            ' Allowed keys leave Handled False, so the box accepts them; every other key is
            ' rejected below.
            Exit Sub
        End If

        If e.KeyChar.ToString.ToLower Like "[a-z]" Then
            e.Handled = True
        ElseIf (e.KeyChar = "-" And txtNewValue.Text.Length = 0) Then
            e.Handled = False
        Else
            e.Handled = True
        End If
    End Sub

    'Ditto, but only allow 00-FF
    Private Sub txtHexValue_KeyPress(ByVal sender As Object, _
                                     ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtHexValue.KeyPress

        Dim validchars As String = "1234567890.-"

        ' An uppercase "X" is accepted only as the first character of an empty box.
        If txtHexValue.Text = String.Empty AndAlso e.KeyChar = "X" Then
            e.Handled = False
        ElseIf Char.IsControl(e.KeyChar) = True Or _
             InStr(validchars, e.KeyChar) <> 0 Or _
             e.KeyChar = Mid(0.5, 2, 1) Then
            e.Handled = False
        ElseIf (Mid(txtHexValue.Text.ToString, 1, 1) = "X") Then
            Select Case Char.ToUpper(e.KeyChar)
                Case "X"c
                Case "A"c, "B"c, "C"c, "D"c, "E"c, "F"c
                    If Mid(txtHexValue.Text.ToString, 1, 2) <> "X0" Then
                        e.Handled = True
                    End If
                Case Else
                    e.Handled = True
            End Select
        Else
            e.Handled = True
        End If

    End Sub

    ''' <summary>
    ''' Each radio handler enables only the boxes of its own mode, so the enabled fields follow
    ''' whichever radio button is checked.
    ''' </summary>
    Private Sub rdbNormalValue_CheckedChanged(ByVal sender As Object, _
                                   ByVal e As System.EventArgs) _
                            Handles rdbNormalValue.CheckedChanged

        Me.txtNewValue.Enabled = Me.rdbNormalValue.Checked
        Me.txtHexValue.Enabled = Not Me.rdbNormalValue.Checked
        Me.txtWantedAFR.Enabled = Not Me.rdbNormalValue.Checked
        Me.txtCurrentAFR.Enabled = Not Me.rdbNormalValue.Checked
        Me.txtSave.Enabled = Not Me.rdbNormalValue.Checked
        setLabel()

    End Sub

    Private Sub rdbHexValue_CheckedChanged(ByVal sender As Object, _
                                   ByVal e As System.EventArgs) _
                            Handles rdbHexValue.CheckedChanged

        Me.txtNewValue.Enabled = Not Me.rdbHexValue.Checked
        Me.txtHexValue.Enabled = Me.rdbHexValue.Checked
        Me.txtWantedAFR.Enabled = Not Me.rdbHexValue.Checked
        Me.txtCurrentAFR.Enabled = Not Me.rdbHexValue.Checked
        Me.txtSave.Enabled = Not Me.rdbHexValue.Checked
        setLabel()

    End Sub

    Private Sub rdbMultiplier_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) _
                                        Handles rdbMultiplier.CheckedChanged

        Me.txtNewValue.Enabled = Not Me.rdbMultiplier.Checked
        Me.txtHexValue.Enabled = Not Me.rdbMultiplier.Checked
        Me.txtWantedAFR.Enabled = Me.rdbMultiplier.Checked
        Me.txtCurrentAFR.Enabled = Me.rdbMultiplier.Checked
        Me.txtSave.Enabled = Me.rdbMultiplier.Checked
        setLabel()

    End Sub

    Private Sub setLabel()

        If rdbNormalValue.Checked Then
            Me.lblInstructions.Text = "Please insert your desired value as calculated from the stock injector and PWM-solonoid:"
        ElseIf rdbHexValue.Checked Then
            Me.lblInstructions.Text = "Beware, the value used in calculations should be in the normal range:"
        ElseIf rdbMultiplier.Checked Then
            Me.lblInstructions.Text = "Beware, the values used in calculations should be in the normal range, not hex:"
        End If

    End Sub

    Private Sub txtNewValue_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) _
                                Handles txtNewValue.KeyUp, txtHexValue.KeyUp

        ' KeyUp is raised only by keystrokes. Setting the other box's Text here therefore does not
        ' re-enter this handler, and the two conversions cannot loop.
        If sender Is Me.txtNewValue Then
            If Me.txtNewValue.TextLength > 0 Then
                Dim convertString As String = m_NormalCode
                Dim tempvalue As Long = 0
                ' For example, with m_NormalCode "x" and text 1.5, the expression becomes
                ' "(1.5)*100", giving 150, shown as "X96". The "X2" format pads small results, so
                ' 5 shows as "X05".
                convertString = convertString.Replace("x", "(" + Me.txtNewValue.Text + ")*100").ToString
                ' Converting Single to Long rounds to the nearest whole number, with halves going
                ' to the even one.
                tempvalue = CType(CType(ScanUtilities.Evaluator.Evaluate(convertString), Single), Long)
                Me.txtHexValue.Text = "X" & tempvalue.ToString("X2")
            Else
                Me.txtHexValue.Clear()
            End If
        ElseIf sender Is Me.txtHexValue Then
            ' The text needs the "X" plus at least two digits before it is converted back.
            If Me.txtHexValue.TextLength > 2 Then
                Dim convertString As String = m_HexCode
                Dim tempvalue As Long = 0
                ' Val reads "&H..." as hexadecimal. The trailing "&" makes it a Long, so values of
                ' 8000 hex and up stay positive. Substring(1) drops the leading "X" of
                ' the text.
                tempvalue = Math.Round(Val("&H" & Me.txtHexValue.Text.Substring(1) & "&"))
                ' For example, with m_HexCode "x/100" and text "X96", the expression becomes
                ' "150/100", giving 1.5. The "0#.000" format shows this as "01.500".
                convertString = convertString.Replace("x", tempvalue).ToString
                txtNewValue.Text = CType(ScanUtilities.Evaluator.Evaluate(convertString), Single).ToString("0#.000")
            Else
                Me.txtNewValue.Clear()
            End If
        End If

    End Sub

    Private Sub txtDefinedLinearTorque_KeyUp(ByVal sender As Object, ByVal e As System.EventArgs) _
                                             Handles txtCurrentAFR.KeyUp, txtWantedAFR.KeyUp
        ' Typing in either the current or the wanted box switches the dialog to multiplier mode.
        setMultiplier()
    End Sub

    Private Sub setMultiplier()
        ' If the radio was not already checked, setting it runs rdbMultiplier_CheckedChanged,
        ' which enables these boxes.
        Me.rdbMultiplier.Checked = True

        ' When either input is not a number, the original value is kept and reported as 0%.
        If Not IsNumeric(txtCurrentAFR.Text) OrElse Not IsNumeric(txtWantedAFR.Text) Then
            Me.lblValueCalc.Text = "Current: " & m_HexValue & " = 0%"
            Me.txtSave.Text = m_HexValue
            Exit Sub
        End If

        Dim currentAT As Double = Convert.ToDouble(txtCurrentAFR.Text)
        Dim wantedAT As Double = Convert.ToDouble(txtWantedAFR.Text)

        ' Zero or negative inputs also keep the original value; this guard is also what prevents
        ' dividing by zero below.
        If currentAT <= 0 OrElse wantedAT <= 0 Then
            Me.lblValueCalc.Text = "Current: " & m_HexValue & " = 0%"
            Me.txtSave.Text = m_HexValue
            Exit Sub
        End If

        ' Example: current 200 and wanted 220 give +10%. A base of 12.5 then becomes 13.75,
        ' rounded to 13.8, and the label reads "Current: 12.5 > 10%".
        Dim percent As Double = (wantedAT - currentAT) / currentAT * 100
        Dim arrow As String = "="

        If percent < 0 Then
            arrow = "<" 'user is leaning out power
            percent = Math.Abs(percent)
            ' Math.Round to one decimal sends halves to the even digit, and the Double becomes
            ' text in the current culture.
            Me.txtSave.Text = Math.Round((m_HexValue - (m_HexValue * (percent / 100))), 1)
        ElseIf percent > 0 Then
            arrow = ">" 'user is making power
            percent = Math.Abs(percent)
            Me.txtSave.Text = Math.Round((m_HexValue + (m_HexValue * (percent / 100))), 1)
        Else
            arrow = "="
            percent = 0
            Me.txtSave.Text = m_HexValue
        End If

        ' The "0#" format pads single digits, so 5% shows as "05%".
        Me.lblValueCalc.Text = "Current: " & m_HexValue & " " & arrow & " " & percent.ToString("0#") & "%"

    End Sub

End Class
