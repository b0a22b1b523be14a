''' <summary>
''' Holds fourteen fixed GUID values as shared read-only fields, so each is built once when the
''' class is first initialized and the same value is reused by every caller. Each value is assembled
''' from its numeric parts: a 32-bit first field, two 16-bit fields and eight bytes. Some fields use
''' the Integer and Short overload of the Guid constructor and others use the UInteger and UShort
''' overload, and both produce a valid Guid. The private constructor stops anyone from creating an
''' instance, so the fields are only reached through the class name.
''' </summary>
Friend NotInheritable Class InteropGuids
    Private Sub New()
    End Sub

    Public Shared ReadOnly InteropGuid01 As Guid = New Guid(2600530177UI, 5479US, 4561US, 179, 241, 0, 170, 0, 55, 97, 197)
    Public Shared ReadOnly InteropGuid02 As Guid = New Guid(3336647492UI, 12460US, 4560US, 161, 140, 0, 160, 201, 17, 137, 86)
    Public Shared ReadOnly InteropGuid03 As Guid = New Guid(1238125635UI, 51843US, 19156US, 169, 175, 243, 105, 106, 246, 102, 223)
    Public Shared ReadOnly InteropGuid04 As Guid = New Guid(1883182761, 15688S, 17569S, 176, 119, 1, 141, 255, 145, 93, 25)
    Public Shared ReadOnly InteropGuid05 As Guid = New Guid(3999248988UI, 50963US, 16593US, 157, 88, 192, 215, 36, 30, 37, 15)
    Public Shared ReadOnly InteropGuid06 As Guid = New Guid(201421275UI, 65276US, 19191US, 153, 145, 165, 101, 124, 25, 28, 209)
    Public Shared ReadOnly InteropGuid07 As Guid = New Guid(3769452584UI, 57190US, 18579US, 159, 51, 120, 138, 164, 236, 64, 130)
    Public Shared ReadOnly InteropGuid08 As Guid = New Guid(1655777999UI, 63152US, 18393US, 148, 86, 150, 242, 44, 78, 11, 157)
    Public Shared ReadOnly InteropGuid09 As Guid = New Guid(1897064673, 15619S, 18415S, 142, 96, 3, 241, 207, 83, 115, 1)
    Public Shared ReadOnly InteropGuid10 As Guid = New Guid(3117521470UI, 63639US, 17052US, 188, 70, 129, 56, 183, 39, 43, 45)
    Public Shared ReadOnly InteropGuid11 As Guid = New Guid(1818126972UI, 44280US, 20309US, 169, 153, 26, 98, 129, 9, 5, 27)
    Public Shared ReadOnly InteropGuid12 As Guid = New Guid(1784118930UI, 33761US, 16659US, 173, 194, 79, 206, 195, 47, 131, 161)
    Public Shared ReadOnly InteropGuid13 As Guid = New Guid(92385175, 30355S, 19901S, 157, 202, 63, 158, 189, 101, 133, 161)
    Public Shared ReadOnly InteropGuid14 As Guid = New Guid(481382019, 32114S, 18007S, 131, 253, 71, 162, 197, 185, 209, 61)
End Class
