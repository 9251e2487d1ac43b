Namespace Protocol.Structure.N1
  ''' <summary>
  ''' Same layout as Checksum0, but for command "10102": one 8-character checksum field.
  ''' </summary>
  Public Class Checksum1 : Inherits Base

    ''' <summary>
    ''' The Int32Item is filled from an eight-character text field, not from binary data.
    ''' </summary>
    Private _Checksum As Item.Int32Item

    Public Sub New()
      MyBase.New()
      InitializeCommand("10102")
      ' Zero read and write parameters are declared, so this command carries no values and only
      ' brings back the checksum.
      InitializeReadParameter(0)
      InitializeWriteParameter(0)
      Initialize()
    End Sub

#Region "Command Parameter Definition"
    Public ReadOnly Property Checksum() As Item.Int32Item
      Get
        Return _Checksum
      End Get
    End Property
#End Region

#Region "Command Data Response Operation"
    ''' <summary>
    ''' Calling this again replaces the checksum item, which drops any value already read.
    ''' </summary>
    Public Overloads Sub Initialize()
      MyBase.Initialize()
      _Checksum = New Item.Int32Item(1.0)
    End Sub

    ''' <summary>
    ''' This works like the other structures but needs eight characters after WriteCommand. For
    ''' prefix P, P &amp; "12345678" passes those eight characters to Checksum. A shorter or
    ''' differently prefixed reply returns False and changes nothing.
    ''' </summary>
    Public Function SetReadAnswer(ByVal s As String) As Boolean
      Dim i As Integer = WriteCommand.Length
      If s Is Nothing Then
        Return False
      ElseIf s.Length < i + 8 Then
        Return False
      ElseIf s.Substring(0, i) <> WriteCommand Then
        Return False
      End If
      ReadString = s.Substring(i)

      _Checksum.Set(s.Substring(i, 8), True)
      i += 8

      Return True
    End Function
#End Region

#Region "Command Write Parameter Operation"
    Public Function SetWriteReply(ByVal s As String) As Boolean
      ' The empty check guards the Substring(0, 1) below, which would throw on an empty string.
      If s Is Nothing OrElse s.Length = 0 Then
        Return False
      End If

      WriteString = s
      ' True only when the first character is Acknowledge. The whole reply is kept in WriteString.
      Return (s.Substring(0, 1) = Chr(ApplicationLayer.CharCode.Acknowledge))
    End Function
#End Region

  End Class
End Namespace
