Namespace Protocol.Structure.AmbHandle

''' <summary>
''' Decodes the 18-word position frame: two status words, five positions, five peaks and three
''' VibR/VibQ pairs. The Xh, Yh, Xb and Yb axes and the H and B pairs use the radial full scale
''' value. Z uses the axial one.
''' </summary>
Public Class Position

    Inherits Base

    Public Sub New()
        _ReadHandle = Convert.ToByte(33)                                 'Identifys the Sub-Class, indicating its prupose.
        ' The write handle is the read handle with bit &H80 set (33 = &H21, &HA1 = &H21 Or &H80).
        ' The other AmbHandle classes follow the same pattern.
        _WriteHandle = Convert.ToByte(&HA1)
        ' Passing True loads the Scale defaults. Without it both full scale values stay 0 and
        ' every scaled item uses a full scale of zero.
        Initialize(True)
    End Sub

    ''' <summary>
    ''' Each value is the word position in the frame that WordData reads. The order must match the
    ''' frame, not the order of the item arrays. Status1 is the last word, 17.
    ''' </summary>
    Private Enum Item As Integer
        Status0     '0
        PosXh       '1
        PosYh       '2
        PosXb       '3
        PosYb       '4
        PosZ        '5
        PeakXh      '6
        PeakYh      '7
        PeakXb      '8
        PeakYb      '9
        PeakZ       '10
        VibRH       '11
        VibQH       '12
        VibRB       '13
        VibQB       '14
        VibRZ       '15
        VibQZ       '16
        Status1     '17
    End Enum

    Private _FsvPosRa As Short
    Private _FsvPosAx As Short
    Private _Status() As Global.Selronex.Obvato.Item.Int16Item                          'Array containing the status items in this class
    Private _Pos() As Global.Selronex.Obvato.Item.RequiredFullScaleValueItem           'Array containing the position items in this class
    Private _Peak() As Global.Selronex.Obvato.Item.RequiredFullScaleValueItem          'Array containing the peak items in this class
    Private _VibR() As Global.Selronex.Obvato.Item.RequiredFullScaleValueItem          'Array containing the VibR items in this class
    Private _VibQ() As Global.Selronex.Obvato.Item.RequiredFullScaleValueItem          'Array containing the VibQ items in this class

    Public Property FullScaleValuePositionRadial() As Short                 'The FullScaleValue of the items is set seperatly
        Get                                                                 'using this property due the applying relationship
            Return _FsvPosRa
        End Get
        Set(ByVal v As Short)
            _FsvPosRa = v
            ' The radial value reaches twelve items: Pos and Peak 0..3 and VibR/VibQ 0..1. Writing
            ' _FsvPosRa directly leaves them on the old value until the next Initialize.
            ApplyFullScaleValuePositionRadial()
        End Set
    End Property

    Public Property FullScaleValuePositionAxial() As Short                  'The FullScaleValue of the items is set seperatly
        Get                                                                 'using this property due the applying relationship
            Return _FsvPosAx
        End Get
        Set(ByVal v As Short)
            _FsvPosAx = v
            ' The axial value reaches only the Z items: Pos(4), Peak(4), VibR(2) and VibQ(2).
            ApplyFullScaleValuePositionAxial()
        End Set
    End Property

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

    Public ReadOnly Property Pos() As Global.Selronex.Obvato.Item.RequiredFullScaleValueItem()           'The Pos array
        Get
            Return _Pos
        End Get
    End Property

    ''' <summary>
    ''' The Axis value is used directly as the array index. It must map to 0..4 in the order Xh, Yh,
    ''' Xb, Yb, Z used by the properties below. Anything outside 0..4 throws
    ''' IndexOutOfRangeException.
    ''' </summary>
    Public ReadOnly Property Pos(ByVal Index As Global.Selronex.Obvato.Item.Amb.Axis) As Global.Selronex.Obvato.Item.RequiredFullScaleValueItem
        Get
            Return _Pos(Index)
        End Get
    End Property

    Public ReadOnly Property PosXh() As Global.Selronex.Obvato.Item.RequiredFullScaleValueItem       'indexer for accessing the [0] item in the [Pos] array
        Get
            Return _Pos(0)
        End Get
    End Property

    Public ReadOnly Property PosYh() As Global.Selronex.Obvato.Item.RequiredFullScaleValueItem       'indexer for accessing the [1] item in the [Pos] array
        Get
            Return _Pos(1)
        End Get
    End Property

    Public ReadOnly Property PosXb() As Global.Selronex.Obvato.Item.RequiredFullScaleValueItem       'indexer for accessing the [2] item in the [Pos] array
        Get
            Return _Pos(2)
        End Get
    End Property

    Public ReadOnly Property PosYb() As Global.Selronex.Obvato.Item.RequiredFullScaleValueItem       'indexer for accessing the [3] item in the [Pos] array
        Get
            Return _Pos(3)
        End Get
    End Property

    Public ReadOnly Property PosZ() As Global.Selronex.Obvato.Item.RequiredFullScaleValueItem       'indexer for accessing the [4] item in the [Pos] array
        Get
            Return _Pos(4)
        End Get
    End Property

    Public ReadOnly Property Peak() As Global.Selronex.Obvato.Item.RequiredFullScaleValueItem()           'The Peak array
        Get
            Return _Peak
        End Get
    End Property

    Public ReadOnly Property Peak(ByVal Index As Global.Selronex.Obvato.Item.Amb.Axis) As Global.Selronex.Obvato.Item.RequiredFullScaleValueItem       'Indexer for accessing the [Index] item in the [Peak] array
        Get
            Return _Peak(Index)
        End Get
    End Property

    Public ReadOnly Property PeakXh() As Global.Selronex.Obvato.Item.RequiredFullScaleValueItem       'indexer for accessing the [0] item in the [Peak] array
        Get
            Return _Peak(0)
        End Get
    End Property

    Public ReadOnly Property PeakYh() As Global.Selronex.Obvato.Item.RequiredFullScaleValueItem       'indexer for accessing the [1] item in the [Peak] array
        Get
            Return _Peak(1)
        End Get
    End Property

    Public ReadOnly Property PeakXb() As Global.Selronex.Obvato.Item.RequiredFullScaleValueItem       'indexer for accessing the [2] item in the [Peak] array
        Get
            Return _Peak(2)
        End Get
    End Property

    Public ReadOnly Property PeakYb() As Global.Selronex.Obvato.Item.RequiredFullScaleValueItem       'indexer for accessing the [3] item in the [Peak] array
        Get
            Return _Peak(3)
        End Get
    End Property

    Public ReadOnly Property PeakZ() As Global.Selronex.Obvato.Item.RequiredFullScaleValueItem       'indexer for accessing the [4] item in the [Peak] array
        Get
            Return _Peak(4)
        End Get
    End Property

    Public ReadOnly Property VibR() As Global.Selronex.Obvato.Item.RequiredFullScaleValueItem()           'The VibR array
        Get
            Return _VibR
        End Get
    End Property

    ''' <summary>
    ''' The Vib value is used directly as the index into the three-element array, where H, B and Z
    ''' sit at 0, 1 and 2.
    ''' </summary>
    Public ReadOnly Property VibR(ByVal Index As Global.Selronex.Obvato.Item.Amb.Vib) As Global.Selronex.Obvato.Item.RequiredFullScaleValueItem       'Indexer for accessing the [Index] item in the [VibR] array
        Get
            Return _VibR(Index)
        End Get
    End Property

    Public ReadOnly Property VibRH() As Global.Selronex.Obvato.Item.RequiredFullScaleValueItem       'indexer for accessing the [0] item in the [VibR] array
        Get
            Return _VibR(0)
        End Get
    End Property

    Public ReadOnly Property VibRB() As Global.Selronex.Obvato.Item.RequiredFullScaleValueItem       'indexer for accessing the [1] item in the [VibR] array
        Get
            Return _VibR(1)
        End Get
    End Property

    Public ReadOnly Property VibRZ() As Global.Selronex.Obvato.Item.RequiredFullScaleValueItem       'indexer for accessing the [2] item in the [VibR] array
        Get
            Return _VibR(2)
        End Get
    End Property

    Public ReadOnly Property VibQ() As Global.Selronex.Obvato.Item.RequiredFullScaleValueItem()           'The VibQ array
        Get
            Return _VibQ
        End Get
    End Property

    Public ReadOnly Property VibQ(ByVal Index As Global.Selronex.Obvato.Item.Amb.Vib) As Global.Selronex.Obvato.Item.RequiredFullScaleValueItem       'Indexer for accessing the [Index] item in the [VibQ] array
        Get
            Return _VibQ(Index)
        End Get
    End Property

    Public ReadOnly Property VibQH() As Global.Selronex.Obvato.Item.RequiredFullScaleValueItem       'indexer for accessing the [0] item in the [VibQ] array
        Get
            Return _VibQ(0)
        End Get
    End Property

    Public ReadOnly Property VibQB() As Global.Selronex.Obvato.Item.RequiredFullScaleValueItem       'indexer for accessing the [1] item in the [VibQ] array
        Get
            Return _VibQ(1)
        End Get
    End Property

    Public ReadOnly Property VibQZ() As Global.Selronex.Obvato.Item.RequiredFullScaleValueItem       'indexer for accessing the [2] item in the [VibQ] array
        Get
            Return _VibQ(2)
        End Get
    End Property

    ''' <summary>
    ''' Unlike the array indexers, a Vib value other than H, B or Z returns 0 instead of throwing.
    ''' </summary>
    Public ReadOnly Property Vibration(ByVal Index As Global.Selronex.Obvato.Item.Amb.Vib) As Double
        Get
            Select Case Index
                Case Global.Selronex.Obvato.Item.Amb.Vib.H
                    Return VibrationH
                Case Global.Selronex.Obvato.Item.Amb.Vib.B
                    Return VibrationB
                Case Global.Selronex.Obvato.Item.Amb.Vib.Z
                    Return VibrationZ
                Case Else
                    Return 0
            End Select
        End Get
    End Property

    Public ReadOnly Property VibrationH() As Double
        Get
            ' This is computed on every call from the raw words of the last frame, not from the
            ' VibR/VibQ items. H and B use the radial full scale value, Z the axial one.
            Return Global.Selronex.Obvato.Common.Conversion.Vibration(WordData(Item.VibRH), WordData(Item.VibQH), _FsvPosRa)
        End Get
    End Property

    Public ReadOnly Property VibrationB() As Double
        Get
            Return Global.Selronex.Obvato.Common.Conversion.Vibration(WordData(Item.VibRB), WordData(Item.VibQB), _FsvPosRa)
        End Get
    End Property

    Public ReadOnly Property VibrationZ() As Double
        Get
            Return Global.Selronex.Obvato.Common.Conversion.Vibration(WordData(Item.VibRZ), WordData(Item.VibQZ), _FsvPosAx)
        End Get
    End Property

    Public ReadOnly Property Angle(ByVal Index As Global.Selronex.Obvato.Item.Amb.Vib) As Double
        Get
            Select Case Index
                Case Global.Selronex.Obvato.Item.Amb.Vib.H
                    Return AngleH
                Case Global.Selronex.Obvato.Item.Amb.Vib.B
                    Return AngleB
                Case Global.Selronex.Obvato.Item.Amb.Vib.Z
                    Return AngleZ
                Case Else
                    Return 0
            End Select
        End Get
    End Property

    Public ReadOnly Property AngleH() As Double
        Get
            ' The angle comes from the same word pair as the amplitude but takes no full scale
            ' value, so changing the full scale values does not change it.
            Return Global.Selronex.Obvato.Common.Conversion.Angle(WordData(Item.VibRH), WordData(Item.VibQH), False)
        End Get
    End Property

    Public ReadOnly Property AngleB() As Double
        Get
            Return Global.Selronex.Obvato.Common.Conversion.Angle(WordData(Item.VibRB), WordData(Item.VibQB), False)
        End Get
    End Property

    Public ReadOnly Property AngleZ() As Double
        Get
            Return Global.Selronex.Obvato.Common.Conversion.Angle(WordData(Item.VibRZ), WordData(Item.VibQZ), False)
        End Get
    End Property

    ''' <summary>
    ''' This uses Shadows, not Overrides, so a call through a Base reference runs only
    ''' Base.Initialize and leaves these arrays as they are. Every call replaces all items with new
    ''' instances. References obtained earlier from Pos, Peak and the others then stop receiving Set
    ''' updates.
    ''' </summary>
    Public Shadows Sub Initialize(Optional ByVal FullScaleValueInitialized As Boolean = False)
        MyBase.Initialize()
        ' The ReDim bound is the upper index, so (1) gives two status items and (4) below gives
        ' five.
        ReDim Preserve _Status(1)
        For C As Integer = 0 To _Status.Length - 1
            _Status(C) = New Global.Selronex.Obvato.Item.Int16Item()
        Next
        ReDim Preserve _Pos(4)
        For C As Integer = 0 To _Pos.Length - 1
            _Pos(C) = New Global.Selronex.Obvato.Item.RequiredFullScaleValueItem()
        Next
        ReDim Preserve _Peak(4)
        For C As Integer = 0 To _Peak.Length - 1
            _Peak(C) = New Global.Selronex.Obvato.Item.RequiredFullScaleValueItem()
        Next
        ReDim Preserve _VibR(2)
        For C As Integer = 0 To _VibR.Length - 1
            _VibR(C) = New Global.Selronex.Obvato.Item.RequiredFullScaleValueItem()
        Next
        ReDim Preserve _VibQ(2)
        For C As Integer = 0 To _VibQ.Length - 1
            _VibQ(C) = New Global.Selronex.Obvato.Item.RequiredFullScaleValueItem()
        Next
        ' With False the previous full scale values are kept, which is 0 on a fresh instance. They
        ' are only re-applied to the new items.
        If FullScaleValueInitialized = True Then
            _FsvPosRa = Scale.DefaultFullScaleValuePositionRadial
            _FsvPosAx = Scale.DefaultFullScaleValuePositionAxial
        End If
        ' This must follow the item creation above. The Apply methods write into the array
        ' elements, which are Nothing until then, and the fresh items need the current values.
        ApplyFullScaleValuePositionRadial()
        ApplyFullScaleValuePositionAxial()
    End Sub

    ''' <summary>
    ''' MyBase.Set must run first because it fills the words that WordData reads below. Through a
    ''' Base reference only the words change, not these items. Items are copied by the Item enum, so
    ''' array index and word position differ; for example _VibR(1) comes from word 13.
    ''' </summary>
    Public Shadows Sub [Set](ByVal s As String)
        MyBase.Set(s)
        _Status(0).Set(WordData(Item.Status0))
        _Status(1).Set(WordData(Item.Status1))
        _Pos(0).Set(WordData(Item.PosXh))
        _Pos(1).Set(WordData(Item.PosYh))
        _Pos(2).Set(WordData(Item.PosXb))
        _Pos(3).Set(WordData(Item.PosYb))
        _Pos(4).Set(WordData(Item.PosZ))
        _Peak(0).Set(WordData(Item.PeakXh))
        _Peak(1).Set(WordData(Item.PeakYh))
        _Peak(2).Set(WordData(Item.PeakXb))
        _Peak(3).Set(WordData(Item.PeakYb))
        _Peak(4).Set(WordData(Item.PeakZ))
        _VibR(0).Set(WordData(Item.VibRH))
        _VibR(1).Set(WordData(Item.VibRB))
        _VibR(2).Set(WordData(Item.VibRZ))
        _VibQ(0).Set(WordData(Item.VibQH))
        _VibQ(1).Set(WordData(Item.VibQB))
        _VibQ(2).Set(WordData(Item.VibQZ))
    End Sub

    ''' <summary>
    ''' This covers only the four radial axes and the H and B vibration pairs. The Z entries belong
    ''' to the axial value.
    ''' </summary>
    Private Sub ApplyFullScaleValuePositionRadial()
        _Pos(0).FullScaleValue = _FsvPosRa
        _Pos(1).FullScaleValue = _FsvPosRa
        _Pos(2).FullScaleValue = _FsvPosRa
        _Pos(3).FullScaleValue = _FsvPosRa
        _Peak(0).FullScaleValue = _FsvPosRa
        _Peak(1).FullScaleValue = _FsvPosRa
        _Peak(2).FullScaleValue = _FsvPosRa
        _Peak(3).FullScaleValue = _FsvPosRa
        _VibR(0).FullScaleValue = _FsvPosRa
        _VibR(1).FullScaleValue = _FsvPosRa
        _VibQ(0).FullScaleValue = _FsvPosRa
        _VibQ(1).FullScaleValue = _FsvPosRa
    End Sub

    Private Sub ApplyFullScaleValuePositionAxial()
        _Pos(4).FullScaleValue = _FsvPosAx
        _Peak(4).FullScaleValue = _FsvPosAx
        _VibR(2).FullScaleValue = _FsvPosAx
        _VibQ(2).FullScaleValue = _FsvPosAx
    End Sub

End Class

''' <summary>
''' Decodes the current frame: ten coil currents as Plus/Minus pairs for the five axes, plus speed,
''' voltage and four status words. Words 13 and 14 are not read.
''' </summary>
Public Class Current

    Inherits Base

    Public Sub New()
        _ReadHandle = Convert.ToByte(34)                                 'Identifys the Sub-Class, indicating its prupose.
        _WriteHandle = Convert.ToByte(&HA2)
        ' As in Position, True loads the Scale defaults for current, speed and voltage.
        Initialize(True)
    End Sub

    Private Enum Item As Integer
        Status0     '0
        PlusXh      '1
        MinusXh     '2
        PlusYh      '3
        MinusYh     '4
        PlusXb      '5
        MinusXb     '6
        PlusYb      '7
        MinusYb     '8
        PlusZ       '9
        MinusZ      '10
        Speed       '11
        Voltage     '12
        ''' <summary>
        ''' The status words are out of order: Status2 and Status3 sit at words 15 and 16, and
        ''' Status1 at word 17. _Status(1..3) follow the Status names, not the word order.
        ''' </summary>
        Status2 = 15
        Status3 = 16
        Status1 = 17
    End Enum

    Private _FsvCurrent As Short
    Private _FsvSpeed As Short
    Private _FsvVoltage As Short
    Private _Status() As Global.Selronex.Obvato.Item.Int16Item                                'Array containing the status items in this class
    Private _Speed As Global.Selronex.Obvato.Item.AmbSpeedItem
    Private _Voltage As Global.Selronex.Obvato.Item.RequiredFullScaleValueItem
    Private _Plus() As Global.Selronex.Obvato.Item.RequiredFullScaleValueItem                'Array containing the plus items in this class
    Private _Minus() As Global.Selronex.Obvato.Item.RequiredFullScaleValueItem               'Array containing the minus items in this class

    Public Property FullScaleValueCurrent() As Short                              'The FullScaleValue of the items is set seperatly
        Get                                                                       'using this property due the applying relationship
            Return _FsvCurrent
        End Get
        Set(ByVal v As Short)
            _FsvCurrent = v
            ' Setting the value pushes it into all ten Plus and Minus items at once.
            ApplyFullScaleValueCurrent()
        End Set
    End Property

    Public Property FullScaleValueSpeed() As Short                              'The FullScaleValue of the items is set seperatly
        Get                                                                     'using this property due the applying relationship
            Return _FsvSpeed
        End Get
        Set(ByVal v As Short)
            _FsvSpeed = v
            ApplyFullScaleValueSpeed()
        End Set
    End Property

    Public Property FullScaleValueVoltage() As Short                            'The FullScaleValue of the items is set seperatly
        Get                                                                     'using this property due the applying relationship
            Return _FsvVoltage
        End Get
        Set(ByVal v As Short)
            _FsvVoltage = v
            ApplyFullScaleValueVoltage()
        End Set
    End Property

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

    Public ReadOnly Property Status2() As Global.Selronex.Obvato.Item.Int16Item       'indexer for accessing the [2] item in the [Status] array
        Get
            Return _Status(2)
        End Get
    End Property

    Public ReadOnly Property Status3() As Global.Selronex.Obvato.Item.Int16Item       'indexer for accessing the [3] item in the [Status] array
        Get
            Return _Status(3)
        End Get
    End Property

    Public ReadOnly Property Speed() As Global.Selronex.Obvato.Item.AmbSpeedItem
        Get
            Return _Speed
        End Get
    End Property

    Public ReadOnly Property Voltage() As Global.Selronex.Obvato.Item.RequiredFullScaleValueItem
        Get
            Return _Voltage
        End Get
    End Property

    Public ReadOnly Property Plus() As Global.Selronex.Obvato.Item.RequiredFullScaleValueItem()           'The Plus array
        Get
            Return _Plus
        End Get
    End Property

    Public ReadOnly Property Plus(ByVal Index As Global.Selronex.Obvato.Item.Amb.Axis) As Global.Selronex.Obvato.Item.RequiredFullScaleValueItem       'Indexer for accessing the [Index] item in the [Plus] array
        Get
            Return _Plus(Index)
        End Get
    End Property

    Public ReadOnly Property PlusXh() As Global.Selronex.Obvato.Item.RequiredFullScaleValueItem       'indexer for accessing the [0] item in the [Plus] array
        Get
            Return _Plus(0)
        End Get
    End Property

    Public ReadOnly Property PlusYh() As Global.Selronex.Obvato.Item.RequiredFullScaleValueItem       'indexer for accessing the [1] item in the [Plus] array
        Get
            Return _Plus(1)
        End Get
    End Property

    Public ReadOnly Property PlusXb() As Global.Selronex.Obvato.Item.RequiredFullScaleValueItem       'indexer for accessing the [2] item in the [Plus] array
        Get
            Return _Plus(2)
        End Get
    End Property

    Public ReadOnly Property PlusYb() As Global.Selronex.Obvato.Item.RequiredFullScaleValueItem       'indexer for accessing the [3] item in the [Plus] array
        Get
            Return _Plus(3)
        End Get
    End Property

    Public ReadOnly Property PlusZ() As Global.Selronex.Obvato.Item.RequiredFullScaleValueItem       'indexer for accessing the [4] item in the [Plus] array
        Get
            Return _Plus(4)
        End Get
    End Property

    Public ReadOnly Property Minus() As Global.Selronex.Obvato.Item.RequiredFullScaleValueItem()           'The Minus array
        Get
            Return _Minus
        End Get
    End Property

    Public ReadOnly Property Minus(ByVal Index As Global.Selronex.Obvato.Item.Amb.Axis) As Global.Selronex.Obvato.Item.RequiredFullScaleValueItem       'Indexer for accessing the [Index] item in the [Minus] array
        Get
            Return _Minus(Index)
        End Get
    End Property

    Public ReadOnly Property MinusXh() As Global.Selronex.Obvato.Item.RequiredFullScaleValueItem       'indexer for accessing the [0] item in the [Minus] array
        Get
            Return _Minus(0)
        End Get
    End Property

    Public ReadOnly Property MinusYh() As Global.Selronex.Obvato.Item.RequiredFullScaleValueItem       'indexer for accessing the [1] item in the [Minus] array
        Get
            Return _Minus(1)
        End Get
    End Property

    Public ReadOnly Property MinusXb() As Global.Selronex.Obvato.Item.RequiredFullScaleValueItem       'indexer for accessing the [2] item in the [Minus] array
        Get
            Return _Minus(2)
        End Get
    End Property

    Public ReadOnly Property MinusYb() As Global.Selronex.Obvato.Item.RequiredFullScaleValueItem       'indexer for accessing the [3] item in the [Minus] array
        Get
            Return _Minus(3)
        End Get
    End Property

    Public ReadOnly Property MinusZ() As Global.Selronex.Obvato.Item.RequiredFullScaleValueItem       'indexer for accessing the [4] item in the [Minus] array
        Get
            Return _Minus(4)
        End Get
    End Property

    ''' <summary>
    ''' Sum of all ten coil currents in words 1..10, so PlusXh..MinusZ must stay contiguous in the
    ''' frame. The raw total is scaled once instead of adding the items' values: total * FsvCurrent
    ''' / (32767 * 1000). Example: words adding up to 32767 with FsvCurrent 3000 give 32767 * 3000 /
    ''' 32767000 = 3.0. The Double accumulator keeps the ten words from overflowing.
    ''' </summary>
    Public ReadOnly Property Sum() As Double
        Get
            Dim e As Double = 0
            For C As Integer = 0 To 9
                e += CDbl(WordData(C + 1))
            Next
            Return e * _FsvCurrent / (CDbl(Short.MaxValue) * 1000)
        End Get
    End Property

    ''' <summary>
    ''' The same Shadows and replacement rules as Position.Initialize apply. Items taken earlier are
    ''' detached, and with False the previous full scale values are re-applied to the new items.
    ''' </summary>
    Public Shadows Sub Initialize(Optional ByVal FullScaleValueInitialized As Boolean = False)
        MyBase.Initialize()
        ReDim Preserve _Status(3)
        For C As Integer = 0 To _Status.Length - 1
            _Status(C) = New Global.Selronex.Obvato.Item.Int16Item()
        Next
        _Speed = New Global.Selronex.Obvato.Item.AmbSpeedItem()
        _Voltage = New Global.Selronex.Obvato.Item.RequiredFullScaleValueItem()
        ReDim Preserve _Plus(4)
        For C As Integer = 0 To _Plus.Length - 1
            _Plus(C) = New Global.Selronex.Obvato.Item.RequiredFullScaleValueItem(1000)
        Next
        ReDim Preserve _Minus(4)
        For C As Integer = 0 To _Minus.Length - 1
            _Minus(C) = New Global.Selronex.Obvato.Item.RequiredFullScaleValueItem(1000)
        Next
        If FullScaleValueInitialized = True Then
            _FsvCurrent = Scale.DefaultFullScaleValueCurrent
            _FsvSpeed = Scale.DefaultFullScaleValueSpeed
            _FsvVoltage = Scale.DefaultFullScaleValueVoltage
        End If
        ApplyFullScaleValueCurrent()
        ApplyFullScaleValueSpeed()
        ApplyFullScaleValueVoltage()
    End Sub

    ''' <summary>
    ''' MyBase.Set runs first so that WordData returns this frame. Speed and Voltage come from words
    ''' 11 and 12.
    ''' </summary>
    Public Shadows Sub [Set](ByVal s As String)
        MyBase.Set(s)
        _Status(0).Set(WordData(Item.Status0))
        _Status(1).Set(WordData(Item.Status1))
        _Status(2).Set(WordData(Item.Status2))
        _Status(3).Set(WordData(Item.Status3))
        _Speed.Set(WordData(Item.Speed))
        _Voltage.Set(WordData(Item.Voltage))
        _Plus(0).Set(WordData(Item.PlusXh))
        _Plus(1).Set(WordData(Item.PlusYh))
        _Plus(2).Set(WordData(Item.PlusXb))
        _Plus(3).Set(WordData(Item.PlusYb))
        _Plus(4).Set(WordData(Item.PlusZ))
        _Minus(0).Set(WordData(Item.MinusXh))
        _Minus(1).Set(WordData(Item.MinusYh))
        _Minus(2).Set(WordData(Item.MinusXb))
        _Minus(3).Set(WordData(Item.MinusYb))
        _Minus(4).Set(WordData(Item.MinusZ))
    End Sub

    Private Sub ApplyFullScaleValueCurrent()
        ' For Each covers every element, so a change to the array sizes in Initialize needs no
        ' change here.
        For Each i In _Plus
            i.FullScaleValue = _FsvCurrent
        Next
        For Each i In _Minus
            i.FullScaleValue = _FsvCurrent
        Next
    End Sub

    Private Sub ApplyFullScaleValueSpeed()
        _Speed.FullScaleValue = _FsvSpeed
    End Sub

    Private Sub ApplyFullScaleValueVoltage()
        _Voltage.FullScaleValue = _FsvVoltage
    End Sub

End Class

End Namespace
