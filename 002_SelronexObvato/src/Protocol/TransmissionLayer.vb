' Sends a text command over either a serial port or a socket and collects the framed answer, using
' STX/ETX/ETB framing, acknowledgement bytes and an XOR checksum. DoCommunication runs SendProcess
' and then ReceiveProcess. SendProcess splits the text into packets of up to 255 characters, sends
' each one and waits for an ACK or NAK, retrying up to TryTimes. Incoming bytes arrive through the
' devices' Received events and are fed through CollectReceivedData, a byte-by-byte state machine.
' It records its progress in the shared TransmissionParameter flags, which WaitAcknowlage and
' ReceiveProcess poll. When RS485ID is not -1, every frame and acknowledgement also carries an '@'
' marker and a two-digit hex address.
Option Explicit On

Namespace Protocol
    Public Class TransmissionLayer
        ''' <summary>
        ''' Only one of the two devices is used at a time, chosen by IsSocketLinked. Both are
        ''' created here so that their Received events can be wired up in the constructor.
        ''' </summary>
        Public SerialPort As New Device.SerialPort()
        Public Socket As New Device.ObvatoSocket()
        Public TransConfig As New TransmissionConfig()
        ''' <summary>
        ''' Holds the receive state machine, the reply buffer and the timing for the transaction in
        ''' progress. It is shared by the event handler and the polling loops.
        ''' </summary>
        Private _TransParam As New TransmissionParameter

        Public Sub New()
            ' Both devices report incoming bytes to the same handler, so the state machine in
            ' _TransParam reacts to whichever link is delivering data.
            AddHandler SerialPort.Received, AddressOf CollectReceivedData
            AddHandler Socket.Received, AddressOf CollectReceivedData
            ' After construction the layer is aborted. Every send and receive path returns False
            ' until IsAborted is set to False.
            Initialize()
        End Sub

#Region " Class Decralation "

        ''' <summary>
        ''' Protocol control bytes with their standard ASCII values. AtMark is the '@' character
        ''' that starts an addressed RS-485 frame.
        ''' </summary>
        Public Class CharCode
            Public Shared ReadOnly Property Stx() As Byte
                Get
                    Return CType(&H2, Byte)
                End Get
            End Property

            Public Shared ReadOnly Property Etx() As Byte
                Get
                    Return CType(&H3, Byte)
                End Get
            End Property

            Public Shared ReadOnly Property Etb() As Byte
                Get
                    Return CType(&H17, Byte)
                End Get
            End Property

            Public Shared ReadOnly Property Ack() As Byte
                Get
                    Return CType(&H6, Byte)
                End Get
            End Property

            Public Shared ReadOnly Property Nak() As Byte
                Get
                    Return CType(&H15, Byte)
                End Get
            End Property

            Public Shared ReadOnly Property AtMark() As Byte
                Get
                    Return CType(&H40, Byte)
                End Get
            End Property
        End Class

        ''' <summary>
        ''' The class connects with a setting when it communicates.
        ''' </summary>
        Public Class TransmissionConfig
            ''' <summary>
            ''' All time values in this class are milliseconds, because they are handed to Wait and
            ''' compared with Stopwatch.ElapsedMilliseconds.
            ''' </summary>
            Private Const _DEF_TRY_TIMES As Integer = 3                     ' Default try times
            Private Const _DEF_TIMEOUT_COMM As Long = 2000                  ' Default timeout of communication
            Private Const _DEF_TIMEOUT_PURGE As Long = 2000                 ' Default timeout of purging received buffer
            Private Const _DEF_DELAY_COMMAND As Long = 10                   ' Default waiting time from Purge to sending new packet data
            Private Const _DEF_DELAY_CHARA As Long = 0                      ' For serial transmission : Default waiting time from sending last packet data to sending new packet data. For network transmission : -1
            Private Const _DEF_DELAY_REPLY As Long = 10                     ' For serial transmission : Default waiting time from sending packet data to replying Ack or Nak. For network transmission : 10msec ( under construction )

            Private _TryTimes As Integer
            Private _TimeoutComm As Long
            Private _TimeoutPurge As Long
            Private _DelayCommand As Long
            Private _DelayChara As Long
            Private _DelayDirection As Long

            Public Sub New()
                Initialize()
            End Sub

            Public Shared ReadOnly Property DafaultTryTimes() As Integer
                Get
                    Return _DEF_TRY_TIMES
                End Get
            End Property

            Public Shared ReadOnly Property DafaultTimeoutComm() As Long
                Get
                    Return _DEF_TIMEOUT_COMM
                End Get
            End Property

            Public Shared ReadOnly Property DafaultTimeoutPurge() As Long
                Get
                    Return _DEF_TIMEOUT_PURGE
                End Get
            End Property

            Public Shared ReadOnly Property DafaultDelayCommand() As Long
                Get
                    Return _DEF_DELAY_COMMAND
                End Get
            End Property

            Public Shared ReadOnly Property DafaultDelayChara() As Long
                Get
                    Return _DEF_DELAY_CHARA
                End Get
            End Property

            Public Shared ReadOnly Property DafaultDelayReply() As Long
                Get
                    Return _DEF_DELAY_REPLY
                End Get
            End Property

            ''' <summary>
            ''' Number of attempts per packet in SendProcess and number of timeout windows in
            ''' ReceiveProcess. The last attempt is index TryTimes - 1.
            ''' </summary>
            Public Property TryTimes() As Integer
                Get
                    Return _TryTimes
                End Get
                Set(ByVal Value As Integer)
                    _TryTimes = Value
                End Set
            End Property

            ''' <summary>
            ''' Used both as the ACK wait in SendProcess and as the length of each receive window in
            ''' ReceiveProcess. With the defaults, an answer that never arrives gives up after about
            ''' 3 × 2000 ms.
            ''' </summary>
            Public Property TimeoutComm() As Long
                Get
                    Return _TimeoutComm
                End Get
                Set(ByVal Value As Long)
                    _TimeoutComm = Value
                End Set
            End Property

            Public Property TimeoutPurge() As Long
                Get
                    Return _TimeoutPurge
                End Get
                Set(ByVal Value As Long)
                    _TimeoutPurge = Value
                End Set
            End Property

            Public Property DelayCommand() As Long
                Get
                    Return _DelayCommand
                End Get
                Set(ByVal Value As Long)
                    _DelayCommand = Value
                End Set
            End Property

            ''' <summary>
            ''' When greater than zero, Send writes one byte at a time and waits this long after
            ''' each byte, including the last one.
            ''' </summary>
            Public Property DelayChara() As Long
                Get
                    Return _DelayChara
                End Get
                Set(ByVal Value As Long)
                    _DelayChara = Value
                End Set
            End Property

            ''' <summary>
            ''' Delay before an ACK or NAK is sent back for a received frame. Initialize sets it
            ''' from the reply default, so DafaultDelayReply is its default.
            ''' </summary>
            Public Property DelayDirection() As Long
                Get
                    Return _DelayDirection
                End Get
                Set(ByVal Value As Long)
                    _DelayDirection = Value
                End Set
            End Property

            ''' <summary>
            ''' Restores every setting to its default. The constructor calls it, so a new
            ''' configuration never holds zeros.
            ''' </summary>
            Public Sub Initialize()
                _TryTimes = _DEF_TRY_TIMES
                _TimeoutComm = _DEF_TIMEOUT_COMM
                _TimeoutPurge = _DEF_TIMEOUT_PURGE
                _DelayCommand = _DEF_DELAY_COMMAND
                _DelayChara = _DEF_DELAY_CHARA
                _DelayDirection = _DEF_DELAY_REPLY
            End Sub
        End Class

        ''' <summary>
        ''' Per-transaction working state. It holds the receive buffer, the two address digits read
        ''' after a reply and after '@', the state machine's mode and flags, and a stopwatch for the
        ''' whole exchange.
        ''' </summary>
        Private Class TransmissionParameter
            ''' <summary>
            ''' Holds one received frame, starting at its STX, plus the end code and LRC. The
            ''' address prefix is never stored here.
            ''' </summary>
            Private _Buf() As Byte
            Private _ReplyId() As Byte
            Private _AtMarkId() As Byte
            ''' <summary>
            ''' Position of the next byte to be written into _Buf while a frame is being received.
            ''' In the LRC states it points at the LRC byte itself.
            ''' </summary>
            Private _Index As Integer
            Private _IsEtb As Boolean
            Private _IsEtx As Boolean
            Private _IsNak As Boolean
            ''' <summary>
            ''' Payload text built up across ETB frames until an ETX frame completes the answer.
            ''' </summary>
            Private _ReceivedData As String
            Private _ReceivedMode As ReceivedMode
            Private _IsReply As Boolean
            Private _ReplyData As Byte
            Private sw As New Stopwatch
            ''' <summary>
            ''' One slot for each member of the Time enum. The enum value is used directly as the
            ''' array index.
            ''' </summary>
            Private _Time() As Long


            Public Enum Time As Integer
                Purge                   ' Time purged
                SendPacket              ' Time sent packet
                ReceiveAcknowlege       ' Time received acknowlege after sending packet
                ReceiveAnswerStart      ' Time started receiving answer after sending packet
                ReceiveAnswerStop       ' Time ended receiving answer after sending packet
                SendAcknowlege          ' Time sent acknowlege for receiving answer
            End Enum

            Public Sub New()
                ' Allocates 263 bytes (indices 0 to 262). A full frame is STX + 3 id + 255 data +
                ' end code + LRC = 261 bytes, so it fits.
                ReDim Preserve _Buf(262)
                ReDim Preserve _ReplyId(1)
                ReDim Preserve _AtMarkId(1)
                ReDim Preserve _Time(5)
                Initialize()
            End Sub

            Public Property Buffer(ByVal Index As Integer) As Byte
                Get
                    Return _Buf(Index)
                End Get
                Set(ByVal Value As Byte)
                    _Buf(Index) = Value
                End Set
            End Property

            ''' <summary>
            ''' Gives out the array itself rather than a copy. CollectReceivedData passes it
            ''' straight to CalculateLrc and Encoding.ASCII.GetString.
            ''' </summary>
            Public Property Buffer() As Byte()
                Get
                    Return _Buf
                End Get
                Set(ByVal Value() As Byte)
                    _Buf = Value
                End Set
            End Property

            Public Property ReplyId(ByVal Index As Integer) As Byte
                Get
                    Return _ReplyId(Index)
                End Get
                Set(ByVal Value As Byte)
                    _ReplyId(Index) = Value
                End Set
            End Property

            Public Property ReplyId() As Byte()
                Get
                    Return _ReplyId
                End Get
                Set(ByVal Value() As Byte)
                    _ReplyId = Value
                End Set
            End Property

            Public Property AtMarkId(ByVal Index As Integer) As Byte
                Get
                    Return _AtMarkId(Index)
                End Get
                Set(ByVal Value As Byte)
                    _AtMarkId(Index) = Value
                End Set
            End Property

            Public Property AtMarkId() As Byte()
                Get
                    Return _AtMarkId
                End Get
                Set(ByVal Value() As Byte)
                    _AtMarkId = Value
                End Set
            End Property

            Public Property Index() As Integer
                Get
                    Return _Index
                End Get
                Set(ByVal Value As Integer)
                    _Index = Value
                End Set
            End Property

            Public Property IsEtb() As Boolean
                Get
                    Return _IsEtb
                End Get
                Set(ByVal Value As Boolean)
                    _IsEtb = Value
                End Set
            End Property

            Public Property IsEtx() As Boolean
                Get
                    Return _IsEtx
                End Get
                Set(ByVal Value As Boolean)
                    _IsEtx = Value
                End Set
            End Property

            Public Property IsNak() As Boolean
                Get
                    Return _IsNak
                End Get
                Set(ByVal Value As Boolean)
                    _IsNak = Value
                End Set
            End Property

            Public Property ReceivedData() As String
                Get
                    Return _ReceivedData
                End Get
                Set(ByVal Value As String)
                    _ReceivedData = Value
                End Set
            End Property

            ''' <summary>
            ''' Current state of the receive state machine. It decides how CollectReceivedData reads
            ''' the next incoming byte.
            ''' </summary>
            Public Property Mode() As ReceivedMode
                Get
                    Return _ReceivedMode
                End Get
                Set(ByVal Value As ReceivedMode)
                    _ReceivedMode = Value
                End Set
            End Property

            ''' <summary>
            ''' Set only after an ACK or NAK has been read and, in addressed mode, after its address
            ''' has been confirmed. WaitAcknowlage polls this flag.
            ''' </summary>
            Public Property IsReply() As Boolean
                Get
                    Return _IsReply
                End Get
                Set(ByVal Value As Boolean)
                    _IsReply = Value
                End Set
            End Property

            Public Property ReplyData() As Byte
                Get
                    Return _ReplyData
                End Get
                Set(ByVal Value As Byte)
                    _ReplyData = Value
                End Set
            End Property

            ''' <summary>
            ''' Reads the stopwatch started by StartTimer. After StopTimer it holds the total time
            ''' of the exchange, which DoCommunication logs.
            ''' </summary>
            Public ReadOnly Property ElapsedMilliseconds() As Long
                Get
                    Return sw.ElapsedMilliseconds
                End Get
            End Property

            Public ReadOnly Property PurgeTime() As Long
                Get
                    Return _Time(Time.Purge)
                End Get
            End Property

            Public ReadOnly Property SendPacketTime() As Long
                Get
                    Return _Time(Time.SendPacket)
                End Get
            End Property

            Public ReadOnly Property ReceiveAcknowlegeTime() As Long
                Get
                    Return _Time(Time.ReceiveAcknowlege)
                End Get
            End Property

            Public ReadOnly Property ReceiveAnswerStartTime() As Long
                Get
                    Return _Time(Time.ReceiveAnswerStart)
                End Get
            End Property

            Public ReadOnly Property ReceiveAnswerStopTime() As Long
                Get
                    Return _Time(Time.ReceiveAnswerStop)
                End Get
            End Property

            Public ReadOnly Property SendAcknowlegeTime() As Long
                Get
                    Return _Time(Time.SendAcknowlege)
                End Get
            End Property

            ''' <summary>
            ''' Clears the buffers and resets both groups of state. The constructor calls it once;
            ''' during a transaction only the two narrower resets below are used.
            ''' </summary>
            Public Sub Initialize()
                Array.Clear(_Buf, 0, _Buf.Length)
                Array.Clear(_ReplyId, 0, _ReplyId.Length)
                Array.Clear(_AtMarkId, 0, _AtMarkId.Length)
                InitializeBeforeProcess()
                InitializeBeforePacketSending()
            End Sub

            ''' <summary>
            ''' Called once at the start of SendProcess. It discards the previous answer and frame
            ''' progress, so ReceivedData only collects the answer to this command.
            ''' </summary>
            Public Sub InitializeBeforeProcess()
                _Index = 0
                _IsEtb = False
                _IsEtx = False
                _IsNak = False
                _ReceivedData = String.Empty
            End Sub

            ''' <summary>
            ''' Called before every packet attempt. It puts the state machine back to waiting for an
            ''' ACK/NAK, so bytes left over from a reply frame are not mistaken for the new
            ''' acknowledgement.
            ''' </summary>
            Public Sub InitializeBeforePacketSending()
                Mode = ReceivedMode.Reply
                IsReply = False
                ' Assigning Nothing to a Byte stores 0, which matches neither ACK nor NAK.
                ReplyData = Nothing
            End Sub

            Public Sub StartTimer()
                With sw
                    .Reset()
                    .Start()
                End With
            End Sub

            Public Sub StopTimer()
                sw.Stop()
            End Sub

            ''' <summary>
            ''' This stops the stopwatch before reading it, so elapsed time stops running after the
            ''' first call.
            ''' </summary>
            Public Sub SetTime(ByVal Index As Time)
                sw.Stop()
                _Time(Index) = sw.ElapsedMilliseconds
            End Sub
        End Class

#End Region

#Region " Properties Deceleration "

        Private _IsAborted As Boolean
        ''' <summary>
        ''' Setting this also pushes the flag to both devices, so that their own operations can stop
        ''' as well. Every loop in this class checks the field and returns False once it is True.
        ''' </summary>
        Public Property IsAborted() As Boolean
            Get
                Return _IsAborted
            End Get
            Set(ByVal Value As Boolean)
                _IsAborted = Value
                SerialPort.IsAborted = Value
                Socket.IsAborted = Value
            End Set
        End Property

        Private _IsSocketLinked As Boolean
        Public Property IsSocketLinked() As Boolean
            Get
                Return _IsSocketLinked
            End Get
            Set(ByVal Value As Boolean)
                _IsSocketLinked = Value
            End Set
        End Property

        Private _RS485ID As Integer
        ''' <summary>
        ''' -1 selects plain frames with no address. Any other value adds '@' plus the value as two
        ''' hex digits to sent frames and ACK/NAKs, and requires that address on replies. 0
        ''' additionally skips waiting for an acknowledgement and accepts a receive timeout as
        ''' success.
        ''' </summary>
        Public Property RS485ID() As Integer
            Get
                Return _RS485ID
            End Get
            Set(ByVal Value As Integer)
                _RS485ID = Value
            End Set
        End Property

        ''' <summary>
        ''' Payload of the last answer, with frame ids, end codes and checksums removed, joined
        ''' across ETB frames.
        ''' </summary>
        Public ReadOnly Property ReceivedData() As String
            Get
                Return _TransParam.ReceivedData
            End Get
        End Property

        Private _Info As String
        ''' <summary>
        ''' Log text of the last DoCommunication: comma-separated Send, Recv and Time entries.
        ''' </summary>
        Public ReadOnly Property TransmissionInformation() As String
            Get
                Return _Info
            End Get
        End Property

#End Region

        ''' <summary>
        ''' Writes the fields directly, so unlike the IsAborted setter it does not change the
        ''' devices' abort flags.
        ''' </summary>
        Public Sub Initialize()
            _IsAborted = True
            _IsSocketLinked = False
            _RS485ID = -1
        End Sub


        ''' <summary>
        ''' Runs one full command/answer exchange and returns True only if every packet was accepted
        ''' and a complete answer was received (or, with RS485ID 0, if the steps finished without
        ''' error). The answer is then in ReceivedData.
        ''' </summary>
        Public Function DoCommunication(ByVal SendText As String) As Boolean
            _TransParam.StartTimer()
            ' SendProcess appends Send entries to this log, so it must be cleared before sending
            ' begins.
            _Info = String.Empty

            If Not SendProcess(SendText) Then

                ' A send failure returns without adding a Recv line, so the log shows only the
                ' Send entries.
                _TransParam.StopTimer()

                Return False
            End If

            If Not ReceiveProcess(TransConfig.TimeoutComm) Then

                _TransParam.StopTimer()

                _Info &= Environment.NewLine & ",Recv,Failed!"

                Return False
            End If

            _TransParam.StopTimer()

            ' Time is measured from StartTimer before sending to StopTimer after receiving, so it
            ' covers both directions.
            _Info &= Environment.NewLine & String.Format(",Recv,{0}", _TransParam.ReceivedData)
            _Info &= Environment.NewLine & String.Format(",Time,{0}msec", _TransParam.ElapsedMilliseconds.ToString)

            Return True
        End Function


#Region " Send "

        ''' <summary>
        ''' Sends the text as numbered packets and waits for each one's acknowledgement. It returns
        ''' True when the last packet gets an ACK, and False on abort, purge or send failure, or
        ''' when the tries run out.
        ''' </summary>
        Private Function SendProcess(ByVal SendText As String) As Boolean
            Dim ReplyData As Byte

            Dim TotalPacket As Integer
            Dim PacketData As String
            Dim LastPacket As Boolean

            ' Checked again at every loop level, because Wait and WaitAcknowlage yield to the
            ' message loop, where IsAborted may change.
            If _IsAborted = True Then Return False

            _TransParam.InitializeBeforeProcess()

            ' Ceiling division by 255. For example, 600 characters gives ((599 \ 255) + 1) = 3
            ' packets of 255, 255 and 90 characters. An empty text gives (-1 \ 255) + 1 = 1 packet
            ' with no data.
            TotalPacket = ((Len(SendText) - 1) \ 255) + 1
            PacketData = String.Empty
            LastPacket = False

            For n As Integer = 0 To TotalPacket - 1

                If _IsAborted = True Then Return False

                ' Mid is 1-based, so packet n covers characters 255n+1 to 255n+255. The last
                ' packet may be shorter.
                PacketData = Mid(SendText, (255 * n) + 1, 255)

                LastPacket = If(n = TotalPacket - 1, True, False)

                ' With TryTimes zero or less this loop never runs, and after the outer loop the
                ' method falls through to True.
                For i As Integer = 0 To TransConfig.TryTimes - 1

                    If _IsAborted = True Then Return False

                    ' Resets the reply state before the purge. Any acknowledgement seen afterwards
                    ' therefore belongs to this attempt.
                    _TransParam.InitializeBeforePacketSending()

                    ' Flushes stale received bytes so they are not read as the reply to this
                    ' packet.
                    If Purge(_IsSocketLinked, TransConfig.TimeoutPurge) = False Then
                        Return False
                    End If

                    ' The first attempt is logged as ",Send,<data>" and retries as
                    ' ",Send(Retry=i):,<data>". Entries for several packets run on without line
                    ' breaks.
                    If i = 0 Then
                        _Info &= String.Format(",Send,{0}", PacketData)
                    Else
                        _Info &= String.Format(",Send(Retry={0}):,{1}", i.ToString, PacketData)
                    End If


                    ' Packet numbers start at 1. The end code is ETX only for the final packet and
                    ' ETB otherwise.
                    If Send(_IsSocketLinked, MakePacket(n + 1, PacketData, LastPacket, _RS485ID)) = False Then
                        Return False
                    End If

                    ' This condition is specified by MSDS.

                    If _RS485ID = 0 Then
                        ' No acknowledgement is awaited in this case; the method returns as soon
                        ' as the current packet has been sent.
                        Return True
                    End If


                    ' A timeout counts as a failed attempt. Before retrying, the abort flag is
                    ' checked so that an aborted wait is not retried.
                    If WaitAcknowlage(TransConfig.TimeoutComm) = False Then

                        If _IsAborted = True Then
                            Return False
                        End If

                        If i = TransConfig.TryTimes - 1 Then
                            Return False
                        Else

                            Continue For

                        End If


                    End If

                    ' The value was stored by CollectReceivedData when it read the ACK or NAK that
                    ' set IsReply.
                    ReplyData = _TransParam.ReplyData

                    ' An ACK on an intermediate packet leaves the retry loop and moves on to the
                    ' next packet. An ACK on the last packet ends sending successfully.
                    If ReplyData = CharCode.Ack Then
                        If LastPacket = False Then
                            Exit For
                        Else
                            Return True
                        End If
                    ElseIf ReplyData = CharCode.Nak Then
                        If i = TransConfig.TryTimes - 1 Then

                            Return False
                        End If

                    Else

                        ' Any other reply value is treated like a NAK: it is retried until the
                        ' last attempt and then fails.
                        If i = TransConfig.TryTimes - 1 Then
                            Return False
                        End If

                    End If

                Next

            Next

            Return True

        End Function

#End Region


#Region " Make Packet "

        ''' <summary>
        ''' Builds one frame. Without an address: STX, 3 hex id digits, data, ETX or ETB, LRC (data
        ''' length + 6 bytes). With an address it adds '@' and 2 hex address digits in front (data
        ''' length + 9 bytes). For example, address 1 with data "AB" gives
        ''' '@','0','1',STX,'0','0','1','A','B',ETX,LRC.
        ''' </summary>
        Private Function MakePacket(ByVal PacketNumber As Integer, ByVal PacketData As String, ByVal IsLastPacket As Boolean, Optional ByVal PumpAddress As Integer = -1) As Byte()

            If PumpAddress = -1 Then

                Dim PacketId() As Byte
                Dim bytData() As Byte
                Dim PacketBuf() As Byte

                ' Hex of the packet number padded to three digits. Packet 1 becomes "001" and
                ' packet 26 becomes "01A".
                PacketId = System.Text.Encoding.ASCII.GetBytes(Hex(PacketNumber).PadLeft(3, "0"))
                ' Encoding.ASCII writes one byte per character and replaces non-ASCII characters
                ' with '?', so 255 characters always give 255 bytes.
                bytData = System.Text.Encoding.ASCII.GetBytes(PacketData)

                PacketBuf = Nothing
                ' ReDim to upper bound length + 5 gives length + 6 bytes: STX, three id bytes, the
                ' data, the end code and the LRC.
                ReDim Preserve PacketBuf(bytData.Length + 5)

                PacketBuf(0) = CharCode.Stx
                Array.Copy(PacketId, 0, PacketBuf, 1, 3)
                Array.Copy(bytData, 0, PacketBuf, 4, bytData.Length)

                If IsLastPacket = True Then
                    PacketBuf(PacketBuf.Length - 2) = CharCode.Etx
                Else
                    PacketBuf(PacketBuf.Length - 2) = CharCode.Etb
                End If

                ' The LRC covers everything before it, from STX through the end code.
                PacketBuf(PacketBuf.Length - 1) = CalculateLrc(PacketBuf, 0, PacketBuf.Length - 1)

                Return PacketBuf

            Else

                Dim PacketPumpAddress() As Byte
                Dim PacketId() As Byte
                Dim bytData() As Byte
                Dim PacketBuf() As Byte

                PacketPumpAddress = System.Text.Encoding.ASCII.GetBytes(Hex(PumpAddress).PadLeft(2, "0"))
                PacketId = System.Text.Encoding.ASCII.GetBytes(Hex(PacketNumber).PadLeft(3, "0"))
                bytData = System.Text.Encoding.ASCII.GetBytes(PacketData)

                PacketBuf = Nothing
                ' Three more bytes than the plain frame: '@' and the two address digits.
                ReDim Preserve PacketBuf(bytData.Length + 5 + 3)

                PacketBuf(0) = CharCode.AtMark
                Array.Copy(PacketPumpAddress, 0, PacketBuf, 1, 2)
                PacketBuf(3) = CharCode.Stx
                Array.Copy(PacketId, 0, PacketBuf, 4, 3)
                Array.Copy(bytData, 0, PacketBuf, 7, bytData.Length)

                If IsLastPacket = True Then
                    PacketBuf(PacketBuf.Length - 2) = CharCode.Etx
                Else
                    PacketBuf(PacketBuf.Length - 2) = CharCode.Etb
                End If

                ' The checksum starts at the STX (index 3), so the '@' and address are excluded.
                ' The received side stores frames from STX onward and checks the same span.
                PacketBuf(PacketBuf.Length - 1) = CalculateLrc(PacketBuf, 3, PacketBuf.Length - 1 - 3)

                Return PacketBuf

            End If

        End Function

#End Region

#Region " Calculate Lrc "

        ''' <summary>
        ''' XOR checksum starting from 0xFF. For example, STX,'0','0','1',ETX gives 0xFF^0x02=0xFD,
        ''' ^0x30=0xCD, ^0x30=0xFD, ^0x31=0xCC, ^0x03=0xCF. With 7 data bits this is masked to 0x4F.
        ''' </summary>
        Private Function CalculateLrc(ByVal Buffer() As Byte, ByVal StartIndex As Integer, ByVal Length As Integer) As Byte
            Dim intLrc As Integer
            Dim bytLrc As Byte

            intLrc = &HFF

            For i As Integer = 0 To Length - 1

                intLrc = intLrc Xor Buffer(StartIndex + i)

            Next

            ' The serial port's data-bit setting decides the mask even when the socket is in use.
            ' On a 7-bit line the top bit cannot be carried, so it is dropped.
            If SerialPort.DataBits = 7 Then
                bytLrc = CType(intLrc And &H7F, Byte)
                Return bytLrc
            Else
                bytLrc = CType(intLrc, Byte)
                Return bytLrc
            End If

        End Function

#End Region

#Region " Purge and send "

        Private Function Purge(ByVal IsSocketLinked As Boolean, ByVal WaitMilliSeconds As Long) As Boolean
            If IsSocketLinked = True Then
                ' Both devices get the same purge timeout and the same extra argument. Only the
                ' selected link is purged.
                Return Socket.Purge(WaitMilliSeconds, 3)
            Else
                Return SerialPort.Purge(WaitMilliSeconds, 3)
            End If
        End Function


        ''' <summary>
        ''' Writes a byte array on the selected link. It returns False if the device rejects a write
        ''' or if an inter-character wait is aborted.
        ''' </summary>
        Private Function Send(ByVal IsSocketLinked As Boolean, ByVal Buffer() As Byte) As Boolean

            If IsSocketLinked = True Then

                ' In socket mode

                ' Make sure to delay the specified time between each char 

                If TransConfig.DelayChara > 0 Then
                    ' delay the specified time between each char 

                    Dim bs(0) As Byte

                    ' Byte-at-a-time mode: each byte goes out as its own one-element write,
                    ' followed by a DelayChara wait.
                    For i As Integer = 0 To Buffer.Length - 1

                        bs(0) = Buffer(i)

                        If Socket.Send(bs) = False Then Return False
                        If Wait(TransConfig.DelayChara) = False Then Return False

                    Next
                Else
                    If Socket.Send(Buffer) = False Then Return False
                End If

            Else
                ' Insure in local mode

                If TransConfig.DelayChara > 0 Then
                    ' delay the specified time between each char 

                    Dim bs(0) As Byte

                    For i As Integer = 0 To Buffer.Length - 1

                        bs(0) = Buffer(i)
                        ' Exit Function returns the Boolean default, False, which is the same
                        ' result as Return False.
                        If SerialPort.Send(bs) = False Then Exit Function
                        If Wait(TransConfig.DelayChara) = False Then Return False

                    Next
                Else

                    If SerialPort.Send(Buffer) = False Then Return False

                End If


            End If

            Return True

        End Function

#End Region


#Region " Wait Acknowleg "

        ''' <summary>
        ''' Polls until CollectReceivedData reports an acknowledgement (True), or until the timeout
        ''' passes or the layer is aborted (False). The timeout test is strictly greater than, so
        ''' the wait can run about 1 ms past the limit.
        ''' </summary>
        Private Function WaitAcknowlage(ByVal WaitMilliSeconds As Long) As Boolean
            Dim sw As New Stopwatch
            sw.Start()

            Do Until False

                If _IsAborted = True Then
                    Return False
                End If

                ' 返答完了フラグ
                If _TransParam.IsReply Then
                    Return True
                End If

                ' 時間がかかり過ぎている場合
                If sw.ElapsedMilliseconds > WaitMilliSeconds Then
                    Return False
                End If

                ' DoEvents keeps the message loop running while this method polls, and Sleep(1)
                ' stops the loop from spinning.
                System.Windows.Forms.Application.DoEvents()
                System.Threading.Thread.Sleep(1)

            Loop

        End Function

#End Region


#Region " Collect received Data "

        ''' <returns>True to read buffer, otherwise False</returns>
        Private Function CollectReceivedData() As Boolean
            ' Runs on every Received event. It drains the pending bytes and moves the state
            ' machine forward one byte at a time. A False return drops the rest of the current
            ' read and leaves Mode unchanged, so the next read resumes in the same state.
            Dim OneByte As Byte
            Dim Buffer() As Byte = Nothing

            ' An event with nothing pending is not an error, so it returns True.
            If GetReceivedBuffer(_IsSocketLinked, Buffer) = False Then Return True

            For Each OneByte In Buffer


                If _IsAborted = True Then Return False

                Select Case _TransParam.Mode
                    Case ReceivedMode.Reply

                        ' In Reply mode every byte other than ACK or NAK is skipped, including
                        ' leftovers from earlier traffic.
                        If OneByte = CharCode.Ack OrElse OneByte = CharCode.Nak Then

                            _TransParam.ReplyData = OneByte

                            ' In addressed mode, IsReply is held back until the two address digits
                            ' that follow the code have been read and matched.
                            If _RS485ID <> -1 Then

                                _TransParam.Mode = ReceivedMode.ReplyId0

                            Else

                                _TransParam.IsReply = True

                                ' In plain mode the answer frame directly follows the
                                ' acknowledgement, so the machine next waits for its STX.
                                _TransParam.Mode = ReceivedMode.Stx

                            End If

                        End If

                    Case ReceivedMode.ReplyId0

                        _TransParam.ReplyId(0) = OneByte
                        _TransParam.Mode = ReceivedMode.ReplyId1

                    Case ReceivedMode.ReplyId1

                        Dim receivedRs485Id As Integer

                        _TransParam.ReplyId(1) = OneByte

                        ' int o RS485 ID ga tuuzuruka kakunin
                        If Integer.TryParse(System.Text.Encoding.ASCII.GetString(_TransParam.ReplyId), System.Globalization.NumberStyles.HexNumber, System.Globalization.CultureInfo.InvariantCulture, receivedRs485Id) = False Then

                            ' The id digits are read as a hex number and must equal RS485ID. A
                            ' mismatch stops processing of this read.
                            Return False
                        End If

                        ' The digits are compared as numbers. For RS485ID 10, both "0A" and "0a"
                        ' parse to 10 and are accepted.
                        If _RS485ID <> receivedRs485Id Then
                            Return False
                        End If

                        If _TransParam.IsReply = False Then
                            _TransParam.IsReply = True
                        End If

                        ' After an addressed acknowledgement, the answer frame is expected to
                        ' begin with '@' and the same address again.
                        _TransParam.Mode = ReceivedMode.AtMark

                    Case ReceivedMode.AtMark

                        ' Only '@' may start an addressed frame. Any other byte ends processing of
                        ' this read.
                        If OneByte <> CharCode.AtMark Then

                            Return False

                        End If

                        _TransParam.Mode = ReceivedMode.AtMarkId0

                    Case ReceivedMode.AtMarkId0

                        _TransParam.AtMarkId(0) = OneByte
                        _TransParam.Mode = ReceivedMode.AtMarkId1

                    Case ReceivedMode.AtMarkId1

                        Dim receivedRs485Id As Integer

                        _TransParam.AtMarkId(1) = OneByte

                        ' Same hex parse and comparison as for the reply address: the frame must
                        ' carry this unit's RS485ID.
                        If Integer.TryParse(System.Text.Encoding.ASCII.GetString(_TransParam.AtMarkId), System.Globalization.NumberStyles.HexNumber, System.Globalization.CultureInfo.InvariantCulture, receivedRs485Id) = False Then
                            Return False
                        End If

                        If _RS485ID <> receivedRs485Id Then
                            Return False
                        End If

                        _TransParam.Mode = ReceivedMode.Stx

                    Case ReceivedMode.Stx

                        ' The frame must begin with STX. Bytes are not skipped while searching for
                        ' it.
                        If OneByte <> CharCode.Stx Then

                            Return False

                        End If

                        ' Every frame is stored from index 0, so id digits sit at 1 to 3 and data
                        ' starts at 4, whatever address prefix came before it.
                        _TransParam.Index = 0

                        If SaveReceivedData(_TransParam.Index, OneByte) = False Then Return False
                        _TransParam.Index += 1

                        _TransParam.Mode = ReceivedMode.EndCode

                    Case ReceivedMode.EndCode

                        ' Data bytes are stored until ETB or ETX arrives. A payload byte equal to
                        ' either code would end the frame at that point.
                        If SaveReceivedData(_TransParam.Index, OneByte) = False Then Return False
                        _TransParam.Index += 1

                        Select Case OneByte
                            Case CharCode.Etb

                                _TransParam.Mode = ReceivedMode.LrcEtb

                            Case CharCode.Etx

                                _TransParam.Mode = ReceivedMode.LrcEtx

                        End Select

                    Case ReceivedMode.LrcEtb, ReceivedMode.LrcEtx

                        Dim strReceivedData As String

                        ' Index is not advanced, so it now points at the LRC slot and also equals
                        ' the number of bytes the checksum covers.
                        If SaveReceivedData(_TransParam.Index, OneByte) = False Then Return False

                        ' Recomputes the LRC over STX through the end code and compares it with
                        ' the received byte.
                        If _TransParam.Buffer(_TransParam.Index) <> CalculateLrc(_TransParam.Buffer, 0, _TransParam.Index) Then

                            ' On a bad checksum a NAK is returned, carrying the address if one is
                            ' set. Receiving then restarts at the start of a frame, and no payload
                            ' is kept.
                            If SendAcknowlage(_IsSocketLinked, CharCode.Nak, _RS485ID) = False Then Return False

                            With _TransParam
                                .IsNak = True
                                .Index = 0
                                ' IsNak tells ReceiveProcess to use up one of its tries while the
                                ' peer resends.
                                .Mode = If(_RS485ID = -1, ReceivedMode.Stx, ReceivedMode.AtMark)
                            End With

                            Return True

                        Else

                            ' Decodes the whole 263-byte buffer. Stale bytes after Index are
                            ' harmless because the Substring below only takes the data span.
                            strReceivedData = System.Text.Encoding.ASCII.GetString(_TransParam.Buffer)

                            ' Data runs from index 4 to Index - 2. For
                            ' STX,'0','0','1','A','B',ETX,LRC, Index is 7 and Substring(4, 2)
                            ' gives "AB". The text is appended, so ETB frames build up.
                            With _TransParam
                                ' Cut ID and checksum
                                .ReceivedData &= strReceivedData.Substring(4, .Index - 5)
                            End With

                        End If

                        ' The ACK is sent only after the payload has been saved, and a failed send
                        ' fails the read.
                        If SendAcknowlage(_IsSocketLinked, CharCode.Ack, _RS485ID) = False Then Return False

                        If _TransParam.Mode = ReceivedMode.LrcEtb Then

                            _TransParam.IsEtb = True

                            With _TransParam
                                .Index = 0
                                ' After an ETB frame another frame follows, so the machine goes
                                ' back to waiting for its start marker.
                                If _RS485ID = -1 Then
                                    .Mode = ReceivedMode.Stx
                                Else
                                    .Mode = ReceivedMode.AtMark
                                End If
                            End With

                        Else

                            _TransParam.IsEtx = True

                            With _TransParam
                                .Index = 0
                                ' An ETX completes the answer. Returning to Reply mode means later
                                ' bytes are ignored until the next ACK/NAK.
                                .Mode = ReceivedMode.Reply
                            End With
                        End If

                        ' Returning here drops any bytes that follow the LRC in the same read.
                        Return True

                    Case Else
                        Return False
                End Select

            Next
            Return True
        End Function

#End Region

#Region " Receive process "

        ''' <summary>
        ''' Returns False when the selected device has nothing pending. Otherwise it fills Buffer
        ''' through the ByRef argument.
        ''' </summary>
        Private Function GetReceivedBuffer(ByVal IsSocketLinked As Boolean, ByRef Buffer() As Byte) As Boolean

            If IsSocketLinked = True Then

                ' In socket mode

                If Socket.ReceivedByteNum = 0 Then
                    Return False
                Else
                    Socket.Receive(Buffer)
                    Return True
                End If

            Else

                ' In local mode

                If SerialPort.ReceivedByteNum = 0 Then
                    Return False
                Else
                    SerialPort.Receive(Buffer)
                    Return True
                End If

            End If

        End Function

#End Region

#Region " Receive process Switch "

        ''' <summary>
        ''' Waits for the answer that CollectReceivedData assembles. It returns True once an ETX
        ''' frame has been accepted, and False on abort or when every window ends in a timeout or a
        ''' bad checksum.
        ''' </summary>
        Private Function ReceiveProcess(ByVal WaitMilliSeconds As Long) As Boolean

            If _IsAborted = True Then
                Return False
            End If

            Dim sw As New Stopwatch

' Jumping back here restarts the For loop with i = 0. Each ETB frame therefore resets both the try
' count and the timeout.
Retry:

            For i As Integer = 0 To TransConfig.TryTimes - 1

                If _IsAborted = True Then Return False

                ' Each attempt gets a fresh TimeoutComm window.
                With sw
                    .Reset()
                    .Start()
                End With


                Do While True

                    If _IsAborted = True Then Return False

                    ' The 5 ms sleep and DoEvents let the Received handler run and set the flags
                    ' polled below.
                    System.Windows.Forms.Application.DoEvents()

                    System.Threading.Thread.Sleep(5)

                    ' A bad-checksum frame uses up one attempt. The NAK has already been sent, and
                    ' the peer is expected to resend.
                    If _TransParam.IsNak Then
                        _TransParam.IsNak = False
                        GoTo Retransmit
                    End If

                    If _TransParam.IsEtb = True Then
                        _TransParam.IsEtb = False
                        GoTo Retry
                    End If

                    ' Checked after IsEtb. A frame that is still intermediate therefore never ends
                    ' the wait early.
                    If _TransParam.IsEtx = True Then
                        Return True
                    End If
                    If sw.ElapsedMilliseconds >= WaitMilliSeconds Then
                        ' With RS485ID 0 a timeout counts as success, even if nothing was
                        ' received, so ReceivedData may be empty.
                        If _RS485ID = 0 Then
                            Return True
                        Else
                            GoTo Retransmit
                        End If
                    End If
                Loop


' Nothing is sent from here. A later iteration only waits again with a new window.
Retransmit:

                If i = TransConfig.TryTimes - 1 Then
                    ' At last time to retry

                    Return False
                End If

            Next

            GoTo Retry

        End Function

#End Region

#Region " Save received Data "

        ''' <summary>
        ''' Writes one byte into the frame buffer. Any exception, such as an index past its end, is
        ''' turned into False so that the state machine can stop.
        ''' </summary>
        Private Function SaveReceivedData(ByVal Index As Integer, ByVal OneByte As Byte) As Boolean
            Try
                _TransParam.Buffer(Index) = OneByte
                Return True
            Catch ex As Exception
                ' error no amari dase nai
                Return False
            End Try
        End Function

#End Region

#Region " Send Acknowlage "

        ''' <summary>
        ''' Sends an ACK or NAK after the DelayDirection wait. It returns False if the wait is
        ''' aborted or the write fails.
        ''' </summary>
        Private Function SendAcknowlage(ByVal IsSocketLinked As Boolean, ByVal ReplyCode As Byte, Optional ByVal PumpAddress As Integer = -1) As Boolean
            If Wait(TransConfig.DelayDirection) = False Then
                Return False
            End If

            ' The link is taken from the field, not the IsSocketLinked parameter. Every caller
            ' passes the field's value, so both are the same.
            If Send(_IsSocketLinked, MakeAcknowlage(ReplyCode, PumpAddress)) = False Then
                Return False
            End If

            Return True
        End Function

#End Region

#Region " Make Acknowlage "

        ''' <summary>
        ''' Without an address, the acknowledgement is the single code byte. With one, it is the
        ''' code followed by the address as two hex digits; for example, RS485ID 5 gives
        ''' ACK,'0','5'.
        ''' </summary>
        Private Function MakeAcknowlage(ByVal ReplyCode As Byte, Optional ByVal PumpAddress As Integer = -1) As Byte()
            If PumpAddress = -1 Then
                Dim Ack As Byte() = {ReplyCode}
                Return Ack
            Else
                Dim Id As Byte() = System.Text.Encoding.ASCII.GetBytes(Hex(PumpAddress).PadLeft(2, "0"))
                Dim Ack As Byte() = {ReplyCode, Id(0), Id(1)}
                Return Ack
            End If
        End Function

#End Region

#Region " Wait "

        ''' <summary>
        ''' Busy-waits for the given number of milliseconds while keeping the message loop running.
        ''' A zero or negative value returns True at once unless the layer is aborted, in which case
        ''' it returns False.
        ''' </summary>
        Public Function Wait(ByVal WaitMilliSeconds As Integer) As Boolean
            Dim sw As New Stopwatch
            sw.Start()

            Do Until False

                If _IsAborted = True Then
                    Return False
                End If

                If sw.ElapsedMilliseconds >= WaitMilliSeconds Then
                    Return True
                End If

                System.Windows.Forms.Application.DoEvents()
                System.Threading.Thread.Sleep(1)

            Loop

        End Function

#End Region

        ''' <summary>
        ''' States of the receive machine in the order they occur: acknowledgement, optional reply
        ''' address, optional '@' and frame address, then STX, data up to an end code, and the LRC.
        ''' </summary>
        Public Enum ReceivedMode As Integer
            Reply
            ReplyId0
            ReplyId1
            AtMark
            AtMarkId0
            AtMarkId1
            Stx
            EndCode
            LrcEtb
            LrcEtx
        End Enum

    End Class

End Namespace
