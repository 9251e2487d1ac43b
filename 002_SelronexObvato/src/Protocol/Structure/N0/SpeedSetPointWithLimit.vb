' Holds a speed set point with its upper and lower limits, read with command "00010" as three
' 4-character fields in the order set point, maximum, minimum. One write parameter is prepared,
' slot 0, which Parameter.SetPoint names.
Namespace Protocol.Structure.N0
  Public Class SpeedSetPointWithLimit : Inherits Base

    Public Enum Parameter
      SetPoint = 0
    End Enum

    Private _Set As Item.SpeedItem
    Private _Max As Item.SpeedItem
    Private _Min As Item.SpeedItem

    Public Sub New()
      MyBase.New()
      InitializeCommand("00010")
      InitializeReadParameter(0)
      InitializeWriteParameter(1)
      Initialize()
    End Sub

    ''' <summary>
    ''' The copy gets the command and parameter counts of a new message and the three values.
    ''' </summary>
    Public Sub New(ByVal CopySource As SpeedSetPointWithLimit)
      ' Me.New runs Initialize first; the three items it creates are then replaced by new ones
      ' built from CopySource's items.
      Me.New()
      With CopySource
        _Set = New Item.SpeedItem(.SetPoint)
        _Max = New Item.SpeedItem(.MaximumLimit)
        _Min = New Item.SpeedItem(.MinimumLimit)
      End With
    End Sub

#Region "Command Parameter Definition"
    Public ReadOnly Property SetPoint() As Item.SpeedItem
      Get
        Return _Set
      End Get
    End Property

    Public ReadOnly Property MaximumLimit() As Item.SpeedItem
      Get
        Return _Max
      End Get
    End Property

    Public ReadOnly Property MinimumLimit() As Item.SpeedItem
      Get
        Return _Min
      End Get
    End Property
#End Region

#Region "Command Data Response Operation"
    Public Overloads Sub Initialize()
      MyBase.Initialize()
      _Set = New Item.SpeedItem(1.0)
      _Max = New Item.SpeedItem(1.0)
      _Min = New Item.SpeedItem(1.0)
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
