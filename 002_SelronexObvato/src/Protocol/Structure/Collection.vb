' Gathers one instance of each protocol structure type into a single object. The types are grouped
' by the namespaces Char, N0, N1, N3, N7 and N9, with a plain Base under Manual and a nested
' AmbHandle collection at the end. The constructor runs Initialize, so every field holds an object
' once construction finishes and callers can reach any structure here without a null check. The
' fields are public and writable, so a caller may swap out a single entry; Initialize puts fresh
' instances back for all of them.
Namespace Protocol.Structure
Public Class Collection
    ''' <summary>
    ''' Manual is a bare Base with no command of its own. Until something calls InitializeCommand on
    ''' it, its ReadCommand is just "?" and its WriteCommand just a space.
    ''' </summary>
    Public Manual As [Structure].Base
    Public Autotest As [Structure].[Char].Autotest
    Public MdPolling As [Structure].[Char].MdPolling
    ''' <summary>
    ''' EepromMap and SharedMemory share a type but are separate instances, so state set on one
    ''' never shows in the other.
    ''' </summary>
    Public EepromMap As [Structure].[Char].Memory
    Public SharedMemory As [Structure].[Char].Memory

    Public PumpOperationCommand As [Structure].[Char].PumpOperationCommand
    Public LedOutput As [Structure].[Char].LedOutput
    Public Test As [Structure].[Char].Test
    Public VersionService As [Structure].[Char].VersionService
    Public VersionUser As [Structure].[Char].VersionUser
    Public Counter As [Structure].[Char].Counter
    Public SpeedSetPoint As [Structure].[Char].SpeedSetPoint
    Public ModFonctWithWarning As [Structure].[Char].ModFonctWithWarning
    Public BootDpu As [Structure].[Char].BootDpu
    Public Flash As [Structure].[Char].Flash
    Public OptionFunc As [Structure].[Char].OptionFunc
    Public Measure As [Structure].[Char].Measure
    Public Condition As [Structure].[Char].Condition
    Public EventsWithTime As [Structure].[Char].EventsWithTime
    ''' <summary>
    ''' The N0 entries come after the Char group; each field here has its own type from that
    ''' namespace.
    ''' </summary>
    Public Events100WithTime As [Structure].N0.Events100WithTime
    Public SpeedSetPointWithLimit As [Structure].N0.SpeedSetPointWithLimit
    Public ProfibusAddress As [Structure].N0.ProfibusAddress
    Public SecondSpeedOption As [Structure].N0.SecondSpeedOption
    ''' <summary>
    ''' The field name SecondSpeedSelect differs from its type SecondSpeedIndex, and callers reach
    ''' the structure through the field name.
    ''' </summary>
    Public SecondSpeedSelect As [Structure].N0.SecondSpeedIndex

    Public Checksum0 As [Structure].N1.Checksum0
    Public AccelBrakeTime As [Structure].N1.AccelBrakeTime
    Public PumpIdentification As [Structure].N1.PumpIdentification
    Public AutotestStatus As [Structure].N1.AutotestStatus
    Public Checksum1 As [Structure].N1.Checksum1
    Public Measure89 As [Structure].N1.Measure89
    Public Measure89Threshold As [Structure].N1.Measure89Threshold
    Public PumpIdTable As [Structure].N1.PumpIdTable
    Public FailureRecorder As [Structure].N1.FailureRecorder89

    Public AmbDeLevitate As [Structure].N3.AmbDelevitate
    Public AmbLevitate As [Structure].N3.AmbLevitate
    Public AmbTuning As [Structure].N3.AmbTuning

    Public WarningConfig As [Structure].N7.WarningConfig
    Public CommunicationConfig As [Structure].N7.CommunicationConfig
    Public CommunicationConfigFull As [Structure].N7.CommunicationConfigFull

    Public SvLoaderBoot As [Structure].N9.SupervisorLoaderBoot
    Public MdFirmwaredUpdate As [Structure].N9.MotorDriverFirmwareUpdate
    Public AmbFirmwareUpdate As [Structure].N9.AmbFirmwareUpdate
    Public Memory As [Structure].N9.Memory
    ''' <summary>
    ''' EepromOnly and EepromMemory map, in that order, to the N9 types named without and with
    ''' checksum calculation, even though the field names don't say so.
    ''' </summary>
    Public EepromOnly As [Structure].N9.EepromWithoutChecksumCalclation
    Public EepromMemory As [Structure].N9.EepromWithChecksumCalclation
    Public BaudRateChange As [Structure].N9.BaudRateChange
    Public OperationInputPort As [Structure].N9.OperationInputPort
    Public LedOutputTest As [Structure].N9.LedOutputTest
    Public RemoteInputTest As [Structure].N9.RemoteInputTest
    Public RemoteOutputTest As [Structure].N9.RemoteOutputTest
    Public OptionInputTest As [Structure].N9.OptionInputTest
    Public ServiceKey As [Structure].N9.ServiceKey
    Public HaltMode As [Structure].N9.HaltMode


    ''' <summary>
    ''' This class and the nested AmbHandle type are both named Collection, and the Global path
    ''' names the nested one without ambiguity.
    ''' </summary>
    Public AmbHandle As Global.Selronex.Obvato.Protocol.[Structure].AmbHandle.Collection

    Public Sub New()
        ' For name space update works
        Initialize()
    End Sub

    ''' <summary>
    ''' Assigns a new instance to every field, discarding the previous ones. References a caller
    ''' kept to old structures stop matching what this collection holds, so fields must be read
    ''' again after a call.
    ''' </summary>
    Public Sub Initialize()
        Manual = New [Structure].Base
        Autotest = New [Structure].[Char].Autotest
        MdPolling = New [Structure].[Char].MdPolling
        EepromMap = New [Structure].[Char].Memory
        Me.SharedMemory = New [Structure].[Char].Memory
        Me.PumpOperationCommand = New [Structure].[Char].PumpOperationCommand
        LedOutput = New [Structure].[Char].LedOutput
        Test = New [Structure].[Char].Test
        VersionService = New [Structure].[Char].VersionService
        VersionUser = New [Structure].[Char].VersionUser
        Counter = New [Structure].[Char].Counter
        SpeedSetPoint = New [Structure].[Char].SpeedSetPoint
        ModFonctWithWarning = New [Structure].[Char].ModFonctWithWarning
        BootDpu = New [Structure].[Char].BootDpu
        Flash = New [Structure].[Char].Flash
        OptionFunc = New [Structure].[Char].OptionFunc
        Measure = New [Structure].[Char].Measure
        Condition = New [Structure].[Char].Condition
        EventsWithTime = New [Structure].[Char].EventsWithTime
        Events100WithTime = New [Structure].N0.Events100WithTime
        SpeedSetPointWithLimit = New [Structure].N0.SpeedSetPointWithLimit
        ProfibusAddress = New [Structure].N0.ProfibusAddress
        SecondSpeedOption = New [Structure].N0.SecondSpeedOption
        SecondSpeedSelect = New [Structure].N0.SecondSpeedIndex
        Checksum0 = New [Structure].N1.Checksum0
        AccelBrakeTime = New [Structure].N1.AccelBrakeTime
        PumpIdentification = New [Structure].N1.PumpIdentification
        AutotestStatus = New [Structure].N1.AutotestStatus
        Checksum1 = New [Structure].N1.Checksum1
        Measure89 = New [Structure].N1.Measure89
        Measure89Threshold = New [Structure].N1.Measure89Threshold
        PumpIdTable = New [Structure].N1.PumpIdTable
        FailureRecorder = New [Structure].N1.FailureRecorder89
        AmbDeLevitate = New [Structure].N3.AmbDelevitate
        AmbLevitate = New [Structure].N3.AmbLevitate
        AmbTuning = New [Structure].N3.AmbTuning
        WarningConfig = New [Structure].N7.WarningConfig
        CommunicationConfig = New [Structure].N7.CommunicationConfig
        CommunicationConfigFull = New [Structure].N7.CommunicationConfigFull
        SvLoaderBoot = New [Structure].N9.SupervisorLoaderBoot
        MdFirmwaredUpdate = New [Structure].N9.MotorDriverFirmwareUpdate
        AmbFirmwareUpdate = New [Structure].N9.AmbFirmwareUpdate
        Memory = New [Structure].N9.Memory
        EepromOnly = New [Structure].N9.EepromWithoutChecksumCalclation
        EepromMemory = New [Structure].N9.EepromWithChecksumCalclation
        BaudRateChange = New [Structure].N9.BaudRateChange
        OperationInputPort = New [Structure].N9.OperationInputPort
        LedOutputTest = New [Structure].N9.LedOutputTest
        RemoteInputTest = New [Structure].N9.RemoteInputTest
        RemoteOutputTest = New [Structure].N9.RemoteOutputTest
        OptionInputTest = New [Structure].N9.OptionInputTest
        ServiceKey = New [Structure].N9.ServiceKey
        HaltMode = New [Structure].N9.HaltMode
        ' AmbHandle is created last; its own contents are built by its constructor, which is not
        ' shown here.
        Me.AmbHandle = New Global.Selronex.Obvato.Protocol.[Structure].AmbHandle.Collection
    End Sub

End Class

End Namespace
