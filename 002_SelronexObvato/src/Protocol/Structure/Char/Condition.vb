' Parses the reply to the "{" command into a 40-character pump model and a 4-character damage
' point, and checks the first character of a write reply. The constructor sets the command and
' zero read and write parameters, then calls Initialize. Initialize creates fresh items, so
' calling it again discards the values that SetReadAnswer parsed.
Namespace Protocol.Structure.Char
  Public Class Condition : Inherits Base

    Private _PumpModel As Item.AsciiItem
    Private _DamagePoint As Item.Int16Item

    Public Sub New()
      MyBase.New()
      InitializeCommand("{")
      InitializeReadParameter(0)
      InitializeWriteParameter(0)
      Initialize()
    End Sub

#Region "Command Parameter Definition"
    Public ReadOnly Property PumpModel() As Item.AsciiItem
      Get
        Return _PumpModel
      End Get
    End Property

    Public ReadOnly Property DamagePoint() As Item.Int16Item
      Get
        Return _DamagePoint
      End Get
    End Property
#End Region

#Region "Command Data Response Operation"
    Public Overloads Sub Initialize()
      MyBase.Initialize()
      _PumpModel = New Item.AsciiItem(0)
      _DamagePoint = New Item.Int16Item(1.0)
    End Sub

    ''' <summary>
    ''' The reply must start with the echoed command and hold 52 more characters. With the
    ''' one-character command it needs 53 characters: PumpModel sits at offsets 1 to 40 and
    ''' DamagePoint at 49 to 52.
    ''' </summary>
    Public Function SetReadAnswer(ByVal s As String) As Boolean
      Dim i As Integer = WriteCommand.Length
      If s Is Nothing Then
        Return False
      ElseIf s.Length < i + 40 + 8 + 4 Then
        Return False
      ElseIf s.Substring(0, i) <> WriteCommand Then
        Return False
      End If
      ReadString = s.Substring(i)

      _PumpModel.Set(s.Substring(i, 40))
      i += 40

      ' The eight characters between the two fields are skipped unread.
      i += 8

      _DamagePoint.Set(s.Substring(i, 4), True)
      i += 4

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
