Imports System.Threading
Imports Selronex.Obvato
Imports Selronex.Obvato.Protocol.Structure

Public Class LogTests

    ''' <summary>
    ''' Logs for about two intervals of one second with the given column switched off, and returns
    ''' the file's lines.
    ''' </summary>
    Private Shared Function RunLog(ByVal logger As Obvato.Log.LogBase, ByVal columnOff As Integer) As String()
        ' A fresh folder per run keeps files from earlier runs out of the result.
        Dim folder = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString())
        logger.BaseConfig.StorageFolderPath = folder
        For i As Integer = 0 To logger.BaseConfig.ItemName.Length - 1
            ' Every column is logged except columnOff.
            logger.UserConfig.IsItemLogged(i) = (i <> columnOff)
        Next
        logger.UserConfig.IntervalPeriod = 1
        Dim file = logger.Start()
        ' With a one-second interval, 2.5 s yields about two data lines; callers allow a range
        ' because the exact count depends on timing.
        Thread.Sleep(2500)
        logger.Stop()
        Assert.StartsWith(folder, file)
        Return IO.File.ReadAllLines(file)
    End Function

    <Fact>
    Public Sub MeasurementLogWritesTitleHeaderAndLinesOfTheSelectedColumns()
        Dim status As New [Char].ModFonctWithWarning
        ' Operation mode 4, no warning, one message: code 05.
        Assert.True(status.SetReadAnswer(" m" & "04" & "0000" & "01" & "05" & New String("0"c, 60)))
        Dim logger As New Obvato.Log.Measurement.Logging(True)
        logger.ModFonctWithWarning = status
        Dim names = logger.BaseConfig.ItemName
        ' 35 columns with one switched off leave 34 fields on every data line.
        Assert.Equal(35, names.Length)
        Dim lines = RunLog(logger, 1)

        Assert.StartsWith("***  ", lines(0))
        Assert.Equal(String.Join(",", names.Where(Function(x, i) i <> 1)), lines(1))
        Assert.Equal("[um 0-p],[um 0-p]", String.Join(",", lines(2).Split(","c).Skip(4).Take(2)))
        ' Three lines come before the data, so 4 to 6 lines allow one to three data lines from the
        ' 2.5 s run.
        Assert.InRange(lines.Length, 4, 6)
        For Each line In lines.Skip(3)
            Assert.Equal(34, line.Split(","c).Length)
            ' Each data line begins with the operation mode 4 set in the reply above.
            Assert.StartsWith("4,", line)
        Next
    End Sub

    <Fact>
    Public Sub MotorDriverLogWritesThePolledValues()
        Dim polling As New [Char].MdPolling
        ' Status 0 = 3000 (MD_ST 3), speed 100.0 Hz, link current 12.3 A, the rest 0.
        Assert.True(polling.SetReadAnswer(" d" & "3000" & New String("0"c, 28) & "03E8" & "007B" & New String("0"c, 4 * 22)))
        Dim logger As New Obvato.Log.MotorDriver.Logging
        logger.MdPolling = polling
        ' TSV makes the file tab-separated, so the lines are split on tabs.
        logger.UserConfig.FileType = Obvato.Log.FileTypeIndex.Tsv
        ' Column 0 is switched off, so the header starts with Status 1 (Hex).
        Dim lines = RunLog(logger, 0)

        Dim header = lines(1).Split(ControlChars.Tab)
        Assert.Equal(42, header.Length)
        Assert.Equal("Status 1 (Hex)", header(0))
        Dim values = lines(3).Split(ControlChars.Tab)
        Assert.Equal(42, values.Length)
        Assert.Equal("3", values(Array.IndexOf(header, "MD_ST")))
        ' 03E8 is 1000, shown as 100.0 Hz, and 007B is 123, shown as 12.3.
        Assert.Equal("100.0", values(Array.IndexOf(header, "Speed (Hz)")))
        Assert.Equal("12.3", values(Array.IndexOf(header, "Link Current")))
    End Sub

End Class
