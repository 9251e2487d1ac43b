' Groups a 16-bit code with two minute counters. Callers read the objects through the read-only
' properties and change their values in place. Initialize swaps in fresh instances, so any
' references taken earlier stop tracking this event.
Namespace Item
<Serializable()> _
Public Class EventItem
    Private _Code As Int16Item
    Private _PumpMin As MinuteItem
    Private _CtrlMin As MinuteItem
    Public Sub New()
        Initialize()
    End Sub
    Public ReadOnly Property Code() As Int16Item
        Get
            Return _Code
        End Get
    End Property

    Public ReadOnly Property PumpMinuteCounter() As MinuteItem
        Get
            Return _PumpMin
        End Get
    End Property

    Public ReadOnly Property CtrlMinuteCounter() As MinuteItem
        Get
            Return _CtrlMin
        End Get
    End Property

    Public Sub Initialize()
        _Code = New Int16Item()
        _PumpMin = New MinuteItem()
        _CtrlMin = New MinuteItem()
    End Sub
End Class
End Namespace
