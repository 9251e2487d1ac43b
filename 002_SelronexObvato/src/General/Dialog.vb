' Shared helpers that show the folder, save and open dialogs. Each takes Path ByRef as a starting
' point and writes the chosen path back only when the user clicks OK, returning True or False. The
' file helpers catch any exception and return its text through Failure, so the caller gets False
' instead of an exception.
Namespace General
Public Class Dialog

    ''' <summary>
    ''' Provides functionality for acquiring a folder from the user.  It uses FolderBrowserDialog.
    ''' </summary>
    Public Shared Function SelectFolder(ByRef Path As String) As Boolean
        ' Using disposes the dialog even on the early Return.
        Using dialog As FolderBrowserDialog = New FolderBrowserDialog
            With dialog
                ' An existing folder wins; a file path opens at its folder; any other text leaves
                ' the dialog's default start location.
                Select Case True
                    Case IO.Directory.Exists(Path)
                        .SelectedPath = Path
                    Case IO.File.Exists(Path)
                        .SelectedPath = IO.Path.GetDirectoryName(Path)
                End Select

                ' On cancel, Path keeps the value the caller passed in.
                If .ShowDialog() <> DialogResult.OK Then
                    Return False
                End If

                Path = .SelectedPath
            End With
        End Using
        Return True
    End Function

    ''' <summary>
    ''' Provides functionality for acquiring a file from the user or outputting content.  It uses SaveFileDialog.
    ''' </summary>
    Public Shared Function SelectSaveFile(Optional ByRef Path As String = Nothing, Optional ByVal Filter As String = Nothing, _
                                          Optional ByRef Failure As String = Nothing) As Boolean

        Try
            Using dialog As SaveFileDialog = New SaveFileDialog
                With dialog
                    ' Asks before replacing an existing file.
                    .OverwritePrompt = True 'Recommended!
                    If String.IsNullOrEmpty(Filter) Then
                        .Filter = "all files (*.*)|*.*"
                    Else
                        .Filter = Filter
                    End If

                    If Not String.IsNullOrEmpty(Path) Then
                        ' A path with an extension is treated as a file: an existing file is
                        ' preselected, otherwise the dialog starts in its folder.
                        If IO.Path.HasExtension(Path) Then
                            If IO.File.Exists(Path) Then
                                .FileName = Path
                            Else
                                .InitialDirectory = IO.Path.GetDirectoryName(Path)
                            End If
                        Else
                            ' A path without an extension is treated as a folder and created if
                            ' missing, before the dialog opens, so it stays even if the user
                            ' cancels.
                            If Not IO.Directory.Exists(Path) Then IO.Directory.CreateDirectory(Path)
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

        Catch ex As Exception
            ' Errors such as a failed CreateDirectory end up here; the caller gets the full
            ' exception text in Failure.
            Failure = ex.ToString
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Provides functionality for acquiring a file from the user or outputting content.  It uses OpenFileDialog.
    ''' </summary>
    Public Shared Function SelectOpenFile(Optional ByRef Path As String = Nothing, Optional ByVal Filter As String = Nothing, _
                                          Optional ByRef Failure As String = Nothing) As Boolean

        Try
            Using dialog As OpenFileDialog = New OpenFileDialog
                With dialog
                    ' RestoreDirectory puts the process's current directory back after the dialog
                    ' closes.
                    .RestoreDirectory = True
                    If String.IsNullOrEmpty(Filter) Then
                        .Filter = "all files (*.*)|*.*"
                    Else
                        .Filter = Filter
                    End If

                    If Not String.IsNullOrEmpty(Path) Then
                        If IO.Path.HasExtension(Path) Then
                            If IO.File.Exists(Path) Then
                                .FileName = Path
                            Else
                                .InitialDirectory = IO.Path.GetDirectoryName(Path)
                            End If
                        Else
                            ' As in SelectSaveFile, a folder path without an extension is created
                            ' before the open dialog is shown.
                            If Not IO.Directory.Exists(Path) Then IO.Directory.CreateDirectory(Path)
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

        Catch ex As Exception
            Failure = ex.ToString
            Return False
        End Try

    End Function

End Class
End Namespace
