' Holds a 32-bit value as a hex string and works out binary, signed, unsigned and divided readings
' from it on every read. Only the hex, a denominator and a free text are kept. Initialize empties
' the hex and the text. The three Set overloads rebuild the hex through Conversion.ToHex with
' eight digits. MinuteItem builds on this class with the denominator fixed at 1.
Option Strict On
Imports Selronex.Obvato.Common

Namespace Item
<Serializable()> _
Public Class Int32Item
    Private _Denominator As Double
    Private _Hex As String
    Private _Text As String
    Public Sub New(Optional ByVal Denominator As Double = 1I)
        Initialize(Denominator)
    End Sub
    ''' <summary>
    ''' Text supplied by callers. It is independent of the hex, and only Initialize resets it.
    ''' </summary>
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
            ' A zero value is dropped, and the previous divisor stays.
            If Value <> 0I Then
                _Denominator = Value
            End If
        End Set
    End Property
    Public Overridable ReadOnly Property Bin() As String
        Get
            ' The bit width of 32 goes with the hex to Conversion.ToBin. BinWithSpace then splits
            ' that string into groups of 4 separated by a space.
            Return Common.Conversion.ToBin(_Hex, 32, True)
        End Get
    End Property
    Public Overridable ReadOnly Property BinWithSpace() As String
        Get
            Return Common.Conversion.Separate(Common.Conversion.ToBin(_Hex, 32, True), Space(1), 4, True)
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
    Public Overridable ReadOnly Property Signed() As Int32
        Get
            ' The same hex is read as Int32 for Signed and as UInt32 for Unsigned. Each Divided
            ' reading passes its result to Conversion.Divide with the denominator.
            Return Common.Conversion.HexToInt32(_Hex, True)
        End Get
    End Property
    Public Overridable ReadOnly Property Unsigned() As UInt32
        Get
            Return Common.Conversion.HexToUInt32(_Hex, True)
        End Get
    End Property
    Public Overridable ReadOnly Property SignedDivided() As Double
        Get
            Return Common.Conversion.Divide(Common.Conversion.HexToInt32(_Hex, True), _Denominator, True)
        End Get
    End Property
    Public Overridable ReadOnly Property UnsignedDivided() As Double
        Get
            Return Common.Conversion.Divide(Common.Conversion.HexToUInt32(_Hex, True), _Denominator, True)
        End Get
    End Property
    ''' <summary>
    ''' Passing 0, the default, leaves the denominator as it was, so only the value and the text are
    ''' reset.
    ''' </summary>
    Public Overridable Sub Initialize(Optional ByVal Denominator As Double = 0I)
        If Denominator <> 0I Then
            _Denominator = Denominator
        End If
        _Hex = String.Empty
        _Text = String.Empty
    End Sub
    ''' <summary>
    ''' The flag is passed on to Conversion.ToHex, which controls the reaction to invalid hex.
    ''' </summary>
    Public Overridable Sub [Set](ByVal Hex As String, Optional ByVal ExceptionIgnored As Boolean = True)
        _Hex = Common.Conversion.ToHex(Hex, 8, ExceptionIgnored)
    End Sub
    Public Overridable Sub [Set](ByVal Dec As Int32)
        _Hex = Common.Conversion.ToHex(Dec, 8)
    End Sub
    Public Overridable Sub [Set](ByVal Dec As UInt32)
        _Hex = Common.Conversion.ToHex(Dec, 8)
    End Sub
End Class
End Namespace
