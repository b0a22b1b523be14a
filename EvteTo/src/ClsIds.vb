''' <summary>
''' Holds two shared Guids that differ only in their first field; the private constructor prevents
''' instances.
''' </summary>
Friend NotInheritable Class ClsIds
    Private Sub New()
    End Sub

    Public Shared ReadOnly PrimaryGuid As New Guid(2893646816UI, 39139US, 4561US, 179, 241, 0, 170, 0, 55, 97, 197)
    Public Shared ReadOnly SecondaryGuid As New Guid(2893646817UI, 39139US, 4561US, 179, 241, 0, 170, 0, 55, 97, 197)
End Class
