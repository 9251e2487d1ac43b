Namespace Protocol.Structure.Char
  ''' <summary>
  ''' Pump operation command " $": its one write parameter is a Protocol.Structure.PumpOperationCommand
  ''' value (start, stop or reset).
  ''' </summary>
  Public Class PumpOperationCommand : Inherits Base

    Public Sub New()
      MyBase.New()
      InitializeCommand("$")
      InitializeReadParameter(0)
      InitializeWriteParameter(1)
      Initialize()
    End Sub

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
