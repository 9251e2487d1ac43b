' An example caller of the library (SelronexObvato.dll), for what the program does not reach. One
' switch a purpose; settings as name=value (port=/dev/ttyUSB9):
'   transfer m3 FILE [CONFIG]                      firmware transfer to an M3 unit (raw binary)
'   transfer c28 LOADER APPLICATION [CONFIG]       to a C28 motor driver (target=amb: AMB control)
'   transfer h8 FILE                               to an H8 unit (S-records)
' CONFIG is a ConfigM3 or ConfigC28 XML file, as their SaveToXmlFile writes it.
Imports System.Threading
Imports System.Windows.Forms
Imports Selronex.Obvato
Imports Selronex.Obvato.Sw

Module Program
    Private ReadOnly _Settings As New Dictionary(Of String, String) From {{"port", "/dev/ttyUSB9"}, {"target", "md"}}

    Function Main(args As String()) As Integer
        For Each a In args.Where(Function(x) x.Contains("="))
            _Settings(a.Substring(0, a.IndexOf("="c))) = a.Substring(a.IndexOf("="c) + 1)
        Next
        Dim words = args.Where(Function(x) Not x.Contains("=")).ToArray()
        ' The library's events come back to this thread while its waits pump messages.
        SynchronizationContext.SetSynchronizationContext(New WindowsFormsSynchronizationContext())
        Select Case If(words.Length > 0, words(0), "")
            Case "transfer" : Return If(Transfer(words), 0, 1)
        End Select
        Console.WriteLine("usage: LibraryExample transfer m3|c28|h8 FILE... [port=/dev/ttyUSB9]")
        Return 2
    End Function

    Private Function Transfer(words As String()) As Boolean
        Dim message As String = Nothing
        Dim runner As TransBase
        Select Case words(1)
            Case "m3"
                Dim m3 As New TransM3 With {.FilePath = words(2)}
                If words.Length > 3 AndAlso Not ConfigM3.LoadFromXmlFile(words(3), m3.Config, message) Then Console.WriteLine(message) : Return False
                runner = m3
            Case "c28"
                Dim c28 As New TransC28(If(_Settings("target") = "amb", TargetDevice.AmbControl, TargetDevice.MotorDriver)) With {.LoaderFilePath = words(2), .ApplicationFilePath = words(3)}
                If words.Length > 4 AndAlso Not ConfigC28.LoadFromXmlFile(words(4), c28.Config, message) Then Console.WriteLine(message) : Return False
                runner = c28
            Case Else
                runner = New H8.Transmission With {.FilePath = words(2)}
        End Select
        runner.PortName = _Settings("port")
        AddHandler runner.ProcessChanged, Sub(s, e) Console.WriteLine("{0}/{1} {2}", runner.ProcessCount, runner.MaximumProcessNum, runner.ProcessInfo)
        AddHandler runner.TransferCountChanged, Sub(s, e) Console.WriteLine("  packet {0}/{1} {2}", runner.TransferPacketCount, runner.TransferPacketNum, runner.TransferPacketTime)
        AddHandler runner.ProcessFailed, Sub(s, e) Console.WriteLine("failed: {0}", runner.FailureMessage)
        Dim result = runner.Transfer()
        Console.WriteLine("transfer: {0}", If(result, "done", "failed"))
        Return result
    End Function
End Module
