''' <summary>
''' Holds seven fixed Guid values as shared read-only fields built from numeric components. The
''' private constructor keeps the class from being instantiated.
''' </summary>
Friend NotInheritable Class InterfaceIds
    Private Sub New()
    End Sub
    Public Shared ReadOnly FirstId As New Guid(1475533707UI, CUShort(59067), CUShort(17683), CByte(157), CByte(67), CByte(220), CByte(210), CByte(166), CByte(89), CByte(49), CByte(37))
    Public Shared ReadOnly SecondId As New Guid(869902177UI, CUShort(37064), CUShort(4560), CByte(189), CByte(67), CByte(0), CByte(160), CByte(201), CByte(17), CByte(206), CByte(134))
    ''' <summary>
    ''' Uses the signed Integer/Short constructor overload, unlike the unsigned form the other
    ''' fields use.
    ''' </summary>
    Public Shared ReadOnly ThirdId As New Guid(1248441410, CShort(10430), CShort(18833), CByte(150), CByte(156), CByte(181), CByte(0), CByte(173), CByte(245), CByte(216), CByte(168))
    Public Shared ReadOnly FourthId As New Guid(869902176UI, CUShort(37064), CUShort(4560), CByte(189), CByte(67), CByte(0), CByte(160), CByte(201), CByte(17), CByte(206), CByte(134))
    Public Shared ReadOnly FifthId As New Guid(4083166015UI, CUShort(1426), CUShort(18655), CByte(164), CByte(205), CByte(103), CByte(71), CByte(33), CByte(231), CByte(235), CByte(235))
    Public Shared ReadOnly SixthId As New Guid(3650154004UI, CUShort(30572), CUShort(18211), CByte(190), CByte(70), CByte(61), CByte(162), CByte(245), CByte(111), CByte(16), CByte(185))
    Public Shared ReadOnly SeventhId As New Guid(4133857978UI, CUShort(15881), CUShort(18720), CByte(170), CByte(95), CByte(33), CByte(152), CByte(17), CByte(20), CByte(143), CByte(9))
End Class
