' Holds a 16-bit value as a hex string and works out the binary, signed, unsigned and divided
' readings from it on each read. Only the hex, a denominator and a caller-set text are stored.
' Initialize clears the hex and the text, the Set overloads rebuild the hex through
' Conversion.ToHex with four digits, and the copy constructor takes all three fields. The derived
' item classes build on the Overridable members here, either adding readings or hiding them.
Option Strict On
Imports Selronex.Obvato.Common

Namespace Item
<Serializable()> _
Public Class Int16Item
    Private _Denominator As Double
    Private _Hex As String
    Private _Text As String
    Public Sub New(Optional ByVal Denominator As Double = 1I)
        Initialize(Denominator)
    End Sub
    ''' <summary>
    ''' CopySource must not be Nothing. The text is copied as it stands, not recomputed from the
    ''' hex.
    ''' </summary>
    Public Sub New(ByVal CopySource As Int16Item)
        _Denominator = CopySource.Denominator
        _Hex = CStr(CopySource.Hex)
        _Text = CopySource.ConvertedText
    End Sub
    Public Overridable Property ConvertedText() As String
        Get
            Return _Text
        End Get
        Set(ByVal Value As String)
            _Text = Value
        End Set
    End Property
    Public Overridable Property Denominator() As Double
        Get
            Return _Denominator
        End Get
        Set(ByVal Value As Double)
            ' Zero is rejected without notice, so this setter never hands a zero divisor to the
            ' Divided readings.
            If Value <> 0I Then
                _Denominator = Value
            End If
        End Set
    End Property
    Public Overridable ReadOnly Property Bin() As String
        Get
            ' The hex is passed with a bit width of 16. BinWithSpace feeds the same string to
            ' Conversion.Separate to group it in fours with one space.
            Return Common.Conversion.ToBin(_Hex, 16, True)
        End Get
    End Property
    Public Overridable ReadOnly Property BinWithSpace() As String
        Get
            Return Common.Conversion.Separate(Common.Conversion.ToBin(_Hex, 16, True), Space(1), 4, True)
        End Get
    End Property
    Public Overridable ReadOnly Property Hex() As String
        Get
            Return _Hex
        End Get
    End Property
    Public Overridable ReadOnly Property HexWith0x() As String
        Get
            Return String.Format("0x{0}", _Hex)
        End Get
    End Property
    Public Overridable ReadOnly Property Signed() As Int16
        Get
            ' Signed and Unsigned convert the same stored hex to Int16 and UInt16. The Divided
            ' readings pass those results and the denominator to Conversion.Divide.
            Return Common.Conversion.HexToInt16(_Hex, True)
        End Get
    End Property
    Public Overridable ReadOnly Property Unsigned() As UInt16
        Get
            Return Common.Conversion.HexToUInt16(_Hex, True)
        End Get
    End Property
    Public Overridable ReadOnly Property SignedDivided() As Double
        Get
            Return Common.Conversion.Divide(Common.Conversion.HexToInt16(_Hex, True), _Denominator, True)
        End Get
    End Property
    Public Overridable ReadOnly Property UnsignedDivided() As Double
        Get
            Return Common.Conversion.Divide(Common.Conversion.HexToUInt16(_Hex, True), _Denominator, True)
        End Get
    End Property
    ''' <summary>
    ''' The default of 0 keeps the current denominator, so Initialize() resets the value and text
    ''' but not the scale.
    ''' </summary>
    Public Overridable Sub Initialize(Optional ByVal Denominator As Double = 0I)
        If Denominator <> 0I Then
            _Denominator = Denominator
        End If
        _Hex = String.Empty
        _Text = String.Empty
    End Sub
    ''' <summary>
    ''' ExceptionIgnored is handed to Conversion.ToHex, which decides how bad hex input is treated.
    ''' </summary>
    Public Overridable Sub [Set](ByVal Hex As String, Optional ByVal ExceptionIgnored As Boolean = True)
        _Hex = Common.Conversion.ToHex(Hex, 4, ExceptionIgnored)
    End Sub
    Public Overridable Sub [Set](ByVal Dec As Int16)
        _Hex = Common.Conversion.ToHex(Dec, 4)
    End Sub
    ''' <summary>
    ''' The Int16 and UInt16 overloads both store four hex digits. Which one runs depends on the
    ''' argument's declared type.
    ''' </summary>
    Public Overridable Sub [Set](ByVal Dec As UInt16)
        _Hex = Common.Conversion.ToHex(Dec, 4)
    End Sub
End Class
End Namespace
