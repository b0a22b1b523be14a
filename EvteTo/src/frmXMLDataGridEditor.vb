' Edits an XML data file (such as a parameter catalog) as tables in a grid.
Partial Friend NotInheritable Class frmXMLDataGridEditor

    Private _data As DataSet
    Private _fileName As String

    Public Sub New()
        InitializeComponent()
    End Sub

    Friend Sub LoadFile(ByVal fileName As String)
        Dim ds As New DataSet
        ds.ReadXml(fileName)
        _data = ds
        _fileName = fileName
        Text = IO.Path.GetFileName(fileName)
        cboTable.Items.Clear()
        For Each t As DataTable In ds.Tables
            cboTable.Items.Add(t.TableName)
        Next
        If cboTable.Items.Count > 0 Then cboTable.SelectedIndex = 0
        cmdSave.Enabled = True
    End Sub

    Private Sub cmdOpen_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdOpen.Click
        OpenFileDialog1.InitialDirectory = ScanUtilities.LogFolder & StringTable.GetString(-1388839897)
        If OpenFileDialog1.ShowDialog(Me) <> DialogResult.OK Then Return
        Try
            LoadFile(OpenFileDialog1.FileName)
        Catch ex As Exception
            MessageBox.Show(ex.Message, Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub cboTable_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cboTable.SelectedIndexChanged
        grid.DataSource = _data.Tables(CStr(cboTable.SelectedItem))
    End Sub

    Private Sub cmdSave_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdSave.Click
        grid.EndEdit()
        _data.WriteXml(_fileName)
    End Sub
End Class
