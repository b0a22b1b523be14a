' Holds the chart form's checkboxes, labels, combo box, buttons and menu items as WithEvents
' fields, so any method of this partial class can handle their events with a Handles clause.
Partial Friend NotInheritable Class ChartForm
    Inherits System.Windows.Forms.Form

#Region "Windows Form Designer generated code "
    ''' <summary>
    ''' Because each field is WithEvents, assigning a different control to it moves its
    ''' Handles-bound handlers from the old control to the new one.
    ''' </summary>
    Friend WithEvents displayPowerCheck As System.Windows.Forms.CheckBox
    Friend WithEvents peakPowerLabel As System.Windows.Forms.Label
    Friend WithEvents gearCombo As System.Windows.Forms.ComboBox
    Friend WithEvents gearCaptionLabel As System.Windows.Forms.Label
    Friend WithEvents peakTorqueLabel As System.Windows.Forms.Label
    Friend WithEvents calcPowerButton As System.Windows.Forms.Button
    Friend WithEvents displayLogCheck As System.Windows.Forms.CheckBox
    Friend WithEvents powerTorqueSettingsButton As System.Windows.Forms.Button
    Friend WithEvents zoomOutButton As System.Windows.Forms.Button
    ''' <summary>
    ''' These MenuItem fields use the classic Menu model, so they appear only under a MainMenu or
    ''' ContextMenu, not a ToolStrip.
    ''' </summary>
    Friend WithEvents zoomOutMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents calcPowerMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents saveAsImageMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents horizontalZoomMenuItem As System.Windows.Forms.MenuItem
#End Region
End Class
