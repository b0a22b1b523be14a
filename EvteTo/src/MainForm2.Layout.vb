Partial Friend NotInheritable Class MainForm2
    Inherits Form

    Friend WithEvents MenuItemSlot0 As MenuItem
    Friend WithEvents MenuItemSlot1 As MenuItem
    Friend WithEvents MenuItemSlot2 As MenuItem
    Friend WithEvents MenuItemSlot3 As MenuItem
    Friend WithEvents MenuItemSlot4 As MenuItem
    Friend WithEvents MenuItemSlot5 As MenuItem
    Friend WithEvents MenuItemSlot6 As MenuItem
    Friend WithEvents MenuItemSlot7 As MenuItem
    Friend WithEvents RadioButtonSlot8 As RadioButton
    Friend WithEvents MenuItemSlot9 As MenuItem
    Friend WithEvents MenuItemSlot10 As MenuItem
    Friend WithEvents ComboBoxSlot11 As ComboBox
    Friend WithEvents CheckBoxSlot12 As CheckBox
    Friend WithEvents MenuItemSlot13 As MenuItem
    Friend WithEvents MenuItemSlot14 As MenuItem
    Friend WithEvents CheckBoxSlot15 As CheckBox
    Friend WithEvents CheckBoxSlot16 As CheckBox
    Friend WithEvents MenuItemSlot17 As MenuItem
    Friend WithEvents MenuItemSlot18 As MenuItem
    Friend WithEvents MenuItemSlot19 As MenuItem
    Friend WithEvents MenuItemSlot20 As MenuItem
    Friend WithEvents ToolStripMenuItemSlot21 As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemSlot22 As ToolStripMenuItem
    Friend WithEvents ToolStripSeparatorSlot23 As ToolStripSeparator
    Friend WithEvents ToolStripMenuItemSlot24 As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemSlot25 As ToolStripMenuItem
    Friend WithEvents LabelSlot26 As Label
    Friend WithEvents MenuItemSlot27 As MenuItem
    Friend WithEvents MenuItemSlot28 As MenuItem
    Friend WithEvents MenuItemSlot29 As MenuItem
    Friend WithEvents MenuItemSlot30 As MenuItem
    Friend WithEvents CheckBoxSlot31 As CheckBox
    Friend WithEvents MenuItemSlot32 As MenuItem
    Friend WithEvents MenuItemSlot33 As MenuItem
    Friend WithEvents MenuItemSlot34 As MenuItem
    Friend WithEvents TextBoxSlot35 As TextBox
    Friend WithEvents ButtonSlot36 As Button
    Friend WithEvents MenuItemSlot37 As MenuItem
    Friend WithEvents CheckBoxSlot38 As CheckBox
    Friend WithEvents LabelSlot39 As Label
    ''' <summary>
    ''' Writes the control directly with no marshaling, so call it only on the UI thread.
    ''' </summary>
    Private Sub SetStatusText(ByVal text As String)
        Try
            StatusText.Text = text
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Runs on the BackgroundWorker thread, so the two-second sleep does not freeze the window. It
    ''' touches the status line only through ReportStatus.
    ''' </summary>
    Private Sub RunBackgroundWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs)
        Try
            ReportStatus(StringTable.GetString(-1388884592))
            System.Threading.Thread.Sleep(2000)
        Catch ex As Exception
        Finally
            ' Finally clears the status line whether or not the message step threw.
            ReportStatus(String.Empty)
        End Try
    End Sub
    ''' <summary>
    ''' Safe to call from any thread. Invoke is synchronous, so a worker waits here until the UI
    ''' thread has applied the text.
    ''' </summary>
    Private Sub ReportStatus(ByVal text As String, Optional ByVal level As LogLevel = LogLevel.Normal)
        Try
            Dim updater As New StatusUpdater(AddressOf UpdateStatusText)
            If InvokeRequired Then
                Invoke(updater, New Object() {text})
            Else
                updater.Invoke(text)
            End If
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Must run on the UI thread. Update() repaints at once rather than waiting for the message
    ''' loop.
    ''' </summary>
    Private Sub UpdateStatusText(ByVal text As String)
        StatusText.Text = text
        StatusText.Invalidate()
        Update()
    End Sub
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' disposing is False when called from the finalizer, and then managed components must not
        ' be touched.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents ListBoxSlot40 As ListBox
    Friend WithEvents TextBoxSlot41 As TextBox
    Friend WithEvents ButtonSlot42 As Button
    Friend WithEvents MainMenuSlot43 As MainMenu
    Friend WithEvents LabelSlot44 As Label
    Friend WithEvents ButtonSlot45 As Button
    Friend WithEvents ButtonSlot46 As Button
    Friend WithEvents LabelSlot47 As Label
    Friend WithEvents LabelSlot48 As Label
    Friend WithEvents ComboBoxSlot49 As ComboBox
    Friend WithEvents RadioButtonSlot50 As RadioButton
    Friend WithEvents LabelSlot51 As Label
    Friend WithEvents LabelSlot52 As Label
    Friend WithEvents TextBoxSlot53 As TextBox
    Friend WithEvents TextBoxSlot54 As TextBox
    Friend WithEvents LabelSlot55 As Label
    Friend WithEvents LabelSlot56 As Label
    Friend WithEvents CheckBoxSlot57 As CheckBox
    Friend WithEvents MenuItemSlot58 As MenuItem
    Friend WithEvents MenuItemSlot59 As MenuItem
    Friend WithEvents MenuItemSlot60 As MenuItem
    Friend WithEvents MenuItemSlot61 As MenuItem
    Friend WithEvents MenuItemSlot62 As MenuItem
    Friend WithEvents MenuItemSlot63 As MenuItem
    Friend WithEvents TextBoxSlot64 As TextBox
    Friend WithEvents PictureBoxSlot65 As PictureBox
    Friend WithEvents MenuItemSlot66 As MenuItem
    Friend WithEvents MenuItemSlot67 As MenuItem
    Friend WithEvents MenuItemSlot68 As MenuItem
    Friend WithEvents MenuItemSlot69 As MenuItem
End Class
