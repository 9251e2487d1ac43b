Namespace Protocol.Structure.N0
  ''' <summary>
  ''' Reads and writes the fieldbus address as a 2-character byte field.
  ''' </summary>
  Public Class ProfibusAddress : Inherits Base

    Public Enum Parameter
      Address = 0
    End Enum

    ''' <summary>
    ''' Initialize replaces this item each time it runs, so a caller holding an earlier Address
    ''' reference keeps the old item rather than the one later replies fill.
    ''' </summary>
    Private _Addr As Item.ByteItem

    Public Sub New()
      MyBase.New()
      InitializeCommand("00012")
      ' One read and one write parameter are declared, which matches the single slot at index 0
      ' that the write overloads fill.
      InitializeReadParameter(1)
      InitializeWriteParameter(1)
      Initialize()
    End Sub

#Region "Command Parameter Definition"
    Public ReadOnly Property Address() As Item.ByteItem
      Get
        Return _Addr
      End Get
    End Property
#End Region

#Region "Command Data Response Operation"
    Public Overloads Sub Initialize()
      MyBase.Initialize()
      _Addr = New Item.ByteItem(1.0)
    End Sub

    ''' <summary>
    ''' The reply must start with WriteCommand and have at least two characters after it. For a
    ''' prefix P, P &amp; "07" sets the address from "07". P &amp; "7", or a reply with any other
    ''' prefix, returns False and leaves ReadString and the address as they were.
    ''' </summary>
    Public Function SetReadAnswer(ByVal s As String) As Boolean
      Dim i As Integer = WriteCommand.Length
      If s Is Nothing Then
        Return False
      ElseIf s.Length < i + 2 Then
        Return False
      ElseIf s.Substring(0, i) <> WriteCommand Then
        Return False
      End If
      ' Everything after the prefix is kept here, but only the first two characters are parsed.
      ReadString = s.Substring(i)

      _Addr.Set(s.Substring(i, 2), True)
      i += 2

      Return True
    End Function
#End Region

#Region "Command Write Parameter Operation"
    Public Function SetWriteReply(ByVal s As String) As Boolean
      ' The empty check comes first because Substring(0, 1) on an empty string would throw.
      If s Is Nothing OrElse s.Length = 0 Then
        Return False
      End If

      ' The reply is stored before the acknowledge test, so a rejected reply is still kept.
      WriteString = s
      Return (s.Substring(0, 1) = Chr(ApplicationLayer.CharCode.Acknowledge))
    End Function
#End Region

#Region "Command Write Parameter Definitation"
    ''' <summary>
    ''' All three overloads write parameter 0 as a 2-character field, so callers can pass Byte,
    ''' Short or Integer without converting.
    ''' </summary>
    Public Sub SetWriteParameterProfibusAddress(ByVal Value As Byte)
      SetWriteParameter(0, Value, 2)
    End Sub

    Public Sub SetWriteParameterProfibusAddress(ByVal Value As Short)
      SetWriteParameter(0, Value, 2)
    End Sub

    Public Sub SetWriteParameterProfibusAddress(ByVal Value As Integer)
      SetWriteParameter(0, Value, 2)
    End Sub
#End Region

  End Class
End Namespace
