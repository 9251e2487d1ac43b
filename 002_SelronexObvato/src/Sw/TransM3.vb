Imports Selronex.Obvato.Defined
Imports Selronex.Obvato.Protocol.ApplicationLayer
Imports System.Text

Namespace Sw
#Region " TransM3 Class "

    ''' <summary>
    ''' Class to transmit M3/D0/L0 Model
    ''' </summary>
    Public Class TransM3 : Inherits TransBase

#Region " Internal Defined "

        ''' <summary>
        ''' Defined Constant Variables
        ''' </summary>
        Private Class Defined

#Region " Flash Address Configuration "
            ''' <summary>
            ''' Constant Value for Flash Memory Top Address
            ''' </summary>
            Friend Const Flash_TopAddress As Integer = &H200000

            ''' <summary>
            ''' Constant Value for Flash Memory's Transfer Start Address
            ''' </summary>
            Friend Const Flash_TopAddressOfTransterStart As Integer = &H200030

            ''' <summary>
            ''' Constant Value for Flash Memory's Sector I Top Address
            ''' </summary>
            Friend Const Flash_TopAddressOfSectorI As Integer = &H220000

            ''' <summary>
            ''' Constant Value for Flash Memory's Sector E Top Address
            ''' </summary>
            Friend Const Flash_TopAddressOfSectorE As Integer = &H260000


            ''' <summary>
            ''' Constant Value for Flash Memory's End Address
            ''' </summary>
            Friend Const Flash_EndAddress As Integer = &H27FFFF


            ''' <summary>
            ''' Constant Value for Skip Size of Flash Memory's Unavailable Sectors
            ''' </summary>
            Friend Const Flash_SkipSizeOfUnavailableSector As Integer = &H40000

#End Region

#Region " System Configuration "

            ''' <summary>
            ''' Constant Value for Send Data Byte Number
            ''' </summary>
            Friend Const SendByteNum As Integer = 16

            ''' <summary>
            ''' Constant Value for Receive Data Byte Number : 2Bytes for D0
            ''' </summary>
            Friend Const ReceiveByteNum As Integer = 2

            ''' <summary>
            ''' Constant Value for Maximum Process Number
            ''' </summary>
            Friend Const MaximumProcessNum As Integer = 19

#End Region

#Region " Code Value "
            ''' <summary>
            ''' Code Value for NULL
            ''' </summary>
            Friend Const Code_Null As Byte = &H0

            ''' <summary>
            ''' Code Value for Ack (First 2nd, 3rd Byte)
            ''' </summary>
            Friend Const Code_Ack As Byte = &HCC

            ''' <summary>
            ''' Code Value for Nak
            ''' </summary>
            Friend Const Code_Nak As Byte = &H33

            ''' <summary>
            ''' Code Value for 'Ping' Command
            ''' </summary>
            Friend Const Code_PingCommand As Byte = &H20

            ''' <summary>
            ''' Code Value for 'Download' Command
            ''' </summary>
            Friend Const Code_DownloadCommand As Byte = &H21

            ''' <summary>
            ''' Code Value for 'Run' Command
            ''' </summary>
            Friend Const Code_RunCommand As Byte = &H22

            ''' <summary>
            ''' Code Value for 'Get Status' Command
            ''' </summary>
            Friend Const Code_GetStatusCommand As Byte = &H23

            ''' <summary>
            ''' Code Value for 'Send Data' Command
            ''' </summary>
            Friend Const Code_SendDataCommand As Byte = &H24

            ''' <summary>
            ''' Code Value for 'Reset' Command
            ''' </summary>
            Friend Const Code_ResetCommand As Byte = &H25

            ''' <summary>
            ''' Get 'Flash Writer Mode' Code
            ''' </summary>
            Friend Shared ReadOnly Property Code_FlashWriterModeCode( _
            ByVal WithLoaderUpdated As Boolean) As Char
                Get
                    ' 'B' selects the flash writer mode used when the loader itself is updated,
                    ' 'A' the one used otherwise. WriteSwitchFlashWriterMode sends the character
                    ' as it is.
                    If WithLoaderUpdated Then
                        Return "B"c
                    Else
                        Return "A"c
                    End If
                End Get
            End Property


#End Region

#Region " Process String for Transmission "

            ''' <summary>
            ''' String for [Transmission:90%] Check Communication Config (LoaderBaudrate)
            ''' </summary>
            Friend Const Process_CheckCommunicationConfigLoader As String = _
                "Check Communication Config (Loader with {0}bps)  {1}..."

            ''' <summary>
            ''' String for [Transmission:90%] Check Communication Config (ApplicationBaudrate)
            ''' </summary>
            Friend Const Process_CheckCommunicationConfigApplication As String = _
                "Check Communication Config (Application with {0}bps)  {1}..."

            ''' <summary>
            ''' String for [Transmission: 5%] Switch Loader
            ''' </summary>
            Friend Const Process_SwitchLoader As String = _
                "M3: Switch Loader..."

            ''' <summary>
            ''' String for [Transmission: 5%] Wait Loader Boot
            ''' </summary>
            Friend Const Process_WaitLoaderBoot As String = _
                "M3: Wait Loader Boot ({0}msec)..."

            ''' <summary>
            ''' String for [Transmission: 5%] Check Loader Boot
            ''' </summary>
            Friend Const Process_CheckLoaderBoot As String = _
                "M3: Check Loader Boot..."

            ''' <summary>
            ''' String for [Transmission: 5%] Write Baud Rate Change Command
            ''' </summary>
            Friend Const Process_WriteBaudRateChange As String = _
                "M3: Write Baud Rate Change Command..."

            ''' <summary>
            ''' String for [Transmission: 10%] Check Baud Rate Changed
            ''' </summary>
            Friend Const Process_CheckBaudRateChanged As String = _
                "M3: Check Baud Rate Changed..."

            ''' <summary>
            ''' String for [Transmission: 15%] Read Loader Version
            ''' </summary>
            Friend Const Process_ReadLoaderVersion As String = _
                "M3: Read Loader Version..."

            ''' <summary>
            ''' String for [Transmission: 15%] Switch Flash Writer Mode
            ''' </summary>
            Friend Const Process_SwitchFlashWriterMode As String = _
                "M3: Switc Flash Writer Mode..."

            ''' <summary>
            ''' String for [Transmission: 15%] Wait Flash Writer Mode Boot
            ''' </summary>
            Friend Const Process_WaitFlashWriterModeBoot As String = _
                "M3: Wait Flash Writer Mode Boot ({0}msec)..."

            ''' <summary>
            ''' String for [Transmission: 20%] Load File
            ''' </summary>
            Friend Const Process_LoadFile As String = _
                "M3: Load File..."

            ''' <summary>
            ''' String for [Transmission: 25%] Send 'Ping' Command
            ''' </summary>
            Friend Const Process_SendPingCommand As String = _
                "M3: Send 'Ping' Command (&H20)..."

            ''' <summary>
            ''' String for [Transmission: 30%] Send 'Download' Command
            ''' </summary>
            Friend Const Process_SendDownloadCommand As String = _
                "M3: Send 'Download' Command (&H21)..."

            ''' <summary>
            ''' String for [Transmission: 35%] Send 'Run' Command
            ''' </summary>
            Friend Const Process_SendRunCommand As String = _
                "M3: Send 'Run' Command (&H22)..."

            ''' <summary>
            ''' String for [Transmission: 85%] Send 'GetStatus' Command
            ''' </summary>
            Friend Const Process_SendGetStatusCommand As String = _
                "M3: Send 'Get Status' Command (&H23)..."

            ''' <summary>
            ''' String for [Transmission: 95%] Send 'Send Data' Command
            ''' </summary>
            Friend Const Process_SendSendDataCommand As String = _
                "M3: Send 'Send Data' Command (&H24)..."

            ''' <summary>
            ''' String for [Transmission: 98%] Send 'Reset' Command
            ''' </summary>
            Friend Const Process_SendResetCommand As String = _
                "M3: Send 'Reset' Command (&H25)..."

            ''' <summary>
            ''' String for [Transmission: 98%] Skip the Sector
            ''' </summary>
            Friend Const Process_SectorSkip As String = _
                "M3: Skip the Sector..."

            ''' <summary>
            ''' String for [Transmission: 100%] Process Completed
            ''' </summary>
            Friend Const Process_Completed As String = _
                "M3: Process Completed"
#End Region


        End Class
#End Region

#Region " Variables "
        ''' <summary>
        ''' Variable of ConfigM3 Class to manage configuration
        ''' </summary>
        Public Config As ConfigM3
#End Region

#Region " Internal Variables "

        ''' <summary>
        ''' Variable to hold File Path
        ''' </summary>
        Private _FilePath As String

        ''' <summary>
        ''' Boolean Variable to hold Flash Writer Mode (With Loader Updated or Not)
        ''' </summary>
        Private _WithLoaderUpdated As Boolean

        ''' <summary>
        ''' Byte Array Variable to hold flash data
        ''' </summary>
        Private _FlashData() As Byte

        ''' <summary>
        ''' Boolean Variable to hold the Loader and computer is linked or not
        ''' </summary>
        Private _IsLoaderLinked As Boolean

#End Region

#Region " Private Class Variables "

        ''' <summary>
        ''' Private Class Variable for Loader Communication Packet Format
        ''' </summary>
        Private _Packet As LoaderPacketFormat

#End Region

#Region " New Transmission Class Constructor "

        ''' <summary>
        ''' New Transmission Class
        ''' </summary>
        Public Sub New()

            '---------------------------------------------
            ' Set Receive Byte Number
            '---------------------------------------------
            MyBase.ReceiveByteNum = Defined.ReceiveByteNum

            '---------------------------------------------
            ' New Transmission Configuration
            '---------------------------------------------
            Config = New ConfigM3

            '---------------------------------------------
            ' New Loader Communication Packet
            '---------------------------------------------
            _Packet = New LoaderPacketFormat

            '---------------------------------------------
            ' Init File Path
            '---------------------------------------------
            _FilePath = String.Empty

            '---------------------------------------------
            ' Init Loader update flag : Not updated
            '---------------------------------------------
            _WithLoaderUpdated = False

            '----------------------------------------------
            ' Init Loader Linked flag 
            ' (Loader <-> PC)
            ' To communicate with Loader or with Application
            '-----------------------------------------------
            _IsLoaderLinked = False

        End Sub

#End Region

#Region " Public Properties "

        ''' <summary>
        ''' Get Maximum Process Number
        ''' </summary>
        Overrides ReadOnly Property MaximumProcessNum() As Integer
            Get
                ' Nineteen equals the progress updates posted on every path: 5 in
                ' CheckCommunicationConfig, 3 in BootLoader, 2 in ChangeLoaderBaudRate, 1 for the
                ' version read, 2 in BootFlashWriteMode, 1 for the file load and 5 in
                ' Process_LoaderTransmission. Adding or removing an UpdateProcessInformation call,
                ' a "Skip" included, changes this count.
                Return Defined.MaximumProcessNum
            End Get
        End Property


        ''' <summary>
        ''' Get or Set File Path
        ''' </summary>
        Public Property FilePath() As String
            Get
                Return _FilePath
            End Get
            Set(ByVal Value As String)
                _FilePath = Value
            End Set
        End Property


        ''' <summary>
        ''' Get or Set Flash Writer Mode (With Loader Updated or Not)
        ''' </summary>
        Public Property WithLoaderUpdated() As Boolean
            Get
                Return _WithLoaderUpdated
            End Get
            Set(ByVal Value As Boolean)
                _WithLoaderUpdated = Value
            End Set
        End Property

#End Region

#Region " Override Processes for Transmission "

        ''' <summary>
        ''' Load File : [Transmission:20%(Auto)]
        ''' </summary>
        ''' <returns>
        ''' <para>Return Value
        ''' <list type="bullet">
        ''' <item><term>False</term><description>Process is Failed.</description></item>
        ''' <item><term>True</term><description>Process is Succeeded.</description></item>
        ''' </list></para>
        ''' </returns>
        Protected Overrides Function Process_LoadFile() As Boolean

            UpdateProcessInformation(Defined.Process_LoadFile)
            If Not LoadFile(_FilePath) Then Return False

            Return True

        End Function


        ''' <summary>
        ''' Decode File to have Loadable Format Data
        ''' </summary>
        ''' <returns>
        ''' <para>Return Value
        ''' <list type="bullet">
        ''' <item><term>False</term><description>Process is Failed.</description></item>
        ''' <item><term>True</term><description>Process is Succeeded.</description></item>
        ''' </list></para>
        ''' </returns>
        Protected Overrides Function Process_DecodeFile(Path As String) As Boolean

            Try
                ' The whole file is held in memory. Offset 0 of this array is written at flash
                ' address &H200030 (Flash_TopAddressOfTransterStart), and all later offsets keep
                ' that mapping.
                _FlashData = IO.File.ReadAllBytes(Path)
            Catch ex As Exception
                UpdateFailureMessage(ex.ToString)
                Return False
            End Try

            Dim DataSize As Integer = _FlashData.Length
            Dim Remainder As Integer = (DataSize Mod Defined.SendByteNum)

            ' Each 'Send Data' packet carries exactly 16 bytes, so the data is padded with &HFF up
            ' to a multiple of 16. For example, a 100-byte file has a remainder of 4, gets 12
            ' filler bytes and becomes 112 bytes, or 7 packets. A file whose length is already a
            ' multiple of 16, an empty one included, is left unchanged.
            If Remainder <> 0 Then
                Dim AdditionalSize As Integer = (Defined.SendByteNum - Remainder)
                Array.Resize(_FlashData, DataSize + AdditionalSize)
                For SizeArrayIndex As Integer = 0 To AdditionalSize - 1
                    _FlashData(DataSize + SizeArrayIndex) = &HFF
                Next
            End If

            Return True

        End Function

        ''' <summary>
        ''' Override Process for Application Transmission
        ''' </summary>
        ''' <returns>
        ''' <para>Return Value
        ''' <list type="bullet">
        ''' <item><term>False</term><description>Process is Failed.</description></item>
        ''' <item><term>True</term><description>Process is Succeeded.</description></item>
        ''' </list></para>
        ''' </returns>
        Protected Overrides Function Process_ApplicationTransmission() As Boolean


            '==========================================================================
            '
            ' For D0/ L0 Model
            '
            '==========================================================================

            Dim ErrorMessageBySvBoot As String = "Can not boot a loader."
            Dim ErrorMessageByReadVersion As String = "Communication failure."
            Dim ErrorMessageByFlashWriteMode As String = "Communication failure."

            '======================================================
            '
            ' Step 1 : Setup Baud Rate (Current Config)
            '
            '======================================================
            If CheckCommunicationConfig() = False Then
                ' CheckCommunicationConfig posts its own failure message on every failing path, so
                ' none is set here.
                Return False
            End If

            '======================================================
            '
            ' Step 2 : Boot a Loader (SRC Boot Command)
            '
            '======================================================
            If BootLoader() = False Then
                ' Abort is checked before the generic message so that a user cancel is reported as
                ' such, not as a link failure. The same pattern follows for every step below.
                If _Obvato.IsAborted Then
                    UpdateFailureMessage("Abort by user.")
                Else
                    UpdateFailureMessage(ErrorMessageBySvBoot)
                End If
                Return False
            End If

            '======================================================
            '
            ' Step 3 : Change Loader's Baud Rate 
            ' 
            '          ( with Config Baud Rate )
            '
            '======================================================
            If ChangeLoaderBaudRate() = False Then

                If _Obvato.IsAborted Then
                    UpdateFailureMessage("Abort by user.")
                Else
                    UpdateFailureMessage("Communication failure.")
                End If

                Return False

            End If

            '======================================================
            '
            ' Step 4 : Read Loader's Version (User Area)
            '
            '======================================================
            UpdateProcessInformation(Defined.Process_ReadLoaderVersion)
            ' ReadUserVersion only checks that some reply arrived. The version text is not
            ' compared with anything.
            If ReadUserVersion() = False Then

                If _Obvato.IsAborted Then
                    UpdateFailureMessage("Abort by user.")
                Else
                    UpdateFailureMessage(ErrorMessageByReadVersion)
                End If

                Return False

            End If
            '======================================================
            '
            ' Step 5 : Boot the flash writing mode
            ' 
            '          ( 'A' or 'B' (Loader Update Dependent) )
            '
            '======================================================
            If BootFlashWriteMode() = False Then

                If _Obvato.IsAborted Then
                    UpdateFailureMessage("Abort by user.")
                Else
                    UpdateFailureMessage(ErrorMessageByFlashWriteMode)
                End If

                Return False

            End If

            ' Me.BaudRate now equals Config.LoaderBaudRate, and the loader has acknowledged the
            ' flash writer mode switch. The packet protocol in Process_LoaderTransmission runs on
            ' this link.
            Return True

        End Function

        ''' <summary>
        ''' Override Process for Loader Transmission
        ''' </summary>
        ''' <returns>
        ''' <para>Return Value
        ''' <list type="bullet">
        ''' <item><term>False</term><description>Process is Failed.</description></item>
        ''' <item><term>True</term><description>Process is Succeeded.</description></item>
        ''' </list></para>
        ''' </returns>
        Protected Overrides Function Process_LoaderTransmission() As Boolean

            '=====================================================================
            ' For Loader 
            '=====================================================================

            '---------------------------------------------------------------------
            ' Initialize Common Variables
            '---------------------------------------------------------------------
            Dim _TimeoutValue As Long = 0 ' Wait time value depends for each Commands
            ' One retry count, read once, is used for every command in this sequence, including
            ' each of the data packets.
            Dim _RetryCount As Integer = Me.Config.MaximumLoaderTryCount

            '=====================================================================
            ' Step 1 : Send 'Ping' Command
            '=====================================================================
            UpdateProcessInformation(Defined.Process_SendPingCommand)
            ' Each Prepare call rebuilds the shared _Packet, checksum included, and has to finish
            ' before UpdateSendBuffer takes PacketData.
            PreparePingCommandPacket()

            UpdateSendBuffer(_Packet.PacketData)

            _TimeoutValue = Me.Config.PingCommandReplyWaitTime
            ' A command that still fails after its retries ends the whole transfer at once. No
            ' 'Reset' is sent in that case.
            If Not CommunicateLoader( _
            _TimeoutValue, _RetryCount) Then _
            Return False

            '=====================================================================
            ' Step 2 : Send 'Download' Command
            '=====================================================================
            UpdateProcessInformation(Defined.Process_SendDownloadCommand)
            ' The size is the padded file length, including the &H40000 bytes that are never sent.
            ' For an &H80000-byte file the loader is told &H80000 bytes starting at &H200030.
            PrepareDownloadCommandPacket( _
            Defined.Flash_TopAddressOfTransterStart, _
            _FlashData.Length)

            UpdateSendBuffer(_Packet.PacketData)

            _TimeoutValue = Me.Config.DownloadCommandReplyWaitTime
            If Not CommunicateLoader( _
            _TimeoutValue, _RetryCount) Then _
            Return False

            '=====================================================================
            ' Step 3 : Send 'Send Data' Command
            ' There are 2 Sections need to send,  Sector I, Sector E  : Skip Sector 2
            '=====================================================================
            UpdateProcessInformation(Defined.Process_SendSendDataCommand)
            _TimeoutValue = Me.Config.SendDataCommandReplyWaitTime

            ' One 16-byte buffer serves every packet. The SendData setter copies it into the
            ' packet, so overwriting it on the next pass does not disturb a packet already built.
            Dim DataBuffer(15) As Byte
            Dim CurrentProgramIndex As Integer = 0

            ' The packet count leaves out the skipped &H40000 bytes. For an &H80000-byte file it
            ' is (&H80000 - &H40000) / 16 = &H4000, or 16384 packets. Both terms are multiples of
            ' 16, so the division is exact and CInt does no rounding. For a file that ends before
            ' Sector E, only the bytes before Sector I are counted.
            UpdateTransferPacketMaxNum( _
            CInt((Math.Min(_FlashData.Length, Defined.Flash_TopAddressOfSectorI - Defined.Flash_TopAddressOfTransterStart) + _
            Math.Max(0, _FlashData.Length - (Defined.Flash_TopAddressOfSectorE - Defined.Flash_TopAddressOfTransterStart))) / Defined.SendByteNum))

            StartTransferStopwatch(True)


            For Counter As Integer = 0 To TransferPacketNum - 1

                ' Always copies a full 16 bytes from CurrentProgramIndex. The padding from
                ' Process_DecodeFile makes the last block complete.
                Array.Copy(_FlashData, CurrentProgramIndex, DataBuffer, 0, Defined.SendByteNum)

                PrepareSendDataCommandPacket(DataBuffer)

                UpdateSendBuffer(_Packet.PacketData)

                If Not CommunicateLoader( _
                _TimeoutValue, _RetryCount) Then _
                Return False

                UpdateTransferPacketCount()

                ' Index 0 is address &H200030, so index &H1FFD0 is &H220000
                ' (Flash_TopAddressOfSectorI). When the index reaches it, it jumps by &H40000
                ' (Flash_SkipSizeOfUnavailableSector) to &H5FFD0, which is address &H260000
                ' (Flash_TopAddressOfSectorE). The file bytes for &H220000 to &H25FFFF are
                ' therefore never sent. The test is an exact match and works only because the
                ' index moves in steps of 16 from 0 and &H1FFD0 is a multiple of 16.
                CurrentProgramIndex += Defined.SendByteNum

                '---------------------------------------------------------------------
                ' Special Conditions of D0/ L0 - For SectorE
                '---------------------------------------------------------------------
                If CurrentProgramIndex = &H1FFD0 Then
                    CurrentProgramIndex = CurrentProgramIndex + Defined.Flash_SkipSizeOfUnavailableSector
                End If

            Next

            ' Finish Transfer Count
            StopTransferStopwatch(False)

            '=====================================================================
            ' Step 4 : Send 'Reset' Command
            '=====================================================================
            UpdateProcessInformation(Defined.Process_SendResetCommand)
            PrepareResetCommandPacket()

            UpdateSendBuffer(_Packet.PacketData)

            _TimeoutValue = Me.Config.ResetCommandReplyWaitTime
            If Not CommunicateLoader( _
            _TimeoutValue, _RetryCount) Then _
            Return False

            '=====================================================================
            ' Completed
            '=====================================================================
            UpdateProcessInformation(Defined.Process_Completed)


            Return True

        End Function

        ''' <summary>
        ''' Judge Received Bufer
        ''' </summary>
        ''' <returns>
        ''' <para>Return Value
        ''' <list type="bullet">
        ''' <item><term>False</term><description>Process is Failed.</description></item>
        ''' <item><term>True</term><description>Process is Succeeded.</description></item>
        ''' </list></para>
        ''' </returns>
        Protected Overrides Function Process_JudgeReceivedData( _
        ByVal Buffer() As Byte) As Boolean

            ' A reply is accepted only as &H00 followed by &HCC (Ack). &H33 (Nak) or any other
            ' pair counts as failure. Two bytes are read, matching ReceiveByteNum = 2 set in the
            ' constructor.
            If Buffer(0) = Defined.Code_Null AndAlso _
            Buffer(1) = Defined.Code_Ack Then Return True

            Return False

        End Function

#End Region

#Region " Check Communication Config  "

        ''' <summary>
        ''' Check Communication Config for Start
        ''' </summary>
        Private Function CheckCommunicationConfig() As Boolean

            '=========================================================
            ' Narrowing down Loader Baud Rate, Application Baud Rate
            ' (Loader 38400bps or Loader normal baud rate)
            '=========================================================
            Dim StepNum As Integer = 0
            Dim ConfigBaudRate As Integer = 0
            Dim Step5 As String = String.Empty

            StepNum += 1
            ' Five rate and target pairs are probed in a fixed order: the loader at 38400, then
            ' the application at 9600, BaudRateRapid, 56000 and BaudRateNormal. The first pair
            ' that answers wins, and later ones are not tried.
            ConfigBaudRate = Me.Config.Default_NormalLoaderBaudRate

            Step5 = Common.GetStep(StepNum, 5)
            UpdateProcessInformation(String.Format(Defined.Process_CheckCommunicationConfigLoader, ConfigBaudRate.ToString, Step5))
            If CommunicateWithLoader(ConfigBaudRate) Then

                ' After a success the remaining probe steps are posted as "Skip", so this method
                ' always produces five progress updates (here 1 + 4).
                UpdateProcessInformation("Skip") : Threading.Thread.Sleep(10)
                UpdateProcessInformation("Skip") : Threading.Thread.Sleep(10)
                UpdateProcessInformation("Skip") : Threading.Thread.Sleep(10)
                UpdateProcessInformation("Skip") : Threading.Thread.Sleep(10)

                ' Only the loader path stores the rate in Me.BaudRate. The application paths leave
                ' it unchanged, and BootLoader sets it after booting the loader.
                Me.BaudRate = ConfigBaudRate
                ' Setting this flag makes BootLoader skip the boot command, since the loader
                ' already answers.
                _IsLoaderLinked = True

                Return True

            Else

                '=================================================================
                ' The communication with Loader is failed.
                ' Check the communication with the application 
                '=================================================================
                If _Obvato.IsAborted Then
                    ' A user abort stops the probing at once instead of trying the next rate.
                    UpdateFailureMessage("Abort by user.")
                    Return False
                End If

            End If

            StepNum += 1
            ConfigBaudRate = Me.Config.Default_NormalApplicationBaudRate

            Step5 = Common.GetStep(StepNum, 5)
            UpdateProcessInformation(String.Format(Defined.Process_CheckCommunicationConfigApplication, ConfigBaudRate.ToString, Step5))
            If CommunicateWithApplication(ConfigBaudRate) Then

                ' Three "Skip" updates make 2 + 3 = 5 progress updates for this path.
                UpdateProcessInformation("Skip") : Threading.Thread.Sleep(10)
                UpdateProcessInformation("Skip") : Threading.Thread.Sleep(10)
                UpdateProcessInformation("Skip") : Threading.Thread.Sleep(10)
                _IsLoaderLinked = False

                Return True

            Else

                '=================================================================
                ' The communication with the application is failed.
                ' Check the communication with the next baud rate
                '=================================================================
                If _Obvato.IsAborted Then
                    UpdateFailureMessage("Abort by user.")
                    Return False
                End If

            End If

            StepNum += 1
            ConfigBaudRate = BaudRateRapid

            Step5 = Common.GetStep(StepNum, 5)
            UpdateProcessInformation(String.Format(Defined.Process_CheckCommunicationConfigApplication, ConfigBaudRate.ToString, Step5))
            If CommunicateWithApplication(ConfigBaudRate) Then

                ' Two "Skip" updates make 3 + 2 = 5 progress updates for this path.
                UpdateProcessInformation("Skip") : Threading.Thread.Sleep(10)
                UpdateProcessInformation("Skip") : Threading.Thread.Sleep(10)
                _IsLoaderLinked = False

                Return True

            Else

                '=================================================================
                ' The communication with the application is failed.
                ' Check the communication with the next baud rate
                '=================================================================
                If _Obvato.IsAborted Then
                    UpdateFailureMessage("Abort by user.")
                    Return False
                End If

            End If

            StepNum += 1
            ConfigBaudRate = Me.Config.Default_RapidApplicationBaudRate

            Step5 = Common.GetStep(StepNum, 5)
            UpdateProcessInformation(String.Format(Defined.Process_CheckCommunicationConfigApplication, ConfigBaudRate.ToString, Step5))
            If CommunicateWithApplication(ConfigBaudRate) Then

                ' One "Skip" update makes 4 + 1 = 5 progress updates for this path.
                UpdateProcessInformation("Skip") : Threading.Thread.Sleep(10)
                _IsLoaderLinked = False

                Return True

            Else

                '=================================================================
                ' The communication with the application is failed.
                ' Check the communication with the next baud rate
                '=================================================================
                If _Obvato.IsAborted Then
                    UpdateFailureMessage("Abort by user.")
                    Return False
                End If

            End If

            StepNum += 1
            ConfigBaudRate = BaudRateNormal

            Step5 = Common.GetStep(StepNum, 5)
            UpdateProcessInformation(String.Format(Defined.Process_CheckCommunicationConfigApplication, ConfigBaudRate.ToString, Step5))
            If CommunicateWithApplication(ConfigBaudRate) Then

                _IsLoaderLinked = False

                Return True

            Else

                '=================================================================
                ' The communication with the application is failed.
                '=================================================================
                If _Obvato.IsAborted Then
                    UpdateFailureMessage("Abort by user.")
                    Return False
                End If

                ' Reached only when all five probes failed and no abort was requested.
                UpdateFailureMessage("Communication failure.")
                Return False

            End If

        End Function

        ''' <summary>
        ''' Boot a Loader : [Transmission:5%(Manu)]
        ''' </summary>
        Private Function BootLoader() As Boolean

            '====================================================================
            '
            ' SW constraints
            '
            ' (Boot Loader will be executed if the check device is NOT linked 
            '  for Loader with normal baud rate. Skip Loader boot otherwise)
            '
            '====================================================================
            If _IsLoaderLinked Then
                ' Three "Skip" updates stand in for SwitchLoader, WaitLoaderBoot and
                ' CheckLoaderBoot, keeping the progress count fixed.
                UpdateProcessInformation("Skip") : Threading.Thread.Sleep(10)
                UpdateProcessInformation("Skip") : Threading.Thread.Sleep(10)
                UpdateProcessInformation("Skip") : Threading.Thread.Sleep(10)
                Return True
            End If

            UpdateProcessInformation(Defined.Process_SwitchLoader)
            ' The boot command goes out over the application link that CheckCommunicationConfig
            ' found.
            If Not WriteLoaderBootCommand() Then Return False

            Dim WaitTime As Long = Me.Config.LoaderBootWaitTime
            UpdateProcessInformation(String.Format(Defined.Process_WaitLoaderBoot, WaitTime.ToString))
            If Not Wait(WaitTime, True) Then Return False

            '=====================================================================
            ' Set Baud Rate for Communication with Loader
            ' (Loader will be released with the condition of Normal Baud Rate)
            '=====================================================================
            BaudRate = Me.Config.Default_NormalLoaderBaudRate

            UpdateProcessInformation(Defined.Process_CheckLoaderBoot)
            ' The port is reopened at 38400 bps, and the loader must echo the test command within
            ' TestCommandReplyWaitTime.
            If Not CommunicateWithLoader(Me.BaudRate) Then Return False

            Return True


        End Function

        ''' <summary>
        ''' Change Loader's BaudRate
        ''' </summary>
        Private Function ChangeLoaderBaudRate()

            ' No change command is sent when the link already runs at the configured loader rate,
            ' and two "Skip" updates keep the progress count. With the default 115200 and a loader
            ' reached at 38400, the change is always performed.
            If (Me.BaudRate = Me.Config.LoaderBaudRate) Then
                UpdateProcessInformation("Skip") : Threading.Thread.Sleep(10)
                UpdateProcessInformation("Skip") : Threading.Thread.Sleep(10)
                Return True
            End If

            UpdateProcessInformation(Defined.Process_WriteBaudRateChange)
            ' The change command has to go out at the old rate, before Me.BaudRate is updated
            ' below.
            If Not WriteBaudRateChange() Then Return False

            ' A fixed 250 ms pause comes before the port is reopened at the new rate. It does not
            ' come from Config.
            If Not Wait(250, True) Then Return False

            Me.BaudRate = Me.Config.LoaderBaudRate

            UpdateProcessInformation(Defined.Process_CheckBaudRateChanged)
            ' An echo of the test command at the new rate confirms that both sides switched.
            If Not CommunicateWithLoader(Me.BaudRate) Then Return False

            Return True


        End Function

        ''' <summary>
        ''' Boot Flash Write Mode (A or B)
        ''' </summary>
        Private Function BootFlashWriteMode()


            UpdateProcessInformation(Defined.Process_SwitchFlashWriterMode)
            If Not WriteSwitchFlashWriterMode() Then Return False

            Dim WaitTime As Long = Me.Config.FlashWriterModeBootWaitTime
            UpdateProcessInformation(String.Format(Defined.Process_WaitFlashWriterModeBoot, WaitTime.ToString))
            ' After the Ack only a fixed wait follows. Nothing else confirms the mode before the
            ' packet protocol starts.
            If Not Wait(WaitTime, True) Then Return False

            Return True


        End Function

#End Region

#Region " Communicate With Loader Function "

        ''' <summary>
        ''' Communicate with Loader
        ''' </summary>
        ''' <param name="BaudRate">Target Baud Rate</param>
        ''' <returns>False: Failure, True: Success</returns>
        Private Function CommunicateWithLoader( _
        ByVal BaudRate As Integer) _
        As Boolean

            ' The port is opened at the rate passed in, not at Me.BaudRate.
            _Obvato.PortName = Me.PortName
            _Obvato.BaudRate = BaudRate

            If Not _Obvato.PortOpen(False) Then Return False

            _Obvato.SendOnce(Protocol.Process.WriteTest, _
            Me.Config.TestCommandReplyWaitTime)

            ' The loader answers the test command by echoing it, while the application answers
            ' with an Acknowledge character (see CommunicateWithApplication). This difference is
            ' how the two are told apart.
            Return (_Obvato.Data.Test.Received = _Obvato.Data.Test.WriteCommand)

        End Function

        ''' <summary>
        ''' Communicate with Application
        ''' </summary>
        ''' <param name="BaudRate">Target Baud Rate</param>
        ''' <returns>False: Failure, True: Success</returns>
        Private Function CommunicateWithApplication( _
        ByVal BaudRate As Integer) _
        As Boolean

            _Obvato.PortName = Me.PortName
            _Obvato.BaudRate = BaudRate

            If Not _Obvato.PortOpen(False) Then Return False

            _Obvato.SendOnce(Protocol.Process.WriteTest, _
            Me.Config.TestCommandReplyWaitTime)

            ' An application answers the test command with a single Acknowledge character.
            Return (_Obvato.Data.Test.Received = Chr(Protocol.ApplicationLayer.CharCode.Acknowledge))

        End Function

        ''' <summary>
        ''' Write Loader Boot Command for A0/S0/M3/D0/L0 Model [SRC Boot]
        ''' </summary>
        ''' <returns>False: Failure, True: Success</returns>
        Private Function WriteLoaderBootCommand() As Boolean

            ' The start rate sent here (Br38k4) must agree with Default_NormalLoaderBaudRate,
            ' which BootLoader switches to after the boot wait.
            _Obvato.Data.SvLoaderBoot.SetWriteParameterBaudRate(BaudRateIndex.Br38k4)
            _Obvato.SendOnce(Protocol.Process.WriteSvLoaderBoot, -1)

            ' Only an Acknowledge reply counts as success.
            Return (_Obvato.Data.SvLoaderBoot.Received = Chr(Protocol.ApplicationLayer.CharCode.Acknowledge))

        End Function

        ''' <summary>
        ''' Write Baud Rate Change Command For M3 Model
        ''' </summary>
        ''' <returns>False: Failure, True: Success</returns>
        Private Function WriteBaudRateChange() As Boolean


            ' Array.IndexOf finds Config.LoaderBaudRate in the ValueMember table, and that
            ' position is cast to BaudRateIndex. A rate not in the table gives -1.
            Dim BaudRateIndex As BaudRateIndex = _
                CType(System.Array.IndexOf(Global.Selronex.Obvato.Defined.BaudRate.ValueMember, Config.LoaderBaudRate), _
                BaudRateIndex)
            '=====================================================
            ' Loader Baud Rate change configuration is set to rapid baud rate.
            '=====================================================
            _Obvato.Data.BaudRateChange.SetWriteParameterBaudRateIndex(BaudRateIndex)

            _Obvato.SendOnce(Protocol.Process.WriteBaudRateChange, -1)

            ' Only an Acknowledge reply counts as success.
            Return (_Obvato.Data.BaudRateChange.Received = Chr(Protocol.ApplicationLayer.CharCode.Acknowledge))

        End Function

        ''' <summary>
        ''' Read User Version
        ''' </summary>
        ''' <returns>False: Failure, True: Success</returns>
        Private Function ReadUserVersion() As Boolean

            _Obvato.SendOnce(Protocol.Process.ReadVersionUser, -1)

            ' Any non-empty reply counts as success. The content is not parsed.
            Return Not String.IsNullOrEmpty(_Obvato.Data.VersionUser.Received)

        End Function


        ''' <summary>
        ''' Write Swith Flash Writer Mode Command For M3 Model
        ''' </summary>
        ''' <returns>False: Failure, True: Success</returns>
        Private Function WriteSwitchFlashWriterMode() As Boolean

            _Obvato.Data.Flash.WriteString = Defined.Code_FlashWriterModeCode(_WithLoaderUpdated)
            _Obvato.SendOnce(Protocol.Process.WriteFlash, -1)

            ' Only an Acknowledge reply counts as success.
            Return (_Obvato.Data.Flash.Received = _
            Chr(Protocol.ApplicationLayer.CharCode.Acknowledge))


        End Function


#End Region

#Region " Prepare Loader Protocol Packet "

        ''' <summary>
        ''' Prepare 'Ping' Command Packet
        ''' </summary>
        Private Sub PreparePingCommandPacket()

            ' Packet sizes count every byte. 3 is size + checksum + command, Download is 3 + 4
            ' address + 4 size = 11, and Send Data is 3 + 16 = 19. A Ping goes out as 03 20 20,
            ' because its checksum is the command byte alone.
            With _Packet
                .PacketSize = 3
                .Command = Defined.Code_PingCommand
                .CalculateChecksum()
            End With

        End Sub

        ''' <summary>
        ''' Prepare 'Download' Command Packet
        ''' </summary>
        Private Sub PrepareDownloadCommandPacket( _
        ByVal ProgramAddress As Integer, _
        ByVal ProgramSize As Integer)

            ' Fields are written after PacketSize because that setter resizes the array.
            ' CalculateChecksum comes last because it sums the finished bytes. An address of
            ' &H200030 lands as 00 20 00 30 at offsets 3 to 6.
            With _Packet
                .PacketSize = 11
                .Command = Defined.Code_DownloadCommand
                .ProgramAddress = ProgramAddress
                .ProgramSize = ProgramSize
                .CalculateChecksum()
            End With

        End Sub

        ''' <summary>
        ''' Prepare 'Run' Command Packet
        ''' </summary>
        Private Sub PrepareRunCommandPacket( _
        ByVal ExecuteAddress As Integer)

            With _Packet
                .PacketSize = 7
                .Command = Defined.Code_RunCommand
                .ExecuteAddress = ExecuteAddress
                .CalculateChecksum()
            End With

        End Sub

        ''' <summary>
        ''' Prepare 'Get Status' Command Packet
        ''' </summary>
        Private Sub PrepareGetStatusCommandPacket()

            With _Packet
                .PacketSize = 3
                .Command = Defined.Code_GetStatusCommand
                .CalculateChecksum()
            End With

        End Sub

        ''' <summary>
        ''' Prepare 'SendData' Command Packet
        ''' </summary>
        Private Sub PrepareSendDataCommandPacket( _
        ByVal SendData() As Byte)

            ' SendData should hold 16 bytes to fill offsets 3 to 18.
            With _Packet
                .PacketSize = 19
                .Command = Defined.Code_SendDataCommand
                .SendData = SendData
                .CalculateChecksum()
            End With

        End Sub

        ''' <summary>
        ''' Prepare 'Reset' Command Packet
        ''' </summary>
        Private Sub PrepareResetCommandPacket()

            With _Packet
                .PacketSize = 3
                .Command = Defined.Code_ResetCommand
                .CalculateChecksum()
            End With

        End Sub

#End Region

#Region " LoaderPacketFormat Class "
        ''' <summary>
        ''' Class to manage Loader's Communication Packet Format
        ''' </summary>
        Private Class LoaderPacketFormat

            ''' <summary>
            ''' Minimum packet size
            ''' </summary>
            Private Const _MinimumPacketSize As Integer = 3

            ''' <summary>
            ''' Byte Array
            ''' </summary>
            Private _b() As Byte


            ''' <summary>
            ''' New LoaderPacketFormat Class
            ''' </summary>
            Friend Sub New()
                ' The array always holds at least the size, checksum and command bytes.
                Array.Resize(_b, _MinimumPacketSize)
            End Sub

            ''' <summary>
            ''' Get or Set Packet Size [Byte]
            ''' </summary>
            Friend Property PacketSize() As Byte
                Get
                    Return _b(PacketDataPointer.PacketSize)
                End Get
                Set(ByVal Value As Byte)
                    ' Sizes below 3 are raised to 3. Array.Resize keeps existing bytes up to the
                    ' new length, so a shrink drops the tail of a larger earlier packet and a grow
                    ' adds zeros. As a Byte the size cannot exceed 255.
                    If Value < _MinimumPacketSize Then
                        Value = _MinimumPacketSize
                    End If
                    Array.Resize(_b, CInt(Value))
                    _b(PacketDataPointer.PacketSize) = Value
                End Set
            End Property

            ''' <summary>
            ''' Get or Set Checksum code
            ''' </summary>
            Friend Property Checksum() As Byte
                Get
                    Return _b(PacketDataPointer.CheckSum)
                End Get
                Set(ByVal Value As Byte)
                    _b(PacketDataPointer.CheckSum) = Value
                End Set
            End Property

            ''' <summary>
            ''' Get or Set Command Code
            ''' </summary>
            Friend Property Command() As Byte
                Get
                    Return _b(PacketDataPointer.Command)
                End Get
                Set(ByVal Value As Byte)
                    _b(PacketDataPointer.Command) = Value
                End Set
            End Property


            ''' <summary>
            ''' Get or Set Execute Address
            ''' </summary>
            Friend Property ExecuteAddress() As Integer
                Get
                    ' ExecuteAddress and ProgramAddress both use offset 3, so they read and write
                    ' the same 4 bytes.
                    Return Combinate4ByteArrayData(PacketDataPointer.ExecuteAddress)
                End Get
                Set(ByVal Value As Integer)
                    Distribute4ByteArrayData(PacketDataPointer.ExecuteAddress, Value)
                End Set
            End Property


            ''' <summary>
            ''' Get or Set Program Address
            ''' </summary>
            Friend Property ProgramAddress() As Integer
                Get
                    Return Combinate4ByteArrayData(PacketDataPointer.ExecuteAddress)
                End Get
                Set(ByVal Value As Integer)
                    Distribute4ByteArrayData(PacketDataPointer.ExecuteAddress, Value)
                End Set
            End Property


            ''' <summary>
            ''' Get or Set Program Size
            ''' </summary>
            Friend Property ProgramSize() As Integer
                Get
                    Return Combinate4ByteArrayData(PacketDataPointer.ProgramSize)
                End Get
                Set(ByVal Value As Integer)
                    Distribute4ByteArrayData(PacketDataPointer.ProgramSize, Value)
                End Set
            End Property

            ''' <summary>
            ''' Get or Set Sending Data
            ''' </summary>
            Friend Property SendData() As Byte()
                Get
                    ' Returns a copy of everything from offset 3 to the end, which is 16 bytes for
                    ' a 19-byte packet.
                    Dim Buffer(_b.Length - PacketDataPointer.SendData - 1) As Byte

                    Array.Copy(_b, PacketDataPointer.SendData, Buffer, 0, Buffer.Length)

                    Return Buffer

                End Get
                Set(ByVal Value As Byte())
                    ' Writes Value.Length bytes at offset 3. PacketSize has to be large enough
                    ' first, or Array.Copy throws.
                    Array.Copy(Value, 0, _b, PacketDataPointer.SendData, Value.Length)
                End Set
            End Property

            ''' <summary>
            ''' Get or Set Send Data by using Index
            ''' </summary>
            Friend Property SendData(ByVal Index As Integer) As Byte
                Get
                    Return _b(PacketDataPointer.SendData + Index)
                End Get
                Set(ByVal Value As Byte)
                    _b(PacketDataPointer.SendData + Index) = Value
                End Set
            End Property

            ''' <summary>
            ''' Get or Set Packet Data by using Index
            ''' </summary>
            Friend Property PacketData(ByVal Index As Integer) As Byte
                Get
                    Return _b(Index)
                End Get
                Set(ByVal Value As Byte)
                    _b(Index) = Value
                End Set
            End Property

            ''' <summary>
            ''' Get or Set Packet Data
            ''' </summary>
            Friend Property PacketData() As Byte()
                Get
                    ' Returns the internal array itself, not a copy. The setter likewise adopts
                    ' the caller's array, length included.
                    Return _b
                End Get
                Set(ByVal Value As Byte())
                    _b = Value
                End Set
            End Property


            ''' <summary>
            ''' Packet Data Pointer
            ''' </summary>
            Private Enum PacketDataPointer
                ''' <summary>
                ''' These are offsets inside _b. Entries sharing &amp;H3 are different views of the
                ''' same bytes, and which one applies depends on the command.
                ''' </summary>
                PacketSize = &H0
                CheckSum = &H1
                Command = &H2
                ExecuteAddress = &H3
                ProgramAddress = &H3
                ProgramSize = &H7
                SendData = &H3
            End Enum

            ''' <summary>
            ''' Calculate Checksum
            ''' </summary>
            Friend Sub CalculateChecksum()

                Dim CheckSumValue As Integer = 0

                ' The sum runs from the command byte at offset 2 to the end, leaving out the size
                ' and checksum bytes. Only the low 8 bits are kept. A Download of &H80000 bytes to
                ' &H200030 gives &H21 + &H20 + &H30 + &H08 = &H79. With at most 255 bytes the
                ' Integer sum cannot overflow.
                For Index As Integer = 2 To _b.Length - 1
                    CheckSumValue = CheckSumValue + _b(Index)
                Next

                _b(PacketDataPointer.CheckSum) = Convert.ToByte(CheckSumValue And Convert.ToInt32(CType(&HFF, Byte)))

            End Sub

            ''' <summary>
            ''' Combinate 4Bytes data from Byte Array
            ''' </summary>
            Private Function Combinate4ByteArrayData( _
            ByVal TopIndexOfByteArray As PacketDataPointer) As Integer

                Dim ConbinateDataString As New StringBuilder

                For LoopCount As Integer = 0 To 3
                    ' Eight hex digits are built with the byte at offset + 0 first, so the value
                    ' is read big-endian.
                    ConbinateDataString.Append(Hex(_b(CInt(TopIndexOfByteArray) + LoopCount)).PadLeft(2, "0"c))
                Next

                ' Convert.ToInt32 with base 16 reads "FFFFFFFF" as -1, so the full 32-bit range
                ' round-trips with Distribute4ByteArrayData.
                Return Convert.ToInt32(ConbinateDataString.ToString, 16)

            End Function

            ''' <summary>
            ''' Distribute 4Bytes data to Byte Array
            ''' </summary>
            Private Sub Distribute4ByteArrayData( _
            ByVal TopIndexOfByteArray As PacketDataPointer, _
            ByVal Value As Integer)

                ' Bytes are filled from offset + 3 down to offset + 0, lowest byte first, which
                ' gives big-endian order. >> on an Integer is an arithmetic shift, and the &HFF
                ' mask keeps each byte in range for negative values too.
                For Index As Integer = 3 To 0 Step -1
                    _b(CInt(TopIndexOfByteArray) + Index) = Convert.ToByte(Value And Convert.ToInt32(CType(&HFF, Byte)))
                    Value = Value >> 8
                Next

            End Sub

        End Class

#End Region

    End Class

#End Region
End Namespace
