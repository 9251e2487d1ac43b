Namespace Protocol.Structure.Char
  ''' <summary>
  ''' Speed set point "s", as N0.SpeedSetPointWithLimit without the limits: one 4-character field.
  ''' </summary>
  Public Class SpeedSetPoint : Inherits Base

    Private _Set As Item.SpeedItem

    Public Sub New()
      MyBase.New()
      InitializeCommand("s")
      InitializeReadParameter(0)
      InitializeWriteParameter(1)
      Initialize()
    End Sub

#Region "Command Parameter Definition"
    Public ReadOnly Property SetPoint() As Item.SpeedItem
      Get
        Return _Set
      End Get
    End Property
#End Region

#Region "Command Data Response Operation"
    Public Overloads Sub Initialize()
      MyBase.Initialize()
      ' The speed item is built with 1.0 here, where MdPolling builds its Speed with 10. Calling
      ' Initialize again replaces the instance that SetPoint returns.
      _Set = New Item.SpeedItem(1.0)
    End Sub

    Public Function SetReadAnswer(ByVal s As String) As Boolean
      Dim i As Integer = WriteCommand.Length
      If s Is Nothing OrElse s.Length < i + 4 Then
        Return False
      ElseIf s.Substring(0, i) <> WriteCommand Then
        Return False
      End If
      ReadString = s.Substring(i)

      ' Only the four characters right after the echo are parsed, the same width that the script
      ' runner in Program uses when it sets write parameter 0.
      _Set.Set(s.Substring(i, 4), True)
      Return True
    End Function
#End Region

#Region "Command Write Parameter Operation"
    Public Function SetWriteReply(ByVal s As String) As Boolean
      If s Is Nothing OrElse s.Length = 0 Then
        Return False
      End If

      WriteString = s
      ' The reply is stored before the check, and success depends only on its first character
      ' being the acknowledge code.
      Return (s.Substring(0, 1) = Chr(ApplicationLayer.CharCode.Acknowledge))
    End Function
#End Region

  End Class
End Namespace
