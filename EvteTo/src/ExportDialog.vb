Friend NotInheritable Class ExportDialog
    Inherits System.Windows.Forms.Form

    ''' <summary>
    '''    Erzeugung des Dialogs zur Auswahl
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' If loading the catalog fails, the dialog still opens, with an empty list.
        Try
            Dim list As List(Of CatalogItem) = CatalogItem.GetAvailablePorts()
            For Each item As CatalogItem In list
                Me.ComboBox1.Items.Add(item)
            Next
        Catch ex As Exception
        End Try
        ' With Sorted set, index 0 is the first entry alphabetically, not the first from GetAvailablePorts.
        ' Selecting it fires SelectedIndexChanged, which sets ButtonConfig. With an empty list the
        ' button stays disabled as set in the designer.
        If Me.ComboBox1.Items.Count > 0 Then
            Me.ComboBox1.SelectedIndex = 0
        End If
    End Sub

    ''' <summary>
    '''   Leeren der Beschreibung
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub ExportDialog_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Load runs after the constructor, so the description always starts empty.
        Me.TextBoxDescription.Text = String.Empty
    End Sub

    ''' <summary>
    '''  [ButtonConfig]-Button-Event
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub ButtonConfig_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonConfig.Click
        Try
            ' With no selection or a failed cast, the click does nothing.
            Dim itComboItem As CatalogItem = CType(Me.ComboBox1.SelectedItem, CatalogItem)
            itComboItem.ShowSettings(Me.Handle)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    '''   [Cancel]-Button-Event
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub ButtonCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonCancel.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
    End Sub

    ''' <summary>
    '''    [OK]-Button-Event
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub ButtonOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOK.Click
        ' Setting DialogResult closes the dialog when it is shown modally.
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
    End Sub

    ''' <summary>
    '''    Rückgabe des selektierten Index
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetSelectedIndex() As Integer
        ' -1 means no profile, whatever the combo shows. Otherwise the index is the position in
        ' the sorted list.
        If Me.CheckBox1.Checked = True Then
            Return Me.ComboBox1.SelectedIndex
        End If
        Return -1
    End Function

    ''' <summary>
    '''    Rückgabe der Beschreibung
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetDescription() As String
        Return Me.TextBoxDescription.Text
    End Function

    ''' <summary>
    '''   Rückgabe des selektierten Items
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetSelectedItem() As CatalogItem

        ' nichts selektiert
        If Me.CheckBox1.Checked = False Then
            ' Callers must handle Nothing. It is also Nothing when checked but the list is empty.
            Return Nothing
        End If

        Dim itComboItem As CatalogItem = CType(Me.ComboBox1.SelectedItem, CatalogItem)

        ' Rückgabe des selektierten Items
        Return itComboItem
    End Function

    ''' <summary>
    '''   Vorgabe des zu selektierenden Items
    ''' </summary>
    ''' <param name="_xmlprofiletitel"></param>
    ''' <remarks></remarks>
    Public Sub SelectItemByCode(ByVal _xmlprofiletitel As String)
        ' The first match wins. If nothing matches, CheckBox1 is cleared, and its CheckedChanged
        ' handler disables the combo.
        For Each item As CatalogItem In Me.ComboBox1.Items
            If item.PortName.Equals(_xmlprofiletitel) Then
                Me.ComboBox1.SelectedItem = item
                Return
            End If
        Next

        ' nicht in der Liste => Checkbox "Profil verwenden" ausschalten 
        Me.CheckBox1.Checked = False
    End Sub

    '''<summary>
    ''' Event-Methode für die Auswahl des DropDown-Listitems
    '''</summary>
    '''<param name="sender"></param>
    '''<param name="e"></param>
    '''<remarks></remarks>
    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged
        Try
            Dim itComboItem As CatalogItem = CType(Me.ComboBox1.SelectedItem, CatalogItem)
            Me.ButtonConfig.Enabled = itComboItem.CanConfigure()
        Catch ex As Exception
        End Try
    End Sub

    '''<summary>
    '''  CheckboxEvent => für DropDownListe
    '''</summary>
    '''<param name="sender"></param>
    '''<param name="e"></param>
    '''<remarks></remarks>
    Private Sub CheckBox1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox1.CheckedChanged
        ' Disabling keeps the current selection; the getters ignore it through the checkbox.
        Me.ComboBox1.Enabled = Me.CheckBox1.Checked
    End Sub

    Private Sub TextBoxDescription_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxDescription.TextChanged

    End Sub

End Class
