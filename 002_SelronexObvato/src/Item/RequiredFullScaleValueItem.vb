' Scales a 16-bit value by a stored full-scale value through Conversion.WithFullScaleValue, and
' can then divide it by the denominator. The two-argument Set overloads write the hex and the
' full-scale value together. The inherited Set methods change only the hex.
Option Strict On
Imports Selronex.Obvato.Common

Namespace Item

<Serializable()> _
Public Class RequiredFullScaleValueItem
    Inherits Int16Item
    Private _Fsv As Int16
    Public Sub New(Optional ByVal Denominator As Double = 1I, Optional ByVal FullScaleValue As Int16 = 0I)
        ' MyBase.New(1) sets a nonzero divisor first, so a Denominator of 0 passed to Initialize
        ' leaves 1 in place.
        MyBase.New(1I)
        Initialize(Denominator, FullScaleValue)
    End Sub
    Public Property FullScaleValue() As Int16
        Get
            Return _Fsv
        End Get
        Set(ByVal Value As Int16)
            _Fsv = Value
        End Set
    End Property
    ''' <summary>
    ''' These are declared without Overrides, so they shadow the base properties. A caller holding
    ''' an Int16Item reference gets the unscaled division instead.
    ''' </summary>
    Public ReadOnly Property SignedDivided() As Double
        Get
            Return Common.Conversion.Divide(Me.SignedConverted, Me.Denominator, True)
        End Get
    End Property
    Public ReadOnly Property UnsignedDivided() As Double
        Get
            Return Common.Conversion.Divide(Me.UnsignedConverted, Me.Denominator, True)
        End Get
    End Property
    Public ReadOnly Property SignedConverted() As Double
        Get
            Return Common.Conversion.WithFullScaleValue(Me.Signed, _Fsv, True)
        End Get
    End Property
    Public ReadOnly Property UnsignedConverted() As Double
        Get
            ' Values above 32767 do not fit Int16, so the unsigned value is multiplied by the scaled
            ' value of one count.
            Return Me.Unsigned * Common.Conversion.WithFullScaleValue(1S, _Fsv, True)
        End Get
    End Property
    ''' <summary>
    ''' A FullScaleValue of 0, the default, resets the scale every time. The denominator differs: an
    ''' argument of 0 leaves it unchanged.
    ''' </summary>
    Public Overloads Sub Initialize(Optional ByVal Denominator As Double = 1I, Optional ByVal FullScaleValue As Int16 = 0I)
        MyBase.Initialize(Denominator)
        _Fsv = FullScaleValue
    End Sub
    Public Overloads Overridable Sub [Set](ByVal Hex As String, ByVal FullScaleValue As Int16, Optional ByVal ExceptionIgnored As Boolean = True)
        MyBase.Set(Hex, ExceptionIgnored)
        _Fsv = FullScaleValue
    End Sub
    Public Overloads Overridable Sub [Set](ByVal Dec As Int16, ByVal FullScaleValue As Int16)
        MyBase.Set(Dec)
        _Fsv = FullScaleValue
    End Sub
    Public Overloads Overridable Sub [Set](ByVal Dec As UInt16, ByVal FullScaleValue As Int16)
        MyBase.Set(Dec)
        _Fsv = FullScaleValue
    End Sub
End Class
End Namespace
