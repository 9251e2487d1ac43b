Namespace Protocol.Structure.Char
  ''' <summary>
  ''' Memory access "M", laid out as N9.Memory: the read parameters are the address (8) and the
  ''' size (2); the reply echoes the size and the address, then carries the data.
  ''' </summary>
  Public Class Memory : Inherits Base

    Public Enum Parameter
      Address
      Size
      Data
    End Enum

    Public Sub New()
      MyBase.New()
      InitializeCommand("M")
      InitializeReadParameter(2)
      InitializeWriteParameter(3)
      Initialize()
    End Sub

#Region "Command Data Response Operation"
    Public Function SetReadAnswer(ByVal s As String) As Boolean
      Dim i As Integer = WriteCommand.Length
      If s Is Nothing OrElse s.Length < i + 2 + 8 Then
        Return False
      ElseIf Not s.StartsWith(WriteCommand & ReadParameter(Parameter.Size) & ReadParameter(Parameter.Address)) Then
        Return False
      End If
      ' The data follows the echoed size and address.
      ReadString = s.Substring(i)
      Return True
    End Function
#End Region

#Region "Command Write Parameter Operation"
    Public Function SetWriteReply(ByVal s As String) As Boolean
      If s Is Nothing OrElse s.Length = 0 Then
        Return False
      End If

      WriteString = s
      Return (s.Substring(0, 1) = Chr(ApplicationLayer.CharCode.Acknowledge))
    End Function
#End Region

  End Class
End Namespace
