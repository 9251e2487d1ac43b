Option Explicit On

Namespace Item
  ''' <summary>
  ''' Members have no explicit values, so each one is its position, for example None = 0 and S16 =
  ''' 3. Inserting a member renumbers every member after it.
  ''' </summary>
  Public Enum ConversionType As Integer
    ' Generic Types: NONE, BIN, ASCII, BCD, etc ...
    None ' General Use: Transfer Whatever Byte-wise
    Ascii
    Bin
    S16 ' [-32,768 to 32,767]

    ' [Device Specific] Decimal to Transmitted Value
    S16Divide10
    S16Divide100
    S16Divide1000
    S16Divide10000
    S16Divide100000
    S16Divide1000000
    S16Divide10000000

    ' [Â- Transmitted to Decimal Value]
    US16
    US16Divide10
    US16Divide100
    US16Divide1000

    US16Multiply10
    US16Multiply100
    US16Multiply1000

    ' Functions
    IntegrationGain
    EnableActive
    DisableActive

    ' Recieved The Indexes From The Device
    BaudRateTable
    ParityTable
    DriverTypeTable
    ImbalanceFlag
    TuningFlag

    ' Motor Driver Manfacturer Types
    Q15
    Q14

    OperationPort
    MdTestRsLsCheckDisable
  End Enum
End Namespace

Namespace Item
  ''' <summary>
  ''' This enum shares its name with System.Exception, so code that sees both must qualify it.
  ''' </summary>
  Public Enum Exception
    ParameterLength
    ParameterHexadecimal
    ParameterZeroOrPositiveValue
    InvalidHexadecimalValue
  End Enum
End Namespace
