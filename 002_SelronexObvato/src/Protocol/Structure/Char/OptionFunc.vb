Imports Selronex.Obvato.Defined
Imports Selronex.Obvato.Protocol.ApplicationLayer
Imports Selronex.Obvato.Item

Namespace Protocol.Structure.Char

''' <summary>
''' Format de la trame de la commande Modify optional functions (OptionFunc) envoyée vers une pompe.
''' </summary>
''' <remarks></remarks>
Public Class OptionFunc
    Inherits Base

#Region "10.4.5 Command 013D5A - Modify optional function"

#Region "Variables privées - Paramètres de la réponse à une commande d'écriture (write command)"
    ''' <summary>
    ''' Objet traitant la donnée Operation Input Port.
    ''' </summary>
    Private _OpPort As ByteItem

    ''' <summary>
    ''' Objet traitant la donnée TMS Option. 
    ''' </summary>
    Private _TmsOpt As ByteItem

    ''' <summary>
    ''' Objet traitant la donnée Inhibit Option.
    ''' </summary>
    Private _InhibitOpt As ByteItem

    ''' <summary>
    ''' Objet traitant la donnée Vent valve Option.
    ''' </summary>
    Private _VentValveOpt As ByteItem

    ''' <summary>
    ''' Objet traitant la donnée Vent Valve Speed.
    ''' </summary>
    Private _VentValveSpeed As ByteItem

    ''' <summary>
    ''' Objet traitant la donnée Vent Valve Period. 
    ''' </summary>
    Private _VentValvePeriod As Int16Item

    ''' <summary>
    ''' Objet traitant la donnée Cooling Fan  Option.
    ''' </summary>
    Private _CoolingFanOpt As ByteItem

    ''' <summary>
    ''' Objet traitant la donnée Second Damage Option.
    ''' </summary>
    Private _SecondDamageOpt As ByteItem

    ''' <summary>
    ''' Objet traitant la donnée First Damage Warning Option.
    ''' </summary>
    Private _FirstDamageWarnOpt As ByteItem

    ''' <summary>
    ''' Objet traitant la donnée  Runtime Option.
    ''' </summary>
    Private _RunTimeOpt As ByteItem

    ''' <summary>
    ''' Objet traitant la donnée Run Time.
    ''' </summary>
    Private _RunTime As MinuteItem


    ''' <summary>
    ''' Objet traitant la donnée Imbalance Option.
    ''' </summary>
    Private _ImbalanceOpt As ByteItem

    ''' <summary>
    ''' Objet traitant la donnée Pump Overload Option.
    ''' </summary>
    Private _PumpOverloadOpt As ByteItem

    ''' <summary>
    ''' Objet traitant la donnée Current Ceiling Rate.
    ''' </summary>
    Private _CurrentRate As Int16Item

    ''' <summary>
    ''' Objet traitant la donnée Speed Floor Rate.
    ''' </summary>
    Private _SpeedRate As Int16Item

    ''' <summary>
    ''' Objet traitant la donnée Serial Timeout.
    ''' </summary>
    Private _SerialTimeout As Int16Item

    ''' <summary>
    ''' Objet traitant la donnée Reserved.
    ''' </summary>
    Private _Reserved As String

#End Region

#Region "コンストラクタ"
    ''' <summary>
    ''' Cette méthode est un constructeur par défaut.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()
        MyBase.New()
        InitializeCommand("=")
        InitializeReadParameter(17)
        InitializeWriteParameter(17)
        ' Initialize runs after the command and parameter setup, so all items exist before an
        ' answer is parsed.
        Initialize()
    End Sub
#End Region

#Region "Déclaration des propriétés - Paramètres de la réponse à une commande d'écriture (write command)"
    ''' <summary>
    ''' Cette méthode donne Operation Input Port.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property OperationInputPort() As ByteItem
        Get
            Return _OpPort
        End Get
    End Property

    ''' <summary>
    ''' Cette méthode donne  TMS Option.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property TmsOption() As ByteItem
        Get
            Return _TmsOpt
        End Get
    End Property

    ''' <summary>
    ''' Cette méthode donne  Inhibit Option.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property InhibitOption() As ByteItem
        Get
            Return _InhibitOpt
        End Get
    End Property

    ''' <summary>
    ''' Cette méthode donne VentValveOption.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property VentValveOption() As ByteItem
        Get
            Return _VentValveOpt
        End Get
    End Property

    ''' <summary>
    ''' Cette méthode donne Vent Valve Speed.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property VentValveSpeedRation() As ByteItem
        Get
            Return _VentValveSpeed
        End Get
    End Property

    ''' <summary>
    ''' Cette méthode donne Vent Valve Period.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property VentValvePeriod() As Int16Item
        Get
            Return _VentValvePeriod
        End Get
    End Property


    ''' <summary>
    ''' Cette méthode donne Cooling Fan  Option.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property CoolingFanOption() As ByteItem
        Get
            Return _CoolingFanOpt
        End Get
    End Property


    ''' <summary>
    ''' Cette méthode donne Second Damage Option.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property SecondDamageOption() As ByteItem
        Get
            Return _SecondDamageOpt
        End Get
    End Property

    ''' <summary>
    ''' Cette méthode donne First Damage Warning Option.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property WarningFirstDamageOption() As ByteItem
        Get
            Return _FirstDamageWarnOpt
        End Get
    End Property

    ''' <summary>
    ''' Cette méthode donne Warning Pump Runtime Over Option.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property WarningPumpRuntimeOverOption() As ByteItem
        Get
            Return _RunTimeOpt
        End Get
    End Property

    ''' <summary>
    ''' Cette méthode donne Warning Pump Runtime SetPoint.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property WarningPumpRuntimeSetPoint() As MinuteItem
        Get
            Return _RunTime
        End Get
    End Property


    ''' <summary>
    ''' Cette méthode donne Warning Imbalance Option.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property WarningImbalanceOption() As ByteItem
        Get
            Return _ImbalanceOpt
        End Get
    End Property

    ''' <summary>
    ''' Cette méthode donne Warning Pump Overload Option.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property WarningPumpOverloadOption() As ByteItem
        Get
            Return _PumpOverloadOpt
        End Get
    End Property

    ''' <summary>
    ''' Cette méthode donne Warning Current Ceiling Ratio(%).
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property WarningCurrentCeilingRatio() As Int16Item
        Get
            Return _CurrentRate
        End Get
    End Property

    ''' <summary>
    ''' Cette méthode donne Warning Speed Floor Ratio(%).
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property WarningSpeedFloorRatio() As Int16Item
        Get
            Return _SpeedRate
        End Get
    End Property

    ''' <summary>
    ''' Cette méthode donne Serial Comm Timeout.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property SerialCommTimeout() As Int16Item
        Get
            Return _SerialTimeout
        End Get
    End Property


    ''' <summary>
    ''' Cette méthode donne Reserved.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property Reserved() As String
        Get
            Return _Reserved
        End Get
    End Property


#End Region
#End Region

#Region "Méthodes publiques"

    ''' <summary>Cette méthode initialise la structure des données.</summary>
    ''' <remarks></remarks>
    Public Shadows Sub Initialize()
        ' Shadows, not Overrides: a call through a Base reference runs only the base version and
        ' leaves these items as they were.
        MyBase.Initialize()

        ' Every item is replaced by a new one, so values from an earlier answer are dropped.
        Me._OpPort = New ByteItem
        Me._TmsOpt = New ByteItem
        Me._InhibitOpt = New ByteItem
        Me._VentValveOpt = New ByteItem
        Me._VentValveSpeed = New ByteItem
        Me._VentValvePeriod = New Int16Item
        Me._CoolingFanOpt = New ByteItem
        Me._SecondDamageOpt = New ByteItem
        Me._FirstDamageWarnOpt = New ByteItem

        Me._RunTimeOpt = New ByteItem
        Me._RunTime = New MinuteItem
        Me._ImbalanceOpt = New ByteItem
        Me._PumpOverloadOpt = New ByteItem
        Me._CurrentRate = New Int16Item(10)
        Me._SpeedRate = New Int16Item(10)
        Me._SerialTimeout = New Int16Item


    End Sub

    ''' <summary>
    ''' Cette méthode extrait la réponse de read command au format OBVATO.
    ''' </summary>
    ''' <param name="s">Réponse.</param>
    ''' <returns>true: valide, false:invalide</returns>
    ''' <remarks></remarks>
    Public Function SetReadAnswer(ByVal s As String) As Boolean
        Dim _Index As Integer = Me.WriteCommand.Length

        ' The check requires the echo plus 68 characters. 22 + 16 + 8 + 22 equals the widths read
        ' below: 46 characters of option data, then 22 reserved. A shorter answer is therefore
        ' rejected before any Substring can throw, and this sum must change with any field width.
        If s Is Nothing OrElse s.Length < _Index + 22 + 16 + 8 + 22 Then
            Return False
        End If
        ' The answer must start with the exact echo of WriteCommand. A mismatch returns False
        ' without touching any field.
        If s.Substring(0, _Index) <> Me.WriteCommand Then
            Return False
        End If
        ' ReadString holds the answer without the echo. It is set before parsing, and nothing
        ' after this point returns False.
        Me.ReadString = s.Substring(_Index)

        Me._OpPort.Set(s.Substring(_Index, 2), True)
        ' The operation port text is decoded from the unsigned value, while the enable options
        ' below use the signed value with EnableActive.Decode.
        Me._OpPort.ConvertedText = OperationPort.Decode(Me._OpPort.Unsigned)
        _Index += 2

        Me._TmsOpt.Set(s.Substring(_Index, 2), True)
        Me._TmsOpt.ConvertedText = EnableActive.Decode(Me._TmsOpt.Signed, 0)
        _Index += 2

        Me._InhibitOpt.Set(s.Substring(_Index, 2), True)
        Me._InhibitOpt.ConvertedText = EnableActive.Decode(Me._InhibitOpt.Signed, 0)
        _Index += 2

        Me._VentValveOpt.Set(s.Substring(_Index, 2), True)
        Me._VentValveOpt.ConvertedText = EnableActive.Decode(Me._VentValveOpt.Signed, 0)
        _Index += 2

        ' Vent valve speed, vent valve period, the two ratios and the serial timeout get no
        ' converted text. Only their raw values are set.
        Me._VentValveSpeed.Set(s.Substring(_Index, 2), True)
        _Index += 2

        ' Vent valve period takes 4 characters, unlike the 2-character options around it.
        Me._VentValvePeriod.Set(s.Substring(_Index, 4), True)
        _Index += 4

        Me._CoolingFanOpt.Set(s.Substring(_Index, 2), True)
        Me._CoolingFanOpt.ConvertedText = EnableActive.Decode(Me._CoolingFanOpt.Signed, 0)
        _Index += 2

        Me._SecondDamageOpt.Set(s.Substring(_Index, 2), True)
        Me._SecondDamageOpt.ConvertedText = EnableActive.Decode(Me._SecondDamageOpt.Signed, 0)
        _Index += 2

        Me._FirstDamageWarnOpt.Set(s.Substring(_Index, 2), True)
        Me._FirstDamageWarnOpt.ConvertedText = EnableActive.Decode(Me._FirstDamageWarnOpt.Signed, 0)
        _Index += 2

        Me._RunTimeOpt.Set(s.Substring(_Index, 2), True)
        Me._RunTimeOpt.ConvertedText = EnableActive.Decode(Me._RunTimeOpt.Signed, 0)
        _Index += 2

        ' The run time set point takes 8 characters, the widest value field in this answer.
        Me._RunTime.Set(s.Substring(_Index, 8), True)
        _Index += 8

        Me._ImbalanceOpt.Set(s.Substring(_Index, 2), True)
        Me._ImbalanceOpt.ConvertedText = EnableActive.Decode(Me._ImbalanceOpt.Signed, 0)
        _Index += 2

        Me._PumpOverloadOpt.Set(s.Substring(_Index, 2), True)
        Me._PumpOverloadOpt.ConvertedText = EnableActive.Decode(Me._PumpOverloadOpt.Signed, 0)
        _Index += 2

        Me._CurrentRate.Set(s.Substring(_Index, 4), True)
        _Index += 4

        Me._SpeedRate.Set(s.Substring(_Index, 4), True)
        _Index += 4

        Me._SerialTimeout.Set(s.Substring(_Index, 4), True)
        _Index += 4

        ' Reserved is kept as the raw 22 characters and is not decoded. After it, _Index equals
        ' the echo length plus 68.
        Me._Reserved = s.Substring(_Index, 22)
        _Index += 22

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
            ' Nothing or an empty reply returns False and leaves WriteString as it was.
            Return False
        End If
        Me.WriteString = s
        ' Returns True only when the first character is the ACK code. Any other reply is still
        ' kept in WriteString.
        Return (s.Substring(0, 1) = Chr(Protocol.ApplicationLayer.CharCode.Acknowledge))
    End Function

#End Region

End Class
End Namespace
