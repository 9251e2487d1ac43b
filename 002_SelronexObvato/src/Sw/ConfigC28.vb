' Holds the C28 loader's serial speed, wait times and retry count as one XML-serializable object,
' and reads or writes it as a UTF-8 file without a byte-order mark. The constructor calls
' SetDefault, so a new object starts from the Default_ constants, and so does one built by
' XmlSerializer. Most setters replace an out-of-range value with the matching constant. TransC28
' reads these properties at each loader step. It also reads the two application rates directly to
' probe the running application before switching it to the loader.
Imports System.Xml.Serialization
Imports System.IO
Imports System.Text
Imports System.ComponentModel

Namespace Sw
    ''' <summary>
    ''' ExpandableObjectConverter lets a PropertyGrid show the settings as expandable children, with
    ''' each Description giving the unit.
    ''' </summary>
    <Serializable(), TypeConverter(GetType(ExpandableObjectConverter))> _
    Public Class ConfigC28

        ''' <summary>
        ''' Unit texts used only as each property's Description; they do not affect stored values.
        ''' </summary>
        Private Const _UNIT_BPS As String = "Unit: bps"
        Private Const _UNIT_MSEC As String = "Unit: Milliseconds"
        Private Const _UNIT_TIMES As String = "Unit: Times"

        ''' <summary>
        ''' TransC28 tries these two application rates first and third when probing the running
        ''' application; its other two probe rates come from its base class.
        ''' </summary>
        Public Const Default_NormalApplicationBaudRate As Integer = 9600
        Public Const Default_RapidApplicationBaudRate As Integer = 56000
        ''' <summary>
        ''' The normal loader rate is what SetDefault gives LoaderBaudRate, and the DefaultValue on
        ''' that property names the same number.
        ''' </summary>
        Public Const Default_NormalLoaderBaudRate As Integer = 38400
        Public Const Default_RapidLoaderBaudRate As Integer = 115200

        ''' <summary>
        ''' A negative value given to any wait setter except SecondLoaderBootWaitTime falls back to
        ''' its constant here.
        ''' </summary>
        Public Const Default_TestCommandReplyWaitTime As Long = 500
        Public Const Default_FirstLoaderBootWaitTime As Long = 3000
        Public Const Default_MaximumLoaderTryCount As Integer = 3
        Public Const Default_BaudRateAdjustmentEchoBackWaitTime As Long = 500
        Public Const Default_ByteDataEchoBackWaitTime As Long = 300
        ''' <summary>
        ''' The only wait whose default is 0 ms; its setter stores any value without a fallback.
        ''' </summary>
        Public Const Default_SecondLoaderBootWaitTime As Long = 0
        Public Const Default_FlashMemoryEraseWaitTime As Long = 20000

        ''' <summary>
        ''' XmlSerializer builds objects through this constructor, so any element missing from a
        ''' file keeps the value SetDefault put here.
        ''' </summary>
        Public Sub New()
            SetDefault()
        End Sub

        ''' <summary>
        ''' SetDefault writes these fields directly, so the defaults never pass through the setters'
        ''' checks.
        ''' </summary>
        Private _LoaderBaudRate As Long
        Private _TestCmdReplyWait As Long
        Private _1stLoaderBootWait As Long
        Private _MaxLoaderTryCnt As Integer
        Private _BaudRateAdjustEchoBackWait As Long
        Private _ByteDataEchoBackWait As Long
        Private _2ndLoaderBootWait As Long
        Private _FlashEraseWait As Long

        ''' <summary>
        ''' No range check. TransC28 looks this value up in the library's baud-rate list to build
        ''' the switch request, then uses it as the port rate for the loader transfer.
        ''' </summary>
        <Description(_UNIT_BPS), TypeConverter(GetType(BaudRateConverter)), DefaultValue(CInt(Default_NormalLoaderBaudRate))> Public Property LoaderBaudRate() As Integer
            Get
                Return _LoaderBaudRate
            End Get
            Set(ByVal Value As Integer)
                _LoaderBaudRate = Value
            End Set
        End Property

        <Description(_UNIT_MSEC), DefaultValue(CLng(Default_TestCommandReplyWaitTime))> Public Property TestCommandReplyWaitTime() As Long
            Get
                Return _TestCmdReplyWait
            End Get
            Set(ByVal Value As Long)
                ' Example: setting -5 stores 500, while 0 is kept as is.
                If Value < 0 Then
                    Value = Default_TestCommandReplyWaitTime
                End If
                _TestCmdReplyWait = Value
            End Set
        End Property

        <Description(_UNIT_MSEC), DefaultValue(CLng(Default_FirstLoaderBootWaitTime))> Public Property FirstLoaderBootWaitTime() As Long
            Get
                Return _1stLoaderBootWait
            End Get
            Set(ByVal Value As Long)
                If Value < 0 Then
                    Value = Default_FirstLoaderBootWaitTime
                End If
                _1stLoaderBootWait = Value
            End Set
        End Property

        <Description(_UNIT_TIMES), DefaultValue(CInt(Default_MaximumLoaderTryCount))> Public Property MaximumLoaderTryCount() As Integer
            Get
                Return _MaxLoaderTryCnt
            End Get
            Set(ByVal Value As Integer)
                ' A count below 1 falls back to 3, so 0 and -2 both store 3 and at least one
                ' attempt always remains configured.
                If Value < 1 Then
                    Value = Default_MaximumLoaderTryCount
                End If
                _MaxLoaderTryCnt = Value
            End Set
        End Property

        <Description(_UNIT_MSEC), DefaultValue(CLng(Default_BaudRateAdjustmentEchoBackWaitTime))> Public Property BaudRateAdjustmentEchoBackWaitTime() As Long
            Get
                Return _BaudRateAdjustEchoBackWait
            End Get
            Set(ByVal Value As Long)
                If Value < 0 Then
                    Value = Default_BaudRateAdjustmentEchoBackWaitTime
                End If
                _BaudRateAdjustEchoBackWait = Value
            End Set
        End Property

        <Description(_UNIT_MSEC), DefaultValue(CLng(Default_ByteDataEchoBackWaitTime))> Public Property ByteDataEchoBackWaitTime() As Long
            Get
                Return _ByteDataEchoBackWait
            End Get
            Set(ByVal Value As Long)
                If Value < 0 Then
                    Value = Default_ByteDataEchoBackWaitTime
                End If
                _ByteDataEchoBackWait = Value
            End Set
        End Property

        <Description(_UNIT_MSEC), DefaultValue(CLng(Default_SecondLoaderBootWaitTime))> Public Property SecondLoaderBootWaitTime() As Long
            Get
                Return _2ndLoaderBootWait
            End Get
            Set(ByVal Value As Long)
                _2ndLoaderBootWait = Value
            End Set
        End Property

        <Description(_UNIT_MSEC), DefaultValue(CLng(Default_FlashMemoryEraseWaitTime))> Public Property FlashMemoryEraseWaitTime() As Long
            Get
                Return _FlashEraseWait
            End Get
            Set(ByVal Value As Long)
                If Value < 0 Then
                    Value = Default_FlashMemoryEraseWaitTime
                End If
                _FlashEraseWait = Value
            End Set
        End Property


        ''' <summary>
        ''' Config is assigned only if Deserialize returns, so on any failure the caller's object is
        ''' left as it was and Message carries the exception text.
        ''' </summary>
        Public Shared Function LoadFromXmlFile(ByVal Path As String, ByRef Config As ConfigC28, Optional ByRef Message As String = Nothing) As Boolean
            Try
                ' Uses the same UTF-8 encoding without a byte-order mark that SaveToXmlFile
                ' writes.
                Using sr As StreamReader = New StreamReader(Path, New UTF8Encoding(False))
                    Dim xs As XmlSerializer = New XmlSerializer(GetType(ConfigC28))
                    Config = CType(xs.Deserialize(sr), ConfigC28)
                End Using
                Return True
            Catch ex As System.Exception
                Message = ex.ToString()
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Overwrites any existing file because append is False. XmlSerializer leaves out
        ''' properties equal to their DefaultValue, so a saved file lists only changed settings, and
        ''' LoadFromXmlFile gets the rest back from the constructor.
        ''' </summary>
        Public Shared Function SaveToXmlFile(ByVal Path As String, ByVal Config As ConfigC28, Optional ByRef Message As String = Nothing) As Boolean
            Try
                Using sw As StreamWriter = New StreamWriter(Path, False, New UTF8Encoding(False))
                    Dim xs As XmlSerializer = New XmlSerializer(GetType(ConfigC28))
                    xs.Serialize(sw, Config)
                End Using
                Return True
            Catch ex As System.Exception
                Message = ex.ToString()
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Also resets an existing object; it bypasses the property setters.
        ''' </summary>
        Public Sub SetDefault()
            _LoaderBaudRate = Default_NormalLoaderBaudRate
            _TestCmdReplyWait = Default_TestCommandReplyWaitTime
            _1stLoaderBootWait = Default_FirstLoaderBootWaitTime
            _MaxLoaderTryCnt = Default_MaximumLoaderTryCount
            _BaudRateAdjustEchoBackWait = Default_BaudRateAdjustmentEchoBackWaitTime
            _ByteDataEchoBackWait = Default_ByteDataEchoBackWaitTime
            _2ndLoaderBootWait = Default_SecondLoaderBootWaitTime
            _FlashEraseWait = Default_FlashMemoryEraseWaitTime
        End Sub
    End Class

End Namespace
