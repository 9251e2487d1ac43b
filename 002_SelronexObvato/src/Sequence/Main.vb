' Runs a script of pump commands, one text line at a time, on a BackgroundWorker thread. Run
' stores the lines, starts the worker and keeps pumping window messages until the script finishes.
' SequenceProcess moves _SeqIndex forward and splits each line into at most two command/argument
' pairs, which Decode carries out. Flow commands (GOTO, SKIP, RESUME, the LOOP commands) change
' _SeqIndex directly. Pump-write commands clear _IsExtProcCompleted and raise an event, and the
' run then waits until the host sets IsExternalProcessCompleted or calls Abort. The host supplies
' the current mode and speed through SetPumpOpMode and SetSpeedHz for the CHK commands.
Imports System.ComponentModel
Imports System.Windows.Forms
Imports Selronex.Obvato.Common
Imports Selronex.Obvato.Defined

Namespace Sequence

	Public Class Main

	'Local Variable Declaration
		Private _SeqList() As String
		''' <summary>
		''' Index of the line being executed; Decode's flow commands set it to one less than the
		''' next line to run, because the main loop increments it first.
		''' </summary>
		Private _SeqIndex As Integer
		Private _IsAborted As Boolean
		''' <summary>
		''' Cleared by pump-write commands; the main loop waits for the host to set it True again
		''' through IsExternalProcessCompleted.
		''' </summary>
		Private _IsExtProcCompleted As Boolean

		''' <summary>
		''' One slot per loop level: LOOP/LOOP0, LOOP1 and LOOP2 use slots 0, 1 and 2, so three
		''' loops can be open at once; -1 means the slot is unused.
		''' </summary>
		Private _LoopStartIndex(2) As Integer
		Private _LoopMax(2) As Integer
		Private _LoopCount(2) As Integer

		''' <summary>
		''' Written by SETSPD, SET2NDSPD and SET2NDSPDOPT, then read through the public properties
		''' by the handlers of the matching Write events.
		''' </summary>
		Private _SpeedSetPoint As Integer
		Private _SecondSpeedSetPoint As Integer
		Private _SecondSpeedOption As Boolean
		''' <summary>
		''' Snapshots pushed in by the host; the CHK commands compare against them and never read
		''' the pump themselves.
		''' </summary>
		Private _CurrentSpeedHZ As Double
		Private _CurrentPumpOpMode As Integer

	'Class Property & Method Declaration
#Region "Class Declarations"
	'Event Declaration
		Public Event IndexUpdated(sender As Object, e As EventArgs)

		Public Event LogStartRequired(sender As Object, e As EventArgs)
		Public Event LogStopRequired(sender As Object, e As EventArgs)

		''' <summary>
		''' These events are raised from Decode inside DoWork, so their handlers run on the worker
		''' thread.
		''' </summary>
		Public Event WriteStartRequired(sender As Object, e As EventArgs)
		Public Event WriteStopRequired(sender As Object, e As EventArgs)
		Public Event WriteResetRequired(sender As Object, e As EventArgs)

		Public Event WriteSpeedSetPointRequired(sender As Object, e As EventArgs)
		Public Event WriteSecondSpeedSetPointRequired(sender As Object, e As EventArgs)
		Public Event WriteSecondSpeedOptionRequired(sender As Object, e As EventArgs)
		Public Event WriteSecondSpeedSelectionRequired(sender As Object, e As EventArgs)
		Public Event WriteSecondSpeedNotSelectionRequired(sender As Object, e As EventArgs)

	'Instance Declaration
		Private WithEvents bgwSeq As New BackgroundWorker

	'Class Property & Method Declaration
		Public Sub New()

			''#7
			With bgwSeq
				.WorkerReportsProgress = True
				.WorkerSupportsCancellation = True
			End With

		End Sub

		Private Sub bgwSeq_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles bgwSeq.DoWork
			''#7
			SequenceProcess()
		End Sub

		''' <summary>
		''' ReportProgress brings this back to the thread that started the worker, so IndexUpdated
		''' handlers on a form can update controls.
		''' </summary>
		Private Sub bgwSeq_ProgressChanged(sender As Object, e As System.ComponentModel.ProgressChangedEventArgs) Handles bgwSeq.ProgressChanged
			''#7
			RaiseEvent IndexUpdated(Me, New EventArgs)
		End Sub

		Public ReadOnly Property IsBusy() As Boolean
			Get
				Return bgwSeq.IsBusy
			End Get
		End Property
		Public Property Index() As Integer
			''#7
			Get
				Return _SeqIndex
			End Get

			Set(ByVal value As Integer)
				''#7
				_SeqIndex = value

			End Set
		End Property
		Public ReadOnly Property SpeedSetPoint() As Integer
			Get
				Return _SpeedSetPoint
			End Get
		End Property

		Public ReadOnly Property SecondSpeedSetPoint() As Integer
			Get
				Return _SecondSpeedSetPoint
			End Get
		End Property

		Public ReadOnly Property SecondSpeedOption() As Boolean
			Get
				Return _SecondSpeedOption
			End Get
		End Property

		Public Property IsExternalProcessCompleted() As Boolean
			''#7
			Get
				Return _IsExtProcCompleted
			End Get
			Set(ByVal value As Boolean)
				''#7
				_IsExtProcCompleted = value

			End Set
		End Property

		''' <summary>
		''' Blocks the caller until the script ends. DoEvents keeps the form responsive and lets
		''' progress events get through. Any earlier run is cancelled and allowed to finish before
		''' the new one starts.
		''' </summary>
		Public Sub Run(s() As String)
			_SeqList = s

			''#7
			bgwSeq.CancelAsync()

			''#7
			While bgwSeq.IsBusy = True
				System.Windows.Forms.Application.DoEvents()
			End While
			bgwSeq.RunWorkerAsync()
			While bgwSeq.IsBusy = True
				System.Windows.Forms.Application.DoEvents()
			End While


		End Sub
		''' <summary>
		''' The flag is polled by the main loop, the external-completion wait and Sleep, so a run
		''' stops within about one poll interval.
		''' </summary>
		Public Sub Abort()
			''#7
			_IsAborted = True
			bgwSeq.CancelAsync()
		End Sub

		Public Sub SetPumpOpMode(Value As PumpOpModeIndex)
			_CurrentPumpOpMode = Value
		End Sub

		Public Sub SetSpeedHz(value As Double)
			_CurrentSpeedHZ = value
		End Sub

#End Region

	'Local Process Declaration
		Private Sub SequenceProcess()
			Dim StrArg() As String
			Dim i, l As Integer

			i = 0

			_IsAborted = False
			_SeqIndex = -1

			For l = 0 To _LoopCount.Length - 1
				_LoopCount(l) = -1
				_LoopMax(l) = -1
				_LoopStartIndex(l) = -1
			Next

			Do While True
				If _IsAborted = True Then
					Exit Do
				End If

				_SeqIndex += 1

				bgwSeq.ReportProgress(0)

				' Example: "SETSPD 300 :ramp" splits into three tokens; the scan below finds
				' ":ramp" at position 2 and sets i to 2, so only SETSPD 300 is executed.
				StrArg = _SeqList(_SeqIndex).Trim.Split(" ")

				i = StrArg.Length

				' i becomes -1 for an empty line or a line whose first token starts with ":". Such
				' lines skip the delay and all commands but still count as a step.
				If i > 0 Then
					If String.IsNullOrEmpty(StrArg(0)) = True Then
						i = -1
					Else
						For l = 0 To i - 1
							If StrArg(l).IndexOf(":") = 0 Then
								If l = 0 Then
									i = -1
								Else
									i = l
								End If
							End If
						Next
					End If
				End If

				If i > 0 Then
					' Pauses 100 ms before each executable line; the run stops if the wait reports
					' False.
					If [Function].Wait(100, _IsAborted) = False Then
						Exit Do
					End If
				End If

				' Set before decoding, so commands that do not clear it pass the wait loop below
				' at once.
				_IsExtProcCompleted = True

				' Up to four tokens form two pairs. The second pair runs only if the first Decode
				' returned True. Lines with more than four tokens execute nothing.
				Select Case i
					Case 1
						If Decode(StrArg(0)) = False Then

						End If
					Case 2
						If Decode(StrArg(0), StrArg(1)) = False Then

						End If
					Case 3
						If Decode(StrArg(0), StrArg(1)) = False Then

						ElseIf Decode(StrArg(2)) = False Then

						End If
					Case 4
						If Decode(StrArg(0), StrArg(1)) = False Then

						ElseIf Decode(StrArg(2), StrArg(3)) = False Then

						End If
					Case Else

				End Select

				' Holds this step until the host reports the pump write as done, or until Abort is
				' called.
				Do While True
					If _IsExtProcCompleted = True Then
						Exit Do
					End If

					If _IsAborted = True Then
						Exit Do
					End If

					System.Windows.Forms.Application.DoEvents()
				Loop

				' The run ends after the last line executes, or when a SKIP has moved past it.
				If _SeqIndex >= _SeqList.Length - 1 Then
					Exit Do
				End If
			Loop
		End Sub

#Region "Sequence Table Command Selection & Arguments"
		Private Function Decode(Cmd As String, Optional Arg As String = Nothing) As Boolean

			Decode = True

			Select Case Cmd.ToUpper
				Case "NOP"

				Case "GOTO"
					Dim i As Integer = 0
					If Integer.TryParse(Arg, i) = True Then
						Select Case i
							Case Is < 0
								_SeqIndex = -1
							Case Is > _SeqList.Length - 1
								_SeqIndex = _SeqList.Length - 1
							Case Else
								_SeqIndex = i - 1
						End Select
						bgwSeq.ReportProgress(0)
					End If

				Case "SKIP"
					Dim i As Integer = 0
					Integer.TryParse(Arg, i)
					If i = 0 Then
						i = 1
					End If
					_SeqIndex += i
					bgwSeq.ReportProgress(0)
				Case "RESUME"
					_SeqIndex = -1
					bgwSeq.ReportProgress(0)

				' Reuses the abort flag, so the main loop exits before the next line.
				Case "END"
					_IsAborted = True

				Case "SLEEP"
					Sleep(Arg)

				Case "LOOP", "LOOP0"
					' A missing count becomes "0", which LoopProcess treats as an endless loop.
					If Arg = Nothing Then
						Arg = "0"
					End If
					LoopProcess(0, Arg)

				Case "LOOP1"
					If Arg = Nothing Then
						Arg = "0"
					End If
					LoopProcess(1, Arg)

				Case "LOOP2"
					If Arg = Nothing Then
						Arg = "0"
					End If
					LoopProcess(2, Arg)

				Case "LOG"
					Select Case UCase(Arg)
						Case "START"

							RaiseEvent LogStartRequired(Me, New EventArgs)
						Case "STOP"

							RaiseEvent LogStopRequired(Me, New EventArgs)
						Case Else
							Return False
					End Select

#Region "Pump Control"
				Case "DO"
					Select Case UCase(Arg)
						Case "START"
							_IsExtProcCompleted = False
							RaiseEvent WriteStartRequired(Me, New EventArgs)
						Case "STOP"
							_IsExtProcCompleted = False
							RaiseEvent WriteStopRequired(Me, New EventArgs)
						Case "RESET"
							_IsExtProcCompleted = False
							RaiseEvent WriteResetRequired(Me, New EventArgs)
						Case Else
							Return False
					End Select

				Case "SETSPD"
					_IsExtProcCompleted = False
					Dim i As Integer = 0
					Integer.TryParse(Arg, i)
					_SpeedSetPoint = i
					RaiseEvent WriteSpeedSetPointRequired(Me, New EventArgs)

				Case "SET2NDSPD"
					_IsExtProcCompleted = False
					Dim i As Integer = 0
					Integer.TryParse(Arg, i)
					_SecondSpeedSetPoint = i
					RaiseEvent WriteSecondSpeedSetPointRequired(Me, New EventArgs)

				Case "SET2NDSPDOPT"
					Select Case UCase(Arg)
						Case "ENABLE", "EN"
							_IsExtProcCompleted = False
							_SecondSpeedOption = True
							RaiseEvent WriteSecondSpeedOptionRequired(Me, New EventArgs)
						Case "DISABLE", "DIS"
							_IsExtProcCompleted = False
							_SecondSpeedOption = False
							RaiseEvent WriteSecondSpeedOptionRequired(Me, New EventArgs)
						Case Else
							Return False
					End Select

				Case "2NDSPDSEL"
					Select Case UCase(Arg)
						Case "SET"
							_IsExtProcCompleted = False
							RaiseEvent WriteSecondSpeedSelectionRequired(Me, New EventArgs)
						Case "UNSET"
							_IsExtProcCompleted = False
							RaiseEvent WriteSecondSpeedNotSelectionRequired(Me, New EventArgs)
						Case Else
							Return False
					End Select
#End Region

#Region "Pump Operation Mode Control"
				' Mnemonics map to mode values; any other argument is parsed as a number, and text
				' that does not parse gives 0.
				Case "CHKPUMPST", "CHKPUMPOPMODE"
					Dim i As Integer = 0
					Select Case UCase(Arg)
						Case "LEV"
							i = PumpOpMode.ValueMember(PumpOpModeIndex.Levitation)
						Case "NO_LEV"
							i = PumpOpMode.ValueMember(PumpOpModeIndex.NoLevitation)
						Case "ACC"
							i = PumpOpMode.ValueMember(PumpOpModeIndex.Acceleration)
						Case "NOR"
							i = PumpOpMode.ValueMember(PumpOpModeIndex.Normal)
						Case "BRK"
							i = PumpOpMode.ValueMember(PumpOpModeIndex.Brake)
						Case "AUTO"
							i = PumpOpMode.ValueMember(PumpOpModeIndex.Autotest)
						Case "TUN"
							i = PumpOpMode.ValueMember(PumpOpModeIndex.Tuning)
						Case "TUN_C"
							i = PumpOpMode.ValueMember(PumpOpModeIndex.TuningCompleted)
						Case Else
							Integer.TryParse(Arg, i)
					End Select
					Return CheckOpMode(i)

#End Region

#Region "Spinning Speed Check"
				Case "CHKSPDHIGHER", "CHKSPD>=", "CHKSPD=>"
					''#7
					Return CheckSpeedHigher(Arg)

				Case "CHKSPDHIGHERTHAN", "CHKSPD>"
					''#7
					Return CheckSpeedHigherThan(Arg)

				Case "CHKSPDLOWER", "CHKSPD<=", "CHKSPD=<"
					Return CheckSpeedLower(Arg)

				Case "CHKSPDLOWERTHAN", "CHKSPD<"
					''#7
					Return CheckSpeedLowerThan(Arg)

#End Region


			End Select

		End Function


#End Region

#Region "Sleep & Loop Statement"
		''' <summary>
		''' Counts whole seconds, each timed by the stopwatch and polled every 25 ms for abort.
		''' Returns False as soon as an abort is seen.
		''' </summary>
		Private Function Sleep(Sec As Integer) As Boolean
			Dim i As Integer
			Dim sw As New Stopwatch

			For i = 0 To Sec - 1
				sw.Stop()
				sw.Reset()
				sw.Start()
				Do While sw.ElapsedMilliseconds < 1000
					If _IsAborted = True Then
						''#7
						Return False
					End If
					Threading.Thread.Sleep(25)
				Loop
			Next

			Return True

		End Function
		''' <summary>
		''' A start line records its own index; "END" jumps back to it, and the next increment
		''' resumes the body. With LOOP 3, the body runs three times: counts 1 and 2 jump back, and
		''' count 3 closes the slot. A count of 0 keeps the count at -1, so END always jumps back
		''' until GOTO, END or Abort. END with no open loop in that slot does nothing.
		''' </summary>
		Private Sub LoopProcess(Index As Integer, Arg As String)
			Dim i As Integer
			Dim s As String = Arg.ToUpper
			If s = "END" Then
				Select Case _LoopMax(Index)
					Case Is > 0
						_LoopCount(Index) += 1
						If _LoopCount(Index) < _LoopMax(Index) Then
							_SeqIndex = _LoopStartIndex(Index)
						Else
							_LoopMax(Index) = -1
						End If
					Case 0
						If _LoopCount(Index) = -1 Then
							''#93
							_SeqIndex = _LoopStartIndex(Index)
						End If
				End Select
			Else
				i = 0
				Integer.TryParse(Arg, i)
				_LoopMax(Index) = i
				If _LoopMax(Index) > 0 Then
					_LoopCount(Index) = 0
				Else
					_LoopCount(Index) = -1
				End If
				_LoopStartIndex(Index) = _SeqIndex
			End If
		End Sub
#End Region

#Region "CheckPumpCondition"
		''' <summary>
		''' Compares against the last value passed to SetPumpOpMode, which is stored as the enum's
		''' integer.
		''' </summary>
		Private Function CheckOpMode(OpMode As Integer) As Boolean
			If _CurrentPumpOpMode = OpMode Then
				Return True
			Else
				''#7
				Return False
			End If
		End Function
		''' <summary>
		''' Inclusive comparison (&lt;=); the other three checks differ only in operator and
		''' strictness.
		''' </summary>
		Private Function CheckSpeedLower(Speed As Integer) As Boolean
			If _CurrentSpeedHZ <= Speed Then
				Return True
			Else
				''#7
				Return False
			End If
		End Function
		Private Function CheckSpeedLowerThan(Speed As Integer) As Boolean
			If _CurrentSpeedHZ < Speed Then
				Return True
			Else
				''#7
				Return False
			End If
		End Function
		Private Function CheckSpeedHigher(Speed As Integer) As Boolean
			If _CurrentSpeedHZ >= Speed Then
				Return True
			Else
				''#7
				Return False
			End If
		End Function
		Private Function CheckSpeedHigherThan(Speed As Integer) As Boolean
			If _CurrentSpeedHZ > Speed Then
				Return True
			Else
				''#7
				Return False
			End If
		End Function

#End Region


	End Class

End Namespace
