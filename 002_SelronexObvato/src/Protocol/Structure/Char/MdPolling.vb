Namespace Protocol.Structure.Char
  ''' <summary>
  ''' Motor driver polling "d": the motor driver block of N1.Measure89, thirty-two 4-character
  ''' fields in the same order.
  ''' </summary>
  Public Class MdPolling : Inherits Base

    ''' <summary>
    ''' Initialize fills this array and every item below with new instances, so a reference taken
    ''' from a property before a later Initialize call no longer sees the block's values. Speed,
    ''' LinkCurrent, LinkVoltage and PhaseCurrent are built with the argument 10, and the rest with
    ''' none.
    ''' </summary>
    Private _Status(7) As Item.Int16Item
    Private _Speed As Item.SpeedItem
    Private _LinkCurrent As Item.Int16Item
    Private _LinkVoltage As Item.Int16Item
    Private _LinkPower As Item.Int16Item
    Private _PhaseCurrent(2) As Item.Int16Item
    Private _MotorTemperature As Item.Int16Item
    Private _CtrlTemperature As Item.Int16Item
    Private _BasePlateTemperature As Item.Int16Item
    Private _PumpIdVoltage As Item.Int16Item
    ''' <summary>
    ''' A VB array bound is the upper index, so this holds 13 items. Together with 8 status, 1
    ''' speed, 3 link, 3 phase and 4 temperature or voltage items, that makes the 32 fields the
    ''' length check counts.
    ''' </summary>
    Private _Reserved(12) As Item.Int16Item

    Public Sub New()
      MyBase.New()
      InitializeCommand("d")
      InitializeReadParameter(0)
      InitializeWriteParameter(0)
      Initialize()
    End Sub

#Region "Command Parameter Definition"
    Public ReadOnly Property Status() As Item.Int16Item()
      Get
        Return _Status
      End Get
    End Property

    Public ReadOnly Property Speed() As Item.SpeedItem
      Get
        Return _Speed
      End Get
    End Property

    Public ReadOnly Property LinkCurrent() As Item.Int16Item
      Get
        Return _LinkCurrent
      End Get
    End Property

    Public ReadOnly Property LinkVoltage() As Item.Int16Item
      Get
        Return _LinkVoltage
      End Get
    End Property

    Public ReadOnly Property LinkPower() As Item.Int16Item
      Get
        Return _LinkPower
      End Get
    End Property

    Public ReadOnly Property PhaseCurrent() As Item.Int16Item()
      Get
        Return _PhaseCurrent
      End Get
    End Property

    Public ReadOnly Property MotorTemperature() As Item.Int16Item
      Get
        Return _MotorTemperature
      End Get
    End Property

    Public ReadOnly Property CtrlTemperature() As Item.Int16Item
      Get
        Return _CtrlTemperature
      End Get
    End Property

    Public ReadOnly Property BasePlateTemperature() As Item.Int16Item
      Get
        Return _BasePlateTemperature
      End Get
    End Property

    Public ReadOnly Property PumpIdVoltage() As Item.Int16Item
      Get
        Return _PumpIdVoltage
      End Get
    End Property

    Public ReadOnly Property Reserved() As Item.Int16Item()
      Get
        Return _Reserved
      End Get
    End Property
#End Region

#Region "Command Data Response Operation"
    Public Overloads Sub Initialize()
      MyBase.Initialize()
      For i As Integer = 0 To 7
        _Status(i) = New Item.Int16Item()
      Next
      _Speed = New Item.SpeedItem(10)
      _LinkCurrent = New Item.Int16Item(10)
      _LinkVoltage = New Item.Int16Item(10)
      _LinkPower = New Item.Int16Item()
      For i As Integer = 0 To 2
        _PhaseCurrent(i) = New Item.Int16Item(10)
      Next
      _MotorTemperature = New Item.Int16Item()
      _CtrlTemperature = New Item.Int16Item()
      _BasePlateTemperature = New Item.Int16Item()
      _PumpIdVoltage = New Item.Int16Item()
      For i As Integer = 0 To 12
        _Reserved(i) = New Item.Int16Item()
      Next
    End Sub

    Public Function SetReadAnswer(ByVal s As String) As Boolean
      Dim i As Integer = WriteCommand.Length
      ' The minimum is the echo plus 32 fields of 4 characters (128), which keeps every Substring
      ' below in range. Longer replies are accepted, and characters past the 128th are ignored by
      ' the fields.
      If s Is Nothing OrElse s.Length < i + 32 * 4 Then
        Return False
      ElseIf s.Substring(0, i) <> WriteCommand Then
        Return False
      End If
      ' ReadString keeps everything after the echo, trailing characters included. The fields are
      ' cut from s itself, starting at the echo length i.
      ReadString = s.Substring(i)

      ' The offsets after the echo are: Status 0 to 31, Speed 32, LinkCurrent 36, LinkVoltage 40,
      ' LinkPower 44, PhaseCurrent 48, 52 and 56, MotorTemperature 60, CtrlTemperature 64,
      ' BasePlateTemperature 68, PumpIdVoltage 72, and Reserved 76 to 127.
      For Each item As Item.Int16Item In _Status
        item.Set(s.Substring(i, 4))
        i += 4
      Next
      _Speed.Set(s.Substring(i, 4))
      i += 4
      ' The order of this array literal is the wire order, so swapping two entries would swap
      ' which value each property gets.
      For Each item As Item.Int16Item In New Item.Int16Item() {_LinkCurrent, _LinkVoltage, _LinkPower}
        item.Set(s.Substring(i, 4))
        i += 4
      Next
      For Each item As Item.Int16Item In _PhaseCurrent
        item.Set(s.Substring(i, 4))
        i += 4
      Next
      For Each item As Item.Int16Item In New Item.Int16Item() {_MotorTemperature, _CtrlTemperature, _BasePlateTemperature, _PumpIdVoltage}
        item.Set(s.Substring(i, 4))
        i += 4
      Next
      For Each item As Item.Int16Item In _Reserved
        item.Set(s.Substring(i, 4))
        i += 4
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
      ' Only the first character is compared with the acknowledge code. WriteString already holds
      ' the whole reply, so it is kept even when this returns False.
      Return (s.Substring(0, 1) = Chr(ApplicationLayer.CharCode.Acknowledge))
    End Function
#End Region

  End Class
End Namespace
