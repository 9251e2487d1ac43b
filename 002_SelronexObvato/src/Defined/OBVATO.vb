Namespace Defined
  ''' <summary>
  ''' Reserved members fill codes 5 to 7, so every value from 0 to 7 has a name.
  ''' </summary>
  Public Enum DriverTypeIndex As Integer
    RS232 = &H0
    RS232RS485Single = &H1
    RS485Single = &H2
    RS485Multi = &H3
    NetworkOption = &H4
    Reserved05 = &H5
    Reserved06 = &H6
    Reserved07 = &H7
  End Enum

  ''' <summary>
  ''' CommPortConfigIndex and ComPortConfigIndex have the same codes 0 to 7 under different names.
  ''' They are separate types and cannot be passed for each other without a conversion.
  ''' </summary>
  Public Enum CommPortConfigIndex As Integer
    RS485ID = &H0
    Terminator = &H1
    ProfibusAddress = &H2
    Reserved03 = &H3           ' Original Comment: "Reserved for Other æ››µƒ‡Ô Function
    Reserved04 = &H4
    Reserved05 = &H5
    Reserved06 = &H6
    Reserved07 = &H7
  End Enum

  Public Enum ComPortConfigIndex As Integer
    Rs485IdAvailable = &H0
    TreminatorAvailable = &H1
    ProfibussAddressAvailable = &H2
    Reserved03 = &H3           ' Original Comment: "Reserved for Other functions
    Reserved04 = &H4
    Reserved05 = &H5
    Reserved06 = &H6
    Reserved07 = &H7
  End Enum

  ''' <summary>
  ''' The member value is an index code, not the rate. For example, Br9600 is 3 and Br921k6 is
  ''' &amp;HD (13). Codes rise in order of speed, and turning one into bits per second needs a
  ''' separate mapping.
  ''' </summary>
  Public Enum BaudRateIndex As Integer
    Br1200 = &H0               '1200 bps
    Br2400 = &H1               '2400 bps
    Br4800 = &H2               '4800bps
    Br9600 = &H3
    Br14k4 = &H4
    Br19k2 = &H5
    Br28k8 = &H6
    Br38k4 = &H7
    Br56k0 = &H8
    Br76k8 = &H9
    Br115k2 = &HA
    Br230k4 = &HB
    Br460k8 = &HC
    Br921k6 = &HD
  End Enum

  ''' <summary>
  ''' Bit8 is 0 and Bit7 is 1, so the value is not the bit count and its order is reversed.
  ''' </summary>
  Public Enum DataLengthIndex As Integer
    Bit8 = &H0
    Bit7 = &H1
  End Enum

  Public Enum ParityIndex As Integer
    None = &H0
    Even = &H1
    Odd = &H2
  End Enum

  ''' <summary>
  ''' One is 0 and Two is 1, so the value is not the number of stop bits.
  ''' </summary>
  Public Enum StopBitIndex As Integer
    One = &H0
    Two = &H1
  End Enum

  Public Enum TerminatorIndex As Integer
    Disable = &H0
    Enable = &H1
  End Enum

  ''' <summary>
  ''' Codes 2 and 3 are reserved, so COM2 is 4. The number in a member's name is not its code.
  ''' </summary>
  Public Enum OperationPortIndex As Integer
    IoRemote = &H0
    COM1 = &H1
    Reserved02 = &H2
    Reserved03 = &H3
    COM2 = &H4
    ObvatoLinkCu = &H5
    ObvatoLinkPsu = &H6
    Usb = &H7
  End Enum

  ''' <summary>
  ''' Enable is &amp;HFF (255), not 1, unlike TerminatorIndex.Enable, which is 1.
  ''' </summary>
  Public Enum FunctionEnable As Integer
    Disable = &H0
    Enable = &HFF
  End Enum

  Public Enum SpeedSelectionIndex As Integer
    OriginalSpeed = &H0
    SecondSpeed = &H1
  End Enum

  Public Enum PumpOpModeIndex As Integer ' NOTE : don't change values, it is used to display pump operation mode
    Unknown = &H0                        ' on keypad by pump operation callback: 0 -> 0d, 1 -> 01d, ... 8-> 08d
    Levitation = &H1
    NoLevitation = &H2
    Acceleration = &H3
    Normal = &H4
    Brake = &H5
    Autotest = &H6
    Tuning = &H7
    TuningCompleted = &H8
  End Enum
End Namespace

Namespace Protocol
  ''' <summary>
  ''' Members have no explicit values, so each one equals its position, starting from
  ''' CommFailOccurred = 0. Inserting or reordering a member renumbers everything after it,
  ''' including any stored or compared integer.
  ''' </summary>
  Public Enum Process As Integer
    CommFailOccurred                     'Original Comment: "Handle Occurred Communicaion Error
    CommFailRecoverd                     'Original Comment: "Handle Recovered Communication Error
    Manual                               'Original Comment: "Manual Excution Function"
    WriteDisplayUnitLoaderBoot           'Original Comment: "Write display unit loader boot"
    WriteFlashMemoryErase                'Original Comment: "Write flash memory erase"
    ReadFlashMemoryInformation           'Original Comment: "Read flash memory information"
    WriteFlash                           'Original Comment: "Write flash"
    ReadFlash                            'Original Comment: "Read flash"
    WritePumpOperationCommand            'Original Comment: "Write pump operation command
    ReadLedOutput                        'Original Comment: "Read LED output"
    WriteTest                            'Original Comment: "Write test"
    ReadVersionService                   'Original Comment: "Read software version service"
    ReadVersionUser                      'Original Comment: "Read software version information"
    ReadCounter                          'Original Comment: "Read counters"
    ReadSpeedSetPoint                    'Original Comment: "Read speed set point value"
    WriteSpeedSetPoint                   'Original Comment: "Write speed set point value"
    ReadModFonctWithWarning              'Original Comment: "Read modified function with warning"
    ReadOptionFunc                       'Original Comment: "Read option functions"
    WriteOptionFunc                      'Original Comment: "Write option functions"
    ReadMeasure                          'Original Comment: "Read measurements"
    ReadEeprom                           'Original Comment: "Read eeprom"
    WriteEeprom                          'Original Comment: "Write eeprom"
    ReadSharedMemory                     'Original Comment: "Read shared memory"
    WriteSharedMemory                    'Original Comment: "Write shared memory"
    ReadMdPolling                        'Original Comment: "Read MD polling"
    WriteMdPolling                       'Original Comment: "Write MD polling"
    ReadAutotest                         'Original Comment: "Read autotest"
    ReadCondition                        'Original Comment: "Read Condition"
    ReadEventsWithTime                   'Original Comment: "Read Events with Time"
    ReadEvents100WithTime                'Original Comment: "Read Events100 with Time"
    ReadSpeedSetPointWithLimit           'Original Comment: "Read speed set point value (add 20% limit)"
    WriteSpeedSetPointWithLimit          'Original Comment: "Write speed set point value (add 20% limit)
    ReadProfibusAddress                  'Original Comment: "Read profibus address"
    WriteProfibusAddress                 'Original Comment: "Write profibus address"
    ReadSecondSpeedOption                'Original Comment: "Read 2nd speed option"
    WriteSecondSpeedOption               'Original Comment: "Write 2nd speed option"
    ReadSecondSpeedSelect                'Original Comment: "Read 2nd speed select"
    WriteSecondSpeedSelect               'Original Comment: "Write 2nd speed select"
    ReadChecksum0                        'Original Comment: "Read checksum 0"
    WriteChecksum0                       'Original Comment: "Write checksum 0"
    ReadChecksum1                        'Original Comment: "Read checksum 1"
    WriteChecksum1                       'Original Comment: "Write checksum 1"
    ReadAccelBrakeTime                   'Original Comment: "Read accel & brake time"
    ReadIdentification                   'Original Comment: "Read identification"
    WriteIdentification                  'Original Comment: "Write identification"
    ReadAutotestStatus                   'Original Comment: "Read autotest status"
    ReadMeasure89                        'Original Comment: "Read measure89"
    ReadMeasure89Threshold               'Original Comment: "Read measure89 threshold"
    ReadPumpIdTable                      'Original Comment: "Read pump ID table"
    ReadFailureRecorder89                'Original Comment: "Read failure recorder89"
    WriteFailureRecorder89               'Original Comment: "Write failure recorder89"
    WriteAmbLevitate                     'Original Comment: "Write AMB levitate"
    WriteAmbDelevitate                   'Original Comment: "Write AMB delevitate"
    WriteAmbTuning                       'Original Comment: "Write AMB tuning"
    ReadWarningConfig                    'Original Comment: "Read warning config"
    WriteWarningConfig                   'Original Comment: "Write warning config"
    ReadCommunicationConfig              'Original Comment: "Read communication config"
    WriteCommunicationConfig             'Original Comment: "Write communication config"
    ReadCommunicationConfigFull          'Original Comment: "Read communication config (full tme setting)"
    WriteCommunicationConfigFull         'Original Comment: "Write communication config (full time setting)"
    WriteSvLoaderBoot                    'Original Comment: "Write SV loader boot"
    WriteMdFirmwareUpdate                'Original Comment: "Write MD firmware update"
    WriteAmbFirmwareUpdate               'Original Comment: "Write AMB firmware update"
    ReadMemory                           'Original Comment: "Read memory"
    WriteMemory                          'Original Comment: "Write memory"
    ReadEepromOnly                       'Original Comment: "Read eeprom only"
    WriteEepromOnly                      'Original Comment: "Write eeprom only"
    ReadEepromMemory                     'Original Comment: "Read eeprom + memory"
    WriteEepromMemory                    'Original Comment: "Write eeprom + memory"
    WriteBaudRateChange                  'Original Comment: "Write baud rate change"
    ReadOperationInputPort               'Original Comment: "Read operation mode/input port"
    WriteOperationInputPort              'Original Comment: "Write operation mode/input port"
    ReadLedOutputTest                    'Original Comment: "Read LED output test"
    WriteLedOutputTest                   'Original Comment: "Write LED output test"
    ReadRemoteInputTest                  'Original Comment: "Read remote input test"
    ReadRemoteOutputTest                 'Original Comment: "Read remote output test"
    WriteRemoteOutputTest                'Original Comment: "Write remote output test"
    ReadTmsOutputTest                    'Original Comment: "Read TMS output test"
    WriteTmsOutputTest                   'Original Comment: "Write TMS output test"
    ReadOptionOutputTest                 'Original Comment: "Read Option output test"
    WriteOptionOutputTest                'Original Comment: "Write Option output test"
    ReadOptionInputTest                  'Original Comment: "Read Option input test"
    ReadServiceKey                       'Original Comment: "Read service key"
    WriteServiceKey                      'Original Comment: "Write service key"
    WriteHaltMode                        'Original Comment: "Write halt mode"

    'AMB HANDLE
    ReadAmbHandleEchoBack
    ''' <summary>
    ''' This group, from ReadAmbHandleEchoBack on, continues the position numbering after
    ''' WriteHaltMode. Its values are positions, not the AmbHandle.Instruction codes such as
    ''' &amp;H20.
    ''' </summary>
    WriteAmbHandleEchoBack
    ReadAmbHandlePosition
    WriteAmbHandlePosition
    ReadAmbHandleCurrent
    WriteAmbHandleCurrent
    ReadAmbHandleScale
    ReadAmbHandleIdentification
    WriteAmbHandleWriteDataSetting
    ReadAmbHandleData
    WriteAmbHandleData
    ReadAmbHandleScope
    WriteAmbHandleReadDataSetting
    ReadAmbHandleScopeSetting
    WriteAmbHandleScopeSetting
    ReadAmbHandleTuning
    WriteAmbHandleTuning
    ReadAmbHandleTestBox
    WriteAmbHandleTestBox
    ReadAmbHandleTestCurrent
    WriteAmbHandleTestCurrent
    None
  End Enum
End Namespace

Namespace Protocol.Structure
  ''' <summary>
  ''' Stop is in brackets because it is a Visual Basic keyword.
  ''' </summary>
  Public Enum PumpOperationCommand As Integer
    Start = &H0
    [Stop] = &H1
    Reset = &H2
  End Enum
End Namespace

Namespace Sw
  Public Enum TargetDevice As Integer
    MotorDriver = &H0
    AmbControl = &H1
  End Enum
End Namespace

Namespace Sw.H8
  ''' <summary>
  ''' These are the single-byte ASCII control codes. Etb (&amp;H17) is listed out of numeric order.
  ''' </summary>
  Public Structure Code
    Public Const Null As Byte = &H0           'Original Comment: "NUL   ( \0 ) Null"
    Public Const Soh As Byte = &H1            'Original Comment: "SOH   ( ^A ) Start Of Header"
    Public Const Stx As Byte = &H2            'Original Comment: "STX   ( ^B ) Start Of Text"
    Public Const Etx As Byte = &H3            'Original Comment: "ETX   ( ^C ) End Of Text"
    Public Const Etb As Byte = &H17           'Original Comment: "ETB   ( ^W ) End Of Trans.Block"
    Public Const Ack As Byte = &H6            'Original Comment: "ACK   ( ^F ) Acknowledge"
    Public Const Nak As Byte = &H15           'Original Comment: "NAK   ( ^U ) Negative Acknowlege"
  End Structure

  ''' <summary>
  ''' Messages with {0} or {1} must go through String.Format with that many arguments. For example,
  ''' ProcessWaitLoaderBoot formatted with 500 gives "(500msec)". The communication config checks
  ''' take the rate as {0} plus a second value as {1}.
  ''' </summary>
  Public Structure Information
    Public Const Failure_SFormatByte As String = "S format failure (Byte code)"
    Public Const Failure_SFormatDataLength As String = "S format failure (Data length)"
    Public Const Failure_SFormatDataBody As String = "S format failure (Body code)"
    Public Const Failure_SFormatChecksum As String = "S format failure (Checksum)"
    Public Const Failure_SFormatEndData As String = "S format failure (End data)"
    Public Const ERR_FLASH_ERASE As String = "Erase failure"
    Public Const ERR_RECEIVE_TIMEOUT As String = "Recieve timeout"
    Public Const ERR_RECEIVE_NAK As String = "NAK recieved."
    Public Const ERR_RECEIVE_OTHER As String = "Illegal charactor recieved."

    Public Const ProcessLoadFile As String = "Loading the FLS file..."
    Public Const ProcessCheckCommunicationConfigLoader As String = "Checking the communication config (loader with {0}bps)  {1} ..."
    Public Const ProcessCheckCommunicationConfigApplication As String = "Checking the communication config (application with {0}bps)  {1} ..."

    Public Const ProcessSwitchLoader As String = "H8: Switching to the loader..."
    Public Const ProcessWaitLoaderBoot As String = "H8: Waiting for the loader boot ({0}msec)..."
    Public Const ProcessCheckLoaderBoot As String = "H8: Checking the loader boot..."
    Public Const Process_FlashMemoryErase As String = "H8: Erasing the flash memory..."
    Public Const Process_WaitFlashMemoryErase As String = "H8: Waiting for the flash memory erase..."
    Public Const Process_CheckFlashMemoryInformation As String = "H8: Checking the flash memory information..."
    Public Const Process_SendData As String = "H8: Sending the data..."
    Public Const Process_Completed As String = "H8: Process is completed."
  End Structure

  ''' <summary>
  ''' DataTopAddress is &amp;H10 (16) past RomTopAddress. RomEndAddress &amp;H3FFFD (262141) is
  ''' &amp;H37FFD (229373) above RomTopAddress &amp;H8000 (32768), and all of these fit in Integer.
  ''' </summary>
  Public Structure FlashRom
    Public Const RomTopAddress As Integer = &H8000
    Public Const DataTopAddress As Integer = &H8010
    Public Const RomEndAddress As Integer = &H3FFFD
  End Structure
End Namespace
