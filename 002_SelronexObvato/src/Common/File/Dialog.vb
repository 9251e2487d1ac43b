' Shows a modal Windows Forms dialog for choosing a folder, a file to save or a file to open. Path
' is both the starting hint and the output: the dialog is seeded from it, and only an OK result
' writes the chosen path back into it and returns True. Cancel returns False and leaves Path and
' Failure as they were. Any exception is caught, its full text is put into Failure, and False is
' returned, so a caller tells an error from a cancel by whether Failure was set.
Imports System.IO
Imports System.Windows.Forms

#Region "Dialog Class Define"

Namespace Common.File

    ''' <summary>
    ''' 弹出窗口：Browser Folder/Save File/Open File Select Dialog
    ''' </summary>
    ''' <remarks></remarks>
    Public Class Dialog

        ''' <summary>
        ''' 用户选择文件夹路径（Browser Folder）
        ''' </summary>
        ''' <param name="Path">返回选择的路径</param>
        ''' <param name="Failure">返回失败原因</param>
        ''' <returns></returns>
        Public Shared Function SelectFolder(Optional ByRef Path As String = Nothing, Optional ByRef Failure As String = Nothing) As Boolean
            Try
                Using dcr As New FolderBrowserDialog()
                    With dcr
                        ' Path may name a folder, or a file whose containing folder is used;
                        ' anything else, including Nothing, leaves the dialog's default start.
                        If Directory.Exists(Path) Then
                            .SelectedPath = Path
                        ElseIf System.IO.File.Exists(Path) Then
                            .SelectedPath = System.IO.Path.GetDirectoryName(Path)
                        End If

                        ' ShowDialog blocks until the user closes the dialog.
                        If .ShowDialog() = DialogResult.OK Then
                            Path = .SelectedPath
                            Return True
                        Else
                            Return False
                        End If
                    End With
                End Using
            Catch ex As System.Exception
                ' ToString includes the exception type and stack trace, not just the message.
                Failure = ex.ToString()
                Return False
            End Try
        End Function

        ''' <summary>
        ''' 用户设定文件保存路径（Save file）
        ''' </summary>
        ''' <param name="Path">返回路径</param>
        ''' <param name="Filter">指定保存文件的格式</param>
        ''' <param name="Failure">返回失败原因</param>
        Public Shared Function SelectSaveFile(Optional ByRef Path As String = Nothing, Optional ByVal Filter As String = Nothing, Optional ByRef Failure As String = Nothing) As Boolean
            Try
                Using dcr As New SaveFileDialog()
                    With dcr
                        ' Choosing an existing file asks the user to confirm before OK is
                        ' accepted.
                        .OverwritePrompt = True

                        If String.IsNullOrEmpty(Filter) Then
                            ' With no Filter given, the dialog lists all files.
                            .Filter = "all files (*.*)|*.*"
                        Else
                            .Filter = Filter
                        End If

                        If Not String.IsNullOrEmpty(Path) Then
                            ' A Path with an extension is treated as a file. An existing file is
                            ' preselected; otherwise the dialog opens in its folder.
                            If System.IO.Path.HasExtension(Path) Then
                                If System.IO.File.Exists(Path) Then
                                    .FileName = Path
                                Else
                                    .InitialDirectory = System.IO.Path.GetDirectoryName(Path)
                                End If
                            Else
                                ' A Path without an extension is treated as a folder and is
                                ' created on disk before the dialog appears. A creation failure
                                ' ends in the Catch block.
                                If Not Directory.Exists(Path) Then Directory.CreateDirectory(Path)
                                .InitialDirectory = Path
                            End If
                        End If

                        If .ShowDialog() = DialogResult.OK Then
                            Path = .FileName
                            Return True
                        Else
                            Return False
                        End If
                    End With
                End Using
            Catch ex As System.Exception
                Failure = ex.ToString()
                Return False
            End Try
        End Function

        ''' <summary>
        ''' 用户选择打开的文件（Open file）
        ''' </summary>
        ''' <param name="Path">返回选择的路径</param>
        ''' <param name="Filter">指定打开文件的格式</param>
        ''' <param name="Failure">返回失败原因</param>
        Public Shared Function SelectOpenFile(Optional ByRef Path As String = Nothing, Optional ByVal Filter As String = Nothing, Optional ByRef Failure As String = Nothing) As Boolean
            Try
                Using dcr As New OpenFileDialog()
                    With dcr
                        ' The process's current directory is put back after the dialog closes, so
                        ' browsing does not change relative paths used elsewhere.
                        .RestoreDirectory = True

                        If String.IsNullOrEmpty(Filter) Then
                            .Filter = "all files (*.*)|*.*"
                        Else
                            .Filter = Filter
                        End If

                        If Not String.IsNullOrEmpty(Path) Then
                            If System.IO.Path.HasExtension(Path) Then
                                If System.IO.File.Exists(Path) Then
                                    .FileName = Path
                                Else
                                    .InitialDirectory = System.IO.Path.GetDirectoryName(Path)
                                End If
                            Else
                                ' Same handling as SelectSaveFile, so opening also creates a
                                ' missing folder named by Path.
                                If Not Directory.Exists(Path) Then Directory.CreateDirectory(Path)
                                .InitialDirectory = Path
                            End If
                        End If

                        If .ShowDialog() = DialogResult.OK Then
                            Path = .FileName
                            Return True
                        Else
                            Return False
                        End If
                    End With
                End Using
            Catch ex As System.Exception
                Failure = ex.ToString()
                Return False
            End Try
        End Function
    End Class

End Namespace

#End Region
