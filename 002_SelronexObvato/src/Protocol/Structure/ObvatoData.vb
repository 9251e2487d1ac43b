' Holds serial port settings and accel/brake timing as typed protocol items. ComPortConfig exposes
' six Int16Item settings. ComPortConfigFull carries a wider byte-oriented set that SetReadAnswer
' fills by slicing a reply of at least 32 characters into fixed-width fields, and it attaches
' decoded text from the Defined tables to several of those fields. Its copy constructor builds a
' second instance item by item. AccelBrakeTimeSub pairs a seconds value with two minute counters
' and formats the seconds as minutes and seconds.
Namespace Protocol.Structure
''' <summary>
''' Exposes its six settings only through read-only properties. Callers change values inside the
''' items, while the item objects themselves are replaced only by Initialize.
''' </summary>
Public Class ComPortConfig
    Private _BaudRate As Global.Selronex.Obvato.Item.Int16Item
    Public ReadOnly Property BaudRate() As Global.Selronex.Obvato.Item.Int16Item
        Get
            Return _BaudRate
        End Get
    End Property
    Private _BitLength As Global.Selronex.Obvato.Item.Int16Item
    Public ReadOnly Property BitLength() As Global.Selronex.Obvato.Item.Int16Item
        Get
            Return _BitLength
        End Get
    End Property
    Private _StopBit As Global.Selronex.Obvato.Item.Int16Item
    Public ReadOnly Property StopBit() As Global.Selronex.Obvato.Item.Int16Item
        Get
            Return _StopBit
        End Get
    End Property
    Private _Parity As Global.Selronex.Obvato.Item.Int16Item
    Public ReadOnly Property Parity() As Global.Selronex.Obvato.Item.Int16Item
        Get
            Return _Parity
        End Get
    End Property
    Private _DriverType As Global.Selronex.Obvato.Item.Int16Item
    Public ReadOnly Property DriverType() As Global.Selronex.Obvato.Item.Int16Item
        Get
            Return _DriverType
        End Get
    End Property
    Private _RS485Id As Global.Selronex.Obvato.Item.Int16Item
    Public ReadOnly Property RS485Id() As Global.Selronex.Obvato.Item.Int16Item
        Get
            Return _RS485Id
        End Get
    End Property
    Public Sub New()
        Initialize()
    End Sub
    ''' <summary>
    ''' Called from the constructor and callable again later. It swaps in new items, so references
    ''' taken earlier from the properties stay on the old items.
    ''' </summary>
    Public Sub Initialize()
        _BaudRate = New Global.Selronex.Obvato.Item.Int16Item(1)
        _BitLength = New Global.Selronex.Obvato.Item.Int16Item(1)
        _StopBit = New Global.Selronex.Obvato.Item.Int16Item(1)
        _Parity = New Global.Selronex.Obvato.Item.Int16Item(1)
        _DriverType = New Global.Selronex.Obvato.Item.Int16Item(1)
        _RS485Id = New Global.Selronex.Obvato.Item.Int16Item(1)
    End Sub
End Class

''' <summary>
''' Unlike ComPortConfig, every item here has a setter. All settings are ByteItem except Timeout,
''' which is an Int16Item; this matches the two-character and four-character slices that
''' SetReadAnswer takes.
''' </summary>
Public Class ComPortConfigFull
    Private _DrvConf As Global.Selronex.Obvato.Item.ByteItem
    Public Property DriverConfig() As Global.Selronex.Obvato.Item.ByteItem
        Get
            Return _DrvConf
        End Get
        Set(ByVal value As Global.Selronex.Obvato.Item.ByteItem)
            _DrvConf = value
        End Set
    End Property
    Private _PortConf As Global.Selronex.Obvato.Item.ByteItem
    Public Property PortConfig() As Global.Selronex.Obvato.Item.ByteItem
        Get
            Return _PortConf
        End Get
        Set(ByVal value As Global.Selronex.Obvato.Item.ByteItem)
            _PortConf = value
        End Set
    End Property
    Private _Timeout As Global.Selronex.Obvato.Item.Int16Item
    Public Property Timeout() As Global.Selronex.Obvato.Item.Int16Item
        Get
            Return _Timeout
        End Get
        Set(ByVal value As Global.Selronex.Obvato.Item.Int16Item)
            _Timeout = value
        End Set
    End Property
    Private _BaudRate As Global.Selronex.Obvato.Item.ByteItem
    Public Property BaudRate() As Global.Selronex.Obvato.Item.ByteItem
        Get
            Return _BaudRate
        End Get
        Set(ByVal value As Global.Selronex.Obvato.Item.ByteItem)
            _BaudRate = value
        End Set
    End Property
    Private _BitLength As Global.Selronex.Obvato.Item.ByteItem
    Public Property BitLength() As Global.Selronex.Obvato.Item.ByteItem
        Get
            Return _BitLength
        End Get
        Set(ByVal value As Global.Selronex.Obvato.Item.ByteItem)
            _BitLength = value
        End Set
    End Property
    Private _StopBit As Global.Selronex.Obvato.Item.ByteItem
    Public Property StopBit() As Global.Selronex.Obvato.Item.ByteItem
        Get
            Return _StopBit
        End Get
        Set(ByVal value As Global.Selronex.Obvato.Item.ByteItem)
            _StopBit = value
        End Set
    End Property
    Private _Parity As Global.Selronex.Obvato.Item.ByteItem
    Public Property Parity() As Global.Selronex.Obvato.Item.ByteItem
        Get
            Return _Parity
        End Get
        Set(ByVal value As Global.Selronex.Obvato.Item.ByteItem)
            _Parity = value
        End Set
    End Property
    Private _DrvType As Global.Selronex.Obvato.Item.ByteItem
    Public Property DriverType() As Global.Selronex.Obvato.Item.ByteItem
        Get
            Return _DrvType
        End Get
        Set(ByVal value As Global.Selronex.Obvato.Item.ByteItem)
            _DrvType = value
        End Set
    End Property
    Private _RS485Id As Global.Selronex.Obvato.Item.ByteItem
    Public Property RS485Id() As Global.Selronex.Obvato.Item.ByteItem
        Get
            Return _RS485Id
        End Get
        Set(ByVal value As Global.Selronex.Obvato.Item.ByteItem)
            _RS485Id = value
        End Set
    End Property
    Private _Terminator As Global.Selronex.Obvato.Item.ByteItem
    Public Property Terminator() As Global.Selronex.Obvato.Item.ByteItem
        Get
            Return _Terminator
        End Get
        Set(ByVal value As Global.Selronex.Obvato.Item.ByteItem)
            _Terminator = value
        End Set
    End Property
    Private _ProfiAddr As Global.Selronex.Obvato.Item.ByteItem
    Public Property ProfibusAdddress() As Global.Selronex.Obvato.Item.ByteItem
        Get
            Return _ProfiAddr
        End Get
        Set(ByVal value As Global.Selronex.Obvato.Item.ByteItem)
            _ProfiAddr = value
        End Set
    End Property
    ''' <summary>
    ''' Holds the last eight characters of the 32-character reply as raw text, with no parsing.
    ''' </summary>
    Private _Reserved As String
    Public Property Reserved() As String
        Get
            Return _Reserved
        End Get
        Set(ByVal value As String)
            _Reserved = value
        End Set
    End Property
    ''' <summary>
    ''' Only SetReadAnswer and the copy constructor assign this; Initialize leaves it as it was.
    ''' </summary>
    Private _ReadString As String
    Public ReadOnly Property ReadString() As String
        Get
            Return _ReadString
        End Get
    End Property
    Public Sub New()
        Initialize()
    End Sub
    ''' <summary>
    ''' Builds a new item for each field from the matching item of CopySource instead of sharing the
    ''' object, so the two instances never hold the same item objects. The strings are taken as they
    ''' are. Initialize is not called, because every field is assigned here.
    ''' </summary>
    Public Sub New(ByVal CopySource As ComPortConfigFull)
        With CopySource
            _DrvConf = New Global.Selronex.Obvato.Item.ByteItem(.DriverConfig)
            _PortConf = New Global.Selronex.Obvato.Item.ByteItem(.PortConfig)
            _Timeout = New Global.Selronex.Obvato.Item.Int16Item(.Timeout)
            _BaudRate = New Global.Selronex.Obvato.Item.ByteItem(.BaudRate)
            _BitLength = New Global.Selronex.Obvato.Item.ByteItem(.BitLength)
            _StopBit = New Global.Selronex.Obvato.Item.ByteItem(.StopBit)
            _Parity = New Global.Selronex.Obvato.Item.ByteItem(.Parity)
            _DrvType = New Global.Selronex.Obvato.Item.ByteItem(.DriverType)
            _RS485Id = New Global.Selronex.Obvato.Item.ByteItem(.RS485Id)
            _Terminator = New Global.Selronex.Obvato.Item.ByteItem(.Terminator)
            _ProfiAddr = New Global.Selronex.Obvato.Item.ByteItem(.ProfibusAdddress)
            _Reserved = .Reserved
            _ReadString = .ReadString
        End With
    End Sub
    ''' <summary>
    ''' Replaces every item with a fresh one and empties Reserved. ReadString keeps whatever the
    ''' last reply or copy left in it.
    ''' </summary>
    Public Sub Initialize()
        _DrvConf = New Global.Selronex.Obvato.Item.ByteItem(1)
        _PortConf = New Global.Selronex.Obvato.Item.ByteItem(1)
        _Timeout = New Global.Selronex.Obvato.Item.Int16Item(1)
        _BaudRate = New Global.Selronex.Obvato.Item.ByteItem(1)
        _BitLength = New Global.Selronex.Obvato.Item.ByteItem(1)
        _StopBit = New Global.Selronex.Obvato.Item.ByteItem(1)
        _Parity = New Global.Selronex.Obvato.Item.ByteItem(1)
        _DrvType = New Global.Selronex.Obvato.Item.ByteItem(1)
        _RS485Id = New Global.Selronex.Obvato.Item.ByteItem(1)
        _Terminator = New Global.Selronex.Obvato.Item.ByteItem(1)
        _ProfiAddr = New Global.Selronex.Obvato.Item.ByteItem(1)
        _Reserved = String.Empty
    End Sub
    ''' <summary>
    ''' Returns False and changes nothing when s is Nothing or shorter than 32 characters. Otherwise
    ''' it stores s in ReadString and reads twelve fields left to right, with Point as the running
    ''' offset. Each byte item takes 2 characters, Timeout takes 4 and Reserved takes 8, for exactly
    ''' 32, so any characters past 32 are ignored but still kept in ReadString.
    ''' </summary>
    Public Function SetReadAnswer(ByVal s As String) As Boolean
        If (s = Nothing OrElse s.Length < 32) Then Return False
        Dim Point As Integer = 0
        _ReadString = s
        _DrvConf.Set(s.Substring(Point, 2), True) : Point = Point + 2
        _PortConf.Set(s.Substring(Point, 2), True) : Point = Point + 2
        ' Timeout spans offsets 4 to 7, which is why BaudRate starts at 8 rather than 6.
        _Timeout.Set(s.Substring(Point, 4), True) : Point = Point + 4
        With _BaudRate
            .Set(s.Substring(Point, 2), True)
            ' ConvertedText is derived from the item's Unsigned value, so it must come after Set
            ' on the same item, or it would decode the old value.
            .ConvertedText = Global.Selronex.Obvato.Defined.BaudRate.Decode(.Unsigned)
        End With : Point = Point + 2
        With _BitLength
            .Set(s.Substring(Point, 2), True)
            .ConvertedText = Global.Selronex.Obvato.Defined.DataLength.Decode(.Unsigned)
        End With : Point = Point + 2
        With _StopBit
            .Set(s.Substring(Point, 2), True)
            .ConvertedText = Global.Selronex.Obvato.Defined.StopBit.Decode(.Unsigned)
        End With : Point = Point + 2
        With _Parity
            .Set(s.Substring(Point, 2), True)
            .ConvertedText = Global.Selronex.Obvato.Defined.Parity.Decode(.Unsigned)
        End With : Point = Point + 2
        With _DrvType
            .Set(s.Substring(Point, 2), True)
            ' DriverType and Terminator pass an extra argument to Decode; the other decoded fields
            ' pass only the value.
            .ConvertedText = Global.Selronex.Obvato.Defined.DriverType.Decode(.Unsigned, 0)
        End With : Point = Point + 2
        _RS485Id.Set(s.Substring(Point, 2), True) : Point = Point + 2
        With _Terminator
            .Set(s.Substring(Point, 2), True)
            .ConvertedText = Global.Selronex.Obvato.Defined.EnableActive.Decode(.Unsigned, 1)
        End With : Point = Point + 2
        ' ProfibusAdddress sits at offsets 22 and 23, and Reserved takes the remaining offsets 24
        ' to 31.
        _ProfiAddr.Set(s.Substring(Point, 2), True) : Point = Point + 2
        _Reserved = s.Substring(Point, 8) : Point = Point + 8
        ' True only means the length check passed and all slices were handed to the items; Point
        ' is not used after the last field.
        Return True
    End Function
End Class

''' <summary>
''' Holds a seconds count plus pump and controller minute counters. Only the seconds value is
''' formatted here.
''' </summary>
Public Class AccelBrakeTimeSub
    Private _Sec As Global.Selronex.Obvato.Item.Int16Item
    Public ReadOnly Property Sec() As Global.Selronex.Obvato.Item.Int16Item
        Get
            Return _Sec
        End Get
    End Property
    ''' <summary>
    ''' Splits the unsigned seconds with integer division, padding minutes to four places and
    ''' seconds to two. For example, 125 seconds gives 2 and 5, shown as "   2m  5s".
    ''' </summary>
    Public ReadOnly Property MinSec() As String
        Get
            Dim Min As Integer = _Sec.Unsigned \ 60
            Dim ss As Integer = _Sec.Unsigned Mod 60
            Return String.Format("{0}m {1}s", Min.ToString.PadLeft(4), ss.ToString.PadLeft(2))
        End Get
    End Property
    Private _PumpMin As Global.Selronex.Obvato.Item.MinuteItem
    Public ReadOnly Property PumpMinuteConter() As Global.Selronex.Obvato.Item.MinuteItem
        Get
            Return _PumpMin
        End Get
    End Property

    Private _CtrlMin As Global.Selronex.Obvato.Item.MinuteItem
    Public ReadOnly Property CtrlMinuteConter() As Global.Selronex.Obvato.Item.MinuteItem
        Get
            Return _CtrlMin
        End Get
    End Property

    Public Sub New()
        Initialize()
    End Sub
    ''' <summary>
    ''' Creates the seconds item and both minute counters anew, so references held from earlier
    ''' reads no longer match this object.
    ''' </summary>
    Public Sub Initialize()
        _Sec = New Global.Selronex.Obvato.Item.Int16Item(1)
        _PumpMin = New Global.Selronex.Obvato.Item.MinuteItem
        _CtrlMin = New Global.Selronex.Obvato.Item.MinuteItem
    End Sub
End Class

End Namespace
