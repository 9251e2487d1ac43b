' Static conversion helpers for one program's numeric and text formats: frequency to rpm in fixed
' steps, fixed-width hex text to signed or unsigned integers and back, integers to binary text,
' division with a zero-denominator guard, inserting separators into strings, full-scale scaling,
' amplitude and phase from an R/Q pair, and Qn fixed-point. The class holds no state, so calls
' need no order. The string overloads of Vibration and Angle parse their hex text and pass the
' values to the Short overloads. Angle values go through ToRadian and then ToDegree. Most methods
' take ExceptionIgnored, which defaults to True; bad input then yields 0 or an empty string
' instead of an exception, so a caller cannot tell a failure from a real zero unless it passes
' False.
Imports Selronex.Obvato.Item

#Region "CommonLibrary定义的函数"

Namespace Common

    ''' <summary>
    ''' 转换函数库，包括各种进制之间的转换
    ''' </summary>
    Public Class Conversion

#Region "RPM与Hz的转换"

        ''' <summary>
        ''' RPM转换为整数输出
        ''' </summary>
        ''' <param name="Hz"></param>
        Public Shared Function HzToRpm500(ByVal Hz As Double) As Integer
            ' Adding 250 before the integer division by 500 rounds to the nearest 500 rpm. For
            ' example, 10 Hz gives 600 + 250 = 850, and 850 \ 500 = 1, so the result is 500; 12.5
            ' Hz gives 1000. Because \ truncates toward zero, -10 Hz gives -350 \ 500 = 0.
            Return (CInt(Hz * 60 + 250) \ 500) * 500
        End Function
        Public Shared Function HzToRpm500(ByVal Hz As Integer) As Integer
            ' The same rounding done in Integer arithmetic; no CInt is needed, because the input
            ' is already whole.
            Return ((Hz * 60 + 250) \ 500) * 500
        End Function
        Public Shared Function HzToRpm500(ByVal Hz As String) As Integer
            Dim d As Double = 0.0
            ' If the text does not parse, TryParse leaves d at 0, so the result is 250 \ 500 * 500
            ' = 0. Parsing follows the current culture's number format.
            Double.TryParse(Hz, d)
            Return (CInt(d * 60 + 250) \ 500) * 500
        End Function

        Public Shared Function HzToRpm5000(ByVal Hz As Double) As Integer
            ' Rounds to the nearest 5000 rpm in the same way as HzToRpm500. For example, 50 Hz
            ' gives 3000 + 2500 = 5500, and 5500 \ 5000 = 1, so the result is 5000.
            Return (CInt(Hz * 60 + 2500) \ 5000) * 5000
        End Function
        Public Shared Function HzToRpm5000(ByVal Hz As Integer) As Integer
            Return ((Hz * 60 + 2500) \ 5000) * 5000
        End Function
        Public Shared Function HzToRpm5000(ByVal Hz As String) As Integer
            Dim d As Double = 0.0
            Double.TryParse(Hz, d)
            Return (CInt(d * 60 + 2500) \ 5000) * 5000
        End Function

#End Region

#Region "字符串与Hex的转换"

        ''' <summary>
        ''' 将STP定义的字符串转换为普通字符串
        ''' </summary>
        ''' <param name="Code">需要转换的字符串，16进制形式</param>
        ''' <returns>转换为字符串</returns>
        ''' <remarks></remarks>
        Public Shared Function StrCodeToString(ByVal Code As String) As String
            Dim Result As String = String.Empty
            Dim Text As String = String.Empty '每两个字符串，即8bit，这里以字符串的形式存储，用于判断终止符
            Dim Item As Integer = 0 '字符串转换后保存的变量

            ' Code is read as consecutive two-character pairs, so it is expected to have an even
            ' length. Mid is 1-based, hence i * 2 + 1.
            For i As Integer = 0 To Len(Code) / 2 - 1
                Text = Mid(Code, i * 2 + 1, 2)

                ' A "00" pair is dropped, not added as a NUL character. Decoding goes on with the
                ' next pair, so "410042" gives "AB".
                If Text = "00" Then
                    Continue For '如果是00，则继续下一步
                ElseIf Text = "  " Then
                    ' A literal pair of spaces ends decoding, and any pairs after it are ignored.
                    ' A hex "20" pair is not this terminator; it decodes to a space. For example,
                    ' "4220  43" gives "B ".
                    Exit For '如果是终止符，跳出循环（ 0x20 =  spa 空）
                Else
                    ' HexNumber allows surrounding white space, so a pair such as "A " still
                    ' parses as 10. A pair that is not hex, such as "ZZ", is copied into the
                    ' result unchanged.
                    If Integer.TryParse(Text, Globalization.NumberStyles.HexNumber, Nothing, Item) = True Then
                        Result &= Chr(Item)
                    Else
                        Result &= Text
                    End If
                End If
            Next

            Return Result
        End Function

        ''' <summary>
        ''' 将十六进制数据转换为SByte类型数据
        ''' </summary>
        ''' <param name="Hex">16进制的数据，最多可以转换2个字符，超出2个字符，将会被截取只保留前2个字符进行转换</param>
        ''' <param name="ExceptionIgnored">发生异常时，忽略异常，并返回默认值</param>
        Public Shared Function HexToSByte(ByVal Hex As String, Optional ByVal ExceptionIgnored As Boolean = True) As SByte
            ' Each HexToX method follows the same three checks. Empty or null text returns 0 or
            ' throws ArgumentNullException. Text that is too long is cut to its leading characters
            ' or throws. Text that does not parse returns 0 (the value TryParse leaves on failure)
            ' or throws.
            Dim Result As SByte = CType(0, SByte)

            If String.IsNullOrEmpty(Hex) Then
                If ExceptionIgnored = True Then
                    Return Result
                Else
                    Throw New ArgumentNullException()
                End If
            End If

            ' Truncation keeps the leftmost digits, so "1234" becomes "12", which is 18.
            If Hex.Length > 2 Then
                If ExceptionIgnored = True Then
                    Hex = Hex.Substring(0, 2)
                Else
                    Throw New ArgumentOutOfRangeException(Text.GetException(Exception.ParameterLength))
                End If
            End If

            ' AllowHexSpecifier reads the digits as a raw bit pattern, so "FF" gives -1 and "80"
            ' gives -128, not an overflow.
            If Not SByte.TryParse(Hex, Globalization.NumberStyles.HexNumber, Nothing, Result) Then
                If ExceptionIgnored = True Then
                    Return Result
                Else
                    Throw New ArgumentOutOfRangeException(Text.GetException(Exception.InvalidHexadecimalValue))
                End If
            End If

            Return Result
        End Function

        ''' <summary>
        ''' 将十六进制数据转换为Byte类型数据
        ''' </summary>
        ''' <param name="Hex">16进制的数据，最多可以转换2个字符，超出2个字符，将会被截取只保留前2个字符进行转换</param>
        ''' <param name="ExceptionIgnored">发生异常时，忽略异常，并返回默认值</param>
        Public Shared Function HexToByte(ByVal Hex As String, Optional ByVal ExceptionIgnored As Boolean = True) As Byte
            ' Same checks as HexToSByte, but unsigned: "FF" gives 255, and "1FF" is cut to "1F",
            ' which is 31.
            Dim Result As Byte = CByte(0)

            If String.IsNullOrEmpty(Hex) Then
                If ExceptionIgnored = True Then
                    Return Result
                Else
                    Throw New ArgumentNullException()
                End If
            End If

            If Hex.Length > 2 Then
                If ExceptionIgnored = True Then
                    Hex = Hex.Substring(0, 2)
                Else
                    Throw New ArgumentOutOfRangeException(Text.GetException(Exception.ParameterLength))
                End If
            End If

            If Not Byte.TryParse(Hex, Globalization.NumberStyles.HexNumber, Nothing, Result) Then
                If ExceptionIgnored = True Then
                    Return Result
                Else
                    Throw New ArgumentOutOfRangeException(Text.GetException(Exception.InvalidHexadecimalValue))
                End If
            End If

            Return Result
        End Function

        ''' <summary>
        ''' 将十六进制数据转换为Int16类型数据
        ''' </summary>
        ''' <param name="Hex">16进制的数据，最多可以转换4个字符，超出4个字符，将会被截取只保留前4个字符进行转换</param>
        ''' <param name="ExceptionIgnored">发生异常时，忽略异常，并返回默认值</param>
        Public Shared Function HexToInt16(ByVal Hex As String, Optional ByVal ExceptionIgnored As Boolean = True) As Int16
            ' Accepts up to 4 hex digits, which is the 16 bits of an Int16.
            Dim Result As Int16 = CShort(0)

            If String.IsNullOrEmpty(Hex) Then
                If ExceptionIgnored = True Then
                    Return Result
                Else
                    Throw New ArgumentNullException()
                End If
            End If

            If Hex.Length > 4 Then
                If ExceptionIgnored = True Then
                    Hex = Hex.Substring(0, 4)
                Else
                    Throw New ArgumentOutOfRangeException(Text.GetException(Exception.ParameterLength))
                End If
            End If

            ' The four digits are read as a two's-complement value: "FFFF" gives -1, "8000" gives
            ' -32768, and "7FFF" gives 32767.
            If Not Int16.TryParse(Hex, Globalization.NumberStyles.HexNumber, Nothing, Result) Then
                If ExceptionIgnored = True Then
                    Return Result
                Else
                    Throw New ArgumentOutOfRangeException(Text.GetException(Exception.InvalidHexadecimalValue))
                End If
            End If

            Return Result
        End Function

        ''' <summary>
        ''' 将十六进制数据转换为UInt16类型数据
        ''' </summary>
        ''' <param name="Hex">16进制的数据，最多可以转换4个字符，超出4个字符，将会被截取只保留前4个字符进行转换</param>
        ''' <param name="ExceptionIgnored">发生异常时，忽略异常，并返回默认值</param>
        Public Shared Function HexToUInt16(ByVal Hex As String, Optional ByVal ExceptionIgnored As Boolean = True) As UInt16
            ' Unsigned counterpart of HexToInt16: "FFFF" gives 65535.
            Dim Result As UInt16 = CUShort(0)

            If String.IsNullOrEmpty(Hex) Then
                If ExceptionIgnored = True Then
                    Return Result
                Else
                    Throw New ArgumentNullException()
                End If
            End If

            If Hex.Length > 4 Then
                If ExceptionIgnored = True Then
                    Hex = Hex.Substring(0, 4)
                Else
                    Throw New ArgumentOutOfRangeException(Text.GetException(Exception.ParameterLength))
                End If
            End If

            If Not UInt16.TryParse(Hex, Globalization.NumberStyles.HexNumber, Nothing, Result) Then
                If ExceptionIgnored = True Then
                    Return Result
                Else
                    Throw New ArgumentOutOfRangeException(Text.GetException(Exception.InvalidHexadecimalValue))
                End If
            End If

            Return Result
        End Function

        ''' <summary>
        ''' 将十六进制数据转换为Int32类型数据
        ''' </summary>
        ''' <param name="Hex">16进制的数据，最多可以转换8个字符，超出8个字符，将会被截取只保留前8个字符进行转换</param>
        ''' <param name="ExceptionIgnored">发生异常时，忽略异常，并返回默认值</param>
        Public Shared Function HexToInt32(ByVal Hex As String, Optional ByVal ExceptionIgnored As Boolean = True) As Int32
            ' Accepts up to 8 hex digits, which is the 32 bits of an Int32.
            Dim Result As Int32 = CInt(0)

            If String.IsNullOrEmpty(Hex) Then
                If ExceptionIgnored = True Then
                    Return Result
                Else
                    Throw New ArgumentNullException()
                End If
            End If

            If Hex.Length > 8 Then
                If ExceptionIgnored = True Then
                    Hex = Hex.Substring(0, 8)
                Else
                    Throw New ArgumentOutOfRangeException(Text.GetException(Exception.ParameterLength))
                End If
            End If

            ' "FFFFFFFF" gives -1 and "80000000" gives Int32.MinValue.
            If Not Int32.TryParse(Hex, Globalization.NumberStyles.HexNumber, Nothing, Result) Then
                If ExceptionIgnored = True Then
                    Return Result
                Else
                    Throw New ArgumentOutOfRangeException(Text.GetException(Exception.InvalidHexadecimalValue))
                End If
            End If

            Return Result
        End Function

        ''' <summary>
        ''' 将十六进制数据转换为UInt32类型数据
        ''' </summary>
        ''' <param name="Hex">16进制的数据，最多可以转换8个字符，超出8个字符，将会被截取只保留前8个字符进行转换</param>
        ''' <param name="ExceptionIgnored">发生异常时，忽略异常，并返回默认值</param>
        Public Shared Function HexToUInt32(ByVal Hex As String, Optional ByVal ExceptionIgnored As Boolean = True) As UInt32
            ' Unsigned counterpart of HexToInt32: "FFFFFFFF" gives 4294967295.
            Dim Result As UInt32 = CUInt(0)

            If String.IsNullOrEmpty(Hex) Then
                If ExceptionIgnored = True Then
                    Return Result
                Else
                    Throw New ArgumentNullException()
                End If
            End If

            If Hex.Length > 8 Then
                If ExceptionIgnored = True Then
                    Hex = Hex.Substring(0, 8)
                Else
                    Throw New ArgumentOutOfRangeException(Text.GetException(Exception.ParameterLength))
                End If
            End If

            If Not UInt32.TryParse(Hex, Globalization.NumberStyles.HexNumber, Nothing, Result) Then
                If ExceptionIgnored = True Then
                    Return Result
                Else
                    Throw New ArgumentOutOfRangeException(Text.GetException(Exception.InvalidHexadecimalValue))
                End If
            End If

            Return Result
        End Function

        ''' <summary>
        ''' 将ASCII编码的16进制字符串，转换为大写的标准16进制字符串的格式
        ''' </summary>
        ''' <param name="Hex">需要转换的16进制字符串</param>
        ''' <param name="Length">需要转换的字符串的长度要求</param>
        ''' <param name="ExceptionIgnored">默认自动忽略异常</param>
        ''' <returns>标准16进制编码的字符串</returns>
        Public Shared Function ToHex(ByVal Hex As String, ByVal Length As Integer, Optional ByVal ExceptionIgnored As Boolean = True) As String
            ' The text is only checked, not converted. The result is the input itself, uppercased
            ' and left-padded with zeros to Length; for example, "a1" with Length 4 gives "00A1".
            If String.IsNullOrEmpty(Hex) Then
                If ExceptionIgnored = True Then
                    Return String.Empty
                Else
                    Throw New ArgumentNullException()
                End If
            End If

            If Hex.Length > Length Then
                If ExceptionIgnored = True Then
                    Hex = Hex.Substring(0, Length)
                Else
                    Throw New ArgumentOutOfRangeException(Text.GetException(Exception.ParameterLength))
                End If
            End If

            Dim i As Integer = 0
            ' The parse into Integer only proves that the text is hex. Text that is still longer
            ' than 8 digits after truncation cannot fit in an Integer, so it fails and returns
            ' empty or throws.
            If Not Integer.TryParse(Hex, Globalization.NumberStyles.HexNumber, Nothing, i) Then
                If ExceptionIgnored = True Then
                    Return String.Empty
                Else
                    Throw New ArgumentOutOfRangeException(Text.GetException(Exception.InvalidHexadecimalValue))
                End If
            End If

            Return Hex.ToUpper().PadLeft(Length, "0"c)
        End Function

        ''' <summary>
        ''' 将10进制的数据通过HEX命令，转换为16进制表示
        ''' </summary>
        ''' <param name="Dec">需要转换的10进制数据</param>
        ''' <param name="Length">指定转换成16进制后的位数</param>
        ''' <returns>字符串</returns>
        Public Shared Function ToHex(ByVal Dec As SByte, Optional ByVal Length As Integer = 2) As String
            ' Hex works on the value's own width, so a negative SByte gives its two's-complement
            ' form: -1 gives "FF". PadLeft and then Substring make the result exactly Length
            ' characters; when the digits are longer than Length, the leftmost ones are kept.
            Return Hex(Dec).ToUpper.PadLeft(Length, "0"c).Substring(0, Length)
        End Function

        Public Shared Function ToHex(ByVal Dec As Byte, Optional ByVal Length As Integer = 2) As String
            Return Hex(Dec).ToUpper.PadLeft(Length, "0"c).Substring(0, Length)
        End Function

        Public Shared Function ToHex(ByVal Dec As Short, Optional ByVal Length As Integer = 4) As String
            ' A negative Short gives 4 digits: -1 gives "FFFF". With Length 2, &H1234 gives "12".
            Return Hex(Dec).ToUpper.PadLeft(Length, "0"c).Substring(0, Length)
        End Function

        Public Shared Function ToHex(ByVal Dec As UShort, Optional ByVal Length As Integer = 4) As String
            Return Hex(Dec).ToUpper.PadLeft(Length, "0"c).Substring(0, Length)
        End Function

        Public Shared Function ToHex(ByVal Dec As Integer, Optional ByVal Length As Integer = 8) As String
            ' A negative Integer gives 8 digits: -1 gives "FFFFFFFF".
            Return Hex(Dec).ToUpper.PadLeft(Length, "0"c).Substring(0, Length)
        End Function

        Public Shared Function ToHex(ByVal Dec As UInteger, Optional ByVal Length As Integer = 8) As String
            ' UInteger values up to &HFFFFFFFF give at most 8 digits, so the default Length never
            ' cuts them.
            Return Hex(Dec).ToUpper.PadLeft(Length, "0"c).Substring(0, Length)
        End Function

        ''' <summary>
        ''' 将16进制的数据转换为2进制数据表示
        ''' </summary>
        ''' <param name="Hex">16进制的数据，最多可以转换8个字符，超出8个字符，将会被截取只保留前8个字符进行转换</param>
        ''' <param name="Digit">需要转换的2进制数据的位数</param>
        ''' <param name="ExceptionIgnored">发生异常时，忽略异常，并返回默认值，默认为True</param>
        Public Shared Function ToBin(ByVal Hex As String, ByVal Digit As Integer, Optional ByVal ExceptionIgnored As Boolean = True) As String
            ' Parses up to 8 hex digits into an Integer and prints it in base 2. Digit is a
            ' minimum width only; longer output is not cut.
            If String.IsNullOrEmpty(Hex) Then
                If ExceptionIgnored = True Then
                    Return String.Empty
                Else
                    Throw New ArgumentNullException()
                End If
            End If

            If Hex.Length > 8 Then
                If ExceptionIgnored = True Then
                    Hex = Hex.Substring(0, 8)
                Else
                    Throw New ArgumentException(Text.GetException(Exception.ParameterLength))
                End If
            End If

            Dim Item As Integer = CInt(0)
            If Not Integer.TryParse(Hex, Globalization.NumberStyles.HexNumber, Nothing, Item) Then
                If ExceptionIgnored = True Then
                    Return String.Empty
                Else
                    Throw New ArgumentOutOfRangeException(Text.GetException(Exception.InvalidHexadecimalValue))
                End If
            End If

            ' Convert.ToString with base 2 prints negative Integers as 32-digit two's complement,
            ' so "FFFFFFFF" gives 32 ones, while "5" with Digit 8 gives "00000101".
            Return Convert.ToString(Item, 2).PadLeft(Digit, "0"c)
        End Function

        ''' <summary>
        ''' Convert.ToString has no SByte overload, so the value is widened to Integer and masked
        ''' to its low 8 bits. A negative SByte therefore comes out as 8 digits: -1 gives eight 1s.
        ''' </summary>
        Public Shared Function ToBin(ByVal Dec As SByte, Optional ByVal Digit As Integer = 8) As String
            ' 对于2进制表示的时候，研发的Script中使用补码进行表示，不同于Spec中对于负号的使用；
            Return Convert.ToString(CInt(Dec) And &HFF, 2).PadLeft(Digit, "0"c)
        End Function

        ''' <summary>
        ''' A Byte is never negative, so the result has at most 8 digits.
        ''' </summary>
        Public Shared Function ToBin(ByVal Dec As Byte, Optional ByVal Digit As Integer = 8) As String
            ' 对于2进制表示的时候，研发的Script中使用补码进行表示，不同于Spec中对于负号的使用；
            Return Convert.ToString(Dec, 2).PadLeft(Digit, "0"c)
        End Function

        ''' <summary>
        ''' Convert.ToString has an Int16 overload, so a negative Short prints as 16 digits: -2
        ''' gives "1111111111111110".
        ''' </summary>
        Public Shared Function ToBin(ByVal Dec As Short, Optional ByVal Digit As Integer = 16) As String
            ' 对于2进制表示的时候，研发的Script中使用补码进行表示，不同于Spec中对于负号的使用；
            Return Convert.ToString(Dec, 2).PadLeft(Digit, "0"c)
        End Function

        ''' <summary>
        ''' Widening to Integer keeps the value non-negative, so 65535 prints as 16 ones, not 32
        ''' digits.
        ''' </summary>
        Public Shared Function ToBin(ByVal Dec As UShort, Optional ByVal Digit As Integer = 16) As String
            ' 对于2进制表示的时候，研发的Script中使用补码进行表示，不同于Spec中对于负号的使用；
            Return Convert.ToString(CInt(Dec), 2).PadLeft(Digit, "0"c)
        End Function

        ''' <summary>
        ''' A negative Integer prints as 32-digit two's complement; PadLeft only widens shorter
        ''' positive results.
        ''' </summary>
        Public Shared Function ToBin(ByVal Dec As Integer, Optional ByVal Digit As Integer = 32) As String
            ' 对于2进制表示的时候，研发的Script中使用补码进行表示，不同于Spec中对于负号的使用；
            Return Convert.ToString(Dec, 2).PadLeft(Digit, "0"c)
        End Function

        ''' <summary>
        ''' Widening to Long keeps values of 2^31 and above positive, so the output never exceeds 32
        ''' digits.
        ''' </summary>
        Public Shared Function ToBin(ByVal Dec As UInteger, Optional ByVal Digit As Integer = 32) As String
            ' 对于2进制表示的时候，研发的Script中使用补码进行表示，不同于Spec中对于负号的使用；
            Return Convert.ToString(CLng(Dec), 2).PadLeft(Digit, "0"c)
        End Function

#End Region

#Region "重载除法"

        Public Shared Function Divide(ByVal Numerator As Short, ByVal Denominator As Integer, Optional ByVal ExceptionIgnored As Boolean = True) As Double
            ' Floating-point division by zero would not throw; it would give Infinity or NaN. This
            ' explicit check is what makes a zero Denominator return 0 or throw
            ' DivideByZeroException.
            If Denominator = 0 Then
                If ExceptionIgnored = True Then
                    Return CDbl(0)
                Else
                    Throw New DivideByZeroException()
                End If
            End If
            ' Both operands are converted to Double, so the result is never truncated: 7 and 2
            ' give 3.5.
            Return CDbl(Numerator) / CDbl(Denominator)
        End Function
        Public Shared Function Divide(ByVal Numerator As UShort, ByVal Denominator As Integer, Optional ByVal ExceptionIgnored As Boolean = True) As Double
            If Denominator = 0 Then
                If ExceptionIgnored = True Then
                    Return CDbl(0)
                Else
                    Throw New DivideByZeroException()
                End If
            End If
            Return CDbl(Numerator) / CDbl(Denominator)
        End Function
        Public Shared Function Divide(ByVal Numerator As Integer, ByVal Denominator As Integer, Optional ByVal ExceptionIgnored As Boolean = True) As Double
            If Denominator = 0 Then
                If ExceptionIgnored = True Then
                    Return CDbl(0)
                Else
                    Throw New DivideByZeroException()
                End If
            End If
            Return CDbl(Numerator) / CDbl(Denominator)
        End Function
        Public Shared Function Divide(ByVal Numerator As UInteger, ByVal Denominator As Integer, Optional ByVal ExceptionIgnored As Boolean = True) As Double
            If Denominator = 0 Then
                If ExceptionIgnored = True Then
                    Return CDbl(0)
                Else
                    Throw New DivideByZeroException()
                End If
            End If
            Return CDbl(Numerator) / CDbl(Denominator)
        End Function
        Public Shared Function Divide(ByVal Numerator As Double, ByVal Denominator As Integer, Optional ByVal ExceptionIgnored As Boolean = True) As Double
            If Denominator = 0 Then
                If ExceptionIgnored = True Then
                    Return CDbl(0)
                Else
                    Throw New DivideByZeroException()
                End If
            End If
            ' Same guard and division for a Double numerator; Numerator is already a Double.
            Return Numerator / CDbl(Denominator)
        End Function

        Public Shared Function Divide(ByVal Numerator As Short, ByVal Denominator As Double, Optional ByVal ExceptionIgnored As Boolean = True) As Double
            ' For Double denominators, the check compares exactly: -0.0 counts as zero, but a tiny
            ' nonzero value passes and can give a huge result. A NaN denominator is not equal to
            ' 0, so NaN is returned.
            If Denominator = 0 Then
                If ExceptionIgnored = True Then
                    Return CDbl(0)
                Else
                    Throw New DivideByZeroException()
                End If
            End If
            Return CDbl(Numerator) / Denominator
        End Function
        Public Shared Function Divide(ByVal Numerator As UShort, ByVal Denominator As Double, Optional ByVal ExceptionIgnored As Boolean = True) As Double
            If Denominator = 0 Then
                If ExceptionIgnored = True Then
                    Return CDbl(0)
                Else
                    Throw New DivideByZeroException()
                End If
            End If
            Return CDbl(Numerator) / Denominator
        End Function
        Public Shared Function Divide(ByVal Numerator As Integer, ByVal Denominator As Double, Optional ByVal ExceptionIgnored As Boolean = True) As Double
            If Denominator = 0 Then
                If ExceptionIgnored = True Then
                    Return CDbl(0)
                Else
                    Throw New DivideByZeroException()
                End If
            End If
            Return CDbl(Numerator) / Denominator
        End Function
        Public Shared Function Divide(ByVal Numerator As UInteger, ByVal Denominator As Double, Optional ByVal ExceptionIgnored As Boolean = True) As Double
            If Denominator = 0 Then
                If ExceptionIgnored = True Then
                    Return CDbl(0)
                Else
                    Throw New DivideByZeroException()
                End If
            End If
            Return CDbl(Numerator) / Denominator
        End Function
        Public Shared Function Divide(ByVal Numerator As Double, ByVal Denominator As Double, Optional ByVal ExceptionIgnored As Boolean = True) As Double
            ' Double by Double with the same zero guard; this overload gets calls whose argument
            ' types match no narrower overload exactly.
            If Denominator = 0 Then
                If ExceptionIgnored = True Then
                    Return CDbl(0)
                Else
                    Throw New DivideByZeroException()
                End If
            End If
            Return Numerator / Denominator
        End Function

#End Region

#Region "每隔几个字符插入一个字符(例如一个空格)"

        ''' <summary>
        ''' Null or empty s and a num of zero or less are returned unchanged, including Nothing;
        ''' with ExceptionIgnored False, each case throws its own exception type instead. When the
        ''' length is an exact multiple of num, no separator is added at the end: "ABCD" with 2
        ''' gives "AB CD".
        ''' </summary>
        Public Shared Function Separate(ByVal s As String, ByVal Separator As String, ByVal num As Integer, Optional ByVal ExceptionIgnored As Boolean = True) As String
            If String.IsNullOrEmpty(s) Then
                If ExceptionIgnored Then
                    Return s
                Else
                    Throw New NullReferenceException()
                End If
            ElseIf num = 0 Then
                If ExceptionIgnored Then
                    Return s
                Else
                    Throw New DivideByZeroException()
                End If
            ElseIf num < 0 Then
                If ExceptionIgnored Then
                    Return s
                Else
                    Throw New ArgumentOutOfRangeException()
                End If
            End If

            ' The loop count is fixed when the loop starts, so the inserted separators add no
            ' iterations. Adding i * Separator.Length skips the separators already placed. For
            ' example, "ABCDEFG" with " " and 2 gives "AB CD EF G".
            For i As Integer = 0 To ((s.Length - 1) \ num) - 1
                s = s.Insert(num * (i + 1) + i * Separator.Length, Separator)
            Next
            Return s
        End Function

#End Region

#Region "按FullScaleValue比例换算"

        Public Shared Function WithFullScaleValue(ByVal Dec As Short, ByVal Fsv As Short, Optional ByVal ExceptionIgnored As Boolean = True) As Double
            If Fsv < 0 Then
                If ExceptionIgnored Then
                    Return 0
                Else
                    Throw New ArgumentOutOfRangeException()
                End If
            End If

            ' Scales a raw count so that Short.MaxValue (32767) maps to Fsv. For example, Dec
            ' 16384 with Fsv 100 gives about 50.0015. An Fsv of 0 gives 0, and a negative Dec
            ' gives a negative result.
            Return CDbl(Dec) * CDbl(Fsv) / CDbl(Short.MaxValue)
        End Function

#End Region

#Region "涉及角度与震幅的转换"

        ''' <summary>
        ''' 根据R（有功）与Q（无功）的值，以及FullScaleValue（满量程），计算震幅；
        ''' </summary>
        ''' <param name="R"></param>
        ''' <param name="Q"></param>
        ''' <param name="fsv"></param>
        ''' <remarks>震幅 A = 2*sqrt(R^2+Q^2)   [Hz]</remarks>
        Public Shared Function Vibration(ByVal R As Short, ByVal Q As Short, ByVal fsv As Short) As Double
            ' A negative full scale returns 0 and cannot throw, unlike WithFullScaleValue.
            If fsv < 0 Then
                Return 0
            End If

            ' The squares are taken in Double, so R and Q near ±32767 do not overflow. For
            ' example, R 3000, Q 4000 and fsv 32767 give 2 * 5000 = 10000.
            Return 2 * Math.Sqrt(Math.Pow(CDbl(R), 2) + Math.Pow(CDbl(Q), 2)) * CDbl(fsv) / CDbl(Short.MaxValue)
        End Function
        Public Shared Function Vibration(ByVal HexR As String, ByVal HexQ As String, ByVal fsv As Short) As Double
            ' Each part must be 1 to 4 hex digits. Empty, too long or unparsable text returns 0,
            ' the same as a real zero amplitude.
            If String.IsNullOrEmpty(HexR) OrElse HexR.Length > 4 Then
                Return 0
            ElseIf String.IsNullOrEmpty(HexQ) OrElse HexQ.Length > 4 Then
                Return 0
            Else
                Dim R As Short = 0
                ' The parse reads the bit pattern as signed, so "FFFF" is -1 and "8000" is -32768
                ' before the values are passed on.
                If Short.TryParse(HexR, Globalization.NumberStyles.HexNumber, Nothing, R) = False Then
                    Return 0
                Else
                    Dim Q As Short = 0
                    If Short.TryParse(HexQ, Globalization.NumberStyles.HexNumber, Nothing, Q) = False Then
                        Return 0
                    Else
                        Return Conversion.Vibration(R, Q, fsv)
                    End If
                End If
            End If
        End Function


        Public Shared Function Angle(ByVal VibR As Short, ByVal VibQ As Short, Optional ByVal Is360 As Boolean = False) As Double
            Dim r As Double = CDbl(VibR)
            Dim g As Double = CDbl(VibQ)

            ' The result lies in (-180, 180] degrees, measured from the R axis toward Q. Is360
            ' maps it to [0, 360). For example, R -1 and Q -1 give 45 - 180 = -135, or 225 with
            ' Is360.
            Return ToDegree(ToRadian(r, g), Is360)
        End Function

        Public Shared Function Angle(ByVal VibR As Short, ByVal VibQ As Short, ByVal Fsv As Short) As Double
            ' A negative Fsv returns 0, which cannot be told apart from a real angle of 0.
            If Fsv < 0 Then
                Return 0
            End If
            ' Scaling both parts by the same positive factor does not change the angle. With Fsv
            ' 0, both become 0, and ToRadian returns π/2, so the result is 90.
            Dim r As Double = CDbl(VibR) * CDbl(Fsv) / CDbl(Short.MaxValue)
            Dim g As Double = CDbl(VibQ) * CDbl(Fsv) / CDbl(Short.MaxValue)

            Return ToDegree(ToRadian(r, g), False)
        End Function
        Public Shared Function Angle(ByVal HexR As String, ByVal HexQ As String, ByVal Fsv As Short) As Double
            ' Same hex checks and signed parse as Vibration(String, String, Short). Any failure
            ' returns 0 degrees.
            If String.IsNullOrEmpty(HexR) OrElse HexR.Length > 4 Then
                Return 0
            ElseIf String.IsNullOrEmpty(HexQ) OrElse HexQ.Length > 4 Then
                Return 0
            Else
                Dim R As Short = 0
                If Short.TryParse(HexR, Globalization.NumberStyles.HexNumber, Nothing, R) = False Then
                    Return 0
                Else
                    Dim Q As Short = 0
                    If Short.TryParse(HexQ, Globalization.NumberStyles.HexNumber, Nothing, Q) = False Then
                        Return 0
                    Else
                        Return Conversion.Angle(R, Q, Fsv)
                    End If
                End If
            End If
        End Function

        ' 弧度化角度
        Private Shared Function ToDegree(ByVal rad As Double, Optional ByVal Is360 As Boolean = False) As Double
            Dim dbTemp As Double = rad * (180 / Math.PI)
            If Is360 = True Then
                ' ToRadian never returns less than -π, so one addition of 360 is enough to reach
                ' [0, 360).
                If dbTemp < 0 Then dbTemp += 360
            End If
            Return dbTemp
        End Function

        ' 根据Vibration的S值求得其角度的弧度值
        Private Shared Function ToRadian(ByVal r As Double, ByVal q As Double) As Double
            Dim dAngle As Double = 0
            ' This is a four-quadrant arctangent built from Atan. Atan alone covers only (-π/2,
            ' π/2), so for negative r the result is moved by ±π.
            Select Case r
                ' On the Q axis, the sign of q picks ±π/2. r = 0 with q = 0 also gives +π/2, so a
                ' zero vector reads as 90 degrees.
                Case 0
                    If q < 0 Then
                        dAngle = -Math.PI / 2
                    Else
                        dAngle = Math.PI / 2
                    End If
                ' Left half-plane: q < 0 moves the angle into (-π, -π/2), and q ≥ 0 moves it into
                ' (π/2, π]. R -1 with Q 0 gives exactly π.
                Case Is < 0
                    If q < 0 Then
                        dAngle = Math.Atan(q / r) - Math.PI
                    Else
                        dAngle = Math.Atan(q / r) + Math.PI
                    End If
                Case Else
                    ' Right half-plane: Atan(q / r) is already correct.
                    dAngle = Math.Atan(q / r)
            End Select
            Return dAngle
        End Function

#End Region

#Region "QnFormat格式计算"

        Public Shared Function QnFormat(ByVal Dec As Short, ByVal Power As Integer) As Double
            ' Qn fixed-point: the value is Dec divided by 2^Power, so Dec 16384 with Power 15
            ' gives 0.5.
            Return CDbl(Dec) / Math.Pow(2, CDbl(Power))
        End Function

        Public Shared Function PercentToQnFromat(ByVal value As Double, ByVal Power As Integer) As Int16
            ' value is a percentage. Subtracting 1 before the \ 100 keeps 100 percent with Power
            ' 15 inside Short: 100 * 32768 - 1 = 3276799, and \ 100 gives 32767; without the
            ' subtraction, CShort would receive 32768 and throw OverflowException. For example, 50
            ' gives 16383. Results outside the Short range still throw.
            Return CShort(CLng(value * Math.Pow(2, CDbl(Power)) - 1) \ 100L)
        End Function

#End Region

        ' 安培转换为16进制
        Public Shared Function AmpareToHex(ByVal Ampare As Short, ByVal FullScaleValue As Short) As String
            Dim Result As Short = 0
            Dim Temp As Integer = 0

            ' Maps Ampare so that FullScaleValue corresponds to 32767, in Integer arithmetic so
            ' that the product cannot overflow Short. Ampare must lie within ±FullScaleValue, or
            ' CShort throws. A FullScaleValue of 0 throws DivideByZeroException, and Math.Abs
            ' throws on Short.MinValue.
            If Ampare < 0 Then
                Temp = (CInt(Short.MaxValue) * CInt(Math.Abs(Ampare))) \ CInt(FullScaleValue)
                Result = CShort(-Temp)
            Else
                Temp = (CInt(Short.MaxValue) * CInt(Ampare)) \ CInt(FullScaleValue)
                Result = CShort(Temp)
            End If

            ' Hex of a Short gives a 4-digit two's-complement form for negatives, and PadLeft
            ' fills short positives. For example, 50 with FullScaleValue 100 gives 16383, which is
            ' "3FFF", and -50 gives "C001".
            Return Hex(Result).PadLeft(4, "0"c)
        End Function

    End Class

End Namespace

#End Region
