' Drives a firmware transfer to a C28 target over a serial port as overridden steps of TransBase.
' Process_LoadFile decodes a second-loader file and an application file into byte arrays.
' Process_ApplicationTransmission probes the running application at up to four rates, asks it to
' switch into its first loader, and sets the port to the loader rate. Process_LoaderTransmission
' then sends single bytes, each confirmed by an echo that Process_JudgeReceivedData compares with
' _Verify. The transmission reads arrays filled by the load, so those steps must run in that
' order; ConfigC28 supplies the waits, retry count and loader rate.
Imports Selronex.Obvato.Protocol
Imports System.IO
Imports System.Text
Imports System.Globalization
Imports System.Threading

Namespace Sw
    Public Class TransC28
        Inherits TransBase

        ''' <summary>
        ''' Fixed sizes, codes and progress texts; the {0} slots take a rate or a millisecond value
        ''' and {1} takes a step label.
        ''' </summary>
        Private Class Defined
            ''' <summary>
            ''' Each exchange sends one byte and receives one echoed byte; the constructor passes
            ''' ReceiveByteNum to the base class.
            ''' </summary>
            Friend Const SendByteNum As Integer = 1
            Friend Const ReceiveByteNum As Integer = 1
            ''' <summary>
            ''' The first 24 application bytes go before the flash-erase wait and the rest after it,
            ''' so the application file must decode to at least 24 bytes.
            ''' </summary>
            Friend Const ApplicationHeaderNum As Integer = 24

            ''' <summary>
            ''' A successful run reports 16 process messages: 2 in Process_LoadFile, 4 in
            ''' CheckCommunicationConfig (Skip lines make up the count), 2 in BootLoader and 8 in
            ''' Process_LoaderTransmission.
            ''' </summary>
            Friend Const MaximumProcessNum As Integer = 16

            ''' <summary>
            ''' Sent to each loader before its data, and its echo must match like any data byte.
            ''' </summary>
            Friend Const Code_BaudRateAdjustment As Byte = &H41

            Friend Const Failure_TargetDeviceSelection As String = "C28: Target device has not been selected."

            Friend Const Process_CheckCommunicationConfigApplication As String = "C28: Check Communication Config (Application with {0}bps)  {1} ..."
            Friend Const Process_SwitchFirstLoader As String = "C28: Switch First Loader..."
            Friend Const Process_WaitFirstLoaderBoot As String = "C28: Wait First Loader Boot ({0}msec)..."
            Friend Const Process_LoadSecondLoaderFile As String = "C28: Load Second Loader File..."
            Friend Const Process_LoadApplicationFile As String = "C28: Load Application File..."
            Friend Const Process_AdjustBaudRateWithFirstLoader As String = "C28: Adjust Baud Rate with First Loader..."
            Friend Const Process_SendSecondLoaderData As String = "C28: Send Second Loader Data..."
            Friend Const Process_WaitSecondLoaderBoot As String = "C28: Wait Second Loader Boot ({0}msec)..."
            Friend Const Process_AdjustBaudRateWithSecondLoader As String = "C28: Adjust Baud Rate with Second Loader..."
            Friend Const Process_SendApplicationHeader As String = "C28: Send Application Header..."
            Friend Const Process_WaitFlashMemoryErase As String = "C28: Wait Flash Memory Erase ({0}msec)..."
            Friend Const Process_SendApplicationData As String = "C28: Send Application Data..."

            Friend Const Process_Completed As String = "C28: Process Completed"
        End Class


        ' ----- State variables -----
        Public Config As ConfigC28
        Private _AppFilePath As String
        Private _LoaderFilePath As String
        Private _TargetDevice As TargetDevice
        Private _AppData As Byte()
        Private _LoaderData As Byte()
        ''' <summary>
        ''' When True, Process_JudgeReceivedData accepts any reply; only the final second-loader
        ''' byte sets it.
        ''' </summary>
        Private _IsLastByte As Boolean
        ''' <summary>
        ''' Process_DecodeFile reads this flag to choose whether it fills _LoaderData or _AppData.
        ''' </summary>
        Private _IsLoaderFileSelection As Boolean
        ''' <summary>
        ''' Holds the byte just placed in the send buffer, which the echoed byte must equal.
        ''' </summary>
        Private _Verify As Byte
        ' ---------------------------


        Public Sub New(ByVal TargetDevice As TargetDevice)
            MyBase.New()
            MyBase.ReceiveByteNum = Defined.ReceiveByteNum
            Config = New ConfigC28()
            _AppFilePath = String.Empty
            _LoaderFilePath = String.Empty
            _TargetDevice = TargetDevice
            _IsLastByte = False
            _IsLoaderFileSelection = False
            _Verify = 0
        End Sub


        Public Overrides ReadOnly Property MaximumProcessNum() As Integer
            Get
                Return Defined.MaximumProcessNum
            End Get
        End Property

        Public Property ApplicationFilePath() As String
            Get
                Return _AppFilePath
            End Get
            Set(ByVal Value As String)
                _AppFilePath = Value
            End Set
        End Property

        Public Property LoaderFilePath() As String
            Get
                Return _LoaderFilePath
            End Get
            Set(ByVal Value As String)
                _LoaderFilePath = Value
            End Set
        End Property


        Protected Overrides Function Process_LoadFile() As Boolean
            ' The flag must be set before each file is decoded. The loader file is handled first,
            ' and the first failure stops the step.
            _IsLoaderFileSelection = True
            UpdateProcessInformation(Defined.Process_LoadSecondLoaderFile)
            If Not LoadFile(_LoaderFilePath) Then Return False

            _IsLoaderFileSelection = False
            UpdateProcessInformation(Defined.Process_LoadApplicationFile)
            If Not LoadFile(_AppFilePath) Then Return False

            Return True
        End Function

        Protected Overrides Function Process_DecodeFile(ByVal Path As String) As Boolean
            Dim lines As String()
            Try
                ' If the file cannot be read, the exception text is reported and neither array
                ' changes.
                lines = File.ReadAllLines(Path, Encoding.UTF8)
            Catch ex As Exception
                UpdateFailureMessage(ex.ToString())
                Return False
            End Try

            Dim dataValue As Byte = 0
            Dim dataAsciiString As String = String.Empty
            Dim dataList As New List(Of Byte)

            For line As Integer = 0 To lines.Length - 1
                ' Decoding stops at the first empty or short line, so any lines after it are
                ' ignored.
                If String.IsNullOrEmpty(lines(line)) OrElse lines(line).Length < 16 Then
                    Exit For
                End If

                ' The first 15 characters are skipped and the rest read as hex pairs. For example,
                ' 15 characters followed by 0AFF yield bytes 0x0A and 0xFF.
                dataAsciiString = lines(line).Substring(15)

                ' Integer division drops an odd trailing character, so a remainder of 0AF yields
                ' only 0x0A.
                For len As Integer = 0 To (dataAsciiString.Length \ 2) - 1
                    ' One pair that is not hex fails the whole file, and no array is replaced.
                    If Not Byte.TryParse(dataAsciiString.Substring(len * 2, 2), NumberStyles.HexNumber, Nothing, dataValue) Then
                        UpdateFailureMessage("Invalid file data.")
                        Return False
                    End If

                    dataList.Add(dataValue)
                Next
            Next

            ' The chosen array is replaced only after every line has parsed.
            If _IsLoaderFileSelection Then
                _LoaderData = dataList.ToArray()
            Else
                _AppData = dataList.ToArray()
            End If

            Return True
        End Function

        Protected Overrides Function Process_ApplicationTransmission() As Boolean
            ' If no probe rate gets an acknowledgement, the loader switch is never sent.
            If Not CheckCommunicationConfig() Then Return False
            If Not BootLoader() Then Return False

            ' The port now runs at the same loader rate whose index WriteSwitchLoader sent to the
            ' device.
            BaudRate = Config.LoaderBaudRate
            Return True
        End Function

        Protected Overrides Function Process_LoaderTransmission() As Boolean
            Dim timeoutMsec As Long = 0
            ' Every CommunicateLoader call below gets this attempt count together with its step's
            ' timeout.
            Dim maxTry As Integer = Config.MaximumLoaderTryCount
            Dim sendByte(Defined.SendByteNum - 1) As Byte

            '----- １．１次ローダボーレート変更 -----
            timeoutMsec = Config.BaudRateAdjustmentEchoBackWaitTime
            UpdateProcessInformation(Defined.Process_AdjustBaudRateWithFirstLoader)

            sendByte(0) = Defined.Code_BaudRateAdjustment
            ' _Verify is set before the buffer update so the echo is compared against the byte
            ' being sent.
            _Verify = sendByte(0)
            UpdateSendBuffer(sendByte)

            If Not CommunicateLoader(timeoutMsec, maxTry) Then Return False

            '----- １．２次ローダ送信 -----
            timeoutMsec = Config.ByteDataEchoBackWaitTime
            UpdateProcessInformation(Defined.Process_SendSecondLoaderData)
            ' The progress total becomes the loader length, and TransferPacketNum, the loop bound,
            ' is read after this call.
            UpdateTransferPacketMaxNum(_LoaderData.Length)
            _IsLastByte = False

            StartTransferStopwatch(True)
            For pos As Integer = 0 To TransferPacketNum - 1
                ' True only on the final loader byte, whose reply is then accepted unchecked.
                _IsLastByte = (pos = TransferPacketNum - 1)
                sendByte(0) = _LoaderData(pos)
                _Verify = sendByte(0)
                UpdateSendBuffer(sendByte)
                If Not CommunicateLoader(timeoutMsec, maxTry) Then Return False
                UpdateTransferPacketCount()
            Next
            StopTransferStopwatch(False)

            '----- １．２次ローダブート待ち -----
            timeoutMsec = Config.SecondLoaderBootWaitTime
            ' A False from Wait ends the transfer; with the default of 0 ms no pause is
            ' configured.
            UpdateProcessInformation(String.Format(Defined.Process_WaitSecondLoaderBoot, timeoutMsec.ToString))
            If Not Wait(timeoutMsec, True) Then Return False

            '----- ２．２次ローダボーレート変更 -----
            timeoutMsec = Config.BaudRateAdjustmentEchoBackWaitTime
            UpdateProcessInformation(Defined.Process_AdjustBaudRateWithSecondLoader)
            ' The last loader byte left this True; without the reset the second loader's
            ' adjustment echo would pass unchecked.
            _IsLastByte = False

            sendByte(0) = Defined.Code_BaudRateAdjustment
            _Verify = sendByte(0)
            UpdateSendBuffer(sendByte)

            If Not CommunicateLoader(timeoutMsec, maxTry) Then Return False

            '----- ２．アプリケーション送信（アドレス、コード、チェックサム） -----
            timeoutMsec = Config.ByteDataEchoBackWaitTime
            UpdateProcessInformation(Defined.Process_SendApplicationHeader)
            ' The total covers the whole application, header included, so header and body counts
            ' together reach _AppData.Length.
            UpdateTransferPacketMaxNum(_AppData.Length)
            _IsLastByte = False

            ' Header bytes 0 to 23 are sent outside the stopwatch; only the body below is timed.
            For pos As Integer = 0 To Defined.ApplicationHeaderNum - 1
                sendByte(0) = _AppData(pos)
                _Verify = sendByte(0)
                UpdateSendBuffer(sendByte)
                If Not CommunicateLoader(timeoutMsec, maxTry) Then Return False
                UpdateTransferPacketCount()
            Next

            '----- ２．フラッシュ消去 -----
            timeoutMsec = Config.FlashMemoryEraseWaitTime
            UpdateProcessInformation(String.Format(Defined.Process_WaitFlashMemoryErase, timeoutMsec.ToString))
            ' The erase wait sits between header and body; with the default of 20000 ms it is the
            ' longest configured pause.
            If Not Wait(timeoutMsec, True) Then Return False

            '----- ２．アプリケーション送信（アプリケーション本体） -----
            timeoutMsec = Config.ByteDataEchoBackWaitTime
            UpdateProcessInformation(Defined.Process_SendApplicationData)
            StartTransferStopwatch(True)
            ' The body resumes at index 24, and because _IsLastByte stays False every byte, the
            ' last included, is echo-checked.
            For pos As Integer = Defined.ApplicationHeaderNum To TransferPacketNum - 1
                sendByte(0) = _AppData(pos)
                _Verify = sendByte(0)
                UpdateSendBuffer(sendByte)
                If Not CommunicateLoader(timeoutMsec, maxTry) Then Return False
                UpdateTransferPacketCount()
            Next
            StopTransferStopwatch(False)

            UpdateProcessInformation(Defined.Process_Completed)

            Return True
        End Function

        Protected Overrides Function Process_JudgeReceivedData(ByVal Buffer() As Byte) As Boolean
            ' Only Buffer(0) is compared, matching the one-byte ReceiveByteNum.
            If _IsLastByte Then Return True

            Return Buffer(0) = _Verify
        End Function

        Private Function CheckCommunicationConfig() As Boolean
            Dim stepCnt As Integer = 0
            Dim targetBaudRate As Integer = 0
            Dim targetStep As String = String.Empty

            '----- アプリケーション通信（極低速モード） -----
            stepCnt += 1
            ' Rates are tried in the order 9600, BaudRateRapid, 56000, BaudRateNormal, and the
            ' first acknowledgement ends the search.
            targetBaudRate = ConfigC28.Default_NormalApplicationBaudRate
            targetStep = Common.GetStep(stepCnt, 4)

            UpdateProcessInformation(String.Format(Defined.Process_CheckCommunicationConfigApplication, targetBaudRate.ToString, targetStep))
            If CommunicateWithApplication(targetBaudRate) Then
                ' Skip messages pad the progress so every successful probe reports four messages:
                ' success at step 1 adds three, step 2 two, step 3 one.
                UpdateProcessInformation("Skip") : Thread.Sleep(10)
                UpdateProcessInformation("Skip") : Thread.Sleep(10)
                UpdateProcessInformation("Skip") : Thread.Sleep(10)
                Return True
            End If
            ' After a failed probe, an abort stops the search instead of moving to the next rate.
            If _Obvato.IsAborted() Then
                UpdateFailureMessage("Abort by user.")
                Return False
            End If

            '----- アプリケーション通信（極高速モード） -----
            stepCnt += 1
            targetBaudRate = BaudRateRapid
            targetStep = Common.GetStep(stepCnt, 4)

            UpdateProcessInformation(String.Format(Defined.Process_CheckCommunicationConfigApplication, targetBaudRate.ToString, targetStep))
            If CommunicateWithApplication(targetBaudRate) Then
                UpdateProcessInformation("Skip") : Thread.Sleep(10)
                UpdateProcessInformation("Skip") : Thread.Sleep(10)
                Return True
            End If
            If _Obvato.IsAborted() Then
                UpdateFailureMessage("Abort by user.")
                Return False
            End If

            '----- アプリケーション通信（高速モード） -----
            stepCnt += 1
            targetBaudRate = ConfigC28.Default_RapidApplicationBaudRate
            targetStep = Common.GetStep(stepCnt, 4)

            UpdateProcessInformation(String.Format(Defined.Process_CheckCommunicationConfigApplication, targetBaudRate.ToString, targetStep))
            If CommunicateWithApplication(targetBaudRate) Then
                UpdateProcessInformation("Skip") : Thread.Sleep(10)
                Return True
            End If
            If _Obvato.IsAborted() Then
                UpdateFailureMessage("Abort by user.")
                Return False
            End If

            '----- アプリケーション通信（標準速度モード） -----
            stepCnt += 1
            targetBaudRate = BaudRateNormal
            targetStep = Common.GetStep(stepCnt, 4)

            UpdateProcessInformation(String.Format(Defined.Process_CheckCommunicationConfigApplication, targetBaudRate.ToString, targetStep))
            If CommunicateWithApplication(targetBaudRate) Then
                Return True
            End If
            If _Obvato.IsAborted() Then
                UpdateFailureMessage("Abort by user.")
                Return False
            End If

            ' Reached only when all four rates fail without an abort.
            UpdateFailureMessage("Communication failure.")
            Return False
        End Function

        Private Function CommunicateWithApplication(ByVal BaudRate As Integer) As Boolean
            ' Each probe reopens the port on the base class's port name at the given rate, and a
            ' failed open counts as a failed probe.
            _Obvato.PortName = PortName
            _Obvato.BaudRate = BaudRate
            If Not _Obvato.PortOpen(False) Then Return False

            ' The reply wait is TestCommandReplyWaitTime, and success means the received test
            ' reply equals the Acknowledge character.
            _Obvato.SendOnce(Global.Selronex.Obvato.Protocol.Process.WriteTest, CInt(Config.TestCommandReplyWaitTime))
            Return _Obvato.Data.Test.Received = Chr(ApplicationLayer.CharCode.Acknowledge)
        End Function

        Private Function BootLoader() As Boolean
            ' Only MotorDriver and AmbControl pass; their empty Case lets them continue to the
            ' switch request.
            Select Case _TargetDevice
                Case TargetDevice.MotorDriver, TargetDevice.AmbControl
                Case Else
                    UpdateFailureMessage(Defined.Failure_TargetDeviceSelection)
                    Return False
            End Select

            UpdateProcessInformation(Defined.Process_SwitchFirstLoader)
            If Not WriteSwitchLoader(_TargetDevice) Then
                ' The failure text goes by cause: abort first, then timeout, otherwise the device
                ' refused the switch.
                If _Obvato.IsAborted Then
                    UpdateFailureMessage("Abort by user.")
                ElseIf _Obvato.IsTimeout Then
                    UpdateFailureMessage("Communication failure.")
                Else
                    UpdateFailureMessage("Can not boot a loader.")
                End If
                Return False
            End If

            '----- １．初回ローダブート待ち -----
            Dim timeoutMsec As Long = Config.FirstLoaderBootWaitTime
            UpdateProcessInformation(String.Format(Defined.Process_WaitFirstLoaderBoot, timeoutMsec.ToString))
            ' A False from Wait is reported as a user abort.
            If Not Wait(timeoutMsec, True) Then
                UpdateFailureMessage("Abort by user.")
                Return False
            End If

            Return True
        End Function

        Private Function WriteSwitchLoader(ByVal Target As TargetDevice) As Boolean
            Select Case Target
                Case TargetDevice.MotorDriver
                    ' The position of LoaderBaudRate in the library's ValueMember list becomes the
                    ' BaudRateIndex sent to the device; a rate not in the list gives -1.
                    Dim idx As Integer = Array.IndexOf(Global.Selronex.Obvato.Defined.BaudRate.ValueMember, Config.LoaderBaudRate)
                    _Obvato.Data.MdFirmwaredUpdate.SetWriteParameterBaudRate(CType(idx, Global.Selronex.Obvato.Defined.BaudRateIndex))
                    ' Sent with -1 as the wait argument, whereas the probe passes the configured
                    ' reply time.
                    _Obvato.SendOnce(Global.Selronex.Obvato.Protocol.Process.WriteMdFirmwareUpdate, -1)
                    Return _Obvato.Data.MdFirmwaredUpdate.Received = Chr(ApplicationLayer.CharCode.Acknowledge)

                Case TargetDevice.AmbControl
                    Dim idx As Integer = Array.IndexOf(Global.Selronex.Obvato.Defined.BaudRate.ValueMember, Config.LoaderBaudRate)
                    _Obvato.Data.AmbFirmwareUpdate.SetWriteParameterBaudRate(CType(idx, Global.Selronex.Obvato.Defined.BaudRateIndex))
                    _Obvato.SendOnce(Global.Selronex.Obvato.Protocol.Process.WriteAmbFirmwareUpdate, -1)
                    Return _Obvato.Data.AmbFirmwareUpdate.Received = Chr(ApplicationLayer.CharCode.Acknowledge)
            End Select

            ' Any other device returns False, although BootLoader has already turned those away.
            Return False
        End Function

    End Class
End Namespace
