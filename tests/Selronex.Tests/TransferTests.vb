Imports System.Threading
Imports System.Windows.Forms
Imports Selronex.Obvato
Imports Selronex.Obvato.Sw

''' <summary>
''' Firmware transfers through Transfer(), as a caller of the library runs them, against the boot
''' loaders of the stand-in controller; it says what arrived as "... received: N bytes, sum S".
''' </summary>
Public Class TransferTests

    ''' <summary>
    ''' Holds each FailureMessage raised through ProcessFailed; xUnit makes a new test-class
    ''' instance for each Fact, so the list starts empty.
    ''' </summary>
    Private ReadOnly _Failures As New List(Of String)

    Private Function Run(ByVal transfer As TransBase) As Boolean
        SynchronizationContext.SetSynchronizationContext(New WindowsFormsSynchronizationContext())
        transfer.PortName = StandIn.PortName
        ' The handler reads transfer.FailureMessage at the moment the event fires, so the list
        ' records the message as it was at that time.
        AddHandler transfer.ProcessFailed, Sub(s, e) _Failures.Add(transfer.FailureMessage)
        Return transfer.Transfer()
    End Function

    Private Shared Function Received(ByVal name As String, ByVal image As IEnumerable(Of Byte)) As String
        ' Builds the line the controller logs for a received image. For example, bytes 1 and 2
        ' give "name received: 2 bytes, sum 00000003", where the sum of all bytes is printed as
        ' eight hex digits.
        Return String.Format("{0} received: {1} bytes, sum {2:X8}", name, image.Count, image.Sum(Function(x) CLng(x)))
    End Function

    Private Shared Function Bytes(ByVal count As Integer, ByVal factor As Integer) As Byte()
        ' Byte i is (i*factor+1) And &HFF, so Bytes(3, 7) is 1, 8, 15, and long images wrap every
        ' 256 steps of i*factor.
        Return Enumerable.Range(0, count).Select(Function(i) CByte((i * factor + 1) And &HFF)).ToArray()
    End Function

    ''' <summary>Hex pairs after the 15th character of each line, 16 bytes a line.</summary>
    Private Shared Function C28File(ByVal data As Byte()) As String
        Dim file = Path.GetTempFileName()
        ' Each line is ":" followed by a 14-digit hex offset and up to 16 hex pairs. For example,
        ' 20 bytes give (20+15)\16 = 2 lines, the second at offset 00000000000010 holding 4 bytes.
        IO.File.WriteAllLines(file, Enumerable.Range(0, (data.Length + 15) \ 16).Select(
            Function(i) ":" & (i * 16).ToString("X14") & String.Concat(data.Skip(i * 16).Take(16).Select(Function(x) x.ToString("X2")))))
        Return file
    End Function

    <Fact>
    Public Sub M3SendsAnImageThatEndsInSectorIWhole()
        ' 32 bytes from &H200030 end before the skipped sectors: two packets from offset 0.
        Dim image = Bytes(32, 7)
        Dim file = Path.GetTempFileName()
        IO.File.WriteAllBytes(file, image)
        Using unit As New StandIn("baud=9600")
            Dim transfer As New TransM3 With {.FilePath = file}
            transfer.Config.LoaderBootWaitTime = 300
            transfer.Config.FlashWriterModeBootWaitTime = 300
            Assert.True(Run(transfer))
            ' The size is logged in hex, so 00000020 is the 32 bytes of the image.
            Assert.Equal("M3 download: address 00200030, size 00000020", unit.WaitFor("M3 download"))
            Assert.Equal(Received("M3 image", image), unit.WaitFor("M3 image"))
            Assert.Single(unit.Commands(" zA -> #"))
        End Using
        Assert.Empty(_Failures)
    End Sub

    <Fact>
    Public Sub C28SendsTheLoaderThenTheApplicationByteByByte()
        Dim loader = Bytes(20, 3)
        ' The 40 application bytes fill two full lines and a half line in C28File, while the 20
        ' loader bytes fill one full line and a short line.
        Dim application = Bytes(24 + 16, 5)
        Using unit As New StandIn("baud=9600")
            Dim transfer As New TransC28(TargetDevice.MotorDriver) With {.LoaderFilePath = C28File(loader), .ApplicationFilePath = C28File(application)}
            transfer.Config.FirstLoaderBootWaitTime = 300
            transfer.Config.FlashMemoryEraseWaitTime = 500
            Assert.True(Run(transfer))
            Assert.Single(unit.Commands(" 900020007 -> #"))
            Assert.Equal(Received("C28 loader", loader), unit.WaitFor("C28 loader"))
            Assert.Equal(Received("C28 application", application), unit.WaitFor("C28 application"))
        End Using
    End Sub

    <Fact>
    Public Sub H8SendsTheFlashImageWithItsCrcInBlocks()
        Dim ascii = System.Text.Encoding.ASCII.GetBytes("123456789")
        ' The CRC is computed over the nine ASCII bytes followed by one FF.
        Dim crc = H8TransferTests.Crc16(ascii.Concat({CByte(&HFF)}))
        ' One block of 512 bytes from 8000: the CRC, 14 unused bytes, the data, FF to the end.
        Dim flash = {CByte(crc And &HFF), CByte(crc >> 8)}.Concat(Enumerable.Repeat(CByte(&HFF), 14)).Concat(ascii).Concat(Enumerable.Repeat(CByte(&HFF), 512 - 16 - 9))
        Using unit As New StandIn("baud=9600")
            Assert.True(Run(New H8.Transmission With {.FilePath = H8TransferTests.SRecordFile(ascii)}))
            Assert.Equal(Received("H8 image", flash), unit.WaitFor("H8 image"))
        End Using
    End Sub

    <Fact>
    Public Sub ASilentLoaderFailsTheTransfer()
        Dim file = Path.GetTempFileName()
        ' The image is &H40010 bytes, but the loader never answers, so the transfer fails before
        ' any image is sent.
        IO.File.WriteAllBytes(file, Bytes(&H40000 + 16, 1))
        Using unit As New StandIn("baud=9600", "loader=no")
            Dim transfer As New TransM3 With {.FilePath = file}
            transfer.Config.LoaderBootWaitTime = 300
            Assert.False(Run(transfer))
            Assert.Equal("Can not boot a loader.", transfer.FailureMessage)
            ' ProcessFailed fires exactly once, and it carries the same message the transfer keeps
            ' in FailureMessage.
            Assert.Equal({transfer.FailureMessage}, _Failures)
        End Using
    End Sub

End Class
