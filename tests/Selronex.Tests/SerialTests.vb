Imports System.Threading
Imports System.Windows.Forms
Imports Selronex.Obvato.Tool.CommConf
Imports Message = Selronex.Obvato.Common.Message

''' <summary>
''' Update and Apply through Tool, as the main window drives them, against the stand-in controller.
''' </summary>
Public Class SerialTests

    Private ReadOnly _Reports As New List(Of Report)

    ''' <summary>
    ''' Builds a Tool that reports into _Reports and reads from the given port, which defaults to
    ''' the port the StandIn controller listens on.
    ''' </summary>
    Private Function NewTool(Optional ByVal portName As String = StandIn.PortName) As Tool
        ' The context is installed before New Tool, so anything the Tool takes from
        ' SynchronizationContext.Current when it is built is a Windows Forms one, as it would be
        ' under the main window.
        SynchronizationContext.SetSynchronizationContext(New WindowsFormsSynchronizationContext())
        Dim tool As New Tool
        tool.Config.ComName = portName
        ' The handler ignores the sender and the event args and keeps only the Report, so tests
        ' can check the last report or search all of them.
        AddHandler tool.ProcessUpdatedEvent, Sub(s, e, r) _Reports.Add(r)
        Return tool
    End Function

    <Fact>
    Public Sub UpdateReadsAFullBlockUnit()
        Using unit As New StandIn("model=full")
            Dim tool = NewTool()
            Assert.True(tool.RunProcess(Mode.Read))
            With tool.Current
                Assert.Equal(CommType.P089, .CommType)
                Assert.Equal("0123456789", .PumpSerialNumber)
                ' Trim is applied because the model field holds padding around "nEXT85H".
                Assert.Equal("nEXT85H", .PumpModel.Trim)
                Assert.Equal("115.2k", .COM(0).BaudRate.ConvertedText)
                Assert.Equal(CShort(30), .COM(0).Timeout.Signed)
                Assert.Equal(CByte(5), .COM(0).Rs485Id.Unsigned)
                Assert.Equal("RS485 Multi", .COM(0).DriverType.ConvertedText)
                Assert.Equal("9600", .COM(1).BaudRate.ConvertedText)
                Assert.Equal("02", .OperationInputPort.Hex)
            End With
            ' After a read, Edit's write data equals the received block, so clicking Apply without
            ' any edits finds no difference; ApplyWritesTheChangedSettingsAndReadsThemBack relies
            ' on this for its second click.
            Assert.Equal(tool.Current.CommConfigReceivedData, tool.Edit.CommConfigWriteData)
            Assert.DoesNotContain(Report.ProcFailed, _Reports)
        End Using
    End Sub

    <Fact>
    Public Sub UpdateReadsAUnitWithoutTheFullBlockThroughP063()
        Using unit As New StandIn("model=p063")
            Dim tool = NewTool()
            Assert.True(tool.RunProcess(Mode.Read))
            With tool.Current
                Assert.Equal(CommType.P063, .CommType)
                Assert.Equal(CShort(30), .COM(0).Timeout.Signed)
                Assert.Equal(CByte(7), .COM(0).ProfibusAddress.Unsigned)
                Assert.Equal("115.2k", .COM(0).BaudRate.ConvertedText)
                Assert.Equal(CByte(5), .COM(0).Rs485Id.Unsigned)
                Assert.Equal("RS485 Single", .COM(1).DriverType.ConvertedText)
            End With
            ' Exactly one logged "?70015 -> !255" line shows that the full-block query is sent
            ' once and the Tool then moves to P063 without asking again.
            Assert.Single(unit.Commands("?70015 -> !255"))
        End Using
    End Sub

    <Fact>
    Public Sub ApplyWritesTheChangedSettingsAndReadsThemBack()
        ' The StandIn and the form are both disposed when the Using block ends, even if an
        ' assertion fails.
        Using unit As New StandIn("model=full"), form As New frm89CommConfMain
            form.Show()
            form.cboComPort.SelectedItem = StandIn.PortName
            form.btnUpdate.PerformClick()
            ' Config tab: timeout 60, operation input port X5 OBVATO-LINK (6).
            form.nudEdit02.Value = 60
            form.cboEdit00.SelectedValue = 6
            ' COM1 tab: 38.4k (table index 7), RS485 ID 9.
            form.tbcConf.SelectedIndex = 1
            form.cboEdit00.SelectedValue = 7
            form.nudEdit05.Value = 9
            form.btnApply.PerformClick()

            ' The edits from both tabs go out in a single 70015 block write, and the operation
            ' input port value 06 goes out in its own 90009 write.
            Assert.Single(unit.Commands(" 70015" & "0A03003C0708010002090000"))
            Assert.Single(unit.Commands(" 90009" & "06"))
            ' Reads the form's private _Tool through ProgramTests.Field, so the test can check the
            ' values that were read back after the write.
            Dim tool = ProgramTests.Field(Of Tool)(form, "_Tool")
            With tool.Current
                Assert.Equal("38.4k", .COM(0).BaudRate.ConvertedText)
                Assert.Equal(CByte(9), .COM(0).Rs485Id.Unsigned)
                Assert.Equal(CShort(60), .COM(0).Timeout.Signed)
                Assert.Equal("06", .OperationInputPort.Hex)
            End With
            Assert.Equal("38.4k", form.cboEdit00.Text)

            ' Nothing changed: nothing is written.
            form.btnApply.PerformClick()
            ' The counts are still one, so the second Apply wrote nothing: after the read-back,
            ' Edit again matches Current.
            Assert.Single(unit.Commands(" 70015"))
            Assert.Single(unit.Commands(" 90009"))
            form.Close()
        End Using
    End Sub

    <Fact>
    Public Sub AUnitAt9600IsFoundAndMovedTo115200()
        Using unit As New StandIn("model=full", "baud=9600")
            Dim tool = NewTool()
            Assert.True(tool.RunProcess(Mode.Read))
            ' The command with this prefix is sent and acknowledged with "#" once, and the Tool
            ' then reads the unit as P089 at the new rate.
            Assert.Single(unit.Commands(" 90008000A -> #"))
            Assert.Equal(CommType.P089, tool.Current.CommType)
        End Using
    End Sub

    <Fact>
    Public Sub FailuresAreReported()
        ' _Reports keeps growing across the four cases in this test, so each case checks only the
        ' last report.
        Using unit As New StandIn("answers=no")
            Dim tool = NewTool()
            Assert.False(tool.RunProcess(Mode.Read))
            Assert.Equal(Report.ProcFailed, _Reports.Last)
            Assert.Equal(Message.CommunicationFailure, tool.FailureMessage)
        End Using

        Using unit As New StandIn("condition=no")
            Dim tool = NewTool()
            Assert.False(tool.RunProcess(Mode.Read))
            Assert.Equal(Message.UnsupportedModel, tool.FailureMessage)
            ' When the model check fails, CommType stays NA instead of taking a partly detected
            ' type.
            Assert.Equal(CommType.NA, tool.Current.CommType)
        End Using

        ' The unit acknowledges the new rate but stays at 9600, so the test after the switch fails.
        Using unit As New StandIn("baud=9600", "switch=no")
            Assert.False(NewTool().RunProcess(Mode.Read))
            Assert.Equal(Report.ProcFailed, _Reports.Last)
        End Using

        ' No StandIn runs on this port, so opening it fails, and that is reported as PortFailed,
        ' not ProcFailed.
        Dim missing = NewTool("/dev/ttyUSB98")
        Assert.False(missing.RunProcess(Mode.Read))
        Assert.Equal(Report.PortFailed, _Reports.Last)
    End Sub

End Class
