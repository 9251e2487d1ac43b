' Holds one byte as a hex string and works out the binary, signed, unsigned and divided readings
' from it on every read. Only three things are stored: the hex, a denominator and a text set by
' callers. The Set overloads rebuild the hex through Conversion.ToHex with two digits. Initialize
' clears the hex and the text, so readings taken before any Set work on an empty string.
Option Strict On
Imports Selronex.Obvato.Common

Namespace Item
<Serializable()> _
Public Class ByteItem
    Private _Denominator As Double
    Private _Hex As String
    Private _Text As String
    Public Sub New(Optional ByVal Denominator As Double = 1I)
        Initialize(Denominator)
    End Sub

    ''' <summary>
    ''' CopySource must not be Nothing. Its text is copied as it stands, not worked out again from
    ''' the hex.
    ''' </summary>
    Public Sub New(ByVal CopySource As ByteItem)
        _Denominator = CopySource.Denominator
        _Hex = CStr(CopySource.Hex)
        _Text = CopySource.ConvertedText
    End Sub

#Region "Property"
    ''' <summary>
    ''' Free text set by callers. Nothing in this class derives it from the hex, and Initialize
    ''' clears it.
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
            ' A zero divisor is ignored, so the stored one stays in use.
            If Value <> 0I Then
                _Denominator = Value
            End If
        End Set
    End Property
    Public Overridable ReadOnly Property Bin() As String
        Get
            Return Common.Conversion.ToBin(_Hex, 8, True)
        End Get
    End Property
    Public Overridable ReadOnly Property BinWithSpace() As String
        Get
            ' The bit string from ToBin, with width 8, is passed to Conversion.Separate with one
            ' space and a group size of 4.
            Return Common.Conversion.Separate(Common.Conversion.ToBin(_Hex, 8, True), Space(1), 4, True)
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
    Public Overridable ReadOnly Property Signed() As SByte
        Get
            Return Common.Conversion.HexToSByte(_Hex, True)
        End Get
    End Property
    Public Overridable ReadOnly Property Unsigned() As Byte
        Get
            Return Common.Conversion.HexToByte(_Hex, True)
        End Get
    End Property
    ''' <summary>
    ''' Signed and Unsigned convert the same stored hex to SByte and Byte. The Divided readings pass
    ''' those results and the denominator to Conversion.Divide.
    ''' </summary>
    Public Overridable ReadOnly Property SignedDivided() As Double
        Get
            Return Common.Conversion.Divide(Common.Conversion.HexToSByte(_Hex, True), _Denominator, True)
        End Get
    End Property
    Public Overridable ReadOnly Property UnsignedDivided() As Double
        Get
            Return Common.Conversion.Divide(Common.Conversion.HexToByte(_Hex, True), _Denominator, True)
        End Get
    End Property
#End Region

#Region "Method"
    ''' <summary>
    ''' The default argument of 0 leaves the stored denominator untouched, so a plain Initialize()
    ''' resets the value but keeps the scale. Hex and text are cleared in every case.
    ''' </summary>
    Public Overridable Sub Initialize(Optional ByVal Denominator As Double = 0I)
        If Denominator <> 0I Then
            _Denominator = Denominator
        End If
        _Hex = String.Empty
        _Text = String.Empty
    End Sub

    ''' <summary>
    ''' ExceptionIgnored is forwarded to Conversion.ToHex, which decides what happens on bad input.
    ''' The numeric overloads have no such flag.
    ''' </summary>
    Public Overridable Sub [Set](ByVal Hex As String, Optional ByVal ExceptionIgnored As Boolean = True)
        _Hex = Common.Conversion.ToHex(Hex, 2, ExceptionIgnored)
    End Sub

    Public Overridable Sub [Set](ByVal Dec As SByte)
        _Hex = Common.Conversion.ToHex(Dec, 2)
    End Sub

    Public Overridable Sub [Set](ByVal Dec As Byte)
        _Hex = Common.Conversion.ToHex(Dec, 2)
    End Sub
#End Region

End Class
End Namespace
