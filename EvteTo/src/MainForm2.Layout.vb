' Holds the form's control fields and a small set of helpers that put text into the StatusText
' status control. ReportStatus is the thread-aware entry point: it wraps UpdateStatusText in a
' StatusUpdater delegate and runs it on the UI thread, blocking the caller until it is done.
' RunBackgroundWork has the BackgroundWorker DoWork signature. It uses ReportStatus to show a
' message for two seconds and then clear it. SetStatusText writes to the control directly, with no
' thread check.
Partial Friend NotInheritable Class MainForm2
    Inherits Form

    ''' <summary>
    ''' WithEvents lets methods with a Handles clause on these fields receive the controls' events,
    ''' and reassigning a field moves those handlers to the new control.
    ''' </summary>
    Friend WithEvents MenuItemSlot0 As MenuItem
    Friend WithEvents WebsiteMenuItem As MenuItem
    Friend WithEvents MenuItemSlot2 As MenuItem
    Friend WithEvents MenuItemSlot3 As MenuItem
    Friend WithEvents MenuItemSlot4 As MenuItem
    Friend WithEvents VideoWorkspaceMenuItem As MenuItem
    Friend WithEvents MenuItemSlot6 As MenuItem
    Friend WithEvents MenuItemSlot7 As MenuItem
    Friend WithEvents PassThruRadioButton As RadioButton
    Friend WithEvents MenuItemSlot9 As MenuItem
    Friend WithEvents LiveDataWindowMenuItem As MenuItem
    Friend WithEvents TroubleCodeEcuComboBox As ComboBox
    Friend WithEvents CanProtocolCheckBox As CheckBox
    Friend WithEvents MenuItemSlot13 As MenuItem
    Friend WithEvents MenuItemSlot14 As MenuItem
    Friend WithEvents ChryslerProtocolCheckBox As CheckBox
    Friend WithEvents CustomOrderCheckBox As CheckBox
    Friend WithEvents MenuItemSlot17 As MenuItem
    Friend WithEvents MenuItemSlot18 As MenuItem
    Friend WithEvents MenuItemSlot19 As MenuItem
    Friend WithEvents MenuItemSlot20 As MenuItem
    ''' <summary>
    ''' These are ToolStrip menu types, unlike the MainMenu-based MenuItem fields around them, so
    ''' they belong to a ToolStrip-style menu rather than AppMainMenu.
    ''' </summary>
    Friend WithEvents ProfilesMenuItem As ToolStripMenuItem
    Friend WithEvents DefaultProfileMenuItem As ToolStripMenuItem
    Friend WithEvents ProfileListSeparator As ToolStripSeparator
    Friend WithEvents ToolStripMenuItemSlot24 As ToolStripMenuItem
    Friend WithEvents DeleteProfileMenuItem As ToolStripMenuItem
    Friend WithEvents LabelSlot26 As Label
    Friend WithEvents TextStream19200MenuItem As MenuItem
    Friend WithEvents MenuItemSlot28 As MenuItem
    Friend WithEvents TextStream115200MenuItem As MenuItem
    Friend WithEvents ExtendedFrameMenuItem As MenuItem
    Friend WithEvents CheckBoxSlot31 As CheckBox
    Friend WithEvents MenuItemSlot32 As MenuItem
    Friend WithEvents MenuItemSlot33 As MenuItem
    Friend WithEvents LegacyFrameMenuItem As MenuItem
    Friend WithEvents TextBoxSlot35 As TextBox
    Friend WithEvents ButtonSlot36 As Button
    Friend WithEvents MenuItemSlot37 As MenuItem
    Friend WithEvents ObdiProtocolCheckBox As CheckBox
    Friend WithEvents StatusColorLabel As Label
    ''' <summary>
    ''' This touches StatusText without marshalling, so a caller off the UI thread should use
    ''' ReportStatus instead; any exception from the assignment is discarded.
    ''' </summary>
    Private Sub SetStatusText(ByVal text As String)
        Try
            StatusText.Text = text
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' This runs on a worker thread, which is why it goes through ReportStatus; the Sleep blocks
    ''' only that worker, so the form stays responsive while the message shows.
    ''' </summary>
    Private Sub RunBackgroundWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs)
        Try
            ReportStatus(StringTable.GetString(-1388884592))
            System.Threading.Thread.Sleep(2000)
        Catch ex As Exception
        Finally
            ' Because this is in Finally, the status is cleared even if showing the message threw.
            ReportStatus(String.Empty)
        End Try
    End Sub
    ''' <summary>
    ''' Exceptions here are swallowed, for example if the form's handle is gone when Invoke is
    ''' called.
    ''' </summary>
    Private Sub ReportStatus(ByVal text As String, Optional ByVal level As LogLevel = LogLevel.Normal)
        Try
            Dim updater As New StatusUpdater(AddressOf UpdateStatusText)
            If InvokeRequired Then
                ' Control.Invoke is synchronous, so the worker waits until the UI thread has
                ' applied and painted the text.
                Invoke(updater, New Object() {text})
            Else
                updater.Invoke(text)
            End If
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Invalidate followed by Update forces the repaint to happen now, so the new text appears even
    ''' while the UI thread stays busy afterwards.
    ''' </summary>
    Private Sub UpdateStatusText(ByVal text As String)
        StatusText.Text = text
        StatusText.Invalidate()
        Update()
    End Sub
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' components owns designer-created non-control components, and it is released only on an
        ' explicit dispose; disposing is False when called from a finalizer.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents AlarmListBox As ListBox
    Friend WithEvents ReadRateTextBox As TextBox
    Friend WithEvents ScanButton As Button
    Friend WithEvents AppMainMenu As MainMenu
    Friend WithEvents LabelSlot44 As Label
    Friend WithEvents ButtonSlot45 As Button
    Friend WithEvents ButtonSlot46 As Button
    Friend WithEvents StatusCaptionLabel As Label
    Friend WithEvents LabelSlot48 As Label
    Friend WithEvents EcuComboBox As ComboBox
    Friend WithEvents UsbDirectRadioButton As RadioButton
    Friend WithEvents LabelSlot51 As Label
    Friend WithEvents LabelSlot52 As Label
    Friend WithEvents HexRequestTextBox As TextBox
    Friend WithEvents TextBoxSlot54 As TextBox
    Friend WithEvents LabelSlot55 As Label
    Friend WithEvents LabelSlot56 As Label
    Friend WithEvents CheckBoxSlot57 As CheckBox
    Friend WithEvents ShowGaugeWindowsMenuItem As MenuItem
    Friend WithEvents LogToFileMenuItem As MenuItem
    Friend WithEvents MenuItemSlot60 As MenuItem
    Friend WithEvents MenuItemSlot61 As MenuItem
    Friend WithEvents OpenSessionMenuItem As MenuItem
    Friend WithEvents ExitMenuItem As MenuItem
    Friend WithEvents TroubleCodeTextBox As TextBox
    Friend WithEvents ProtocolPictureBox As PictureBox
    Friend WithEvents SaveSessionMenuItem As MenuItem
    Friend WithEvents LiveGridValuesMenuItem As MenuItem
    Friend WithEvents MenuItemSlot68 As MenuItem
    Friend WithEvents MenuItemSlot69 As MenuItem
End Class
