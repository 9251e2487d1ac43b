' Signed 16-bit value paired with an exponent. Both are passed to Conversion.QnFormat to produce
' Conv. Initialize turns a negative exponent into 0, but the Exponent setter stores any value as
' given.
Option Strict On
Imports Selronex.Obvato.Common

Namespace Item
<Serializable()> _
Public Class QnFormatItem
    Inherits Int16Item
    Private _exponent As Int32

    Public Sub New(Optional ByVal Exponent As Int32 = 15I)
        MyBase.New(1I)
        Initialize(Exponent)
    End Sub
    Public Property Exponent() As Int32
        Get
            Return _exponent
        End Get
        Set(ByVal value As Int32)
            _exponent = value
        End Set
    End Property

    Public ReadOnly Property Conv() As Double
        Get
            Return Common.Conversion.QnFormat(MyBase.Signed, _exponent)
        End Get
    End Property

    Public Overloads Sub Initialize(Optional ByVal Exponent As Int32 = 0I)
        ' The base Initialize, with its default of 0, clears the hex and text and keeps
        ' denominator 1 from the constructor.
        MyBase.Initialize()
        If Exponent < 0I Then
            Exponent = 0
        End If
        _exponent = Exponent
    End Sub
End Class
End Namespace
