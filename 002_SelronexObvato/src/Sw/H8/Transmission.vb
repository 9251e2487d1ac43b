' Turns an S-record program file into fixed-size loader packets and sends them to the device
' through _Obvato. Process_DecodeFile fills the _FlashData image from records whose addresses fall
' between RomTopAddress and RomEndAddress. It then writes a CRC of the used data into the first
' two image bytes and cuts the image into 526-byte packets held in _TransData.
' Process_ApplicationTransmission probes the device at several baud rates, records in
' _IsLoaderLinked and BaudRate who answered, and boots the loader when needed.
' Process_LoaderTransmission sends the packets, so it depends on both earlier steps having
' succeeded.
Imports Selronex.Obvato.Protocol.ApplicationLayer

Namespace Sw.H8
Public Class Transmission
    Inherits TransBase

    ''' <summary>
    ''' Configのオブジェクトです。
    ''' </summary>
    ''' <remarks>
    ''' プロジェクトの流用時には、必要に応じて変更する必要があります。<br/>
    ''' H8の場合、Transmission.Configのオブジェクトです。<br/>
    ''' </remarks>
    Public Config As New Config

    ''' <summary>
    ''' CRCマップクラスのオブジェクトです。
    ''' </summary>
    Private _CrcMap As New CrcMap

    ''' <summary>
    ''' Flash領域用のオブジェクトです。
    ''' </summary>
    Private _FlashData As New FlashData

    ''' <summary>
    ''' 送信データ用のバッファオブジェクトです。
    ''' </summary>
    ''' <remarks>
    ''' 送信データを生成するときは、事前にバッファをClearしてください。
    ''' </remarks>
    Private _TransData As New List(Of Byte())

    ''' <summary>
    ''' Process_LoadFile hands the backing field _FilePath to LoadFile, so this must be set before
    ''' that step runs.
    ''' </summary>
    Public Property FilePath As String = String.Empty

    ''' <summary>
    ''' Set by CheckCommunicationConfig: True when the loader answered at 38400 bps, so BootLoader
    ''' is skipped; False when the application answered.
    ''' </summary>
    Private _IsLoaderLinked As Boolean

    Private _DelayByteNum As Integer

    Private _DelayByte As Integer

    Public Sub New()
        ReceiveByteNum = 6
    End Sub


#Region " Functions "

#Region " Process "

    Protected Overrides Function Process_LoadFile() As Boolean
        'ローダーへの展開に使用するプログラムファイル(FLSファイル)を読み込みます。
        'FLSファイルは、事前にFFKを使用して作成しておきます。

        ' 0%用
        UpdateProcessInformation("Loading the FLS file...")

        If Not LoadFile(_FilePath) Then Return False
        Return True
    End Function

    ''' <summary>
    ''' The steps must stay in this order. SetFlashCrc scans the decoded image for its end and
    ''' writes image bytes 0 and 1. MakeTransmissionData copies those bytes and sizes the packet
    ''' list from DataEndAddress. Clearing _TransData keeps a repeated call from appending a second
    ''' set of packets.
    ''' </summary>
    Protected Overrides Function Process_DecodeFile(ByVal FilePath As String) As Boolean
        'FLSファイルを、送信データ用バッファにロードします。

        ' Flash領域のデータを初期化します。
        With _FlashData
            ' Image index 0 stands for RomTopAddress, so every access below subtracts
            ' RomTopAddress from an address.
            .RomTopAddress = &H8000L
            .RomEndAddress = &H3FFFDL
            ' The first 16 image bytes, which hold the two CRC bytes, lie below DataTopAddress and
            ' are outside the CRC range.
            .DataTopAddress = .RomTopAddress + 16
            .DataEndAddress = .RomEndAddress
            .Initialize()
        End With

        ' 送信データ用のバッファをクリア
        _TransData.Clear()

        ' ファイルを読み込みます。
        If Not DecodeSformatFile(FilePath) Then Return False

        ' フラッシュのCRC値をセットします。
        If Not SetFlashCrc() Then Return False

        ' ローダーに転送するためのデータを作成します。
        MakeTransmissionData()

        Return True
    End Function

    ''' <summary>
    ''' When the application answered, BootLoader switches the device to its loader. A failure
    ''' counts as a user abort only when _IsAborted is set.
    ''' </summary>
    Protected Overrides Function Process_ApplicationTransmission() As Boolean
        '対象機器の通信設定を確認・設定します。

        ' 0%用
        If Not CheckCommunicationConfig() Then Return False

        ' 15%用
        If Not _IsLoaderLinked Then

            ' 1.ローダーのギブアップ時間を超えた場合、
            '処理要求されたローダーを起動させます。

            If BootLoader() Then
                ' 正常起動
            Else
                ' 起動に失敗

                If _IsAborted Then
                    ' ユーザーによるキャンセル操作
                    UpdateFailureMessage("Abort by user.")
                Else
                    ' ローダーの起動指令の失敗
                    UpdateFailureMessage("Can not boot a loader.")
                End If

                Return False

            End If

        Else
            ' ローダーと既に通信している場合（復旧作業）は、
            '上記を流す必要はありません。

            UpdateProcessInformation("Skip")
            ' BootLoader makes three progress updates, so these three Skip lines keep the step
            ' count the same on both branches.
            UpdateProcessInformation("Skip")
            UpdateProcessInformation("Skip")
            Threading.Thread.Sleep(30)

        End If

        Return True
    End Function

    ''' <summary>
    ''' Each packet waits up to Config.LoaderDataReplyWaitTime for its reply, then pauses
    ''' Config.BlockDelay. The first failed reply or wait returns False, and the remaining packets
    ''' are not sent.
    ''' </summary>
    Protected Overrides Function Process_LoaderTransmission() As Boolean
        '送信用データを送信・受信します。

        ' 送信後、受信データの1Byte目は、0x06でなければならない。
        Dim JudgeReceivedDataNum As Integer = 1

        'データの送受信を開始します。
        UpdateProcessInformation("H8: Sending the data...")
        UpdateTransferPacketMaxNum(_TransData.Count)
        StartTransferStopwatch(True)

        For i As Integer = 0 To TransferPacketNum - 1
            UpdateSendBuffer(_TransData(i))

            If Not CommunicateLoader(Config.LoaderDataReplyWaitTime, JudgeReceivedDataNum) Then Return False

            UpdateTransferPacketCount()

            ' 一定時間待機する
            If Not Wait(Config.BlockDelay, False) Then Return False
        Next

        StopTransferStopwatch(False)
        UpdateProcessInformation("H8: Process is completed.")

        Return True
    End Function

    ''' <summary>
    ''' An empty array throws on index 0 instead of returning False.
    ''' </summary>
    Protected Overrides Function Process_JudgeReceivedData(ByVal ByteBuffer() As Byte) As Boolean
        '受信した1Byte目のコードが、0x06かを返します。
        'NOTE: 
        ' プロジェクト別に適する方法で応答してください。

        Return ByteBuffer(0) = &H6
    End Function

#End Region

    ''' <summary>
    ''' 処理の合計数を取得します。
    ''' </summary>
    ''' <value></value>
    '''<remarks>
    ''' 本クラスでは、（処理ごとの計算処理時間等を考慮の上で）各処理完了時毎に、以下の進捗率をセットしています。<br/>
    ''' Process_LoadFile()                          ：  0%<br />
    ''' Process_DecodeFile()                        ：  0%<br />
    ''' Process_ApplicationTransmission()           ：  0%<br />
    ''' Process_ApplicationTransmission().BootLoader()       ： 15%<br />
    ''' Process_LoaderTransmission() and others     ：100%<br />
    ''' </remarks>
    Public Overrides ReadOnly Property MaximumProcessNum() As Integer
        Get
            ' 10 equals the UpdateProcessInformation calls on a successful run. That is one in
            ' Process_LoadFile and four in CheckCommunicationConfig when one of its first four
            ' probes answers. Add three in BootLoader, or the three Skip lines, and two in
            ' Process_LoaderTransmission.
            Return 10
        End Get
    End Property

#End Region

#Region " Support Functions for Transmission Class "

    ''' <summary>
    ''' Lines shorter than 10 characters are skipped without error. Every other line needs a byte
    ''' count that matches its length and a valid checksum, or the method fails. Bytes addressed
    ''' outside the ROM range are dropped.
    ''' </summary>
    Private Function DecodeSformatFile(ByVal FilePath As String) As Boolean
        Dim Code As String = String.Empty
        Dim Record As String = String.Empty
        Dim ByteNum As Integer = 0
        Dim CodeNum As Integer = 0    ' 1レコードのバイトコード数
        Dim DataNum As Integer = 0    ' 1レコードのデータ数
        Dim Address As Integer = 0    ' アドレス
        Dim RecordLength As Integer = 0

        Dim Import As String = String.Empty

        Dim FLS As String() = System.IO.File.ReadAllLines(FilePath, Text.Encoding.UTF8)
        For i As Integer = 0 To FLS.Length - 1

            RecordLength = FLS(i).Length
            ' 10 is the shortest record: type, count, a 2-byte address and a checksum, e.g.
            ' S1030000FC.
            If RecordLength >= (2 + 2 + 4 + 2) Then
                Code = UCase(FLS(i).Substring(0, 2))
                Record = UCase(FLS(i).Substring(2))

                ' The count covers the bytes after itself: in S1048000AAD1 it is 4, and the 10
                ' characters after S1 less the 2 count digits leave 8.
                If Not Integer.TryParse(UCase(Record.Substring(0, 2)), Globalization.NumberStyles.HexNumber, Nothing, ByteNum) Then
                    UpdateFailureMessage("S format failure (Byte code)")
                    Return False
                End If

                ' 不正フォーマットチェック
                If Record.Length - 2 <> ByteNum * 2 Then
                    UpdateFailureMessage("S format failure (Data length)")
                    Return False
                End If

                ' チェックサム計算・格納
                If Not IsCorrectedSFormatSum(Record) Then Return False

                ' CodeNum is the address length in hex digits, and DataNum the data digits left
                ' after type, count, address and checksum. Other types, such as S0, are validated
                ' but store nothing.
                Select Case Code
                    Case "S1", "S9"
                        CodeNum = 2 * 2
                        DataNum = RecordLength - (2 + CodeNum + 2 + 2)
                    Case "S2", "S8"
                        CodeNum = 3 * 2
                        DataNum = RecordLength - (2 + CodeNum + 2 + 2)
                    Case "S3", "S7"
                        CodeNum = 4 * 2
                        DataNum = RecordLength - (2 + CodeNum + 2 + 2)
                    Case Else
                        CodeNum = 0
                        DataNum = 0
                End Select

                ' S1048000AAD1: RecordLength 12, CodeNum 4, DataNum 12 - 10 = 2, so &HAA goes to
                ' address &H8000, image index 0.
                If DataNum > 0 Then

                    Address = Convert.ToInt32(Record.Substring(2, CodeNum), 16)
                    Import = Record.Substring(CodeNum + 2, DataNum)

                    For j As Integer = 0 To DataNum - 1 Step 2

                        With _FlashData
                            If .RomTopAddress <= Address And Address <= .RomEndAddress Then
                                _FlashData(Address - .RomTopAddress) = Convert.ToByte(Import.Substring(j, 2), 16)
                            End If
                        End With

                        Address += 1
                    Next
                End If
            End If
        Next

        Return True
    End Function

    ''' <summary>
    ''' Every byte from count to checksum is added, keeping the low 8 bits, and a correct record
    ''' totals &amp;HFF. For 048000AAD1: 04+80+00+AA = &amp;H12E → &amp;H2E, and &amp;H2E + &amp;HD1
    ''' = &amp;HFF. The earlier length check guarantees an even length, so each Substring(i, 2) is
    ''' in range.
    ''' </summary>
    Private Function IsCorrectedSFormatSum(ByVal s As String) As Boolean
        Dim [Byte] As Integer = 0
        Dim Sum As Integer = 0

        For i As Integer = 0 To s.Length - 1 Step 2

            ' 不正フォーマットチェック
            If Integer.TryParse(s.Substring(i, 2), Globalization.NumberStyles.HexNumber, Nothing, [Byte]) = False Then
                UpdateFailureMessage("S format failure (Body code)")
                Return False
            End If

            ' チェックサム計算・格納
            Sum = (Sum + [Byte]) And Convert.ToInt32(Byte.MaxValue)
        Next

        ' 不正フォーマットチェック
        If Sum <> Convert.ToInt32(Byte.MaxValue) Then
            UpdateFailureMessage("S format failure (Checksum)")
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Scans down from RomEndAddress to the last byte that is not &amp;HFF, and fails if every byte
    ''' from DataTopAddress up is &amp;HFF. The end then moves up by one when needed, so the CRC
    ''' range holds an even byte count: &amp;H8010..&amp;H8012 becomes &amp;H8010..&amp;H8013.
    ''' &amp;H3FFFD - &amp;H8010 is odd, so the end never passes RomEndAddress.
    ''' </summary>
    Private Function SetFlashCrc() As Boolean
        Dim [Byte] As Integer = 0
        Dim CrcHigh As Byte = Byte.MaxValue
        Dim CrcLow As Byte = Byte.MaxValue

        With _FlashData
            .DataEndAddress = .RomEndAddress
            Do Until _FlashData(.DataEndAddress - .RomTopAddress) <> Convert.ToInt32(Byte.MaxValue)
                .DataEndAddress -= 1
                If .DataEndAddress < .DataTopAddress Then
                    UpdateFailureMessage("S format failure (End data)")
                    Return False
                End If
            Loop
            If (.DataEndAddress - .DataTopAddress) Mod 2 = 0 Then
                .DataEndAddress += 1
            End If

            'CRC値の開始位置は、プログラム開始位置の先頭から2Byte目(すぐ後ろ)
            For Address As Integer = (.DataTopAddress) To (.DataEndAddress)
                ' Table CRC seeded with &HFF in both bytes: the high byte XOR the next byte
                ' indexes both _CrcMap tables. SetBlockCrc repeats these steps.
                [Byte] = (CrcHigh Xor _FlashData(Address - .RomTopAddress))
                CrcHigh = CrcLow Xor _CrcMap.High([Byte])
                CrcLow = _CrcMap.Low([Byte])
            Next

            ' プログラム開始位置の先頭にあるCRC値を書き換えます。
            _FlashData(0) = CrcHigh
            _FlashData(1) = CrcLow
        End With

        Return True
    End Function

    ''' <summary>
    ''' Cuts RomTopAddress..DataEndAddress into 512-byte blocks, rounding up. An end of &amp;H8013
    ''' gives (&amp;H13 \ 512) + 1 = 1 block, and &amp;H3FFFD gives 447 + 1 = 448. Each packet holds
    ''' 10 header, 512 data, 2 trailer and 2 CRC bytes.
    ''' </summary>
    Private Sub MakeTransmissionData()
        Dim TopAddress As Integer = _FlashData.RomTopAddress
        Dim TransmissionBlockNum As Integer = ((_FlashData.DataEndAddress - _FlashData.RomTopAddress) \ 512) + 1

        ' One buffer serves every block, so each packet is stored as a clone; without it all list
        ' entries would share the last block's bytes.
        Dim TempData(526 - 1) As Byte

        For i As Integer = 0 To TransmissionBlockNum - 1

            'TempData[0-5]
            TempData(0) = 2                                 ' SOH   '
            TempData(1) = 1                                 ' NA    '
            TempData(2) = ((i + 1) >> 8) And Byte.MaxValue   ' 現在のブロックNO上位8bit'
            TempData(3) = ((i + 1) >> 0) And Byte.MaxValue   ' 現在のブロックNO下位8bit'
            TempData(4) = (TransmissionBlockNum >> 8) And Byte.MaxValue          ' 総ブロックNO上位8bit'
            TempData(5) = (TransmissionBlockNum >> 0) And Byte.MaxValue          ' 総ブロックNO下位8bit'

            'TempData[6-9]
            TempData(6) = (TopAddress >> 24) And Byte.MaxValue   ' 開始アドレス上位8bit   (SVNo.175) '
            TempData(7) = (TopAddress >> 16) And Byte.MaxValue   ' 開始アドレス   (SVNo.151) '
            TempData(8) = (TopAddress >> 8) And Byte.MaxValue    ' 開始アドレス   (SVNo.151) '
            TempData(9) = (TopAddress >> 0) And Byte.MaxValue    ' 開始アドレス下位8bit   (SVNo.175) '

            'TempData[10-521]
            For j As Integer = 0 To 512 - 1
                If (TopAddress + j) > _FlashData.DataEndAddress Then
                    TempData((j + 10)) = &HFF            ' Dataがない区間も送信する必要があるため'
                Else
                    TempData(j + 10) = _FlashData(TopAddress + j - _FlashData.RomTopAddress)
                End If
            Next

            'TempData[522-523]
            TempData(522) = 0     ' NA '
            If i = TransmissionBlockNum - 1 Then
                TempData(523) = &H3      ' ETX '
            Else
                TempData(523) = &H17     ' NA  '
            End If

            'TempData[524-525]
            SetBlockCrc(TempData)

            ' 送信データ用のバッファにセット
            _TransData.Add(TempData.Clone())

            'アドレスを更新
            TopAddress += 512

        Next
    End Sub

    ''' <summary>
    ''' Covers packet bytes 0 to 523, so the array needs at least 526 bytes.
    ''' </summary>
    Private Sub SetBlockCrc(ByRef ByteArray As Byte())
        Dim iTemp As Integer = 0
        Dim CrcHigh As Byte = Byte.MaxValue
        Dim CrcLow As Byte = Byte.MaxValue

        ' byteArray[524-525]
        'CRCの計算は[524-525]を除く[0-523]について行う。'
        For i As Integer = 0 To 524 - 1
            iTemp = CrcHigh Xor ByteArray(i)
            CrcHigh = CrcLow Xor _CrcMap.High(iTemp)
            CrcLow = _CrcMap.Low(iTemp)
        Next
        ByteArray(524) = CrcHigh   ' Calculate CRC '
        ByteArray(525) = CrcLow    ' Calculate CRC '
    End Sub

    ''' <summary>
    ''' Probes the loader at 38400 bps, then the application at 9600, 56000, and twice at the
    ''' current BaudRate. The first answer sets _IsLoaderLinked and BaudRate. After each failed
    ''' probe, _IsAborted ends the search.
    ''' </summary>
    Private Function CheckCommunicationConfig() As Boolean
        'ローダー、アプリともに正しい通信速度で通信できているのか確認し、
        '該当する通信速度を返します。

        Dim Step_ As Integer = 0
        Dim BaudRate As Integer = 0

        ' 1. ローダーと、38,400bpsと通信を行う。 ' 38,400bps
        Step_ += 1
        BaudRate = 38400
        UpdateProcessInformation(String.Format("Checking the communication config (loader with {0}bps)  {1} ...", BaudRate.ToString, Common.GetStep(Step_, 3)))
        If CommunicateWithLoader(BaudRate) Then

            ' Three Skips here, two after the second probe and one after the third bring every
            ' success among the first four probes to four updates, sleeping 10 ms per Skip.
            UpdateProcessInformation("Skip")
            UpdateProcessInformation("Skip")
            UpdateProcessInformation("Skip")
            Threading.Thread.Sleep(30)

            _IsLoaderLinked = True
            Me.BaudRate = BaudRate
            Return True
        ElseIf _IsAborted Then
            ' ユーザーによる処理終了
            UpdateFailureMessage("Abort by user.")
            Return False
        End If


        ' 2. アプリと、9,600bpsと通信を行う。 ' 9,600bps
        Step_ += 1
        BaudRate = 9600
        UpdateProcessInformation(String.Format("Checking the communication config (application with {0}bps)  {1} ...", BaudRate.ToString, Common.GetStep(Step_, 3)))
        If CommunicateWithApplication(BaudRate) Then

            UpdateProcessInformation("Skip")
            UpdateProcessInformation("Skip")
            Threading.Thread.Sleep(20)

            _IsLoaderLinked = False
            Me.BaudRate = BaudRate
            Return True
        ElseIf _IsAborted Then
            ' ユーザーによる処理終了
            UpdateFailureMessage("Abort by user.") : Return False
        End If


        ' 3. アプリと、56,000bpsと通信を行う。 ' 56,000bps
        Step_ += 1
        BaudRate = 56000
        UpdateProcessInformation(String.Format("Checking the communication config (application with {0}bps)  {1} ...", BaudRate.ToString, Common.GetStep(Step_, 3)))
        If CommunicateWithApplication(BaudRate) Then

            UpdateProcessInformation("Skip")
            Threading.Thread.Sleep(10)

            _IsLoaderLinked = False
            Me.BaudRate = BaudRate
            Return True
        ElseIf _IsAborted Then
            ' ユーザーによる処理終了
            UpdateFailureMessage("Abort by user.") : Return False
        End If

        ' 4. BaudRate（本体）と通信を行う。
        Step_ += 1
        BaudRate = Me.BaudRate
        UpdateProcessInformation(String.Format("Checking the communication config (application with {0}bps)  {1} ...", BaudRate.ToString, Common.GetStep(Step_, 3)))
        If CommunicateWithApplication(BaudRate) Then

            _IsLoaderLinked = False
            Me.BaudRate = BaudRate
            Return True
        ElseIf _IsAborted Then
            ' ユーザーによる処理終了
            UpdateFailureMessage("Abort by user.") : Return False
        End If


        ' 5. BaudRate（本体）と通信を行う。
        Step_ += 1
        BaudRate = Me.BaudRate
        UpdateProcessInformation(String.Format("Checking the communication config (application with {0}bps)  {1} ...", BaudRate.ToString, Common.GetStep(Step_, 3)))
        If CommunicateWithApplication(BaudRate) Then

            _IsLoaderLinked = False
            Me.BaudRate = BaudRate
            Return True
        ElseIf _IsAborted Then
            ' ユーザーによる処理終了
            UpdateFailureMessage("Abort by user.") : Return False
        End If

        UpdateFailureMessage("Communication failure.") : Return False

    End Function

    ''' <summary>
    ''' Any failed step returns False, and the caller then tells abort from boot failure by
    ''' _IsAborted.
    ''' </summary>
    Private Function BootLoader() As Boolean
        '処理要求されたローダーを起動させます。

        Dim Time As Long = 0L

        '1. 現在稼動中のアプリに起動指令書込処理を行い、
        '  任意のコマンドを送信後100msecを経過した場合、
        '  処理要求されたローダーを起動させます。

        UpdateProcessInformation("H8: Switching to the loader...")
        If Not WriteLoaderBootCommand() Then Return False

        '2.ローダーのギブアップ時間(1,000msec)を超えた場合、
        '　処理要求されたローダーを起動させます。

        Time = Config.LoaderBootWaitTime
        UpdateProcessInformation(String.Format("H8: Waiting for the loader boot ({0}msec)...", Time.ToString))
        If Not Wait(Time, True) Then Return False

        ' ローダーのBaudRateに変更します。
        BaudRate = 38400

        UpdateProcessInformation("H8: Checking the loader boot...")
        If Not CommunicateWithLoader(BaudRate) Then Return False

        Return True
    End Function

#End Region

#Region " Communication Commands "

#Region " Linking Commands (Json) "

    Private Function CommunicateWithApplication(ByVal BaudRate As Integer) As Boolean

        ' 通信を開始

        _Obvato.PortName = PortName
        _Obvato.BaudRate = BaudRate

        If Not _Obvato.PortOpen(_Obvato.IsSocketLinked) Then Return False

        _Obvato.SendOnce(Protocol.Process.WriteTest, Config.TestCommandReplyWaitTime)

        Return _Obvato.Data.Test.Received = Chr(CharCode.Acknowledge)
    End Function

    ''' <summary>
    ''' The argument is unused; the port always opens at 38400. Success means the reply echoes the
    ''' written test command, while CommunicateWithApplication expects the ACK character.
    ''' </summary>
    Private Function CommunicateWithLoader(ByVal BaudRate As Integer) As Boolean

        ' 通信を開始

        _Obvato.PortName = PortName
        _Obvato.BaudRate = 38400 ' ローダーの通信速度は、常に、38,400bps

        If Not _Obvato.PortOpen(_Obvato.IsSocketLinked) Then Return False

        _Obvato.SendOnce(Protocol.Process.WriteTest, Config.TestCommandReplyWaitTime)

        Return _Obvato.Data.Test.Received = _Obvato.Data.Test.WriteCommand
    End Function

#End Region

    Private Function WriteLoaderBootCommand() As Boolean
        _Obvato.Data.BootDpu.WriteString = "0"
        _Obvato.SendOnce(Protocol.Process.WriteDisplayUnitLoaderBoot, Config.LoaderBootReplyWaitTime)
        Return _Obvato.Data.BootDpu.Received = Chr(CharCode.Acknowledge) 'ローダー起動指令書込コマンドに応答'
    End Function

    ''' <summary>
    ''' Flashメモリの消去!!を実行します。
    ''' </summary>
    Private Function WriteFlashMemoryErase() As Boolean
        _Obvato.SendOnce(Protocol.Process.WriteFlashMemoryErase, Config.TestCommandReplyWaitTime)
        Return _Obvato.Data.Test.Received = Chr(CharCode.Acknowledge)
    End Function

    ''' <summary>
    ''' Flashメモリ情報読込コマンドを送信します。
    ''' </summary>
    Private Function ReadFlashMemoryInformation() As Boolean
        _Obvato.SendOnce(Protocol.Process.ReadFlashMemoryInformation, Config.TestCommandReplyWaitTime)
        Return String.IsNullOrEmpty(_Obvato.Data.Flash.Received)
    End Function

#End Region


End Class
End Namespace
