' Holds a hex string, stored in upper case and optionally left-padded with zeros to a fixed width.
' It exposes that string as is, with a 0x prefix, and as text through Conversion.StrCodeToString.
' Initialize clears the stored hex and sets the width, and Set replaces the hex.
Option Strict On
Imports Selronex.Obvato.Common

Namespace Item
<Serializable()> _
Public Class AsciiItem
    Private _Hex As String
    Private _Length As Integer

    Public Sub New(Optional ByVal Length As Integer = 0)
        Initialize(Length)
    End Sub

#Region "Property"
    Public ReadOnly Property Hex() As String
        Get
            Return _Hex
        End Get
    End Property

    Public ReadOnly Property HexWith0x() As String
        Get
            Return String.Format("0x{0}", _Hex)
        End Get
    End Property

    ''' <summary>
    ''' The width is returned as a string, not as an Integer.
    ''' </summary>
    Public ReadOnly Property Length() As String
        Get
            Return CStr(_Length)
        End Get
    End Property

    Public ReadOnly Property Text() As String
        Get
            Return Common.Conversion.StrCodeToString(_Hex)
        End Get
    End Property
#End Region

#Region "Method"
    Public Sub Initialize(Optional ByVal Length As Integer = 0)
        _Hex = String.Empty
        ' A negative width becomes 0, which turns padding off.
        If Length < 0 Then
            _Length = 0
        Else
            _Length = Length
        End If
    End Sub

    Public Sub [Set](ByVal s As String)
        ' Nothing or an empty string is ignored, so the previous hex stays. PadLeft never
        ' shortens, so input longer than the width is kept whole; with width 4, "a" becomes
        ' "000A".
        If Not s Is Nothing AndAlso s.Length <> 0 Then
            If _Length = 0 Then
                _Hex = s.ToUpper()
            Else
                _Hex = s.ToUpper().PadLeft(_Length, "0"c)
            End If
        End If
    End Sub
#End Region


End Class
End Namespace
