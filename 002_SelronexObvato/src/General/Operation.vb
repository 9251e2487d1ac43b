Option Explicit On

Imports System.IO
Imports System.Text

Namespace General
Public Class Operation

#Region " Error Message Text "
    ''' <summary>
    ''' Each message is a fixed first line and then "Path = " plus the path, each ending in a line
    ''' break.
    ''' </summary>
    Private Shared ReadOnly Property Msg_MoveFileExistFailure(ByVal Path As String) As String
        Get
            Dim strBuilder As New StringBuilder

            strBuilder.AppendLine("Source File Does Not Exist In File Move Process.")
            strBuilder.AppendLine(String.Format("Path = {0}", Path))

            Msg_MoveFileExistFailure = strBuilder.ToString

        End Get
    End Property

    Private Shared ReadOnly Property Msg_CopyFileExistFailure(ByVal Path As String) As String
        Get
            Dim strBuilder As New StringBuilder

            strBuilder.AppendLine("Source File Does Not Exist In File Copy Process.")
            strBuilder.AppendLine(String.Format("Path = {0}", Path))

            Msg_CopyFileExistFailure = strBuilder.ToString

        End Get
    End Property

    Private Shared ReadOnly Property Msg_DeleteFileExistFailure(ByVal Path As String) As String
        Get
            Dim strBuilder As New StringBuilder

            strBuilder.AppendLine("Source File Does Not Exist In File Delete Process.")
            strBuilder.AppendLine(String.Format("Path = {0}", Path))

            Msg_DeleteFileExistFailure = strBuilder.ToString

        End Get
    End Property

    ''' <summary>
    ''' Three lines, each ending in a line break: a heading, then the source path, then the target
    ''' path.
    ''' </summary>
    Private Shared ReadOnly Property Msg_FileMoveFailure(ByVal Src As String, ByVal Dst As String) As String
        Get
            Dim strBuilder As New StringBuilder

            strBuilder.AppendLine("File Move Failure")
            strBuilder.AppendLine(String.Format("Source Path = {0}", Src))
            strBuilder.AppendLine(String.Format("Target Path = {0}", Dst))
            Msg_FileMoveFailure = strBuilder.ToString

        End Get
    End Property

    Private Shared ReadOnly Property Msg_FileCopyFailure(ByVal Src As String, ByVal Dst As String) As String
        Get
            Dim strBuilder As New StringBuilder

            strBuilder.AppendLine("File Copy Failure")
            strBuilder.AppendLine(String.Format("Source Path = {0}", Src))
            strBuilder.AppendLine(String.Format("Target Path = {0}", Dst))

            Msg_FileCopyFailure = strBuilder.ToString

        End Get
    End Property

#End Region

#Region " Proccessing of file and folder "

    ''' <summary>
    ''' Change an attribute of a text file.
    ''' </summary>
    ''' <param name="path">File path</param>
    ''' <param name="IsReadOnly">If the purpose of a file is "ReadOnly", set "True". If they are not, set "False".</param>
    ''' <param name="Message">It is used because a message is set up when a file operation is failed.</param>
    ''' <returns>If succeed in an operation of file, this value is "True". If it was failed, this value is "False".</returns>
    Public Shared Function ChangeReadOnly(ByVal Path As String, ByVal IsReadOnly As Boolean, _
                                          Optional ByRef Message As String = Nothing) As Boolean

        ' A missing file returns False without touching any attributes.
        If IO.File.Exists(Path) = False Then
            Message = Msg_MoveFileExistFailure(Path)
            Return False

        Else

            Try
                Dim att As FileAttributes = IO.File.GetAttributes(Path)

                ' Only the ReadOnly bit is set or cleared; hidden, system and other bits are
                ' written back as they were read.
                If IsReadOnly Then
                    att = att Or FileAttributes.ReadOnly
                Else
                    att = att And Not FileAttributes.ReadOnly
                End If

                IO.File.SetAttributes(Path, att)

            Catch ex As Exception
                Message = ex.ToString
                Return False
            End Try
        End If

        Return True
    End Function

    ''' <summary>
    ''' Create a specified folder.
    ''' </summary>
    ''' <param name="Path">A path that you want to create here.</param>
    ''' <param name="Message">
    ''' If an exception is caught when a folder is created, the exception message will be set up here.
    ''' </param>
    ''' <returns>If a specified folder exists, this value is "True". Otherwise, this value is decided.</returns>
    ''' <remarks>If a specified folder exists before a folder is created, this function does nothing.</remarks>
    Public Shared Function CreateFolder(ByVal Path As String, _
                                         Optional ByRef Message As String = Nothing) As Boolean

        ' Path is taken as a file path, and only its parent folder is made. For example,
        ' C:\a\b\c.txt makes C:\a\b, and no folder named c.txt is created.
        Dim DirName As String = IO.Path.GetDirectoryName(Path)

        ' An existing folder, or a path with no folder part, returns True, and Message is left as it was.
        If String.IsNullOrEmpty(DirName) OrElse Directory.Exists(DirName) Then Return True

        Try
            Directory.CreateDirectory(DirName)

        Catch ex As Exception
            Message = ex.ToString
            Return False
        End Try

        Return True
    End Function

    ''' <summary>
    ''' Create a new empty file and a folder of the file.
    ''' </summary>
    ''' <param name="Dst">  File path.</param>
    ''' <param name="Message">You would get some message if you pass this parameter to this function.</param>
    ''' <returns>The result of file creation is shown up.</returns>
    ''' <remarks>If the file exists, this function does nothing, here.</remarks>
    Public Shared Function CreateFile(ByVal Dst As String, _
                                      Optional ByRef Message As String = Nothing) As Boolean

        ' An existing file is not truncated or touched, and True is returned.
        If IO.File.Exists(Dst) Then Return True
        ' The parent folder must exist before File.Create, or it throws
        ' DirectoryNotFoundException.
        If Not CreateFolder(Dst, Message) Then Return False

        Try
            ' The empty Using block closes the new stream at once, so the file is left with zero
            ' bytes and is not held open.
            Using f = IO.File.Create(Dst)

            End Using

        Catch ex As Exception
            Message = ex.ToString
            Return False
        End Try

        Return True
    End Function

    ''' <summary>
    ''' Move a file.
    ''' </summary>
    ''' <param name="Src">A path of source file.</param>
    ''' <param name="Dst">A path of target file.</param>
    ''' <param name="Message">If you want to get some message after move process finished, please pass exception message or something message.</param>
    ''' <returns>A starus of file move process is shown up on this parameter.</returns>
    ''' <remarks>A folder will be created if the path had a target folder that we want to move a file to.</remarks>
    Public Shared Function MoveFile(ByVal Src As String, ByVal Dst As String, _
                                    ByRef Message As String) As Boolean

        If IO.File.Exists(Src) = False Then
            Message = Msg_MoveFileExistFailure(Src)
            Return False

        ElseIf CreateFolder(Dst, Message) = False Then
            Return False

        Else

            Try
                ' File.Move throws if Dst already exists, so an existing target gives False and a
                ' message.
                IO.File.Move(Src, Dst)

            Catch ex As Exception
                Message = ex.ToString
                Return False
            End Try
        End If

        Return True
    End Function

    ''' <summary>
    ''' Copy a file.
    ''' </summary>
    ''' <param name="Src">A path of source file.</param>
    ''' <param name="Dst">A path of target file.</param>
    ''' <param name="Message">If you want to get some message after copy process finished, please pass exception message or something message.</param>
    ''' <returns>A starus of file copy process is shown up on this parameter.</returns>
    ''' <remarks>A folder will be created if the path had a target folder that we want to copy a file to.</remarks>
    Public Shared Function CopyFile(ByVal Src As String, ByVal Dst As String, _
                                    ByRef Message As String) As Boolean

        If IO.File.Exists(Src) = False Then
            Message = Msg_CopyFileExistFailure(Src)
            Return False

        ElseIf CreateFolder(Dst, Message) = False Then
            Return False

        Else

            Try
                ' Unlike MoveFile, an existing target file is overwritten here.
                IO.File.Copy(Src, Dst, True)

            Catch ex As Exception
                Message = ex.ToString
                Return False
            End Try
        End If

        Return True
    End Function

    ''' <summary>
    ''' A missing file still returns True, so callers can treat "already gone" as success, but
    ''' Message is still set.
    ''' </summary>
    Public Shared Function DeleteFile(ByVal Path As String, Optional ByRef Message As String = Nothing) As Boolean
        If IO.File.Exists(Path) = False Then
            Message = Msg_DeleteFileExistFailure(Path)
            Return True
        Else
            Try
                Dim attr As FileAttributes = IO.File.GetAttributes(Path)
                ' File.Delete throws on a read-only file, so the flag is cleared first.
                If (attr And FileAttributes.ReadOnly) = FileAttributes.ReadOnly Then
                    IO.File.SetAttributes(Path, attr And Not FileAttributes.ReadOnly)
                End If

                IO.File.Delete(Path)

            Catch ex As Exception
                Message = ex.ToString
                Return False
            End Try
        End If

        Return True
    End Function

    ''' <summary>
    ''' Open a file and folder.
    ''' </summary>
    ''' <param name="Path">An opening path.</param>
    ''' <remarks>And the program that will open a file or folder is decided by setting of Windows OS.</remarks>
    Public Shared Sub Open(ByVal Path As String)
        Try
            ' Any failure to start the associated program is swallowed, so the caller gets no sign
            ' that nothing opened.
            System.Diagnostics.Process.Start(Path)

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Write data with Appended type to a text file.
    ''' </summary>
    ''' <param name="Path">File path to write data</param>
    ''' <param name="WriteData">Data that you write</param>
    ''' <param name="Failure">When any exception occured, the message was set to this parameter.</param>
    ''' <returns>Results of writing to a file.</returns>
    Public Shared Function WriteAppendFile(ByVal Path As String, ByVal WriteData As String, _
                                           Optional ByRef Failure As String = Nothing) As Boolean
        Return WriteFile(Path, WriteData, True, Failure)
    End Function

    ''' <summary>
    ''' Write data with New type to a text file.
    ''' </summary>
    ''' <param name="Path">File path to write data</param>
    ''' <param name="WriteData">Data that you write</param>
    ''' <param name="Failure">When any exception occured, the message was set to this parameter.</param>
    ''' <returns>Results of writing to a file.</returns>
    Public Shared Function WriteNewFile(ByVal Path As String, ByVal WriteData As String, _
                                        Optional ByRef Failure As String = Nothing) As Boolean
        Return WriteFile(Path, WriteData, False, Failure)
    End Function

    Private Shared Function WriteFile(ByVal Path As String, ByVal WriteData As String, ByVal IsAppended As Boolean, _
                              Optional ByRef Failure As String = Nothing) As Boolean
        Try
            ' IsAppended True adds to the end of the file, and False replaces its contents; a
            ' missing file is created either way. Encoding.UTF8 writes a byte order mark only at
            ' the start of a new or empty file.
            Using sw As New StreamWriter(Path, IsAppended, Encoding.UTF8)
                sw.Write(WriteData)
                sw.Flush()
            End Using

            Return True

        Catch ex As Exception
            Failure = ex.ToString
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Data must be an existing list, because lines are appended to it and it is not cleared. If
    ''' reading fails partway, Data keeps the lines already added.
    ''' </summary>
    Public Shared Function ReadFileEachLine(ByVal Path As String, ByRef Data As List(Of String), _
                                 Optional ByRef Failure As String = Nothing) As Boolean
        Try
            ' A byte order mark in the file still picks the encoding, and UTF-8 is used when there
            ' is none.
            Using sr As New StreamReader(Path, Encoding.UTF8)
                ' Peek returns -1 at end of stream, so an empty file adds no lines.
                Do While sr.Peek >= 0
                    Data.Add(sr.ReadLine)
                Loop
            End Using

            Return True

        Catch ex As Exception
            Failure = ex.ToString
            Return False
        End Try
    End Function

    Public Shared Function ReadFileAll(ByVal Path As String, ByRef Data As String, _
                                 Optional ByRef Failure As String = Nothing) As Boolean
        Try
            Using sr As New StreamReader(Path, Encoding.UTF8)
                ' Data is only assigned when the whole read succeeds.
                Data = sr.ReadToEnd
            End Using

            Return True

        Catch ex As Exception
            Failure = ex.ToString
            Return False
        End Try
    End Function

#End Region

End Class
End Namespace
