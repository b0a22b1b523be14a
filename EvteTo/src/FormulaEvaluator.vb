' Evaluates the arithmetic text of item expressions and templates.
Friend Class FormulaEvaluator
    Public Function Evaluate(ByVal expression As String) As Object
        Using table As New DataTable()
            Return table.Compute(expression, String.Empty)
        End Using
    End Function
End Class
