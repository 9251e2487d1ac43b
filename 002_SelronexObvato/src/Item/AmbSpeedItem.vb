' Speed reading that takes its value from the full-scale conversion of the base class. It is built
' with denominator 1 and full-scale value 0, and Rpm is Hz times 60, so 2.5 Hz gives 150 rpm.
Option Strict On

Namespace Item
<Serializable()> _
Public Class AmbSpeedItem
    Inherits RequiredFullScaleValueItem

    Public Sub New()
        MyBase.New(1.0, 0)
    End Sub

    Public ReadOnly Property Hz() As Double
        Get
            Return SignedConverted
        End Get
    End Property

    Public ReadOnly Property Rpm() As Double
        Get
            Return SignedConverted * 60.0
        End Get
    End Property
End Class
End Namespace
