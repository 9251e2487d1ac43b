' Runs a three-stage serial transfer, made of file loading and decoding, an application-layer
' exchange and a loader exchange on its own port. Each stage runs in turn on one BackgroundWorker
' while the calling thread pumps UI messages. Subclasses supply the stage bodies and the reply
' check, and use the protected helpers to send, receive, wait and report progress. Progress
' travels as integer codes through ReportProgress and comes back out as the public events. A stage
' fails by leaving a non-empty failure message or through Abort, and either one stops Transfer
' before the next stage starts.
Imports System.ComponentModel
Imports System.IO.Ports
Imports System.Threading
Imports Selronex.Obvato.Common.Message
Imports Selronex.Obvato.Protocol

Namespace Sw
Public MustInherit Class TransBase

#Region "Value"
    ''' <summary>
    ''' WorkerReportsProgress must be True because the progress helpers and Wait call ReportProgress
    ''' on this worker, which would otherwise throw.
    ''' </summary>
    Private WithEvents bgwTrans As New BackgroundWorker With {.WorkerReportsProgress = True}
    ''' <summary>
    ''' Times the packet transfer for the elapsed and remaining text; subclasses control it through
    ''' StartTransferStopwatch and StopTransferStopwatch.
    ''' </summary>
    Private WithEvents stwTrans As New Stopwatch
    ''' <summary>
    ''' Opened by OpenLoaderSerialPort and used by Send and Receive during the loader stage only.
    ''' </summary>
    Private WithEvents _SerialPort As New SerialPort
    Protected _Obvato As New ApplicationLayer
    ''' <summary>
    ''' The loader port opens at this rate, which subclasses set through the protected BaudRate;
    ''' BaudRateNormal and BaudRateRapid are only stored here.
    ''' </summary>
    Private _BaudRate As Integer = 9600
    Private _BaudRateNormal As Integer = 9600
    Private _BaudRateHigh As Integer = 56000
    Private _PortName As String = "COM1"
    ''' <summary>
    ''' Exact reply length that Receive waits for.
    ''' </summary>
    Private _ReceiveByteNum As Integer = 0
    ''' <summary>
    ''' Milliseconds to pause after each sent byte; zero sends the whole buffer in one write.
    ''' </summary>
    Private _DelaySendChar As Integer = 0
    Private _FailureMessage As String = String.Empty
    Private _ProcessCount As Integer = 0
    Private _ProcessInfo As String = String.Empty
    Private _TransPacketCnt As Integer = 0
    Private _TransPacketMaxNum As Integer = 0
    Private _TransferPacketTime As String = String.Empty
    Private _WaitTimeMax As Long = 0
    Private _WaitTimeRemain As Long = 0
    ''' <summary>
    ''' Starts True, so the communication and wait helpers report a user abort until Transfer clears
    ''' it.
    ''' </summary>
    Protected _IsAborted As Boolean = True
    ''' <summary>
    ''' Chooses which stage the next DoWork run executes, and still names the last stage when
    ''' RunWorkerCompleted decides which port to close.
    ''' </summary>
    Private _ProcessIndex As Process = Process.None
    ''' <summary>
    ''' Bytes that CommunicateLoader sends on every attempt.
    ''' </summary>
    Private _SendByte() As Byte
#End Region

#Region "Event/Enum Definition"

    ''' <summary> Back Ground Worker Change Process </summary>
    Private Enum Process
        None = 0
        FileAccess
        ApplicationTransmission
        LoaderTransmission
    End Enum

    ''' <summary> Back Ground Worker Change Process </summary>
    Public Enum ReportProgress
        ''' <summary>
        ''' These values travel as the worker's progress percentage, so they act as codes rather
        ''' than as percentages.
        ''' </summary>
        None = 0
        Failure
        Process
        Transfer
        Wait
    End Enum
#End Region

#Region "Abstract"

    ''' <summary> Loading File </summary>
    Protected MustOverride Function Process_LoadFile() As Boolean

    ''' <summary> FileRecord Data Creates Order </summary>
    Protected MustOverride Function Process_DecodeFile(FilePath As String) As Boolean

    ''' <summary> Application Layer </summary>
    Protected MustOverride Function Process_ApplicationTransmission() As Boolean

    ''' <summary> Loader </summary>
    Protected MustOverride Function Process_LoaderTransmission() As Boolean

    ''' <summary> Loader </summary>
    Protected MustOverride Function Process_JudgeReceivedData(ByteBuffer() As Byte) As Boolean

    Public MustOverride ReadOnly Property MaximumProcessNum As Integer
#End Region

#Region "Property"

    Protected Property BaudRate As Integer
        Get
            Return _BaudRate
        End Get
        Set(value As Integer)
            _BaudRate = value
        End Set
    End Property

    Public Property BaudRateNormal As Integer
        Get
            Return _BaudRateNormal
        End Get
        Set(value As Integer)
            _BaudRateNormal = value
        End Set
    End Property

    Public Property BaudRateRapid As Integer
        Get
            Return _BaudRateHigh
        End Get
        Set(value As Integer)
            _BaudRateHigh = value
        End Set
    End Property

    Public Property PortName As String
        Get
            Return _PortName
        End Get
        Set(value As String)
            _PortName = value
        End Set
    End Property

    ''' <summary>
    ''' Accepts a Long but stores an Integer, so CInt throws OverflowException for a value outside
    ''' the Int32 range.
    ''' </summary>
    Public Property DelaySendChar As Long
        Get
            Return _DelaySendChar
        End Get
        Set(value As Long)
            _DelaySendChar = CInt(value)
        End Set
    End Property

    ''' <summary>
    ''' Zero makes Receive finish on its first poll: with an empty reply if the port holds no bytes,
    ''' and with a failure otherwise.
    ''' </summary>
    Protected WriteOnly Property ReceiveByteNum As Integer
        Set(value As Integer)
            _ReceiveByteNum = value
        End Set
    End Property

    ''' <summary> Return the latest error message </summary>
    Public ReadOnly Property FailureMessage() As String
        Get
            Return _FailureMessage
        End Get
    End Property

    ''' <summary> Return the number of processes executed </summary>
    Public ReadOnly Property ProcessCount() As Integer
        Get
            ' Counts the calls to UpdateProcessInformation since Transfer last reset it.
            Return _ProcessCount
        End Get
    End Property

    ''' <summary> Return the the current process </summary>
    Public ReadOnly Property ProcessInfo As String
        Get
            Return _ProcessInfo
        End Get
    End Property

    ''' <summary> Return the the current packet count of transfer </summary>
    Public ReadOnly Property TransferPacketCount() As Integer
        Get
            Return _TransPacketCnt
        End Get
    End Property

    ''' <summary> Return the the maximum packet number of transfer </summary>
    Public ReadOnly Property TransferPacketNum() As Integer
        Get
            Return _TransPacketMaxNum
        End Get
    End Property

    ''' <summary> Return the the elapse and remaining time of transfer </summary>
    Public ReadOnly Property TransferPacketTime() As String
        Get
            Return _TransferPacketTime
        End Get
    End Property

    ''' <summary> Return the the maximum time to wait </summary>
    Public ReadOnly Property WaitMaxTime() As Long
        Get
            Return _WaitTimeMax
        End Get
    End Property

    ''' <summary> Return the the remaining time to wait </summary>
    Public ReadOnly Property WaitRemainTime() As Long
        Get
            Return _WaitTimeRemain
        End Get
    End Property
#End Region

#Region "Event"
    ''' <summary> Process Change event </summary>
    Public Event ProcessChanged As EventHandler
    ''' <summary>
    ''' These events are raised from bgwTransfer_ProgressChanged, not by the stage code directly.
    ''' </summary>
    Public Event TransferCountChanged As EventHandler
    Public Event WaitCountChanged As EventHandler
    ''' <summary>
    ''' Raised both for a failure reported by DoWork and for an exception that escaped a stage.
    ''' </summary>
    Public Event ProcessFailed As EventHandler
#End Region

#Region "Constructor"
    Public Sub New()
        ' Gives _SendByte one element, so its Length can be read before a subclass supplies a
        ' buffer.
        ReDim Preserve _SendByte(0 To 0)
    End Sub
#End Region

#Region "BackGround Worker"
    Private Sub bgwTransfer_DoWork(sender As Object, e As DoWorkEventArgs) Handles bgwTrans.DoWork
        ' The Boolean each stage returns is discarded; only _FailureMessage and _IsAborted decide
        ' whether Transfer goes on.
        Select Case _ProcessIndex
            Case Process.FileAccess
                Process_LoadFile()
            Case Process.ApplicationTransmission
                Process_ApplicationTransmission()
            Case Process.LoaderTransmission
                ' If the port cannot be opened, the stage is skipped and the exception text stored
                ' there triggers the failure report below.
                If OpenLoaderSerialPort() = True Then
                    Process_LoaderTransmission()
                End If
        End Select
        ' A message left by the stage becomes a Failure report and sets the abort flag that
        ' Transfer checks once the worker finishes.
        If String.IsNullOrEmpty(_FailureMessage) = False Then
            bgwTrans.ReportProgress(ReportProgress.Failure)
            _IsAborted = True
        End If
    End Sub

    ''' <summary> Process Change </summary>
    Private Sub bgwTransfer_ProgressChanged(sender As Object, e As ProgressChangedEventArgs) Handles bgwTrans.ProgressChanged
        ' Turns the integer code back into the matching public event.
        Select Case e.ProgressPercentage
            Case ReportProgress.Process
                RaiseEvent ProcessChanged(Me, New EventArgs)
            Case ReportProgress.Failure
                RaiseEvent ProcessFailed(Me, New EventArgs)
            Case ReportProgress.Transfer
                RaiseEvent TransferCountChanged(Me, New EventArgs)
            Case ReportProgress.Wait
                RaiseEvent WaitCountChanged(Me, New EventArgs)
        End Select
    End Sub

    ''' <summary> Transfer Process Complete </summary>
    Private Sub bgwTransfer_RunWorkerCompleted(sender As Object, e As RunWorkerCompletedEventArgs) Handles bgwTrans.RunWorkerCompleted
        ' An exception thrown inside a stage arrives here instead of in DoWork, so it is recorded
        ' and handled like a reported failure.
        If e.Error IsNot Nothing Then
            _FailureMessage = e.Error.ToString
            _IsAborted = True
            RaiseEvent ProcessFailed(Me, New EventArgs)
        End If
        ' The application stage closes its port through _Obvato, and the loader stage closes its own
        ' port. Errors while closing are ignored.
        Select Case _ProcessIndex
            Case Process.ApplicationTransmission
                _Obvato.PortClose(False)
            Case Process.LoaderTransmission
                Try
                    _SerialPort.Close()
                Catch ex As Exception

                End Try
        End Select
    End Sub
#End Region

#Region "Base Method"

#Region "Transfer Process"

    ''' <summary>
    ''' Only sets the flag; the running stage stops when it next reaches a check in LoadFile, Send,
    ''' Receive, Wait or CommunicateLoader, and Transfer then returns False.
    ''' </summary>
    Public Sub Abort()
        _IsAborted = True
    End Sub

    ''' <summary>
    ''' Resets all reported state, then runs FileAccess, ApplicationTransmission and
    ''' LoaderTransmission in that order, each to completion. It returns False as soon as a stage
    ''' leaves the abort flag set. The caller is blocked until the end, but the UI stays responsive.
    ''' </summary>
    Public Function Transfer() As Boolean

        _IsAborted = False

        _FailureMessage = String.Empty
        _ProcessCount = 0
        _ProcessInfo = String.Empty
        _TransPacketCnt = 0
        _TransPacketMaxNum = 0
        _TransferPacketTime = String.Empty
        _WaitTimeMax = 0
        _WaitTimeRemain = 0

        _ProcessIndex = Process.FileAccess
        bgwTrans.RunWorkerAsync()
        ' On a UI thread, DoEvents lets the posted ProgressChanged and RunWorkerCompleted
        ' callbacks run; without it the worker would never stop reporting IsBusy.
        While bgwTrans.IsBusy
            Application.DoEvents()
        End While

        ' Set by DoWork on a reported failure, by RunWorkerCompleted on an exception, or by Abort.
        If _IsAborted Then
            Return False
        End If


        _ProcessIndex = Process.ApplicationTransmission
        bgwTrans.RunWorkerAsync()
        While bgwTrans.IsBusy
            Application.DoEvents()
        End While

        If _IsAborted Then
            Return False
        End If

        _ProcessIndex = Process.LoaderTransmission
        bgwTrans.RunWorkerAsync()

        While bgwTrans.IsBusy
            Application.DoEvents()
        End While

        If _IsAborted Then
            Return False
        End If

        Return True
    End Function

#End Region

#Region "Report Information Form Sub Class To Main Thread"

    ''' <summary> Update Failure Message </summary>
    ''' <param name="s"> Failure Message </param>
    Protected Sub UpdateFailureMessage(s As String)
        _FailureMessage = s
    End Sub

    ''' <summary> Report the current process </summary>
    Protected Sub UpdateProcessInformation(s As String)
        _ProcessCount += 1
        _ProcessInfo = s
        bgwTrans.ReportProgress(ReportProgress.Process)
    End Sub

    ''' <summary> Report the time and percentage of transfer </summary>
    Protected Sub UpdateTransferPacketCount()
        _TransPacketCnt += 1
        ' The stopwatch time is cast to Integer and passed with the new count, so the first call
        ' already reports packet 1 of the maximum.
        _TransferPacketTime = CalculationTimeInformation(_TransPacketCnt, _TransPacketMaxNum, CInt(stwTrans.ElapsedMilliseconds))
        bgwTrans.ReportProgress(ReportProgress.Transfer)
    End Sub

    ''' <summary> Update Transfer Maximum Packet Number </summary>
    ''' <param name="MaxNum"> Maximum Packet Number </param>
    Protected Sub UpdateTransferPacketMaxNum(MaxNum As Integer)
        ' Restarts the count, so the next UpdateTransferPacketCount reports packet 1 of MaxNum.
        _TransPacketCnt = 0
        _TransPacketMaxNum = MaxNum
    End Sub

    ''' <summary> Update Send Value </summary>
    ''' <param name="b"> Send Buffer </param>
    Protected Sub UpdateSendBuffer(b() As Byte)
        If _SendByte.Length <> b.Length Then
            ReDim Preserve _SendByte(0 To b.Length - 1)
        End If

        ' _SendByte now refers to the caller's array itself, so later changes to b alter what
        ' CommunicateLoader sends.
        _SendByte = b
    End Sub
#End Region

#Region "Transfer Stop Watch"
    ''' <summary>
    ''' True replaces the stopwatch with a new one running from zero; False resumes the current one
    ''' and keeps its elapsed time.
    ''' </summary>
    Protected Sub StartTransferStopwatch(Optional WithReset As Boolean = True)
        If WithReset Then
            stwTrans = Stopwatch.StartNew()
            Exit Sub
        End If
        stwTrans.Start()
    End Sub

    ''' <summary>
    ''' Keeps the elapsed time by default, so a later StartTransferStopwatch(False) can continue
    ''' from it.
    ''' </summary>
    Protected Sub StopTransferStopwatch(Optional WithReset As Boolean = False)
        stwTrans.Stop()
        If WithReset Then
            stwTrans.Reset()
        End If
    End Sub
#End Region

#End Region

#Region "Private Method - Process"

#Region "File 1"
    Protected Function LoadFile(Path As String) As Boolean
        ' A missing file fails with a fixed message before any decoding.
        If IO.File.Exists(Path) = False Then
            _FailureMessage = "Invalid file path."
            Return False
        End If

        If Process_DecodeFile(Path) = False Then
            Return False
        End If

        ' Checked after decoding, so an Abort during Process_DecodeFile is reported as a user
        ' abort.
        If _IsAborted Then
            _FailureMessage = "Abort by user."
            Return False
        End If

        Return True

    End Function
#End Region

#Region "Comunicate"

#Region "Open Serial Port"

    ''' <summary> OPEN Loader Serial Port </summary>
    ''' <returns></returns>
    Private Function OpenLoaderSerialPort() As Boolean
        With _SerialPort
            .PortName = _PortName
            .BaudRate = _BaudRate
        End With

        Try
            ' Closing first lets a port left open be reopened with the current name and rate;
            ' exception text from Close or Open becomes the failure message.
            _SerialPort.Close()
            _SerialPort.Open()
            Return True
        Catch ex As Exception
            _FailureMessage = ex.ToString
            Return False
        End Try
    End Function
#End Region

#Region "Communicate "

    Protected Function CommunicateLoader(
                         WaitMilliseconds As Long,
                         Optional TryCount As Integer = 1) As Boolean

        ' Each attempt sends the whole buffer and then waits up to WaitMilliseconds for the reply;
        ' a TryCount of zero or less makes no attempt and fails.
        For i = 0 To TryCount - 1

            If (
                Send(_SendByte, _SendByte.Length) AndAlso
                Receive(WaitMilliseconds)
                ) Then
                ' A successful attempt clears any message left by earlier failed attempts.
                _FailureMessage = String.Empty
                Return True
            End If

            '  Aborted
            If _IsAborted = True Then Exit For
        Next

        ' Once all attempts fail or an abort ends the loop, the specific message from Send or
        ' Receive is replaced by CommunicationFailure.
        _FailureMessage = CommunicationFailure
        Return False
    End Function

    Private Function Send(ByteBuffer() As Byte, Length As Integer) As Boolean
        If _IsAborted Then
            _FailureMessage = "Abort by user."
            Return False
        End If

        Dim sBuilder As New Text.StringBuilder()
        Dim sendByte(0 To 0) As Byte

        Try

            '  Send Character
            If _DelaySendChar > 0 Then
                ' Each byte is followed by a Wait that also raises WaitCountChanged; for example,
                ' 4 bytes with a 2 ms delay take more than 8 ms.
                For i = 0 To Length - 1
                    sendByte(0) = ByteBuffer(i)
                    _SerialPort.Write(sendByte, 0, 1)
                    If Wait(_DelaySendChar) = False Then
                        Return False
                    End If
                Next
            Else
                _SerialPort.Write(ByteBuffer, 0, Length)
            End If

            Return True

        Catch ex As Exception
            _FailureMessage = ex.ToString()
            Return False
        End Try
    End Function

    Private Function Receive(WaitMilliseconds As Long) As Boolean
        ' Sized to the expected reply length, so it is an empty array when that length is zero.
        Dim received(0 To _ReceiveByteNum - 1) As Byte
        Dim byteToRead As Integer = 0

        Dim sw As New Stopwatch()
        sw.Start()

        ' Polls the port's buffered byte count until exactly _ReceiveByteNum bytes are waiting or
        ' WaitMilliseconds has passed.
        While sw.ElapsedMilliseconds <= WaitMilliseconds

            If _IsAborted = True Then
                _FailureMessage = "Abort by user."
                Return False
            End If

            ' Read Port
            Try
                byteToRead = _SerialPort.BytesToRead
            Catch ex As Exception
                _FailureMessage = ex.ToString
                Return False
            End Try

            '  Data Recieved
            If byteToRead >= _ReceiveByteNum Then
                ' More bytes than expected fail at once; they are not trimmed.
                If byteToRead > _ReceiveByteNum Then
                    _FailureMessage = "Unexpected recieve num"
                    Return False
                End If

                If received.Length <> byteToRead Then
                    ReDim Preserve received(byteToRead - 1)
                End If

                Try
                    _SerialPort.Read(received, 0, byteToRead)
                Catch ex As Exception
                    _FailureMessage = ex.ToString()
                    Return False
                End Try

                ' The subclass's verdict on the reply becomes this method's result.
                Return Process_JudgeReceivedData(received)
            End If

            Application.DoEvents()
        End While

        _FailureMessage = "Communication failure."
        Return False
    End Function
#End Region

#End Region

#Region "Wait"
    Protected Function Wait(WaitMilliseconds As Long, Optional IsNotified As Boolean = True) As Boolean
        ' An Abort made before or during this wait ends it early.
        _WaitTimeMax = WaitMilliseconds

        Dim sw As New Stopwatch
        sw.Start()

        Do
            If _IsAborted Then
                _FailureMessage = "Abort by user."
                Return False
            End If

            If IsNotified Then
                ' Reports the time left at the start of this pass; each pass then sleeps about 1
                ' ms.
                _WaitTimeRemain = CLng(WaitMilliseconds - sw.ElapsedMilliseconds)
                bgwTrans.ReportProgress(ReportProgress.Wait)
            End If

            Thread.Sleep(1)

        Loop Until sw.ElapsedMilliseconds > WaitMilliseconds

        Return True
    End Function
#End Region

#End Region

#Region "Calculate Elapsed Time and Remain Time"
    Private Function CalculationTimeInformation(Count As Integer, Max As Integer, Elapsed As Integer) As String
        Dim dblCnt As Double = Convert.ToDouble(Count)
        Dim dblMax As Double = Convert.ToDouble(Max)
        Dim dblElapsed As Double = Convert.ToDouble(Elapsed)
        ' The remaining time extends the average time per packet so far. For Count 10, Max 100 and
        ' Elapsed 5000 ms it is 5000 / 10 * 90 = 45000 ms, giving "Elapsed: 5.0sec, Remain:
        ' 45.0sec".
        Dim dblRemain As Double = dblElapsed / dblCnt * (dblMax - dblCnt)
        Return String.Format("Elapsed: {0}sec, Remain: {1}sec", FormatNumber(dblElapsed / 1000, 1), FormatNumber(dblRemain / 1000, 1))
    End Function
#End Region

End Class
End Namespace
