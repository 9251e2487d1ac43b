Option Explicit On
Option Strict On

Imports System.IO
Imports System.Text
Imports System.Xml
Imports System.Xml.Serialization
Imports System.ComponentModel

Namespace Sw

    ''' <summary>
    ''' Configuration Class for Transmission for D0 models
    ''' </summary>
    <Serializable()> _
    <TypeConverter(GetType(ExpandableObjectConverter))> _
    Public Class ConfigM3

        ''' <summary>
        ''' Description text for Baud Rate (Loader)
        ''' </summary>
        Const _UNIT_BPS As String = "Unit: bps"

        ''' <summary>
        ''' Description text for Time (milli-second)
        ''' </summary>
        Const _UNIT_MSEC As String = "Unit: Milliseconds"

        ''' <summary>
        ''' Description text for Times
        ''' </summary>
        Const _UNIT_TIMES As String = "Unit: Times"


#Region " Public Constant Variables "

        ''' <summary>
        ''' Constant Variable for Baud Rate (Application)  : Default = 9600bps
        ''' </summary>
        Public Const Default_NormalApplicationBaudRate As Integer = 9600

        ''' <summary>
        ''' Constant Variable for Baud Rate (Application)  : Default = 56000bps
        ''' </summary>
        Public Const Default_RapidApplicationBaudRate As Integer = &HDAC0

        ''' <summary>
        ''' Constant Variable for Baud Rate (Loader)       : Default = 38400bps
        ''' </summary>
        Public Const Default_NormalLoaderBaudRate As Integer = 38400

        ''' <summary>
        ''' Constant Variable for Baud Rate (Loader)       : Default = 115200bps
        ''' </summary>
        Public Const Default_RapidLoaderBaudRate As Integer = 115200

        ''' <summary>
        ''' Constant Variable for Wait Time (Test)      [msec]  : Default = 500 msec
        ''' </summary>
        Public Const Default_TestCommandReplyWaitTime As Long = 500

        ''' <summary>
        ''' Constant Variable for Wait Time (Loader Boot)      [msec]  : Default = 2000 msec
        ''' </summary>
        Public Const Default_LoaderBootWaitTime As Long = 2000

        ''' <summary>
        ''' Constant Variable for Wait Time (Flash Writer Mode Boot)      [msec]  : Default = 2000 msec
        ''' </summary>
        Public Const Default_FlashWriterModeBootWaitTime As Long = 2000


        ''' <summary>
        ''' Constant Variable for Maximum Loader Try Count       : Default = 3 times
        ''' </summary>
        Public Const Default_MaximumLoaderTryCount As Integer = 3

        ''' <summary>
        ''' Constant Variable for Wait Time ('Ping' Command)    [msec]  : Default = 1000 msec
        ''' </summary>
        Public Const Default_PingCommandReplyWaitTime As Long = 1000

        ''' <summary>
        ''' Constant Variable for Wait Time ('Download' Command)    [msec]  : Default = 1000 msec
        ''' </summary>
        Public Const Default_DownloadCommandReplyWaitTime As Long = 1000

        ''' <summary>
        ''' Constant Variable for Wait Time ('Send Data' Command)    [msec]  : Default = 1000 msec
        ''' </summary>
        Public Const Default_SendDataCommandReplyWaitTime As Long = 1000

        ''' <summary>
        ''' Constant Variable for Wait Time ('Reset' Command)    [msec]  : Default = 2000 msec
        ''' </summary>
        Public Const Default_ResetCommandReplyWaitTime As Long = 2000
#End Region

#Region " Internal Variables "

        ''' <summary>
        ''' Variable to hold Baud Rate (Loader)
        ''' </summary>
        Dim _LoaderBaudRate As Long

        ''' <summary>
        ''' Variable to hold Wait Time (Test)      [msec]
        ''' </summary>
        Dim _TestCmdReplyWait As Long

        ''' <summary>
        ''' Variable to hold Wait Time (Loader Boot)      [msec]
        ''' </summary>
        Dim _LoaderBootWait As Long

        ''' <summary>
        ''' Variable to hold Wait Time (Flash Writer Mode Boot)      [msec]
        ''' </summary>
        Dim _FlashWrModeBootWait As Long

        ''' <summary>
        ''' Variable to hold Maximum Loader Try Count
        ''' </summary>
        Dim _MaxLoaderTryCnt As Integer


        ''' <summary>
        ''' Variable to hold Wait Time ('Ping' Command)    [msec]
        ''' </summary>
        Dim _PingCmdReplyWait As Long

        ''' <summary>
        ''' Variable to hold Wait Time ('Download' Command)    [msec]
        ''' </summary>
        Dim _DownloadCmdReplyWait As Long

        ''' <summary>
        ''' Variable to hold Wait Time ('Send Data' Command)     [msec]
        ''' </summary>
        Dim _SendDataCmdReplyWait As Long

        ''' <summary>
        ''' Variable to hold Wait Time ('Reset' Command)     [msec]
        ''' </summary>
        Dim _ResetCmdReplyWait As Long
#End Region

#Region " Configuration Constructor "

        ''' <summary>
        ''' New Configuration
        ''' </summary>
        Public Sub New()


            ' Set Default Variables
            SetDefault()

        End Sub

#End Region

#Region " Public Properties "

        ''' <summary>
        ''' Baud Rate for Loader
        ''' </summary>
        <Description(_UNIT_BPS)> _
        <TypeConverter(GetType(BaudRateConverter))> _
        <DefaultValue(Default_RapidLoaderBaudRate)> _
        Public Property LoaderBaudRate() As Integer
            Get
                ' The field is a Long but the property is an Integer. This setter, unlike the
                ' others, stores any value without a range check.
                Return CType(_LoaderBaudRate, Integer)
            End Get
            Set(ByVal value As Integer)
                '-----------------------------------------------------
                ' [AS M3]Rapid Baud Rate Change
                '-----------------------------------------------------
                _LoaderBaudRate = value
            End Set
        End Property

        ''' <summary>
        ''' Get or Set Test Command's Reply Wait Time
        ''' </summary>
        <Description(_UNIT_MSEC)> _
        <DefaultValue(Default_TestCommandReplyWaitTime)> _
        Public Property TestCommandReplyWaitTime() As Long
            Get
                Return _TestCmdReplyWait
            End Get
            Set(ByVal value As Long)
                ' A negative wait is replaced by the default of 500 ms rather than rejected. Zero
                ' is stored as given.
                If value < 0 Then
                    value = Default_TestCommandReplyWaitTime
                End If
                _TestCmdReplyWait = value
            End Set
        End Property

        ''' <summary>
        ''' Get or Set Loader Boot Wait Time
        ''' </summary>
        <Description(_UNIT_MSEC)> _
        <DefaultValue(Default_LoaderBootWaitTime)> _
        Public Property LoaderBootWaitTime() As Long
            Get
                Return _LoaderBootWait
            End Get
            Set(ByVal value As Long)
                ' A negative wait falls back to 2000 ms. Zero is stored as given.
                If value < 0 Then
                    value = Default_LoaderBootWaitTime
                End If
                _LoaderBootWait = value
            End Set
        End Property

        ''' <summary>
        ''' Get or Set Flash Writer Mode Boot Wait Time
        ''' </summary>
        <Description(_UNIT_MSEC)> _
        <DefaultValue(Default_FlashWriterModeBootWaitTime)> _
        Public Property FlashWriterModeBootWaitTime() As Long
            Get
                Return _FlashWrModeBootWait
            End Get
            Set(ByVal value As Long)
                ' A negative wait falls back to 2000 ms. Zero is stored as given.
                If value < 0 Then
                    value = Default_FlashWriterModeBootWaitTime
                End If
                _FlashWrModeBootWait = value
            End Set
        End Property

        ''' <summary>
        ''' Get or Set Maximum Loader Try Count
        ''' </summary>
        <Description(_UNIT_TIMES)> _
        <DefaultValue(Default_MaximumLoaderTryCount)> _
        Public Property MaximumLoaderTryCount() As Integer
            Get
                Return _MaxLoaderTryCnt
            End Get
            Set(ByVal value As Integer)
                ' Zero or negative counts fall back to 3, so the stored count is always at least
                ' 1.
                If value < 1 Then
                    value = Default_MaximumLoaderTryCount
                End If
                _MaxLoaderTryCnt = value
            End Set
        End Property


        ''' <summary>
        ''' Get or Set 'Ping' Command's Reply Wait Time
        ''' </summary>
        <Description(_UNIT_MSEC)> _
        <DefaultValue(Default_PingCommandReplyWaitTime)> _
        Public Property PingCommandReplyWaitTime() As Long
            Get
                Return _PingCmdReplyWait
            End Get
            Set(ByVal value As Long)
                ' A negative wait falls back to 1000 ms. Zero is stored as given.
                If value < 0 Then
                    value = Default_PingCommandReplyWaitTime
                End If
                _PingCmdReplyWait = value
            End Set
        End Property

        ''' <summary>
        ''' Get or Set 'Download' Command's Reply Wait Time
        ''' </summary>
        <Description(_UNIT_MSEC)> _
        <DefaultValue(Default_DownloadCommandReplyWaitTime)> _
        Public Property DownloadCommandReplyWaitTime() As Long
            Get
                Return _DownloadCmdReplyWait
            End Get
            Set(ByVal value As Long)
                ' A negative wait falls back to 1000 ms. Zero is stored as given.
                If value < 0 Then
                    value = Default_DownloadCommandReplyWaitTime
                End If
                _DownloadCmdReplyWait = value
            End Set
        End Property

        ''' <summary>
        ''' Get or Set 'Send Data' Command's Reply Wait Time
        ''' </summary>
        <Description(_UNIT_MSEC)> _
        <DefaultValue(Default_SendDataCommandReplyWaitTime)> _
        Public Property SendDataCommandReplyWaitTime() As Long
            Get
                Return _SendDataCmdReplyWait
            End Get
            Set(ByVal value As Long)
                ' A negative wait falls back to 1000 ms. Zero is stored as given.
                If value < 0 Then
                    value = Default_SendDataCommandReplyWaitTime
                End If
                _SendDataCmdReplyWait = value
            End Set
        End Property


        ''' <summary>
        ''' Get or Set 'Reset' Command's Reply Wait Time
        ''' </summary>
        <Description(_UNIT_MSEC)> _
        <DefaultValue(Default_ResetCommandReplyWaitTime)> _
        Public Property ResetCommandReplyWaitTime() As Long
            Get
                Return _ResetCmdReplyWait
            End Get
            Set(ByVal value As Long)
                ' A negative wait falls back to 2000 ms. Zero is stored as given.
                If value < 0 Then
                    value = Default_ResetCommandReplyWaitTime
                End If
                _ResetCmdReplyWait = value
            End Set
        End Property


#End Region

#Region " Public Methods "

        ''' <summary>
        ''' Load Configuration from XML file
        ''' </summary>
        ''' <param name="Path">File path to save</param>
        ''' <param name="Config">Variable of Configuration</param>
        ''' <param name="Message">Process Message</param>
        ''' <returns>False: Failure, True: Success</returns>
        Public Shared Function LoadFromXmlFile( _
        ByVal Path As String, _
        ByRef Config As ConfigM3, _
        Optional ByRef Message As String = Nothing) _
        As Boolean

            ' Any exception from opening, reading or deserializing ends in the Catch. The caller
            ' only sees False, with the details in Message.
            Try

                ' UTF-8 without a byte order mark, the same encoding SaveToXmlFile writes.
                Using sr As New StreamReader(Path, New UTF8Encoding(False))

                    ' XmlSerializer builds the object through the public parameterless
                    ' constructor, so SetDefault runs first. An element missing from the file
                    ' keeps its default. Values that are present go through the property setters,
                    ' which replace negative waits and counts below 1 with defaults.
                    Dim sp As New XmlSerializer(GetType(ConfigM3))

                    '----------------------------------------------------
                    ' Convert from XML file to converted-file instance
                    '----------------------------------------------------
                    Config = DirectCast(sp.Deserialize(sr), ConfigM3)

                End Using

                ' Config is only assigned after deserialization has finished. On failure the
                ' caller's instance is left as it was.
                Return True

            Catch ex As Exception
                ' Message receives the full exception text, stack trace included, not just the
                ' message.
                Message = ex.ToString
                Return False
            End Try

        End Function

        ''' <summary>
        ''' Save Configuration to XML file
        ''' </summary>
        ''' <param name="Path">File path to save</param>
        ''' <param name="Config">Variable of Configuration</param>
        ''' <param name="Message">Process Message</param>
        ''' <returns>False: Failure, True: Success</returns>
        Public Shared Function SaveToXmlFile( _
        ByVal Path As String, _
        ByVal Config As ConfigM3, _
        Optional ByRef Message As String = Nothing) _
        As Boolean

            Try

                ' Passing False for append means an existing file is overwritten, not extended.
                Using sw As New StreamWriter(Path, False, New UTF8Encoding(False))

                    Dim sp As New XmlSerializer(GetType(ConfigM3))

                    ' XmlSerializer leaves out a property whose value equals its DefaultValue
                    ' attribute. Loading restores it from SetDefault, so each attribute and
                    ' SetDefault must name the same constant or saved settings come back changed.
                    sp.Serialize(sw, Config)

                End Using

                Return True

            Catch ex As Exception
                Message = ex.ToString
                Return False
            End Try

        End Function

        ''' <summary>
        ''' Set default Variables
        ''' </summary>
        Public Sub SetDefault()

            ' Fields are assigned directly, bypassing the setters' range checks. The loader rate
            ' defaults to the rapid 115200 bps, not the normal 38400 bps.
            _LoaderBaudRate = Default_RapidLoaderBaudRate

            _TestCmdReplyWait = Default_TestCommandReplyWaitTime

            _LoaderBootWait = Default_LoaderBootWaitTime

            _FlashWrModeBootWait = Default_FlashWriterModeBootWaitTime

            _MaxLoaderTryCnt = Default_MaximumLoaderTryCount

            _PingCmdReplyWait = Default_PingCommandReplyWaitTime

            _DownloadCmdReplyWait = Default_DownloadCommandReplyWaitTime

            _SendDataCmdReplyWait = Default_SendDataCommandReplyWaitTime

            _ResetCmdReplyWait = Default_ResetCommandReplyWaitTime

        End Sub

#End Region

    End Class

End Namespace
