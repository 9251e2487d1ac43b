' 16-bit speed value whose unsigned reading, divided by the denominator, is taken as Hz; rpm is
' that value times 60.
Option Strict On
Imports Selronex.Obvato.Common

Namespace Item
<Serializable()> _
Public Class SpeedItem
    Inherits Int16Item

    Public Sub New(Optional ByVal Denominator As Double = 1I)
        MyBase.New(1I)
        ' A Denominator of 0 leaves the 1 set by MyBase.New(1).
        MyBase.Initialize(Denominator)
    End Sub
    Public Sub New(ByVal CopySource As SpeedItem)
        MyBase.New(1I)
        Denominator = CopySource.Denominator
        ' The hex is run through Set again, so it is rewritten as four digits.
        [Set](CopySource.Hex)
        ConvertedText = CopySource.ConvertedText
    End Sub

    Public ReadOnly Property Hz() As Double
        Get
            Return Me.UnsignedDivided
        End Get
    End Property
    '---  RPM() ------------------------------------------------------------------------------------
    Public ReadOnly Property Rpm() As Double
        Get
            Return Me.UnsignedDivided * 60I
        End Get
    End Property
End Class
End Namespace
