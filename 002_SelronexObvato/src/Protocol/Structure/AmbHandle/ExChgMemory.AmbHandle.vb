' Holds one exchange-memory block of status words and per-axis offset and command currents, and
' unpacks it from a received string. The constructor fixes the read and write handles and builds
' all item arrays with the default full-scale value. Set then loads each item from the word at the
' index given by the Item enum. A single full-scale current value is shared by all ten current
' items and is pushed to them whenever it is set or the arrays are rebuilt.
Namespace Protocol.Structure.AmbHandle

    Public Partial Class TestCurrent
        Inherits Base

#Region "Declaration"

        ''' <summary>
        ''' Gives the word positions inside the block. Implicit numbering puts the offsets at words
        ''' 1 to 5 and the commands at words 6 to 10. Status1 is pinned to word 17, so Set never
        ''' reads words 11 to 16.
        ''' </summary>
        Private Enum Item
            Status0 = 0
            OffsetCurrentXh
            OffsetCurrentYh
            OffsetCurrentXb
            OffsetCurrentYb
            OffsetCurrentZ
            CommandCurrentXh
            CommandCurrentYh
            CommandCurrentXb
            CommandCurrentYb
            CommandCurrentZ
            Status1 = 17
        End Enum

        ' Property data
        Private _FsvCurrent As Short
        Private _Status() As Global.Selronex.Obvato.Item.Int16Item
        ''' <summary>
        ''' Both current arrays hold five entries at indices 0 to 4, in the order Xh, Yh, Xb, Yb, Z
        ''' used by the named properties and by Set.
        ''' </summary>
        Private _OffsetCurrent() As Global.Selronex.Obvato.Item.RequiredFullScaleValueItem
        Private _CommandCurrent() As Global.Selronex.Obvato.Item.RequiredFullScaleValueItem

#End Region

#Region "Constructor"

        Public Sub New()
            _ReadHandle = &H2A
            _WriteHandle = &HAA
            ' Passing True also resets the full-scale value to its default. A later call to
            ' Initialize without arguments keeps whatever value was already set.
            Initialize(True)
        End Sub

#End Region

#Region "Property"

        Public Property FullScaleValueCurrent() As Short
            Set(ByVal Value As Short)
                ' The setter immediately rewrites FullScaleValue on all ten offset and command
                ' items, so none of them keeps an older value after this setter runs.
                _FsvCurrent = Value
                ApplyFullScaleValueCurrent()
            End Set
            Get
                Return _FsvCurrent
            End Get
        End Property

        ' ステータスワード配列
        Public ReadOnly Property Status() As Global.Selronex.Obvato.Item.Int16Item()
            Get
                Return _Status
            End Get
        End Property

        ''' <summary>
        ''' Index must be 0 or 1, and any other value raises IndexOutOfRangeException.
        ''' </summary>
        Public ReadOnly Property Status(ByVal Index As Integer) As Global.Selronex.Obvato.Item.Int16Item
            Get
                Return _Status(Index)
            End Get
        End Property

        Public ReadOnly Property Status0() As Global.Selronex.Obvato.Item.Int16Item
            Get
                Return _Status(0)
            End Get
        End Property
        Public ReadOnly Property Status1() As Global.Selronex.Obvato.Item.Int16Item
            Get
                Return _Status(1)
            End Get
        End Property

        Public ReadOnly Property OffsetCurrent() As Global.Selronex.Obvato.Item.Int16Item()
            Get
                Return _OffsetCurrent
            End Get
        End Property

        ''' <summary>
        ''' The array is indexed with the Axis enum's underlying value, so that value must fall
        ''' within 0 to 4.
        ''' </summary>
        Public ReadOnly Property OffsetCurrent(ByVal Index As Global.Selronex.Obvato.Item.Amb.Axis) As Global.Selronex.Obvato.Item.Int16Item
            Get
                Return _OffsetCurrent(Index)
            End Get
        End Property

        Public ReadOnly Property OffsetCurrentXh() As Global.Selronex.Obvato.Item.RequiredFullScaleValueItem
            Get
                Return _OffsetCurrent(0)
            End Get
        End Property
        Public ReadOnly Property OffsetCurrentYh() As Global.Selronex.Obvato.Item.RequiredFullScaleValueItem
            Get
                Return _OffsetCurrent(1)
            End Get
        End Property
        Public ReadOnly Property OffsetCurrentXb() As Global.Selronex.Obvato.Item.RequiredFullScaleValueItem
            Get
                Return _OffsetCurrent(2)
            End Get
        End Property
        Public ReadOnly Property OffsetCurrentYb() As Global.Selronex.Obvato.Item.RequiredFullScaleValueItem
            Get
                Return _OffsetCurrent(3)
            End Get
        End Property
        Public ReadOnly Property OffsetCurrentZ() As Global.Selronex.Obvato.Item.RequiredFullScaleValueItem
            Get
                Return _OffsetCurrent(4)
            End Get
        End Property

        Public ReadOnly Property CommandCurrent() As Global.Selronex.Obvato.Item.Int16Item()
            Get
                Return _CommandCurrent
            End Get
        End Property

        Public ReadOnly Property CommandCurrent(ByVal Index As Global.Selronex.Obvato.Item.Amb.Axis) As Global.Selronex.Obvato.Item.Int16Item
            Get
                Return _CommandCurrent(Index)
            End Get
        End Property

        Public ReadOnly Property CommandCurrentXh() As Global.Selronex.Obvato.Item.RequiredFullScaleValueItem
            Get
                Return _CommandCurrent(0)
            End Get
        End Property
        Public ReadOnly Property CommandCurrentYh() As Global.Selronex.Obvato.Item.RequiredFullScaleValueItem
            Get
                Return _CommandCurrent(1)
            End Get
        End Property
        Public ReadOnly Property CommandCurrentXb() As Global.Selronex.Obvato.Item.RequiredFullScaleValueItem
            Get
                Return _CommandCurrent(2)
            End Get
        End Property
        Public ReadOnly Property CommandCurrentYb() As Global.Selronex.Obvato.Item.RequiredFullScaleValueItem
            Get
                Return _CommandCurrent(3)
            End Get
        End Property
        Public ReadOnly Property CommandCurrentZ() As Global.Selronex.Obvato.Item.RequiredFullScaleValueItem
            Get
                Return _CommandCurrent(4)
            End Get
        End Property
#End Region

#Region "Methods"

        Public Overloads Sub Initialize(Optional ByVal FullScaleValueInitialized As Boolean = False)

            MyBase.Initialize()

            ' ステータスワード配列のサイズを設定する
            ReDim Preserve _Status(1)

            ' Upper bound 1 gives two status words. Every slot then gets a new item, so any values
            ' kept by Preserve are replaced on each call.
            For i As Integer = 0 To _Status.Length - 1
                _Status(i) = New Global.Selronex.Obvato.Item.Int16Item(1)
            Next

            ' Upper bound 4 gives five entries per array. Both arrays are refilled with new items,
            ' which drops earlier readings.
            ReDim Preserve _OffsetCurrent(4)
            For i As Integer = 0 To _OffsetCurrent.Length - 1
                _OffsetCurrent(i) = New Global.Selronex.Obvato.Item.RequiredFullScaleValueItem(1000, 0)
            Next

            ReDim Preserve _CommandCurrent(4)
            For i As Integer = 0 To _CommandCurrent.Length - 1
                _CommandCurrent(i) = New Global.Selronex.Obvato.Item.RequiredFullScaleValueItem(1000, 0)
            Next

            ' With False, the previous full-scale value survives and is reapplied below to the
            ' items just created.
            If FullScaleValueInitialized Then
                _FsvCurrent = Scale.DefaultFullScaleValueCurrent
            End If
            ApplyFullScaleValueCurrent()
        End Sub

        Public Overloads Sub [Set](ByVal s As String)
            ' The base Set is called before any WordData lookup. For example, Status1 is loaded
            ' from word 17 and OffsetCurrentZ from word 5.
            MyBase.Set(s)
            _Status(0).Set(WordData(Item.Status0))
            _Status(1).Set(WordData(Item.Status1))
            _OffsetCurrent(0).Set(WordData(Item.OffsetCurrentXh))
            _OffsetCurrent(1).Set(WordData(Item.OffsetCurrentYh))
            _OffsetCurrent(2).Set(WordData(Item.OffsetCurrentXb))
            _OffsetCurrent(3).Set(WordData(Item.OffsetCurrentYb))
            _OffsetCurrent(4).Set(WordData(Item.OffsetCurrentZ))
            _CommandCurrent(0).Set(WordData(Item.CommandCurrentXh))
            _CommandCurrent(1).Set(WordData(Item.CommandCurrentYh))
            _CommandCurrent(2).Set(WordData(Item.CommandCurrentXb))
            _CommandCurrent(3).Set(WordData(Item.CommandCurrentYb))
            _CommandCurrent(4).Set(WordData(Item.CommandCurrentZ))
        End Sub

        ' Fsv Each Axis
        Private Sub ApplyFullScaleValueCurrent()
            ' Writes the shared value into each of the five offset items and the five command
            ' items. It relies on the arrays built by Initialize, which is why Initialize calls it
            ' only after refilling them.
            For Each ri As Global.Selronex.Obvato.Item.RequiredFullScaleValueItem In _OffsetCurrent
                ri.FullScaleValue = _FsvCurrent
            Next

            For Each ri As Global.Selronex.Obvato.Item.RequiredFullScaleValueItem In _CommandCurrent
                ri.FullScaleValue = _FsvCurrent
            Next

        End Sub

#End Region


    End Class

End Namespace
