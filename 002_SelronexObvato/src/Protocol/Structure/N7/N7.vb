' Message structures for the 7001x command group. Each class registers a five-character command
' code with Base and parses a read answer into typed items. The answer must begin with
' WriteCommand. Each class also checks a write reply for a leading acknowledge character. A read
' answer is a fixed run of fixed-width text fields consumed left to right by a moving offset, so
' the order and widths in each SetReadAnswer define the layout. Each constructor fixes the read
' and write slot counts and then calls Initialize, which creates the items that SetReadAnswer
' later fills.
Option Explicit On

Imports Selronex.Obvato.Item
Imports Selronex.Obvato.Defined

Namespace Protocol.Structure.N7

    ''' <summary>
    ''' A read-only set of six 16-bit values; it has no write slots, so only SetReadAnswer changes
    ''' the items after Initialize.
    ''' </summary>
    Public Class RunningData
        Inherits Base

        ''' <summary>
        ''' Each of the six fields is filled by SetReadAnswer from one 4-character slice, in the
        ''' order they are declared here.
        ''' </summary>
        Private _MotorTemp As Int16Item
        Private _CtrlTemp As Int16Item
        Private _LinkVoltage As Int16Item
        Private _LinkCurrent As Int16Item
        Private _LinkPower As Int16Item
        Private _MaxMotorCurrent As Int16Item

#Region " Constructor "
        ''' <summary>
        ''' Zero read and write slots means the request carries only the command code; Initialize is
        ''' called last to create the items.
        ''' </summary>
        Public Sub New()
            MyBase.InitializeCommand("70012")
            MyBase.InitializeReadParameter(0)
            MyBase.InitializeWriteParameter(0)
            Initialize()
        End Sub
#End Region

#Region " Properties "
        Public ReadOnly Property MotorTemperature() As Int16Item
            Get
                Return _MotorTemp
            End Get
        End Property
        Public ReadOnly Property CtrlTemperature() As Int16Item
            Get
                Return _CtrlTemp
            End Get
        End Property
        Public ReadOnly Property LinkVoltage() As Int16Item
            Get
                Return _LinkVoltage
            End Get
        End Property
        Public ReadOnly Property LinkCurrent() As Int16Item
            Get
                Return _LinkCurrent
            End Get
        End Property
        Public ReadOnly Property LinkPower() As Int16Item
            Get
                Return _LinkPower
            End Get
        End Property
        Public ReadOnly Property MaximumMotorCurrent() As Int16Item
            Get
                Return _MaxMotorCurrent
            End Get
        End Property
#End Region

#Region " Initialize "
        Public Overloads Sub Initialize()
            MyBase.Initialize()

            ' The constructor argument is 1 for the two temperatures and the power, and 10 for
            ' link voltage, link current and maximum motor current; its effect is defined inside
            ' Int16Item.
            _MotorTemp = New Int16Item(1)
            _CtrlTemp = New Int16Item(1)
            _LinkVoltage = New Int16Item(10)
            _LinkCurrent = New Int16Item(10)
            _LinkPower = New Int16Item(1)
            _MaxMotorCurrent = New Int16Item(10)

        End Sub
#End Region

#Region " Message Processing "
        ''' <summary>
        ''' Returns False without touching any item if s is Nothing, is shorter than WriteCommand
        ''' plus 24 characters, or does not start with WriteCommand. For example, with a
        ''' five-character WriteCommand the six fields start at offsets 5, 9, 13, 17, 21 and 25,
        ''' each 4 characters long. Anything from offset 29 on stays in ReadString but is not
        ''' parsed.
        ''' </summary>
        Public Function SetReadAnswer(ByVal s As String) As Boolean
            Dim prefix_len = WriteCommand.Length

            If s Is Nothing OrElse s.Length < prefix_len + (4 * 6) Then
                Return False
            ElseIf s.Substring(0, prefix_len) <> WriteCommand Then
                Return False
            Else
                ' ReadString keeps everything after the command, including the fields parsed
                ' below.
                ReadString = s.Substring(prefix_len)

                _MotorTemp.Set(s.Substring(prefix_len, 4))
                prefix_len += 4

                _CtrlTemp.Set(s.Substring(prefix_len, 4))
                prefix_len += 4

                _LinkVoltage.Set(s.Substring(prefix_len, 4))
                prefix_len += 4

                _LinkCurrent.Set(s.Substring(prefix_len, 4))
                prefix_len += 4

                _LinkPower.Set(s.Substring(prefix_len, 4))
                prefix_len += 4

                _MaxMotorCurrent.Set(s.Substring(prefix_len, 4))
                prefix_len += 4

                Return True
            End If

        End Function
        ''' <summary>
        ''' Only the first character is compared with the acknowledge code; unlike the other classes
        ''' in this group, the reply is not stored in WriteString.
        ''' </summary>
        Public Function SetWriteReply(ByVal s As String) As Boolean
            If s Is Nothing OrElse s.Length = 0 Then
                Return False
            End If
            Return s.Substring(0, 1) = Chr(ApplicationLayer.CharCode.Acknowledge)

        End Function
#End Region

    End Class

    ''' <summary>
    ''' Warning settings held as eight fields. Bits 1 to 7 of WarningFunction0 are also exposed as
    ''' Boolean options, each of which reads and rewrites that one item.
    ''' </summary>
    Public Class WarningConfig
        Inherits Base

        Private _WarnFunc0 As Int16Item
        Private _WarnFunc1 As Int16Item
        Private _RunTime As MinuteItem
        Private _CurrentRate As Int16Item
        Private _CurrentTime As Int16Item
        Private _SpeedRate As Int16Item
        Private _SpeedTime As Int16Item
        Private _DamageFail As ByteItem

#Region " Constructor "
        Public Sub New()
            MyBase.InitializeCommand("70013")
            MyBase.InitializeReadParameter(0)
            MyBase.InitializeWriteParameter(8)
            Initialize()
        End Sub
        ''' <summary>
        ''' Me.New() first registers the command and slot count and creates default items. Each item
        ''' is then replaced by a new object built from the source's matching item, and the source's
        ''' ReadString is taken over. Nothing here carries over the write slots or WriteString.
        ''' </summary>
        Public Sub New(ByVal CopySource As WarningConfig)
            Me.New()
            With CopySource
                Me.ReadString = .ReadString
                Me._WarnFunc0 = New Int16Item(.WarningFunction0)
                Me._WarnFunc1 = New Int16Item(.WarningFunction1)
                Me._RunTime = New MinuteItem(.PumpRunTime)
                Me._CurrentRate = New Int16Item(.CurrentCeilingRate)
                Me._CurrentTime = New Int16Item(.CurrentContinuousTime)
                Me._SpeedRate = New Int16Item(.SpeedFloorRate)
                Me._SpeedTime = New Int16Item(.SpeedContinuousTime)
                Me._DamageFail = New ByteItem(.SecondDamageLimitFailure)
            End With
        End Sub
#End Region

#Region " Index of Write Parameter "
        ''' <summary>
        ''' Slot numbers passed to SetWriteParameter; the order follows the field order of the read
        ''' answer, and the eight members match the eight slots given to InitializeWriteParameter.
        ''' </summary>
        Public Enum Parameter
            WarnFunc0
            WarnFunc1
            RunTime
            CurrentRate
            CurrentTime
            SpeedRate
            SpeedTime
            DamageFail
        End Enum
#End Region

#Region " Properties "
        ''' <summary>
        ''' Unlike RunningData, these properties are writable and replace the item object itself;
        ''' the bit-option properties below always act on whatever object _WarnFunc0 refers to at
        ''' that moment.
        ''' </summary>
        Public Property WarningFunction0() As Int16Item
            Get
                Return _WarnFunc0
            End Get
            Set(ByVal Value As Int16Item)
                _WarnFunc0 = Value
            End Set
        End Property
        Public Property WarningFunction1() As Int16Item
            Get
                Return _WarnFunc1
            End Get
            Set(ByVal Value As Int16Item)
                _WarnFunc1 = Value
            End Set
        End Property
        Public Property PumpRunTime() As MinuteItem
            Get
                Return _RunTime
            End Get
            Set(ByVal Value As MinuteItem)
                _RunTime = Value
            End Set
        End Property
        Public Property CurrentCeilingRate() As Int16Item
            Get
                Return _CurrentRate
            End Get
            Set(ByVal Value As Int16Item)
                _CurrentRate = Value
            End Set
        End Property
        Public Property CurrentContinuousTime() As Int16Item
            Get
                Return _CurrentTime
            End Get
            Set(ByVal Value As Int16Item)
                _CurrentTime = Value
            End Set
        End Property
        Public Property SpeedFloorRate() As Int16Item
            Get
                Return _SpeedRate
            End Get
            Set(ByVal Value As Int16Item)
                _SpeedRate = Value
            End Set
        End Property
        Public Property SpeedContinuousTime() As Int16Item
            Get
                Return _SpeedTime
            End Get
            Set(ByVal Value As Int16Item)
                _SpeedTime = Value
            End Set
        End Property
        Public Property SecondDamageLimitFailure() As ByteItem
            Get
                Return _DamageFail
            End Get
            Set(ByVal Value As ByteItem)
                _DamageFail = Value
            End Set
        End Property

        ''' <summary>
        ''' Combined view of bits 3, 4 and 5 (mask 56). The getter is True if any one of them is
        ''' set, while the setter sets or clears all three together. Example: with WarningFunction0
        ''' at 16 only bit 4 is set, so this returns True while ImbalanceHOption returns False;
        ''' setting it False then gives 16 And Not 56 = 0.
        ''' </summary>
        Public Property ImbalanceOption() As Boolean
            Get
                Dim mask As Integer
                mask = CType(2 ^ (3), Integer)
                If (_WarnFunc0.Unsigned And mask) = mask Then Return True

                mask = CType(2 ^ (4), Integer)
                If (_WarnFunc0.Unsigned And mask) = mask Then Return True

                mask = CType(2 ^ (5), Integer)
                If (_WarnFunc0.Unsigned And mask) = mask Then Return True

                Return False
            End Get
            Set(ByVal value As Boolean)
                ' The new value is rebuilt from Unsigned and stored through Set, so the bits
                ' outside the mask are kept; setting True on a value of 1 yields 1 Or 56 = 57.
                Dim x As Short
                Dim mask As Short

                x = _WarnFunc0.Signed
                mask = (2 ^ (3)) Or (2 ^ (4)) Or (2 ^ (5))
                If value Then
                    x = CType(_WarnFunc0.Unsigned Or mask, Int16)
                Else
                    x = CType(_WarnFunc0.Unsigned And Not mask, Int16)
                End If
                _WarnFunc0.Set(x)
            End Set
        End Property

        ''' <summary>
        ''' Bit 3 (mask 8) alone. ImbalanceBOption and ImbalanceZOption follow the same getter and
        ''' setter pattern for bits 4 and 5.
        ''' </summary>
        Public Property ImbalanceHOption() As Boolean
            Get
                Dim mask As Integer
                mask = CType(2 ^ (3), Integer)
                If (_WarnFunc0.Unsigned And mask) = mask Then Return True

                Return False
            End Get
            Set(ByVal Value As Boolean)
                Dim x As Short
                Dim mask As Short

                x = _WarnFunc0.Signed
                mask = CType((2 ^ (3)), Short)
                If Value Then
                    x = CType(_WarnFunc0.Unsigned Or mask, Int16)
                Else
                    x = CType(_WarnFunc0.Unsigned And Not mask, Int16)
                End If
                _WarnFunc0.Set(x)
            End Set
        End Property

        Public Property ImbalanceBOption() As Boolean
            Get
                Dim mask As Integer
                mask = CType(2 ^ (4), Integer)
                If (_WarnFunc0.Unsigned And mask) = mask Then Return True

                Return False
            End Get
            Set(ByVal Value As Boolean)
                Dim x As Short
                Dim mask As Short

                x = _WarnFunc0.Signed
                mask = CType(2 ^ (4), Short)
                If Value Then
                    x = CType(_WarnFunc0.Unsigned Or mask, Int16)
                Else
                    x = CType(_WarnFunc0.Unsigned And Not mask, Int16)
                End If
                _WarnFunc0.Set(x)
            End Set
        End Property

        Public Property ImbalanceZOption() As Boolean
            Get
                Dim mask As Integer
                mask = CType(2 ^ (5), Integer)
                If (_WarnFunc0.Unsigned And mask) = mask Then Return True

                Return False
            End Get
            Set(ByVal Value As Boolean)
                Dim x As Short
                Dim mask As Short

                x = _WarnFunc0.Signed
                mask = CType(2 ^ (5), Short)
                If Value Then
                    x = CType(_WarnFunc0.Unsigned Or mask, Int16)
                Else
                    x = CType(_WarnFunc0.Unsigned And Not mask, Int16)
                End If
                _WarnFunc0.Set(x)
            End Set
        End Property

        ''' <summary>
        ''' Bit 2 (mask 4) of WarningFunction0.
        ''' </summary>
        Public Property FirstDamageOption() As Boolean
            Get
                Dim mask As Integer
                mask = CType(2 ^ (2), Integer)
                If (_WarnFunc0.Unsigned And mask) = mask Then Return True

                Return False
            End Get
            Set(ByVal Value As Boolean)
                Dim x As Short
                Dim mask As Short

                x = _WarnFunc0.Signed
                mask = CType(2 ^ (2), Short)
                If Value Then
                    x = CType(_WarnFunc0.Unsigned Or mask, Int16)
                Else
                    x = CType(_WarnFunc0.Unsigned And Not mask, Int16)
                End If
                _WarnFunc0.Set(x)
            End Set
        End Property

        ''' <summary>
        ''' Bit 1 (mask 2); no property in this class reads or writes bit 0.
        ''' </summary>
        Public Property SecondDamageOption() As Boolean
            Get
                Dim mask As Integer
                mask = CType(2 ^ (1), Integer)
                If (_WarnFunc0.Unsigned And mask) = mask Then Return True

                Return False
            End Get
            Set(ByVal Value As Boolean)
                Dim x As Short
                Dim mask As Short

                x = _WarnFunc0.Signed
                mask = CType(2 ^ (1), Short)
                If Value Then
                    x = CType(_WarnFunc0.Unsigned Or mask, Int16)
                Else
                    x = CType(_WarnFunc0.Unsigned And Not mask, Int16)
                End If
                _WarnFunc0.Set(x)
            End Set
        End Property

        ''' <summary>
        ''' Bit 6 (mask 64) of WarningFunction0.
        ''' </summary>
        Public Property PumpRuntimeOverOption() As Boolean
            Get
                Dim mask As Integer
                mask = CType(2 ^ (6), Integer)
                If (_WarnFunc0.Unsigned And mask) = mask Then Return True

                Return False
            End Get
            Set(ByVal Value As Boolean)
                Dim x As Short
                Dim mask As Short

                x = _WarnFunc0.Signed
                mask = CType(2 ^ (6), Short)
                If Value Then
                    x = CType(_WarnFunc0.Unsigned Or mask, Int16)
                Else
                    x = CType(_WarnFunc0.Unsigned And Not mask, Int16)
                End If
                _WarnFunc0.Set(x)
            End Set
        End Property

        ''' <summary>
        ''' Bit 7 (mask 128); the setter leaves bits 0 to 6 as they were.
        ''' </summary>
        Public Property PumpOverloadOption() As Boolean
            Get
                Dim mask As Integer
                mask = CType(2 ^ (7), Integer)
                If (_WarnFunc0.Unsigned And mask) = mask Then Return True

                Return False
            End Get
            Set(ByVal Value As Boolean)
                Dim x As Short
                Dim mask As Short

                x = _WarnFunc0.Signed
                mask = CType(2 ^ (7), Short)
                If Value Then
                    x = CType(_WarnFunc0.Unsigned Or mask, Int16)
                Else
                    x = CType(_WarnFunc0.Unsigned And Not mask, Int16)
                End If
                _WarnFunc0.Set(x)
            End Set
        End Property
#End Region

#Region " Initialize "
        ''' <summary>
        ''' Recreates every item, discarding parsed values. _RunTime uses MinuteItem's parameterless
        ''' constructor, and _DamageFail is a ByteItem, matching its 2-character field in the read
        ''' answer.
        ''' </summary>
        Public Overloads Sub Initialize()
            MyBase.Initialize()

            _WarnFunc0 = New Int16Item(1)
            _WarnFunc1 = New Int16Item(1)
            _RunTime = New MinuteItem
            _CurrentRate = New Int16Item(10)
            _CurrentTime = New Int16Item(1)
            _SpeedRate = New Int16Item(10)
            _SpeedTime = New Int16Item(1)
            _DamageFail = New ByteItem(1)

        End Sub
#End Region

#Region " Message Processing "
        ''' <summary>
        ''' Needs at least 34 characters after the command: six 4-character fields, one 8-character
        ''' run time and a 2-character damage flag. With a five-character WriteCommand, the run time
        ''' is read from offsets 13 to 20, the speed time from 33 to 36, and the damage flag from 37
        ''' to 38.
        ''' </summary>
        Public Function SetReadAnswer(ByVal s As String) As Boolean
            Dim prefix_len = WriteCommand.Length

            If s Is Nothing OrElse s.Length < prefix_len + (4 * 8) + 2 Then
                Return False
            ElseIf s.Substring(0, prefix_len) <> WriteCommand Then
                Return False
            Else
                ReadString = s.Substring(prefix_len)

                _WarnFunc0.Set(s.Substring(prefix_len, 4))
                prefix_len += 4

                _WarnFunc1.Set(s.Substring(prefix_len, 4))
                prefix_len += 4

                _RunTime.Set(s.Substring(prefix_len, 8))
                prefix_len += 8

                _CurrentRate.Set(s.Substring(prefix_len, 4))
                prefix_len += 4

                _CurrentTime.Set(s.Substring(prefix_len, 4))
                prefix_len += 4

                _SpeedRate.Set(s.Substring(prefix_len, 4))
                prefix_len += 4

                _SpeedTime.Set(s.Substring(prefix_len, 4))
                prefix_len += 4

                With _DamageFail
                    .Set(s.Substring(prefix_len, 2))
                    ' ConvertedText is derived from the parsed Unsigned value, so it must come
                    ' after Set; Decode receives 0 as its second argument here.
                    .ConvertedText = DisableActive.Decode(.Unsigned, 0)
                    prefix_len += 2
                End With

                Return True
            End If

        End Function
        ''' <summary>
        ''' The raw reply is recorded in WriteString before the test, so it is kept even when the
        ''' first character is not an acknowledge.
        ''' </summary>
        Public Function SetWriteReply(ByVal s As String) As Boolean
            If s Is Nothing OrElse s.Length = 0 Then
                Return False
            End If
            WriteString = s
            Return s.Substring(0, 1) = Chr(ApplicationLayer.CharCode.Acknowledge)
        End Function
#End Region

#Region " Set Write Parameter "
        ''' <summary>
        ''' Each of these setters fills one write slot with the width its field has in the read
        ''' answer: 4 characters, except 8 for the run time and 2 for the damage flag.
        ''' </summary>
        Public Sub SetWriteParameterWarningFunction0(ByVal Value As Integer)
            MyBase.SetWriteParameter(Parameter.WarnFunc0, Value, 4)
        End Sub
        Public Sub SetWriteParameterWarningFunction1(ByVal Value As Integer)
            MyBase.SetWriteParameter(Parameter.WarnFunc1, Value, 4)
        End Sub
        Public Sub SetWriteParameterPumpRunTime(ByVal Value As Integer)
            MyBase.SetWriteParameter(Parameter.RunTime, Value, 4 * 2)
        End Sub
        Public Sub SetWriteParameterCurrentCeilingRate(ByVal Value As Integer)
            MyBase.SetWriteParameter(Parameter.CurrentRate, Value, 4)
        End Sub
        Public Sub SetWriteParameterCurrentContinuousTime(ByVal Value As Integer)
            MyBase.SetWriteParameter(Parameter.CurrentTime, Value, 4)
        End Sub
        Public Sub SetWriteParameterSpeedFloorRate(ByVal Value As Integer)
            MyBase.SetWriteParameter(Parameter.SpeedRate, Value, 4)
        End Sub
        Public Sub SetWriteParameterSpeedContinuousTime(ByVal Value As Integer)
            MyBase.SetWriteParameter(Parameter.SpeedTime, Value, 4)
        End Sub
        Public Sub SetWriteParameterSecondDamageFailure(ByVal Value As Integer)
            MyBase.SetWriteParameter(Parameter.DamageFail, Value, 2)
        End Sub
#End Region

    End Class

    ''' <summary>
    ''' Serial settings made of one timeout plus six fields for each of two ComPortConfig ports.
    ''' </summary>
    Public Class CommunicationConfig
        Inherits Base

        Private _Timeout As Int16Item
        Private _Port() As ComPortConfig

#Region " Constructor "
        Public Sub New()
            MyBase.InitializeCommand("70014")
            MyBase.InitializeReadParameter(0)
            ' 13 write slots: slot 0 holds the timeout, then six per port (slots 1 to 6 for port
            ' 0, 7 to 12 for port 1).
            MyBase.InitializeWriteParameter(1 + 6 * 2)
            Initialize()
        End Sub
#End Region

#Region " Index of Write Parameter "
        ''' <summary>
        ''' Only Timeout's value 0 lines up with a slot; SetWriteParameterPort computes port slots
        ''' arithmetically instead of using Com1 and Com2.
        ''' </summary>
        Public Enum Parameter
            Timeout
            Com1
            Com2
        End Enum
#End Region

#Region " Properties "
        Public ReadOnly Property SerialCommunicationTimeout() As Int16Item
            Get
                Return _Timeout
            End Get
        End Property
        Public ReadOnly Property Port() As ComPortConfig()
            Get
                Return _Port
            End Get
        End Property
        ''' <summary>
        ''' Zero-based; after Initialize the valid indexes are 0 and 1, and any other index throws
        ''' from the array access.
        ''' </summary>
        Public ReadOnly Property Port(ByVal Index As Integer) As ComPortConfig
            Get
                Return _Port(Index)
            End Get
        End Property
#End Region

#Region " Initialize "
        Public Overloads Sub Initialize()
            MyBase.Initialize()

            _Timeout = New Int16Item(1)
            ' ReDim gives two elements (upper bound 1), and the loop replaces both, so calling
            ' Initialize again resets any parsed port values.
            ReDim Preserve _Port(2 - 1)
            For i = 0 To _Port.Length - 1
                _Port(i) = New ComPortConfig
            Next

        End Sub
#End Region

#Region " Message Processing "
        ''' <summary>
        ''' Requires 52 characters after the command: the 4-character timeout, then 24 per port.
        ''' With a five-character WriteCommand, port 0 spans offsets 9 to 32 and port 1 spans
        ''' offsets 33 to 56.
        ''' </summary>
        Public Function SetReadAnswer(ByVal s As String) As Boolean
            Dim prefix_len = WriteCommand.Length

            If s Is Nothing OrElse s.Length < prefix_len + (4 * (1 + 6 * 2)) Then
                Return False
            ElseIf s.Substring(0, prefix_len) <> WriteCommand Then
                Return False
            Else
                ReadString = s.Substring(prefix_len)
                _Timeout.Set(s.Substring(prefix_len, 4))
                prefix_len += 4

                For i = 0 To _Port.Length - 1
                    ' Within each port the order is baud rate, bit length, stop bit, parity,
                    ' driver type, RS485Id. Baud rate, parity and driver type also get
                    ' ConvertedText decoded from the item's Hex after Set.
                    With _Port(i)
                        With .BaudRate
                            .Set(s.Substring(prefix_len, 4))
                            .ConvertedText = BaudRate.Decode(.Hex)
                            prefix_len += 4
                        End With
                        With .BitLength
                            .Set(s.Substring(prefix_len, 4))
                            prefix_len += 4
                        End With
                        With .StopBit
                            .Set(s.Substring(prefix_len, 4))
                            prefix_len += 4
                        End With
                        With .Parity
                            .Set(s.Substring(prefix_len, 4))
                            .ConvertedText = Parity.Decode(.Hex)
                            prefix_len += 4
                        End With
                        With .DriverType
                            .Set(s.Substring(prefix_len, 4))
                            .ConvertedText = DriverType.Decode(.Hex)
                            prefix_len += 4
                        End With
                        With .RS485Id
                            .Set(s.Substring(prefix_len, 4))
                            prefix_len += 4
                        End With
                    End With
                Next

                Return True
            End If

        End Function
        Public Function SetWriteReply(ByVal s As String) As Boolean
            If s Is Nothing OrElse s.Length = 0 Then
                Return False
            End If
            WriteString = s
            Return s.Substring(0, 1) = Chr(ApplicationLayer.CharCode.Acknowledge)
        End Function
#End Region

#Region " Set Write Parameter "
        ''' <summary>
        ''' Splits s into six 4-character pieces, in the same order SetReadAnswer reads a port, and
        ''' writes them to slots Index*6+1 to Index*6+6; for example, Index 1 fills slots 7 to 12. s
        ''' needs at least 24 characters, or Substring throws.
        ''' </summary>
        Public Sub SetWriteParameterPort(ByVal Index As Integer, ByVal s As String)
            Dim p = Index * 6 + 1
            MyBase.SetWriteParameter(Index * 6 + 1, s.Substring(0, 4), 4)
            MyBase.SetWriteParameter(Index * 6 + 2, s.Substring(4, 4), 4)
            MyBase.SetWriteParameter(Index * 6 + 3, s.Substring(8, 4), 4)
            MyBase.SetWriteParameter(Index * 6 + 4, s.Substring(12, 4), 4)
            MyBase.SetWriteParameter(Index * 6 + 5, s.Substring(16, 4), 4)
            MyBase.SetWriteParameter(Index * 6 + 6, s.Substring(20, 4), 4)
        End Sub
#End Region

    End Class

    ''' <summary>
    ''' Four ports of 32 characters each, parsed by ComPortConfigFull itself; on the write side each
    ''' port is one 32-character slot rather than separate fields.
    ''' </summary>
    Public Class CommunicationConfigFull
        Inherits Base

        Private _Port() As ComPortConfigFull

#Region " Constructor "
        Public Sub New()
            MyBase.InitializeCommand("70015")
            MyBase.InitializeReadParameter(0)
            MyBase.InitializeWriteParameter(4)
            Initialize()
        End Sub
#End Region

#Region " Index of Write Parameter "
        Public Enum Parameter
            Com1
            Com2
            Com3
            Com4
        End Enum
#End Region

#Region " Properties "
        Public ReadOnly Property Port() As ComPortConfigFull()
            Get
                Return _Port
            End Get
        End Property
        Public ReadOnly Property Port(ByVal Index As Integer) As ComPortConfigFull
            Get
                Return _Port(Index)
            End Get
        End Property
#End Region

#Region " Initialize "
        Public Overloads Sub Initialize()
            MyBase.Initialize()

            ReDim Preserve _Port(4 - 1)
            For i = 0 To _Port.Length - 1
                _Port(i) = New ComPortConfigFull
            Next

        End Sub
#End Region

#Region " Message Processing "
        Public Function SetReadAnswer(ByVal s As String) As Boolean
            Dim prefix_len = WriteCommand.Length

            ' Requires 128 characters after the command; port i is the 32-character slice starting
            ' at WriteCommand.Length + 32*i, handed whole to that port's own SetReadAnswer.
            If s Is Nothing OrElse s.Length < prefix_len + (4 * (8 * 4)) Then
                Return False
            ElseIf s.Substring(0, prefix_len) <> WriteCommand Then
                Return False
            Else
                ReadString = s.Substring(prefix_len)
                For i = 0 To _Port.Length - 1
                    _Port(i).SetReadAnswer(s.Substring(prefix_len, 4 * 8))
                    prefix_len += 4 * 8
                Next

                Return True
            End If

        End Function
        Public Function SetWriteReply(ByVal s As String) As Boolean
            If s Is Nothing OrElse s.Length = 0 Then
                Return False
            End If
            WriteString = s
            Return s.Substring(0, 1) = Chr(ApplicationLayer.CharCode.Acknowledge)
        End Function
#End Region

#Region " Set Write Parameter "
        ''' <summary>
        ''' Index is used directly as the slot number, so 0 to 3 correspond to Com1 to Com4, and the
        ''' whole string s goes into that one slot with width 32.
        ''' </summary>
        Public Sub SetWriteParameterPort(ByVal Index As Integer, ByVal s As String)
            MyBase.SetWriteParameter(Index, s, 4 * 8)
        End Sub
#End Region

    End Class

End Namespace
