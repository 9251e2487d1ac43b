Namespace Item
    ''' <summary>
    ''' Converts hex string to another type string.
    ''' </summary>
    Public Class Conversion

        ''' <summary>
        ''' Enumerates disabled/enabled option for MD command.
        ''' </summary>
        Public Enum MdOptionValue
            ''' <summary>
            ''' The polarity is the reverse of OptionValue: for MD commands, zero means enabled.
            ''' </summary>
            Enable = &H0
            ''' <summary>
            ''' Disable is 255, the same value OptionValue uses for Enable, so a value from one of
            ''' these two enums cannot be written where the other is expected without inverting its
            ''' meaning.
            ''' </summary>
            Disable = &HFF
        End Enum

        ''' <summary>
        ''' Enumerates disabled/enabled option.
        ''' </summary>
        Public Enum OptionValue
            ''' <summary>
            ''' Zero is off and 255 is on. The EnableActive, ImbalanceFlag and TuningFlag branches
            ''' of Convert test for exactly this 255 value.
            ''' </summary>
            Disable = &H0
            Enable = &HFF
        End Enum

        ''' <summary>
        ''' Enumerates driver type.
        ''' </summary>
        Public Enum DriverType
            ''' <summary>
            ''' Fixed numeric codes 0 to 2. Convert does not compare against these members. Its
            ''' DriverTypeTable branch passes the parsed number to Defined.DriverType.Decode
            ''' instead.
            ''' </summary>
            RS232 = 0
            RS232RS485Single = 1
            RS485MultiPoint = 2
        End Enum

        ''' <summary>
        ''' Enumerates baud rate for MD command.
        ''' </summary>
        Public Enum BaudRate
            ''' <summary>
            ''' Each member's value is a register index, not the rate itself. The BaudRateTable
            ''' branch of Convert compares the parsed index against these members and maps each one
            ''' to its rate text, so a new member here also needs a matching Case there.
            ''' </summary>
            br1200 = 0
            br2400 = 1
            br4800 = 2
            br9600 = 3
            br14400 = 4
            br19200 = 5
            br28800 = 6
            br38400 = 7
            br56000 = 8
            br76800 = 9
            br115200 = 10
            br230400 = 11
            br460800 = 12
            br921600 = 13
            br1000000 = 14
            br1500000 = 15
            br3000000 = 16
        End Enum

        ''' <summary>
        ''' Enumerates parity for MD command.
        ''' </summary>
        Public Enum Parity
            ''' <summary>
            ''' Codes 0 to 2. Convert does not compare against these members. Its ParityTable branch
            ''' hands the parsed number to Defined.Parity.Decode instead.
            ''' </summary>
            None = 0
            Even = 1
            Odd = 2
        End Enum

        ''' <summary>
        ''' Display texts returned by Convert for the on/off, detection and completion types. A
        ''' caller that tests a result must compare against these exact strings.
        ''' </summary>
        Private Const STR_DISABLE As String = "Disable"
        Private Const STR_ENABLE As String = "Enable"
        Private Const STR_DETECTED As String = "Detected"
        Private Const STR_NOT_DETECTED As String = "Not detected"
        Private Const STR_COMPLETED As String = "Completed"
        Private Const STR_NOT_COMPLETED As String = "Not completed"

        ''' <summary>
        ''' [Function]Indicates hexadecimal string is signed data type.
        ''' </summary>
        Public Shared Function IsConvertTypeSigned(ByVal ConversionType As ConversionType) As Boolean
            ' Only the listed types return True, and every other type falls through to False. The
            ' DisableActive, EnableActive, ImbalanceFlag, TuningFlag, OperationPort and
            ' MdTestRsLsCheckDisable branches of Convert also parse with Int16, yet return False
            ' here.
            Select Case ConversionType
                ' IntegrationGain is grouped with the S16 types because Convert parses it as Int16
                ' and keeps its sign.
                Case ConversionType.S16, _
                    ConversionType.S16Divide10, _
                    ConversionType.S16Divide100, _
                    ConversionType.S16Divide1000, _
                    ConversionType.S16Divide10000, _
                    ConversionType.S16Divide100000, _
                    ConversionType.S16Divide1000000, _
                    ConversionType.S16Divide10000000, _
                    ConversionType.IntegrationGain
                    Return True
            End Select
            Return False
        End Function

        ''' <summary>
        ''' [Function]Returns another type string from hexadecimal string.
        ''' </summary>
        Public Shared Function Convert(ByVal hex As String, ByVal type As ConversionType) As String
            ' The result starts empty and stays empty when a parse fails or when no Case matches.
            ' An empty return therefore covers null input, too many digits, bad hex and unhandled
            ' types alike.
            Dim str As String = String.Empty
            ' A register is one 16-bit word, so at most four hex digits are accepted. "12345"
            ' returns empty before any parsing. Null and empty input also leave here, so no branch
            ' below has to guard against them.
            If String.IsNullOrEmpty(hex) OrElse hex.Length > 4 Then
                Return str
            End If
            Select Case type
                ' The text is passed through unchanged and never checked as hex, so "ZZ" comes
                ' back as "ZZ".
                Case ConversionType.None
                    str = hex
                ' Needs exactly 4 digits. A shorter string makes Substring throw. Each byte
                ' becomes one character, so "4142" gives "AB". Chr maps values above &H7F through
                ' the system ANSI code page.
                Case ConversionType.Ascii
                    ' Each byte half is parsed on its own, and a half that is not valid hex is
                    ' skipped. "41ZZ" gives "A" alone, and "ZZZZ" gives an empty string.
                    Dim ascii1 As Byte = 0
                    Dim ascii2 As Byte = 0
                    If Byte.TryParse(hex.Substring(0, 2), Globalization.NumberStyles.HexNumber, Nothing, ascii1) Then
                        str &= Chr(ascii1)
                    End If
                    If Byte.TryParse(hex.Substring(2, 2), Globalization.NumberStyles.HexNumber, Nothing, ascii2) Then
                        str &= Chr(ascii2)
                    End If
                ' TryParse with HexNumber accepts one to four digits, so "5" is padded below and
                ' gives "0000 0000 0000 0101".
                Case ConversionType.Bin
                    Dim value As UInt16 = 0
                    If UInt16.TryParse(hex, Globalization.NumberStyles.HexNumber, Nothing, value) Then
                        ' Pads to 16 bits, then groups into nibbles. Each insert position counts
                        ' the spaces already added, so "A5F0" gives "1010 0101 1111 0000".
                        str = System.Convert.ToString(value, 2).PadLeft(16, "0"c)
                        str = str.Insert(4, " ")
                        str = str.Insert(9, " ")
                        str = str.Insert(14, " ")
                    End If
                ' The sign comes only from bit 15 of the parsed value, so a short input stays
                ' positive. "FF" gives "255", not "-1".
                Case ConversionType.S16
                    Dim value As Int16 = 0
                    ' Hex parsing into Int16 treats "8000" to "FFFF" as negative, so "FFFF" gives
                    ' "-1".
                    If Int16.TryParse(hex, Globalization.NumberStyles.HexNumber, Nothing, value) Then
                        str = value.ToString
                    End If
                ' Each S16Divide case below parses as Int16, divides by a power of ten and shows
                ' as many decimals as the divisor has zeros. Here "03E8" (1000) gives "100.0".
                Case ConversionType.S16Divide10
                    Dim value As Int16 = 0
                    If Int16.TryParse(hex, Globalization.NumberStyles.HexNumber, Nothing, value) Then
                        ' The division is floating-point. FormatNumber keeps a fixed number of
                        ' decimals, a leading zero and a minus sign, with no grouping, so "FFF6"
                        ' gives "-1.0". The decimal separator follows the current culture.
                        str = FormatNumber(value / 10, 1, TriState.True, TriState.False, TriState.False)
                    End If
                ' "03E8" (1000) gives "10.00", and "FFFF" (-1) gives "-0.01".
                Case ConversionType.S16Divide100
                    Dim value As Int16 = 0
                    If Int16.TryParse(hex, Globalization.NumberStyles.HexNumber, Nothing, value) Then
                        str = FormatNumber(value / 100, 2, TriState.True, TriState.False, TriState.False)
                    End If
                ' "03E8" gives "1.000", and "FC18", which parses to -1000, gives "-1.000".
                Case ConversionType.S16Divide1000
                    Dim value As Int16 = 0
                    If Int16.TryParse(hex, Globalization.NumberStyles.HexNumber, Nothing, value) Then
                        str = FormatNumber(value / 1000, 3, TriState.True, TriState.False, TriState.False)
                    End If
                ' The largest positive input, "7FFF" (32767), gives "3.2767".
                Case ConversionType.S16Divide10000
                    Dim value As Int16 = 0
                    If Int16.TryParse(hex, Globalization.NumberStyles.HexNumber, Nothing, value) Then
                        str = FormatNumber(value / 10000, 4, TriState.True, TriState.False, TriState.False)
                    End If
                ' "7FFF" gives "0.32767", which shows that the whole Int16 range stays below one
                ' at this scale.
                Case ConversionType.S16Divide100000
                    Dim value As Int16 = 0
                    If Int16.TryParse(hex, Globalization.NumberStyles.HexNumber, Nothing, value) Then
                        str = FormatNumber(value / 100000, 5, TriState.True, TriState.False, TriState.False)
                    End If
                ' "0001" gives "0.000001", the smallest non-zero step at six decimals.
                Case ConversionType.S16Divide1000000
                    Dim value As Int16 = 0
                    If Int16.TryParse(hex, Globalization.NumberStyles.HexNumber, Nothing, value) Then
                        str = FormatNumber(value / 1000000, 6, TriState.True, TriState.False, TriState.False)
                    End If
                ' "7FFF" gives "0.0032767", and "8000" (-32768) gives "-0.0032768".
                Case ConversionType.S16Divide10000000
                    Dim value As Int16 = 0
                    If Int16.TryParse(hex, Globalization.NumberStyles.HexNumber, Nothing, value) Then
                        str = FormatNumber(value / 10000000, 7, TriState.True, TriState.False, TriState.False)
                    End If
                ' ToString on the integer uses no group separator, so "FFFF" gives "65535" and
                ' "0000" gives "0".
                Case ConversionType.US16
                    Dim value As UInt16 = 0
                    If UInt16.TryParse(hex, Globalization.NumberStyles.HexNumber, Nothing, value) Then
                        str = value.ToString
                    End If
                ' The US16 cases below parse unsigned, so inputs from "8000" to "FFFF" stay
                ' positive, unlike in the S16 cases.
                Case ConversionType.US16Divide10
                    Dim value As UInt16 = 0
                    If UInt16.TryParse(hex, Globalization.NumberStyles.HexNumber, Nothing, value) Then
                        ' Unsigned, so "FFFF" gives "6553.5".
                        str = FormatNumber(value / 10, 1, TriState.True, TriState.False, TriState.False)
                    End If
                ' "FFFF" (65535) gives "655.35".
                Case ConversionType.US16Divide100
                    Dim value As UInt16 = 0
                    If UInt16.TryParse(hex, Globalization.NumberStyles.HexNumber, Nothing, value) Then
                        str = FormatNumber(value / 100, 2, TriState.True, TriState.False, TriState.False)
                    End If
                ' "FFFF" gives "65.535", and "0001" gives "0.001".
                Case ConversionType.US16Divide1000
                    Dim value As UInt16 = 0
                    If UInt16.TryParse(hex, Globalization.NumberStyles.HexNumber, Nothing, value) Then
                        str = FormatNumber(value / 1000, 3, TriState.True, TriState.False, TriState.False)
                    End If
                Case ConversionType.US16Multiply10
                    Dim value As UInt16 = 0
                    If UInt16.TryParse(hex, Globalization.NumberStyles.HexNumber, Nothing, value) Then
                        ' UInt16 times an Integer literal widens to Integer, so even "FFFF" times
                        ' 1000 (65,535,000) does not overflow. "FFFF" gives "655350".
                        str = (value * 10).ToString
                    End If
                ' Integer widening keeps the product exact, so "FFFF" gives "6553500".
                Case ConversionType.US16Multiply100
                    Dim value As UInt16 = 0
                    If UInt16.TryParse(hex, Globalization.NumberStyles.HexNumber, Nothing, value) Then
                        str = (value * 100).ToString
                    End If
                ' "0002" gives "2000". The result has no decimals or separators because it is an
                ' Integer's ToString.
                Case ConversionType.US16Multiply1000
                    Dim value As UInt16 = 0
                    If UInt16.TryParse(hex, Globalization.NumberStyles.HexNumber, Nothing, value) Then
                        str = (value * 1000).ToString
                    End If
                ' A short input stays positive, as in the S16 case. "FF" (255) gives 255 ×
                ' 0.0262144 = 6.684672, shown as "6.6846720".
                Case ConversionType.IntegrationGain
                    Dim value As Int16 = 0
                    If Int16.TryParse(hex, Globalization.NumberStyles.HexNumber, Nothing, value) Then
                        ' A signed value scaled by 0.0262144 and shown with 7 decimals: "0001"
                        ' gives "0.0262144" and "FFFF" gives "-0.0262144".
                        str = FormatNumber(value * 0.0262144, 7, TriState.True, TriState.False, TriState.False)
                    End If
                ' A parse failure such as "GG" returns an empty string, not Disable. "FFFF" (-1)
                ' and "0001" both give Enable.
                Case ConversionType.DisableActive
                    Dim value As Int16 = 0
                    If Int16.TryParse(hex, Globalization.NumberStyles.HexNumber, Nothing, value) Then
                        ' Any non-zero value counts as enabled.
                        If value = &H0 Then
                            str = STR_DISABLE
                        Else
                            str = STR_ENABLE
                        End If
                    End If
                ' Fewer digits can still reach 255, so "FF" and "0FF" both give Enable, the same
                ' as "00FF".
                Case ConversionType.EnableActive
                    Dim value As Int16 = 0
                    If Int16.TryParse(hex, Globalization.NumberStyles.HexNumber, Nothing, value) Then
                        ' Only exactly 255 counts as enabled. "00FF" gives Enable, but "FFFF"
                        ' parses to -1 and gives Disable.
                        If value = &HFF Then
                            str = STR_ENABLE
                        Else
                            str = STR_DISABLE
                        End If
                    End If
                ' Parsing is unsigned, so "FFFF" becomes 65535 and reaches Case Else instead of
                ' being read as a negative index. "000B" (11) gives "230400".
                Case ConversionType.BaudRateTable
                    Dim value As UInt16 = 0
                    If UInt16.TryParse(hex, Globalization.NumberStyles.HexNumber, Nothing, value) Then
                        ' The register holds an index from 0 to 16. Any larger value gives
                        ' "Undefined".
                        Select Case value
                            Case BaudRate.br1200
                                str = "1200"

                            Case BaudRate.br2400
                                str = "2400"

                            Case BaudRate.br4800
                                str = "4800"

                            Case BaudRate.br9600
                                str = "9600"

                            Case BaudRate.br14400
                                str = "14400"

                            Case BaudRate.br19200
                                str = "19200"

                            Case BaudRate.br28800
                                str = "28800"

                            Case BaudRate.br38400
                                str = "38400"

                            Case BaudRate.br56000
                                str = "56000"

                            Case BaudRate.br76800
                                str = "76800"

                            Case BaudRate.br115200
                                str = "115200"

                            Case BaudRate.br230400
                                str = "230400"

                            Case BaudRate.br460800
                                str = "460800"

                            Case BaudRate.br921600
                                str = "921600"

                            Case BaudRate.br1000000
                                str = "1000000"

                            Case BaudRate.br1500000
                                str = "1500000"

                            Case BaudRate.br3000000
                                str = "3000000"

                            Case Else
                                str = "Undefined"

                        End Select
                    End If
                ' The value is parsed into a 32-bit Integer, so "FFFF" reaches Decode as 65535,
                ' not as -1 as it would under Int16 parsing.
                Case ConversionType.ParityTable
                    Dim value As Integer = 0
                    If Integer.TryParse(hex, Globalization.NumberStyles.HexNumber, Nothing, value) Then
                        str = Defined.Parity.Decode(value)
                    End If
                ' The parsed value and a zero Byte are passed to Defined.DriverType.Decode, and
                ' Decode's text is returned as is. A parse failure skips the call and leaves the
                ' result empty.
                Case ConversionType.DriverTypeTable
                    Dim value As UInt16 = 0
                    If UInt16.TryParse(hex, Globalization.NumberStyles.HexNumber, Nothing, value) Then
                        str = Defined.DriverType.Decode(value, CByte(0))
                    End If
                ' As with the other flags, a parse failure returns an empty string instead of
                ' either label.
                Case ConversionType.ImbalanceFlag
                    Dim value As Int16 = 0
                    If Int16.TryParse(hex, Globalization.NumberStyles.HexNumber, Nothing, value) Then
                        ' Only exactly 255 counts as detected; every other value, including "FFFF"
                        ' (-1), does not.
                        If value = &HFF Then
                            str = STR_DETECTED
                        Else
                            str = STR_NOT_DETECTED
                        End If
                    End If
                ' "FF" and "00FF" both give Completed. "0001", "FFFF" and "0000" all give Not
                ' completed.
                Case ConversionType.TuningFlag
                    Dim value As Int16 = 0
                    If Int16.TryParse(hex, Globalization.NumberStyles.HexNumber, Nothing, value) Then
                        ' Only exactly 255 counts as completed.
                        If value = &HFF Then
                            str = STR_COMPLETED
                        Else
                            str = STR_NOT_COMPLETED
                        End If
                    End If
                ' Parsing is signed, so "FFFF" is compared as -1. It reaches Decode directly only
                ' if -1 equals one of the three port codes.
                Case ConversionType.OperationPort
                    Dim value As Int16 = 0
                    If Int16.TryParse(hex, Globalization.NumberStyles.HexNumber, Nothing, value) Then
                        ' The three Case values are read from Defined.OperationPort.ValueMember by
                        ' index on every call, then narrowed with CShort so they compare with the
                        ' Int16 value.
                        Select Case value
                            ' Only these three port codes are passed to Decode. Any other value is
                            ' shown as Decode(-1) with an asterisk appended.
                            Case CShort(Defined.OperationPort.ValueMember(Defined.OperationPortIndex.IoRemote)), _
                                CShort(Defined.OperationPort.ValueMember(Defined.OperationPortIndex.COM1)), _
                                CShort(Defined.OperationPort.ValueMember(Defined.OperationPortIndex.ObvatoLinkCu))
                                str = Defined.OperationPort.Decode(value)
                            Case Else
                                str = Defined.OperationPort.Decode(-1) & "*"
                        End Select
                    End If
                ' Every non-zero value, including "00FF" and "FFFF", gives Disable here. This is
                ' the reverse of the DisableActive branch, which maps the same inputs to Enable.
                Case ConversionType.MdTestRsLsCheckDisable
                    Dim value As Int16 = 0
                    If Int16.TryParse(hex, Globalization.NumberStyles.HexNumber, Nothing, value) Then
                        ' Inverted like MdOptionValue: zero means the check is enabled.
                        If value = &H0 Then
                            str = STR_ENABLE
                        Else
                            str = STR_DISABLE
                        End If
                    End If
            End Select
            ' A type that matches no Case above leaves str empty, the same result as a failed
            ' parse.
            Return str
        End Function

    End Class

End Namespace
