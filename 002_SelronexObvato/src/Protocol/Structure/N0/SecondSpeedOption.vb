' Holds the second speed set point, its option flag and the current set point, read with command
' "00014" as three 4-character fields. Three write parameters are prepared in the constructor. The
' option alone gets readable text.
Namespace Protocol.Structure.N0
  Public Class SecondSpeedOption : Inherits Base

    Private Enum Parameter
      SetPoint = 0
      [Option] = 1
    End Enum

    Private _Set As Item.SpeedItem
    Private _Opt As Item.Int16Item
    Private _CurrentSet As Item.SpeedItem

    Public Sub New()
      MyBase.New()
      InitializeCommand("00014")
      InitializeReadParameter(0)
      InitializeWriteParameter(3)
      Initialize()
    End Sub

    ''' <summary>
    ''' The copy gets the command and parameter counts of a new message and the three values.
    ''' </summary>
    Public Sub New(ByVal CopySource As SecondSpeedOption)
      ' Me.New runs Initialize first; the three items it creates are then replaced by new ones
      ' built from CopySource's items.
      Me.New()
      With CopySource
        _Set = New Item.SpeedItem(.SetPoint)
        _Opt = New Item.Int16Item(.Option)
        _CurrentSet = New Item.SpeedItem(.CurrentSetPoint)
      End With
    End Sub

#Region "Command Parameter Definition"
    Public ReadOnly Property SetPoint() As Item.SpeedItem
      Get
        Return _Set
      End Get
    End Property

    Public ReadOnly Property [Option]() As Item.Int16Item
      Get
        Return _Opt
      End Get
    End Property

    Public ReadOnly Property CurrentSetPoint() As Item.SpeedItem
      Get
        Return _CurrentSet
      End Get
    End Property
#End Region

#Region "Command Data Response Operation"
    Public Overloads Sub Initialize()
      MyBase.Initialize()
      _Set = New Item.SpeedItem(1.0)
      _Opt = New Item.Int16Item(1.0)
      _CurrentSet = New Item.SpeedItem(1.0)
    End Sub

    Public Function SetReadAnswer(ByVal s As String) As Boolean
      Dim i As Integer = WriteCommand.Length
      If s Is Nothing Then
        Return False
      ElseIf s.Length < i + 4 + 4 + 4 Then
        Return False
      ElseIf s.Substring(0, i) <> WriteCommand Then
        Return False
      End If
      ReadString = s.Substring(i)

      _Set.Set(s.Substring(i, 4), True)
      i += 4

      With _Opt
        .Set(s.Substring(i, 4), True)
        ' ToFunctionEnable gives the option its readable text from the signed value just parsed.
        .ConvertedText = Defined.TextConvert.ToFunctionEnable(.Signed)
      End With
      i += 4

      _CurrentSet.Set(s.Substring(i, 4), True)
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

#Region "Command Write Parameter Definitation"
    ' Not Used !
#End Region

  End Class
End Namespace
