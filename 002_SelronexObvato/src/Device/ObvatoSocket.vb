Option Strict On
Option Explicit On

Imports System.ComponentModel
Imports System.Net.Sockets
Imports System.Threading
Imports System.Windows.Forms

Namespace Device

    ''' <summary>
    ''' Class for handling a  TCP socket
    ''' </summary>
    Public Class ObvatoSocket

#Region "Declarations - Event"

        ''' <summary>
        ''' Event for when data is received
        ''' </summary>
        Public Event Received(ByVal sender As Object, ByVal e As EventArgs)

        ''' <summary>
        ''' Event for access failure
        ''' </summary>
        Public Event DeviceAccessFailed(ByVal sender As Object, ByVal e As EventArgs)

#End Region

#Region "Declarations - Variables"

        Private WithEvents _bgwReceive As New BackgroundWorker  ' Receiving thread

        ' Ethernet objects
        Private _TcpClient As TcpClient
        Private _NetStream As NetworkStream
        Private _Sent As New Queue(Of Byte)
        Private _Received As New Queue(Of Byte)

        Private _IpAddr As String
        Private _IpPort As Integer
        Private _IsAborted As Boolean
        Private _Message As String


#End Region

#Region "Constructor"

        ''' <summary>
        ''' Constructor
        ''' </summary>
        Public Sub New()
            Initialize()
        End Sub

#End Region

#Region "Properties"

        Public Property IpAddress() As String
            Get
                Return _IpAddr
            End Get
            Set(ByVal value As String)
                _IpAddr = value
            End Set
        End Property

        Public Property IpPort() As Integer
            Get
                Return _IpPort
            End Get
            Set(ByVal value As Integer)
                _IpPort = value
            End Set
        End Property

        Public Property IsAborted() As Boolean
            Get
                Return _IsAborted
            End Get
            Set(ByVal value As Boolean)
                _IsAborted = value
            End Set
        End Property

        Public ReadOnly Property Message() As String
            Get
                Return _Message
            End Get
        End Property

        ''' <summary>
        ''' Count of bytes queued by the receive loop and not yet taken by Receive.
        ''' </summary>
        Public ReadOnly Property ReceivedByteNum As Integer
            Get
                Return _Received.Count
            End Get
        End Property

#End Region

#Region "BackgroundWorker Event Handler"

        ''' <summary>
        ''' Executes receiving using BackGroundWorker
        ''' </summary>
        ''' <param name="sender">Sender Component</param>
        ''' <param name="e">Parameters for event</param>
        Private Sub bgwReceive_DoWork(sender As System.Object, e As System.EventArgs) Handles _bgwReceive.DoWork

            Dim Num As Integer
            ' Resized to the number of available bytes on each pass before it is filled.
            Dim Buf(0) As Byte

            ' The loop ends when IsAborted is True or when CancelAsync has been called.
            While (True)

                If _IsAborted OrElse _bgwReceive.CancellationPending Then
                    Exit While
                End If

                Try
                    ' Available is the number of bytes that can be read now, so reading that many
                    ' does not wait for more data.
                    Num = _TcpClient.Available

                    If Num > 0 Then

                        SyncLock _Received
                            ' Purge reads the same stream, so the count is taken again here.
                            Num = _TcpClient.Available

                            ' Receive data
                            Array.Resize(Buf, Num)
                            _NetStream.Read(Buf, 0, Num)

                            For i As Integer = 0 To (Num - 1)
                                _Received.Enqueue(Buf(i))
                            Next
                        End SyncLock

                        ' DoWork runs on a worker thread, so handlers of this event run off the UI
                        ' thread and must marshal before touching controls.
                        RaiseEvent Received(Me, New System.EventArgs)

                    End If

                Catch ex As Exception
                    ' The loop keeps running after a failure, so DeviceAccessFailed is raised
                    ' again on every pass that fails.
                    _Message = FailureMessage.DeviceReceive
                    RaiseEvent DeviceAccessFailed(Me, New System.EventArgs)
                End Try

                ' Sleep for Tcp.Client.Available increment
                Thread.Sleep(10)
            End While
        End Sub

#End Region

#Region "Public - Methods"

        ''' <summary>
        ''' Initialize the class
        ''' </summary>
        Public Sub Initialize()

            _bgwReceive.WorkerSupportsCancellation = True

            _Sent.Clear()
            _Received.Clear()

            _IpAddr = String.Empty
            ' -1 means no port set. Open treats a -1 argument as "keep the current port".
            _IpPort = -1

            ' The object starts aborted. Open, Purge, Send and Receive return False until
            ' IsAborted is set to False.
            _IsAborted = True
            _Message = String.Empty

        End Sub

        ''' <summary>
        ''' Opens a socket
        ''' </summary>
        ''' <param name="IpAddress">IP addres to open as a string.</param>
        ''' <param name="IpPort">IP port to open.</param>
        ''' <returns>True is returned if success, or false if failure.</returns>
        Public Function Open(Optional ByVal IpAddress As String = Nothing, Optional ByVal IpPort As Integer = -1) As Boolean

            ' If IsAborted were True, the receive loop would exit at once.
            If _IsAborted Then
                Return False
            End If

            ' Set IP address or port if necessary, otherwise use current values
            If Not IpAddress Is Nothing AndAlso (IpAddress <> _IpAddr) Then
                _IpAddr = IpAddress
            End If

            If IpPort <> -1 AndAlso (IpPort <> _IpPort) Then
                _IpPort = IpPort
            End If


            Try
                ' Release the previous connection before opening a new one
                If _TcpClient IsNot Nothing Then _TcpClient.Close()
                ' Open IPv4 TCP port
                _TcpClient = New TcpClient()

                ' Open the device
                If _TcpClient.Connected = False Then
                    ' A new TcpClient is never connected, so this branch always runs.
                    _TcpClient.Connect(_IpAddr, _IpPort)
                    _NetStream = _TcpClient.GetStream()
                End If

                ' Begin receive task by BackgroundWorker
                _bgwReceive.CancelAsync()
                ' RunWorkerAsync throws while the worker is busy, so a previous receive loop must
                ' end first. DoEvents keeps the UI responsive meanwhile.
                While _bgwReceive.IsBusy
                    Application.DoEvents()
                End While

                _bgwReceive.RunWorkerAsync()

                Return True
            Catch ex As Exception
                If _TcpClient IsNot Nothing Then _TcpClient.Close()
                _Message = FailureMessage.DeviceOpen
                RaiseEvent DeviceAccessFailed(Me, New System.EventArgs)

                Return False
            End Try

        End Function

        ''' <summary>
        ''' Closes a socket
        ''' </summary>
        ''' <returns>True is returned if success, or false if failure.</returns>
        Public Function Close() As Boolean

            ' Before the first Open, _TcpClient is Nothing, so Close ends in the failure path and
            ' returns False.
            Try
                ' Cancel receive task
                _bgwReceive.CancelAsync()
                If _NetStream IsNot Nothing Then _NetStream.Close()

                _TcpClient.Close()

                Return True
            Catch ex As Exception
                _Message = FailureMessage.DeviceClose
                RaiseEvent DeviceAccessFailed(Me, New System.EventArgs)

                Return False
            End Try

        End Function

        ''' <summary>
        ''' Purges a socket
        ''' </summary>
        ''' <param name="WaitMilliSeconds">Wait time until purge completion.</param>
        ''' <param name="CheckCount">Check count for completion of purge.</param>
        ''' <returns>True is returned if success, or false if failure.</returns>
        Public Function Purge(ByVal WaitMilliSeconds As Long, Optional ByVal CheckCount As Integer = 3) As Boolean

            If _IsAborted Then
                Return False
            End If

            Try
                ' Return success if TCP buffer is empty
                If _TcpClient.Available = 0 Then GoTo Success

                ' Count is the number of consecutive checks that found the TCP buffer empty. Any
                ' data resets it.
                Dim Count As Integer = 0
                Dim TcpBufNum As Integer
                ' Wait is a cumulative deadline from the stopwatch start, so each pass lasts until
                ' 100, 200, 300 ms and so on. Time spent reading is included.
                Dim Wait As Long = 0
                Dim Sw As Stopwatch = Stopwatch.StartNew

                ' Purge Tcp buffer until succeed in the specified time
                Do
                    SyncLock _Received
                        TcpBufNum = _TcpClient.Available

                        ' Read Tcp buffer 
                        If TcpBufNum > 0 Then
                            Dim PurgeBuf(TcpBufNum - 1) As Byte
                            _NetStream.Read(PurgeBuf, 0, TcpBufNum)
                        End If
                    End SyncLock

                    ' Add purge delay
                    Wait += 100
                    While True

                        ' Checked every millisecond, so setting IsAborted cuts the purge short
                        ' with False.
                        If _IsAborted Then
                            Return False
                        End If

                        If Sw.ElapsedMilliseconds >= Wait Then
                            Exit While
                        End If

                        Application.DoEvents()
                        Thread.Sleep(1)
                    End While

                    If _TcpClient.Available = 0 Then
                        Count += 1

                        ' This runs before the timeout test, so reaching the quiet count wins even
                        ' past the deadline. For example, with WaitMilliSeconds 250 and CheckCount
                        ' 3, the third empty check near 300 ms still returns True.
                        If Count >= CheckCount Then
                            Exit Do
                        End If
                    Else
                        Count = 0
                    End If

                    If Sw.ElapsedMilliseconds > WaitMilliSeconds Then
                        Return False
                    End If
                Loop

' Bytes the receive loop already queued are dropped, so Receive after Purge returns only later
' data.
Success:
                ' Clear the receive buffer
                SyncLock _Received
                    _Received.Clear()
                End SyncLock

                Return True
            Catch ex As Exception
                _Message = FailureMessage.DevicePurge
                RaiseEvent DeviceAccessFailed(Me, New System.EventArgs)

                Return False
            End Try

        End Function

        ''' <summary>
        ''' Returns False while aborted. Unlike the other methods, a failure here leaves Message
        ''' unchanged.
        ''' </summary>
        Public Function Send(ByVal Buffer As Byte()) As Boolean

            If _IsAborted Then
                Return False
            End If

            Try
                _NetStream.Write(Buffer, 0, Buffer.Length)

                Return True
            Catch ex As Exception

                RaiseEvent DeviceAccessFailed(Me, New System.EventArgs)
                Return False
            End Try

        End Function

        ''' <summary>
        ''' On success, Buffer is replaced by an array holding exactly the queued bytes. When
        ''' nothing is queued, it returns False and leaves Buffer as it was.
        ''' </summary>
        Public Function Receive(ByRef Buffer() As Byte) As Boolean

            If _IsAborted Then
                Return False
            End If

            If _Received.Count = 0 Then
                Return False
            End If

            ' The count is taken once, so bytes queued after this stay for the next call.
            SyncLock _Received
                Array.Resize(Buffer, _Received.Count)
                For i As Integer = 0 To Buffer.Length - 1
                    Buffer(i) = _Received.Dequeue
                Next
            End SyncLock

            Return True
        End Function

#End Region

    End Class

End Namespace
