' Parses the reply to the "}" command into a failure count and a fixed table of 20 event records,
' each with a code and two minute counters. Initialize builds the 20 EventItem objects.
' SetReadAnswer then overwrites all of them in order from fixed offsets.
Namespace Protocol.Structure.Char
  Public Class EventsWithTime : Inherits Base

    Private _FailNum As Item.Int16Item
    Private _FailMsg() As Item.EventItem

    Public Sub New()
      MyBase.New()
      InitializeCommand("}")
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
      ' Array.Resize creates the array when it is Nothing and otherwise keeps it at 20 entries.
      ' The loop then replaces every element, so earlier event data is dropped.
      Array.Resize(_FailMsg, 20)
      For i As Integer = 0 To _FailMsg.Length - 1
        _FailMsg(i) = New Item.EventItem()
      Next
    End Sub

    Public Function SetReadAnswer(ByVal s As String) As Boolean
      Dim i As Integer = WriteCommand.Length
      If s Is Nothing Then
        Return False
      ElseIf s.Length < i + 2 + 2 + 400 Then
        Return False
      ElseIf s.Substring(0, i) <> WriteCommand Then
        Return False
      End If
      ReadString = s.Substring(i)

      _FailNum.Set(s.Substring(i, 2), True)
      i += 2

      i += 2

      For n As Integer = 0 To _FailMsg.Length - 1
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
