Imports System.Text


Namespace Common.File
''' <summary>
''' Static helpers around System.IO calls that report failure through a Boolean result and a ByRef
''' text, so exceptions do not reach the caller. The folder, file, read and write helpers catch
''' exceptions and store their full ToString text, while a missing source file gets a text from the
''' Msg_ properties below.
''' </summary>
Public Class Operation

#Region "String Constant"

    '' *****************************************
    '' *     Message
    '' *****************************************

    Private Shared ReadOnly Property Msg_MoveFileExistFailure(ByVal Path As String) As String
        Get
            ' Each Msg_ property builds a multi-line text: a fixed heading, then one "Path = ..."
            ' line, or a "Source Path" and a "Target Path" line, with every line ended by
            ' AppendLine's newline.
            Dim strData As New StringBuilder

            strData.AppendLine("Source File Does Not Exist In File Move Process.")
            strData.AppendLine(String.Format("Path = {0}", Path))

            Msg_MoveFileExistFailure = strData.ToString
        End Get
    End Property

    Private Shared ReadOnly Property Msg_CopyFileExistFailure(ByVal Path As String) As String
        Get
            Dim strData As New StringBuilder

            strData.AppendLine("Source File Does Not Exist In File Copy Process.")
            strData.AppendLine(String.Format("Path = {0}", Path))

            Msg_CopyFileExistFailure = strData.ToString
        End Get
    End Property

    Private Shared ReadOnly Property Msg_DeleteFileExistFailure(ByVal Path As String) As String
        Get
            Dim strData As New StringBuilder

            strData.AppendLine("Source File Does Not Exist In File Delete Process.")
            strData.AppendLine(String.Format("Path = {0}", Path))

            Msg_DeleteFileExistFailure = strData.ToString
        End Get
    End Property

    Private Shared ReadOnly Property Msg_FileMoveFailure(ByVal Src As String, ByVal Dst As String) As String
        Get
            Dim strData As New StringBuilder

            strData.AppendLine("File Move Failure")
            strData.AppendLine(String.Format("Source Path = {0}", Src))
            strData.AppendLine(String.Format("Target Path = {0}", Dst))

            Msg_FileMoveFailure = strData.ToString
        End Get
    End Property

    Private Shared ReadOnly Property Msg_FileCopyFailure(ByVal Src As String, ByVal Dst As String) As String
        Get
            Dim strData As New StringBuilder

            strData.AppendLine("File Copy Failure")
            strData.AppendLine(String.Format("Source Path = {0}", Src))
            strData.AppendLine(String.Format("Target Path = {0}", Dst))

            Msg_FileCopyFailure = strData.ToString
        End Get
    End Property

#End Region

#Region "Shared Function"

    ''' <summary>
    ''' Changes only the ReadOnly flag and writes the other attributes back unchanged. A missing
    ''' file, or any exception while reading or writing attributes, gives False with Message filled.
    ''' </summary>
    Public Shared Function ChangeReadOnly(ByVal Path As String, ByVal IsReadOnly As Boolean, _
                                           Optional ByRef Message As String = Nothing) As Boolean

        Dim isSucceeded As Boolean = True

        If System.IO.File.Exists(Path) = False Then
            ' Reuses the missing-source text that MoveFile also uses.
            Message = Msg_MoveFileExistFailure(Path)
            isSucceeded = False
            GoTo Finish
        End If

        Try
            Dim fileAttributes As IO.FileAttributes = System.IO.File.GetAttributes(Path)

            If IsReadOnly Then
                fileAttributes = fileAttributes Or IO.FileAttributes.ReadOnly
            Else
                ' Example: Archive plus ReadOnly (0x21) And Not ReadOnly (0x01) leaves 0x20, which
                ' is Archive only.
                fileAttributes = fileAttributes And (Not IO.FileAttributes.ReadOnly)
            End If

            System.IO.File.SetAttributes(Path, fileAttributes)
        Catch ex As Exception
            Message = ex.ToString
            isSucceeded = False
            GoTo Finish
        End Try

' Every path, success or failure, ends here so that this single assignment sets the result.
Finish:
        ChangeReadOnly = isSucceeded

    End Function

    ''' <summary>
    ''' Path is taken as a file path and only its parent directory is created, including any missing
    ''' levels above it. For example, "C:\data\out\log.txt" creates "C:\data\out", never a folder
    ''' named log.txt.
    ''' </summary>
    Public Shared Function CreateFolder(ByVal Path As String, _
                                        Optional ByRef Message As String = Nothing) As Boolean

        Dim strDir As String = IO.Path.GetDirectoryName(Path)

        ' A bare file name such as "log.txt", or a root path, has no parent directory; that counts
        ' as success with nothing to create.
        If String.IsNullOrEmpty(strDir) OrElse IO.Directory.Exists(strDir) = True Then
            CreateFolder = True
            GoTo Finish
        End If

        Try
            IO.Directory.CreateDirectory(strDir)
        Catch ex As Exception
            Message = ex.ToString
            CreateFolder = False
            GoTo Finish
        End Try

        CreateFolder = True

Finish:

    End Function

    ''' <summary>
    ''' An existing file is left untouched and reported as success; otherwise its parent folder is
    ''' made first and then an empty file is created.
    ''' </summary>
    Public Shared Function CreateFile(ByVal Dst As String, _
                                Optional ByRef Message As String = Nothing) As Boolean

        If System.IO.File.Exists(Dst) Then
            CreateFile = True
            GoTo Finish
        End If

        ' A folder failure returns at once, and Message already holds CreateFolder's exception
        ' text because the same ByRef variable is passed on.
        If CreateFolder(Dst, Message) = False Then Return False

        Try
            ' The Using block closes the new zero-length file right away, so no handle stays open
            ' on it.
            Using fs As IO.FileStream = IO.File.Create(Dst)

            End Using
        Catch ex As Exception
            Message = ex.ToString
            CreateFile = False
            GoTo Finish
        End Try

        CreateFile = True

Finish:

    End Function

    ''' <summary>
    ''' The order is source check, then destination folder, then File.Move. File.Move throws when
    ''' the destination file already exists, and that exception becomes False with its text in
    ''' Message.
    ''' </summary>
    Public Shared Function MoveFile(ByVal Src As String, ByVal Dst As String, _
                                    ByRef Message As String) As Boolean

        If System.IO.File.Exists(Src) = False Then
            Message = Msg_MoveFileExistFailure(Src)
            MoveFile = False
            GoTo Finish
        End If

        If CreateFolder(Dst, Message) = False Then Return False

        Try
            System.IO.File.Move(Src, Dst)
        Catch ex As Exception
            Message = ex.ToString
            MoveFile = False
            GoTo Finish
        End Try

        MoveFile = True

Finish:

    End Function

    ''' <summary>
    ''' Same steps as MoveFile, but File.Copy is called with overwrite True, so an existing
    ''' destination file is replaced.
    ''' </summary>
    Public Shared Function CopyFile(ByVal Src As String, ByVal Dst As String, _
                                    ByRef Message As String) As Boolean

        If System.IO.File.Exists(Src) = False Then
            Message = Msg_CopyFileExistFailure(Src)
            CopyFile = False
            GoTo Finish
        End If

        If CreateFolder(Dst, Message) = False Then Return False

        Try
            System.IO.File.Copy(Src, Dst, True)
        Catch ex As Exception
            Message = ex.ToString
            CopyFile = False
            GoTo Finish
        End Try

        CopyFile = True

Finish:

    End Function

    ''' <summary>
    ''' A missing file is treated as already deleted: the result is True, yet Message is still set.
    ''' A caller that checks Message instead of the result therefore sees text even on success.
    ''' </summary>
    Public Shared Function DeleteFile(ByVal Path As String, _
                                      Optional ByRef Message As String = Nothing) As Boolean

        If System.IO.File.Exists(Path) = False Then
            Message = Msg_DeleteFileExistFailure(Path)
            DeleteFile = True
            GoTo Finish
        End If

        Try

            Dim fileAttributes As IO.FileAttributes = System.IO.File.GetAttributes(Path)

            ' File.Delete refuses read-only files, so the flag is cleared first. If Delete then
            ' fails, the file stays on disk without its ReadOnly flag.
            If (fileAttributes And IO.FileAttributes.ReadOnly) = IO.FileAttributes.ReadOnly Then
                System.IO.File.SetAttributes(Path, (fileAttributes And Not IO.FileAttributes.ReadOnly))
            End If

            System.IO.File.Delete(Path)
        Catch ex As Exception
            Message = ex.ToString
            DeleteFile = False
            GoTo Finish
        End Try

        DeleteFile = True

Finish:

    End Function
#End Region

#Region "File Function"

    ''' <summary>
    ''' Hands the path to the shell so its associated program opens it. Any exception, such as a
    ''' missing file or no associated program, is swallowed and the caller gets no result.
    ''' </summary>
    Public Shared Sub Open(ByVal Path As String)

        Try
            System.Diagnostics.Process.Start(Path)
        Catch ex As Exception
        End Try


    End Sub

#Region "Write File Function"

    ''' <summary>
    ''' Appends to the end of an existing file, or creates the file when it is missing.
    ''' </summary>
    Public Shared Function WriteAppendFile(ByVal Path As String, ByVal WriteData As String, _
                                           Optional ByRef Failure As String = Nothing) As Boolean

        Return WriteFile(Path, WriteData, True, Failure)

    End Function

    ''' <summary>
    ''' Replaces any existing content, or creates the file when it is missing.
    ''' </summary>
    Public Shared Function WriteNewFile(ByVal Path As String, ByVal WriteData As String, _
                                        Optional ByRef Failure As String = Nothing) As Boolean

        Return WriteFile(Path, WriteData, False, Failure)

    End Function

    ''' <summary>
    ''' The parent folder is not created here, so a missing directory ends as False with the
    ''' exception text in Failure. Encoding.UTF8 writes a byte-order mark only at the start of a new
    ''' or empty file, not when appending after existing bytes.
    ''' </summary>
    Private Shared Function WriteFile(ByVal Path As String, ByVal WriteData As String, _
                                       ByVal IsAppended As Boolean, _
                                        Optional ByRef Failure As String = Nothing) As Boolean

        Try
            Using sWriter As New IO.StreamWriter(Path, IsAppended, System.Text.Encoding.UTF8)
                sWriter.Write(WriteData)
                sWriter.Flush()
            End Using
        Catch ex As Exception
            Failure = ex.ToString()
            WriteFile = False
            Exit Function
        End Try

        WriteFile = True

    End Function

#End Region

#Region "Read File Function"

    ''' <summary>
    ''' Lines are added to the caller's list without clearing it, so Data must already be a list. If
    ''' reading fails partway, the lines read before the error stay in it.
    ''' </summary>
    Public Shared Function ReadFileEachLine(ByVal Path As String, ByRef Data As List(Of String), _
                                            Optional ByRef Failure As String = Nothing) As Boolean

        Try
            Using sReader As New IO.StreamReader(Path, System.Text.Encoding.UTF8)
                ' Peek returns -1 at the end of the stream. An empty file adds no lines, and a
                ' final line ending does not add an extra empty entry.
                Do While sReader.Peek() >= 0
                    Data.Add(sReader.ReadLine())
                Loop
            End Using
        Catch ex As Exception
            Failure = ex.ToString()
            ReadFileEachLine = False
            Exit Function
        End Try

        ReadFileEachLine = True

    End Function

    ''' <summary>
    ''' Data keeps its previous value when opening or reading fails. UTF8 is only the fallback here,
    ''' since StreamReader follows a byte-order mark if the file has one.
    ''' </summary>
    Public Shared Function ReadFileAll(ByVal Path As String, ByRef Data As String, _
                                        Optional ByRef Failure As String = Nothing) As Boolean

        Try

            Using sReader As New IO.StreamReader(Path, Text.Encoding.UTF8)
                Data = sReader.ReadToEnd()
            End Using
        Catch ex As Exception
            Failure = ex.ToString()
            ReadFileAll = False
            Exit Function
        End Try

        ReadFileAll = True

    End Function

#End Region

#End Region

End Class
End Namespace
