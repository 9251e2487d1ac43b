Namespace Sw.H8
    ''' <summary>
    ''' The two 256-entry tables of the table-driven CRC-16 with the reflected polynomial &amp;HA001,
    ''' the form Modbus RTU uses, computed from the polynomial. With both CRC bytes starting at
    ''' &amp;HFF, each byte b updates them as: index = high Xor b; high = low Xor High(index);
    ''' low = Low(index). High then holds the CRC's low byte and low its high byte.
    ''' </summary>
    Public Class CrcMap
        Private ReadOnly _High(255) As Byte
        Private ReadOnly _Low(255) As Byte

        Public Sub New()
            For i As Integer = 0 To 255
                Dim crc As Integer = i
                For bit As Integer = 0 To 7
                    If (crc And 1) = 1 Then
                        crc = (crc >> 1) Xor &HA001
                    Else
                        crc >>= 1
                    End If
                Next
                _High(i) = CByte(crc And &HFF)
                _Low(i) = CByte(crc >> 8)
            Next
        End Sub

        Public ReadOnly Property High(ByVal Index As Integer) As Byte
            Get
                Return _High(Index)
            End Get
        End Property

        Public ReadOnly Property Low(ByVal Index As Integer) As Byte
            Get
                Return _Low(Index)
            End Get
        End Property
    End Class
End Namespace
