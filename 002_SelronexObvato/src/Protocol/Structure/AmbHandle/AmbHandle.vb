' Defines the message layouts for a group of device handles, each a Base subclass that records its
' handle bytes in the constructor and then builds its own items through Initialize. Incoming text
' always goes through a class's Set: MyBase.Set runs first, then words are copied from WordData
' into typed items at the positions given by that class's private Item enum. Every class keeps a
' two-element status array loaded from word 0 and word 17. ReadDataSetting and WriteDataSetting
' also build outgoing text: callers fill the address, length, increment and command through the
' SetWriteParameter methods, then call MakeWriteData to rebuild WriteData. Tuning additionally
' copies its two full-scale values into its movable-range items whenever they are set or the items
' are rebuilt.
Namespace Protocol.Structure.AmbHandle
''' <summary>
''' Message on write handle &amp;HA6 whose words are status at positions 0 and 17, then low address,
''' high address, length, increment and command at positions 1 to 5; only the write handle is
''' assigned in this class.
''' </summary>
Public Class ReadDataSetting
    Inherits Base

    ''' <summary>
    ''' Two items: array index 0 is loaded from word 0 and array index 1 from word 17, so array
    ''' index and word position differ for the second one.
    ''' </summary>
    Private _Status() As Obvato.Item.Int16Item
    Private _AddrLow As Obvato.Item.Int16Item
    Private _AddrHigh As Obvato.Item.Int16Item
    Private _Length As Obvato.Item.Int16Item
    Private _Increment As Obvato.Item.Int16Item
    Private _Command As Obvato.Item.Int16Item

    ''' <summary>
    ''' Values are word positions passed to WordData, not indexes into the item arrays; Status1 = 17
    ''' is why the Status1 property uses array index 1 instead of this value.
    ''' </summary>
    Private Enum Item
        Status0 = 0
        AddressLow = 1
        AddressHigh = 2
        Length = 3
        Increment = 4
        Command = 5
        Status1 = 17
    End Enum

    Public Sub New()
        MyBase.New()
        MyBase._WriteHandle = Convert.ToByte(&HA6)
        ' Initialize runs last so that every item exists before any Set or SetWriteParameter call,
        ' all of which dereference the items and would fail on Nothing.
        Me.Initialize()
    End Sub

    Public ReadOnly Property Status() As Obvato.Item.Int16Item()
        Get
            Return _Status
        End Get
    End Property

    ''' <summary>
    ''' Valid indexes are 0 and 1 only; any other value throws IndexOutOfRangeException because
    ''' Initialize sizes the array to two elements.
    ''' </summary>
    Public ReadOnly Property Status(ByVal Index As Int32) As Obvato.Item.Int16Item
        Get
            Return _Status(Index)
        End Get
    End Property

    Public ReadOnly Property Status0() As Obvato.Item.Int16Item
        Get
            Return _Status(Item.Status0)
        End Get
    End Property

    Public ReadOnly Property Status1() As Obvato.Item.Int16Item
        Get
            ' Array index 1 holds word 17; indexing with Item.Status1 here would be out of range
            ' for the two-element array.
            Return _Status(1)
        End Get
    End Property

    Public ReadOnly Property AddressLow() As Obvato.Item.Int16Item
        Get
            Return _AddrLow
        End Get
    End Property

    Public ReadOnly Property AddressHigh() As Obvato.Item.Int16Item
        Get
            Return _AddrHigh
        End Get
    End Property

    Public ReadOnly Property Length() As Obvato.Item.Int16Item
        Get
            Return _Length
        End Get
    End Property

    Public ReadOnly Property Increment() As Obvato.Item.Int16Item
        Get
            Return _Increment
        End Get
    End Property

    Public ReadOnly Property Command() As Obvato.Item.Int16Item
        Get
            Return _Command
        End Get
    End Property

    ''' <summary>
    ''' Declared Shadows, so a call made through a Base reference runs only Base.Initialize and
    ''' leaves these items as they were. Each call replaces every item with a new Int16Item(1.0),
    ''' discarding values loaded by an earlier Set or SetWriteParameter call.
    ''' </summary>
    Public Shadows Sub Initialize()
        MyBase.Initialize()

        ' ReDim Preserve on a Nothing array just allocates it, so the first call from New works;
        ' upper bound 1 gives two elements, and the loop overwrites both anyway, so nothing
        ' preserved survives.
        ReDim Preserve _Status(1)
        For i As Int32 = 0 To _Status.Length - 1
            _Status(i) = New Obvato.Item.Int16Item(1.0)
        Next
        _AddrLow = New Obvato.Item.Int16Item(1.0)
        _AddrHigh = New Obvato.Item.Int16Item(1.0)
        _Length = New Obvato.Item.Int16Item(1.0)
        _Increment = New Obvato.Item.Int16Item(1.0)
        _Command = New Obvato.Item.Int16Item(1.0)
    End Sub

    ''' <summary>
    ''' MyBase.Set(s) has to come first because the item loads below read WordData afterwards; for
    ''' example word 3 goes into _Length and word 17 into _Status(1). Words 6 to 16 are not loaded
    ''' into any item.
    ''' </summary>
    Public Overloads Sub [Set](ByVal s As String)
        MyBase.Set(s)

        _Status(Item.Status0).Set(Me.WordData(CInt(Item.Status0)))
        _Status(1).Set(Me.WordData(CInt(Item.Status1)))
        _AddrLow.Set(Me.WordData(CInt(Item.AddressLow)))
        _AddrHigh.Set(Me.WordData(CInt(Item.AddressHigh)))
        _Length.Set(Me.WordData(CInt(Item.Length)))
        _Increment.Set(Me.WordData(CInt(Item.Increment)))
        _Command.Set(Me.WordData(CInt(Item.Command)))
    End Sub

    ''' <summary>
    ''' Left-pads the address with zeros to eight characters and splits it into two four-character
    ''' halves: "1A2B3" becomes "0001A2B3", so _AddrHigh gets "0001" and _AddrLow gets "A2B3". A
    ''' string longer than eight characters is not padded and only its first eight characters are
    ''' used.
    ''' </summary>
    Public Sub SetWriteParameterAddress(ByVal Address As String)
        Dim _AddrStr As String = Address.PadLeft(8, "0"c)
        _AddrHigh.Set(_AddrStr.Substring(0, 4), True)
        _AddrLow.Set(_AddrStr.Substring(4, 4), True)
    End Sub

    ''' <summary>
    ''' The Int16 parameter limits the length word to -32768 through 32767; MakeWriteData sends it
    ''' as the third word.
    ''' </summary>
    Public Sub SetWriteParameterLength(ByVal Value As Int16)
        _Length.Set(Value)
    End Sub

    ''' <summary>
    ''' Stored as-is into the increment item, which MakeWriteData sends as the fourth word.
    ''' </summary>
    Public Sub SetWriteParameterIncrement(ByVal Value As Int16)
        _Increment.Set(Value)
    End Sub

    ''' <summary>
    ''' The command word becomes 3 for long-word access and 1 otherwise; no other value can be set
    ''' through this method.
    ''' </summary>
    Public Sub SetWriteParameterCommand(ByVal IsLongWordAccess As Boolean)
        If IsLongWordAccess Then
            _Command.Set(3S)
        Else
            _Command.Set(1S)
        End If
    End Sub

    ''' <summary>
    ''' Reads the items' current Hex text at call time, so it must be called after the
    ''' SetWriteParameter methods. Low address comes before high address, matching word positions 1
    ''' and 2 of the Item enum, followed by length, increment and command; no status word is
    ''' included.
    ''' </summary>
    Public Sub MakeWriteData()

        Dim _TempString5 As String = String.Empty

        _TempString5 &= _AddrLow.Hex               'background amb address
        _TempString5 &= _AddrHigh.Hex
        _TempString5 &= _Length.Hex
        _TempString5 &= _Increment.Hex
        _TempString5 &= _Command.Hex

        ' Replaces WriteData rather than appending, so repeated calls with unchanged items give
        ' the same text.
        Me.WriteData = _TempString5

    End Sub

End Class

''' <summary>
''' Same layout, parsing and write-data building as ReadDataSetting; only the write handle differs,
''' 164 decimal, which is &amp;HA4.
''' </summary>
Public Class WriteDataSetting
    Inherits Base

    ''' <summary>
    ''' Two status items, array index 0 from word 0 and array index 1 from word 17, as in
    ''' ReadDataSetting.
    ''' </summary>
    Private _Status() As Obvato.Item.Int16Item
    Private _AddrLow As Obvato.Item.Int16Item
    Private _AddrHigh As Obvato.Item.Int16Item
    Private _Length As Obvato.Item.Int16Item
    Private _Increment As Obvato.Item.Int16Item
    Private _Command As Obvato.Item.Int16Item

    ''' <summary>
    ''' Word positions used with WordData in Set; Status1 is position 17 while its array index is 1.
    ''' </summary>
    Private Enum Item
        Status0 = 0
        AddressLow = 1
        AddressHigh = 2
        Length = 3
        Increment = 4
        Command = 5
        Status1 = 17
    End Enum

    Public Sub New()
        MyBase.New()
        MyBase._WriteHandle = Convert.ToByte(164)
        ' Must follow the handle assignment and precede any use of the items, since the fields are
        ' Nothing until Initialize creates them.
        Me.Initialize()
    End Sub

    Public ReadOnly Property Status() As Obvato.Item.Int16Item()
        Get
            Return _Status
        End Get
    End Property

    Public ReadOnly Property Status(ByVal Index As Int32) As Obvato.Item.Int16Item
        Get
            ' Accepts only 0 or 1; the array has two elements.
            Return _Status(Index)
        End Get
    End Property

    Public ReadOnly Property Status0() As Obvato.Item.Int16Item
        Get
            Return _Status(Item.Status0)
        End Get
    End Property

    Public ReadOnly Property Status1() As Obvato.Item.Int16Item
        Get
            ' Array index 1, which Set fills from word 17.
            Return _Status(1)
        End Get
    End Property

    Public ReadOnly Property AddressLow() As Obvato.Item.Int16Item
        Get
            Return _AddrLow
        End Get
    End Property

    Public ReadOnly Property AddressHigh() As Obvato.Item.Int16Item
        Get
            Return _AddrHigh
        End Get
    End Property

    Public ReadOnly Property Length() As Obvato.Item.Int16Item
        Get
            Return _Length
        End Get
    End Property

    Public ReadOnly Property Increment() As Obvato.Item.Int16Item
        Get
            Return _Increment
        End Get
    End Property

    Public ReadOnly Property Command() As Obvato.Item.Int16Item
        Get
            Return _Command
        End Get
    End Property

    ''' <summary>
    ''' Shadows Base.Initialize; every call replaces all seven items with new Int16Item(1.0)
    ''' instances, so values from an earlier Set or SetWriteParameter call are lost.
    ''' </summary>
    Public Shadows Sub Initialize()
        MyBase.Initialize()

        ' Upper bound 1 gives the two status elements; on the first call from New the array is
        ' Nothing and ReDim Preserve just allocates it.
        ReDim Preserve _Status(1)
        For i As Int32 = 0 To _Status.Length - 1
            _Status(i) = New Obvato.Item.Int16Item(1.0)
        Next
        _AddrLow = New Obvato.Item.Int16Item(1.0)
        _AddrHigh = New Obvato.Item.Int16Item(1.0)
        _Length = New Obvato.Item.Int16Item(1.0)
        _Increment = New Obvato.Item.Int16Item(1.0)
        _Command = New Obvato.Item.Int16Item(1.0)
    End Sub

    ''' <summary>
    ''' Base parsing comes first, then words 0 to 5 and word 17 are copied into the items; for
    ''' example word 1 becomes _AddrLow and word 2 _AddrHigh.
    ''' </summary>
    Public Overloads Sub [Set](ByVal s As String)
        MyBase.Set(s)

        _Status(Item.Status0).Set(Me.WordData(CInt(Item.Status0)))
        _Status(1).Set(Me.WordData(CInt(Item.Status1)))
        _AddrLow.Set(Me.WordData(CInt(Item.AddressLow)))
        _AddrHigh.Set(Me.WordData(CInt(Item.AddressHigh)))
        _Length.Set(Me.WordData(CInt(Item.Length)))
        _Increment.Set(Me.WordData(CInt(Item.Increment)))
        _Command.Set(Me.WordData(CInt(Item.Command)))
    End Sub

    ''' <summary>
    ''' Pads to eight characters before splitting, so "FF" becomes "000000FF", giving _AddrHigh
    ''' "0000" and _AddrLow "00FF".
    ''' </summary>
    Public Sub SetWriteParameterAddress(ByVal Address As String)
        Dim _AddrStr As String = Address.PadLeft(8, "0"c)
        _AddrHigh.Set(_AddrStr.Substring(0, 4), True)
        _AddrLow.Set(_AddrStr.Substring(4, 4), True)
    End Sub

    Public Sub SetWriteParameterLength(ByVal Value As Int16)
        _Length.Set(Value)
    End Sub

    Public Sub SetWriteParameterIncrement(ByVal Value As Int16)
        _Increment.Set(Value)
    End Sub

    ''' <summary>
    ''' Command value 3 selects long-word access and 1 is used otherwise.
    ''' </summary>
    Public Sub SetWriteParameterCommand(ByVal IsLongWordAccess As Boolean)
        If IsLongWordAccess Then
            _Command.Set(3S)
        Else
            _Command.Set(1S)
        End If
    End Sub

    ''' <summary>
    ''' Concatenates the Hex text of low address, high address, length, increment and command in
    ''' that order and overwrites WriteData; call it only after all SetWriteParameter calls so the
    ''' current values are included.
    ''' </summary>
    Public Sub MakeWriteData()

        Dim _TempString5 As String = String.Empty

        _TempString5 &= _AddrLow.Hex               'background amb address
        _TempString5 &= _AddrHigh.Hex
        _TempString5 &= _Length.Hex
        _TempString5 &= _Increment.Hex
        _TempString5 &= _Command.Hex

        Me.WriteData = _TempString5

    End Sub

End Class

''' <summary>
''' Message on read handle 37 and write handle 165 that exposes only its two status words; Set loads
''' word 0 and word 17 and nothing else.
''' </summary>
Public Class Data
    Inherits Base

    ''' <summary>
    ''' Array index 0 holds word 0 and array index 1 holds word 17.
    ''' </summary>
    Private _Status() As Obvato.Item.Int16Item

    Private Enum Item
        Status0 = 0     ''' <summary> ステータス0 </summary>
        AddressLow = 1     ''' <summary> アドレス(下位) </summary>
        AddressHigh = 2     ''' <summary> アドレス(上位) </summary>
        Length = 3     ''' <summary> データ数 </summary>
        Increment = 4     ''' <summary> インクリメント </summary>
        Command = 5     ''' <summary> コマンドセット </summary>
        Status1 = 17     ''' <summary> ステータス1 </summary>
    End Enum

    Public Sub New()
        MyBase.New()
        ' 37 is &H25 and 165 is &HA5; here and in the classes below, the write handle equals the
        ' read handle plus &H80.
        MyBase._ReadHandle = Convert.ToByte(37)
        MyBase._WriteHandle = Convert.ToByte(165)
        Me.Initialize()
    End Sub

    Public ReadOnly Property Status() As Obvato.Item.Int16Item()
        Get
            Return _Status
        End Get
    End Property

    Public ReadOnly Property Status(ByVal Index As Int32) As Obvato.Item.Int16Item
        Get
            Return _Status(Index)
        End Get
    End Property

    Public ReadOnly Property Status0() As Obvato.Item.Int16Item
        Get
            Return _Status(CInt(Item.Status0))
        End Get
    End Property

    Public ReadOnly Property Status1() As Obvato.Item.Int16Item
        Get
            ' Array index 1, filled from word 17 in Set.
            Return _Status(1)
        End Get
    End Property

    ''' <summary>
    ''' Shadows Base.Initialize and recreates both status items, so earlier status values are
    ''' discarded.
    ''' </summary>
    Public Shadows Sub Initialize()
        MyBase.Initialize()

        ReDim Preserve _Status(1)
        For i As Int32 = 0 To _Status.Length - 1
            _Status(i) = New Obvato.Item.Int16Item(1.0)
        Next
    End Sub

    ''' <summary>
    ''' Loads only words 0 and 17, after MyBase.Set has processed the text.
    ''' </summary>
    Public Overloads Sub [Set](ByVal s As String)
        MyBase.Set(s)

        _Status(CInt(Item.Status0)).Set(Me.WordData(CInt(Item.Status0)))
        _Status(1).Set(Me.WordData(CInt(Item.Status1)))
    End Sub

End Class

''' <summary>
''' Scope configuration message on handles &amp;H27 and &amp;HA7: words 1 to 4 hold command, sample
''' multiple, trigger level and trigger hysteresis, words 5 and 6 two scope-setting items, and words
''' 7 to 12 six channel-setting items. The two full-scale values are stored here but are not applied
''' to any item of this class.
''' </summary>
Public Class ScopeSetting
    Inherits Base

    ''' <summary>
    ''' Holds 0 on a new instance, because New calls Initialize without the flag; it changes only
    ''' through the property or Initialize(True).
    ''' </summary>
    Private _FsvPosRa As Int16                                              '測定範囲（オーバーホール時）
    Private _FsvPosAx As Int16                                              '衝突時測定範囲（オーバーホール時）

    Private _Status() As Obvato.Item.Int16Item
    Private _Command As Obvato.Item.Int16Item
    Private _SmpleMultiple As Obvato.Item.Int16Item
    Private _TriggerLevel As Obvato.Item.Int16Item
    Private _TriggerHysterisis As Obvato.Item.Int16Item
    ''' <summary>
    ''' Two items, loaded from words 5 and 6.
    ''' </summary>
    Private _ScopeSetting() As Obvato.Item.Int16Item
    ''' <summary>
    ''' Six items, loaded from words 7 to 12.
    ''' </summary>
    Private _ChannelSetting() As Obvato.Item.Int16Item

    ''' <summary>
    ''' Word positions for WordData; only Status0 coincides with its array index, and array slot n
    ''' of _ChannelSetting holds word n + 7.
    ''' </summary>
    Private Enum Item
        Status0 = 0
        Command = 1
        SampleMultiple = 2
        TriggerLevel = 3
        TriggerHysterisis = 4
        ScopeSetting0 = 5
        ScopeSetting1 = 6
        ChannelSetting0 = 7
        ChannelSetting1 = 8
        ChannelSetting2 = 9
        ChannelSetting3 = 10
        ChannelSetting4 = 11
        ChannelSetting5 = 12
        Status1 = 17
    End Enum

    Public Sub New()
        MyBase.New()

        MyBase._ReadHandle = Convert.ToByte(&H27)    '読み込みハンドル
        MyBase._WriteHandle = Convert.ToByte(&HA7)   '書き込みハンドル

        Me.Initialize()

    End Sub

    ''' <summary> 測定範囲（オーバーホール時）の設定／取得 </summary>
    Public Property FullScaleValuePositionRadial() As Int16
        Get
            Return _FsvPosRa
        End Get
        Set(ByVal value As Int16)
            _FsvPosRa = value
        End Set
    End Property

    ''' <summary> 衝突時測定範囲（オーバーホール時）の設定／取得 </summary>
    Public Property FullScaleValuePositionAxial() As Int16
        Get
            Return _FsvPosAx
        End Get
        Set(ByVal value As Int16)
            _FsvPosAx = value
        End Set
    End Property

    Public Overloads ReadOnly Property Status() As Obvato.Item.Int16Item()
        Get
            Return _Status
        End Get
    End Property

    Public Overloads ReadOnly Property Status(ByVal Index As Int32) As Obvato.Item.Int16Item
        Get
            Return _Status(Index)
        End Get
    End Property

    Public ReadOnly Property Status0() As Obvato.Item.Int16Item
        Get
            ' Goes through the indexed Status property, so it returns the same item as _Status(0).
            Return Me.Status(CInt(Item.Status0))
        End Get
    End Property

    Public ReadOnly Property Status1() As Obvato.Item.Int16Item
        Get
            ' Array index 1, which holds word 17.
            Return Me.Status(1)
        End Get
    End Property

    Public ReadOnly Property ScopeSeting() As Obvato.Item.Int16Item()
        Get
            Return _ScopeSetting
        End Get
    End Property

    ''' <summary>
    ''' Valid indexes are 0 and 1, for words 5 and 6.
    ''' </summary>
    Public ReadOnly Property ScopeSeting(ByVal Index As Int32) As Obvato.Item.Int16Item
        Get
            Return _ScopeSetting(Index)
        End Get
    End Property

    Public ReadOnly Property ScopeSeting0() As Obvato.Item.Int16Item
        Get
            Return _ScopeSetting(0)
        End Get
    End Property

    Public ReadOnly Property ScopeSeting1() As Obvato.Item.Int16Item
        Get
            Return _ScopeSetting(1)
        End Get
    End Property

    ''' <summary>
    ''' Index 0 has the shortcut ChannelSetting0, while indexes 1 to 5 have the shortcuts
    ''' ScopeSettingChannel1 to ScopeSettingChannel5.
    ''' </summary>
    Public ReadOnly Property ChannelSetting() As Obvato.Item.Int16Item()
        Get
            Return _ChannelSetting
        End Get
    End Property

    Public ReadOnly Property ChannelSetting(ByVal Index As Int32) As Obvato.Item.Int16Item
        Get
            Return _ChannelSetting(Index)
        End Get
    End Property

    Public ReadOnly Property ChannelSetting0() As Obvato.Item.Int16Item
        Get
            Return _ChannelSetting(0)
        End Get
    End Property

    ''' <summary>
    ''' Array index 1, loaded from word 8.
    ''' </summary>
    Public ReadOnly Property ScopeSettingChannel1() As Obvato.Item.Int16Item
        Get
            Return _ChannelSetting(1)
        End Get
    End Property

    Public ReadOnly Property ScopeSettingChannel2() As Obvato.Item.Int16Item
        Get
            Return _ChannelSetting(2)
        End Get
    End Property

    Public ReadOnly Property ScopeSettingChannel3() As Obvato.Item.Int16Item
        Get
            Return _ChannelSetting(3)
        End Get
    End Property

    Public ReadOnly Property ScopeSettingChannel4() As Obvato.Item.Int16Item
        Get
            Return _ChannelSetting(4)
        End Get
    End Property

    ''' <summary>
    ''' Array index 5, loaded from word 12, the highest word this class reads besides status word
    ''' 17.
    ''' </summary>
    Public ReadOnly Property ScopeSettingChannel5() As Obvato.Item.Int16Item
        Get
            Return _ChannelSetting(5)
        End Get
    End Property

    ''' <summary>
    ''' With the default False the two full-scale fields keep their current values; True reloads
    ''' them from the Scale defaults. All items are recreated either way, so values from an earlier
    ''' Set are discarded.
    ''' </summary>
    Public Shadows Sub Initialize(Optional ByVal FullScaleValueInitialized As Boolean = False)
        MyBase.Initialize()

        ReDim Preserve _Status(1)
        For i As Int32 = 0 To _Status.Length - 1
            _Status(i) = New Obvato.Item.Int16Item(1.0)
        Next
        _Command = New Obvato.Item.Int16Item(1.0)
        _SmpleMultiple = New Obvato.Item.Int16Item(1.0)
        _TriggerLevel = New Obvato.Item.Int16Item(1.0)
        _TriggerHysterisis = New Obvato.Item.Int16Item(1.0)

        ' Upper bound 1 gives two scope-setting items, and upper bound 5 below gives six
        ' channel-setting items, matching the indexes Set writes.
        ReDim Preserve _ScopeSetting(1)
        For i As Int32 = 0 To _ScopeSetting.Length - 1
            _ScopeSetting(i) = New Obvato.Item.Int16Item(1.0)
        Next
        ReDim Preserve _ChannelSetting(5)
        For i As Int32 = 0 To _ChannelSetting.Length - 1
            _ChannelSetting(i) = New Obvato.Item.Int16Item(1.0)
        Next

        If FullScaleValueInitialized Then
            '測定範囲（オーバーホール時）の設定／取得
            Me._FsvPosRa = Scale.DefaultFullScaleValuePositionRadial
            '衝突時測定範囲（オーバーホール時）を初期化
            Me._FsvPosAx = Scale.DefaultFullScaleValuePositionAxial
        End If

    End Sub

    ''' <summary>
    ''' Loads fourteen word positions: 0 and 17 into status, 1 to 4 into the single items, 5 and 6
    ''' into _ScopeSetting, and 7 to 12 into _ChannelSetting. Words 13 to 16 are not read, and the
    ''' full-scale fields are never changed by incoming text.
    ''' </summary>
    Public Overloads Sub [Set](ByVal s As String)
        MyBase.Set(s)

        _Status(CInt(Item.Status0)).Set(Me.WordData(CInt(Item.Status0)))
        _Status(1).Set(Me.WordData(CInt(Item.Status1)))

        _Command.Set(Me.WordData(CInt(Item.Command)))
        _SmpleMultiple.Set(Me.WordData(CInt(Item.SampleMultiple)))
        _TriggerLevel.Set(Me.WordData(CInt(Item.TriggerLevel)))
        _TriggerHysterisis.Set(Me.WordData(CInt(Item.TriggerHysterisis)))

        _ScopeSetting(0).Set(Me.WordData(CInt(Item.ScopeSetting0)))
        _ScopeSetting(1).Set(Me.WordData(CInt(Item.ScopeSetting1)))
        _ChannelSetting(0).Set(Me.WordData(CInt(Item.ChannelSetting0)))
        _ChannelSetting(1).Set(Me.WordData(CInt(Item.ChannelSetting1)))
        _ChannelSetting(2).Set(Me.WordData(CInt(Item.ChannelSetting2)))
        _ChannelSetting(3).Set(Me.WordData(CInt(Item.ChannelSetting3)))
        _ChannelSetting(4).Set(Me.WordData(CInt(Item.ChannelSetting4)))
        _ChannelSetting(5).Set(Me.WordData(CInt(Item.ChannelSetting5)))

    End Sub

End Class

''' <summary>
''' Tuning message on handles &amp;H28 and &amp;HA8 with five gains, five adjust values and five
''' movable ranges, one per axis in the order Xh, Yh, Xb, Yb, Z at word positions 1 to 5, 6 to 10
''' and 11 to 15. The radial full-scale value goes into the first four movable-range items and the
''' axial one into the fifth, both when the properties are set and at the end of Initialize.
''' </summary>
Public Class Tuning
    Inherits Base

    ''' <summary>
    ''' Changed only by the two properties and by Initialize, and each of those re-applies the value
    ''' to _MovableRange afterwards.
    ''' </summary>
    Private _FsvPosRa As Int16                                                              '測定範囲（オーバーホール時）
    Private _FsvPosAx As Int16                                                              '衝突時測定範囲（オーバーホール時）

    Private _Status() As Obvato.Item.Int16Item                                                 'ステータス
    Private _Gain() As Obvato.Item.QnFormatItem                                                'ゲイン
    Private _Adjust() As Obvato.Item.QnFormatItem                                              '調整値
    ''' <summary>
    ''' Each item's FullScaleValue comes from _FsvPosRa for indexes 0 to 3 or from _FsvPosAx for
    ''' index 4, never from the received words.
    ''' </summary>
    Private _MovableRange() As Obvato.Item.RequiredFullScaleValueItem                          '可変範囲サイズ

    Private Enum Item
        Status0 = 0     ''' <summary>ステータス0</summary>
        GainXh = 1     ''' <summary>ゲインXh</summary>
        GainYh = 2     ''' <summary>ゲインYh</summary>
        GainXb = 3     ''' <summary>ゲインXb</summary>
        GainYb = 4     ''' <summary>ゲインYb</summary>
        GainZ = 5     ''' <summary>ゲインZ</summary>
        AdjustXh = 6     ''' <summary>調整値Xh</summary>
        AdjustYh = 7     ''' <summary>調整値Yh</summary>
        AdjustXb = 8     ''' <summary>調整値Xb</summary>
        AdjustYb = 9     ''' <summary>調整値Yb</summary>
        AdjustZ = 10     ''' <summary>調整値Z</summary>
        MovableRangeXh = 11     ''' <summary>可変範囲サイズXh</summary>
        MovableRangeYh = 12     ''' <summary>可変範囲サイズYh</summary>
        MovableRangeXb = 13     ''' <summary>可変範囲サイズXb</summary>
        MovableRangeYb = 14     ''' <summary>可変範囲サイズYb</summary>
        MovableRangeZ = 15     ''' <summary>可変範囲サイズZ</summary>
        Status1 = 17     ''' <summary>ステータス1</summary>
    End Enum

    Public Sub New()
        MyBase.New()
        MyBase._ReadHandle = Convert.ToByte(&H28)         '読み込みハンドル
        MyBase._WriteHandle = Convert.ToByte(&HA8)        '書き込みハンドル
        Me.Initialize()             'プロパティの初期化
    End Sub

    ''' <summary>測定範囲（オーバーホール時）の設定／取得</summary>
    Public Property FullScaleValuePositionRadial() As Int16
        Get
            Return Me._FsvPosRa
        End Get
        Set(ByVal value As Int16)
            Me._FsvPosRa = value
            ' Re-applying here keeps the four radial items in step; assigning the field alone
            ' would leave them with the old full-scale value.
            Me.ApplyFullScaleValuePositionRadial()
        End Set
    End Property

    ''' <summary>衝突時測定範囲（オーバーホール時）の設定／取得</summary>
    Public Property FullScaleValuePositionAxial() As Int16
        Get
            Return Me._FsvPosAx
        End Get
        Set(ByVal value As Int16)
            Me._FsvPosAx = value
            ' Pushes the new axial value into the Z item only, index 4.
            Me.ApplyFullScaleValuePositionAxial()
        End Set
    End Property

    Public Overloads ReadOnly Property Status() As Obvato.Item.Int16Item()
        Get
            Return _Status
        End Get
    End Property

    Public Overloads ReadOnly Property Status(ByVal Index As Int32) As Obvato.Item.Int16Item
        Get
            Return _Status(Index)
        End Get
    End Property

    Public ReadOnly Property Status0() As Obvato.Item.Int16Item
        Get
            Return Me.Status(CInt(Item.Status0))
        End Get
    End Property

    Public ReadOnly Property Status1() As Obvato.Item.Int16Item
        Get
            Return Me.Status(1)
        End Get
    End Property

    Public ReadOnly Property Gain() As Obvato.Item.QnFormatItem()
        Get
            Return _Gain
        End Get
    End Property

    ''' <summary>
    ''' Casts the Axis value to Int32 and uses it as the array index; the GainXh to GainZ shortcuts
    ''' use literal indexes 0 to 4 in the order Set fills them.
    ''' </summary>
    Public ReadOnly Property Gain(ByVal Index As Obvato.Item.Amb.Axis) As Obvato.Item.QnFormatItem
        Get
            Return _Gain(CInt(Index))
        End Get
    End Property

    Public ReadOnly Property GainXh() As Obvato.Item.QnFormatItem
        Get
            Return _Gain(0)
        End Get
    End Property

    Public ReadOnly Property GainYh() As Obvato.Item.QnFormatItem
        Get
            Return _Gain(1)
        End Get
    End Property

    Public ReadOnly Property GainXb() As Obvato.Item.QnFormatItem
        Get
            Return _Gain(2)
        End Get
    End Property

    Public ReadOnly Property GainYb() As Obvato.Item.QnFormatItem
        Get
            Return _Gain(3)
        End Get
    End Property

    Public ReadOnly Property GainZ() As Obvato.Item.QnFormatItem
        Get
            Return _Gain(4)
        End Get
    End Property

    Public ReadOnly Property Adjust() As Obvato.Item.QnFormatItem()
        Get
            Return _Adjust
        End Get
    End Property

    Public ReadOnly Property Adjust(ByVal Index As Obvato.Item.Amb.Axis) As Obvato.Item.QnFormatItem
        Get
            Return _Adjust(CInt(Index))
        End Get
    End Property

    Public ReadOnly Property AdjustXh() As Obvato.Item.QnFormatItem
        Get
            ' Routes through the Axis-indexed Adjust property, unlike the Gain and MovableRange
            ' shortcuts, which use literal indexes.
            Return Me.Adjust(Obvato.Item.Amb.Axis.Xh)
        End Get
    End Property

    Public ReadOnly Property AdjustYh() As Obvato.Item.QnFormatItem
        Get
            Return Me.Adjust(Obvato.Item.Amb.Axis.Yh)
        End Get
    End Property

    Public ReadOnly Property AdjustXb() As Obvato.Item.QnFormatItem
        Get
            Return Me.Adjust(Obvato.Item.Amb.Axis.Xb)
        End Get
    End Property

    Public ReadOnly Property AdjustYb() As Obvato.Item.QnFormatItem
        Get
            Return Me.Adjust(Obvato.Item.Amb.Axis.Yb)
        End Get
    End Property

    Public ReadOnly Property AdjustZ() As Obvato.Item.QnFormatItem
        Get
            Return Me.Adjust(Obvato.Item.Amb.Axis.Z)
        End Get
    End Property

    Public ReadOnly Property MovableRange() As Obvato.Item.RequiredFullScaleValueItem()
        Get
            Return _MovableRange
        End Get
    End Property

    ''' <summary>
    ''' Same Axis-to-index cast as Gain; the array holds five items, so the index must fall between
    ''' 0 and 4.
    ''' </summary>
    Public ReadOnly Property MovableRange(ByVal Index As Obvato.Item.Amb.Axis) As Obvato.Item.RequiredFullScaleValueItem
        Get
            Return _MovableRange(CInt(Index))
        End Get
    End Property

    Public ReadOnly Property MovableRangeXh() As Obvato.Item.RequiredFullScaleValueItem
        Get
            Return _MovableRange(0)
        End Get
    End Property

    Public ReadOnly Property MovableRangeYh() As Obvato.Item.RequiredFullScaleValueItem
        Get
            Return _MovableRange(1)
        End Get
    End Property

    Public ReadOnly Property MovableRangeXb() As Obvato.Item.RequiredFullScaleValueItem
        Get
            Return _MovableRange(2)
        End Get
    End Property

    Public ReadOnly Property MovableRangeYb() As Obvato.Item.RequiredFullScaleValueItem
        Get
            Return _MovableRange(3)
        End Get
    End Property

    Public ReadOnly Property MovableRangeZ() As Obvato.Item.RequiredFullScaleValueItem
        Get
            Return _MovableRange(4)
        End Get
    End Property

    ''' <summary>
    ''' Builds hex text from words 1 to 10, the gain and adjust words, straight from WordData rather
    ''' than from the items. Each word is left-padded to four digits, so a word of 255 contributes
    ''' "00FF"; ten words of up to four digits make a 40-character string.
    ''' </summary>
    Public ReadOnly Property GainOffset() As String
        Get
            Dim _GainOffset As New System.Text.StringBuilder
            For i As Int32 = 1 To 10
                _GainOffset.Append(Hex(Me.WordData(i)).PadLeft(4, "0"c))
            Next
            Return _GainOffset.ToString
        End Get
    End Property

    ''' <summary>
    ''' Builds the same ten-word hex text as GainOffset and compares it with WriteData, so the
    ''' result is true only when the last received words 1 to 10 match what was written character
    ''' for character in that four-digit, zero-padded form.
    ''' </summary>
    Public ReadOnly Property IsSameDataReceivedAfterWrite() As String
        Get
            Dim FbText As String = String.Empty
            For i As Int32 = 1 To 10
                FbText &= Hex(Me.WordData(i)).PadLeft(4, "0"c)
            Next
            Return FbText = Me.WriteData
        End Get
    End Property

    ''' <summary>
    ''' Recreates every item, then applies the full-scale fields to the new movable-range items. The
    ''' two Apply calls must stay after the _MovableRange loop, or they would set values on items
    ''' about to be replaced, and on the first call from New they would hit a Nothing array.
    ''' </summary>
    Public Shadows Sub Initialize(Optional ByVal FullScaleValueInitialized As Boolean = False)
        MyBase.Initialize()

        ReDim Preserve _Status(1)
        For i As Int32 = 0 To _Status.Length - 1
            _Status(i) = New Obvato.Item.Int16Item(1.0)
        Next

        ' Upper bound 4 gives five gains, matching the five axis positions Set fills; the adjust
        ' and movable-range arrays below are sized the same way.
        ReDim Preserve _Gain(4)
        For i As Int32 = 0 To _Gain.Length - 1
            _Gain(i) = New Obvato.Item.QnFormatItem(14)
        Next

        ReDim Preserve _Adjust(4)
        For i As Int32 = 0 To _Adjust.Length - 1
            _Adjust(i) = New Obvato.Item.QnFormatItem(15)
        Next

        ReDim Preserve _MovableRange(4)
        For i As Int32 = 0 To _MovableRange.Length - 1
            ' Whatever these constructor arguments set, FullScaleValue is assigned afterwards by
            ' the two Apply calls at the end of this method.
            _MovableRange(i) = New Obvato.Item.RequiredFullScaleValueItem(1.0, 0)
        Next

        ' Without the flag the fields keep their previous values, so re-initializing keeps ranges
        ' set earlier, and a new instance keeps 0 for both.
        If FullScaleValueInitialized Then
            '測定範囲（オーバーホール時）の設定／取得
            Me._FsvPosRa = Scale.DefaultFullScaleValuePositionRadial
            '衝突時測定範囲（オーバーホール時）を初期化
            Me._FsvPosAx = Scale.DefaultFullScaleValuePositionAxial
        End If

        Me.ApplyFullScaleValuePositionRadial()

        Me.ApplyFullScaleValuePositionAxial()
    End Sub

    ''' <summary>
    ''' After base parsing, loads words 0 and 17 into status and words 1 to 15 into the gain, adjust
    ''' and movable-range items in Xh, Yh, Xb, Yb, Z order; word 16 is not read, and the full-scale
    ''' fields stay as they were set.
    ''' </summary>
    Public Overloads Sub [Set](ByVal s As String)
        MyBase.Set(s)

        _Status(CInt(Item.Status0)).Set(Me.WordData(CInt(Item.Status0)))
        _Status(1).Set(Me.WordData(CInt(Item.Status1)))

        _Gain(0).Set(Me.WordData(CInt(Item.GainXh)))
        _Gain(1).Set(Me.WordData(CInt(Item.GainYh)))
        _Gain(2).Set(Me.WordData(CInt(Item.GainXb)))
        _Gain(3).Set(Me.WordData(CInt(Item.GainYb)))
        _Gain(4).Set(Me.WordData(CInt(Item.GainZ)))

        _Adjust(0).Set(Me.WordData(CInt(Item.AdjustXh)))
        _Adjust(1).Set(Me.WordData(CInt(Item.AdjustYh)))
        _Adjust(2).Set(Me.WordData(CInt(Item.AdjustXb)))
        _Adjust(3).Set(Me.WordData(CInt(Item.AdjustYb)))
        _Adjust(4).Set(Me.WordData(CInt(Item.AdjustZ)))

        _MovableRange(0).Set(Me.WordData(CInt(Item.MovableRangeXh)))
        _MovableRange(1).Set(Me.WordData(CInt(Item.MovableRangeYh)))
        _MovableRange(2).Set(Me.WordData(CInt(Item.MovableRangeXb)))
        _MovableRange(3).Set(Me.WordData(CInt(Item.MovableRangeYb)))
        _MovableRange(4).Set(Me.WordData(CInt(Item.MovableRangeZ)))
    End Sub

    ''' <summary>
    ''' Indexes 0 to 3 are Xh, Yh, Xb and Yb in Set's order, so all four share the radial value;
    ''' setting FullScaleValuePositionRadial to 500 gives those four items FullScaleValue 500 while
    ''' index 4 keeps the axial value.
    ''' </summary>
    Private Sub ApplyFullScaleValuePositionRadial()
        _MovableRange(0).FullScaleValue = Me._FsvPosRa
        _MovableRange(1).FullScaleValue = Me._FsvPosRa
        _MovableRange(2).FullScaleValue = Me._FsvPosRa
        _MovableRange(3).FullScaleValue = Me._FsvPosRa
    End Sub

    ''' <summary>
    ''' Only the Z item, index 4, takes the axial value.
    ''' </summary>
    Private Sub ApplyFullScaleValuePositionAxial()
        _MovableRange(4).FullScaleValue = Me._FsvPosAx
    End Sub

End Class

''' <summary>
''' Test-box message on handles &amp;H29 and &amp;HA9: besides the two status words it carries
''' fifteen setting words at positions 1 to 15, exposed as an array and through named shortcuts for
''' array indexes 1 to 12.
''' </summary>
Public Class TestBox
    Inherits Base

    Private _Status() As Obvato.Item.Int16Item
    ''' <summary>
    ''' Array index n holds word n + 1, so index 0 is word 1 and index 14 is word 15.
    ''' </summary>
    Private _TestboxSetting() As Obvato.Item.Int16Item

    ''' <summary>
    ''' Word positions for WordData; TestboxSetting01 is word 2 but array index 1, so the enum
    ''' values run one ahead of the array indexes.
    ''' </summary>
    Private Enum Item
        Status0 = 0     ''' <summary>ステータス0</summary>
        TestboxSetting00 = 1     ''' <summary>テストボックス設定0</summary>
        TestboxSetting01 = 2     ''' <summary>テストボックス設定1</summary>
        TestboxSetting02 = 3     ''' <summary>テストボックス設定2</summary>
        TestboxSetting03 = 4     ''' <summary>テストボックス設定3</summary>
        TestboxSetting04 = 5     ''' <summary>テストボックス設定4</summary>
        TestboxSetting05 = 6     ''' <summary>テストボックス設定5</summary>
        TestboxSetting06 = 7     ''' <summary>テストボックス設定6</summary>
        TestboxSetting07 = 8     ''' <summary>テストボックス設定7</summary>
        TestboxSetting08 = 9     ''' <summary>テストボックス設定8</summary>
        TestboxSetting09 = 10     ''' <summary>テストボックス設定9</summary>
        TestboxSetting10 = 11     ''' <summary>テストボックス設定10</summary>
        TestboxSetting11 = 12     ''' <summary>テストボックス設定11</summary>
        TestboxSetting12 = 13     ''' <summary>テストボックス設定12</summary>
        TestboxSetting13 = 14     ''' <summary>テストボックス設定13</summary>
        TestboxSetting14 = 15     ''' <summary>テストボックス設定14</summary>
        TestboxSetting15 = 16     ''' <summary>テストボックス設定15</summary>
        Status1 = 17     ''' <summary>ステータス1</summary>
    End Enum

    Public Sub New()
        MyBase.New()
        MyBase._ReadHandle = Convert.ToByte(&H29)         '読み込みハンドル
        MyBase._WriteHandle = Convert.ToByte(&HA9)        '書き込みハンドル
        Me.Initialize()             'プロパティの初期化
    End Sub

    Public ReadOnly Property Status() As Obvato.Item.Int16Item()
        Get
            Return _Status
        End Get
    End Property

    Public ReadOnly Property Status(ByVal Index As Int32) As Obvato.Item.Int16Item
        Get
            Return _Status(Index)
        End Get
    End Property

    Public ReadOnly Property Status0() As Obvato.Item.Int16Item
        Get
            ' Uses the indexed Status property, which returns _Status(0).
            Return Me.Status(CInt(Item.Status0))
        End Get
    End Property

    Public ReadOnly Property Status1() As Obvato.Item.Int16Item
        Get
            Return Me.Status(1)
        End Get
    End Property

    Public ReadOnly Property TestboxSetting() As Obvato.Item.Int16Item()
        Get
            Return _TestboxSetting
        End Get
    End Property

    Public ReadOnly Property TestboxSetting(ByVal Index As Int32) As Obvato.Item.Int16Item
        Get
            Return _TestboxSetting(Index)
        End Get
    End Property

    Public ReadOnly Property TestBoxMode() As Obvato.Item.Int16Item
        Get
            ' Array index 1, loaded from word 2; index 0 has no named shortcut.
            Return _TestboxSetting(1)
        End Get
    End Property

    Public ReadOnly Property ExcitationGain() As Obvato.Item.Int16Item
        Get
            Return _TestboxSetting(2)
        End Get
    End Property

    Public ReadOnly Property ExcitationPoint0() As Obvato.Item.Int16Item
        Get
            Return _TestboxSetting(3)
        End Get
    End Property

    Public ReadOnly Property ExcitationPoint1() As Obvato.Item.Int16Item
        Get
            Return _TestboxSetting(4)
        End Get
    End Property

    Public ReadOnly Property OutputGain0() As Obvato.Item.Int16Item
        Get
            Return _TestboxSetting(5)
        End Get
    End Property

    Public ReadOnly Property OutputGain1() As Obvato.Item.Int16Item
        Get
            Return _TestboxSetting(6)
        End Get
    End Property

    ''' <summary>
    ''' The four lower-address items are array indexes 7 to 10, words 8 to 11.
    ''' </summary>
    Public ReadOnly Property OutputPointLowerAddress0() As Obvato.Item.Int16Item
        Get
            Return _TestboxSetting(7)
        End Get
    End Property

    Public ReadOnly Property OutputPointLowerAddress1() As Obvato.Item.Int16Item
        Get
            Return _TestboxSetting(8)
        End Get
    End Property

    Public ReadOnly Property OutputPointLowerAddress2() As Obvato.Item.Int16Item
        Get
            Return _TestboxSetting(9)
        End Get
    End Property

    Public ReadOnly Property OutputPointLowerAddress3() As Obvato.Item.Int16Item
        Get
            Return _TestboxSetting(10)
        End Get
    End Property

    ''' <summary>
    ''' The two higher-address items are array indexes 11 and 12, words 12 and 13.
    ''' </summary>
    Public ReadOnly Property OutputPointHigherAddress0() As Obvato.Item.Int16Item
        Get
            Return _TestboxSetting(11)
        End Get
    End Property

    Public ReadOnly Property OutputPointHigherAddress1() As Obvato.Item.Int16Item
        Get
            Return _TestboxSetting(12)
        End Get
    End Property

    ''' <summary>
    ''' Concatenates the Hex text of all fifteen setting items, indexes 0 to 14 through
    ''' GetUpperBound(0), in array order; unlike Tuning.GainOffset it uses the items' own Hex text
    ''' and adds no padding here.
    ''' </summary>
    Public ReadOnly Property TestBoxSettingText() As String
        Get
            Dim _StringTestboxOffset As New System.Text.StringBuilder
            For i As Int32 = 0 To Me.TestboxSetting.GetUpperBound(0)
                _StringTestboxOffset.Append(Me.TestboxSetting(i).Hex)
            Next
            Return _StringTestboxOffset.ToString
        End Get
    End Property

    ''' <summary>
    ''' Shadows Base.Initialize and replaces every status and setting item, so values from an
    ''' earlier Set are discarded.
    ''' </summary>
    Public Shadows Sub Initialize()
        MyBase.Initialize()

        ReDim Preserve _Status(1)
        For i As Int32 = 0 To _Status.Length - 1
            _Status(i) = New Obvato.Item.Int16Item(1.0)
        Next

        ' Upper bound 14 gives fifteen items, filled from words 1 to 15 in Set.
        ReDim Preserve _TestboxSetting(14)
        For i As Int32 = 0 To _TestboxSetting.Length - 1
            _TestboxSetting(i) = New Obvato.Item.Int16Item(1.0)
        Next

    End Sub

    ''' <summary>
    ''' Base parsing comes first; then word 0 and word 17 go into status, and words 1 to 15 go into
    ''' setting indexes 0 to 14, one position lower each.
    ''' </summary>
    Public Overloads Sub [Set](ByVal s As String)
        MyBase.Set(s)

        _Status(CInt(Item.Status0)).Set(Me.WordData(CInt(Item.Status0)))
        _Status(1).Set(Me.WordData(CInt(Item.Status1)))

        _TestboxSetting(0).Set(Me.WordData(CInt(Item.TestboxSetting00)))
        _TestboxSetting(1).Set(Me.WordData(CInt(Item.TestboxSetting01)))
        _TestboxSetting(2).Set(Me.WordData(CInt(Item.TestboxSetting02)))
        _TestboxSetting(3).Set(Me.WordData(CInt(Item.TestboxSetting03)))
        _TestboxSetting(4).Set(Me.WordData(CInt(Item.TestboxSetting04)))
        _TestboxSetting(5).Set(Me.WordData(CInt(Item.TestboxSetting05)))
        _TestboxSetting(6).Set(Me.WordData(CInt(Item.TestboxSetting06)))
        _TestboxSetting(7).Set(Me.WordData(CInt(Item.TestboxSetting07)))
        _TestboxSetting(8).Set(Me.WordData(CInt(Item.TestboxSetting08)))
        _TestboxSetting(9).Set(Me.WordData(CInt(Item.TestboxSetting09)))
        _TestboxSetting(10).Set(Me.WordData(CInt(Item.TestboxSetting10)))
        _TestboxSetting(11).Set(Me.WordData(CInt(Item.TestboxSetting11)))
        _TestboxSetting(12).Set(Me.WordData(CInt(Item.TestboxSetting12)))
        _TestboxSetting(13).Set(Me.WordData(CInt(Item.TestboxSetting13)))
        _TestboxSetting(14).Set(Me.WordData(CInt(Item.TestboxSetting14)))
    End Sub

End Class

End Namespace
