' Parses the reply to command "0000A" into a 4-character failure count followed by that many
' 20-character event records, stored in a table of 100 EventItem objects. Only as many records as
' the clamped count are read. Entries past the count keep whatever they held before.
Namespace Protocol.Structure.N0
  Public Class Events100WithTime : Inherits Base

    Private _FailNum As Item.Int16Item
    Private _FailMsg() As Item.EventItem

    Public Sub New()
      MyBase.New()
      InitializeCommand("0000A")
      InitializeReadParameter(0)
      InitializeWriteParameter(0)
      Initialize()
    End Sub

#Region "Command Parameter Definition"
    Public ReadOnly Property FailureNumber() As Item.Int16Item
      Get
        Return _FailNum
      End Get
    End Property

    Public ReadOnly Property FailureMessage() As Item.EventItem()
      Get
        Return _FailMsg
      End Get
    End Property

    Public ReadOnly Property FailureMessage(ByVal Index As Integer) As Item.EventItem
      Get
        Return _FailMsg(Index)
      End Get
    End Property
#End Region

#Region "Command Data Response Operation"
    Public Overloads Sub Initialize()
      MyBase.Initialize()
      _FailNum = New Item.Int16Item(1.0)
      Array.Resize(_FailMsg, 100)
      For i As Integer = 0 To _FailMsg.Length - 1
        _FailMsg(i) = New Item.EventItem()
      Next
    End Sub

    Public Function SetReadAnswer(ByVal s As String) As Boolean
      Dim i As Integer = WriteCommand.Length
      If s Is Nothing Then
        Return False
      ElseIf s.Length < i + 4 Then
        Return False
      ElseIf s.Substring(0, i) <> WriteCommand Then
        Return False
      End If
      ReadString = s.Substring(i)

      _FailNum.Set(s.Substring(i, 4), True)
      i += 4

      ' The count is clamped to 0 to 100 so the loop below stays inside the 100-entry table. For
      ' example, 150 becomes 100 and -3 becomes 0.
      Select Case _FailNum.Signed
        Case Is < 0
          _FailNum.Set(CShort(0))
        Case Is > 100
          _FailNum.Set(CShort(100))
      End Select

      ' The length is checked again once the count is known, at 20 characters per record; a count
      ' of 3 needs at least 70 characters.
      If s.Length < 10 + 20 * _FailNum.Unsigned Then
        Return False
      End If

      For n As Integer = 0 To _FailNum.Unsigned - 1
        With _FailMsg(n)
          .Code.Set(s.Substring(i, 2), True)
          i += 2

          ' The two characters after each code are skipped.
          i += 2

          .PumpMinuteCounter.Set(s.Substring(i, 8), True)
          i += 8

          .CtrlMinuteCounter.Set(s.Substring(i, 8), True)
          i += 8
        End With
      Next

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
