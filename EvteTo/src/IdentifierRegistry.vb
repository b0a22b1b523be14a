''' <summary>
''' Collects 42 fixed Guid values as shared read-only fields, created once when the type is
''' initialized and reached through the class name, since the private constructor allows no
''' instances. Each value is built from its numeric parts: a 32-bit first field, two 16-bit fields
''' and eight bytes. Literals with UI and US suffixes select the unsigned Guid constructor overload
''' and the others select the signed one. Several groups of entries share every part except the
''' first field.
''' </summary>
Friend NotInheritable Class IdentifierRegistry

    Private Sub New()
    End Sub

    Public Shared ReadOnly GuidId01 As New Guid(3301229820UI, 73US, 20011US, 152, 251, 149, 55, 246, 206, 81, 109)
    Public Shared ReadOnly GuidId02 As New Guid(2099439904, 23721S, 18311S, 140, 43, 166, 119, 155, 209, 23, 129)
    Public Shared ReadOnly GuidId03 As New Guid(594318681UI, 44494US, 18230US, 191, 114, 186, 179, 78, 57, 33, 150)
    Public Shared ReadOnly GuidId04 As New Guid(3168106860UI, 48466US, 19760US, 171, 118, 112, 249, 117, 184, 145, 153)
    Public Shared ReadOnly GuidId05 As New Guid(869902178UI, 37064US, 4560US, 189, 67, 0, 160, 201, 17, 206, 134)
    Public Shared ReadOnly GuidId06 As New Guid(2248913680UI, 23809US, 4560US, 189, 59, 0, 160, 201, 17, 206, 134)
    Public Shared ReadOnly GuidId07 As New Guid(869902176UI, 37064US, 4560US, 189, 67, 0, 160, 201, 17, 206, 134)
    Public Shared ReadOnly GuidId08 As New Guid(869902177UI, 37064US, 4560US, 189, 67, 0, 160, 201, 17, 206, 134)
    Public Shared ReadOnly GuidId09 As New Guid(137913329, 28894S, 4560S, 189, 64, 0, 160, 201, 17, 206, 134)
    Public Shared ReadOnly GuidId10 As New Guid(3773913313UI, 51972US, 4560US, 189, 78, 0, 160, 201, 17, 206, 134)
    Public Shared ReadOnly GuidId11 As New Guid(4245314292UI, 46109US, 4562US, 156, 149, 0, 192, 79, 121, 113, 224)
    Public Shared ReadOnly GuidId12 As New Guid(1905811272, 7329S, 4563S, 156, 200, 0, 192, 79, 121, 113, 224)
    Public Shared ReadOnly GuidId13 As New Guid(1905811274, 7329S, 4563S, 156, 200, 0, 192, 79, 121, 113, 224)
    Public Shared ReadOnly GuidId14 As New Guid(1905811275, 7329S, 4563S, 156, 200, 0, 192, 79, 121, 113, 224)
    Public Shared ReadOnly GuidId15 As New Guid(2732787535UI, 27709US, 4563US, 182, 83, 0, 192, 79, 121, 73, 142)
    Public Shared ReadOnly GuidId16 As New Guid(1325278290, 5770S, 4561S, 188, 118, 0, 192, 79, 185, 69, 59)
    Public Shared ReadOnly GuidId17 As New Guid(3430677313UI, 61813US, 4561US, 163, 146, 0, 224, 41, 31, 57, 89)
    Public Shared ReadOnly GuidId18 As New Guid(3430677318UI, 61813US, 4561US, 163, 146, 0, 224, 41, 31, 57, 89)
    Public Shared ReadOnly GuidId19 As New Guid(3430677314UI, 61813US, 4561US, 163, 146, 0, 224, 41, 31, 57, 89)
    Public Shared ReadOnly GuidId20 As New Guid(3430677315UI, 61813US, 4561US, 163, 146, 0, 224, 41, 31, 57, 89)
    Public Shared ReadOnly GuidId21 As New Guid(3430677316UI, 61813US, 4561US, 163, 146, 0, 224, 41, 31, 57, 89)
    Public Shared ReadOnly GuidId22 As New Guid(3430677317UI, 61813US, 4561US, 163, 146, 0, 224, 41, 31, 57, 89)
    Public Shared ReadOnly GuidId23 As New Guid(656518688, 32368S, 4560S, 165, 214, 40, 219, 4, 193, 0, 0)
    Public Shared ReadOnly GuidId24 As New Guid(3474840108UI, 38723US, 4560US, 163, 238, 0, 160, 201, 34, 49, 150)
    Public Shared ReadOnly GuidId25 As New Guid(783318688, 32368S, 4560S, 165, 214, 40, 219, 4, 193, 0, 0)
    Public Shared ReadOnly GuidId26 As New Guid(3474840109UI, 38723US, 4560US, 163, 238, 0, 160, 201, 34, 49, 150)
    Public Shared ReadOnly GuidId27 As New Guid(2910886912UI, 31624US, 4560US, 165, 214, 40, 219, 4, 193, 0, 0)
    Public Shared ReadOnly GuidId28 As New Guid(4227265840UI, 1977US, 4562US, 167, 30, 0, 0, 248, 0, 71, 136)
    Public Shared ReadOnly GuidId29 As New Guid(3662560672UI, 53373US, 4560US, 189, 80, 0, 160, 201, 17, 206, 134)
    Public Shared ReadOnly GuidId30 As New Guid(1709733693UI, 36694US, 4560US, 163, 185, 0, 160, 201, 34, 49, 150)
    Public Shared ReadOnly GuidId31 As New Guid(1709733694UI, 36694US, 4560US, 163, 185, 0, 160, 201, 34, 49, 150)
    Public Shared ReadOnly GuidId32 As New Guid(512018688, 32368S, 4560S, 165, 214, 40, 219, 4, 193, 0, 0)
    Public Shared ReadOnly GuidId33 As New Guid(1771351300UI, 37871US, 4560US, 163, 204, 0, 160, 201, 34, 49, 150)
    Public Shared ReadOnly GuidId34 As New Guid(1771351301UI, 37871US, 4560US, 163, 204, 0, 160, 201, 34, 49, 150)
    Public Shared ReadOnly GuidId35 As New Guid(2811865088UI, 42093US, 4560US, 161, 140, 0, 160, 36, 1, 220, 212)
    Public Shared ReadOnly GuidId36 As New Guid(2811865089UI, 42093US, 4560US, 161, 140, 0, 160, 36, 1, 220, 212)
    Public Shared ReadOnly GuidId37 As New Guid(2811865090UI, 42093US, 4560US, 161, 140, 0, 160, 36, 1, 220, 212)
    Public Shared ReadOnly GuidId38 As New Guid(131782240, 8945S, 4561S, 169, 244, 0, 192, 79, 187, 222, 143)
    Public Shared ReadOnly GuidId39 As New Guid(172118688, 32368S, 4560S, 165, 214, 40, 219, 4, 193, 0, 0)
    Public Shared ReadOnly GuidId40 As New Guid(426286070UI, 50052US, 18685US, 173, 81, 144, 229, 140, 121, 247, 11)
    Public Shared ReadOnly GuidId41 As New Guid(2052973011, 417S, 17708S, 180, 129, 79, 162, 185, 98, 113, 232)
    Public Shared ReadOnly GuidId42 As New Guid(3844527622UI, 8935US, 18764US, 184, 30, 172, 10, 148, 191, 230, 3)
End Class
