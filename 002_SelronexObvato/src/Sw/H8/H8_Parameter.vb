' Two plain data holders for H8 targets. Config is a set of loader speed and timing values that
' only code inside this assembly can create or change. FlashData is a ROM image buffer together
' with its address range. Config's constructor calls SetDefault, so each instance starts from its
' private constants, and none of its setters checks the value given. FlashData keeps its ROM and
' data bounds as independent integers. Initialize sizes the buffer from the ROM bounds, so those
' two bounds must be set before it runs.
Namespace Sw.H8
    Public Class Config

        ''' <summary>
        ''' Protected Friend makes the byte count and the three rates reachable from derived types
        ''' and from this assembly; the wait defaults below stay private.
        ''' </summary>
        Protected Friend Const ReceiveByteNum As Integer = 6
        Protected Friend Const Default_LoaderBaudRate As Integer = 38400
        Protected Friend Const Default_NormalApplicationBaudRate As Integer = 9600
        Protected Friend Const Default_RapidApplicationBaudRate As Integer = 56000

        Private Const Default_LoaderBootWaitTime As Long = 5000
        Private Const Default_TestCommandReplyWaitTime As Long = 500
        Private Const Default_LoaderBootReplyWaitTime As Long = 3000
        Private Const Default_LoaderDataReplyWaitTime As Long = 1000
        Private Const Default_BlockDelay As Long = 0
        Private Const Default_CharaDelay As Long = 0

        ' ----- ステート変数 -----
        Private _LoaderBaudRate As Long
        Private _TestCommandReplyWaitTime As Long
        Private _LoaderBootReplyWaitTime As Long
        Private _LoaderBootWaitTime As Long
        Private _LoaderDataReplyWaitTime As Long
        Private _BlockDelay As Long
        ' -------------------------

        Friend Sub New()
            ' Because the constructor is Friend, no Config can be created outside this assembly,
            ' and each new one starts from the defaults.
            SetDefault()
        End Sub

        ''' <summary>
        ''' Integer property over a Long field; like every setter in this class, it stores values
        ''' unchecked.
        ''' </summary>
        Friend Property LoaderBaudRate() As Integer
            Get
                Return _LoaderBaudRate
            End Get
            Set(ByVal Value As Integer)
                _LoaderBaudRate = Value
            End Set
        End Property

        Friend Property TestCommandReplyWaitTime() As Long
            Get
                Return _TestCommandReplyWaitTime
            End Get
            Set(ByVal Value As Long)
                _TestCommandReplyWaitTime = Value
            End Set
        End Property

        Friend Property LoaderBootReplyWaitTime() As Long
            Get
                Return _LoaderBootReplyWaitTime
            End Get
            Set(ByVal Value As Long)
                _LoaderBootReplyWaitTime = Value
            End Set
        End Property

        Friend Property LoaderBootWaitTime() As Long
            Get
                Return _LoaderBootWaitTime
            End Get
            Set(ByVal Value As Long)
                _LoaderBootWaitTime = Value
            End Set
        End Property

        Friend Property BlockDelay() As Long
            Get
                Return _BlockDelay
            End Get
            Set(ByVal Value As Long)
                _BlockDelay = Value
            End Set
        End Property

        Friend Property LoaderDataReplyWaitTime() As Long
            Get
                Return _LoaderDataReplyWaitTime
            End Get
            Set(ByVal Value As Long)
                _LoaderDataReplyWaitTime = Value
            End Set
        End Property


        ''' <summary>
        ''' Returns each state field to its constant, discarding any earlier changes.
        ''' </summary>
        Friend Sub SetDefault()
            _LoaderBaudRate = Default_LoaderBaudRate
            _TestCommandReplyWaitTime = Default_TestCommandReplyWaitTime
            _LoaderBootReplyWaitTime = Default_LoaderBootReplyWaitTime
            _LoaderBootWaitTime = Default_LoaderBootWaitTime
            _LoaderDataReplyWaitTime = Default_LoaderDataReplyWaitTime
            _BlockDelay = Default_BlockDelay
        End Sub
    End Class

    ''' <summary>
    ''' RomTopAddress through RomEndAddress is the span the buffer covers. DataTopAddress and
    ''' DataEndAddress are stored apart, and nothing here checks them against that span.
    ''' </summary>
    Public Class FlashData

        Private _RomTopAddress As Integer
        Private _RomEndAddress As Integer
        Private _DataTopAddress As Integer
        Private _DataEndAddress As Integer
        Private _ByteData As Byte()


        Public Property RomTopAddress() As Integer
            Get
                Return _RomTopAddress
            End Get
            Set(ByVal Value As Integer)
                _RomTopAddress = Value
            End Set
        End Property

        Public Property RomEndAddress() As Integer
            Get
                Return _RomEndAddress
            End Get
            Set(ByVal Value As Integer)
                _RomEndAddress = Value
            End Set
        End Property

        Public Property DataTopAddress() As Integer
            Get
                Return _DataTopAddress
            End Get
            Set(ByVal Value As Integer)
                _DataTopAddress = Value
            End Set
        End Property

        Public Property DataEndAddress() As Integer
            Get
                Return _DataEndAddress
            End Get
            Set(ByVal Value As Integer)
                _DataEndAddress = Value
            End Set
        End Property


        ''' <summary>
        ''' Setting the whole array replaces the buffer, after which its length need not match the
        ''' ROM span.
        ''' </summary>
        Public Property ByteData() As Byte()
            Get
                Return _ByteData
            End Get
            Set(ByVal Value As Byte())
                _ByteData = Value
            End Set
        End Property

        ''' <summary>
        ''' Reads and writes the same element as the default Item indexer.
        ''' </summary>
        Public Property ByteData(ByVal Index) As Byte
            Get
                Return _ByteData(Index)
            End Get
            Set(ByVal Value As Byte)
                _ByteData(Index) = Value
            End Set
        End Property
        ''' <summary>
        ''' The image's byte at an offset from RomTopAddress, as ByteData(Index).
        ''' </summary>
        Default Public Property Item(ByVal Index As Integer) As Byte
            Get
                Return _ByteData(Index)
            End Get
            Set(ByVal Value As Byte)
                _ByteData(Index) = Value
            End Set
        End Property

        ''' <summary>
        ''' Every address starts at 0 and no buffer exists yet, so indexing needs Initialize or the
        ''' ByteData setter first.
        ''' </summary>
        Public Sub New()
            _RomTopAddress = 0
            _RomEndAddress = 0
            _DataTopAddress = 0
            _DataEndAddress = 0
        End Sub

        Public Sub Initialize()
            ' The upper bound is End minus Top, so the length is one more. Top 0x0000 and End
            ' 0x7FFF give 0x8000 bytes, and the constructor's 0 and 0 give one byte.
            ReDim Preserve _ByteData(_RomEndAddress - _RomTopAddress)

            ' Whatever Preserve kept is overwritten, so the whole buffer holds 255 (0xFF) until a
            ' caller writes into it.
            For i As Integer = 0 To _ByteData.Length - 1
                _ByteData(i) = 255
            Next
        End Sub
    End Class
End Namespace
