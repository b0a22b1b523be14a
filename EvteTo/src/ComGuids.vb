''' <summary>
''' Holds four shared read-only GUIDs that match in every field except the first, which rises by one
''' from each GUID to the next; the private constructor keeps the class from being instantiated.
''' </summary>
Friend NotInheritable Class ComGuids
    Private Sub New()
    End Sub

    Public Shared ReadOnly ComClassIdFirst As New Guid(89129600UI, 64165US, 19961US, 130, 70, 191, 194, 58, 197, 206, 168)
    Public Shared ReadOnly ComClassIdSecond As New Guid(89129601UI, 64165US, 19961US, 130, 70, 191, 194, 58, 197, 206, 168)
    Public Shared ReadOnly ComClassIdThird As New Guid(89129602UI, 64165US, 19961US, 130, 70, 191, 194, 58, 197, 206, 168)
    Public Shared ReadOnly ComClassIdFourth As New Guid(89129603UI, 64165US, 19961US, 130, 70, 191, 194, 58, 197, 206, 168)
End Class
