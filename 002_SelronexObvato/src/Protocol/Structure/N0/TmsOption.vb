' Reads with command "00011" a 2-character remote output value, then four 4-character fields:
' option, set point, maximum limit and minimum limit. Five write parameters are prepared, and the
' Parameter enum names slots 0 and 1 as option and set point. All five values are Int16Item
' objects; only the option gets readable text.
Namespace Protocol.Structure.N0
  Public Class TmsOption : Inherits Base

    Public Enum Parameter
      [Option] = 0
      SetPoint = 1
    End Enum

    Private _Rem As Item.Int16Item
    Private _Opt As Item.Int16Item
    Private _Set As Item.Int16Item
    Private _Max As Item.Int16Item
    Private _Min As Item.Int16Item

    Public Sub New()
      MyBase.New()
      InitializeCommand("00011")
      InitializeReadParameter(0)
      InitializeWriteParameter(5)
      Initialize()
    End Sub

#Region "Command Parameter Definition"
    Public ReadOnly Property RemoteOutput() As Item.Int16Item
      Get
        Return _Rem
      End Get
    End Property

    Public ReadOnly Property [Option]() As Item.Int16Item
      Get
        Return _Opt
      End Get
    End Property

    Public ReadOnly Property SetPoint() As Item.Int16Item
      Get
        Return _Set
      End Get
    End Property

    Public ReadOnly Property MaximumLimit() As Item.Int16Item
      Get
        Return _Max
      End Get
    End Property

    Public ReadOnly Property MinimumLimit() As Item.Int16Item
      Get
        Return _Min
      End Get
    End Property
#End Region

#Region "Command Data Response Operation"
    Public Overloads Sub Initialize()
      MyBase.Initialize()
      _Rem = New Item.Int16Item(1.0)
      _Opt = New Item.Int16Item(1.0)
      _Set = New Item.Int16Item(1.0)
      _Max = New Item.Int16Item(1.0)
      _Min = New Item.Int16Item(1.0)
    End Sub

    Public Function SetReadAnswer(ByVal s As String) As Boolean
      Dim i As Integer = WriteCommand.Length
      If s Is Nothing Then
        Return False
      ElseIf s.Length < i + 2 + 4 + 4 + 4 + 4 Then
        Return False
      ElseIf s.Substring(0, i) <> WriteCommand Then
        Return False
      End If
      ReadString = s.Substring(i)

      _Rem.Set(s.Substring(i, 2), True)
      i += 2

      With _Opt
        .Set(s.Substring(i, 4), True)
        ' ToFunctionEnable gives the option its readable text from the signed value just parsed.
        .ConvertedText = Defined.TextConvert.ToFunctionEnable(.Signed)
      End With
      i += 4

      _Set.Set(s.Substring(i, 4), True)
      i += 4

      _Max.Set(s.Substring(i, 4), True)
      i += 4

      _Min.Set(s.Substring(i, 4), True)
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
      ' Only an acknowledge as the first character counts as success. Any other non-empty reply
      ' returns False but is still kept in WriteString.
      Return (s.Substring(0, 1) = Chr(ApplicationLayer.CharCode.Acknowledge))
    End Function
#End Region

  End Class
End Namespace
