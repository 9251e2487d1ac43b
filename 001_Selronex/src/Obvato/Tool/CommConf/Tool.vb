' Reads and writes a pump's communication settings over a serial link on a BackgroundWorker, while
' the calling thread waits in RunProcess and keeps pumping window messages. A pass opens the port,
' finds a working baud rate and moves the link to Br115k2, then reads counter and condition to
' identify the unit. It then reads the communication config as type P089, or falls back to type
' P063 plus the Profibus address, and finally reads the operation input port. Read results land in
' Current, and after a read Edit becomes a deep copy of Current. A write pass sends only the parts
' of Edit that differ from freshly read values, while progress and failures reach the owner
' through ProcessUpdatedEvent, ProcCount and ProcInfo.
Imports System.Text
Imports System.ComponentModel
Imports Selronex.Obvato
Imports Selronex.Obvato.Config
Imports Selronex.Obvato.Config.CommConf
Imports Selronex.Obvato.Common
Imports Selronex.Obvato.Common.Language
Imports Selronex.Obvato.Defined
Imports Selronex.Obvato.Protocol
Imports Selronex.Obvato.Tool
Imports Process = Selronex.Obvato.Protocol.Process
Imports Application = System.Windows.Forms.Application

Namespace Obvato.Tool.CommConf
	Friend Class Tool
		Friend Config As New Last
		''' <summary>
		''' Values read from the device in the current pass. ReadCounter, ReadCondition and the
		''' other Read steps fill it, and a write pass compares it with Edit.
		''' </summary>
		Friend Current As New Value
		''' <summary>
		''' Target values for a write pass. It is replaced by a deep copy of Current at the end of
		''' each successful read, so it starts out equal to the device state.
		''' </summary>
		Friend Edit As New Value
		Private _Com As New ApplicationLayer
		''' <summary>
		''' Set by RunProcess. ProcessCommConf switches it from Write to Read after a write pass,
		''' and ProcessComm checks it to decide whether to write.
		''' </summary>
		Private _Mode As Mode
		''' <summary>
		''' Returned by RunProcess. It is set True only at the end of a completed Read pass.
		''' </summary>
		Private _IsSucceeded As Boolean
		Private _IsDebug As Boolean
		''' <summary>
		''' Step counter for progress display, reset at the start of each ProcessComm call. Branches
		''' that skip work still add the same amount as the branches that do it.
		''' </summary>
		Private _ProcCnt As Integer
		Private _ProcInfo As String
		Private _FailMsg As String

		''' <summary>
		''' Runs ProcessCommConf. ReportProgress carries a Report value in place of a percentage.
		''' </summary>
		Private WithEvents bgwProc As BackgroundWorker
		Private stwTime As Diagnostics.Stopwatch

		''' <summary>
		''' r is the value passed to ReportProgress: 0 for an ordinary progress tick, or
		''' Report.PortFailed or Report.ProcFailed after a failure, when FailureMessage holds the
		''' text.
		''' </summary>
		Friend Event ProcessUpdatedEvent(ByVal sender As Object, ByVal e As EventArgs, ByVal r As Report)

		Friend Sub New()
			Config.Initialize(Config)

			bgwProc = New BackgroundWorker
			bgwProc.WorkerReportsProgress = True
			bgwProc.WorkerSupportsCancellation = True

			stwTime = New Diagnostics.Stopwatch

			_Mode = Mode.Read
			_IsSucceeded = False

			_ProcCnt = 0
			_ProcInfo = String.Empty
			_FailMsg = String.Empty
		End Sub

		Private Sub bgwProc_DoWork(ByVal sender As Object, ByVal e As DoWorkEventArgs) Handles bgwProc.DoWork
			ProcessCommConf()
		End Sub

		Private Sub bgwProc_ProgressChanged(ByVal sender As Object, ByVal e As ProgressChangedEventArgs) Handles bgwProc.ProgressChanged
			' Once IsAborted is set, queued progress and failure reports are dropped, so the owner
			' gets no event after AbortProcess.
			If Not _Com.IsAborted Then
				RaiseCustomEvent(e.ProgressPercentage)
			End If
		End Sub

		Private Sub bgwProc_RunWorkerCompleted(ByVal sender As Object, ByVal e As RunWorkerCompletedEventArgs) Handles bgwProc.RunWorkerCompleted
			' Closes the port after every run, whether the pass succeeded, failed or was aborted.
			_Com.PortClose(False)
		End Sub

		''' <summary>
		''' Index arrives as ProgressPercentage, an Integer, and is converted to Report.
		''' </summary>
		Private Sub RaiseCustomEvent(ByVal Index As Report)

			Select Case Index
				Case Report.ProcFailed
					' Only ProcFailed clears the comm type. PortFailed leaves it as it
					' was.
					Current.CommType = CommType.NA
			End Select

			RaiseEvent ProcessUpdatedEvent(Me, New EventArgs, Index)
		End Sub


		Friend ReadOnly Property Mode() As Mode
			Get
				Return _Mode
			End Get
		End Property

		Friend Property IsDebug() As Boolean
			Get
				Return _IsDebug
			End Get
			Set(ByVal value As Boolean)
				_IsDebug = value
			End Set
		End Property

		Friend ReadOnly Property ProcMaxNum() As Integer
			Get
				Return 12
			End Get
		End Property

		Friend ReadOnly Property ProcCount() As Integer
			Get
				Return _ProcCnt
			End Get
		End Property

		Friend ReadOnly Property ProcInfo() As String
			Get
				Return _ProcInfo
			End Get
		End Property

		Friend ReadOnly Property FailureMessage() As String
			Get
				Return _FailMsg
			End Get
		End Property

		Friend ReadOnly Property TargetChangedMessage() As String
			Get
				Dim s As New StringBuilder

				s.AppendLine("Connected target has been changed.")
				s.AppendLine("Apply process is aborted, and update process will run.")

				Return s.ToString
			End Get
		End Property

		''' <summary>
		''' Blocks until the worker finishes, sleeping 1 ms per turn and calling DoEvents so that
		''' ProgressChanged and RunWorkerCompleted can run on this thread. A second call while the
		''' worker is busy makes RunWorkerAsync throw.
		''' </summary>
		Friend Function RunProcess(ByVal Index As Mode) As Boolean
			_Mode = Index

			bgwProc.RunWorkerAsync()
			While bgwProc.IsBusy
				Threading.Thread.Sleep(1)
				System.Windows.Forms.Application.DoEvents()
			End While

			' Read only after the loop, when the worker has stopped writing it.
			Return _IsSucceeded
		End Function

		''' <summary>
		''' ProcessComm checks IsAborted after each send returns, so the pass stops at the next
		''' check rather than in the middle of a command.
		''' </summary>
		Friend Sub AbortProcess()
			_Com.IsAborted = True
			bgwProc.CancelAsync()
		End Sub

		Private Sub ProcessCommConf()

			' Cleared here so that an abort from an earlier run does not stop this one.
			_Com.IsAborted = False
			_Com.PortName = Config.ComName

			_IsSucceeded = False

			' A Write pass is followed by a Read pass in the same loop. This happens both after a
			' completed write and after ProcessComm returns True because the target changed. A
			' failed pass exits without setting _IsSucceeded.
			While Not _Com.IsAborted
				Select Case _Mode
					Case Mode.Write
						_ProcInfo = Message.InProgress

						If Not ProcessComm() Then Exit While

						_Mode = Mode.Read

					Case Mode.Read
						_ProcInfo = Message.NowLoading

						If Not ProcessComm() Then Exit While
						_ProcInfo = String.Format("Model: {0}, S/N: 3{1}", Current.PumpModel.Trim, Current.PumpSerialNumber.Trim)

						' Edit is rebuilt from the newly read values, so any changes made to it
						' before the run are discarded.
						Edit = [Function].CloneDeep(Of Value)(Current)
						' A tick with 0 lets the owner pick up the final ProcInfo.
						bgwProc.ReportProgress(0)
						_IsSucceeded = True
						Exit While

					Case Else
						Exit While

				End Select
			End While
		End Sub

		''' <summary>
		''' Runs one full read or write sequence. It returns False on abort or failure, after
		''' reporting wherever a report applies. It returns True when the sequence completes, or
		''' when a write pass finds another unit attached.
		''' </summary>
		Private Function ProcessComm() As Boolean
			Dim Baud As Integer = 0

			_ProcCnt = 0

			' Reports once with the count at 0 and again at 1, so the owner sees the reset before
			' the first step.
			bgwProc.ReportProgress(0)

			_ProcCnt += 1

			bgwProc.ReportProgress(0)

			If Not CheckBaudRate() Then
				Return False
			ElseIf _Com.IsAborted Then
				Return False
			End If

			' BaudRate now holds the rate that CheckBaudRate found answering.
			Baud = _Com.BaudRate

			'Debug
			If _IsDebug Then
				' Answering Yes forces Baud to 0, so the baud-change path runs even when the link
				' is already at Br115k2.
				If GetDebugMessageAnswer(Dbg.Msg_BaudRateChangeWrote) Then
					Baud = 0
				End If
			End If


			' Both branches add 3 to the count. Starting at 1, the count is 4 either way before
			' ReadCounter.
			If Baud = BaudRate.ValueMember(BaudRateIndex.Br115k2) Then
				_ProcCnt += 3
			Else
				_ProcCnt += 1
				bgwProc.ReportProgress(0)

				If Not WriteBaudRateChange() Then Return False
				If _Com.IsAborted Then Return False

				_ProcCnt += 1
				bgwProc.ReportProgress(0)

				' Gives the unit 2000 ms to switch rates before the port is reopened at Br115k2
				' and checked with WriteTest.
				If Not [Function].Wait(2000, _Com.IsAborted) Then Return False

				_ProcCnt += 1
				bgwProc.ReportProgress(0)

				_Com.BaudRate = BaudRate.ValueMember(BaudRateIndex.Br115k2)
				If Not _Com.PortOpen(False) Then
					_FailMsg = _Com.FailureMessage
					bgwProc.ReportProgress(Report.PortFailed)
					Return False
				ElseIf Not WriteTest() Then
					_FailMsg = _Com.FailureMessage
					bgwProc.ReportProgress(Report.ProcFailed)

					Return False
				ElseIf _Com.IsAborted Then
					Return False
				End If
			End If

			_ProcCnt += 1
			bgwProc.ReportProgress(0)

			If Not ReadCounter() Then Return False
			If _Com.IsAborted Then Return False

			If _Mode = Mode.Write Then
				''Debug
				If _IsDebug Then
					If GetDebugMessageAnswer(Dbg.Msg_DiffPumpSerialNoEvent) Then
						Current.PumpSerialNumber = String.Empty
						Edit.PumpSerialNumber = "Debug"
					End If
				End If


				' In Write mode Edit holds the values of the previous read, so a different serial
				' number means another unit is attached. Returning True skips the writes; the
				' caller then runs a Read pass, which reads the new unit whole.
				If Current.PumpSerialNumber <> Edit.PumpSerialNumber Then
					ShowTargetChangedMessage()
					Return True
				End If
			End If

			_ProcCnt += 1
			bgwProc.ReportProgress(0)

			If Not ReadCondition() Then Return False
			If _Com.IsAborted Then Return False

			' Same check as for the serial number, applied to the model that ReadCondition stored.
			If _Mode = Mode.Write Then
				''Debug
				If _IsDebug Then
					If GetDebugMessageAnswer(Dbg.Msg_DiffPumpModelEvent) Then
						Current.PumpModel = String.Empty
						Edit.PumpModel = "Debug"
					End If
				End If


				If Current.PumpModel <> Edit.PumpModel Then
					ShowTargetChangedMessage()
					Return True
				End If
			End If

			_ProcCnt += 1
			bgwProc.ReportProgress(0)

			' A P089 read that fails with the "!255" reply returns False without a report, so the
			' else branch can try P063 instead.
			If ReadCommConfigTypeP089() Then
				' P089 skips the Profibus address steps, so it adds 3 here plus 1 below, matching
				' the four steps of the P063 branch.
				_ProcCnt += 3
				Current.CommType = CommType.P089

				If _Com.IsAborted Then
					Return False
				End If

				If _Mode = Mode.Read Then
					_ProcCnt += 1
				Else
					_ProcCnt += 1
					bgwProc.ReportProgress(0)

					' The config is written only when the freshly read data differs from what Edit
					' would write.
					If Current.CommConfigReceivedData <> Edit.CommConfigWriteData Then
						If Not WriteCommConfigType89() Then Return False
						If _Com.IsAborted Then Return False
					End If
				End If
			Else
				' Falls back to P063 only for the "!255" reply. Any other failure ends the pass,
				' and ReadCommConfigTypeP089 has already reported it.
				If _Com.Data.CommunicationConfigFull.Received <> "!255" Then
					Return False
				End If

				_ProcCnt += 1
				bgwProc.ReportProgress(0)

				If Not ReadCommConfigTypeP063() Then Return False

				Current.CommType = CommType.P063
				If _Com.IsAborted Then Return False
				If _Mode = Mode.Read Then
					_ProcCnt += 1
				Else
					_ProcCnt += 1
					bgwProc.ReportProgress(0)

					If Current.CommConfigReceivedData <> Edit.CommConfigWriteData Then
						If Not WriteCommConfigTypeP063() Then Return False
						If _Com.IsAborted Then Return False
					End If
				End If

				_ProcCnt += 1
				bgwProc.ReportProgress(0)

				If Not ReadProfibusAddress() Then Return False
				If _Com.IsAborted Then Return False

				If _Mode = Mode.Read Then
					_ProcCnt += 1
				Else
					_ProcCnt += 1
					bgwProc.ReportProgress(0)

					' Compared by Hex, so an unchanged address is not rewritten.
					If Current.COM(0).ProfibusAddress.Hex <> Edit.COM(0).ProfibusAddress.Hex Then
						If Not WriteProfibusAddress() Then Return False
						If _Com.IsAborted Then Return False
					End If
				End If
			End If

			_ProcCnt += 1
			bgwProc.ReportProgress(0)

			If Not ReadOperationInputPort() Then Return False
			If _Com.IsAborted Then Return False

			If _Mode = Mode.Read Then
				_ProcCnt += 1
			Else
				_ProcCnt += 1
				bgwProc.ReportProgress(0)

				If Current.OperationInputPort.Hex <> Edit.OperationInputPort.Hex Then
					If Not WriteOperationInputPort() Then Return False
					If _Com.IsAborted Then Return False
				End If
			End If

			_ProcCnt += 1
			bgwProc.ReportProgress(0)

			' Final 100 ms pause. An abort during the pause turns the pass into a failure.
			If Not [Function].Wait(100, _Com.IsAborted) Then Return False

			Return True
		End Function

		''' <summary>
		''' Tries Br115k2, then Br38k4, then Br9600, reopening the port at each rate and sending
		''' WriteTest. The first rate that answers stays set. If the port will not open, the search
		''' stops with PortFailed; if no rate answers, the failure is reported as ProcFailed with
		''' CommunicationFailure.
		''' </summary>
		Private Function CheckBaudRate() As Boolean

			_Com.BaudRate = BaudRate.ValueMember(BaudRateIndex.Br115k2)

			If Not _Com.PortOpen(False) Then
				_FailMsg = _Com.FailureMessage
				bgwProc.ReportProgress(Report.PortFailed)

				Return False
			End If

			If WriteTest() Then Return True
			If _Com.IsAborted Then Return False

			_Com.BaudRate = BaudRate.ValueMember(BaudRateIndex.Br38k4)
			If Not _Com.PortOpen(False) Then
				_FailMsg = _Com.FailureMessage
				bgwProc.ReportProgress(Report.PortFailed)

				Return False
			End If

			If WriteTest() Then Return True
			If _Com.IsAborted Then Return False

			_Com.BaudRate = BaudRate.ValueMember(BaudRateIndex.Br9600)
			If Not _Com.PortOpen(False) Then
				_FailMsg = _Com.FailureMessage
				bgwProc.ReportProgress(Report.PortFailed)

				Return False
			End If

			If WriteTest() Then Return True
			If _Com.IsAborted Then Return False

			' In debug mode, answering No to the no-reply prompt carries on at Br115k2 as if the
			' test had passed.
			If _IsDebug Then
				If Not GetDebugMessageAnswer(Dbg.Msg_WriteTestNoReply) Then
					_Com.BaudRate = BaudRate.ValueMember(BaudRateIndex.Br115k2)
					If Not _Com.PortOpen(False) Then
						_FailMsg = _Com.FailureMessage
						bgwProc.ReportProgress(Report.PortFailed)

						Return False
					End If

					Return True
				End If
			End If

			_FailMsg = Message.CommunicationFailure
			bgwProc.ReportProgress(Report.ProcFailed)

			Return False
		End Function

		''' <summary>
		''' Sends the test command with a 300 ms wait and reports success from IsWriteFailed. It
		''' raises no report itself, so callers choose between retrying and failing. In debug mode
		''' the prompt overrides IsWriteFailed in both directions.
		''' </summary>
		Private Function WriteTest() As Boolean
			_Com.SendOnce(Process.WriteTest, 300)

			If _IsDebug Then
				If GetDebugMessageAnswer(Dbg.Msg_WriteTestFail(_Com.BaudRate)) Then
					_Com.Data.Test.IsWriteFailed = True
				Else
					_Com.Data.Test.IsWriteFailed = False
				End If
			End If

			If _Com.Data.Test.IsWriteFailed Then
				Return False
			End If

			Return True
		End Function

		Private Function WriteBaudRateChange() As Boolean
			' Asks the unit to move to Br115k2. ProcessComm then waits and reopens the port at
			' that rate.
			_Com.Data.BaudRateChange.SetWriteParameterBaudRateIndex(BaudRateIndex.Br115k2)
			_Com.SendOnce(Process.WriteBaudRateChange, 500)

			''Debug
			If _IsDebug Then
				If GetDebugMessageAnswer(Dbg.Msg_WriteBaudRateChangeFail) Then
					_Com.Data.BaudRateChange.IsWriteFailed = True
				End If
			End If


			If _Com.Data.BaudRateChange.IsWriteFailed Then
				_FailMsg = Message.CommunicationFailure
				bgwProc.ReportProgress(Report.ProcFailed)

				Return False
			End If

			Return True
		End Function

		Private Function ReadCounter() As Boolean
			_Com.SendOnce(Process.ReadCounter, 500)

			''Debug
			If _IsDebug Then
				If GetDebugMessageAnswer(Dbg.Msg_ReadCounterFail) Then
					_Com.Data.Counter.IsReadFailed = True
				End If
			End If


			If _Com.Data.Counter.IsReadFailed Then
				_FailMsg = Message.CommunicationFailure
				bgwProc.ReportProgress(Report.ProcFailed)

				Return False
			End If

			' A write pass compares this serial number with Edit to detect that a different unit
			' is attached.
			Current.PumpSerialNumber = _Com.Data.Counter.PumpSerialNumber

			Return True
		End Function

		Private Function ReadCondition() As Boolean
			_Com.SendOnce(Process.ReadCondition, 2000)

			''Debug
			If _IsDebug Then
				If GetDebugMessageAnswer(Dbg.Msg_ReadConditionFail) Then
					_Com.Data.Condition.IsReadFailed = True
					If GetDebugMessageAnswer(Dbg.Msg_SetUnavailableReply) Then
						_Com.Data.Condition.Received = "!255"
					End If
				End If
			End If


			' A failed read answered with "!255" is reported as an unsupported model, and any
			' other failure as a communication failure.
			If _Com.Data.Condition.IsReadFailed Then
				If _Com.Data.Condition.Received <> "!255" Then
					_FailMsg = Message.CommunicationFailure
				Else
					_FailMsg = Message.UnsupportedModel
				End If

				bgwProc.ReportProgress(Report.ProcFailed)

				Return False
			End If

			Current.PumpModel = _Com.Data.Condition.PumpModel.Text

			Return True
		End Function

		Private Function ReadCommConfigTypeP089() As Boolean

			_Com.SendOnce(Process.ReadCommunicationConfigFull, 1000)

			''Debug
			If _IsDebug Then
				If GetDebugMessageAnswer(Dbg.Msg_ReadCommConfP089Fail) Then
					_Com.Data.CommunicationConfigFull.IsReadFailed = True
					If GetDebugMessageAnswer(Dbg.Msg_SetUnavailableReply) Then
						_Com.Data.CommunicationConfigFull.Received = "!255"
					End If
				End If
			End If


			' Unlike the other reads, a "!255" reply here sets no message and raises no event,
			' which leaves the P063 fallback to the caller.
			If _Com.Data.CommunicationConfigFull.IsReadFailed Then
				If _Com.Data.CommunicationConfigFull.Received <> "!255" Then
					_FailMsg = Message.CommunicationFailure
					bgwProc.ReportProgress(Report.ProcFailed)
				End If

				Return False
			End If

			Dim sData As String = _Com.Data.CommunicationConfigFull.ReadString
			' ReadString is split into 32-character blocks, one per port: port 0 takes characters
			' 0 to 31 and port 1 takes 32 to 63. The number of ports comes from indexing Current
			' with the comm type.
			For i As Integer = 0 To Current(CommType.P089) - 1 Step 1
				If Not Current.COM(i).SetReceivedDataTypeP089(sData.Substring(32 * i, 32)) Then
					_FailMsg = Message.CommunicationFailure
					bgwProc.ReportProgress(Report.ProcFailed)

					Return False
				End If
			Next

			Return True
		End Function

		Private Function WriteCommConfigType89() As Boolean

			' Each port's P089 data is staged in the command before the single send.
			For i As Integer = 0 To Edit(CommType.P089) - 1 Step 1
				_Com.Data.CommunicationConfigFull.SetWriteParameterPort(i, Edit.COM(i).WriteDataTypeP089)
			Next

			_Com.SendOnce(Process.WriteCommunicationConfigFull, 2000)

			''Debug
			If _IsDebug Then
				If GetDebugMessageAnswer(Dbg.Msg_WriteCommConfP089Fail) Then
					_Com.Data.CommunicationConfigFull.IsWriteFailed = True
				End If
			End If


			If _Com.Data.CommunicationConfigFull.IsWriteFailed Then
				_FailMsg = Message.CommunicationFailure
				bgwProc.ReportProgress(Report.ProcFailed)

				Return False
			End If

			Return True
		End Function

		Private Function ReadCommConfigTypeP063() As Boolean

			Dim bData As Byte = 0
			_Com.SendOnce(Process.ReadCommunicationConfig, 1000)

			''Debug
			If _IsDebug Then
				If GetDebugMessageAnswer(Dbg.Msg_ReadCommConfP063Fail) Then
					_Com.Data.CommunicationConfig.IsReadFailed = True
					If GetDebugMessageAnswer(Dbg.Msg_SetUnavailableReply) Then
						_Com.Data.CommunicationConfig.Received = "!255"
					End If
				End If
			End If


			If _Com.Data.CommunicationConfig.IsReadFailed Then
				If _Com.Data.CommunicationConfig.Received <> "!255" Then
					_FailMsg = Message.CommunicationFailure
					bgwProc.ReportProgress(Report.ProcFailed)
				Else
					_FailMsg = Message.UnsupportedModel
					bgwProc.ReportProgress(Report.ProcFailed)
				End If

				Return False
			End If

			' The P063 reply carries no port or driver settings, so fixed values are stored:
			' PortConfig 1 (bit 0) on both ports, DriverConfig 10 (bits 1 and 3) on port 0, and 12
			' (bits 2 and 3) on port 1.
			bData = 0
			bData += 2 ^ 0
			Current.COM(0).PortConfig.Set(bData)
			Current.COM(1).PortConfig.Set(bData)

			bData = 0
			bData += 2 ^ 1
			bData += 2 ^ 3
			Current.COM(0).DriverConfig.Set(bData)

			bData = 0
			bData += 2 ^ 2
			bData += 2 ^ 3
			Current.COM(1).DriverConfig.Set(bData)

			' The first 4 characters hold the timeout, which is stored on port 0 only. Port blocks
			' of 24 characters follow from position 4, so port 1 reads characters 28 to 51.
			Dim sData As String = _Com.Data.CommunicationConfig.ReadString
			Current.COM(0).Timeout.Set(sData.Substring(0, 4), True)

			For i As Integer = 0 To Current(CommType.P063) - 1 Step 1
				If Not Current.COM(i).SetReceivedDataTypeP063(sData.Substring(24 * i + 4, 24)) Then
					_FailMsg = Message.CommunicationFailure
					bgwProc.ReportProgress(Report.ProcFailed)

					Return False
				End If
			Next

			Return True
		End Function

		Private Function WriteCommConfigTypeP063() As Boolean

			With _Com.Data.CommunicationConfig
				' The write mirrors the read layout: the timeout first as 4 characters at position
				' 0, then each port's P063 data.
				.SetWriteParameter(0, Edit.COM(0).Timeout.Hex, 4)

				For i As Integer = 0 To Edit(CommType.P063) - 1 Step 1
					.SetWriteParameterPort(i, Edit.COM(i).WriteDataTypeP063)
				Next
			End With

			_Com.SendOnce(Process.WriteCommunicationConfig, 2000)

			''Debug
			If _IsDebug Then
				If GetDebugMessageAnswer(Dbg.Msg_WriteCommConfP063Fail) Then
					_Com.Data.CommunicationConfig.IsWriteFailed = True
				End If
			End If


			If _Com.Data.CommunicationConfig.IsWriteFailed Then
				_FailMsg = Message.CommunicationFailure
				bgwProc.ReportProgress(Report.ProcFailed)

				Return False
			End If

			Return True
		End Function

		Private Function ReadProfibusAddress() As Boolean

			_Com.SendOnce(Process.ReadProfibusAddress, 500)

			''Debug
			If _IsDebug Then
				If GetDebugMessageAnswer(Dbg.Msg_ReadProfiAddrFail) Then
					_Com.Data.ProfibusAddress.IsReadFailed = True
				End If
			End If


			If _Com.Data.ProfibusAddress.IsReadFailed Then
				_FailMsg = Message.CommunicationFailure
				bgwProc.ReportProgress(Report.ProcFailed)

				Return False
			End If

			' Stored on port 0, which is the only port the address is read into or written from.
			Current.COM(0).ProfibusAddress.Set(_Com.Data.ProfibusAddress.Address.Hex, True)

			Return True
		End Function

		Private Function WriteProfibusAddress() As Boolean
			' Sends the Signed form of the value, while ProcessComm decided to write by comparing
			' the Hex forms.
			_Com.Data.ProfibusAddress.SetWriteParameterProfibusAddress(Edit.COM(0).ProfibusAddress.Signed)
			_Com.SendOnce(Process.WriteProfibusAddress, 1000)

			''Debug
			If _IsDebug Then
				If GetDebugMessageAnswer(Dbg.Msg_WriteProfiAddrFail) Then
					_Com.Data.ProfibusAddress.IsWriteFailed = True
				End If
			End If


			If _Com.Data.ProfibusAddress.IsWriteFailed Then
				_FailMsg = Message.CommunicationFailure
				bgwProc.ReportProgress(Report.ProcFailed)

				Return False
			End If

			Return True
		End Function

		Private Function ReadOperationInputPort() As Boolean

			_Com.SendOnce(Process.ReadOperationInputPort, 500)

			''Debug
			If _IsDebug Then
				If GetDebugMessageAnswer(Dbg.Msg_ReadOpInputPortFail) Then
					_Com.Data.OperationInputPort.IsReadFailed = True
				End If
			End If


			If _Com.Data.OperationInputPort.IsReadFailed Then
				_FailMsg = Message.CommunicationFailure
				bgwProc.ReportProgress(Report.ProcFailed)

				Return False
			End If

			Current.OperationInputPort.Set(_Com.Data.OperationInputPort.Port.Hex, True)

			Return True
		End Function

		Private Function WriteOperationInputPort() As Boolean
			' Same pattern as the Profibus address: the Signed form is sent after a comparison by
			' Hex.
			_Com.Data.OperationInputPort.SetWriteParameterPort(Edit.OperationInputPort.Signed)
			_Com.SendOnce(Process.WriteOperationInputPort, 1000)

			''Debug
			If _IsDebug Then
				If GetDebugMessageAnswer(Dbg.Msg_WriteOpInputPortFail) Then
					_Com.Data.OperationInputPort.IsWriteFailed = True
				End If
			End If


			If _Com.Data.OperationInputPort.IsWriteFailed Then
				_FailMsg = Message.CommunicationFailure
				bgwProc.ReportProgress(Report.ProcFailed)

				Return False
			End If

			Return True
		End Function

		Private Sub ShowTargetChangedMessage()
			' Runs on the worker thread, because ProcessComm calls it during DoWork, and it blocks
			' the pass until the box is closed.
			MessageBox.Show(TargetChangedMessage, Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
		End Sub

		Private Function GetDebugMessageAnswer(ByVal s As String) As Boolean
			' Yes means the simulated event should be raised. It is only called when _IsDebug is
			' set, and it blocks the worker until answered.
			Return MessageBox.Show(s, Application.ProductName, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes
		End Function


		''' <summary>
		''' Prompt texts that GetDebugMessageAnswer shows when _IsDebug is set.
		''' </summary>
		Private Class Dbg

			Friend Shared ReadOnly Property Msg_WriteTestFail(ByVal BaudRate As Integer) As String
				Get
					Return String.Format("Raise Test Command with {0}bps Wrote Fail Event? ([sp]T)", BaudRate.ToString)
				End Get
			End Property

			Friend Shared ReadOnly Property Msg_WriteBaudRateChangeFail() As String
				Get
					Return "Raise Baud Rate Change Wrote Fail Event? ([sp]90008)"
				End Get
			End Property

			Friend Shared ReadOnly Property Msg_ReadCounterFail() As String
				Get
					Return "Raise Counter Read Fail Event? (?c)"
				End Get
			End Property

			Friend Shared ReadOnly Property Msg_ReadConditionFail() As String
				Get
					Return "Raise Condition Read Fail Event? (?{)"
				End Get
			End Property

			Friend Shared ReadOnly Property Msg_ReadCommConfP089Fail() As String
				Get
					Return "Raise CommConfig Type P089 Read Fail Event? (?70015)"
				End Get
			End Property

			Friend Shared ReadOnly Property Msg_WriteCommConfP089Fail() As String
				Get
					Return "Raise CommConfig Type P089 Wrote Fail Event? ([sp]70015)"
				End Get
			End Property

			Friend Shared ReadOnly Property Msg_ReadCommConfP063Fail() As String
				Get
					Return "Raise CommConfig Type P063 Read Fail Event? (?70014)"
				End Get
			End Property

			Friend Shared ReadOnly Property Msg_WriteCommConfP063Fail() As String
				Get
					Return "Raise CommConfig Type P063 Wrote Fail Event? ([sp]70014)"
				End Get
			End Property

			Friend Shared ReadOnly Property Msg_ReadProfiAddrFail() As String
				Get
					Return "Raise Profibus Address Read Fail Event? (?00012)"
				End Get
			End Property

			Friend Shared ReadOnly Property Msg_WriteProfiAddrFail() As String
				Get
					Return "Raise Profibus Address Wrote Fail Event? ([sp]00012)"
				End Get
			End Property

			Friend Shared ReadOnly Property Msg_ReadOpInputPortFail() As String
				Get
					Return "Raise Operation Input Port Read Fail Event? (?90009)"
				End Get
			End Property

			Friend Shared ReadOnly Property Msg_WriteOpInputPortFail() As String
				Get
					Return "Raise Operation Input Port Wrote Fail Event? ([sp]90009)"
				End Get
			End Property

			Friend Shared ReadOnly Property Msg_WriteTestNoReply() As String
				Get
					Return "Raise Test Command No Reply Event?"
				End Get
			End Property

			Friend Shared ReadOnly Property Msg_BaudRateChangeWrote() As String
				Get
					Return "Baud Rate Change Wrote?"
				End Get
			End Property

			Friend Shared ReadOnly Property Msg_DiffPumpSerialNoEvent() As String
				Get
					Return "Raise Different Pump Serial Number Event?"
				End Get
			End Property

			Friend Shared ReadOnly Property Msg_DiffPumpModelEvent() As String
				Get
					Return "Raise Different Pump Model Event?"
				End Get
			End Property

			Friend Shared ReadOnly Property Msg_UnavailableReplyEvent() As String
				Get
					Return "Raise Unavailable Reply (!255) Event?"
				End Get
			End Property

			Friend Shared ReadOnly Property Msg_SetUnavailableReply() As String
				Get
					Return "Set Unavailable Reply (!255)?"
				End Get
			End Property

		End Class

	End Class
End Namespace
