' Provides shared message strings for process results and failures, plus a helper that draws a
' text progress bar.
Namespace Sw
Public Class Common

    Public Const Process_Aborted As String = "Abort by user."
    Public Const Process_Skip As String = "Skip"

    Public Const Failure_CommFailed As String = "Communication failure."
    Public Const Failure_LoaderBoot As String = "Can not boot a loader."
    Public Const Failure_ReceiveNum As String = "Unexpected recieve num"

    Public Const Failure_InvalidFilePath As String = "Invalid file path."
    Public Const Failure_InvalidFileData As String = "Invalid file data."

    Public Shared Function GetStep(ByVal StepNum As Integer, ByVal MaxNum As Integer) As Object
        ' Draws StepNum '>' marks padded with '.' to MaxNum characters, so GetStep(2, 5) gives
        ' ">>...". A StepNum above MaxNum is not truncated.
        Return CStr(New String(">"c, StepNum)).PadRight(MaxNum, "."c)
    End Function


End Class
End Namespace
