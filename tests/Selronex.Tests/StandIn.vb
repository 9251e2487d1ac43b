Imports System.Diagnostics
Imports System.Threading

''' <summary>
''' Starts the stand-in controller (stubs/ControllerStandIn) on a pseudo-terminal linked to
''' /dev/ttyUSB9 and stops it on Dispose. Lines holds what it logged, one command a line.
''' </summary>
Friend Class StandIn
    Implements IDisposable

    Friend Const PortName As String = "/dev/ttyUSB9"
    Private ReadOnly _Process As Process
    Friend ReadOnly Lines As New List(Of String)

    Friend Sub New(ByVal ParamArray settings As String())
        Dim root = AppDomain.CurrentDomain.BaseDirectory
        Do Until File.Exists(Path.Combine(root, "Selronex.slnx"))
            root = Path.GetDirectoryName(root.TrimEnd("/"c))
        Loop
        Dim info As New ProcessStartInfo("mono", String.Join(" ", New String() {Path.Combine(root, "stubs/ControllerStandIn/bin/Debug/net48/ControllerStandIn.exe"), "port=" & PortName}.Concat(settings)))
        info.UseShellExecute = False
        info.RedirectStandardOutput = True
        info.EnvironmentVariables.Remove("LD_PRELOAD")
        _Process = Process.Start(info)
        Dim ready As New ManualResetEvent(False)
        AddHandler _Process.OutputDataReceived, Sub(s, e)
                                                     If e.Data Is Nothing Then Return
                                                     SyncLock Lines
                                                         Lines.Add(e.Data)
                                                     End SyncLock
                                                     If e.Data.StartsWith("ready") Then ready.Set()
                                                 End Sub
        _Process.BeginOutputReadLine()
        If Not ready.WaitOne(20000) Then Throw New TimeoutException("the stand-in controller did not start")
    End Sub

    ''' <summary>The commands it was sent that start with the given text.</summary>
    Friend Function Commands(ByVal prefix As String) As String()
        SyncLock Lines
            Return Lines.Where(Function(x) x.StartsWith(prefix)).ToArray()
        End SyncLock
    End Function

    ''' <summary>The first line that starts with the given text, waiting up to five seconds for it.</summary>
    Friend Function WaitFor(ByVal prefix As String) As String
        Dim watch = Stopwatch.StartNew()
        Do Until Commands(prefix).Length > 0 OrElse watch.ElapsedMilliseconds > 5000
            Thread.Sleep(50)
        Loop
        Return Commands(prefix).FirstOrDefault()
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        _Process.Kill()
        _Process.WaitForExit()
    End Sub
End Class
