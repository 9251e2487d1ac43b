' Turns raw numeric codes into display text, and builds two-column value/display tables for list
' binding. Warning and Failure map integer codes to fixed labels padded to 20 characters.
' OperationPort keeps two parallel arrays, and its indexed properties, bit-mask-filtered table and
' Decode overloads all read them by the same index. EnableActive and DisableActive compare a code,
' as hex text, with one chosen value to pick the enable or disable label. In those three classes
' each numeric Decode overload formats its argument with Hex and hands the text to the String
' overload, so matching happens on uppercase hexadecimal text.
Namespace Defined

    'Warning
    Public Class Warning
        ''' <summary>
        ''' Values run 0 through 15, one per bit position of a 16-bit field. Only positions 0 and 1
        ''' have descriptive names, and their labels reappear as Failure codes 94 and 95.
        ''' </summary>
        Public Enum Functio1Bit
            CpuReboot = 0
            FanWarning = 1
            b02 = 2
            b03 = 3
            b04 = 4
            b05 = 5
            b06 = 6
            b07 = 7
            b08 = 8
            b09 = 9
            b10 = 10
            b11 = 11
            b12 = 12
            b13 = 13
            b14 = 14
            b15 = 15
        End Enum
        ''' <summary>
        ''' Members follow the same order as Decode's cases, so
        ''' Decode(CInt(Functio0Bit.PumpOverload)) gives "Pump Overload" padded to 20 characters.
        ''' </summary>
        Public Enum Functio0Bit
            BadPumpTransmit = 0
            SecondDamageLimit = 1
            FirstDamageLimit = 2
            ImbalanceH = 3
            ImbalanceB = 4
            ImbalanceZ = 5
            PumpRuntimeOver = 6
            PumpOverload = 7
            PumpRecordBungle = 8
            CtrlRecordBungle = 9
            LowRtcBattery = 10
            ClockDataLost = 11
            RecoverAuxData = 12
            ExtraWarning = 13
            OtherWarinng = 14
            PoorComm = 15
        End Enum
        ''' <summary>
        ''' Accepts 0 through 15, the bit positions listed in Functio0Bit. Any other integer,
        ''' including negatives, falls to the Unknown text instead of throwing.
        ''' </summary>
        Public Shared Function Decode(ByVal Code As Integer) As String
            Dim s As String = String.Empty
            Select Case Code
                Case 0
                    s = "Bad Pump Transmit"
                Case 1
                    s = "Second Damage Limit"
                Case 2
                    s = "First Damage Limit"
                Case 3
                    s = "Imbalance X_H"
                Case 4
                    s = "Imbalance X_B"
                Case 5
                    s = "Imbalance Z"
                Case 6
                    s = "Pump Run Time Over"
                Case 7
                    s = "Pump Overload"
                Case 8
                    s = "Pump Record Bungle"
                Case 9
                    s = "Ctrl Record Bungle"
                Case 10
                    s = "Low RTC Battery"
                Case 11
                    s = "Clock Data Lost"
                Case 12
                    s = "Recover by AUX Data"
                Case 13
                    s = "Extra Warning"
                Case 14
                    s = "Other Warning"
                Case 15
                    s = "Poor Comm"
                Case Else
                    ' The "00" format sets a minimum width only: 16 becomes "Unknown[16]", 123
                    ' becomes "Unknown[123]" and -3 becomes "Unknown[-03]".
                    s = String.Format("Unknown[{0}]", Code.ToString("00"))
            End Select
            ' PadRight only lengthens, so "Poor Comm" gains 11 trailing spaces while a longer
            ' label would come back whole, not cut to 20.
            Return s.PadRight(20)
        End Function
    End Class

    'Failure
    Public Class Failure
        ''' <summary>
        ''' Codes 0 through 95 and 255 have fixed labels. Higher codes fall into four 16-wide bands,
        ''' reported as a band name plus the offset inside the band. Negative codes are reported as
        ''' Unknown.
        ''' </summary>
        Public Shared Function Decode(ByVal Code As Integer) As String
            Dim s As String = String.Empty
            Select Case Code
                Case 0
                    s = "Ram Error"
                Case 1
                    s = "Eeprom Error"
                Case 2
                    s = "TMS Higher Temp"
                Case 3
                    s = "TMS Breaker Trip"
                Case 4
                    s = "TMS Overheat"
                Case 5
                    s = "Power Failure"
                Case 6
                    s = "Power Supply Failure"
                Case 7
                    s = "Overspeed 1"
                Case 8
                    s = "Driver Overvoltage"
                Case 9
                    s = "CAUTION: CNT Heat 1"
                Case 10
                    s = "CNT Overheat 1"
                Case 11
                    s = "Driver Overcurrent"
                Case 12
                    s = "Driver Overload"
                Case 13
                    s = "Disturbance X_H"
                Case 14
                    s = "Disturbance Y_H"
                Case 15
                    s = "Disturbance X_B"
                Case 16
                    s = "Disturbance Y_B"
                Case 17
                    s = "Disturbance Z"
                Case 18
                    s = "Motor Overheat"
                Case 19
                    s = "CAUTION: CNT Heat 2"
                Case 20
                    s = "CNT Overheat 2"
                Case 21
                    s = "T.Cable Disconnected"
                Case 22
                    s = "P.Cable Disconnected"
                Case 23
                    s = "E.Valve Disconnected"
                Case 24
                    s = "Driver Com. Failure"
                Case 25
                    s = "First Damage Limit"
                Case 26
                    s = "Second Damage Limit"
                Case 27
                    s = "START NOT ALLOWED"
                Case 28
                    s = "Speed Pulse Lost"
                Case 29
                    s = "Overspeed 2"
                Case 30
                    s = "Overspeed 3"
                Case 31
                    s = "M_Temp Sensor Lost"
                Case 32
                    s = "TMS Lower Temp"
                Case 33
                    s = "AMB Com. Failure"
                ' Codes 33 and 34 decode to identical text, so the label alone cannot tell which
                ' code was received.
                Case 34
                    s = "AMB Com. Failure"
                Case 35
                    s = "TMS Sensor Lost"
                Case 36
                    s = "*Tuning Error 1"
                Case 37
                    s = "*Tuning Error 2"
                Case 38
                    s = "*Tuning Error 3"
                Case 39
                    s = "*Tuning Error 4"
                Case 40
                    s = "*Tuning Error 5"
                Case 41
                    s = "ATMP Failure"
                Case 42
                    s = "RTMP Failure"
                Case 43
                    s = "Imbalance X_H"
                Case 44
                    s = "Imbalance X_B"
                Case 45
                    s = "Imbalance Z"
                Case 46
                    s = "*Tuning Error 6"
                Case 47
                    s = "*Tuning Error 7"
                Case 48
                    s = "Tuning Error 8"
                Case 49
                    s = "Tuning Error 9"
                Case 50
                    s = "Driver Failure"
                Case 51
                    s = "R-Unit Com. Failure"
                Case 52
                    s = "Motor Resistor Lost"
                Case 53
                    s = "Driver PWM Trouble"
                Case 54
                    s = "Driver FAN Failure"
                Case 55
                    s = "Driver CPU Error"
                Case 56
                    s = "R-Unit Com. Fail"
                Case 57
                    s = "AMB Overcurrent"
                Case 58
                    s = "DSP Initial Fail"
                Case 59
                    s = "Accel Malfunction"
                Case 60
                    s = "Pump Record Failure"
                Case 61
                    s = "Ctrl Record Failure"
                Case 62
                    s = "Tuning Error 10"
                Case 63
                    s = "Tuning Error 11"
                Case 64
                    s = "Tuning Error 12"
                Case 65
                    s = "Tuning Error 13"
                Case 66
                    s = "Tuning Error 14"
                Case 67
                    s = "Tuning Error 15"
                Case 68
                    s = "Tuning Error 16"
                Case 69
                    s = "Tuning Error 17"
                Case 70
                    s = "Tuning Error 18"
                Case 71
                    s = "Tuning Error 19"
                Case 72
                    s = "Aberrant Brake"
                Case 73
                    s = "Aberrant Accel"
                Case 74
                    s = "TMS Volt Mismath"
                Case 75
                    s = "Insuffict Supply"
                Case 76
                    s = "Inordinate Current"
                Case 77
                    s = "FAN Trouble"
                Case 78
                    s = "Serial Com. Failure"
                Case 79
                    s = "CAUTION: TMS Temp"
                Case 80
                    s = "Tuning Error 20"
                Case 81
                    s = "Tuning Error 21"
                Case 82
                    s = "Tuning Error 22"
                Case 83
                    s = "Tuning Error 23"
                Case 84
                    s = "Tuning Error 24"
                Case 85
                    s = "Tuning Error 25"
                Case 86
                    s = "Tuning Error 26"
                Case 87
                    s = "Tuning Error 27"
                Case 88
                    s = "Overspeed 4"
                Case 89
                    s = "CAUTION: CNT Heat 3"
                Case 90
                    s = "CNT Overheat 3"
                Case 91
                    s = "Pump Time Over"
                Case 92
                    s = "Pump Overload"
                Case 93
                    s = "Much Motor Current"
                Case 94
                    s = "CPU Reboot"
                Case 95
                    s = "Fan Warning"
                ' 255 has to be matched before the range tests because it also satisfies Is >=
                ' 144, where it would read "Extra Failure 111".
                Case 255
                    s = "No Error"
                ' Select Case takes the first matching case, so the bands are tested from the
                ' highest bound down. For example, 150 gives "Extra Failure 6", 130 gives "Extra
                ' Warning 2", 113 gives "Other Failure 1" and 96 gives "Other Warning 0". Values
                ' above 255 also land here, so 300 gives "Extra Failure 156".
                Case Is >= 144
                    s = String.Format("Extra Failure {0}", (Code - 144).ToString)
                Case Is >= 128
                    s = String.Format("Extra Warning {0}", (Code - 128).ToString)
                Case Is >= 112
                    s = String.Format("Other Failure {0}", (Code - 112).ToString)
                Case Is >= 96
                    s = String.Format("Other Warning {0}", (Code - 96).ToString)
                ' Every value from 0 upward is caught above, so only negative codes get here, for
                ' example -1 gives "Unknown [-1]".
                Case Else
                    s = String.Format("Unknown [{0}]", Code.ToString)
            End Select
            Return s.PadRight(20)
        End Function

    End Class

    'Operation Port
    Public Class OperationPort
        ''' <summary>
        ''' Parallel arrays: index i in both describes one port, and each stored value is its index
        ''' plus one.
        ''' </summary>
        Private Shared _ValueMember As Integer() = {1, 2, 3, 4, 5, 6, 7, 8}
        ''' <summary>
        ''' The "???" labels at indexes 2 and 3 appear in DisplayMember and DataTable, but Decode
        ''' returns Text.Undefined for values 3 and 4 instead.
        ''' </summary>
        Private Shared _DisplayMember As String() = {"X2 REMOTE", "X3 COM1", "???", "???", "X4 COM2", "X5 OBVATO-LINK", "OBVATO-LINK(PSU)", "(USB)"}
        ''' <summary>
        ''' Returns the shared array object itself, so writing into the returned array changes the
        ''' entries every later caller sees.
        ''' </summary>
        Public Shared ReadOnly Property ValueMember() As Integer()
            Get
                Return _ValueMember
            End Get
        End Property
        ''' <summary>
        ''' An index outside the array, for example from a cast of an unlisted number, is replaced
        ''' by OperationPortIndex.IoRemote rather than raising an out-of-range error.
        ''' </summary>
        Public Shared ReadOnly Property ValueMember(ByVal Index As OperationPortIndex) As Integer
            Get
                If (Index < 0 OrElse Index > _ValueMember.Length - 1) Then Index = OperationPortIndex.IoRemote
                Return _ValueMember(Index)
            End Get
        End Property
        Public Shared ReadOnly Property DisplayMember() As String()
            Get
                Return _DisplayMember
            End Get
        End Property
        Public Shared ReadOnly Property DisplayMember(ByVal Index As OperationPortIndex) As String
            Get
                If (Index < 0 OrElse Index > _DisplayMember.Length - 1) Then Index = OperationPortIndex.IoRemote
                Return _DisplayMember(Index)
            End Get
        End Property
        ''' <summary>
        ''' Bit i of Selectable decides whether entry i is included, and the default &amp;HFF
        ''' includes all eight. For example, &amp;H23 (binary 00100011) keeps bits 0, 1 and 5,
        ''' giving rows 1 "X2 REMOTE", 2 "X3 COM1" and 6 "X5 OBVATO-LINK".
        ''' </summary>
        Public Shared ReadOnly Property DataTable(Optional ByVal Selectable As Integer = &HFF) As DataTable
            Get
                Dim dt As New DataTable()
                Dim dr As DataRow
                dt.Columns.Add(Text.DataTableValueMember, GetType(Integer))
                dt.Columns.Add(Text.DataTableDisplayMember, GetType(String))
                For i As Integer = 0 To _ValueMember.Length - 1
                    ' Bits above position 7 are never examined. A Selectable of 0 returns a table
                    ' with both columns and no rows.
                    If ((Selectable >> i) And 1) = 1 Then
                        dr = dt.NewRow()
                        dr(Text.DataTableValueMember) = _ValueMember(i)
                        dr(Text.DataTableDisplayMember) = _DisplayMember(i)
                        dt.Rows.Add(dr)
                    End If
                Next
                ' AcceptChanges marks the added rows Unchanged, so the returned table starts with
                ' no pending row additions.
                dt.AcceptChanges()
                Return dt
            End Get
        End Property
        ''' <summary>
        ''' Matching is an exact string comparison, so only the listed spellings succeed. "1"
        ''' through "8" with up to three leading zeros match, while "00001", " 1" or any other text
        ''' gives Text.Undefined.
        ''' </summary>
        Public Shared Function Decode(ByVal Target As String) As String
            Dim ret As String = String.Empty
            Select Case Target
                ' Values 1 through 8 are spelled the same in hex and decimal, so the same cases
                ' serve both the numeric overloads and callers passing decimal text.
                Case "1", "01", "001", "0001"
                    ret = _DisplayMember(0)
                Case "2", "02", "002", "0002"
                    ret = _DisplayMember(1)
                Case "3", "03", "003", "0003"
                    ret = Text.Undefined
                Case "4", "04", "004", "0004"
                    ret = Text.Undefined
                Case "5", "05", "005", "0005"
                    ret = _DisplayMember(4)
                Case "6", "06", "006", "0006"
                    ret = _DisplayMember(5)
                Case "7", "07", "007", "0007"
                    ret = _DisplayMember(6)
                Case "8", "08", "008", "0008"
                    ret = _DisplayMember(7)
                Case Else
                    ret = Text.Undefined
            End Select
            Return ret
        End Function

        ''' <summary>
        ''' Hex gives uppercase digits without leading zeros. For example, a Byte of 5 gives "5" and
        ''' "X4 COM2", while 16 gives "10" and Text.Undefined. A negative SByte such as -1 becomes
        ''' "FF" and therefore Text.Undefined.
        ''' </summary>
        Public Shared Function Decode(ByVal Value As SByte) As String
            Return Decode(Hex(Value))
        End Function

        Public Shared Function Decode(ByVal Value As Byte) As String
            Return Decode(Hex(Value))
        End Function

        Public Shared Function Decode(ByVal Value As Short) As String
            Return Decode(Hex(Value))
        End Function

        Public Shared Function Decode(ByVal Value As UShort) As String
            Return Decode(Hex(Value))
        End Function

        Public Shared Function Decode(ByVal Value As Integer) As String
            Return Decode(Hex(Value))
        End Function

        Public Shared Function Decode(ByVal Value As UInteger) As String
            Return Decode(Hex(Value))
        End Function

    End Class

    ''' <summary>
    ''' Handles a setting that counts as enabled only at one exact value. Any other value reads as
    ''' disabled.
    ''' </summary>
    Public Class EnableActive
        ''' <summary>
        ''' The Enable row comes first. TypicalDisableValue is used only to fill the Disable row,
        ''' since Decode treats every value other than EnableValue as disabled.
        ''' </summary>
        Public Shared ReadOnly Property DataTable(ByVal EnableValue As Integer, ByVal TypicalDisableValue As Integer) As DataTable
            Get
                Dim dt As New DataTable()
                dt.Columns.Add(Text.DataTableValueMember, GetType(Integer))
                dt.Columns.Add(Text.DataTableDisplayMember, GetType(String))
                Dim dr As DataRow = dt.NewRow
                dr(Text.DataTableValueMember) = EnableValue
                dr(Text.DataTableDisplayMember) = Text.Enable
                dt.Rows.Add(dr)
                dr = dt.NewRow
                dr(Text.DataTableValueMember) = TypicalDisableValue
                dr(Text.DataTableDisplayMember) = Text.Disable
                dt.Rows.Add(dr)
                dt.AcceptChanges()
                Return dt
            End Get
        End Property
        ''' <summary>
        ''' Target must not be Nothing, because PadLeft is called on it directly. It is expected as
        ''' uppercase hex text, which the numeric overloads always produce.
        ''' </summary>
        Public Shared Function Decode(ByVal Target As String, ByVal EnableValue As Integer) As String
            Dim ret As String
            ' Both sides are left-padded with zeros to four characters so that leading zeros do
            ' not matter. For example, with EnableValue 26, Hex gives "1A" and then "001A", so
            ' Target "1A" or "001A" reads as Enable. Longer text is not cut, and a negative
            ' Integer EnableValue becomes eight hex digits, so it matches only Target text of the
            ' same width.
            If (Target.PadLeft(4, "0"c) = Hex(EnableValue).PadLeft(4, "0"c)) Then
                ret = Text.Enable
            Else
                ret = Text.Disable
            End If
            Return ret
        End Function
        ''' <summary>
        ''' Each overload formats Value with Hex at its own type's width. A SByte of -1 becomes
        ''' "FF", but an Integer of -1 becomes "FFFFFFFF", so negative values match only when both
        ''' sides have the same width.
        ''' </summary>
        Public Shared Function Decode(ByVal Value As SByte, ByVal EnableValue As Integer) As String
            Return Decode(Hex(Value), EnableValue)
        End Function
        Public Shared Function Decode(ByVal Value As Byte, ByVal EnableValue As Integer) As String
            Return Decode(Hex(Value), EnableValue)
        End Function
        Public Shared Function Decode(ByVal Value As Short, ByVal EnableValue As Integer) As String
            Return Decode(Hex(Value), EnableValue)
        End Function
        Public Shared Function Decode(ByVal Value As UShort, ByVal EnableValue As Integer) As String
            Return Decode(Hex(Value), EnableValue)
        End Function
        Public Shared Function Decode(ByVal Value As Integer, ByVal EnableValue As Integer) As String
            Return Decode(Hex(Value), EnableValue)
        End Function
        Public Shared Function Decode(ByVal Value As UInteger, ByVal EnableValue As Integer) As String
            Return Decode(Hex(Value), EnableValue)
        End Function
        ''' <summary>
        ''' Maps a Boolean straight to the shared Enable or Disable label without any code
        ''' comparison.
        ''' </summary>
        Public Shared Function ConvertToEnable(ByVal b As Boolean) As String
            Return If(b, Text.Enable, Text.Disable)
        End Function
    End Class

    ''' <summary>
    ''' The mirror of EnableActive: only one exact value counts as disabled, and any other value
    ''' reads as enabled.
    ''' </summary>
    Public Class DisableActive
        ''' <summary>
        ''' The Disable row comes first. TypicalEnableValue is used only to fill the Enable row,
        ''' since Decode treats every value other than DisableValue as enabled.
        ''' </summary>
        Public Shared ReadOnly Property DataTable(ByVal DisableValue As Integer, ByVal TypicalEnableValue As Integer) As DataTable
            Get
                Dim dt As New DataTable()
                dt.Columns.Add(Text.DataTableValueMember, GetType(Integer))
                dt.Columns.Add(Text.DataTableDisplayMember, GetType(String))
                Dim dr As DataRow = dt.NewRow
                dr(Text.DataTableValueMember) = DisableValue
                dr(Text.DataTableDisplayMember) = Text.Disable
                dt.Rows.Add(dr)
                dr = dt.NewRow
                dr(Text.DataTableValueMember) = TypicalEnableValue
                dr(Text.DataTableDisplayMember) = Text.Enable
                dt.Rows.Add(dr)
                dt.AcceptChanges()
                Return dt
            End Get
        End Property
        ''' <summary>
        ''' Pads both sides with zeros to four characters in the same way as EnableActive.Decode.
        ''' For example, with DisableValue 0, Target "0" becomes "0000" and reads as Disable, while
        ''' "1" or "FF" reads as Enable. Target must not be Nothing.
        ''' </summary>
        Public Shared Function Decode(ByVal Target As String, ByVal DisableValue As Integer) As String
            Dim ret As String
            If (Target.PadLeft(4, "0"c) = Hex(DisableValue).PadLeft(4, "0"c)) Then
                ret = Text.Disable
            Else
                ret = Text.Enable
            End If
            Return ret
        End Function
        ''' <summary>
        ''' Hex conversion at the argument's own width, as in EnableActive, so a negative value
        ''' matches DisableValue only when both sides produce hex text of the same width.
        ''' </summary>
        Public Shared Function Decode(ByVal Value As SByte, ByVal DisableValue As Integer) As String
            Return Decode(Hex(Value), DisableValue)
        End Function
        Public Shared Function Decode(ByVal Value As Byte, ByVal DisableValue As Integer) As String
            Return Decode(Hex(Value), DisableValue)
        End Function
        Public Shared Function Decode(ByVal Value As Short, ByVal DisableValue As Integer) As String
            Return Decode(Hex(Value), DisableValue)
        End Function
        Public Shared Function Decode(ByVal Value As UShort, ByVal DisableValue As Integer) As String
            Return Decode(Hex(Value), DisableValue)
        End Function
        Public Shared Function Decode(ByVal Value As Integer, ByVal DisableValue As Integer) As String
            Return Decode(Hex(Value), DisableValue)
        End Function
        Public Shared Function Decode(ByVal Value As UInteger, ByVal DisableValue As Integer) As String
            Return Decode(Hex(Value), DisableValue)
        End Function
    End Class

End Namespace
