Imports System.Xml

' Edits one parameter row of a table's catalog file, or appends a new one; the caller reloads the grid.
Partial Friend NotInheritable Class EditRowDialog

    Private ReadOnly _path As String
    Private ReadOnly _doc As New XmlDocument
    Private _group As XmlNode
    Private _row As XmlNode

    ' The catalog attributes shown, in the order of the text boxes (the names MainForm2 reads them by).
    Private Shared ReadOnly Keys As Integer() = {-1388881829, -1388880899, -1388880920, -1388881000, -1388881009, -1388881076, -1388881025}

    Public Sub New(ByVal table As String, ByVal index As Integer)
        InitializeComponent()
        _path = ScanUtilities.ResourceStrings(table)
        _doc.XmlResolver = Nothing
        _doc.Load(_path)
        For Each node As XmlNode In _doc.SelectNodes(StringTable.GetString(-1388916591))
            If node.ParentNode.Attributes.GetNamedItem(StringTable.GetString(-1388893544)).Value = table Then
                _group = node
                Exit For
            End If
        Next
        If _group IsNot Nothing AndAlso index >= 0 AndAlso index < _group.ChildNodes.Count Then _row = _group.ChildNodes(index)
        ShowRow()
    End Sub

    Private Function Boxes() As TextBox()
        Return {txtName, txtElement, txtCommand, txtExpression, txtUnit, txtMinimum, txtMaximum}
    End Function

    Private Sub ShowRow()
        For i As Integer = 0 To Keys.Length - 1
            Dim a As XmlNode = If(_row Is Nothing, Nothing, _row.Attributes.GetNamedItem(StringTable.GetString(Keys(i))))
            Boxes()(i).Text = If(a Is Nothing, String.Empty, a.Value)
        Next
    End Sub

    Private Sub cmdNew_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdNew.Click
        _row = Nothing
        ShowRow()
        txtName.Focus()
    End Sub

    ' A new row copies a row of the same table (or any row of the file) so it keeps every attribute the loader needs.
    Private Sub cmdSave_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdSave.Click
        If _row Is Nothing Then
            Dim model As XmlNode = If(_group IsNot Nothing AndAlso _group.HasChildNodes, _group.LastChild, _doc.SelectSingleNode(StringTable.GetString(-1388838960)))
            If _group Is Nothing OrElse model Is Nothing Then
                MessageBox.Show("This table has no parameter list to add to.", Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return
            End If
            _row = _group.AppendChild(model.CloneNode(True))
        End If
        For i As Integer = 0 To Keys.Length - 1
            Dim a As XmlAttribute = CType(_row.Attributes.GetNamedItem(StringTable.GetString(Keys(i))), XmlAttribute)
            If a Is Nothing AndAlso Boxes()(i).Text = String.Empty Then Continue For
            If a Is Nothing Then a = _row.Attributes.Append(_doc.CreateAttribute(StringTable.GetString(Keys(i))))
            a.Value = Boxes()(i).Text
        Next
        _doc.Save(_path)
        DialogResult = DialogResult.OK
        Close()
    End Sub
End Class
