' Holds a version code of up to six characters as upper-case text, right-aligned with spaces, and
' reads fields from fixed positions in it. Set fills the text and Initialize empties it. The field
' readers index from position 2 onward, so they need a prior Set with input that fills those
' positions.
Option Strict On
Imports System.Globalization
Imports Selronex.Obvato.Common
Imports Selronex.Obvato.Item

Namespace Item
<Serializable()> _
Public Class ServiceVersionItem
    Private _Hex As String
    Private _Prefix As String

    Public Sub New(Optional ByVal PreFix As String = Nothing)
        MyBase.New()
        Initialize(PreFix)
    End Sub

#Region "Properties"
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
    ''' Returns the same text as Hex.
    ''' </summary>
    Public ReadOnly Property Version() As String
        Get
            Return _Hex
        End Get
    End Property

    Public ReadOnly Property VersionWithPrefix() As String
        Get
            Return _Prefix + _Hex
        End Get
    End Property

    Public ReadOnly Property PumpType() As Integer
        Get
            ' The third character is parsed by CInt, so it must be a decimal digit. Spec returns
            ' the same character unparsed.
            Return CInt(_Hex.Substring(2, 1))
        End Get
    End Property

    Public ReadOnly Property Spec() As String
        Get
            Return _Hex.Substring(2, 1)
        End Get
    End Property

    Public ReadOnly Property Number() As Integer
        Get
            Dim Min As Integer = 0
            ' Characters four to six are read as hex, giving -1 if they do not parse. After
            ' Set("12ab") the text is "  12AB", Spec is "1" and Number is 0x2AB, which is 683.
            If Integer.TryParse(_Hex.Substring(3, 3), NumberStyles.HexNumber, Nothing, Min) = True Then
                Return Min
            Else
                Return (-1)
            End If
        End Get
    End Property

#End Region

#Region "Methods"
    Public Sub Initialize(Optional ByVal PreFix As String = Nothing)
        _Hex = String.Empty
        If PreFix Is Nothing OrElse PreFix.Length = 0 Then
            _Prefix = String.Empty
        Else
            _Prefix = PreFix
        End If
    End Sub

    Public Sub [Set](ByVal Hex As String)
        If Not Hex Is Nothing AndAlso Hex.Length <> 0 Then
            ' Longer input keeps its first six characters. Shorter input is padded on the left
            ' with spaces, not zeros, so its last characters land at the positions the readers
            ' use.
            If Hex.Length > 6 Then
                Hex = Hex.Substring(0, 6)
            End If
            _Hex = Hex.ToUpper().PadLeft(6, CChar(Space(1)))
        End If
    End Sub
#End Region

End Class
End Namespace
