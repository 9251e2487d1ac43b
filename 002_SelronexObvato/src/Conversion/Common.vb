' Converts between hex text, integers, binary text and scaled values for raw 16-bit readings. The
' HexTo* parsers share one pattern: for empty, over-long or unparsable input, ExceptionIgnored
' (default True) chooses between a fallback (0, or cutting the text to the type's digit count) and
' an exception. The ToHex and ToBin overloads go the other way and pad to a fixed digit count. In
' the full-scale methods Int16.MaxValue is the reading that equals the full-scale value, and
' WithFullScaleValue and AmpareToHex convert in opposite directions. The string overloads of
' Vibration and Angle parse hex words and hand them to the numeric overloads, which use the
' private ToRadian and ToDegree.
Imports System.Globalization

Namespace Conversion
''' <summary>
''' 公共功能
''' </summary>
Public Class Common

    ''' <summary>
    ''' 将十六进制代码转换为ASIIC码
    ''' </summary>
    Public Shared Function StrCodeToString(ByVal Code As String) As String
        ' Reads Code two characters at a time. A pair equal to 00 is dropped, a pair of two spaces
        ' ends the scan, a pair that parses as hex becomes the character with that code, and any
        ' other pair is copied as text. Example: "410042" + "43" gives "ABC", while "4142  43"
        ' gives "AB" because the blank pair stops the loop.
        Dim str, substring As String
        str = ""
        substring = ""
        Dim InterValue As Integer = 0
        Dim i As Integer = 0
        For i = 0 To Len(Code) / 2 - 1
            substring = Mid(Code, i * 2 + 1, 2)
            If substring <> "00" Then '遇到结束符
                If substring = "  " Then
                    Exit For
                ElseIf Int32.TryParse(substring, Globalization.NumberStyles.HexNumber, Nothing, InterValue) Then
                    ' Chr maps codes above 7F through the current ANSI code page, so those
                    ' characters depend on system settings.
                    str = str & Chr(InterValue)
                Else
                    ' A non-hex pair such as "G1" is kept verbatim, so the output can mix decoded
                    ' characters with raw input.
                    str = str & substring
                End If
            End If
        Next
        Return str
    End Function

    ''' <summary>
    ''' 十六进制字符串转换为SByte值
    ''' </summary>
    Public Shared Function HexToSByte(ByVal Hex As String, Optional ByVal ExceptionIgnored As Boolean = True) As SByte
        ' 0 is also returned on every ignored error, so a caller cannot tell a failed parse from
        ' the text "00".
        Dim I1Val As SByte = Convert.ToSByte(0)
        If String.IsNullOrEmpty(Hex) Then
            If ExceptionIgnored Then
                Return I1Val
            Else
                ' Empty text also throws ArgumentNullException, not only Nothing.
                Throw New ArgumentNullException
            End If

        End If

        If Hex.Length > 2 Then
            If ExceptionIgnored Then
                ' Cutting keeps the leftmost, high-order digits: "1234" becomes "12", which parses
                ' to 18.
                Hex = Hex.Substring(0, 2)
            Else
                Throw New ArgumentOutOfRangeException(Item.Text.GetException(Item.Exception.ParameterLength))
            End If
        End If

        ' With HexNumber, TryParse reads the digits as a two's-complement bit pattern, so "FF"
        ' yields -1 and "80" yields -128. On failure it leaves I1Val at 0, and the ignored path
        ' returns that value.
        If Not SByte.TryParse(Hex, Globalization.NumberStyles.HexNumber, Nothing, I1Val) Then
            If ExceptionIgnored Then
                Return I1Val
            Else
                Throw New ArgumentOutOfRangeException(Item.Text.GetException(Item.Exception.InvalidHexadecimalValue))
            End If
        Else
            Return I1Val
        End If

    End Function

    ''' <summary>
    ''' 十六进制字符串转换为Byte值
    ''' </summary>
    Public Shared Function HexToByte(ByVal Hex As String, Optional ByVal ExceptionIgnored As Boolean = True) As Byte
        ' Unsigned form of HexToSByte, so "FF" gives 255. Both exception messages come from
        ' Item.Text.GetException.
        Dim I1Val As Byte = Convert.ToByte(0)

        If String.IsNullOrEmpty(Hex) Then
            If ExceptionIgnored Then
                Return I1Val
            Else
                Throw New ArgumentNullException
            End If
        End If

        If Hex.Length > 2 Then
            If ExceptionIgnored Then
                Hex = Hex.Substring(0, 2)
            Else
                Throw New ArgumentOutOfRangeException(Item.Text.GetException(Item.Exception.ParameterLength))
            End If
        End If

        ' HexNumber accepts neither a sign nor a 0x prefix, so text like "-1" or "0x1" fails here.
        If Not Byte.TryParse(Hex, Globalization.NumberStyles.HexNumber, Nothing, I1Val) Then
            If ExceptionIgnored Then
                Return I1Val
            Else
                Throw New ArgumentOutOfRangeException(Item.Text.GetException(Item.Exception.InvalidHexadecimalValue))
            End If
        Else
            Return I1Val
        End If
    End Function

    ''' <summary>
    ''' 十六进制字符串，转换呢为Int16类型
    ''' </summary>
    Public Shared Function HexToInt16(ByVal Hex As String, Optional ByVal ExceptionIgnored As Boolean = True) As Int16
        ' Four hex digits fill 16 bits: "FFFF" yields -1 and "8000" yields -32768.
        Dim I2Val As Int16 = Convert.ToInt16(0)
        If String.IsNullOrEmpty(Hex) Then
            If ExceptionIgnored Then
                Return I2Val
            Else
                Throw New ArgumentNullException
            End If
        End If

        If Hex.Length > 4 Then
            If ExceptionIgnored Then
                ' When errors are ignored, "12345" is cut to "1234", which is 4660.
                Hex = Hex.Substring(0, 4)
            Else
                Throw New ArgumentOutOfRangeException(Item.Text.GetException(Item.Exception.ParameterLength))
            End If
        End If

        If Not Int16.TryParse(Hex, Globalization.NumberStyles.HexNumber, Nothing, I2Val) Then
            If ExceptionIgnored Then
                Return I2Val
            Else
                Throw New ArgumentOutOfRangeException(Item.Text.GetException(Item.Exception.InvalidHexadecimalValue))
            End If
        Else
            Return I2Val
        End If
    End Function

    ''' <summary>
    ''' 十六进制字符串，转换成UInt16类型
    ''' </summary>
    Public Shared Function HexToUInt16(ByVal Hex As String, Optional ByVal ExceptionIgnored As Boolean = True) As UInt16
        ' Unsigned form of HexToInt16: "FFFF" yields 65535.
        Dim UI2Val As UInt16 = Convert.ToUInt16(0)
        If String.IsNullOrEmpty(Hex) Then
            If ExceptionIgnored Then
                Return UI2Val
            Else
                Throw New ArgumentNullException
            End If
        End If

        If Hex.Length > 4 Then
            If ExceptionIgnored Then
                Hex = Hex.Substring(0, 4)
            Else
                Throw New ArgumentOutOfRangeException(Item.Text.GetException(Item.Exception.ParameterLength))
            End If
        End If

        If Not UInt16.TryParse(Hex, Globalization.NumberStyles.HexNumber, Nothing, UI2Val) Then
            If ExceptionIgnored Then
                Return UI2Val
            Else
                Throw New ArgumentOutOfRangeException(Item.Text.GetException(Item.Exception.InvalidHexadecimalValue))
            End If
        Else
            Return UI2Val
        End If
    End Function

    ''' <summary>
    ''' 十六进制字符串，转换成Int32类型
    ''' </summary>
    Public Shared Function HexToInt32(ByVal Hex As String, Optional ByVal ExceptionIgnored As Boolean = True) As Int32
        ' Eight digits fill 32 bits: "FFFFFFFF" yields -1 and "7FFFFFFF" yields Int32.MaxValue.
        Dim I4Val As Int32 = Convert.ToInt32(0)
        If String.IsNullOrEmpty(Hex) Then
            If ExceptionIgnored Then
                Return I4Val
            Else
                Throw New ArgumentNullException
            End If
        End If

        If Hex.Length > 8 Then
            If ExceptionIgnored Then
                Hex = Hex.Substring(0, 8)
            Else
                Throw New ArgumentOutOfRangeException(Item.Text.GetException(Item.Exception.ParameterLength))
            End If
        End If

        If Not Int32.TryParse(Hex, Globalization.NumberStyles.HexNumber, Nothing, I4Val) Then
            If ExceptionIgnored Then
                Return I4Val
            Else
                Throw New ArgumentOutOfRangeException(Item.Text.GetException(Item.Exception.InvalidHexadecimalValue))
            End If
        Else
            Return I4Val
        End If
    End Function

    ''' <summary>
    ''' 十六进制字符串，转换成UInt32类型
    ''' </summary>
    Public Shared Function HexToUInt32(ByVal Hex As String, Optional ByVal ExceptionIgnored As Boolean = True) As UInt32
        ' Unsigned form of HexToInt32: "FFFFFFFF" yields 4294967295.
        Dim UI4Val As UInt32 = Convert.ToUInt32(0)
        If String.IsNullOrEmpty(Hex) Then
            If ExceptionIgnored Then
                Return UI4Val
            Else
                Throw New ArgumentNullException
            End If
        End If

        If Hex.Length > 8 Then
            If ExceptionIgnored Then
                Hex = Hex.Substring(0, 8)
            Else
                Throw New ArgumentOutOfRangeException(Item.Text.GetException(Item.Exception.ParameterLength))
            End If
        End If

        If Not UInt32.TryParse(Hex, Globalization.NumberStyles.HexNumber, Nothing, UI4Val) Then
            If ExceptionIgnored Then
                Return UI4Val
            Else
                Throw New ArgumentOutOfRangeException(Item.Text.GetException(Item.Exception.InvalidHexadecimalValue))
            End If
        Else
            Return UI4Val
        End If
    End Function

    ''' <summary>
    ''' 使用Length来限制十六进制字符串，并把首字母大写
    ''' </summary>
    Public Shared Function ToHex(ByVal Hex As String, ByVal Length As Integer, Optional ByVal ExceptionIgnored As Boolean = True) As String
        ' Checks and normalizes hex text rather than converting it. The text is cut to Length,
        ' checked by parsing it as Integer, then upper-cased and left-padded with zeros. The
        ' parsed value is discarded, so the digits returned are the caller's own. For example,
        ' ("a1", 4) gives "00A1", and ("12345", 4) gives "1234" when errors are ignored.
        If String.IsNullOrEmpty(Hex) Then
            If ExceptionIgnored Then
                Return String.Empty
            Else
                Throw New ArgumentNullException
            End If
        End If

        If Hex.Length > Length Then
            If ExceptionIgnored Then
                Hex = Hex.Substring(0, Length)
            Else
                Throw New ArgumentOutOfRangeException(Item.Text.GetException(Item.Exception.ParameterLength))
            End If
        End If

        Dim tempVal As Integer = 0
        ' The check parses a 32-bit Integer, so text longer than eight digits fails here, and a
        ' Length above 8 only adds padding.
        If Not Integer.TryParse(Hex, Globalization.NumberStyles.HexNumber, Nothing, tempVal) Then
            If ExceptionIgnored Then
                Return String.Empty
            Else
                Throw New ArgumentOutOfRangeException(Item.Text.GetException(Item.Exception.InvalidHexadecimalValue))
            End If
        End If

        Return Hex.ToUpper.PadLeft(Length, "0"c)

    End Function

    ''' <summary>
    ''' 将sbyte转换为十六进制字符串
    ''' </summary>
    Public Shared Function ToHex(ByVal Dec As SByte, Optional ByVal Length As Integer = 2) As String
        ' Hex gives two's-complement digits for negative values, so -1 gives "FF". PadLeft fills
        ' short results, then Substring keeps the leftmost Length characters, so a Length below
        ' the digit count drops the low-order digits.
        Return Hex(Dec).ToUpper.PadLeft(Length, "0"c).Substring(0, Length)
    End Function

    ''' <summary>
    ''' 将Byte转换为十六进制字符串
    ''' </summary>
    Public Shared Function ToHex(ByVal Dec As Byte, Optional ByVal Length As Integer = 2) As String
        Return Hex(Dec).ToUpper.PadLeft(Length, "0"c).Substring(0, Length)
    End Function

    ''' <summary>
    ''' 将Int16转换为十六进制字符串
    ''' </summary>
    Public Shared Function ToHex(ByVal Dec As Int16, Optional ByVal Length As Integer = 4) As String
        ' Example: &H1234 with Length 2 gives "12", and -1 with the default Length of 4 gives
        ' "FFFF".
        Return Hex(Dec).ToUpper.PadLeft(Length, "0"c).Substring(0, Length)
    End Function

    ''' <summary>
    ''' 将UInt16转换为十六进制字符串
    ''' </summary>
    Public Shared Function ToHex(ByVal Dec As UInt16, Optional ByVal Length As Integer = 4) As String
        Return Hex(Dec).ToUpper.PadLeft(Length, "0"c).Substring(0, Length)
    End Function

    ''' <summary>
    ''' 将Int32转换为十六进制字符串
    ''' </summary>
    Public Shared Function ToHex(ByVal Dec As Int32, Optional ByVal Length As Integer = 8) As String
        ' -1 gives "FFFFFFFF" with the default Length of 8; a larger Length only adds leading
        ' zeros.
        Return Hex(Dec).ToUpper.PadLeft(Length, "0"c).Substring(0, Length)
    End Function

    ''' <summary>
    ''' 将UInt32转换为十六进制字符串
    ''' </summary>
    Public Shared Function ToHex(ByVal Dec As UInt32, Optional ByVal Length As Integer = 8) As String
        Return Hex(Dec).ToUpper.PadLeft(Length, "0"c).Substring(0, Length)
    End Function

    ''' <summary>
    ''' 把十六进制字符串转换为二进制
    ''' </summary>
    Public Shared Function ToBin(ByVal Hex As String, ByVal Digit As Integer, Optional ByVal ExceptionIgnored As Boolean = True) As String
        ' Parses up to eight hex digits as an Int32 and renders them in base 2, left-padded to
        ' Digit. PadLeft never shortens, so Digit is only a minimum width. Example: ("A", 8) gives
        ' "00001010", while "FFFFFFFF" parses to -1 and gives thirty-two 1s.
        If String.IsNullOrEmpty(Hex) Then
            If ExceptionIgnored Then
                Return String.Empty
            Else
                Throw New ArgumentNullException
            End If
        End If

        If Hex.Length > 8 Then
            If ExceptionIgnored Then
                Hex = Hex.Substring(0, 8)
            Else
                Throw New ArgumentException(Item.Text.GetException(Item.Exception.ParameterLength))
            End If
        End If

        'Int8, UInt8, Int16, UInt16, Int32, UInt32
        Dim tempVal As Int32 = Convert.ToInt32(0)
        If Not Int32.TryParse(Hex, Globalization.NumberStyles.HexNumber, Nothing, tempVal) Then
            If ExceptionIgnored Then
                Return String.Empty
            Else
                Throw New ArgumentOutOfRangeException(Item.Text.GetException(Item.Exception.InvalidHexadecimalValue))
            End If
        Else
            Return Convert.ToString(tempVal, 2).PadLeft(Digit, "0"c)
        End If
    End Function

    ''' <summary>
    ''' 将SByte转换为二进制字符串
    ''' </summary>
    Public Shared Function ToBin(ByVal Dec As SByte, Optional ByVal Digit As Integer = 8) As String
        ' Widening to Short sign-extends a negative value, so -1 gives sixteen 1s, more than the
        ' default 8, because PadLeft does not cut.
        Return Convert.ToString(CShort(Dec), 2).PadLeft(Digit, "0"c)
    End Function

    ''' <summary>
    ''' 将Byte转换为二进制字符串
    ''' </summary>
    Public Shared Function ToBin(ByVal Dec As Byte, Optional ByVal Digit As Integer = 8) As String
        ' Example: 5 gives "00000101".
        Return Convert.ToString(Dec, 2).PadLeft(Digit, "0"c)
    End Function

    ''' <summary>
    ''' 将Int16转换为二进制字符串
    ''' </summary>
    Public Shared Function ToBin(ByVal Dec As Int16, Optional ByVal Digit As Integer = 16) As String
        ' Negative values come out as 16-bit two's complement: -2 gives "1111111111111110".
        Return Convert.ToString(Dec, 2).PadLeft(Digit, "0"c)
    End Function

    ''' <summary>
    ''' 将UInt16转换为二进制字符串
    ''' </summary>
    Public Shared Function ToBin(ByVal Dec As UInt16, Optional ByVal Digit As Integer = 16) As String
        ' Convert.ToString has no base-2 overload for UInt16, so the value is widened to Integer
        ' and stays non-negative; 65535 gives sixteen 1s.
        Return Convert.ToString(CInt(Dec), 2).PadLeft(Digit, "0"c)
    End Function

    ''' <summary>
    ''' 将Int32转换为二进制字符串
    ''' </summary>
    Public Shared Function ToBin(ByVal Dec As Int32, Optional ByVal Digit As Integer = 32) As String
        Return Convert.ToString(Dec, 2).PadLeft(Digit, "0"c)
    End Function

    ''' <summary>
    ''' 将UInt32转换为二进制字符串
    ''' </summary>
    Public Shared Function ToBin(ByVal Dec As UInt32, Optional ByVal Digit As Integer = 32) As String
        ' Widened to Long for the same reason, so values above Int32.MaxValue print as 32 unsigned
        ' digits, not as a negative pattern.
        Return Convert.ToString(CLng(Dec), 2).PadLeft(Digit, "0"c)
    End Function

    ''' <summary>
    ''' Standard Divide Operator
    ''' </summary>
    Public Shared Function Divide(ByVal Numerator As Int16, ByVal Denominator As Int32, Optional ByVal ExceptionIgnored As Boolean = True) As Double
        ' Both operands become Double before dividing, so Divide(1, 2) gives 0.5, not an integer
        ' quotient. A zero denominator returns 0.0 or throws DivideByZeroException, chosen by
        ' ExceptionIgnored. The overloads below differ only in operand types.
        If Denominator = 0 Then
            If ExceptionIgnored Then
                Return 0.0R
            Else
                Throw New DivideByZeroException
            End If
        Else
            Return Convert.ToDouble(Numerator) / Convert.ToDouble(Denominator)
        End If
    End Function

    ''' <summary>
    ''' Standard Divide Operator
    ''' </summary>
    Public Shared Function Divide(ByVal Numerator As UInt16, ByVal Denominator As Int32, Optional ByVal ExceptionIgnored As Boolean = True) As Double
        If Denominator = 0 Then
            If ExceptionIgnored Then
                Return 0.0R
            Else
                Throw New DivideByZeroException
            End If
        Else
            Return Convert.ToDouble(Numerator) / Convert.ToDouble(Denominator)
        End If
    End Function

    ''' <summary>
    ''' Standard Divide Operator
    ''' </summary>
    Public Shared Function Divide(ByVal Numerator As Int32, ByVal Denominator As Int32, Optional ByVal ExceptionIgnored As Boolean = True) As Double
        If Denominator = 0 Then
            If ExceptionIgnored Then
                Return 0.0R
            Else
                Throw New DivideByZeroException
            End If
        Else
            Return Convert.ToDouble(Numerator) / Convert.ToDouble(Denominator)
        End If
    End Function

    ''' <summary>
    ''' Standard Divide Operator
    ''' </summary>
    Public Shared Function Divide(ByVal Numerator As UInt32, ByVal Denominator As Int32, Optional ByVal ExceptionIgnored As Boolean = True) As Double
        If Denominator = 0 Then
            If ExceptionIgnored Then
                Return 0.0R
            Else
                Throw New DivideByZeroException
            End If
        Else
            Return Convert.ToDouble(Numerator) / Convert.ToDouble(Denominator)
        End If
    End Function

    ''' <summary>
    ''' Standard Divide Operator
    ''' </summary>
    Public Shared Function Divide(ByVal Numerator As Double, ByVal Denominator As Int32, Optional ByVal ExceptionIgnored As Boolean = True) As Double
        If Denominator = 0 Then
            If ExceptionIgnored Then
                Return 0.0R
            Else
                Throw New DivideByZeroException
            End If
        Else
            Return Numerator / Convert.ToDouble(Denominator)
        End If
    End Function

    ''' <summary>
    ''' Standard Divide Operator
    ''' </summary>
    Public Shared Function Divide(ByVal Numerator As Int16, ByVal Denominator As Double, Optional ByVal ExceptionIgnored As Boolean = True) As Double
        ' The zero test is exact: -0.0 counts as zero, but a tiny nonzero denominator passes and
        ' can give a huge result or Infinity.
        If Denominator = 0 Then
            If ExceptionIgnored Then
                Return 0.0R
            Else
                Throw New DivideByZeroException
            End If
        Else
            Return Convert.ToDouble(Numerator) / Denominator
        End If
    End Function

    ''' <summary>
    ''' Standard Divide Operator
    ''' </summary>
    Public Shared Function Divide(ByVal Numerator As UInt16, ByVal Denominator As Double, Optional ByVal ExceptionIgnored As Boolean = True) As Double
        If Denominator = 0 Then
            If ExceptionIgnored Then
                Return 0.0R
            Else
                Throw New DivideByZeroException
            End If
        Else
            Return Convert.ToDouble(Numerator) / Denominator
        End If
    End Function

    ''' <summary>
    ''' Standard Divide Operator
    ''' </summary>
    Public Shared Function Divide(ByVal Numerator As Int32, ByVal Denominator As Double, Optional ByVal ExceptionIgnored As Boolean = True) As Double
        If Denominator = 0 Then
            If ExceptionIgnored Then
                Return 0.0R
            Else
                Throw New DivideByZeroException
            End If
        Else
            Return Convert.ToDouble(Numerator) / Denominator
        End If
    End Function

    ''' <summary>
    ''' Standard Divide Operator
    ''' </summary>
    Public Shared Function Divide(ByVal Numerator As UInt32, ByVal Denominator As Double, Optional ByVal ExceptionIgnored As Boolean = True) As Double
        If Denominator = 0 Then
            If ExceptionIgnored Then
                Return 0.0R
            Else
                Throw New DivideByZeroException
            End If
        Else
            Return Convert.ToDouble(Numerator) / Denominator
        End If
    End Function

    ''' <summary>
    ''' Standard Divide Operator
    ''' </summary>
    Public Shared Function Divide(ByVal Numerator As Double, ByVal Denominator As Double, Optional ByVal ExceptionIgnored As Boolean = True) As Double
        ' A NaN operand is not caught by the zero test and carries through to the result.
        If Denominator = 0 Then
            If ExceptionIgnored Then
                Return 0.0R
            Else
                Throw New DivideByZeroException
            End If
        Else
            Return Numerator / Denominator
        End If
    End Function

    ''' <summary>
    ''' 用于地址分离
    ''' </summary>
    Public Shared Function Separate(ByVal s As String, ByVal Separator As String, ByVal num As Integer, Optional ByVal ExceptionIgnored As Boolean = True) As String

        'str.Length mode num is equal to 0
        'if so than can use str.Length div num in for loop

        '分离符号不可包含数字

        If String.IsNullOrEmpty(s) Then
            ' When errors are ignored, each guard returns s unchanged, with no separators.
            ' Otherwise empty or Nothing input raises NullReferenceException.
            If ExceptionIgnored Then
                Return s
            Else
                Throw New NullReferenceException
            End If
        ElseIf num = 0 Then
            ' num is the divisor of the loop bound, so zero is rejected here, with
            ' DivideByZeroException when errors are not ignored.
            If ExceptionIgnored Then
                Return s
            Else
                Throw New DivideByZeroException
            End If
        ElseIf num < 0 Then
            ' A negative group size is rejected the same way, with ArgumentOutOfRangeException.
            If ExceptionIgnored Then
                Return s
            Else
                Throw New ArgumentOutOfRangeException
            End If
        End If


        ' The bound is evaluated once, so inserted separators do not lengthen the loop. The
        ' "+ i * Separator.Length" skips the i separators already inserted. For example, "ABCDEF"
        ' with ":" and 2 gives "AB:CD:EF", and "ABCDE" gives "AB:CD:E".
        For i As Integer = 0 To ((s.Length - 1) \ num) - 1
            s = s.Insert((num * (i + 1) + i * Separator.Length), Separator)
        Next

        ' A string no longer than num gets no separator: "AB" with num 2 gives a bound of -1, so
        ' the loop does not run.
        Return s
    End Function

    ''' <summary>
    ''' 满度值
    ''' </summary>
    Public Shared Function WithFullScaleValue(ByVal Dec As Int16, ByVal Fsv As Int16, Optional ByVal ExceptionIgnored As Boolean = True) As Double
        ' Scales a raw reading so that Int16.MaxValue equals Fsv: Dec × Fsv ÷ 32767. Example: Dec
        ' 16384 with Fsv 100 gives about 50.0015. Negative readings give negative results. A
        ' negative Fsv returns 0.0 or throws, and Fsv 0 gives 0.
        If (Fsv < 0) Then
            If ExceptionIgnored Then
                Return 0.0R
            Else
                Throw New ArgumentOutOfRangeException
            End If
        Else
            Return (Convert.ToDouble(Dec) * Convert.ToDouble(Fsv)) / Convert.ToDouble(Int16.MaxValue)
        End If
    End Function

    ''' <summary>
    ''' 当已经获取到有功和无功值时，可以使用这个来计算vibration
    ''' </summary>
    Public Shared Function Vibration(ByVal R As Int16, ByVal Q As Int16, ByVal fsv As Int16) As Double
        ' Combines the two components as 2 × √(R² + Q²), then scales by fsv ÷ 32767. Doing the
        ' work in Double keeps the squares of 16-bit values from overflowing. Example: R 3000, Q
        ' 4000 and fsv 100 give 2 × 5000 × 100 ÷ 32767 ≈ 30.52. A negative fsv returns 0.0; this
        ' overload has no exception switch.
        If (fsv < 0) Then
            Return 0.0R
        Else
            Return (2.0R * Math.Sqrt((Math.Pow(Convert.ToDouble(R), 2.0R) + Math.Pow(Convert.ToDouble(Q), 2.0R))) * Convert.ToDouble(fsv)) / Convert.ToDouble(Int16.MaxValue)
        End If
    End Function

    ''' <summary>
    ''' 直接使用字符串来计算Vibration
    ''' </summary>
    Public Shared Function Vibration(ByVal HexR As String, ByVal HexQ As String, ByVal fsv As Int16) As Double
        ' Each word must have one to four hex digits; longer text is rejected, not cut as in
        ' HexToInt16. "FFFF" reads as -1. Every failure returns 0.0, the same value as a true zero
        ' reading.
        If String.IsNullOrEmpty(HexR) OrElse HexR.Length > 4 Then
            Return 0.0R
        End If
        If String.IsNullOrEmpty(HexQ) OrElse HexQ.Length > 4 Then
            Return 0.0R
        End If

        Dim r As Int16 = 0
        If Not Int16.TryParse(HexR, Globalization.NumberStyles.HexNumber, Nothing, r) Then
            Return 0.0R
        End If

        Dim q As Int16 = 0
        If Not Int16.TryParse(HexQ, Globalization.NumberStyles.HexNumber, Nothing, q) Then
            Return 0.0R
        End If

        Return Vibration(r, q, fsv)
    End Function

    ''' <summary>
    ''' angel dependent of，使用标准的换算方法，来计算angle，不带fsv
    ''' </summary>
    Public Shared Function Angle(ByVal VibR As Int16, ByVal VibQ As Int16, Optional ByVal Is360 As Boolean = False) As Double
        ' Gives the direction of the point (R, Q) in degrees. The result is in (−180, 180], or in
        ' [0, 360) when Is360 shifts negative angles. Example: R −1 and Q −1 give −135, or 225
        ' with Is360.
        Dim r As Double = Convert.ToDouble(VibR)
        Dim q As Double = Convert.ToDouble(VibQ)
        Return ToDegree(ToRadian(r, q), Is360)
    End Function

    ''' <summary>
    ''' angel dependent of，带fsv
    ''' </summary>
    Public Shared Function Angle(ByVal VibR As Int16, ByVal VibQ As Int16, ByVal Fsv As Int16) As Double
        ' Both components are scaled by the same factor, so any positive Fsv leaves the angle
        ' unchanged. Fsv 0 turns both into zero, which ToRadian maps to 90 degrees. The result is
        ' always signed, because Is360 is passed as False.
        If (Fsv < 0) Then
            Return 0.0R
        Else
            Dim r As Double = ((Convert.ToDouble(VibR) * Convert.ToDouble(Fsv)) / Convert.ToDouble(Int16.MaxValue))
            Dim q As Double = ((Convert.ToDouble(VibQ) * Convert.ToDouble(Fsv)) / Convert.ToDouble(Int16.MaxValue))

            Return ToDegree(ToRadian(r, q), False)
        End If
    End Function

    ''' <summary>
    ''' 直接使用字符串来计算Angel
    ''' </summary>
    Public Shared Function Angle(ByVal HexR As String, ByVal HexQ As String, ByVal Fsv As Int16) As Double
        ' Parses the words as the string Vibration overload does, then calls the Fsv overload. A
        ' bad word returns 0.0, which is also a valid angle.
        If String.IsNullOrEmpty(HexR) OrElse HexR.Length > 4 Then
            Return 0.0R
        End If

        If String.IsNullOrEmpty(HexQ) OrElse HexQ.Length > 4 Then
            Return 0.0R
        End If

        Dim Ri2 As Int16 = 0
        If Not Int16.TryParse(HexR, Globalization.NumberStyles.HexNumber, Nothing, Ri2) Then
            Return 0.0R
        End If

        Dim Ri2q As Int16 = 0
        If Not Int16.TryParse(HexQ, Globalization.NumberStyles.HexNumber, Nothing, Ri2q) Then
            Return 0.0R
        End If

        Return Angle(Ri2, Ri2q, Fsv)

    End Function

    ''' <summary>
    ''' radian to degree method
    ''' </summary>
    Private Shared Function ToDegree(ByVal rad As Double, Optional ByVal Is360 As Boolean = False) As Double
        ' Example: π/2 gives 90, and −π/2 gives −90, or 270 when Is360 is set.
        Dim result As Double = (rad * (180.0R / Math.PI))
        ' Only negative results are shifted, so 180 stays 180 and the range becomes [0, 360).
        If Is360 AndAlso result < 0 Then
            result = result + 360.0R
        End If
        Return result
    End Function

    ''' <summary>
    ''' Gives the angle of (r, q) from the positive r axis, in (−π, π]. When r is 0, it skips the
    ''' division and picks ±π/2 by the sign of q; q = 0 there gives +π/2. For negative r, Atan alone
    ''' lands in the opposite half-plane, so π is added or subtracted. Example: r −1 and q 1 give
    ''' atan(−1) + π = 3π/4.
    ''' </summary>
    Private Shared Function ToRadian(ByVal r As Double, ByVal q As Double) As Double
        Select Case (r)
            Case 0.0R
                If (q < 0.0R) Then
                    Return ((-Math.PI) / 2.0R)
                Else
                    Return (Math.PI / 2.0R)
                End If
            Case Is < 0.0R
                If (q < 0.0R) Then
                    Return (Math.Atan((q / r)) - Math.PI)
                Else
                    Return (Math.Atan((q / r)) + Math.PI)
                End If
            Case Else
                Return Math.Atan(q / r)
        End Select
    End Function

    ''' <summary>
    ''' Q Format 
    ''' </summary>
    Public Shared Function QnFormat(ByVal Dec As Int16, ByVal Power As Int32) As Double
        ' Reads Dec as fixed-point with Power fractional bits: Dec ÷ 2^Power. Example: with Power
        ' 15, 16384 gives 0.5 and −32768 gives −1.0.
        Return Convert.ToDouble(Dec) / Math.Pow(2, Convert.ToDouble(Power))
    End Function

    ''' <summary>
    ''' 计算十六进制上限
    ''' </summary>
    Public Shared Function PercentToQnFromat(ByVal value As Double, ByVal Power As Int32) As Int16
        ' Turns a percentage into a Qn integer by computing value × 2^Power − 1 and
        ' integer-dividing by 100. The \ operator converts the Double to Long first and truncates
        ' the quotient. Example: 100 with Power 15 gives 3276799 \ 100 = 32767 (Int16.MaxValue),
        ' and 50 gives 16383. Results outside the Int16 range make Convert.ToInt16 throw
        ' OverflowException.
        Return Convert.ToInt16((value * Math.Pow(2, Convert.ToDouble(Power)) - 1) \ 100)
    End Function

    ''' <summary>
    ''' 使用电流值和满度值计算Hex，主要使用默认满度值
    ''' </summary>
    Public Shared Function AmpareToHex(ByVal Ampare As Int16, ByVal FullScaleValue As Int16) As String
        ' Inverse of WithFullScaleValue: 32767 × Ampare ÷ FullScaleValue, truncated, as four hex
        ' digits. The product is built in Int32 because it exceeds the Int16 range. Example: 50 of
        ' 100 gives 16383, "3FFF", and −50 gives −16383, "C001".
        Dim temp As Int16 = 0
        Dim temp_value As Int32 = 0
        If Ampare < 0 Then
            ' FullScaleValue 0 makes \ throw DivideByZeroException. A magnitude above
            ' FullScaleValue pushes temp_value past 32767, so Convert.ToInt16 throws. Math.Abs
            ' throws OverflowException for Int16.MinValue.
            temp_value = (Convert.ToInt32(Int16.MaxValue) * Convert.ToInt32(Math.Abs(Ampare))) \ Convert.ToInt32(FullScaleValue)
            temp = Convert.ToInt16(0 - temp_value)
        Else
            temp_value = (Convert.ToInt32(Int16.MaxValue) * Convert.ToInt32(Ampare)) \ Convert.ToInt32(FullScaleValue)
            temp = Convert.ToInt16(temp_value)
        End If

        ' Hex of an Int16 gives at most four upper-case digits, so PadLeft only adds leading
        ' zeros.
        Return Hex(temp).PadLeft(4, "0"c)
    End Function
End Class
End Namespace
