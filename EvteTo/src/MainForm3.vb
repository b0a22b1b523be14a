Friend NotInheritable Partial Class MainForm3
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' Every WithEvents control field below is Nothing until InitializeComponent runs. Any code
    ''' added to this constructor that uses a control must come after that call.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        ' Texts are hidden: handlers in code order go to the numbered buttons in creation order, leaving out
        ' those beside boxes no handler reads (Button10/16/17/24, Button25, Button28).
        AddHandler Button6.Click, AddressOf OnRunFullReadoutClicked
        AddHandler Button7.Click, AddressOf OnSelectPrimaryChannelClicked
        AddHandler Button8.Click, AddressOf OnSelectSecondaryChannelClicked
        AddHandler Button9.Click, AddressOf OnSetFrequencyClicked
        AddHandler Button11.Click, AddressOf OnClearPortClicked
        AddHandler Button12.Click, AddressOf OnRunQuickScanClicked
        AddHandler Button13.Click, AddressOf OnRunExtendedScanClicked
        AddHandler Button14.Click, AddressOf OnRunDeepScanClicked
        AddHandler Button15.Click, AddressOf OnIncrementCounterClicked
        AddHandler Button19.Click, AddressOf OnOpenMainWindowClicked
        AddHandler Button20.Click, AddressOf OnApplyCurrentSettingClicked
        AddHandler Button21.Click, AddressOf OnShiftTextClicked
        AddHandler Button222.Click, AddressOf OnExtractMarkedTextClicked
        AddHandler Button232.Click, AddressOf ParseFrameResponse
    End Sub

    ''' <summary>
    ''' Runs from both Dispose() and the finalizer. Managed objects are released only when disposing
    ''' is True, because during finalization they may already be collected.
    ''' </summary>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' _components can be Nothing when the form holds no container-owned components. AndAlso
        ' skips the call in that case.
        If disposing AndAlso _components IsNot Nothing Then _components.Dispose()
        ' The base call comes last so the container's components are released before the form
        ' releases its own handle and child controls.
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer

    Friend WithEvents txtInitCommand As System.Windows.Forms.TextBox
#End Region

#Region " Helper Variables "
    ''' <summary>
    ''' Starts False. This is the only initialization shown, so the field reads False until some
    ''' other code sets it.
    ''' </summary>
    Private _isEnabled As Boolean = False
    ''' <summary>
    ''' Set to String.Empty rather than left as Nothing, so Length or comparisons can be used
    ''' without a null check before the first assignment.
    ''' </summary>
    Private _pendingText As String = String.Empty
    ''' <summary>
    ''' Set to String.Empty rather than left as Nothing, for the same reason as the field above.
    ''' </summary>
    Private _lastCommand As String = String.Empty
    ''' <summary>
    ''' Starts at zero. No range is enforced here, so code that uses it as an index must check its
    ''' bounds itself.
    ''' </summary>
    Private _currentIndex As Integer = 0
#End Region

    Private Function GetTextBox9() As TextBox
        Return TextBox9
    End Function

    Private Function GetTxtNote() As TextBox
        Return TxtNote
    End Function

    Private Function GetTxtNotes() As TextBox
        Return TxtNotes
    End Function

    Private Function GetTxtTestBaudRate() As TextBox
        Return TxtTestBaudRate
    End Function

    Private Function GetChkCancel() As CheckBox
        Return ChkCancel
    End Function

    Private Function GetCheckBox1() As CheckBox
        Return CheckBox1
    End Function

    Private Function GetCheckBox2() As CheckBox
        Return CheckBox2
    End Function

End Class
