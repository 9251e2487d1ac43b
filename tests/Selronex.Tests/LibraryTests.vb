Imports Selronex.Obvato

Public Class LibraryTests

    <Fact>
    Public Sub ScriptRunnerRunsALoopAndRaisesItsEventsInOrder()
        Dim runner As New Sequence.Main
        Dim events As New List(Of String)
        AddHandler runner.WriteStartRequired, Sub(s, e)
                                                   SyncLock events
                                                       events.Add("start")
                                                   End SyncLock
                                                   runner.IsExternalProcessCompleted = True
                                               End Sub
        AddHandler runner.LogStartRequired, Sub(s, e)
                                                 SyncLock events
                                                     events.Add("log")
                                                 End SyncLock
                                             End Sub

        runner.Run(New String() {"LOOP 2", "DO START", "LOOP END", ": comment", "LOG START"})

        Assert.Equal(New String() {"start", "start", "log"}, events.ToArray())
        Assert.Equal(4, runner.Index)
    End Sub

    <Fact>
    Public Sub EepromWordIsFoundByItsAddress()
        Dim info = Eeprom.Item.GetItemInformation(&H40UI)
        Assert.Equal("LED_Speed_2", info.Name)
        Assert.Equal("(Hz)", info.Unit)
        Assert.Equal(0, info.Minimum)
        Assert.Equal(65535, info.Maximum)
        Assert.Equal(&H40UI, info.EepromAddress)
        Assert.Equal(&HC00040UI, info.M3Address)

        Assert.Equal("Unidentified", Eeprom.Item.GetItemInformation(&H2000UI).Name)
    End Sub

    <Fact>
    Public Sub ValueItemsSetFromHexGiveTheShownValues()
        Dim word As New Item.Int16Item(10)
        word.Set("fff6", True)
        Assert.Equal("FFF6", word.Hex)
        Assert.Equal("0xFFF6", word.HexWith0x)
        Assert.Equal(CShort(-10), word.Signed)
        Assert.Equal(CUShort(65526), word.Unsigned)
        Assert.Equal(-1.0, word.SignedDivided)
        Assert.Equal("1111 1111 1111 0110", word.BinWithSpace.TrimEnd())

        Dim value As New Item.ByteItem
        value.Set("3", True)
        Assert.Equal("03", value.Hex)
        value.Set("FE", True)
        Assert.Equal(CSByte(-2), value.Signed)
        Assert.Equal(CByte(254), value.Unsigned)
        value.Set(CByte(9))
        Assert.Equal("09", value.Hex)
    End Sub

End Class
