' Sums the byte values in the first 254 entries of a string array, where each entry holds two hex
' bytes. The sum is returned as text. Any missing or malformed entry yields "No Data" instead.
Option Explicit On

Namespace Eeprom

    Public Class [Function]

        Public Shared Function CalcChecksum(ByVal s As String()) As String

            Dim Sum As Integer = 0
            Dim Wk1 As Integer = 0
            Dim Wk2 As Integer = 0

            If s Is Nothing OrElse s.Length < 254 Then
                Return "No Data"
            End If

            ' Entries past index 253 are ignored.
            For Index As Integer = 0 To 253

                If String.IsNullOrEmpty(s(Index)) OrElse (s(Index).Length <> 4) Then
                    Return "No Data"
                End If

                ' "1A2B" adds 0x1A + 0x2B = 0x45.
                If Byte.TryParse(s(Index).Substring(0, 2), Globalization.NumberStyles.HexNumber, Nothing, Wk1) Then
                    If Byte.TryParse(s(Index).Substring(2, 2), Globalization.NumberStyles.HexNumber, Nothing, Wk2) Then
                        Sum += (Wk1 + Wk2)
                        Continue For
                    End If
                End If

                Return "No Data"
            Next

            ' The largest sum is 254 * 510 = 129,540, so Integer holds it. A sum of 0x45 becomes
            ' "00000045".
            Return Hex(Sum).ToUpper.PadLeft(8, "0")

        End Function

    End Class

End Namespace
