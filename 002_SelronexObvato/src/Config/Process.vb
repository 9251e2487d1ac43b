' Imports or exports the configuration file by copying between a file the user picks and the fixed
' path in Sw.Defined.PathFile. The file dialog uses the ConfigAll filter.
Namespace Config
Public Class Process

    Public Function ImportConfig(Optional ByRef Message As String = Nothing) As Boolean
        Return Import(Sw.Defined.PathFile, Defined.Filter.ConfigAll, Message)
    End Function

    Private Function Import(ByVal Dst As String, ByVal Filter As String, Optional ByRef Message As String = Nothing) As Boolean
        Dim Src As String = Nothing
        If Common.File.Dialog.SelectOpenFile(Src, Filter, Nothing) = False Then
            Return False
        End If
        ' The copy overwrites the current configuration file. A failed copy only fills Message
        ' with the exception text and still returns True, so False means only that the dialog call
        ' returned False.
        Try
            IO.File.Copy(Src, Dst, True)
        Catch ex As Exception
            Message = ex.ToString
        End Try
        Return True
    End Function

    Public Function ExportConfig(Optional ByRef Message As String = Nothing) As Boolean
        Return Export(Sw.Defined.PathFile, Defined.Filter.ConfigAll, Message)
    End Function

    Private Function Export(ByVal Src As String, ByVal Filter As String, Optional ByRef Message As String = Nothing) As Boolean
        Dim Dst As String = Nothing
        If Common.File.Dialog.SelectSaveFile(Dst, Filter, Nothing) = False Then
            Return False
        End If
        Try
            ' The copy overwrites any file already at the chosen destination, and a failure is
            ' reported through Message in the same way as Import.
            IO.File.Copy(Src, Dst, True)
        Catch ex As Exception
            Message = ex.ToString
        End Try
        Return True
    End Function

End Class
End Namespace
