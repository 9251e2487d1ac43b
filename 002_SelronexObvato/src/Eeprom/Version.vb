' Declares plain record shapes that describe EEPROM and shared-memory items (addresses, name,
' unit, conversion and range), plus choice lists for measurement items and log output. There is no
' logic here.
Option Explicit On
Option Strict On

Imports Selronex.Obvato.Item

Namespace Eeprom
  ''' <summary>
  ''' Fields declared with Dim in a Structure are public. This type and SharedMemory.ItemInformation
  ''' share a name, so code that imports both namespaces must qualify it.
  ''' </summary>
  Public Structure ItemInformation
    Dim EepromAddress As UInt32
    Dim M3Address As UInt32
    Dim RamAddress As UInt32
    Dim Name As String
    Dim Unit As String
    Dim ConversionType As ConversionType
    Dim Maximum As Int32
    Dim Minimum As Int32
  End Structure
End Namespace

Namespace SharedMemory
  ''' <summary>
  ''' Implicit values count up from 0 in declared order, so inserting a member renumbers every later
  ''' one.
  ''' </summary>
  Public Enum MeasurementItem
    DriverSpeed
    LinkCurrent
    LinkVoltage
    LinkPower
    PhaseCurrentU
    PhaseCurrentV
    PhaseCurrentW
    MotorTemperature
    CtrlTemperature
    BasePlateTemperature
    PumpIdVoltage
  End Enum

  Public Structure ItemInformation
    Dim M3RomAddress As UInt32
    Dim M3RamAddress As UInt32
    Dim C28RomAddress As UInt32
    Dim C28RamAddress As UInt32
    Dim Name As String
    Dim Unit As String
    Dim ConversionType As ConversionType
    Dim Maximum As Int32
    Dim Minimum As Int32
  End Structure
End Namespace

Namespace Log
  Public Enum FileTypeIndex As Integer
    Csv
    Tsv
  End Enum

  Public Enum LogTypeIndex As Integer
    MeasurementUser
    MeasurementServ
    AmbControl
    MotorDriver
  End Enum

  Public Enum IntervalUnitIndex As Integer
    Min
    Sec
  End Enum
End Namespace
