' Holds the settings of four communication ports read with command "00020". Each port has a baud
' rate, bit length, stop bit, parity, driver type and RS485 id. The baud rate, parity and driver
' type also get readable text decoded from their raw value. SetReadAnswer walks the ports in index
' order and takes six 4-character fields per port from one reply.
Namespace Protocol.Structure.N0
  Public Class CommunicationConfig : Inherits Base

    ''' <summary>
    ''' Values 0 to 3 match the four Port entries and the four write parameters set in the
    ''' constructor.
    ''' </summary>
    Public Enum Parameter
      Com1 = 0
      Com2 = 1
      Com3 = 2
      Com4 = 3
    End Enum

    Private _Port() As ComPortConfig

    Public Sub New()
      MyBase.New()
      InitializeCommand("00020")
      InitializeReadParameter(0)
      InitializeWriteParameter(4)
      Initialize()
    End Sub

#Region "Command Parameter Definition"
    Public ReadOnly Property Port() As ComPortConfig()
      Get
        Return _Port
      End Get
    End Property

    Public ReadOnly Property Port(ByVal Index As Integer) As ComPortConfig
      Get
        Return _Port(Index)
      End Get
    End Property
#End Region

#Region "Command Data Response Operation"
    Public Overloads Sub Initialize()
      MyBase.Initialize()
      Array.Resize(_Port, 4)
      For i As Integer = 0 To _Port.Length - 1
        _Port(i) = New ComPortConfig()
      Next
    End Sub

    Public Function SetReadAnswer(ByVal s As String) As Boolean
      Dim i As Integer = WriteCommand.Length
      If s Is Nothing Then
        Return False
      ElseIf s.Length < i + 24 * 4 Then
        Return False
      ElseIf s.Substring(0, i) <> WriteCommand Then
        Return False
      End If
      ReadString = s.Substring(i)

      For j As Integer = 0 To _Port.Length - 1
        With _Port(j)
          With .BaudRate
            .Set(s.Substring(i, 4), True)
            ' The text is decoded from Hex right after Set, so it follows the value just parsed.
            .ConvertedText = Defined.BaudRate.Decode(.Hex)
          End With
          i += 4

          .BitLength.Set(s.Substring(i, 4), True)
          i += 4

          .StopBit.Set(s.Substring(i, 4), True)
          i += 4

          With .Parity
            .Set(s.Substring(i, 4), True)
            .ConvertedText = Defined.Parity.Decode(.Hex)
          End With
          i += 4

          With .DriverType
            .Set(s.Substring(i, 4), True)
            .ConvertedText = Defined.DriverType.Decode(.Hex, 0)
          End With
          i += 4

          .RS485Id.Set(s.Substring(i, 4), True)
          i += 4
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
