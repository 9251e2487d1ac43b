' Minute counter on top of Int32Item with denominator 1. It reads the unsigned value as minutes
' and splits it into days, hours and minutes.
Option Strict On
Imports Selronex.Obvato.Common
Namespace Item
<Serializable()> _
Public Class MinuteItem
    Inherits Int32Item

    Public Sub New()
        MyBase.New(1)
    End Sub
    ''' <summary>
    ''' The copy takes only the hex. The text is not carried over, and the denominator is fixed at
    ''' 1.
    ''' </summary>
    Public Sub New(ByVal CopySource As MinuteItem)
        MyBase.New(1)
        [Set](CopySource.Hex)
    End Sub
    Public ReadOnly Property Day() As UInt32
        Get
            ' Day and Hour are totals, not remainders: 1500 minutes give Day 1 and Hour 25.
            Return Me.Unsigned \ 1440UI
        End Get
    End Property
    Public ReadOnly Property Hour() As UInt32
        Get
            Return Me.Unsigned \ 60UI
        End Get
    End Property
    Public ReadOnly Property Min() As UInt32
        Get
            Return Me.Unsigned
        End Get
    End Property

    '---  DayHourMin -------------------------------------------------------------------------------
    Public ReadOnly Property DayHourMin() As String
        Get
            Dim Day As String
            Dim Hour As String
            Dim Min As String

            Day = CStr(Me.Unsigned \ 1440UI)
            ' Here the hour is (minutes \ 60) Mod 24, because \ binds tighter than Mod. So 1500
            ' minutes format as "1d 01h 00m".
            Hour = CStr(Me.Unsigned \ 60UI Mod 24UI).PadLeft(2I, "0"c)
            Min = CStr(Me.Unsigned Mod 60UI).PadLeft(2I, "0"c)

            Return String.Format("{0}d {1}h {2}m", Day, Hour, Min)
        End Get
    End Property
End Class
End Namespace
