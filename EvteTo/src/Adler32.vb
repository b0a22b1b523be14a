''' <summary>
'''   Berechnung der Adler-32 Prüfsumme
''' </summary>
''' <remarks></remarks>
Friend NotInheritable Class Adler32

    ''' <summary>
    ''' Every sum is reduced modulo this prime, the largest below 65536, so s1 and s2 each stay
    ''' within 16 bits.
    ''' </summary>
    Private Shared ReadOnly BASE As UInteger = 65521UI
    ''' <summary>
    ''' Largest block of bytes that can be summed before s2 could overflow a 32-bit UInteger;
    ''' reduction happens only once per block.
    ''' </summary>
    Private Shared ReadOnly NMAX As Integer = 5552

    Public Shared Function Update(ByVal adler As UInteger, ByVal buf As Byte(), ByVal index As Integer, ByVal len As Integer) As UInteger
        ' With no buffer the result is 1, the starting Adler-32 value (s1 = 1, s2 = 0).
        If buf Is Nothing Then Return 1UI

        ' The running checksum holds s1 in the low 16 bits and s2 in the high 16 bits.
        Dim s1 As UInteger = adler And 65535UI
        Dim s2 As UInteger = (adler >> 16) And 65535UI

        While len > 0
            ' The input is cut into blocks of at most NMAX bytes, and both sums are reduced after
            ' each block.
            Dim k As Integer = If(len < NMAX, len, NMAX)
            len -= k
            ' Adds sixteen bytes per pass; each byte adds to s1, then the new s1 adds to s2.
            While k >= 16
                s1 += buf(index)
                index += 1
                s2 += s1
                s1 += buf(index)
                index += 1
                s2 += s1
                s1 += buf(index)
                index += 1
                s2 += s1
                s1 += buf(index)
                index += 1
                s2 += s1
                s1 += buf(index)
                index += 1
                s2 += s1
                s1 += buf(index)
                index += 1
                s2 += s1
                s1 += buf(index)
                index += 1
                s2 += s1
                s1 += buf(index)
                index += 1
                s2 += s1
                s1 += buf(index)
                index += 1
                s2 += s1
                s1 += buf(index)
                index += 1
                s2 += s1
                s1 += buf(index)
                index += 1
                s2 += s1
                s1 += buf(index)
                index += 1
                s2 += s1
                s1 += buf(index)
                index += 1
                s2 += s1
                s1 += buf(index)
                index += 1
                s2 += s1
                s1 += buf(index)
                index += 1
                s2 += s1
                s1 += buf(index)
                index += 1
                s2 += s1
                k -= 16
            End While
            ' Adds the remaining fewer-than-16 bytes of the block one at a time.
            If k <> 0 Then
                Do
                    s1 += buf(index)
                    index += 1
                    s2 += s1
                    k -= 1
                Loop While k <> 0
            End If
            s1 = s1 Mod BASE
            s2 = s2 Mod BASE
        End While

        ' Example: for the single byte 97 with adler = 1, s1 = 98 and s2 = 98, so the result is
        ' 0x00620062.
        Return (s2 << 16) Or s1
    End Function

End Class
