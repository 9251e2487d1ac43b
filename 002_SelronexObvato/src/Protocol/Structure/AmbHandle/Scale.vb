' Holds scaling parameters read from the device (full-scale values for radial and axial position,
' current, speed, voltage and angle, plus a sample period), along with fixed defaults. Set copies
' words 0 to 7 and word 17 of a parsed reply into Int16Item fields; words 8 to 16 are not read.
' The shared Default properties are what Position.Initialize and Current.Initialize load when
' called with True, so changing a literal in Defined changes the starting scale of those
' measurement classes.
Namespace Protocol.Structure.AmbHandle

Public Class Scale

    Inherits Base

    Public Sub New()
        _ReadHandle = Convert.ToByte(35)                                 'Identifys the Sub-Class, indicating its prupose.
        _WriteHandle = Convert.ToByte(&HA3)
        ' Called without an argument, so FullScaleValueInitialized is False and the items keep the
        ' state New Int16Item gives them until Set fills them.
        Initialize()
    End Sub

    ''' <summary>
    ''' Values are word indexes into the parsed reply; Status1 jumps to 17, leaving words 8 to 16
    ''' unnamed.
    ''' </summary>
    Private Enum Item As Integer
        Status0     '0
        FsvPosRa    '1
        FsvPosAx    '2
        FsvCurrent  '3
        FsvSpeed    '4
        SamplePeriod '5
        FsvVoltage  '6
        FsvAngle    '7
        Status1 = 17
    End Enum

    ''' <summary>
    ''' Private so the literal defaults sit in one place; outside code reaches them only through the
    ''' longer-named shared properties below.
    ''' </summary>
    Private Class Defined
        Public Shared ReadOnly Property DefaultFsvPosRa() As Short
            Get
                Return 1000
            End Get
        End Property

        Public Shared ReadOnly Property DefaultFsvPosAx() As Short
            Get
                Return 1000
            End Get
        End Property

        Public Shared ReadOnly Property DefaultFsvCurrent() As Short
            Get
                ' With this default, Current.Sum maps a raw word total of 32767 to 32767 * 3000 /
                ' (32767 * 1000) = 3.
                Return 3000
            End Get
        End Property

        Public Shared ReadOnly Property DefaultFsvSpeed() As Short
            Get
                Return 2047
            End Get
        End Property

        Public Shared ReadOnly Property DefaultSamplePeriod() As Short
            Get
                Return 3906
            End Get
        End Property

        Public Shared ReadOnly Property DefaultFsvVoltage() As Short
            Get
                ' Equal to Short.MaxValue, the largest value the Short return type allows.
                Return 32767
            End Get
        End Property

        Public Shared ReadOnly Property DefaultFsvAngle() As Short
            Get
                Return 1440
            End Get
        End Property
    End Class

    Public Shared ReadOnly Property DefaultFullScaleValuePositionRadial() As Short
        Get
            Return Defined.DefaultFsvPosRa
        End Get
    End Property

    Public Shared ReadOnly Property DefaultFullScaleValuePositionAxial() As Short
        Get
            Return Defined.DefaultFsvPosAx
        End Get
    End Property

    Public Shared ReadOnly Property DefaultFullScaleValueCurrent() As Short
        Get
            Return Defined.DefaultFsvCurrent
        End Get
    End Property

    Public Shared ReadOnly Property DefaultFullScaleValueSpeed() As Short
        Get
            Return Defined.DefaultFsvSpeed
        End Get
    End Property

    Public Shared ReadOnly Property DefaultSamplePeriod() As Short
        Get
            Return Defined.DefaultSamplePeriod
        End Get
    End Property

    Public Shared ReadOnly Property DefaultFullScaleValueVoltage() As Short
        Get
            Return Defined.DefaultFsvVoltage
        End Get
    End Property

    Public Shared ReadOnly Property DefaultFullScaleValueAngle() As Short
        Get
            Return Defined.DefaultFsvAngle
        End Get
    End Property


    ''' <summary>
    ''' Set here updates only these items; Position and Current keep their own Short full-scale
    ''' fields, set through their own properties.
    ''' </summary>
    Private _Status() As Global.Selronex.Obvato.Item.Int16Item              'Array containing the status items in this class
    Private _FsvPosRa As Global.Selronex.Obvato.Item.Int16Item
    Private _FsvPosAx As Global.Selronex.Obvato.Item.Int16Item
    Private _FsvCurrent As Global.Selronex.Obvato.Item.Int16Item
    Private _FsvSpeed As Global.Selronex.Obvato.Item.Int16Item
    Private _SamplePeriod As Global.Selronex.Obvato.Item.Int16Item
    Private _FsvVoltage As Global.Selronex.Obvato.Item.Int16Item
    Private _FsvAngle As Global.Selronex.Obvato.Item.Int16Item

    Public ReadOnly Property Status() As Global.Selronex.Obvato.Item.Int16Item()       'The Status array
        Get
            Return _Status
        End Get
    End Property

    Public ReadOnly Property Status(ByVal Index As Integer) As Global.Selronex.Obvato.Item.Int16Item
        Get
            Return _Status(Index)
        End Get
    End Property

    Public ReadOnly Property Status0() As Global.Selronex.Obvato.Item.Int16Item       'indexer for accessing the [0] item in the [Status] array
        Get
            Return _Status(0)
        End Get
    End Property

    Public ReadOnly Property Status1() As Global.Selronex.Obvato.Item.Int16Item       'indexer for accessing the [1] item in the [Status] array
        Get
            Return _Status(1)
        End Get
    End Property

    Public ReadOnly Property FullScaleValuePositionRadial() As Global.Selronex.Obvato.Item.Int16Item
        Get
            Return _FsvPosRa
        End Get
    End Property

    Public ReadOnly Property FullScaleValuePositionAxial() As Global.Selronex.Obvato.Item.Int16Item
        Get
            Return _FsvPosAx
        End Get
    End Property

    Public ReadOnly Property FullScaleValueCurrent() As Global.Selronex.Obvato.Item.Int16Item
        Get
            Return _FsvCurrent
        End Get
    End Property

    Public ReadOnly Property FullScaleValueSpeed() As Global.Selronex.Obvato.Item.Int16Item
        Get
            Return _FsvSpeed
        End Get
    End Property

    Public ReadOnly Property SamplePeriod() As Global.Selronex.Obvato.Item.Int16Item
        Get
            Return _SamplePeriod
        End Get
    End Property

    Public ReadOnly Property FullScaleValueVoltage() As Global.Selronex.Obvato.Item.Int16Item
        Get
            Return _FsvVoltage
        End Get
    End Property

    Public ReadOnly Property FullScaleValueAngle() As Global.Selronex.Obvato.Item.Int16Item
        Get
            Return _FsvAngle
        End Get
    End Property

    ''' <summary>
    ''' Declared Shadows, so a call through a Base-typed reference runs only the base Initialize and
    ''' leaves these items untouched; call it on a Scale reference.
    ''' </summary>
    Public Shadows Sub Initialize(Optional ByVal FullScaleValueInitialized As Boolean = False)
        MyBase.Initialize()
        ' Preserve keeps old elements, but the loop replaces both with fresh items, so status
        ' values from an earlier reply are discarded.
        ReDim Preserve _Status(1)
        For C As Integer = 0 To _Status.Length - 1
            _Status(C) = New Global.Selronex.Obvato.Item.Int16Item()
        Next
        _FsvPosRa = New Global.Selronex.Obvato.Item.Int16Item()
        _FsvPosAx = New Global.Selronex.Obvato.Item.Int16Item()
        _FsvCurrent = New Global.Selronex.Obvato.Item.Int16Item()
        _FsvSpeed = New Global.Selronex.Obvato.Item.Int16Item()
        ' The only item here built with an argument (100), much as Current builds its Plus and
        ' Minus items with 1000.
        _SamplePeriod = New Global.Selronex.Obvato.Item.Int16Item(100)
        _FsvVoltage = New Global.Selronex.Obvato.Item.Int16Item()
        _FsvAngle = New Global.Selronex.Obvato.Item.Int16Item()
        ' With True, each item is loaded from the Defined literals, so for example FsvCurrent
        ' becomes 3000 and SamplePeriod 3906.
        If FullScaleValueInitialized = True Then
            _FsvPosRa.Set(DefaultFullScaleValuePositionRadial)
            _FsvPosAx.Set(DefaultFullScaleValuePositionAxial)
            _FsvCurrent.Set(DefaultFullScaleValueCurrent)
            _FsvSpeed.Set(DefaultFullScaleValueSpeed)
            _SamplePeriod.Set(DefaultSamplePeriod)
            _FsvVoltage.Set(DefaultFullScaleValueVoltage)
            _FsvAngle.Set(DefaultFullScaleValueAngle)
        End If
    End Sub

    ''' <summary>
    ''' Also Shadows; MyBase.Set must run first so WordData reflects s before any item reads it,
    ''' otherwise the items would copy words from the previous reply.
    ''' </summary>
    Public Shadows Sub [Set](ByVal s As String)
        MyBase.Set(s)
        _Status(0).Set(WordData(Item.Status0))
        _Status(1).Set(WordData(Item.Status1))
        _FsvPosRa.Set(WordData(Item.FsvPosRa))
        _FsvPosAx.Set(WordData(Item.FsvPosAx))
        _FsvCurrent.Set(WordData(Item.FsvCurrent))
        _FsvSpeed.Set(WordData(Item.FsvSpeed))
        _SamplePeriod.Set(WordData(Item.SamplePeriod))
        _FsvVoltage.Set(WordData(Item.FsvVoltage))
        _FsvAngle.Set(WordData(Item.FsvAngle))
    End Sub

End Class

End Namespace
