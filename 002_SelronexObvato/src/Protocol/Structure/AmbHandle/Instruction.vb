' Assigns each AmbHandle instruction its code. Reads run from 0x20 to 0x2A and writes from 0xA0 to
' 0xAA. Each write code is the read code at the same position plus 0x80, though the names differ
' at 0x24 and 0x26.
Option Explicit On
Option Strict On


Namespace Protocol.Structure.AmbHandle
  Public Enum Instruction As Integer
    ReadEchoBack = &H20
    ReadPosition = &H21
    ReadCurrent = &H22
    ReadScale = &H23
    ReadIdentification = &H24
    ReadData = &H25
    ReadScope = &H26
    ReadScopeSetting = &H27
    ReadTuning = &H28
    ReadTestbox = &H29
    ReadTestCurrent = &H2A
    WriteEchoBack = &HA0
    WritePosition = &HA1
    WriteCurrent = &HA2
    WriteScale = &HA3
    WriteWriteDataSetting = &HA4
    WriteData = &HA5
    WriteReadDataSetting = &HA6
    WriteScopeSetting = &HA7
    WriteTuning = &HA8
    WriteTestbox = &HA9
    WriteTestCurrent = &HAA
  End Enum
End Namespace
