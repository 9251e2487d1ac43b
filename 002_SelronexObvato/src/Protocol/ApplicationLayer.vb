Imports System.Threading
Imports System.ComponentModel

Namespace Protocol
    ''' <summary>物件導向之應用層通訊</summary>
    Public Class ApplicationLayer
        ''' <summary>
        ''' With the limit at 1, a single failed counted command puts the layer into the failed
        ''' state, and one successful counted command takes it out again. Only the DoCommunication
        ''' cases that check a Boolean result change _CommFailCount: ModFonctWithWarning,
        ''' Events100WithTime and the N0 and N1 blocks. Every other command leaves the count alone,
        ''' so it can neither trip nor clear the failed state.
        ''' </summary>
        Private Const _MAX_COMM_FAIL As Integer = 1

        ''' <summary>
        ''' Each command takes its request from the matching block here and writes its reply and
        ''' result back into the same block. Completion handlers read the result from that block.
        ''' </summary>
        Public Data As [Structure].Collection
        ''' <summary>
        ''' _TLayer performs every exchange in this class. Each helper passes a request string to
        ''' its DoCommunication and then copies ReceivedData back into the block. It also holds the
        ''' settings that the properties below forward to: the timeout, the command delay, the abort
        ''' flag, RS485ID, and the serial and socket objects. All of them therefore share one state.
        ''' </summary>
        Private _TLayer As TransmissionLayer
        Private _IsActivated As Boolean

        ''' <summary>
        ''' True from the first worker pass that ends with the failure count at the limit until the
        ''' next pass that ends below it. Start and Resume also clear it, and the IsCommFailed
        ''' property reads it.
        ''' </summary>
        Private _IsCommFailed As Boolean
        Private _IsCommRecovered As Boolean
        Private _IsLoaderLinked As Boolean = False
        Private _IsAppLinked As Boolean

        Private _IsNoComm As Boolean
        Private _FailMsg As String

        ''' <summary>
        ''' A run of failures of the counted commands: any success sets it back to 0 and any failure
        ''' adds 1. Uncounted commands leave it as it is, so the value reflects only the most recent
        ''' counted exchanges.
        ''' </summary>
        Private _CommFailCount As Integer = 0

        Private _IsPaused As Boolean
        ''' <summary>
        ''' Repeating reads cycle through _RoutineProc, and _InterruptProc holds commands that must
        ''' run ahead of them. The worker empties both queues, and Start and Resume clear them.
        ''' SetQueue, SetInterruptQueue and the worker lock the queue that they use.
        ''' </summary>
        Private _RoutineProc As Queue(Of Process)
        Private _InterruptProc As Queue(Of Process)
        ''' <summary>
        ''' Declared WithEvents so the Handles clauses below attach to whatever instance the field
        ''' holds. Assigning a new BackgroundWorker to it would move the DoWork, ProgressChanged and
        ''' RunWorkerCompleted handlers to that instance.
        ''' </summary>
        Private WithEvents bgwComm As BackgroundWorker
        Private WithEvents bgwWait As BackgroundWorker


#Region "CommunicationProcess"
        ''' <summary>建構式</summary>
        Public Sub New()
            Data = New [Structure].Collection
            _TLayer = New TransmissionLayer
            ' Initialize only forwards to _TLayer.Initialize, so it has to run after _TLayer is
            ' created. Moving it above that line would call through a null field.
            Initialize()

            ' The queues are created once and afterwards only cleared, never replaced. That keeps
            ' the objects used as SyncLock targets in SetQueue, SetInterruptQueue and
            ' CommunicationProcess the same for the life of this instance.
            _RoutineProc = New Queue(Of Process)
            _InterruptProc = New Queue(Of Process)

            bgwComm = New BackgroundWorker
            With bgwComm
                ' Progress reporting must stay on. Every failure, recovery and completion report
                ' leaves the worker through ReportProgress, which throws InvalidOperationException
                ' when WorkerReportsProgress is False.
                .WorkerReportsProgress = True
                ' Start, Pause and Stop call CancelAsync, which throws InvalidOperationException
                ' unless WorkerSupportsCancellation is True.
                .WorkerSupportsCancellation = True
            End With
            bgwWait = New BackgroundWorker
            With bgwWait
                .WorkerReportsProgress = True
                .WorkerSupportsCancellation = True
            End With
        End Sub

        ''' <summary>
        ''' Runs on a thread-pool thread. Every Read and Write helper, and the Data blocks they
        ''' fill, are used from this thread while the worker runs.
        ''' </summary>
        Private Sub bgwComm_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles bgwComm.DoWork
            ' An exception thrown inside CommunicationProcess ends the worker. BackgroundWorker
            ' hands it to RunWorkerCompleted in e.Error instead of letting it reach the thread
            ' that started the worker.
            CommunicationProcess()
        End Sub
        Private Sub bgwComm_ProgressChanged(sender As Object, e As System.ComponentModel.ProgressChangedEventArgs) Handles bgwComm.ProgressChanged
            ' Runs on the thread that called RunWorkerAsync when that thread has a Forms message
            ' loop, so completion handlers there can touch controls.
            Me.RaiseEventCommunicationCompleted(CType(e.ProgressPercentage, Process))
        End Sub
        ''' <summary>
        ''' Nothing is done when the worker ends, whether it was cancelled, a wait returned False or
        ''' an exception was thrown. The wait loops in Start, Pause and Stop watch IsBusy, which
        ''' turns False as this completion is dispatched.
        ''' </summary>
        Private Sub bgwComm_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bgwComm.RunWorkerCompleted

        End Sub

        ''' <summary>
        ''' Both connection events are raised with Me as sender and an empty EventArgs. Handlers
        ''' therefore read IsCommFailed or CommFailCount when they need details.
        ''' </summary>
        Public Event CommunicationFailureOccurred As EventHandler
        ''' <summary>
        ''' When this event is posted, the worker has already set IsCommFailed back to False. The
        ''' completion event of the command that ended the failure follows it.
        ''' </summary>
        Public Event CommunicationFailureRecoverd As EventHandler

        ''' <summary>通訊過程主函式.</summary>
        Private Sub CommunicationProcess()
            ' Keeps the command of the current pass, so the completion report after the exchange
            ' names the same code that was run, even if the queues changed meanwhile.
            Dim _Index As Process

            ' Interrupt commands always go first. The routine queue is read only when the
            ' interrupt queue is empty, and only one command runs per pass. A newly queued
            ' interrupt therefore jumps ahead of any routine work still waiting.
            Do While bgwComm.CancellationPending = False
                ' When both queues are empty, neither branch runs and the loop goes straight round
                ' again, checking the counts and CancellationPending without any wait.
                If _InterruptProc.Count > 0 Then
                    SyncLock _InterruptProc
                        _Index = _InterruptProc.Dequeue
                    End SyncLock
                    ' The command runs outside the lock, so other threads can keep adding to the
                    ' interrupt queue while the exchange is in progress.
                    DoCommunication(_Index)
                    ' The count is clamped here, so CommFailCount reads 0 or 1 while the worker
                    ' runs. Failure has no one-shot flag the way recovery does. CommFailOccurred
                    ' is reported after every command while the count stays at the limit,
                    ' including commands that never touch the count, such as ReadFlash.
                    If _CommFailCount >= _MAX_COMM_FAIL Then
                        _CommFailCount = _MAX_COMM_FAIL
                        _IsAppLinked = False
                        _IsLoaderLinked = False
                        _IsCommFailed = True
                        _IsCommRecovered = False
                        ' The progress value carries a Process code, which bgwComm_ProgressChanged
                        ' casts back. Failure or recovery is posted before the command's own
                        ' completion, and handlers see the two in that order.
                        bgwComm.ReportProgress(Process.CommFailOccurred)
                    Else
                        _IsCommFailed = False
                        ' _IsCommRecovered makes the recovered report happen once per failure.
                        ' Start sets it True, so the first command after starting raises no
                        ' recovered event. Resume leaves it as it was, so after a Resume that
                        ' follows a failure, the first command of any kind raises
                        ' CommunicationFailureRecoverd.
                        If _IsCommRecovered = False Then
                            _IsCommRecovered = True
                            bgwComm.ReportProgress(Process.CommFailRecoverd)
                        End If
                    End If
                    bgwComm.ReportProgress(_Index)
                    ' Wait returning False ends the loop and so the worker. The same delay follows
                    ' every command, including ones skipped because their block was paused.
                    If _TLayer.Wait(_TLayer.TransConfig.DelayCommand) = False Then Exit Do

                ElseIf _RoutineProc.Count > 0 Then
                    ' This branch repeats the interrupt branch step for step. A change to failure
                    ' handling, reporting or the delay has to be made in both branches to keep
                    ' routine and interrupt commands alike.
                    SyncLock _RoutineProc
                        _Index = _RoutineProc.Dequeue
                    End SyncLock
                    DoCommunication(_Index)
                    If _CommFailCount >= _MAX_COMM_FAIL Then
                        _CommFailCount = _MAX_COMM_FAIL
                        _IsAppLinked = False
                        _IsLoaderLinked = False
                        _IsCommFailed = True
                        _IsCommRecovered = False
                        bgwComm.ReportProgress(Process.CommFailOccurred)
                    Else
                        _IsCommFailed = False
                        If _IsCommRecovered = False Then
                            _IsCommRecovered = True
                            bgwComm.ReportProgress(Process.CommFailRecoverd)
                        End If
                    End If
                    bgwComm.ReportProgress(_Index)
                    If _TLayer.Wait(_TLayer.TransConfig.DelayCommand) = False Then Exit Do
                End If

            Loop
        End Sub
        ''' <summary>執行通訊事件.</summary>
        Private Function DoCommunication(ByVal Index As Protocol.Process) As Boolean
            ' Maps one Process code to its exchange. It returns False only when a command is
            ' skipped because its block is paused. CommunicationProcess ignores the result, so a
            ' skipped command still gets its completion event. Commands that repeat go back to the
            ' tail of the routine queue, which keeps them cycling alongside the other routine
            ' commands.
            Select Case Index
                ' Manual, like most cases here, is not counted. Its outcome never reaches
                ' _CommFailCount and so never moves the failed state.
                Case Process.Manual
                    Manual(Data.Manual)

                ' WriteBootDpu, WriteFlashMemoryErase and WriteFlash keep the reply without
                ' checking it, so these cases cannot mark a command as failed.
                Case Process.WriteDisplayUnitLoaderBoot
                    WriteBootDpu(Data.BootDpu)

                ' Erase, the flash status read, ReadFlash and WriteFlash all work on Data.Flash.
                ' Each of them overwrites the Sent and Received that the previous one left in that
                ' block.
                Case Process.WriteFlashMemoryErase
                    WriteFlashMemoryErase(Data.Flash)


                Case Process.ReadFlashMemoryInformation
                    ReadFlashMemoryStatus(Data.Flash)

                Case Process.WriteFlash
                    WriteFlash(Data.Flash)

                Case Process.ReadFlash
                    ReadFlash(Data.Flash)

                ' WritePumpOperationCommand returns a Boolean that this case discards. The outcome
                ' stays only in Data.PumpOperationCommand.IsWriteFailed.
                Case Process.WritePumpOperationCommand
                    WritePumpOperationCommand(Data.PumpOperationCommand)

                Case Process.ReadLedOutput
                    ReadLedOutput(Data.LedOutput)

                ' WriteTest swaps the transmission timeout for its own exchange and puts it back,
                ' so queueing it does not change the timeout other commands see.
                Case Process.WriteTest
                    WriteTest(Data.Test)

                Case Process.ReadVersionService
                    ReadVersionService(Data.VersionService)

                Case Process.ReadVersionUser
                    ReadVersionUser(Data.VersionUser)

                Case Process.ReadCounter
                    ReadCounter(Data.Counter)

                Case Process.ReadSpeedSetPoint
                    ReadSpeedSetPoint(Data.SpeedSetPoint)

                Case Process.WriteSpeedSetPoint
                    WriteSpeedSetPoint(Data.SpeedSetPoint)

                Case Process.ReadModFonctWithWarning
                    ' A paused block is skipped and not re-queued. Its repeating read stops until
                    ' something queues it again, and the failure count is not touched.
                    If Data.ModFonctWithWarning.IsCommPaused = True Then
                        Return False
                    End If
                    If ReadModFonctWithWarning(Data.ModFonctWithWarning) = True Then
                        _CommFailCount = 0
                    Else
                        _CommFailCount += 1
                    End If
                    ' The repeat check follows the count update. A failed read therefore still
                    ' goes back on the queue, and it is retried once per routine cycle until
                    ' IsCommRepeated is cleared or the block is paused.
                    If Data.ModFonctWithWarning.IsCommRepeated = True Then
                        SetQueue(Process.ReadModFonctWithWarning)
                    Else
                        'Do Nothing
                    End If
                Case Process.ReadOptionFunc
                    ReadOptionFunc(Data.OptionFunc)

                Case Process.WriteOptionFunc
                    WriteOptionFunc(Data.OptionFunc)

                Case Process.ReadMeasure
                    ReadMeasure(Data.Measure)

                ' ReadEeprom and WriteEeprom both use Data.EepromMap, so the Sent and Received in
                ' that block belong to whichever of the two ran last.
                Case Process.ReadEeprom
                    ReadEeprom(Data.EepromMap)

                Case Process.WriteEeprom
                    WriteEeprom(Data.EepromMap)

                Case Process.ReadSharedMemory
                    ReadSharedMemory(Data.SharedMemory)

                Case Process.WriteSharedMemory
                    WriteSharedMemory(Data.SharedMemory)

                ' ReadMdPolling repeats without a pause check and without counting. It keeps
                ' cycling while Data.MdPolling.IsCommRepeated is True, and a failed poll shows
                ' only in that block's IsReadFailed.
                Case Process.ReadMdPolling
                    ReadMdPolling(Data.MdPolling)
                    If Data.MdPolling.IsCommRepeated = True Then
                        SetQueue(Process.ReadMdPolling)
                    Else
                        'Do Nothing
                    End If
                Case Process.WriteMdPolling
                    WriteMdPolling(Data.MdPolling)

                Case Process.ReadAutotest
                    ReadAutotest(Data.Autotest)

                Case Process.ReadCondition
                    ReadCondition(Data.Condition)

                Case Process.ReadEventsWithTime
                    ReadEventsWithTime(Data.EventsWithTime)

                ' Same rules as ReadModFonctWithWarning. A pause drops the read, a success zeroes
                ' the count and a failure adds one. The read goes back on the routine queue while
                ' IsCommRepeated is True.
                Case Process.ReadEvents100WithTime
                    If Data.Events100WithTime.IsCommPaused = True Then
                        Return False
                    End If
                    If ReadEvents100WithTime(Data.Events100WithTime) = True Then
                        _CommFailCount = 0
                    Else
                        _CommFailCount += 1
                    End If
                    If Data.Events100WithTime.IsCommRepeated = True Then
                        SetQueue(Process.ReadEvents100WithTime)
                    Else
                        'Do Nothing
                    End If

                Case Process.ReadSpeedSetPointWithLimit
                    If Data.SpeedSetPointWithLimit.IsCommPaused = True Then
                        Return False
                    End If
                    If ReadSpeedSetPointWithLimit(Data.SpeedSetPointWithLimit) = True Then
                        _CommFailCount = 0
                    Else
                        _CommFailCount += 1
                    End If

                    If Data.SpeedSetPointWithLimit.IsCommRepeated = True Then
                        SetQueue(Process.ReadSpeedSetPointWithLimit)
                    Else
                        'Do Nothing
                    End If

                ' Writes never re-queue themselves; only reads consult IsCommRepeated.
                Case Process.WriteSpeedSetPointWithLimit
                    ' A paused write returns before any exchange and is not queued again. A write
                    ' issued during the pause is therefore lost and has to be queued again once
                    ' the pause is lifted.
                    If Data.SpeedSetPointWithLimit.IsCommPaused = True Then
                        Return False
                    End If
                    ' Writes count toward the failed state as well, so a single rejected write
                    ' reply is enough for the worker to report CommunicationFailureOccurred.
                    If WriteSpeedSetPointWithLimit(Data.SpeedSetPointWithLimit) = True Then
                        _CommFailCount = 0
                    Else
                        _CommFailCount += 1
                    End If

                ' The Profibus address, second-speed option and second-speed select cases below
                ' repeat this read-then-write pattern on their own blocks, with the same pause,
                ' count and repeat rules.
                Case Process.ReadProfibusAddress
                    If Data.ProfibusAddress.IsCommPaused = True Then
                        Return False
                    End If
                    If ReadProfibusAddress(Data.ProfibusAddress) = True Then
                        _CommFailCount = 0
                    Else
                        _CommFailCount += 1
                    End If

                    If Data.ProfibusAddress.IsCommRepeated = True Then
                        SetQueue(Process.ReadProfibusAddress)
                    Else
                        'Do Nothing
                    End If

                Case Process.WriteProfibusAddress
                    If Data.ProfibusAddress.IsCommPaused = True Then
                        Return False
                    End If
                    If WriteProfibusAddress(Data.ProfibusAddress) = True Then
                        _CommFailCount = 0
                    Else
                        _CommFailCount += 1
                    End If

                Case Process.ReadSecondSpeedOption
                    If Data.SecondSpeedOption.IsCommPaused = True Then
                        Return False
                    End If
                    If ReadSecondSpeedOption(Data.SecondSpeedOption) = True Then
                        _CommFailCount = 0
                    Else
                        _CommFailCount += 1
                    End If

                    If Data.SecondSpeedOption.IsCommRepeated = True Then
                        SetQueue(Process.ReadSecondSpeedOption)
                    Else
                        'Do Nothing
                    End If

                Case Process.WriteSecondSpeedOption
                    If Data.SecondSpeedOption.IsCommPaused = True Then
                        Return False
                    End If
                    If WriteSecondSpeedOption(Data.SecondSpeedOption) = True Then
                        _CommFailCount = 0
                    Else
                        _CommFailCount += 1
                    End If

                Case Process.ReadSecondSpeedSelect
                    If Data.SecondSpeedSelect.IsCommPaused = True Then
                        Return False
                    End If
                    If ReadSecondSpeedSelect(Data.SecondSpeedSelect) = True Then
                        _CommFailCount = 0
                    Else
                        _CommFailCount += 1
                    End If

                    If Data.SecondSpeedSelect.IsCommRepeated = True Then
                        SetQueue(Process.ReadSecondSpeedSelect)
                    Else
                        'Do Nothing
                    End If

                Case Process.WriteSecondSpeedSelect
                    If Data.SecondSpeedSelect.IsCommPaused = True Then
                        Return False
                    End If
                    If WriteSecondSpeedSelect(Data.SecondSpeedSelect) = True Then
                        _CommFailCount = 0
                    Else
                        _CommFailCount += 1
                    End If

                ' N1 blocks handle a pause differently from the N0 blocks above. The command goes
                ' back on the routine queue before returning, so it keeps cycling, one
                ' DelayCommand wait per pass, until the pause is lifted. A paused command taken
                ' from the interrupt queue comes back as a routine one.
                Case Process.ReadChecksum0
                    If Data.Checksum0.IsCommPaused = True Then
                        SetQueue(Index)
                        Return False
                    End If
                    If ReadChecksum0(Data.Checksum0) = True Then
                        _CommFailCount = 0
                    Else
                        _CommFailCount += 1
                    End If

                    ' Index is ReadChecksum0 in this case, so SetQueue(Index) queues the same
                    ' code. The N1 cases all re-queue in this form.
                    If Data.Checksum0.IsCommRepeated = True Then
                        SetQueue(Index)
                    Else
                        'Do Nothing
                    End If

                Case Process.WriteChecksum0
                    If Data.Checksum0.IsCommPaused = True Then
                        SetQueue(Index)
                        Return False
                    End If
                    ' Once the pause is lifted, a held write runs once and is not queued again,
                    ' since writes have no repeat check.
                    If WriteChecksum0(Data.Checksum0) = True Then
                        _CommFailCount = 0
                    Else
                        _CommFailCount += 1
                    End If

                Case Process.ReadChecksum1
                    If Data.Checksum1.IsCommPaused = True Then
                        SetQueue(Index)
                        Return False
                    End If
                    If ReadChecksum1(Data.Checksum1) = True Then
                        _CommFailCount = 0
                    Else
                        _CommFailCount += 1
                    End If

                    If Data.Checksum1.IsCommRepeated = True Then
                        SetQueue(Index)
                    Else
                        'Do Nothing
                    End If

                Case Process.WriteChecksum1
                    If Data.Checksum1.IsCommPaused = True Then
                        SetQueue(Index)
                        Return False
                    End If
                    If WriteChecksum1(Data.Checksum1) = True Then
                        _CommFailCount = 0
                    Else
                        _CommFailCount += 1
                    End If

                Case Process.ReadAccelBrakeTime
                    If Data.AccelBrakeTime.IsCommPaused = True Then
                        SetQueue(Index)
                        Return False
                    End If
                    If ReadAccelBrakeTime(Data.AccelBrakeTime) = True Then
                        _CommFailCount = 0
                    Else
                        _CommFailCount += 1
                    End If

                    If Data.AccelBrakeTime.IsCommRepeated = True Then
                        SetQueue(Index)
                    Else
                        'Do Nothing
                    End If

                Case Process.ReadIdentification
                    If Data.PumpIdentification.IsCommPaused = True Then
                        SetQueue(Index)
                        Return False
                    End If
                    If ReadIdentification(Data.PumpIdentification) = True Then
                        _CommFailCount = 0
                    Else
                        _CommFailCount += 1
                    End If

                    If Data.PumpIdentification.IsCommRepeated = True Then
                        SetQueue(Index)
                    Else
                        'Do Nothing
                    End If

                Case Process.WriteIdentification
                    If Data.PumpIdentification.IsCommPaused = True Then
                        SetQueue(Index)
                        Return False
                    End If
                    If WriteIdentification(Data.PumpIdentification) = True Then
                        _CommFailCount = 0
                    Else
                        _CommFailCount += 1
                    End If

                Case Process.ReadAutotestStatus
                    If Data.AutotestStatus.IsCommPaused = True Then
                        SetQueue(Index)
                        Return False
                    End If
                    If ReadAutotestStatus(Data.AutotestStatus) = True Then
                        _CommFailCount = 0
                    Else
                        _CommFailCount += 1
                    End If

                    If Data.AutotestStatus.IsCommRepeated = True Then
                        SetQueue(Index)
                    Else
                        'Do Nothing
                    End If

                Case Process.ReadMeasure89
                    If Data.Measure89.IsCommPaused = True Then
                        SetQueue(Index)
                        Return False
                    End If
                    If ReadMeasure89(Data.Measure89) = True Then
                        _CommFailCount = 0
                    Else
                        _CommFailCount += 1
                    End If

                    If Data.Measure89.IsCommRepeated = True Then
                        SetQueue(Index)
                    Else
                        'Do Nothing
                    End If

                Case Process.ReadMeasure89Threshold
                    If Data.Measure89Threshold.IsCommPaused = True Then
                        SetQueue(Index)
                        Return False
                    End If
                    If ReadMeasure89Threshold(Data.Measure89Threshold) = True Then
                        _CommFailCount = 0
                    Else
                        _CommFailCount += 1
                    End If

                    If Data.Measure89Threshold.IsCommRepeated = True Then
                        SetQueue(Index)
                    Else
                        'Do Nothing
                    End If

                Case Process.ReadPumpIdTable
                    If Data.PumpIdTable.IsCommPaused = True Then
                        SetQueue(Index)
                        Return False
                    End If
                    If ReadPumpIdTable(Data.PumpIdTable) = True Then
                        _CommFailCount = 0
                    Else
                        _CommFailCount += 1
                    End If

                    If Data.PumpIdTable.IsCommRepeated = True Then
                        SetQueue(Index)
                    Else
                        'Do Nothing
                    End If

                ' The failure-recorder codes work on Data.FailureRecorder. The read and the write
                ' complete through that block's read and write events respectively.
                Case Process.ReadFailureRecorder89
                    If Data.FailureRecorder.IsCommPaused = True Then
                        SetQueue(Index)
                        Return False
                    End If
                    If ReadFailureRecorder89(Data.FailureRecorder) = True Then
                        _CommFailCount = 0
                    Else
                        _CommFailCount += 1
                    End If

                    If Data.FailureRecorder.IsCommRepeated = True Then
                        SetQueue(Index)
                    Else
                        'Do Nothing
                    End If

                Case Process.WriteFailureRecorder89
                    If Data.FailureRecorder.IsCommPaused = True Then
                        SetQueue(Index)
                        Return False
                    End If
                    If WriteFailureRecorder89(Data.FailureRecorder) = True Then
                        _CommFailCount = 0
                    Else
                        _CommFailCount += 1
                    End If

                ' The AMB levitation and tuning writes are neither counted nor checked for a
                ' pause. Each sends only its command and keeps the reply unchecked.
                Case Process.WriteAmbDelevitate
                    WriteAmbDelevitate(Data.AmbDeLevitate)

                Case Process.WriteAmbLevitate
                    WriteAmbLevitate(Data.AmbLevitate)

                Case Process.WriteAmbTuning
                    WriteAmbTuning(Data.AmbTuning)

                ' The N7 configuration cases run once per queueing, with no pause check and no
                ' repeat.
                Case Process.ReadWarningConfig
                    ReadWarningConfig(Data.WarningConfig)

                Case Process.WriteWarningConfig
                    WriteWarningConfig(Data.WarningConfig)

                Case Process.ReadCommunicationConfig
                    ReadCommunicationConfig(Data.CommunicationConfig)

                Case Process.WriteCommunicationConfig
                    WriteCommunicationConfig(Data.CommunicationConfig)

                Case Process.ReadCommunicationConfigFull
                    ReadCommunicationConfigFull(Data.CommunicationConfigFull)

                Case Process.WriteCommunicationConfigFull
                    WriteCommunicationConfigFull(Data.CommunicationConfigFull)

                ' Loader boot and firmware update writes go out like any other uncounted write,
                ' with no pause check and no repeat.
                Case Process.WriteSvLoaderBoot
                    WriteSupervisorLoaderBoot(Data.SvLoaderBoot)

                Case Process.WriteMdFirmwareUpdate
                    WriteMotorDriverFirmwareUpdate(Data.MdFirmwaredUpdate)

                Case Process.WriteAmbFirmwareUpdate
                    WriteAmbFirmwareUpdate(Data.AmbFirmwareUpdate)

                Case Process.ReadMemory
                    ReadMemory(Data.Memory)

                Case Process.WriteMemory
                    WriteMemory(Data.Memory)

                Case Process.ReadEepromOnly
                    ReadEepromOnly(Data.EepromOnly)

                Case Process.WriteEepromOnly
                    WriteEepromOnly(Data.EepromOnly)

                Case Process.ReadEepromMemory
                    ReadEepromMemory(Data.EepromMemory)

                Case Process.WriteEepromMemory
                    WriteEepromMemory(Data.EepromMemory)

                ' Nothing in this case or in WriteBaudRateChange changes the local BaudRate
                ' property. The port keeps its current speed after this command unless the caller
                ' changes it through that property.
                Case Process.WriteBaudRateChange
                    WriteBaudRateChange(Data.BaudRateChange)

                Case Process.ReadOperationInputPort
                    ReadOperationInputPort(Data.OperationInputPort)

                Case Process.WriteOperationInputPort
                    WriteOperationInputPort(Data.OperationInputPort)

                ' ReadLedOutputTest and ReadRemoteInputTest repeat without checking IsCommPaused,
                ' so a pause flag on their blocks does not stop them. Only clearing IsCommRepeated
                ' does.
                Case Process.ReadLedOutputTest
                    ReadLedOutputTest(Data.LedOutputTest)
                    If Data.LedOutputTest.IsCommRepeated = True Then
                        SetQueue(Index)
                    Else
                        'NOP
                    End If

                Case Process.WriteLedOutputTest
                    WriteLedOutputTest(Data.LedOutputTest)

                Case Process.ReadRemoteInputTest
                    ReadRemoteInputTest(Data.RemoteInputTest)
                    If Data.RemoteInputTest.IsCommRepeated = True Then
                        SetQueue(Index)
                    Else
                        'NOP
                    End If

                Case Process.ReadRemoteOutputTest
                    ' A pause skips this read without re-queueing it and without touching the
                    ' failure count. These N9 helpers return nothing, so their outcome shows only
                    ' in IsReadFailed.
                    If Data.RemoteOutputTest.IsCommPaused = True Then Return False
                    ReadRemoteOutputTest(Data.RemoteOutputTest)
                    If Data.RemoteOutputTest.IsCommRepeated = True Then
                        SetQueue(Index)
                    Else
                        'NOP
                    End If

                Case Process.WriteRemoteOutputTest
                    WriteRemoteOutputTest(Data.RemoteOutputTest)

                ' VB Case blocks never fall through. These four codes send nothing here and raise
                ' nothing in RaiseEventCommunicationCompleted. DoCommunication still returns True
                ' for them.
                Case Process.ReadTmsOutputTest
                Case Process.WriteTmsOutputTest
                Case Process.ReadOptionOutputTest
                Case Process.WriteOptionOutputTest

                Case Process.ReadOptionInputTest
                    If Data.OptionInputTest.IsCommPaused = True Then Return False
                    ReadOptionInputTest(Data.OptionInputTest)
                    If Data.OptionInputTest.IsCommRepeated = True Then
                        SetQueue(Index)
                    Else
                        'Do Nothing
                    End If

                ' ReadServiceKey and WriteServiceKey are Public. Besides this queued path, they
                ' can also be called directly, outside the worker.
                Case Process.ReadServiceKey
                    ReadServiceKey(Data.ServiceKey)

                Case Process.WriteServiceKey
                    WriteServiceKey(Data.ServiceKey)

                Case Process.WriteHaltMode
                    WriteHaltMode(Data.HaltMode)

                ' The AmbHandle cases have no pause check and no counting, and their helpers set
                ' no failure flag. A reply that fails the prefix check shows only as the block's
                ' values staying unchanged.
                Case Process.ReadAmbHandleEchoBack
                    ReadAmbHandleEchoBack(Data.AmbHandle.EchoBack)
                    If Data.AmbHandle.EchoBack.IsCommRepeated = True Then
                        SetQueue(Process.ReadAmbHandleEchoBack)
                    Else
                        'NOP
                    End If

                Case Process.WriteAmbHandleEchoBack
                    WriteAmbHandleEchoBack(Data.AmbHandle.EchoBack)

                Case Process.ReadAmbHandlePosition
                    ReadAmbHandlePosision(Data.AmbHandle.Position)
                    If Data.AmbHandle.Position.IsCommRepeated = True Then
                        SetQueue(Process.ReadAmbHandlePosition)
                    Else
                        'NOP
                    End If

                Case Process.WriteAmbHandlePosition
                    WriteAmbHandlePosision(Data.AmbHandle.Position)

                Case Process.ReadAmbHandleCurrent
                    ReadAmbHandleCurrent(Data.AmbHandle.Current)
                    If Data.AmbHandle.Current.IsCommRepeated = True Then
                        SetQueue(Process.ReadAmbHandleCurrent)
                    Else
                        'NOP
                    End If

                Case Process.WriteAmbHandleCurrent
                    WriteAmbHandleCurrent(Data.AmbHandle.Current)

                ' The Scale and Identification reads run once per queueing; neither has a repeat
                ' check.
                Case Process.ReadAmbHandleScale
                    ReadAmbHandleScale(Data.AmbHandle.Scale)

                Case Process.ReadAmbHandleIdentification
                    ReadAmbHandleIdentification(Data.AmbHandle.Identification)

                Case Process.WriteAmbHandleWriteDataSetting
                    WriteAmbHandleWriteDataSetting(Data.AmbHandle.WriteDataSetting)

                Case Process.ReadAmbHandleData
                    ReadAmbHandleData(Data.AmbHandle.Data)

                Case Process.WriteAmbHandleData
                    WriteAmbHandleData(Data.AmbHandle.Data)

                ' ReadAmbHandleScope sends nothing. It does not run the
                ' WriteAmbHandleReadDataSetting branch below it, because Case blocks never fall
                ' through.
                Case Process.ReadAmbHandleScope
                Case Process.WriteAmbHandleReadDataSetting
                    WriteAmbHandleReadDataSetting(Data.AmbHandle.ReadDataSetting)


                Case Process.ReadAmbHandleScopeSetting
                    ReadAmbHandleScopeSetting(Data.AmbHandle.ScopeSetting)
                Case Process.WriteAmbHandleScopeSetting
                    WriteAmbHandleScope(Data.AmbHandle.ScopeSetting)

                Case Process.ReadAmbHandleTuning
                    ReadAmbHandleTuning(Data.AmbHandle.Tuning)

                Case Process.WriteAmbHandleTuning
                    WriteAmbHandleTuning(Data.AmbHandle.Tuning)

                Case Process.ReadAmbHandleTestBox
                    ReadAmbHandleTestbox(Data.AmbHandle.TestBox)

                Case Process.WriteAmbHandleTestBox
                    WriteAmbHandleTestbox(Data.AmbHandle.TestBox)

                Case Process.ReadAmbHandleTestCurrent
                    ReadAmbHandleTestCurrent(Data.AmbHandle.TestCurrent)

                Case Process.WriteAmbHandleTestCurrent
                    WriteAmbHandleTestCurrent(Data.AmbHandle.TestCurrent)

                ' None, and any code without a Case, sends nothing and returns True.
                Case Process.None
            End Select
            Return True
        End Function

        ''' <summary>發出通訊完成事件.</summary>
        Private Sub RaiseEventCommunicationCompleted(ByVal Index As Process)
            ' Runs on the worker's starting thread for queued commands, and on the caller's thread
            ' for SendOnce. Codes without an entry raise nothing.
            Select Case Index
                ' The failure and recovery codes come from the worker's own reports and name no
                ' Data block. They map here to the two class events.
                Case Process.CommFailOccurred
                    RaiseEvent CommunicationFailureOccurred(Me, New EventArgs)
                Case Process.CommFailRecoverd
                    RaiseEvent CommunicationFailureRecoverd(Me, New EventArgs)
                ' Manual has no read or write direction, so both completion events fire.
                Case Process.Manual
                    Data.Manual.RaiseEvent_ReadProcessCompleted()
                    Data.Manual.RaiseEvent_WriteProcessCompleted()
                ' Flash has four commands but only two events. ReadFlash and the status read raise
                ' ReadProcessCompleted, while WriteFlash and erase raise WriteProcessCompleted.
                Case Process.ReadFlash
                    Data.Flash.RaiseEvent_ReadProcessCompleted()
                Case Process.WriteFlash
                    Data.Flash.RaiseEvent_WriteProcessCompleted()
                Case Process.WriteDisplayUnitLoaderBoot
                    Data.BootDpu.RaiseEvent_WriteProcessCompleted()
                Case Process.ReadFlashMemoryInformation
                    Data.Flash.RaiseEvent_ReadProcessCompleted()
                Case Process.WriteFlashMemoryErase
                    Data.Flash.RaiseEvent_WriteProcessCompleted()
                Case Process.WritePumpOperationCommand
                    Data.PumpOperationCommand.RaiseEvent_WriteProcessCompleted()
                Case Process.ReadLedOutput
                    Data.LedOutput.RaiseEvent_ReadProcessCompleted()
                Case Process.WriteTest
                    Data.Test.RaiseEvent_WriteProcessCompleted()
                Case Process.ReadVersionService
                    Data.VersionService.RaiseEvent_ReadProcessCompleted()
                Case Process.ReadVersionUser
                    Data.VersionUser.RaiseEvent_ReadProcessCompleted()
                Case Process.ReadCounter
                    Data.Counter.RaiseEvent_ReadProcessCompleted()
                Case Process.ReadSpeedSetPoint
                    Data.SpeedSetPoint.RaiseEvent_ReadProcessCompleted()
                Case Process.WriteSpeedSetPoint
                    Data.SpeedSetPoint.RaiseEvent_WriteProcessCompleted()
                Case Process.ReadModFonctWithWarning
                    Data.ModFonctWithWarning.RaiseEvent_ReadProcessCompleted()
                Case Process.ReadOptionFunc
                    Data.OptionFunc.RaiseEvent_ReadProcessCompleted()
                Case Process.WriteOptionFunc
                    Data.OptionFunc.RaiseEvent_WriteProcessCompleted()
                Case Process.ReadMeasure
                    Data.Measure.RaiseEvent_ReadProcessCompleted()
                Case Process.ReadEeprom
                    Data.EepromMap.RaiseEvent_ReadProcessCompleted()
                Case Process.WriteEeprom
                    Data.EepromMap.RaiseEvent_WriteProcessCompleted()
                Case Process.ReadSharedMemory
                    Data.SharedMemory.RaiseEvent_ReadProcessCompleted()
                Case Process.WriteSharedMemory
                    Data.SharedMemory.RaiseEvent_WriteProcessCompleted()
                Case Process.ReadMdPolling
                    Data.MdPolling.RaiseEvent_ReadProcessCompleted()
                Case Process.WriteMdPolling
                    Data.MdPolling.RaiseEvent_WriteProcessCompleted()
                Case Process.ReadAutotest
                    Data.Autotest.RaiseEvent_ReadProcessCompleted()
                Case Process.ReadCondition
                    Data.Condition.RaiseEvent_ReadProcessCompleted()
                Case Process.ReadEventsWithTime
                    Data.EventsWithTime.RaiseEvent_ReadProcessCompleted()
                Case Process.ReadEvents100WithTime
                    Data.Events100WithTime.RaiseEvent_ReadProcessCompleted()
                Case Process.ReadSpeedSetPointWithLimit
                    Data.SpeedSetPointWithLimit.RaiseEvent_ReadProcessCompleted()
                Case Process.WriteSpeedSetPointWithLimit
                    Data.SpeedSetPointWithLimit.RaiseEvent_WriteProcessCompleted()
                Case Process.ReadProfibusAddress
                    Data.ProfibusAddress.RaiseEvent_ReadProcessCompleted()
                Case Process.WriteProfibusAddress
                    Data.ProfibusAddress.RaiseEvent_WriteProcessCompleted()
                Case Process.ReadSecondSpeedOption
                    Data.SecondSpeedOption.RaiseEvent_ReadProcessCompleted()
                Case Process.WriteSecondSpeedOption
                    Data.SecondSpeedOption.RaiseEvent_WriteProcessCompleted()
                Case Process.ReadSecondSpeedSelect
                    Data.SecondSpeedSelect.RaiseEvent_ReadProcessCompleted()
                Case Process.WriteSecondSpeedSelect
                    Data.SecondSpeedSelect.RaiseEvent_WriteProcessCompleted()
                Case Process.ReadChecksum0
                    Data.Checksum0.RaiseEvent_ReadProcessCompleted()
                Case Process.WriteChecksum0
                    Data.Checksum0.RaiseEvent_WriteProcessCompleted()
                Case Process.ReadChecksum1
                    Data.Checksum1.RaiseEvent_ReadProcessCompleted()
                Case Process.WriteChecksum1
                    Data.Checksum1.RaiseEvent_WriteProcessCompleted()
                Case Process.ReadAccelBrakeTime
                    Data.AccelBrakeTime.RaiseEvent_ReadProcessCompleted()
                Case Process.ReadIdentification
                    Data.PumpIdentification.RaiseEvent_ReadProcessCompleted()
                Case Process.WriteIdentification
                    Data.PumpIdentification.RaiseEvent_WriteProcessCompleted()
                Case Process.ReadAutotestStatus
                    Data.AutotestStatus.RaiseEvent_ReadProcessCompleted()
                Case Process.ReadMeasure89
                    Data.Measure89.RaiseEvent_ReadProcessCompleted()
                Case Process.ReadMeasure89Threshold
                    Data.Measure89Threshold.RaiseEvent_ReadProcessCompleted()
                Case Process.ReadPumpIdTable
                    Data.PumpIdTable.RaiseEvent_ReadProcessCompleted()
                Case Process.ReadFailureRecorder89
                    Data.FailureRecorder.RaiseEvent_ReadProcessCompleted()
                Case Process.WriteFailureRecorder89
                    Data.FailureRecorder.RaiseEvent_WriteProcessCompleted()
                Case Process.WriteAmbDelevitate
                    Data.AmbDeLevitate.RaiseEvent_WriteProcessCompleted()
                Case Process.WriteAmbLevitate
                    Data.AmbLevitate.RaiseEvent_WriteProcessCompleted()
                Case Process.WriteAmbTuning
                    Data.AmbTuning.RaiseEvent_WriteProcessCompleted()
                Case Process.ReadWarningConfig
                    Data.WarningConfig.RaiseEvent_ReadProcessCompleted()
                Case Process.WriteWarningConfig
                    Data.WarningConfig.RaiseEvent_WriteProcessCompleted()
                Case Process.ReadCommunicationConfig
                    Data.CommunicationConfig.RaiseEvent_ReadProcessCompleted()
                Case Process.WriteCommunicationConfig
                    Data.CommunicationConfig.RaiseEvent_WriteProcessCompleted()
                Case Process.ReadCommunicationConfigFull
                    Data.CommunicationConfigFull.RaiseEvent_ReadProcessCompleted()
                Case Process.WriteCommunicationConfigFull
                    Data.CommunicationConfigFull.RaiseEvent_WriteProcessCompleted()
                Case Process.WriteSvLoaderBoot
                    Data.SvLoaderBoot.RaiseEvent_WriteProcessCompleted()
                Case Process.WriteMdFirmwareUpdate
                    Data.MdFirmwaredUpdate.RaiseEvent_WriteProcessCompleted()
                Case Process.WriteAmbFirmwareUpdate
                    Data.AmbFirmwareUpdate.RaiseEvent_WriteProcessCompleted()
                Case Process.ReadMemory
                    Data.Memory.RaiseEvent_ReadProcessCompleted()
                Case Process.WriteMemory
                    Data.Memory.RaiseEvent_WriteProcessCompleted()
                Case Process.ReadEepromOnly
                    Data.EepromOnly.RaiseEvent_ReadProcessCompleted()
                Case Process.WriteEepromOnly
                    Data.EepromOnly.RaiseEvent_WriteProcessCompleted()
                Case Process.ReadEepromMemory
                    Data.EepromMemory.RaiseEvent_ReadProcessCompleted()
                Case Process.WriteEepromMemory
                    Data.EepromMemory.RaiseEvent_WriteProcessCompleted()
                Case Process.WriteBaudRateChange
                    Data.BaudRateChange.RaiseEvent_WriteProcessCompleted()
                Case Process.ReadOperationInputPort
                    Data.OperationInputPort.RaiseEvent_ReadProcessCompleted()
                Case Process.WriteOperationInputPort
                    Data.OperationInputPort.RaiseEvent_WriteProcessCompleted()
                Case Process.ReadLedOutputTest
                    Data.LedOutputTest.RaiseEvent_ReadProcessCompleted()
                Case Process.WriteLedOutputTest
                    Data.LedOutputTest.RaiseEvent_WriteProcessCompleted()
                Case Process.ReadRemoteInputTest
                    Data.RemoteInputTest.RaiseEvent_ReadProcessCompleted()
                Case Process.ReadRemoteOutputTest
                    Data.RemoteOutputTest.RaiseEvent_ReadProcessCompleted()
                Case Process.WriteRemoteOutputTest
                    Data.RemoteOutputTest.RaiseEvent_WriteProcessCompleted()
                ' The four test codes that send nothing also raise nothing here, so queueing one
                ' of them produces no completion event at all.
                Case Process.ReadTmsOutputTest
                Case Process.WriteTmsOutputTest
                Case Process.ReadOptionOutputTest
                Case Process.WriteOptionOutputTest
                Case Process.ReadOptionInputTest
                    Data.OptionInputTest.RaiseEvent_ReadProcessCompleted()
                Case Process.ReadServiceKey
                    Data.ServiceKey.RaiseEvent_ReadProcessCompleted()
                Case Process.WriteServiceKey
                    Data.ServiceKey.RaiseEvent_WriteProcessCompleted()
                Case Process.WriteHaltMode
                    Data.HaltMode.RaiseEvent_WriteProcessCompleted()
                ' AmbHandle blocks report completion through EventReadingProcessCompleted and
                ' EventWritingProcessCompleted instead of the RaiseEvent_ methods that the other
                ' blocks use.
                Case Process.ReadAmbHandleEchoBack
                    Data.AmbHandle.EchoBack.EventReadingProcessCompleted()
                Case Process.WriteAmbHandleEchoBack
                    Data.AmbHandle.EchoBack.EventWritingProcessCompleted()
                Case Process.ReadAmbHandlePosition
                    Data.AmbHandle.Position.EventReadingProcessCompleted()
                Case Process.WriteAmbHandlePosition
                    Data.AmbHandle.Position.EventWritingProcessCompleted()
                Case Process.ReadAmbHandleCurrent
                    Data.AmbHandle.Current.EventReadingProcessCompleted()
                Case Process.WriteAmbHandleCurrent
                    Data.AmbHandle.Current.EventWritingProcessCompleted()
                Case Process.ReadAmbHandleScale
                    Data.AmbHandle.Scale.EventReadingProcessCompleted()
                Case Process.ReadAmbHandleIdentification
                    Data.AmbHandle.Identification.EventReadingProcessCompleted()
                ' Empty: WriteAmbHandleWriteDataSetting is sent by DoCommunication, but no
                ' completion event is raised for it.
                Case Process.WriteAmbHandleWriteDataSetting
                Case Process.WriteAmbHandleReadDataSetting
                    Data.AmbHandle.ReadDataSetting.EventWritingProcessCompleted()
                Case Process.ReadAmbHandleScopeSetting
                    Data.AmbHandle.ScopeSetting.EventReadingProcessCompleted()
                Case Process.ReadAmbHandleData
                    Data.AmbHandle.Data.EventReadingProcessCompleted()
                Case Process.WriteAmbHandleData
                    Data.AmbHandle.Data.EventWritingProcessCompleted()
                ' ReadAmbHandleScope neither sends anything nor raises an event, so in the worker
                ' it only costs one command delay.
                Case Process.ReadAmbHandleScope
                Case Process.WriteAmbHandleScopeSetting
                    Data.AmbHandle.ScopeSetting.EventWritingProcessCompleted()
                Case Process.ReadAmbHandleTuning
                    Data.AmbHandle.Tuning.EventReadingProcessCompleted()
                Case Process.WriteAmbHandleTuning
                    Data.AmbHandle.Tuning.EventWritingProcessCompleted()
                Case Process.ReadAmbHandleTestBox
                    Data.AmbHandle.TestBox.EventReadingProcessCompleted()
                Case Process.WriteAmbHandleTestBox
                    Data.AmbHandle.TestBox.EventWritingProcessCompleted()
                Case Process.ReadAmbHandleTestCurrent
                    Data.AmbHandle.TestCurrent.EventReadingProcessCompleted()
                Case Process.WriteAmbHandleTestCurrent
                    Data.AmbHandle.TestCurrent.EventWritingProcessCompleted()
            End Select
        End Sub
#End Region

#Region "Application"
        ''' <summary>設定為手動命令</summary>
        Public Sub Manual(ByRef Target As [Structure].Base)
            ' Manual builds no request: the frame is whatever Sent holds after
            ' ClearCommunicationData, and the raw reply is stored for the caller to parse. It is
            ' Public, so it can also be called directly with any block.
            Dim R As [Structure].Base = Target
            R.ClearCommunicationData()
            _TLayer.DoCommunication(R.Sent)
            ' No IsCommRead or IsCommWrote flag is touched here, unlike the other helpers, and no
            ' check of the reply is made.
            R.Received = _TLayer.ReceivedData
        End Sub
#Region "##"
        ''' <summary>設定開機載入方式</summary>
        Private Sub WriteBootDpu(ByRef BootDpu As [Structure].Char.BootDpu)
            Dim R As [Structure].Base = BootDpu
            ' The reply is stored but not checked, and IsCommWrote is cleared whether or not an
            ' answer came back.
            R.Sent = R.WriteCommand & R.WriteString
            R.Received = String.Empty
            _TLayer.DoCommunication(R.Sent)
            R.Received = _TLayer.ReceivedData
            R.IsCommWrote = False
        End Sub
#End Region

#Region "#A#B(W,N3)"
        ''' <summary>清除快閃記憶體</summary>
        Private Sub WriteFlashMemoryErase(ByRef Flash As [Structure].Char.Flash)
            Dim R As [Structure].Base = Flash
            ' Only the write command goes out, with no data string appended, and the reply is kept
            ' without a check.
            R.Sent = R.WriteCommand
            R.Received = String.Empty
            _TLayer.DoCommunication(R.Sent)
            R.Received = _TLayer.ReceivedData
            R.IsCommWrote = False
        End Sub
#End Region

#Region "#C#D"
        ''' <summary>讀取快閃記憶體狀態</summary>
        Private Sub ReadFlashMemoryStatus(ByRef Flash As [Structure].Char.Flash)
            With Flash
                .Sent = .ReadCommand
                .Received = String.Empty
                _TLayer.DoCommunication(.Sent)
                .Received = _TLayer.ReceivedData
                ' A reply counts only if its first two characters equal WriteCommand, and
                ' Flash.Set gets the rest. Mid returns a shorter string for a short reply instead
                ' of throwing. An empty or truncated reply therefore just fails the match and
                ' leaves the Flash values unchanged, while IsCommRead is still cleared.
                If Mid(.Received, 1, 2) = .WriteCommand Then
                    .Set(Flash, .Received.Substring(2))
                End If
                .IsCommRead = False
            End With
        End Sub

        ''' <summary>讀取Flash內建.</summary>
        Public Sub ReadFlash(ByRef Flash As [Structure].Char.Flash)
            With Flash
                ' Unlike ReadFlashMemoryStatus, Received is not emptied first. It keeps the
                ' previous reply until ReceivedData replaces it after the exchange.
                .Sent = .ReadCommand
                _TLayer.DoCommunication(.Sent)
                .Received = _TLayer.ReceivedData
                ' Same acceptance rule as ReadFlashMemoryStatus. Both commands complete as a Flash
                ' read.
                If Mid(.Received, 1, 2) = .WriteCommand Then
                    .Set(Flash, .Received.Substring(2))
                End If
                .IsCommRead = False
            End With
        End Sub
#End Region

#Region "#D#W"
        ''' <summary>Flash內建寫入.</summary>
        Public Sub WriteFlash(ByRef Flash As [Structure].Char.Flash)
            Dim R As [Structure].Base = Flash
            ' The write command and the data string go out as one frame. The reply is stored for
            ' callers but decides nothing here.
            R.Sent = R.WriteCommand & R.WriteString
            R.Received = String.Empty
            _TLayer.DoCommunication(R.Sent)
            R.Received = _TLayer.ReceivedData
            R.IsCommWrote = False
        End Sub
#End Region

#Region "Memory"
        ''' <summary>讀取Autotest.</summary>
        Public Function ReadAutotest(ByRef Target As [Structure].Char.Memory) As Boolean
            ' The steps run in this order. The failure flag is cleared, the request string is
            ' built, ClearCommunicationData runs, then one exchange happens. IsCommRead drops to
            ' False even when the reply is rejected, so IsReadFailed is the flag that tells
            ' success from failure. The return value is True on success, and DoCommunication uses
            ' it for failure counting only in the cases that check it.
            With Target
                Dim Result As Boolean = False
                .IsReadFailed = False
                .SetReadString()
                .ClearCommunicationData()
                _TLayer.DoCommunication(.Sent)
                .Received = _TLayer.ReceivedData
                Result = .SetReadAnswer(.Received)
                ' The first = assigns and the second compares: IsReadFailed becomes True exactly
                ' when Result is False.
                .IsReadFailed = Result = False
                .IsCommRead = False
                Return Result
            End With

        End Function

        ''' <summary>讀取EEPROM.</summary>
        Public Function ReadEeprom(ByRef Target As [Structure].Char.Memory) As Boolean
            ' Same steps as ReadAutotest, but success is returned as the negation of IsReadFailed
            ' instead of a separate Result variable. Both forms give the same value.
            With Target
                .IsReadFailed = False
                .SetReadString()
                .ClearCommunicationData()
                _TLayer.DoCommunication(.Sent)
                .Received = _TLayer.ReceivedData
                .IsReadFailed = .SetReadAnswer(.Received) = False
                .IsCommRead = False
                Return (.IsReadFailed = False)
            End With
        End Function

        ''' <summary>寫入EEPROM.</summary>
        Public Function WriteEeprom(ByRef Target As [Structure].Char.Memory) As Boolean
            ' Write helpers follow the read order, with SetWriteString and SetWriteReply in place
            ' of SetReadString and SetReadAnswer. IsWriteFailed is cleared first and then set from
            ' the reply, so afterwards it describes only this write.
            With Target
                .IsWriteFailed = False
                .SetWriteString()
                .ClearCommunicationData()
                _TLayer.DoCommunication(.Sent)
                .Received = _TLayer.ReceivedData
                .IsWriteFailed = .SetWriteReply(.Received) = False
                .IsCommWrote = False
                Return (.IsWriteFailed = False)
            End With
        End Function

        ''' <summary>讀取Option Function.</summary>
        Public Function ReadOptionFunc(ByRef Target As [Structure].Char.OptionFunc) As Boolean
            ' ReadOptionFunc and WriteOptionFunc share Data.OptionFunc when queued, so the Sent
            ' and Received in that block belong to whichever ran last.
            With Target
                .IsReadFailed = False
                .SetReadString()
                .ClearCommunicationData()
                _TLayer.DoCommunication(.Sent)
                .Received = _TLayer.ReceivedData
                .IsReadFailed = .SetReadAnswer(.Received) = False
                .IsCommRead = False
                Return (.IsReadFailed = False)
            End With
        End Function

        ''' <summary>設定Option Function.</summary>
        Public Function WriteOptionFunc(ByRef Target As [Structure].Char.OptionFunc) As Boolean
            With Target
                .IsWriteFailed = False
                .SetWriteString()
                .ClearCommunicationData()
                _TLayer.DoCommunication(.Sent)
                .Received = _TLayer.ReceivedData
                .IsWriteFailed = .SetWriteReply(.Received) = False
                .IsCommWrote = False
                Return (.IsWriteFailed = False)
            End With
        End Function

        ''' <summary>讀取共用記憶體.</summary>
        Public Function ReadSharedMemory(ByRef Target As [Structure].Char.Memory) As Boolean
            ' ReadSharedMemory takes the same Char.Memory type as ReadEeprom and ReadAutotest.
            ' DoCommunication passes each of them a different Data member.
            With Target
                .IsReadFailed = False
                .SetReadString()
                .ClearCommunicationData()
                _TLayer.DoCommunication(.Sent)
                .Received = _TLayer.ReceivedData
                .IsReadFailed = .SetReadAnswer(.Received) = False
                .IsCommRead = False
                Return (.IsReadFailed = False)
            End With
        End Function

        ''' <summary>寫入共用記憶體.</summary>
        Public Function WriteSharedMemory(ByRef Target As [Structure].Char.Memory) As Boolean
            With Target
                .IsWriteFailed = False
                .SetWriteString()
                .ClearCommunicationData()
                _TLayer.DoCommunication(.Sent)
                .Received = _TLayer.ReceivedData
                .IsWriteFailed = .SetWriteReply(.Received) = False
                .IsCommWrote = False
                Return (.IsWriteFailed = False)
            End With
        End Function

        ''' <summary>讀取Motor Driver Polling.</summary>
        Public Function ReadMdPolling(ByRef Target As [Structure].Char.MdPolling) As Boolean
            ' Public, and also run by the worker as a repeating poll. Its Boolean result is
            ' dropped on that path.
            With Target
                .IsReadFailed = False
                .SetReadString()
                .ClearCommunicationData()
                _TLayer.DoCommunication(.Sent)
                .Received = _TLayer.ReceivedData
                .IsReadFailed = .SetReadAnswer(.Received) = False
                .IsCommRead = False
                Return (.IsReadFailed = False)
            End With
        End Function

        ''' <summary>設定Motor Driver Polling.</summary>
        Public Function WriteMdPolling(ByRef Target As [Structure].Char.MdPolling) As Boolean
            ' WriteMdPolling works on the same Data.MdPolling block as the poll. A write queued
            ' while the poll repeats changes that block's Sent and Received between two poll
            ' passes.
            With Target
                .IsWriteFailed = False
                .SetWriteString()
                .ClearCommunicationData()
                _TLayer.DoCommunication(.Sent)
                .Received = _TLayer.ReceivedData
                .IsWriteFailed = .SetWriteReply(.Received) = False
                .IsCommWrote = False
                Return (.IsWriteFailed = False)
            End With
        End Function
#End Region

#Region "#$"
        ''' <summary>控制泵浦運轉.</summary>
        Public Function WritePumpOperationCommand(ByRef Target As [Structure].Char.PumpOperationCommand) As Boolean
            ' When this is called directly, the caller gets the Boolean result. Through
            ' DoCommunication the result is dropped, and only IsWriteFailed keeps the outcome.
            With Target
                .IsWriteFailed = False
                .SetWriteString()
                .ClearCommunicationData()
                _TLayer.DoCommunication(.Sent)
                .Received = _TLayer.ReceivedData
                .IsWriteFailed = .SetWriteReply(.Received) = False
                .IsCommWrote = False
                Return (.IsWriteFailed = False)
            End With
        End Function

        ''' <summary>讀取LED狀態.</summary>
        Public Function ReadLedOutput(ByRef Target As [Structure].Char.LedOutput) As Boolean
            ' ReadLedOutput fills Data.LedOutput when queued. It is a separate command from
            ' ReadLedOutputTest, which works on Data.LedOutputTest and can repeat.
            With Target
                .IsReadFailed = False
                .SetReadString()
                .ClearCommunicationData()
                _TLayer.DoCommunication(.Sent)
                .Received = _TLayer.ReceivedData
                .IsReadFailed = .SetReadAnswer(.Received) = False
                .IsCommRead = False
                Return (.IsReadFailed = False)
            End With
        End Function
#End Region

#Region "#+"
        ''' <summary>修改 Keu/K3/Kb/K2.</summary>
        Public Function WriteTest(ByRef Target As [Structure].Char.Test) As Boolean
            With Target
                ' The timeout is swapped to 300 for this exchange only and restored afterwards, so
                ' the global TimeoutComm does not apply here. Inside SendOnce with a Timeout, the
                ' 300 still wins during the exchange. The restore here puts back SendOnce's value,
                ' and SendOnce then restores the original.
                Dim t As Integer = _TLayer.TransConfig.TimeoutComm
                _TLayer.TransConfig.TimeoutComm = 300
                .IsWriteFailed = False
                .SetWriteString()
                .ClearCommunicationData()

                _TLayer.DoCommunication(.Sent)

                .Received = _TLayer.ReceivedData
                .IsWriteFailed = .SetWriteReply(.Received) = False
                .IsCommWrote = False
                _TLayer.TransConfig.TimeoutComm = t
                Return (.IsWriteFailed = False)
            End With
        End Function
#End Region

#Region "#SR"
        ''' <summary>讀取軟體/硬體版本; Flash Serial.</summary>
        Public Function ReadVersionService(ByRef Target As [Structure].Char.VersionService) As Boolean
            ' SetReadString runs before the exchange and Sent is what goes out, so the request is
            ' whatever that call leaves in Sent.
            With Target
                .IsReadFailed = False
                .SetReadString()
                .ClearCommunicationData()
                _TLayer.DoCommunication(.Sent)
                .Received = _TLayer.ReceivedData
                .IsReadFailed = .SetReadAnswer(.Received) = False
                .IsCommRead = False
                Return (.IsReadFailed = False)
            End With
        End Function
#End Region

#Region "#VR"
        ''' <summary>讀取使用者版本</summary>
        Public Function ReadVersionUser(ByRef Target As [Structure].Char.VersionUser) As Boolean
            ' Same steps as ReadVersionService, on Data.VersionUser. It runs once per queueing,
            ' with no repeat and no count.
            With Target
                .IsReadFailed = False
                .SetReadString()
                .ClearCommunicationData()
                _TLayer.DoCommunication(.Sent)
                .Received = _TLayer.ReceivedData
                .IsReadFailed = .SetReadAnswer(.Received) = False
                .IsCommRead = False
                Return (.IsReadFailed = False)
            End With
        End Function
#End Region

#Region "%E%S"
        ''' <summary>讀取Counter.</summary>
        Public Function ReadCounter(ByRef Target As [Structure].Char.Counter) As Boolean
            ' ReadCounter has no repeat check in DoCommunication, so a caller that wants fresh
            ' counters has to queue it again each time.
            With Target
                .IsReadFailed = False
                .SetReadString()
                .ClearCommunicationData()
                _TLayer.DoCommunication(.Sent)
                .Received = _TLayer.ReceivedData
                .IsReadFailed = .SetReadAnswer(.Received) = False
                .IsCommRead = False
                Return (.IsReadFailed = False)
            End With
        End Function
#End Region

#Region "%C"
        ''' <summary>讀取轉速設定值(Set Pump Speed).</summary>
        Public Function ReadSpeedSetPoint(ByRef Target As [Structure].Char.SpeedSetPoint) As Boolean
            ' ReadSpeedSetPoint and WriteSpeedSetPoint share Data.SpeedSetPoint, so Sent and
            ' Received in that block belong to whichever of the two ran last.
            With Target
                .IsReadFailed = False
                .SetReadString()
                .ClearCommunicationData()
                _TLayer.DoCommunication(.Sent)
                .Received = _TLayer.ReceivedData
                .IsReadFailed = .SetReadAnswer(.Received) = False
                .IsCommRead = False
                Return (.IsReadFailed = False)
            End With
        End Function
#End Region

#Region "#s#t"
        ''' <summary>設定轉速(Set Pump Speed).</summary>
        Public Function WriteSpeedSetPoint(ByRef Target As [Structure].Char.SpeedSetPoint) As Boolean
            With Target
                .IsWriteFailed = False
                .SetWriteString()
                .ClearCommunicationData()
                _TLayer.DoCommunication(.Sent)
                .Received = _TLayer.ReceivedData
                .IsWriteFailed = .SetWriteReply(.Received) = False
                .IsCommWrote = False
                Return (.IsWriteFailed = False)
            End With
        End Function
#End Region

#Region "#X"
        ''' <summary>讀取FR/SL/LS/STOP/RESET.</summary>
        Public Function ReadModFonctWithWarning(ByRef Target As [Structure].Char.ModFonctWithWarning) As Boolean
            ' The first of the counted reads. DoCommunication turns a True result into a reset of
            ' the failure count and False into an increment.
            With Target
                .IsReadFailed = False
                .SetReadString()
                .ClearCommunicationData()
                _TLayer.DoCommunication(.Sent)
                .Received = _TLayer.ReceivedData
                .IsReadFailed = .SetReadAnswer(.Received) = False
                .IsCommRead = False
                Return (.IsReadFailed = False)
            End With
        End Function
#End Region

#Region "#M"
        ''' <summary>讀取量測.</summary>
        Public Function ReadMeasure(ByRef Target As [Structure].Char.Measure) As Boolean
            ' ReadMeasure is uncounted, so a failed read here leaves the failed state alone.
            ' Data.Measure.IsReadFailed is where the outcome shows.
            With Target
                .IsReadFailed = False
                .SetReadString()
                .ClearCommunicationData()
                _TLayer.DoCommunication(.Sent)
                .Received = _TLayer.ReceivedData
                .IsReadFailed = .SetReadAnswer(.Received) = False
                .IsCommRead = False
                Return (.IsReadFailed = False)
            End With
        End Function
#End Region

#Region "#O"
        ''' <summary>讀取狀況.</summary>
        Public Function ReadCondition(ByRef Target As [Structure].Char.Condition) As Boolean
            With Target
                .IsReadFailed = False
                .SetReadString()
                .ClearCommunicationData()
                _TLayer.DoCommunication(.Sent)
                .Received = _TLayer.ReceivedData
                .IsReadFailed = .SetReadAnswer(.Received) = False
                .IsCommRead = False
                Return (.IsReadFailed = False)
            End With
        End Function
#End Region

#Region "#P"
        ''' <summary>讀取事件與時間.</summary>
        Public Function ReadEventsWithTime(ByRef Target As [Structure].Char.EventsWithTime) As Boolean
            ' ReadEventsWithTime and ReadEvents100WithTime are separate commands. This one is
            ' uncounted and runs once; the other is counted, can be paused and can repeat.
            With Target
                .IsReadFailed = False
                .SetReadString()
                .ClearCommunicationData()
                _TLayer.DoCommunication(.Sent)
                .Received = _TLayer.ReceivedData
                .IsReadFailed = .SetReadAnswer(.Received) = False
                .IsCommRead = False
                Return (.IsReadFailed = False)
            End With
        End Function
#End Region

#Region "#P0"
        ''' <summary>讀取18筆事件與時間.</summary>
        Public Function ReadEvents100WithTime(ByRef Target As [Structure].N0.Events100WithTime) As Boolean
            ' Returns the SetReadAnswer result itself, which DoCommunication uses for the failure
            ' count. IsReadFailed holds its opposite for readers of the block.
            With Target
                Dim Result As Boolean = False
                .IsReadFailed = False
                .SetReadString()
                .ClearCommunicationData()
                _TLayer.DoCommunication(.Sent)
                .Received = _TLayer.ReceivedData
                Result = .SetReadAnswer(.Received)
                .IsReadFailed = (Result = False)
                .IsCommRead = False
                Return Result
            End With
        End Function
#End Region

#Region "#S0"
        ''' <summary>讀取速限 (唯讀,需用 SS+-2rpm 判斷通訊是否可用,再讀值).</summary>
        Public Function ReadSpeedSetPointWithLimit(ByRef Target As [Structure].N0.SpeedSetPointWithLimit) As Boolean
            ' Counted, pausable and repeatable through DoCommunication. The Boolean result is what
            ' moves the failure count.
            With Target
                Dim Result As Boolean = False
                .IsReadFailed = False
                .SetReadString()
                .ClearCommunicationData()
                _TLayer.DoCommunication(.Sent)
                .Received = _TLayer.ReceivedData
                Result = .SetReadAnswer(.Received)
                .IsReadFailed = Result = False
                .IsCommRead = False
                Return Result
            End With
        End Function

        ''' <summary>設定速限 (唯寫,需用 #OQ判斷通訊是否可用,再寫值).</summary>
        Public Function WriteSpeedSetPointWithLimit(ByRef Target As [Structure].N0.SpeedSetPointWithLimit) As Boolean
            With Target
                Dim Result As Boolean = False
                .IsWriteFailed = False
                .SetWriteString()
                .ClearCommunicationData()
                _TLayer.DoCommunication(.Sent)
                .Received = _TLayer.ReceivedData
                Result = .SetWriteReply(.Received)
                .IsWriteFailed = Result = False
                .IsCommWrote = False
                Return Result
            End With
        End Function
#End Region

#Region "#S1"
        ''' <summary>讀取Profibus 位址.</summary>
        Public Function ReadProfibusAddress(ByRef Target As [Structure].N0.ProfibusAddress) As Boolean
            ' Public, so it can also be called directly. A direct call returns the result but does
            ' not touch _CommFailCount, which only DoCommunication updates.
            With Target
                Dim Result As Boolean = False
                .IsReadFailed = False
                .SetReadString()
                .ClearCommunicationData()
                _TLayer.DoCommunication(.Sent)
                .Received = _TLayer.ReceivedData
                Result = .SetReadAnswer(.Received)
                .IsReadFailed = Result = False
                .IsCommRead = False
                Return Result
            End With
        End Function

        ''' <summary>設定Profibus 位址.</summary>
        Public Function WriteProfibusAddress(ByRef Target As [Structure].N0.ProfibusAddress) As Boolean
            With Target
                Dim Result As Boolean = False
                .IsWriteFailed = False
                .SetWriteString()
                .ClearCommunicationData()
                _TLayer.DoCommunication(.Sent)
                .Received = _TLayer.ReceivedData
                Result = .SetWriteReply(.Received)
                .IsWriteFailed = Result = False
                .IsCommWrote = False
                Return Result
            End With
        End Function
#End Region

#Region "#S2"
        ''' <summary>讀取is using Second speed option (NO:0/YES:1).</summary>
        Public Function ReadSecondSpeedOption(ByRef Target As [Structure].N0.SecondSpeedOption) As Boolean
            ' The second-speed option read and write both check
            ' Data.SecondSpeedOption.IsCommPaused, so pausing that block stops both.
            With Target
                Dim Result As Boolean = False
                .IsReadFailed = False
                .SetReadString()
                .ClearCommunicationData()
                _TLayer.DoCommunication(.Sent)
                .Received = _TLayer.ReceivedData
                Result = .SetReadAnswer(.Received)
                .IsReadFailed = Result = False
                .IsCommRead = False
                Return Result
            End With
        End Function

        ''' <summary>設定is using Second speed option (NO:0/YES:1).</summary>
        Public Function WriteSecondSpeedOption(ByRef Target As [Structure].N0.SecondSpeedOption) As Boolean
            With Target
                Dim Result As Boolean = False
                .IsWriteFailed = False
                .SetWriteString()
                .ClearCommunicationData()
                _TLayer.DoCommunication(.Sent)
                .Received = _TLayer.ReceivedData
                Result = .SetWriteReply(.Received)
                .IsWriteFailed = Result = False
                .IsCommWrote = False
                Return Result
            End With
        End Function
#End Region

#Region "#S3"
        ''' <summary>讀取speed selection index which is used when speed option = 0 or second speed option = 1.</summary>
        Public Function ReadSecondSpeedSelect(ByRef Target As [Structure].N0.SecondSpeedIndex) As Boolean
            ' Takes the N0.SecondSpeedIndex type. DoCommunication passes it Data.SecondSpeedSelect
            ' for both the read and the write.
            With Target
                Dim Result As Boolean = False
                .IsReadFailed = False
                .SetReadString()
                .ClearCommunicationData()
                _TLayer.DoCommunication(.Sent)
                .Received = _TLayer.ReceivedData
                Result = .SetReadAnswer(.Received)
                .IsReadFailed = Result = False
                .IsCommRead = False
                Return Result
            End With
        End Function

        ''' <summary>設定speed selection index which is used when speed option = 0 or second speed option = 1.</summary>
        Public Function WriteSecondSpeedSelect(ByRef Target As [Structure].N0.SecondSpeedIndex) As Boolean
            With Target
                Dim Result As Boolean = False
                .IsWriteFailed = False
                .SetWriteString()
                .ClearCommunicationData()
                _TLayer.DoCommunication(.Sent)
                .Received = _TLayer.ReceivedData
                Result = .SetWriteReply(.Received)
                .IsWriteFailed = Result = False
                .IsCommWrote = False
                Return Result
            End With
        End Function
#End Region

#Region "#S4"
        ''' <summary>讀取Drv.Checksum[0].</summary>
        Private Function ReadChecksum0(ByRef Target As [Structure].N1.Checksum0) As Boolean
            ' Private, so it runs only through DoCommunication, either from the worker or from
            ' SendOnce.
            With Target
                Dim Result As Boolean = False
                .IsReadFailed = False
                .SetReadString()
                .ClearCommunicationData()
                _TLayer.DoCommunication(.Sent)
                .Received = _TLayer.ReceivedData
                Result = .SetReadAnswer(.Received)
                .IsReadFailed = Result = False
                .IsCommRead = False
                Return Result
            End With
        End Function

        ''' <summary>寫入Drv.Checksum[0].</summary>
        Private Function WriteChecksum0(ByRef Target As [Structure].N1.Checksum0) As Boolean
            With Target
                Dim Result As Boolean = False
                .IsWriteFailed = False
                .SetWriteString()
                .ClearCommunicationData()
                _TLayer.DoCommunication(.Sent)
                .Received = _TLayer.ReceivedData
                Result = .SetWriteReply(.Received)
                .IsWriteFailed = Result = False
                .IsCommWrote = False
                Return Result
            End With
        End Function
#End Region

#Region "#S5"
        ''' <summary>讀取Drv.Checksum[1].</summary>
        Private Function ReadChecksum1(ByRef Target As [Structure].N1.Checksum1) As Boolean
            With Target
                Dim Result As Boolean = False
                .IsReadFailed = False
                .SetReadString()
                .ClearCommunicationData()
                _TLayer.DoCommunication(.Sent)
                .Received = _TLayer.ReceivedData
                Result = .SetReadAnswer(.Received)
                .IsReadFailed = Result = False
                .IsCommRead = False
                Return Result
            End With
        End Function

        ''' <summary>寫入Drv.Checksum[1].</summary>
        Private Function WriteChecksum1(ByRef Target As [Structure].N1.Checksum1) As Boolean
            With Target
                Dim Result As Boolean = False
                .IsWriteFailed = False
                .SetWriteString()
                .ClearCommunicationData()
                _TLayer.DoCommunication(.Sent)
                .Received = _TLayer.ReceivedData
                Result = .SetWriteReply(.Received)
                .IsWriteFailed = Result = False
                .IsCommWrote = False
                Return Result
            End With
        End Function
#End Region

#Region "#/"
        ''' <summary>讀取加/減速時間(Accel/Brake).</summary>
        Private Function ReadAccelBrakeTime(ByRef Target As [Structure].N1.AccelBrakeTime) As Boolean
            ' ReadAccelBrakeTime has no write counterpart in DoCommunication. It is counted,
            ' pausable and can repeat.
            With Target
                Dim Result As Boolean = False
                .IsReadFailed = False
                .SetReadString()
                .ClearCommunicationData()
                _TLayer.DoCommunication(.Sent)
                .Received = _TLayer.ReceivedData
                Result = .SetReadAnswer(.Received)
                .IsReadFailed = Result = False
                .IsCommRead = False
                Return Result
            End With
        End Function
#End Region

#Region "#u\\&_"
        ''' <summary>讀取Id與頻率.</summary>
        Private Function ReadIdentification(ByRef Target As [Structure].N1.PumpIdentification) As Boolean
            ' ReadIdentification and WriteIdentification share Data.PumpIdentification, so pausing
            ' that block holds both on the routine queue.
            With Target
                Dim Result As Boolean = False
                .IsReadFailed = False
                .SetReadString()
                .ClearCommunicationData()
                _TLayer.DoCommunication(.Sent)
                .Received = _TLayer.ReceivedData
                Result = .SetReadAnswer(.Received)
                .IsReadFailed = Result = False
                .IsCommRead = False
                Return Result
            End With
        End Function

        ''' <summary>設定Id與頻率.</summary>
        Private Function WriteIdentification(ByRef Target As [Structure].N1.PumpIdentification) As Boolean
            With Target
                Dim Result As Boolean = False
                .IsWriteFailed = False
                .SetWriteString()
                .ClearCommunicationData()
                _TLayer.DoCommunication(.Sent)
                .Received = _TLayer.ReceivedData
                Result = .SetWriteReply(.Received)
                .IsWriteFailed = Result = False
                .IsCommWrote = False
                Return Result
            End With
        End Function
#End Region

#Region "#T0x = #L0x"
        ''' <summary>讀取Autotest status.</summary>
        Private Function ReadAutotestStatus(ByRef Target As [Structure].N1.AutotestStatus) As Boolean
            ' ReadAutotestStatus is separate from ReadAutotest. This one is counted and can
            ' repeat, while ReadAutotest runs once and is not counted.
            With Target
                Dim Result As Boolean = False
                .IsReadFailed = False
                .SetReadString()
                .ClearCommunicationData()
                _TLayer.DoCommunication(.Sent)
                .Received = _TLayer.ReceivedData
                Result = .SetReadAnswer(.Received)
                .IsReadFailed = Result = False
                .IsCommRead = False
                Return Result
            End With
        End Function
#End Region

#Region "#U\\t&_"
        ''' <summary>讀取89傳感量測.</summary>
        Private Function ReadMeasure89(ByRef Target As [Structure].N1.Measure89) As Boolean
            ' ReadMeasure89 and ReadMeasure89Threshold each check only the pause flag of their own
            ' Data member, so pausing Data.Measure89 does not hold the threshold read.
            With Target
                Dim Result As Boolean = False
                .IsReadFailed = False
                .SetReadString()
                .ClearCommunicationData()
                _TLayer.DoCommunication(.Sent)
                .Received = _TLayer.ReceivedData
                Result = .SetReadAnswer(.Received)
                .IsReadFailed = Result = False
                .IsCommRead = False
                Return Result
            End With
        End Function

        ''' <summary>讀取89傳感量測閾值.</summary>
        Private Function ReadMeasure89Threshold(ByRef Target As [Structure].N1.Measure89Threshold) As Boolean
            With Target
                Dim Result As Boolean = False
                .IsReadFailed = False
                .SetReadString()
                .ClearCommunicationData()
                _TLayer.DoCommunication(.Sent)
                .Received = _TLayer.ReceivedData
                Result = .SetReadAnswer(.Received)
                .IsReadFailed = Result = False
                .IsCommRead = False
                Return Result
            End With
        End Function
#End Region

#Region "#V"
        ''' <summary>讀取Pump Id & Frequency Table.</summary>
        Private Function ReadPumpIdTable(ByRef Target As [Structure].N1.PumpIdTable) As Boolean
            ' Counted like the other N1 reads. A table read that keeps failing while it repeats
            ' keeps the failed state set.
            With Target
                Dim Result As Boolean = False
                .IsReadFailed = False
                .SetReadString()
                .ClearCommunicationData()
                _TLayer.DoCommunication(.Sent)
                .Received = _TLayer.ReceivedData
                Result = .SetReadAnswer(.Received)
                .IsReadFailed = Result = False
                .IsCommRead = False
                Return Result
            End With
        End Function
#End Region

#Region "#X0"
        ''' <summary>讀取89Failure recorder.</summary>
        Private Function ReadFailureRecorder89(ByRef Target As [Structure].N1.FailureRecorder89) As Boolean
            With Target
                Dim Result As Boolean = False
                .IsReadFailed = False
                .SetReadString()
                .ClearCommunicationData()
                _TLayer.DoCommunication(.Sent)
                .Received = _TLayer.ReceivedData
                Result = .SetReadAnswer(.Received)
                .IsReadFailed = Result = False
                .IsCommRead = False
                Return Result
            End With
        End Function

        ''' <summary>設定89Failure recorder.</summary>
        Private Function WriteFailureRecorder89(ByRef Target As [Structure].N1.FailureRecorder89) As Boolean
            With Target
                Dim Result As Boolean = False
                .IsWriteFailed = False
                .SetWriteString()
                .ClearCommunicationData()
                _TLayer.DoCommunication(.Sent)
                .Received = _TLayer.ReceivedData
                Result = .SetWriteReply(.Received)
                .IsWriteFailed = Result = False
                .IsCommWrote = False
                Return Result
            End With
        End Function
#End Region

#Region "#1 #2 #3"
        ''' <summary>設定自動調校參數[PGxxxx IGxxxxx DG xxxxx]</summary>
        Private Sub WriteAmbTuning(ByRef AmbTuning As [Structure].N3.AmbTuning)
            Dim R As [Structure].Base = AmbTuning
            ' Only the write command is sent, with no WriteString appended, unlike WriteBootDpu
            ' and WriteHaltMode.
            R.Sent = R.WriteCommand()
            _TLayer.DoCommunication(R.Sent)
            R.Received = _TLayer.ReceivedData
            R.IsCommWrote = False
        End Sub
#End Region

#Region "#4"
        ''' <summary>設定懸浮命令</summary>
        Private Sub WriteAmbLevitate(ByRef AmbLevitate As [Structure].N3.AmbLevitate)
            ' Same frame as WriteAmbTuning: the bare write command, with the reply kept unchecked.
            Dim R As [Structure].Base = AmbLevitate
            R.Sent = R.WriteCommand()
            _TLayer.DoCommunication(R.Sent)
            R.Received = _TLayer.ReceivedData
            R.IsCommWrote = False
        End Sub
#End Region

#Region "#5"
        ''' <summary>設定緊急煞車(Ask 電機緊停后,關閉AMB)</summary>
        Private Sub WriteAmbDelevitate(ByRef AmbDelevitate As [Structure].N3.AmbDeLevitate)
            Dim R As [Structure].Base = AmbDelevitate
            R.Sent = R.WriteCommand()
            _TLayer.DoCommunication(R.Sent)
            R.Received = _TLayer.ReceivedData
            R.IsCommWrote = False
        End Sub
#End Region

#Region "#w0"
        ''' <summary>讀取Warning Config..</summary>
        Private Sub ReadWarningConfig(ByRef Target As [Structure].N7.WarningConfig)
            ' Unlike the N0 and N1 functions, these N7 and N9 helpers return nothing, so
            ' DoCommunication cannot count their failures. IsReadFailed and IsWriteFailed are the
            ' only outcomes they leave.
            With Target
                .IsReadFailed = False
                .SetReadString()
                .ClearCommunicationData()
                _TLayer.DoCommunication(.Sent)
                .Received = _TLayer.ReceivedData
                .IsReadFailed = .SetReadAnswer(.Received) = False
                .IsCommRead = False
            End With
        End Sub

        ''' <summary>設定Warning Config.</summary>
        Private Sub WriteWarningConfig(ByRef Target As [Structure].N7.WarningConfig)
            With Target
                .IsWriteFailed = False
                .SetWriteString()
                .ClearCommunicationData()
                _TLayer.DoCommunication(.Sent)
                .Received = _TLayer.ReceivedData
                .IsWriteFailed = .SetWriteReply(.Received) = False
                .IsCommWrote = False
            End With
        End Sub
#End Region

#Region "#wt"
        ''' <summary>讀取CCM interface Configuration. </summary>
        Private Sub ReadCommunicationConfig(ByRef Target As [Structure].N7.CommunicationConfig)
            ' The read and the write of the communication configuration share
            ' Data.CommunicationConfig. The Full variants below use a separate member,
            ' Data.CommunicationConfigFull.
            With Target
                .IsReadFailed = False
                .SetReadString()
                .ClearCommunicationData()
                _TLayer.DoCommunication(.Sent)
                .Received = _TLayer.ReceivedData
                .IsReadFailed = .SetReadAnswer(.Received) = False
                .IsCommRead = False
            End With
        End Sub

        ''' <summary>設定CCM interface Configuration.</summary>
        Private Sub WriteCommunicationConfig(ByRef Target As [Structure].N7.CommunicationConfig)
            With Target
                .IsWriteFailed = False
                .SetWriteString()
                .ClearCommunicationData()
                _TLayer.DoCommunication(.Sent)
                .Received = _TLayer.ReceivedData
                .IsWriteFailed = .SetWriteReply(.Received) = False
                .IsCommWrote = False
            End With
        End Sub
#End Region

#Region "#wt"
        ''' <summary>讀取CCM interface Configuration.</summary>
        Private Sub ReadCommunicationConfigFull(ByRef Target As [Structure].N7.CommunicationConfigFull)
            With Target
                .IsReadFailed = False
                .SetReadString()
                .ClearCommunicationData()
                _TLayer.DoCommunication(.Sent)
                .Received = _TLayer.ReceivedData
                .IsReadFailed = .SetReadAnswer(.Received) = False
                .IsCommRead = False
            End With
        End Sub

        ''' <summary>設定CCM interface Configuration.</summary>
        Private Sub WriteCommunicationConfigFull(ByRef Target As [Structure].N7.CommunicationConfigFull)
            With Target
                .IsWriteFailed = False
                .SetWriteString()
                .ClearCommunicationData()
                _TLayer.DoCommunication(.Sent)
                .Received = _TLayer.ReceivedData
                .IsWriteFailed = .SetWriteReply(.Received) = False
                .IsCommWrote = False
            End With
        End Sub
#End Region

#Region "#z"
        ''' <summary>設定Supervisor Loader Boot.</summary>
        Private Sub WriteSupervisorLoaderBoot(ByRef Target As [Structure].N9.SupervisorLoaderBoot)
            With Target
                .IsWriteFailed = False
                .SetWriteString()
                .ClearCommunicationData()
                _TLayer.DoCommunication(.Sent)
                .Received = _TLayer.ReceivedData
                .IsWriteFailed = (.SetWriteReply(.Received) = False)
                .IsCommWrote = False
            End With
        End Sub
#End Region

#Region "#z1"
        ''' <summary>設定Motor Driver firmware update via serial communication.</summary>
        Private Sub WriteMotorDriverFirmwareUpdate(ByRef Target As [Structure].N9.MotorDriverFirmwareUpdate)
            With Target
                .IsWriteFailed = False
                .SetWriteString()
                .ClearCommunicationData()
                _TLayer.DoCommunication(.Sent)
                .Received = _TLayer.ReceivedData
                .IsWriteFailed = .SetWriteReply(.Received) = False
                .IsCommWrote = False
            End With
        End Sub
#End Region

#Region "#z1"
        ''' <summary>設定AMB firmware update via serial communication.</summary>
        Private Sub WriteAmbFirmwareUpdate(ByRef Target As [Structure].N9.AmbFirmwareUpdate)
            With Target
                .IsWriteFailed = False
                .SetWriteString()
                .ClearCommunicationData()
                _TLayer.DoCommunication(.Sent)
                .Received = _TLayer.ReceivedData
                .IsWriteFailed = (.SetWriteReply(.Received) = False)
                .IsCommWrote = False
            End With
        End Sub
#End Region

#Region "#zt"
        ''' <summary>讀取SPI Flash.</summary>
        Private Sub ReadMemory(ByRef Target As [Structure].N9.Memory)
            ' ReadMemory and WriteMemory share Data.Memory, a different member from the
            ' Data.SharedMemory and Data.EepromMap used by the Char.Memory helpers.
            With Target
                .IsReadFailed = False
                .SetReadString()
                .ClearCommunicationData()
                _TLayer.DoCommunication(.Sent)
                .Received = _TLayer.ReceivedData
                .IsReadFailed = (.SetReadAnswer(.Received) = False)
                .IsCommRead = False
            End With
        End Sub

        ''' <summary>寫入SPI Flash.</summary>
        Private Sub WriteMemory(ByRef Target As [Structure].N9.Memory)
            With Target
                .IsWriteFailed = False
                .SetWriteString()
                .ClearCommunicationData()
                _TLayer.DoCommunication(.Sent)
                .Received = _TLayer.ReceivedData
                .IsWriteFailed = (.SetWriteReply(.Received) = False)
                .IsCommWrote = False
            End With
        End Sub
#End Region

#Region "#zx(ZJ)"
        ''' <summary>讀取 NV RAM 及不計算 Checksum.</summary>
        Private Sub ReadEepromOnly(ByRef Target As [Structure].N9.EepromWithoutChecksumCalclation)
            ' The EepromOnly helpers take Data.EepromOnly, and the EepromMemory helpers below take
            ' Data.EepromMemory. These are two separate members of different types.
            With Target
                .IsReadFailed = False
                .SetReadString()
                .ClearCommunicationData()
                _TLayer.DoCommunication(.Sent)
                .Received = _TLayer.ReceivedData
                .IsReadFailed = (.SetReadAnswer(.Received) = False)
                .IsCommRead = False
            End With
        End Sub

        ''' <summary>寫入 NV RAM 及不計算checksum.</summary>
        Private Sub WriteEepromOnly(ByRef Target As [Structure].N9.EepromWithoutChecksumCalclation)
            With Target
                .IsWriteFailed = False
                .SetWriteString()
                .ClearCommunicationData()
                _TLayer.DoCommunication(.Sent)
                .Received = _TLayer.ReceivedData
                .IsWriteFailed = (.SetWriteReply(.Received) = False)
                .IsCommWrote = False
            End With
        End Sub
#End Region

#Region "#zxc"
        ''' <summary>讀取 NV Ram 計算 checksum.</summary>
        Private Sub ReadEepromMemory(ByRef Target As [Structure].N9.EepromWithChecksumCalclation)
            With Target
                .IsReadFailed = False
                .SetReadString()
                .ClearCommunicationData()
                _TLayer.DoCommunication(.Sent)
                .Received = _TLayer.ReceivedData
                .IsReadFailed = (.SetReadAnswer(.Received) = False)
                .IsCommRead = False
            End With
        End Sub

        ''' <summary>寫入 NV Ram 計算 checksum.</summary>
        Private Sub WriteEepromMemory(ByRef Target As [Structure].N9.EepromWithChecksumCalclation)
            With Target
                .IsWriteFailed = False
                .SetWriteString()
                .ClearCommunicationData()
                _TLayer.DoCommunication(.Sent)
                .Received = _TLayer.ReceivedData
                .IsWriteFailed = (.SetWriteReply(.Received) = False)
                .IsCommWrote = False
            End With
        End Sub
#End Region

#Region "#c0"
        ''' <summary>設定 Baud Rate.</summary>
        Private Sub WriteBaudRateChange(ByRef Target As [Structure].N9.BaudRateChange)
            With Target
                .IsWriteFailed = False
                .SetWriteString()
                .ClearCommunicationData()
                _TLayer.DoCommunication(.Sent)
                .Received = _TLayer.ReceivedData
                .IsWriteFailed = (.SetWriteReply(.Received) = False)
                .IsCommWrote = False
            End With
        End Sub
#End Region

#Region "#c1"
        ''' <summary>讀取Operation Input Port.</summary>
        Private Sub ReadOperationInputPort(ByRef Target As [Structure].N9.OperationInputPort)
            ' ReadOperationInputPort and WriteOperationInputPort share Data.OperationInputPort.
            ' Neither repeats or is counted.
            With Target
                .IsReadFailed = False
                .SetReadString()
                .ClearCommunicationData()
                _TLayer.DoCommunication(.Sent)
                .Received = _TLayer.ReceivedData
                .IsReadFailed = (.SetReadAnswer(.Received) = False)
                .IsCommRead = False
            End With
        End Sub

        ''' <summary>設定Operation Input Port.</summary>
        Private Sub WriteOperationInputPort(ByRef Target As [Structure].N9.OperationInputPort)
            With Target
                .IsWriteFailed = False
                .SetWriteString()
                .ClearCommunicationData()
                _TLayer.DoCommunication(.Sent)
                .Received = _TLayer.ReceivedData
                .IsWriteFailed = (.SetWriteReply(.Received) = False)
                .IsCommWrote = False
            End With
        End Sub
#End Region

#Region "#c2"
        ''' <summary>讀取LED output test mode, write on enter test mode.</summary>
        Private Sub ReadLedOutputTest(ByRef Target As [Structure].N9.LedOutputTest)
            ' When queued, the LED output test read can repeat, while the matching write runs once
            ' per queueing.
            With Target
                .IsReadFailed = False
                .SetReadString()
                .ClearCommunicationData()
                _TLayer.DoCommunication(.Sent)
                .Received = _TLayer.ReceivedData
                .IsReadFailed = (.SetReadAnswer(.Received) = False)
                .IsCommRead = False
            End With
        End Sub

        ''' <summary>設定LED output test mode, write on enter test mode.</summary>
        Private Sub WriteLedOutputTest(ByRef Target As [Structure].N9.LedOutputTest)
            With Target
                .IsWriteFailed = False
                .SetWriteString()
                .ClearCommunicationData()
                _TLayer.DoCommunication(.Sent)
                .Received = _TLayer.ReceivedData
                .IsWriteFailed = (.SetWriteReply(.Received) = False)
                .IsCommWrote = False
            End With
        End Sub
#End Region

#Region "#c3"
        ''' <summary>讀取Remote input test mode, read for input drop to confirm test.</summary>
        Private Sub ReadRemoteInputTest(ByRef Target As [Structure].N9.RemoteInputTest)
            ' ReadRemoteInputTest has no write counterpart in DoCommunication. It repeats while
            ' its block's IsCommRepeated is True, with no pause check.
            With Target
                .IsReadFailed = False
                .SetReadString()
                .ClearCommunicationData()
                _TLayer.DoCommunication(.Sent)
                .Received = _TLayer.ReceivedData
                .IsReadFailed = (.SetReadAnswer(.Received) = False)
                .IsCommRead = False
            End With
        End Sub
#End Region

#Region "#c4"
        ''' <summary>讀取Remote output test mode, no need to read.</summary>
        Private Sub ReadRemoteOutputTest(ByRef Target As [Structure].N9.RemoteOutputTest)
            ' Unlike ReadRemoteInputTest, this read is skipped when its block is paused. Both can
            ' repeat.
            With Target
                .IsReadFailed = False
                .SetReadString()
                .ClearCommunicationData()
                _TLayer.DoCommunication(.Sent)
                .Received = _TLayer.ReceivedData
                .IsReadFailed = (.SetReadAnswer(.Received) = False)
                .IsCommRead = False
            End With
        End Sub

        ''' <summary>設定Remote output test mode, no need to read.</summary>
        Private Sub WriteRemoteOutputTest(ByRef Target As [Structure].N9.RemoteOutputTest)
            With Target
                .IsWriteFailed = False
                .SetWriteString()
                .ClearCommunicationData()
                _TLayer.DoCommunication(.Sent)
                .Received = _TLayer.ReceivedData
                .IsWriteFailed = .SetWriteReply(.Received) = False
                .IsCommWrote = False
            End With
        End Sub
#End Region

#Region "#c5"
        ''' <summary>讀取Option input test mode. write to enter test mode.</summary>
        Private Sub ReadOptionInputTest(ByRef Target As [Structure].N9.OptionInputTest)
            ' ReadOptionInputTest has no write counterpart in DoCommunication. It follows the same
            ' pause and repeat rules as ReadRemoteOutputTest.
            With Target
                .IsReadFailed = False
                .SetReadString()
                .ClearCommunicationData()
                _TLayer.DoCommunication(.Sent)
                .Received = _TLayer.ReceivedData
                .IsReadFailed = (.SetReadAnswer(.Received) = False)
                .IsCommRead = False
            End With
        End Sub
#End Region

#Region "#c6"
        ''' <summary>讀取Service Key.</summary>
        Public Sub ReadServiceKey(ByRef Target As [Structure].N9.ServiceKey)
            ' A direct call raises no completion event. Only the worker and SendOnce go on to
            ' RaiseEventCommunicationCompleted after running a command.
            With Target
                .IsReadFailed = False
                .SetReadString()
                .ClearCommunicationData()
                _TLayer.DoCommunication(.Sent)
                .Received = _TLayer.ReceivedData
                .IsReadFailed = (.SetReadAnswer(.Received) = False)
                .IsCommRead = False
            End With
        End Sub

        ''' <summary>設定Service Key.</summary>
        Public Sub WriteServiceKey(ByRef Target As [Structure].N9.ServiceKey)
            With Target
                .IsWriteFailed = False
                .SetWriteString()
                .ClearCommunicationData()
                _TLayer.DoCommunication(.Sent)
                .Received = _TLayer.ReceivedData

                .IsWriteFailed = (.SetWriteReply(.Received) = False)
                .IsCommWrote = False
            End With
        End Sub
#End Region

#Region "#c7(TL)"
        ''' <summary>設定Halt Mode.</summary>
        Private Sub WriteHaltMode(ByRef HaltMode As [Structure].N9.HaltMode)
            Dim R As [Structure].Base = HaltMode
            ' The command and its data string go out as one frame, and the reply is stored without
            ' being checked.
            R.Sent = R.WriteCommand & R.WriteString
            _TLayer.DoCommunication(R.Sent)
            R.Received = _TLayer.ReceivedData
            R.IsCommWrote = False
        End Sub
#End Region

#Region "@A## + EchoBack Handle"
        ''' <summary>設定EchoBack.</summary>
        Private Sub WriteAmbHandleEchoBack(ByRef Target As [Structure].AmbHandle.EchoBack)
            With Target
                ' The frame is " @A", the handle, a fixed zero field, then the data. The EchoBack
                ' zero field is two characters, where the other handle writes use six. Changing
                ' either length shifts where the data lands in the frame.
                .Sent = " @A" & .WriteHandle & "00" & .WriteData
                _TLayer.DoCommunication(.Sent)
                .Received = _TLayer.ReceivedData
                ' The five-character check is " @A" plus the handle, so only a handle of exactly
                ' two characters can ever match. Set receives the reply from the handle onward.
                ' For example, a reply " @AH1ABCD" passes "H1ABCD". A reply that does not match
                ' leaves the block's values as they were.
                If Mid(.Received, 1, 5) = " @A" & .WriteHandle Then
                    .Set(.Received.Substring(3))
                End If
                .IsCommWrote = False
            End With
        End Sub

        ''' <summary>
        ''' This performs no exchange. It parses whatever _TLayer.ReceivedData already holds, so the
        ''' exchange for this Sent must be finished before the call.
        ''' </summary>
        Private Sub Comm_SckWriteAmbHandleEchoBack(ByRef EchoBack As [Structure].AmbHandle.EchoBack)
            With EchoBack
                .Sent = " @A" & .WriteHandle & "00" & .WriteData
                .Received = _TLayer.ReceivedData

                If Mid(.Received, 1, 5) = " @A" & .WriteHandle Then
                    .Set(.Received.Substring(3))
                End If
                .IsCommWrote = False
            End With
        End Sub

        ''' <summary>讀取EchoBack.</summary>
        Private Sub ReadAmbHandleEchoBack(ByRef Target As [Structure].AmbHandle.EchoBack)
            With Target
                ' IsCommRead is held True for the duration of the exchange only here. The other
                ' AmbHandle reads just clear it afterwards.
                .IsCommRead = True
                .Sent = " @A" & .ReadHandle
                _TLayer.DoCommunication(.Sent)
                .Received = _TLayer.ReceivedData
                If Mid(.Received, 1, 5) = " @A" & .ReadHandle Then
                    .Set(.Received.Substring(3))
                End If
                .IsCommRead = False
            End With
        End Sub

        ''' <summary>
        ''' Parses the reply already held by the transmission layer, with no exchange. Unlike
        ''' ReadAmbHandleEchoBack, it never sets IsCommRead True.
        ''' </summary>
        Private Sub Comm_SckReadAmbHandleEchoBack(ByRef EchoBack As [Structure].AmbHandle.EchoBack)
            With EchoBack
                .Sent = " @A" & .ReadHandle
                .Received = _TLayer.ReceivedData
                If Mid(.Received, 1, 5) = " @A" & .ReadHandle Then
                    .Set(.Received.Substring(3))
                End If
                .IsCommRead = False
            End With
        End Sub
#End Region

#Region "@A## + Position Handle"
        ''' <summary>設定目標位置.</summary>
        Private Sub WriteAmbHandlePosision(ByRef Position As [Structure].AmbHandle.Position)
            With Position
                ' Set gets the reply from its fourth character on, after " @A". A reply that does
                ' not start with " @A" and the write handle changes only Received.
                .Sent = " @A" & .WriteHandle & "000000" & .WriteData
                _TLayer.DoCommunication(.Sent)
                .Received = _TLayer.ReceivedData
                If Mid(.Received, 1, 5) = " @A" & .WriteHandle Then
                    .Set(.Received.Substring(3))
                End If
                .IsCommWrote = False
            End With
        End Sub

        Private Sub Comm_SckWriteAmbHandlePosision(ByRef Position As [Structure].AmbHandle.Position)
            With Position
                .Sent = " @A" & .WriteHandle & "000000" & .WriteData
                .Received = _TLayer.ReceivedData
                If Mid(.Received, 1, 5) = " @A" & .WriteHandle Then
                    .Set(.Received.Substring(3))
                End If
                .IsCommWrote = False
            End With
        End Sub

        ''' <summary>讀取目標位置.</summary>
        Private Sub ReadAmbHandlePosision(ByRef Position As [Structure].AmbHandle.Position)
            With Position
                ' A read sends only " @A" and the read handle, with no zero field and no data.
                .Sent = " @A" & .ReadHandle
                _TLayer.DoCommunication(.Sent)
                .Received = _TLayer.ReceivedData
                If Mid(.Received, 1, 5) = " @A" & .ReadHandle Then
                    .Set(.Received.Substring(3))
                End If
                .IsCommRead = False
            End With
        End Sub

        ''' <summary>
        ''' Parses only. IsCommRead is cleared whether or not the held reply matched the read
        ''' handle.
        ''' </summary>
        Private Sub Comm_SckReadAmbHandlePosision(ByRef Position As [Structure].AmbHandle.Position)
            With Position
                .Sent = " @A" & .ReadHandle
                .Received = _TLayer.ReceivedData
                If Mid(.Received, 1, 5) = " @A" & .ReadHandle Then
                    .Set(.Received.Substring(3))
                End If
                .IsCommRead = False
            End With
        End Sub
#End Region

#Region "@A## + Current Handle"
        ''' <summary>設定目標電流.</summary>
        Private Sub WriteAmbHandleCurrent(ByRef Current As [Structure].AmbHandle.Current)
            With Current
                .Sent = " @A" & .WriteHandle & "000000" & .WriteData
                _TLayer.DoCommunication(.Sent)
                .Received = _TLayer.ReceivedData
                If Mid(.Received, 1, 5) = " @A" & .WriteHandle Then
                    .Set(.Received.Substring(3))
                End If
                .IsCommWrote = False
            End With
        End Sub

        Private Sub Comm_SckWriteAmbHandleCurrent(ByRef Current As [Structure].AmbHandle.Current)
            With Current
                .Sent = " @A" & .WriteHandle & "000000" & .WriteData
                .Received = _TLayer.ReceivedData
                If Mid(.Received, 1, 5) = " @A" & .WriteHandle Then
                    .Set(.Received.Substring(3))
                End If
                .IsCommWrote = False
            End With
        End Sub

        ''' <summary>讀取目標電流.</summary>
        Private Sub ReadAmbHandleCurrent(ByRef Current As [Structure].AmbHandle.Current)
            With Current
                .Sent = " @A" & .ReadHandle
                _TLayer.DoCommunication(.Sent)
                .Received = _TLayer.ReceivedData
                If Mid(.Received, 1, 5) = " @A" & .ReadHandle Then
                    .Set(.Received.Substring(3))
                End If
                .IsCommRead = False
            End With
        End Sub

        Private Sub Comm_SckReadAmbHandleCurrent(ByRef Current As [Structure].AmbHandle.Current)
            With Current
                .Sent = " @A" & .ReadHandle
                .Received = _TLayer.ReceivedData
                If Mid(.Received, 1, 5) = " @A" & .ReadHandle Then
                    .Set(.Received.Substring(3))
                End If
                .IsCommRead = False
            End With
        End Sub
#End Region

#Region "Comm Handel"
        Private Sub Comm_ComWriteAmbHandleScale(ByRef Scale As [Structure].AmbHandle.Scale)
            With Scale
                ' The scale write sends only the handle, with no zero field and no data.
                .Sent = " @A" & .WriteHandle
                _TLayer.DoCommunication(.Sent)
                .Received = _TLayer.ReceivedData
                If Mid(.Received, 1, 5) = " @A" & .WriteHandle Then
                    .Set(.Received.Substring(3))
                End If
                .IsCommWrote = False
            End With
        End Sub

        Private Sub Comm_SckWriteAmbHandleScale(ByRef Scale As [Structure].AmbHandle.Scale)
            With Scale
                .Sent = " @A" & .WriteHandle
                .Received = _TLayer.ReceivedData
                If Mid(.Received, 1, 5) = " @A" & .WriteHandle Then
                    .Set(.Received.Substring(3))
                End If
                .IsCommWrote = False
            End With
        End Sub

        Private Sub ReadAmbHandleScale(ByRef Scale As [Structure].AmbHandle.Scale)
            With Scale
                .Sent = " @A" & .ReadHandle
                _TLayer.DoCommunication(.Sent)
                .Received = _TLayer.ReceivedData
                If Mid(.Received, 1, 5) = " @A" & .ReadHandle Then
                    .Set(.Received.Substring(3))
                End If
                .IsCommRead = False
            End With
        End Sub

        Private Sub Comm_SckReadAmbHandleScale(ByRef Scale As [Structure].AmbHandle.Scale)
            With Scale
                .Sent = " @A" & .ReadHandle
                .Received = _TLayer.ReceivedData
                If Mid(.Received, 1, 5) = " @A" & .ReadHandle Then
                    .Set(.Received.Substring(3))
                End If
                .IsCommRead = False
            End With
        End Sub

        Private Sub ReadAmbHandleIdentification(ByRef Identification As [Structure].AmbHandle.Identification)
            With Identification
                ' The parameter goes out as upper-case hex, padded to four digits. For example,
                ' ReadParameter 26 gives "1A", padded to "001A". PadLeft never truncates, so
                ' values above FFFF hex, or negative ones, give more than four digits and lengthen
                ' the frame.
                .Sent = " @A" & .ReadHandle & "000000" & Hex(.ReadParameter).ToUpper.PadLeft(4, "0"c)
                _TLayer.DoCommunication(.Sent)
                .Received = _TLayer.ReceivedData
                If Mid(.Received, 1, 5) = " @A" & .ReadHandle Then
                    .Set(.Received.Substring(3))
                End If
                .IsCommRead = False
            End With
        End Sub
#End Region

#Region "Data指令"
        ''' <summary>
        ''' ReadAmbHandleData has no repeat check in DoCommunication, unlike the EchoBack, Position
        ''' and Current reads.
        ''' </summary>
        Private Sub ReadAmbHandleData(ByRef Data As [Structure].AmbHandle.Data)
            With Data
                .Sent = " @A" & .ReadHandle
                _TLayer.DoCommunication(.Sent)
                .Received = _TLayer.ReceivedData
                If Mid(.Received, 1, 5) = " @A" & .ReadHandle Then
                    .Set(.Received.Substring(3))
                End If
                .IsCommRead = False
            End With
        End Sub

        Private Sub WriteAmbHandleData(ByRef Data As [Structure].AmbHandle.Data)
            With Data
                .Sent = " @A" & .WriteHandle & "000000" & .WriteData
                _TLayer.DoCommunication(.Sent)
                .Received = _TLayer.ReceivedData
                If Mid(.Received, 1, 5) = " @A" & .ReadHandle Then
                    .Set(.Received.Substring(3))
                End If
                .IsCommWrote = False
            End With
        End Sub

        ''' <summary>
        ''' This is a write on the ReadDataSetting block. It completes through that block's
        ''' EventWritingProcessCompleted.
        ''' </summary>
        Private Sub WriteAmbHandleReadDataSetting(ByRef DataSetting As [Structure].AmbHandle.ReadDataSetting)
            With DataSetting
                .Sent = " @A" & .WriteHandle & "000000" & .WriteData
                _TLayer.DoCommunication(.Sent)
                .Received = _TLayer.ReceivedData
                If Mid(.Received, 1, 5) = " @A" & .WriteHandle Then
                    .Set(.Received.Substring(3))
                End If
                .IsCommWrote = False
            End With
        End Sub

        Private Sub WriteAmbHandleWriteDataSetting(ByRef DataSetting As [Structure].AmbHandle.WriteDataSetting)
            With DataSetting
                .Sent = " @A" & .WriteHandle & "000000" & .WriteData
                _TLayer.DoCommunication(.Sent)
                .Received = _TLayer.ReceivedData
                If Mid(.Received, 1, 5) = " @A" & .WriteHandle Then
                    .Set(.Received.Substring(3))
                End If
                .IsCommWrote = False
            End With
        End Sub

        ''' <summary>
        ''' Serves the WriteAmbHandleScopeSetting code and writes Data.AmbHandle.ScopeSetting, the
        ''' same member that ReadAmbHandleScopeSetting fills.
        ''' </summary>
        Private Sub WriteAmbHandleScope(ByRef Scope As [Structure].AmbHandle.ScopeSetting)
            With Scope
                .Sent = " @A" & .WriteHandle & "000000" & .WriteData
                _TLayer.DoCommunication(.Sent)
                .Received = _TLayer.ReceivedData
                If Mid(.Received, 1, 5) = " @A" & .WriteHandle Then
                    .Set(.Received.Substring(3))
                End If
                .IsCommWrote = False
            End With
        End Sub

        Private Sub Comm_SckWriteAmbHandleScope(ByRef Scope As [Structure].AmbHandle.ScopeSetting)
            With Scope
                .Sent = " @A" & .WriteHandle & "000000" & .WriteData
                .Received = _TLayer.ReceivedData
                If Mid(.Received, 1, 5) = " @A" & .WriteHandle Then
                    .Set(.Received.Substring(3))
                End If
                .IsCommWrote = False
            End With
        End Sub

        Private Sub ReadAmbHandleScopeSetting(ByRef Scope As [Structure].AmbHandle.ScopeSetting)
            With Scope
                .Sent = " @A" & .ReadHandle
                _TLayer.DoCommunication(.Sent)
                .Received = _TLayer.ReceivedData
                If Mid(.Received, 1, 5) = " @A" & .ReadHandle Then
                    .Set(.Received.Substring(3))
                End If
                .IsCommRead = False
            End With
        End Sub

        Private Sub Comm_SckReadAmbHandleScopeSetting(ByRef Scope As [Structure].AmbHandle.ScopeSetting)
            With Scope
                .Sent = " @A" & .ReadHandle
                .Received = _TLayer.ReceivedData
                If Mid(.Received, 1, 5) = " @A" & .ReadHandle Then
                    .Set(.Received.Substring(3))
                End If
                .IsCommRead = False
            End With
        End Sub
#End Region

#Region "調校指令"
        ''' <summary>
        ''' Tuning uses the six-zero write frame, like Position and Current, and its reply is parsed
        ''' with the same prefix rule.
        ''' </summary>
        Private Sub WriteAmbHandleTuning(ByRef Tuning As [Structure].AmbHandle.Tuning)
            With Tuning
                .Sent = " @A" & .WriteHandle & "000000" & .WriteData
                _TLayer.DoCommunication(.Sent)
                .Received = _TLayer.ReceivedData
                If Mid(.Received, 1, 5) = " @A" & .WriteHandle Then
                    .Set(.Received.Substring(3))
                End If
                .IsCommWrote = False
            End With
        End Sub

        Private Sub Comm_SckWriteAmbHandleTuning(ByRef Tuning As [Structure].AmbHandle.Tuning)
            With Tuning
                .Sent = " @A" & .WriteHandle & "000000" & .WriteData
                .Received = _TLayer.ReceivedData
                If Mid(.Received, 1, 5) = " @A" & .WriteHandle Then
                    .Set(.Received.Substring(3))
                End If
                .IsCommWrote = False
            End With
        End Sub

        Private Sub ReadAmbHandleTuning(ByRef Tuning As [Structure].AmbHandle.Tuning)
            With Tuning
                .Sent = " @A" & .ReadHandle
                _TLayer.DoCommunication(.Sent)
                .Received = _TLayer.ReceivedData
                If Mid(.Received, 1, 5) = " @A" & .ReadHandle Then
                    .Set(.Received.Substring(3))
                End If
                .IsCommRead = False
            End With
        End Sub

        Private Sub Comm_SckReadAmbHandleTuning(ByRef Tuning As [Structure].AmbHandle.Tuning)
            With Tuning
                .Sent = " @A" & .ReadHandle
                .Received = _TLayer.ReceivedData
                If Mid(.Received, 1, 5) = " @A" & .ReadHandle Then
                    .Set(.Received.Substring(3))
                End If
                .IsCommRead = False
            End With
        End Sub
#End Region

#Region "Testbox"
        Private Sub WriteAmbHandleTestbox(ByRef Testbox As [Structure].AmbHandle.TestBox)
            With Testbox
                .Sent = " @A" & .WriteHandle & "000000" & .WriteData
                _TLayer.DoCommunication(.Sent)
                .Received = _TLayer.ReceivedData
                If Mid(.Received, 1, 5) = " @A" & .WriteHandle Then
                    .Set(.Received.Substring(3))
                End If
                .IsCommWrote = False
            End With
        End Sub

        Private Sub Comm_SckWriteAmbHandleTestbox(ByRef Testbox As [Structure].AmbHandle.TestBox)
            With Testbox
                .Sent = " @A" & .WriteHandle & "000000" & .WriteData
                .Received = _TLayer.ReceivedData
                If Mid(.Received, 1, 5) = " @A" & .WriteHandle Then
                    .Set(.Received.Substring(3))
                End If
                .IsCommWrote = False
            End With
        End Sub

        Private Sub ReadAmbHandleTestbox(ByRef Testbox As [Structure].AmbHandle.TestBox)
            With Testbox
                .Sent = " @A" & .ReadHandle
                _TLayer.DoCommunication(.Sent)
                .Received = _TLayer.ReceivedData
                If Mid(.Received, 1, 5) = " @A" & .ReadHandle Then
                    .Set(.Received.Substring(3))
                End If
                .IsCommRead = False
            End With
        End Sub

        Private Sub Comm_SckReadAmbHandleTestbox(ByRef Testbox As [Structure].AmbHandle.TestBox)
            With Testbox
                .Sent = " @A" & .ReadHandle
                .Received = _TLayer.ReceivedData
                If Mid(.Received, 1, 5) = " @A" & .ReadHandle Then
                    .Set(.Received.Substring(3))
                End If
                .IsCommRead = False
            End With
        End Sub
#End Region

#Region "TestCurrent"
        Private Sub WriteAmbHandleTestCurrent(ByRef TestCurrent As [Structure].AmbHandle.TestCurrent)
            With TestCurrent
                .Sent = " @A" & .WriteHandle & "000000" & .WriteData
                _TLayer.DoCommunication(.Sent)
                .Received = _TLayer.ReceivedData
                If Mid(.Received, 1, 5) = " @A" & .WriteHandle Then
                    .Set(.Received.Substring(3))
                End If
                .IsCommWrote = False
            End With
        End Sub

        Private Sub Comm_SckWriteAmbHandleTestCurrent(ByRef TestCurrent As [Structure].AmbHandle.TestCurrent)
            With TestCurrent
                .Sent = " @A" & .WriteHandle & "000000" & .WriteData
                .Received = _TLayer.ReceivedData
                If Mid(.Received, 1, 5) = " @A" & .WriteHandle Then
                    .Set(.Received.Substring(3))
                End If
                .IsCommWrote = False
            End With
        End Sub

        Private Sub ReadAmbHandleTestCurrent(ByRef TestCurrent As [Structure].AmbHandle.TestCurrent)
            With TestCurrent
                .Sent = " @A" & .ReadHandle
                _TLayer.DoCommunication(.Sent)
                .Received = _TLayer.ReceivedData
                If Mid(.Received, 1, 5) = " @A" & .ReadHandle Then
                    .Set(.Received.Substring(3))
                End If
                .IsCommRead = False
            End With
        End Sub

        Private Sub Comm_SckReadAmbHandleTestCurrent(ByRef TestCurrent As [Structure].AmbHandle.TestCurrent)
            With TestCurrent
                .Sent = " @A" & .ReadHandle
                .Received = _TLayer.ReceivedData
                If Mid(.Received, 1, 5) = " @A" & .ReadHandle Then
                    .Set(.Received.Substring(3))
                End If
                .IsCommRead = False
            End With
        End Sub
#End Region
#End Region

        ''' <summary>
        ''' Stored in the transmission layer. Setting it True makes the waits in Start, Pause and
        ''' Sleep return False. PortOpen and Start clear it.
        ''' </summary>
        Public Property IsAborted() As Boolean
            Get
                Return _TLayer.IsAborted
            End Get
            Set(ByVal value As Boolean)
                _TLayer.IsAborted = value
            End Set
        End Property

        ''' <summary>
        ''' Pause sets this True. Nothing in this class sets it back to False, and the worker loop
        ''' does not read it.
        ''' </summary>
        Public Property IsPaused() As Boolean
            Get
                Return _IsPaused
            End Get
            Set(ByVal value As Boolean)
                _IsPaused = value
            End Set
        End Property

        ''' <summary>
        ''' Start and Stop read this property, and Pause and Resume read the same stored flag
        ''' directly. If it changes while running, the next close or reopen uses the other
        ''' transport.
        ''' </summary>
        Public Property IsSocketLinked() As Boolean
            Get
                Return _TLayer.IsSocketLinked
            End Get
            Set(ByVal value As Boolean)
                _TLayer.IsSocketLinked = value
            End Set
        End Property

#Region "CommPort Parameter"
        Public Property PortName() As String
            Get
                ' Forwards to the serial port object in the transmission layer and keeps no copy
                ' here, so the value always reads back from that object.
                Return _TLayer.SerialPort.PortName
            End Get
            Set(ByVal value As String)
                _TLayer.SerialPort.PortName = value
            End Set
        End Property

        Public Property BaudRate() As Integer
            Get
                Return _TLayer.SerialPort.BaudRate
            End Get
            Set(ByVal value As Integer)
                _TLayer.SerialPort.BaudRate = value
            End Set
        End Property

        Public Property DataBits() As Integer
            Get
                Return _TLayer.SerialPort.DataBits
            End Get
            Set(ByVal value As Integer)
                _TLayer.SerialPort.DataBits = value
            End Set
        End Property

        Public Property StopBits() As System.IO.Ports.StopBits
            Get
                Return _TLayer.SerialPort.StopBits
            End Get
            Set(ByVal value As System.IO.Ports.StopBits)
                _TLayer.SerialPort.StopBits = value
            End Set
        End Property

        Public Property Parity() As System.IO.Ports.Parity
            Get
                Return _TLayer.SerialPort.Parity
            End Get
            Set(ByVal value As System.IO.Ports.Parity)
                _TLayer.SerialPort.Parity = value
            End Set
        End Property
#End Region

#Region "Socket Parameter"
        Public Property IpAddress() As String
            Get
                Return _TLayer.Socket.IpAddress
            End Get
            Set(ByVal value As String)
                _TLayer.Socket.IpAddress = value
            End Set
        End Property

        Public Property IpPort() As Integer
            Get
                Return _TLayer.Socket.IpPort
            End Get
            Set(ByVal value As Integer)
                _TLayer.Socket.IpPort = value
            End Set
        End Property
#End Region

#Region "ReadAfterWrite"
        ''' <summary>
        ''' Start overwrites this with its PumpAddress argument, so a value set here before Start
        ''' does not survive it.
        ''' </summary>
        Public Property RS485ID() As Integer
            Get
                Return _TLayer.RS485ID
            End Get
            Set(ByVal value As Integer)
                _TLayer.RS485ID = value
            End Set
        End Property

        ''' <summary>
        ''' The worker's failure path and Pause set this False. Nothing in this class sets it True,
        ''' so callers own the True state. IsAppLinked follows the same rule.
        ''' </summary>
        Public Property IsLoaderLinked() As Boolean
            Get
                Return _IsLoaderLinked
            End Get
            Set(ByVal value As Boolean)
                _IsLoaderLinked = value
            End Set
        End Property

        Public Property IsAppLinked() As Boolean
            Get
                Return _IsAppLinked
            End Get
            Set(ByVal value As Boolean)
                _IsAppLinked = value
            End Set
        End Property

        Public Property TryTimes() As Integer
            Get
                ' TryTimes sits in the same TransConfig as TimeoutComm and DelayCommand, the
                ' values that WriteTest, SendOnce and the worker loop read or swap.
                Return _TLayer.TransConfig.TryTimes
            End Get
            Set(ByVal value As Integer)
                _TLayer.TransConfig.TryTimes = value
            End Set
        End Property
#End Region

        Public ReadOnly Property IsCommFailed() As Boolean
            Get
                ' Reflects only what the worker loop decided. SendOnce changes the count but never
                ' this flag.
                Return _IsCommFailed
            End Get
        End Property
        Public ReadOnly Property IsTimeout() As Boolean
            Get
                Return _IsNoComm
            End Get
        End Property

        ''' <summary>
        ''' Stays at 0 or 1 under the worker loop. SendOnce skips the clamp, so direct calls can
        ''' push it higher until the next success.
        ''' </summary>
        Public ReadOnly Property CommFailCount() As Integer
            Get
                Return _CommFailCount
            End Get
        End Property

        ''' <summary>
        ''' Only PortOpen and PortClose write this. Communication failures during a run leave it
        ''' unchanged.
        ''' </summary>
        Public ReadOnly Property FailureMessage() As String
            Get
                Return _FailMsg
            End Get
        End Property

        Public ReadOnly Property TransmissionInformation() As String
            Get
                Return _TLayer.TransmissionInformation
            End Get
        End Property

        ''' <summary>設定通訊參數.</summary>
        Public Sub Initialize()
            ' Only forwards to the transmission layer. The constructor calls it once, and what a
            ' later call resets is decided by _TLayer.Initialize.
            _TLayer.Initialize()
        End Sub

        ''' <summary>
        ''' The abort flag and the last failure message are cleared first, so any message seen
        ''' afterwards belongs to this call. On the serial path, a message is kept only when the
        ''' failure did not come with an abort. The socket path returns the Open result and records
        ''' no message.
        ''' </summary>
        Public Function PortOpen(Optional ByVal IsSocketLinked As Boolean = False) As Boolean
            _TLayer.IsAborted = False
            _FailMsg = String.Empty

            If IsSocketLinked Then
                ' Socket.Open receives Nothing and -1 as its arguments, and its result is returned
                ' unchanged.
                Return _TLayer.Socket.Open(Nothing, -1)
            Else
                If _TLayer.SerialPort.Open = False Then
                    If _TLayer.IsAborted = False Then _FailMsg = _TLayer.SerialPort.Message
                    Return False
                End If
            End If
            Return True
        End Function

        ''' <summary>
        ''' IsAborted is set True here and stays True afterwards. PortOpen, Start or the IsAborted
        ''' setter clears it.
        ''' </summary>
        Public Function PortClose(Optional ByVal IsSocketLinked As Boolean = False) As Boolean
            IsAborted = True
            If IsSocketLinked Then
                Return _TLayer.Socket.Close()
            Else
                If _TLayer.SerialPort.Close = False Then
                    ' IsAborted was set True above, so this check passes only if the flag was
                    ' cleared during Close. A failed serial close therefore usually leaves
                    ' _FailMsg as it was.
                    If _TLayer.IsAborted = False Then _FailMsg = _TLayer.SerialPort.Message
                    Return False
                End If
            End If
            Return True
        End Function


        ''' <summary>
        ''' Runs the command on the calling thread, outside both queues, and raises its completion
        ''' event there before returning. Counted commands still change _CommFailCount. However, no
        ''' failure or recovery event is raised here and no clamp applies, so CommFailCount can
        ''' climb above 1. A repeating read run this way still re-queues itself on the routine
        ''' queue.
        ''' </summary>
        Public Sub SendOnce(ByVal Index As Process, Optional ByVal Timeout As Integer = -1)
            ' A Timeout of 0 or more replaces TimeoutComm for this one command, and the old value
            ' is put back afterwards. The default of -1 keeps the current value. For example,
            ' SendOnce(Process.ReadMeasure, 300) runs that read with a 300 timeout.
            If Timeout >= 0 Then
                Dim T As Integer = _TLayer.TransConfig.TimeoutComm
                _TLayer.TransConfig.TimeoutComm = Timeout
                DoCommunication(Index)
                _TLayer.TransConfig.TimeoutComm = T
            Else
                DoCommunication(Index)
            End If
            ' Raised even when DoCommunication skipped the command because its block was paused.
            RaiseEventCommunicationCompleted(Index)
        End Sub

        ''' <summary>
        ''' Both queues are emptied, so commands queued before Start are lost. Queue them after
        ''' Start returns. The failure state is reset, with _IsCommRecovered True so the first
        ''' command raises no recovered event.
        ''' </summary>
        Public Function Start(Optional ByVal PumpAddress As Integer = -1) As Boolean
            _RoutineProc.Clear()
            _InterruptProc.Clear()
            ' The abort flag is cleared before PortOpen and before the busy wait. An abort left
            ' from an earlier Stop or PortClose therefore does not stop this start.
            IsAborted = False
            ' PumpAddress replaces RS485ID even when left at its default of -1.
            _TLayer.RS485ID = PumpAddress
            _IsCommFailed = False
            _IsCommRecovered = True
            _CommFailCount = 0

            ' IsSocketLinked reads the transmission layer's flag, so the transport has to be
            ' chosen before Start.
            If PortOpen(IsSocketLinked) = False Then
                Return False
            End If
            ' This asks a worker left over from an earlier Start to stop. It ends only after its
            ' current command, so the wait below is still needed.
            bgwComm.CancelAsync()

            ' IsBusy only turns False once the worker's completion has been dispatched through the
            ' message loop of the thread that started it. That is why this wait pumps messages
            ' with DoEvents instead of blocking. Setting IsAborted from a handler during the pump
            ' ends the wait, and Start returns False.
            Do While bgwComm.IsBusy
                If IsAborted = True Then Return False
                System.Windows.Forms.Application.DoEvents()
            Loop
            ' RunWorkerAsync throws InvalidOperationException if the worker is still busy; the
            ' wait above rules that out.
            bgwComm.RunWorkerAsync()
            Return True
        End Function

        ''' <summary>
        ''' Resume expects the worker to be stopped already, as after a Pause that returned True. It
        ''' neither cancels nor waits, and RunWorkerAsync throws InvalidOperationException if the
        ''' worker is still running. Both queues are emptied, so repeating reads must be queued
        ''' again. PortOpen clears the abort flag on the way.
        ''' </summary>
        Public Function [Resume]() As Boolean
            _RoutineProc.Clear()
            _InterruptProc.Clear()
            _IsCommFailed = False
            _CommFailCount = 0

            ' The transport comes from the same flag that Pause used to close the port. Resume
            ' therefore reopens what Pause closed, unless IsSocketLinked changed in between.
            If PortOpen(_TLayer.IsSocketLinked) = False Then
                Return False
            End If

            bgwComm.RunWorkerAsync()
            Return True
        End Function

        ''' <summary>
        ''' Stops the worker after its current command, then closes the port, so no exchange is cut
        ''' off by the close. Queued commands stay in the queues until Start or Resume empties them.
        ''' If IsAborted is set during the wait, this returns False without closing the port and
        ''' without setting _IsPaused.
        ''' </summary>
        Public Function Pause() As Boolean
            ' CancelAsync only sets CancellationPending. The worker sees it at the top of its
            ' loop, after its current command and the command delay.
            bgwComm.CancelAsync()
            Do While bgwComm.IsBusy
                If _TLayer.IsAborted = True Then
                    Return False
                End If
                System.Windows.Forms.Application.DoEvents()
            Loop

            If PortClose(_TLayer.IsSocketLinked) = False Then
                Return False
            Else
                ' _IsPaused and the link flags change only when the close succeeded.
                _IsPaused = True
                _IsLoaderLinked = False
                _IsAppLinked = False
            End If
            Return True
        End Function

        ''' <summary>
        ''' Runs Pause, waits, then runs Resume. For example, Sleep(2000) keeps the port closed for
        ''' at least 2000 ms, plus the time the worker needs to finish its current command. Resume
        ''' empties both queues, so everything queued before the sleep is dropped. An abort during
        ''' the wait returns False with the worker stopped and the port closed.
        ''' </summary>
        Public Function Sleep(ByVal WaitMilliseconds As Long) As Boolean
            If Pause() = False Then Return False

            ' The Stopwatch measures elapsed time while messages are pumped. The loop checks it
            ' after each DoEvents, so the sleep can run slightly past WaitMilliseconds.
            Dim SleepTimer As New Stopwatch
            SleepTimer.Start()
            ' A WaitMilliseconds of 0 or less ends this loop at once, so Sleep then only pauses
            ' and resumes.
            Do Until SleepTimer.ElapsedMilliseconds >= WaitMilliseconds
                If _TLayer.IsAborted = True Then Return False
                System.Windows.Forms.Application.DoEvents()
            Loop

            ' Resume reopens the port and starts a new worker run. A False here leaves the port
            ' closed and the worker stopped.
            If [Resume]() = False Then Return False

            Return True
        End Function


        ''' <summary>
        ''' IsAborted is set first, so other waits that pump messages and check IsAborted give up.
        ''' This loop has no abort check of its own and waits until the worker ends. The PortClose
        ''' result is discarded.
        ''' </summary>
        Public Sub [Stop]()
            IsAborted = True
            bgwComm.CancelAsync()
            Do While bgwComm.IsBusy
                System.Windows.Forms.Application.DoEvents()
            Loop
            ' IsSocketLinked is the property that reads the transmission layer's flag, so the
            ' close uses the same transport that Start opened.
            PortClose(IsSocketLinked)
        End Sub

        ''' <summary>設定通訊指令</summary>
        Public Sub SetQueue(ByVal Index As Process)
            ' Adds to the tail of the routine queue. Duplicates are kept, so queueing a repeating
            ' read that is already cycling makes it run twice per cycle.
            SyncLock _RoutineProc
                _RoutineProc.Enqueue(Index)
            End SyncLock
        End Sub

        ''' <summary>
        ''' Interrupt commands run before any routine command. A repeating read started here
        ''' re-queues itself on the routine queue, so only its first run jumps ahead.
        ''' </summary>
        Public Sub SetInterruptQueue(ByVal Index As Process)
            ' The lock pairs with the one around Dequeue in CommunicationProcess, so an Enqueue
            ' from the caller's thread cannot interleave with a Dequeue on the worker.
            SyncLock _InterruptProc
                _InterruptProc.Enqueue(Index)
            End SyncLock
        End Sub

#Region "Structure"
        ''' <summary>ASCII Code for communication.</summary>
        Public Class CharCode
            ''' <summary>
            ''' AscW returns the code as an Integer, which is narrowed to Byte: "#" is 35 and "!" is
            ''' 33. CharStr must hold the same two characters.
            ''' </summary>
            Public Shared ReadOnly Property Acknowledge() As Byte
                Get
                    Return AscW("#"c)
                End Get
            End Property

            ''' <summary>
            ''' Both properties compute their value on every read. They are Shared, so they can be
            ''' used without an instance.
            ''' </summary>
            Public Shared ReadOnly Property NotAcknowledge() As Byte
                Get
                    Return AscW("!"c)
                End Get
            End Property
        End Class

        ''' <summary>ASCII String for communication.</summary>
        Public Class CharStr
            ''' <summary>
            ''' String forms of the same two characters, Shared like those in CharCode.
            ''' </summary>
            Public Shared ReadOnly Property Acknowledge() As String
                Get
                    Return "#"
                End Get
            End Property

            Public Shared ReadOnly Property NotAcknowledge() As String
                Get
                    Return "!"
                End Get
            End Property
        End Class
#End Region

    End Class
End Namespace
