Namespace Protocol.Structure.Char
  ''' <summary>
  ''' Reads the LED output "?$"; the reply after the echo is kept in ReadString.
  ''' </summary>
  Public Class LedOutput : Inherits Base

    Public Sub New()
      MyBase.New()
      InitializeCommand("$")
      InitializeReadParameter(0)
      InitializeWriteParameter(0)
      Initialize()
    End Sub

#Region "Command Data Response Operation"
    Public Function SetReadAnswer(ByVal s As String) As Boolean
      Dim i As Integer = WriteCommand.Length
      If s Is Nothing OrElse s.Length < i + 4 Then
        Return False
      ElseIf s.Substring(0, i) <> WriteCommand Then
        Return False
      End If
      ReadString = s.Substring(i)
      Return True
    End Function
#End Region

  End Class
End Namespace
