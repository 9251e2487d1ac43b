Namespace Protocol.Structure.Char
  ''' <summary>
  ''' Test command " T". The unit answers with the acknowledge character; it carries no data.
  ''' </summary>
  Public Class Test : Inherits Base

    Public Sub New()
      MyBase.New()
      InitializeCommand("T")
      InitializeReadParameter(0)
      InitializeWriteParameter(0)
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
