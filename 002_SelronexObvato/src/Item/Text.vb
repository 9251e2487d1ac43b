' Maps each listed value of the imported Exception enumeration to a fixed English message. Any
' other value gives an empty string.
Option Strict On
Imports Selronex.Obvato.Common.Text

Namespace Item
Public Class Text
    Public Shared Function GetException(ByVal ExceptionId As Exception) As String
        Dim ReturnText As String = String.Empty
        Select Case ExceptionId
            Case Exception.ParameterLength
                ReturnText = "Parameter should be four characters or less."
            Case Exception.ParameterHexadecimal
                ReturnText = "Parameter should be hexadecimal characters."
            Case Exception.ParameterZeroOrPositiveValue
                ReturnText = "Parameter should be zero or positive value"
            Case Exception.InvalidHexadecimalValue
                ReturnText = "Invalid hexadecimal value"
        End Select

        Return ReturnText
    End Function
End Class
End Namespace
