' Reads and writes the second speed selection with command "00015". The reply holds one
' 4-character index whose readable text comes from ToSpeedSelection. A write sends one parameter
' built from a SpeedSelectionIndex value.
Namespace Protocol.Structure.N0
  Public Class SecondSpeedIndex : Inherits Base

    Public Enum Parameter
      Index = 0
    End Enum

    Private _Index As Item.Int16Item

    Public Sub New()
      MyBase.New()
      InitializeCommand("00015")
      InitializeReadParameter(0)
      InitializeWriteParameter(1)
      Initialize()
    End Sub

#Region "Command Parameter Definition"
    Public ReadOnly Property Index() As Item.Int16Item
      Get
        Return _Index
      End Get
    End Property
#End Region

#Region "Command Data Response Operation"
    Public Overloads Sub Initialize()
      MyBase.Initialize()
      _Index = New Item.Int16Item(1.0)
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

      With _Index
        .Set(s.Substring(i, 4), True)
        .ConvertedText = Defined.TextConvert.ToSpeedSelection(.Signed)
      End With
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
      ' Both an acknowledge and a negative acknowledge return True, so True here only means a
      ' recognised reply arrived. WriteString keeps the reply so the two can be told apart.
      Return (s.Substring(0, 1) = Chr(ApplicationLayer.CharCode.Acknowledge) OrElse _
              s.Substring(0, 1) = Chr(ApplicationLayer.CharCode.NotAcknowledge))
    End Function
#End Region

#Region "Command Write Parameter Selection"
    Public Sub SetWriteParameterSpeedIndex(ByVal Index As Defined.SpeedSelectionIndex)
      ' Fills write slot 0, the only slot set up in the constructor and the one Parameter.Index
      ' names. It passes 4, the same as the character count of the Index field in the read answer.
      SetWriteParameter(0, CInt(Index), 4)
    End Sub
#End Region

  End Class
End Namespace
