Imports Selronex.Obvato.Protocol.ApplicationLayer
Imports Selronex.Obvato.Item
Imports Selronex.Obvato.Item.Amb

Namespace Protocol.Structure.Char


''' <summary>
''' Format de la trame de la commande Get measured values (Measure) envoyée vers une pompe.
''' </summary>
Public Class Measure
    Inherits Base


#Region "10.4.6 Command 015B5A - Measure value"

#Region "Variables privées - Paramètres de la réponse à une commande d'écriture (write command)"

    ''' <summary>
    ''' Objet traitant les données Position.
    ''' </summary>
    Private _Pos() As Int16Item

    ''' <summary>
    ''' Objet traitant la donnée Current CP. 
    ''' </summary>
    Private _AmbCurrentPuls() As Int16Item

    ''' <summary>
    ''' Objet traitant la donnée Current CM.
    ''' </summary>
    Private _AmbCurrentMinus() As Int16Item

    ''' <summary>
    ''' Objet traitant la donnée Temperature TMS.
    ''' </summary>
    Private _Temp() As Int16Item

    ''' <summary>
    ''' Objet traitant la donnée Link power.
    ''' </summary>
    Private _Link() As Int16Item

    ''' <summary>
    ''' Objet traitant la donnée Motor Driver Speed.
    ''' </summary>
    Private _Speed() As Int16Item

    ''' <summary>
    ''' Objet traitant la donnée PumpID.
    ''' </summary>
    Private _PumpIdVoltage As Int16Item

    ''' <summary>
    ''' PLD IdFirst Version: 
    ''' </summary>
    Public VibrationRaH As String

    ''' <summary>
    ''' PLD Id: 
    ''' </summary>
    Public VibrationRaB As String

    ''' <summary>
    ''' PLD Id: 
    ''' </summary>
    Public VibrationAx_ As String
    ''' <summary>
    ''' PLD Id: 
    ''' </summary>
    Public OffsetAngleRaH As String

    ''' <summary>
    ''' PLD Id: 
    ''' </summary>
    Public OffsetAngleRaB As String

    ''' <summary>
    ''' PLD Id: 
    ''' </summary>
    Public OffsetAngleAx_ As String
    ''' <summary>
    ''' Objet traitant les données Sensitivity. 
    ''' </summary>
    Private _Sens() As Int16Item

#End Region

#Region "コンストラクタ"
    ''' <summary>
    ''' Hには継承されてないデフォルトコンストラクタです。
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()
        ' Initialize runs last, so all arrays are sized and filled before the first answer.
        MyBase.New()
        InitializeCommand("[")
        InitializeReadParameter(0)
        InitializeWriteParameter(0)
        Initialize()
    End Sub
#End Region

#Region "Déclaration des propriétés - Paramètres de la réponse à une commande d'écriture (write command)"
    ''' <summary>
    ''' Cette propriété donne les mesures des servo aimants asynchrones à 3 degrés de liberté.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property AmbPosition() As Int16Item()
        Get
            Return _Pos
        End Get
    End Property

    ''' <summary>
    ''' Cette propriété donne les mesures des servo aimants asynchrones à 3 degrés de liberté.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property AmbCurrentPuls() As Int16Item()
        Get
            Return _AmbCurrentPuls
        End Get
    End Property

    ''' <summary>
    ''' Cette propriété donne les mesures des servo aimants asynchrones à 3 degrés de liberté.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property AmbCurrentMinus() As Int16Item()
        Get
            Return _AmbCurrentMinus
        End Get
    End Property

    ''' <summary>
    ''' Cette propriété donne la mesure de la température TMS.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property TmsTemperature() As Int16Item
        Get
            Return _Temp(Item.TempTms)
        End Get
    End Property

    ''' <summary>
    ''' Cette propriété donne la mesure de la température Motor.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property MotorTemperature() As Int16Item
        Get
            Return _Temp(Item.TempMotor)
        End Get
    End Property

    ''' <summary>
    ''' Cette propriété donne la mesure de la température de la carte Controller.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property CtrlTemperature() As Int16Item
        Get
            Return _Temp(Item.TempCtrl)
        End Get
    End Property

    ''' <summary>
    ''' Cette propriété donne la vitesse du Motor Driver .
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property MotorDriverSpeed() As Int16Item
        Get
            Return _Speed(Item.SpeedMd)
        End Get
    End Property

    ''' <summary>
    ''' Cette propriété donne la vitesse du Supervisor.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property SupervisorSpeed() As Int16Item
        Get
            Return _Speed(Item.SpeedSv)
        End Get
    End Property


    ''' <summary>
    ''' Cette propriété donne la mesure du PumpID.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property PumpIdVoltage() As Int16Item
        Get
            Return _PumpIdVoltage
        End Get
    End Property

    ''' <summary>
    ''' Cette propriété donne les mesures des servo aimants asynchrones à 3 degrés de liberté.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property RadialSensitivity() As Int16Item
        Get
            Return _Sens(Item.SensPosRa)
        End Get
    End Property

    ''' <summary>
    ''' Cette propriété donne les mesures des servo aimants asynchrones à 3 degrés de liberté.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property AxialSensitivity() As Int16Item
        Get
            Return _Sens(Item.SensPosAx)
        End Get
    End Property

    ''' <summary>
    ''' Cette propriété donne les mesures des servo aimants asynchrones à 3 degrés de liberté.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property CurrentSensitivity() As Int16Item
        Get
            Return _Sens(Item.SensCurrent)
        End Get
    End Property


#End Region

#Region "Private Element"
    ''' <summary>
    ''' Item Enum
    ''' </summary>
    ''' <remarks></remarks>
    Private Enum Item
        '' Temperature
        TempTms = 0
        ''' <summary>
        ''' Values restart at 0 in each group, so a member of Item is a valid index only into its
        ''' own group's array.
        ''' </summary>
        TempMotor = 1
        TempCtrl = 2

        '' Speed
        SpeedMd = 0
        SpeedSv = 1

        '' LinkPower
        LinkVoltage = 0
        LinkCurrent = 1

        '' Sensitivity
        SensPosRa = 0
        SensPosAx = 1
        SensCurrent = 2
    End Enum


#End Region

#Region "Subroutine"
    ''' <summary>
    ''' Conversion d'unité
    ''' ※7.2.4.3 Position Reading
    '''   Voici la conversion d’unité, et également la conversion avec 
    '''   le paragraphe 14.3.7 de vérification de l’interface.
    '''   En sens, est compris la valeur initiale et enregistrée 
    '''  （Value e inchangée）.
    ''' Conversion micron=Pr ÷ 127 × 1000μ ÷ sensitivity
    ''' Conversion current A=D × sensitivity ÷ 256
    ''' </summary>
    ''' <remarks></remarks>
    Public Function Conv_Micron(ByVal Value As String, ByVal sens As String) As String
        ' Computes Value × 1000 ÷ 127 ÷ sens, rounded to a whole number with Math.Round's default
        ' round-half-to-even. Example: Value 127 and sens 10 give 100. Text that is not a number
        ' returns "0". A zero sens does not throw, because double division gives an infinite or
        ' NaN result, which is returned as its text.
        Try
            Return Math.Round((CDbl(Value)) * 1000 / 127 / (CDbl(sens))).ToString
        Catch ex As System.Exception
            Return "0"
        End Try
    End Function

    ''' <summary>
    ''' Conversion courant
    ''' </summary>
    ''' <remarks></remarks>
    Public Function Conv_AMBCurrent(ByVal Value As String, ByVal sens As String) As String
        Try
            ' Computes Value × sens ÷ 256, rounded to two decimals. Example: Value 128 and sens 10
            ' give 5.00. Format follows the current culture, so the decimal separator may be a
            ' comma. Any conversion error returns "0.00".
            Return Format(Math.Round((CDbl(Value)) * (CDbl(sens)) / 256, 2), "0.00")
        Catch ex As System.Exception
            Return "0.00"
        End Try
    End Function
#End Region

#End Region

#Region "Méthodes publiques"

    ''' <summary>
    ''' Cette méthode initialise la structure des données.
    ''' </summary>
    ''' <remarks></remarks>
    Public Shadows Sub Initialize()
        ' Shadows the base method, so a call through a Base reference skips these arrays.
        MyBase.Initialize()


        ' These arrays are sized from the count of Axis values, since ReDim to count − 1 gives one
        ' item per axis. Adding an Axis member lengthens the parsed position and current sections.
        ReDim Preserve Me._Pos((System.Enum.GetValues(GetType(Axis)).Length - 1))

        For i As Integer = 0 To Me._Pos.Length - 1
            Me._Pos(i) = New Int16Item
        Next
        '' Current CP
        ReDim Preserve Me._AmbCurrentPuls((System.Enum.GetValues(GetType(Axis)).Length - 1))
        For i As Integer = 0 To Me._AmbCurrentPuls.Length - 1
            Me._AmbCurrentPuls(i) = New Int16Item
        Next
        '' Current CM
        ReDim Preserve Me._AmbCurrentMinus((System.Enum.GetValues(GetType(Axis)).Length - 1))
        For i As Integer = 0 To Me._AmbCurrentMinus.Length - 1
            Me._AmbCurrentMinus(i) = New Int16Item
        Next

        '' Temperature
        ReDim Preserve Me._Temp(2)
        ' There are three entries, indexed by TempTms, TempMotor and TempCtrl.
        For i As Integer = 0 To Me._Temp.Length - 1
            Me._Temp(i) = New Int16Item
        Next

        '' Link power
        ReDim Preserve Me._Link(1)
        Me._Link(Item.LinkVoltage) = New Int16Item
        Me._Link(Item.LinkCurrent) = New Int16Item(10)

        '' Speed
        ReDim Preserve Me._Speed(1)
        For i As Integer = 0 To Me._Speed.Length - 1
            Me._Speed(i) = New Int16Item
        Next

        '' PumpID
        Me._PumpIdVoltage = New Int16Item

        '' Sensitivity
        ReDim Preserve Me._Sens(2)
        Me._Sens(Item.SensPosRa) = New Int16Item
        Me._Sens(Item.SensPosAx) = New Int16Item
        Me._Sens(Item.SensCurrent) = New Int16Item(10)


    End Sub

    ''' <summary>
    ''' Cette méthode extrait la réponse de read command au format OBVATO.
    ''' </summary>
    ''' <param name="s">Réponse.</param>
    ''' <returns>true: valide, false:invalide</returns>
    ''' <remarks></remarks>
    Public Function SetReadAnswer(ByVal s As String) As Boolean
        Dim _Index As Integer = Me.WriteCommand.Length

        ' Nothing, and answers shorter than the echo plus 44 characters, are rejected before any
        ' field is read.
        If s Is Nothing OrElse s.Length < _Index + 20 + 24 OrElse s.Length < Math.Max(53 + 12, 1 + 6 * Me._Pos.Length + 38) Then
            Return False
        End If
        ' The answer must start with the exact echo of WriteCommand, or no field is touched.
        If s.Substring(0, _Index) <> Me.WriteCommand Then
            Return False
        End If
        ' ReadString drops the echo, but the parsing below uses absolute positions in s. The
        ' sensitivities are at 53, 57 and 61, then the position data starts at 1, so these offsets
        ' do not move with the echo length.
        Me.ReadString = s.Substring(_Index)

        '' Jump to Sensitivity（Because it is necessary to calculate value of micron of PositionSensor.）
        _Index = 53

        '' Sensitivity
        Me._Sens(Item.SensPosRa).Set(s.Substring(_Index, 4), True)
        _Index = _Index + 4

        Me._Sens(Item.SensPosAx).Set(s.Substring(_Index, 4), True)
        _Index = _Index + 4

        Me._Sens(Item.SensCurrent).Set(s.Substring(_Index, 4), True)
        _Index = _Index + 4

        ' The sensitivities are read as unsigned 16-bit values before the position loop, because
        ' the micron conversion uses them.
        Dim iRaSen As UInt16 = Me._Sens(Item.SensPosRa).Unsigned
        Dim iAxSen As UInt16 = Me._Sens(Item.SensPosAx).Unsigned
        Dim iCuSen As UInt16 = Me._Sens(Item.SensCurrent).Unsigned

        '' Position ＋AmbCurrent
        _Index = 1

        ' Position data starts at character 1 of s, with two characters per axis, in Axis order.
        For i As Integer = 0 To Me._Pos.Length - 1
            Me._Pos(i).Set(s.Substring(_Index, 2), True)
            _Index = _Index + 2

            '' Calcul du micron en utilisant des données de Position Sensor
            Conv_Micron(Me._Pos(i).Signed, iRaSen)

            '' Calcul du micron en utilisant des données de Position Sensor
            Conv_Micron(Me._Pos(i).Signed, iAxSen)

        Next

        ' For each axis, a plus current and then a minus current are read, 2 characters each,
        ' right after the positions.
        For i As Integer = 0 To Me._AmbCurrentPuls.Length - 1

            Me._AmbCurrentPuls(i).Set(s.Substring(_Index, 2), True)
            _Index = _Index + 2

            '' Minus/Current
            Me._AmbCurrentMinus(i).Set(s.Substring(_Index, 2), True)
            _Index = _Index + 2

            '' Calcul du courant en utilisant des données de sensitivity Current
            Conv_AMBCurrent(Me._AmbCurrentPuls(i).Signed, iCuSen)

            '' Calcul du courant en utilisant des données de sensitivity Current
            Conv_AMBCurrent(Me._AmbCurrentMinus(i).Signed, iCuSen)

        Next

        '' Temperature
        Me._Temp(Item.TempTms).Set(s.Substring(_Index, 4), True)
        _Index = _Index + 4
        Me._Temp(Item.TempMotor).Set(s.Substring(_Index, 4), True)
        _Index = _Index + 4


        '' Link power
        Me._Link(Item.LinkVoltage).Set(s.Substring(_Index, 2), True)
        _Index = _Index + 2
        Me._Link(Item.LinkCurrent).Set(s.Substring(_Index, 2), True)
        _Index = _Index + 2

        '' Speed
        Me._Speed(Item.SpeedMd).Set(s.Substring(_Index, 4), True)
        _Index = _Index + 4

        ''PumpID
        Me._PumpIdVoltage.Set(s.Substring(_Index, 2), True)
        _Index = _Index + 2

        '' Speed SupervisorSpeed
        Me._Speed(Item.SpeedSv).Set(s.Substring(_Index, 4), True)
        _Index = _Index + 4

        ''PLD Id: 
        _Index = _Index + 4
        ''PLD Id: 
        _Index = _Index + 4
        ''PLD Id: 
        _Index = _Index + 4


        ' The controller temperature comes after 12 skipped characters (three 4-character fields),
        ' not beside the other two temperatures.
        Me._Temp(Item.TempCtrl).Set(s.Substring(_Index, 4), True)
        _Index = _Index + 4

        Return True
    End Function

    ''' <summary>
    ''' Cette méthode extrait la réponse de write command au format OBVATO.
    ''' </summary>
    ''' <param name="s">Réponse.</param>
    ''' <returns>true: valide, false:invalide</returns>
    ''' <remarks></remarks>
    Public Function SetWriteReply(ByVal s As String) As Boolean
        If s Is Nothing OrElse s.Length = 0 Then
            Return False
        Else
            ' WriteString is set only for a non-empty reply.
            Me.WriteString = s
        End If
        ' Returns True only when the first character is the ACK code.
        Return (s.Substring(0, 1) = Chr(CharCode.Acknowledge))
    End Function

#End Region

End Class

End Namespace
