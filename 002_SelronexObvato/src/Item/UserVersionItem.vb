' 16-bit value read as a version number, with an optional prefix. Its first four hex digits split
' into a two-digit upper part, a one-digit lower part and a one-digit revision, each shown in
' decimal.
Option Strict On
Imports System.Globalization

Namespace Item
<Serializable()> _
Public Class UserVersionItem
    Inherits Int16Item

    Private _Prefix As String

    Public Sub New(Optional ByVal PreFix As String = Nothing)
        MyBase.New(1)
        Initialize(PreFix)
    End Sub

    Public Overloads ReadOnly Property Version(Optional ByVal WithRevision As Boolean = False) As String
        Get
            Dim UpperMinor As Byte = 0
            Dim LowerMinor As Byte = 0
            Dim Revision As Byte = 0
            ' Hex shorter than four characters gives "0.0". A part that fails to parse counts as
            ' 0, because TryParse writes 0 on failure. For hex "0A23" the result is "10.2", or
            ' "10.2.3" with the revision.
            If Not Hex Is Nothing AndAlso Hex.Length >= 4 Then
                Byte.TryParse(Hex.Substring(0, 2), NumberStyles.HexNumber, Nothing, UpperMinor)
                Byte.TryParse(Hex.Substring(2, 1), NumberStyles.HexNumber, Nothing, LowerMinor)
                Byte.TryParse(Hex.Substring(3, 1), NumberStyles.HexNumber, Nothing, Revision)
            End If
            If WithRevision = True Then
                Return String.Format("{0}.{1}.{2}", UpperMinor, LowerMinor, Revision)
            Else
                Return String.Format("{0}.{1}", UpperMinor, LowerMinor)
            End If
        End Get
    End Property

    Public ReadOnly Property VersionWithPrefix(Optional ByVal WithRevision As Boolean = False) As String
        Get
            Return _Prefix + Version(WithRevision)
        End Get
    End Property

    Public Overloads Sub Initialize(Optional ByVal PreFix As String = Nothing)
        ' The base Initialize clears the hex and text but keeps denominator 1. An empty prefix and
        ' Nothing both become String.Empty.
        MyBase.Initialize()
        If PreFix Is Nothing OrElse PreFix.Length = 0 Then
            _Prefix = String.Empty
        Else
            _Prefix = PreFix
        End If
    End Sub
End Class
End Namespace
