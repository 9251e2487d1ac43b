Imports System.Text

Namespace Common
''' <summary>
''' Fixed user-facing texts exposed as shared read-only properties. Each getter returns the same
''' literal every time, and the two multi-line properties are String.Format templates.
''' </summary>
Public Class Message

#Region "String Constant"

#Region "Message List"

    ''' <summary>
    ''' The outer error and status texts end in "!" or "...", except Unavailable and LcdCommFail,
    ''' which have no closing mark.
    ''' </summary>
    Public Shared ReadOnly Property NoCommunication() As String
        Get
            Return "No Communication!"
        End Get
    End Property

    Public Shared ReadOnly Property CommunicationFailure() As String
        Get
            Return "Communication Failure!"
        End Get
    End Property

    ''' <summary>
    ''' A shorter wording of the CommunicationFailure text.
    ''' </summary>
    Public Shared ReadOnly Property LcdCommFail() As String
        Get
            Return "Comm. Fail"
        End Get
    End Property

    Public Shared ReadOnly Property InitializationFailure() As String
        Get
            Return "Initialization Failure!"
        End Get
    End Property

    Public Shared ReadOnly Property InvalidOperation() As String
        Get
            Return "Invalid Operation!"
        End Get
    End Property

    Public Shared ReadOnly Property InvalidFile() As String
        Get
            Return "Invalid File!"
        End Get
    End Property

    Public Shared ReadOnly Property InvalidData() As String
        Get
            Return "Invalid Data!"
        End Get
    End Property

    Public Shared ReadOnly Property InvalidAddressFormat() As String
        Get
            Return "Invalid Address Format!"
        End Get
    End Property

    Public Shared ReadOnly Property InvalidDataFormat() As String
        Get
            Return "Invalid Data Format!"
        End Get
    End Property

    Public Shared ReadOnly Property UnsupportedModel() As String
        Get
            Return "Unsupported Model!"
        End Get
    End Property

    Public Shared ReadOnly Property Unavailable() As String
        Get
            Return "Unavailable"
        End Get
    End Property

    ''' <summary>
    ''' The NowWaiting, NowInitializing, NowLinking, NowLoading and InProgress texts end in an
    ''' ellipsis, while Done ends with "!".
    ''' </summary>
    Public Shared ReadOnly Property NowWaiting() As String
        Get
            Return "Now Waiting..."
        End Get
    End Property

    Public Shared ReadOnly Property NowInitializing() As String
        Get
            Return "Now Initializing..."
        End Get
    End Property

    Public Shared ReadOnly Property NowLinking() As String
        Get
            Return "Now Linking..."
        End Get
    End Property

    Public Shared ReadOnly Property NowLoading() As String
        Get
            Return "Now Loading..."
        End Get
    End Property

    Public Shared ReadOnly Property InProgress() As String
        Get
            Return "In Progress..."
        End Get
    End Property

    Public Shared ReadOnly Property Done() As String
        Get
            Return "Done!"
        End Get
    End Property

    ''' <summary>
    ''' Template with one placeholder: {0} takes the folder path, as Path.CheckFolderExist uses it.
    ''' The text ends with a newline after the path line.
    ''' </summary>
    Public Shared ReadOnly Property FolderCreateFailure() As String
        Get
            Dim strMsg As New StringBuilder

            strMsg.AppendLine("Folder cannot create.")
            strMsg.AppendLine()
            strMsg.AppendLine("Path = {0}")

            Return strMsg.ToString
        End Get
    End Property

    ''' <summary>
    ''' Template with two placeholders: {0} for the path, and {1} on its own line after a blank one
    ''' for the failure detail. String.Format must get both arguments or it throws FormatException.
    ''' </summary>
    Public Shared ReadOnly Property FileSaveFailure() As String
        Get
            Dim strMsg As New StringBuilder

            strMsg.AppendLine("File save failure.")
            strMsg.AppendLine()
            strMsg.AppendLine("Path = {0}")
            strMsg.AppendLine()
            strMsg.AppendLine("{1}")

            Return strMsg.ToString
        End Get
    End Property

#End Region

#Region "Class c"

    ''' <summary>
    ''' A second set of texts under shorter or constant-style names. InvalidAddressFormat,
    ''' InvalidDataFormat and the INFO_ texts match outer properties word for word, and
    ''' ERR_INVALID_DATA matches InvalidData.
    ''' </summary>
    Public Class c

        Public Shared ReadOnly Property ERR_INVALID_DATA() As String
            Get
                Return "Invalid Data!"
            End Get
        End Property

        Public Shared ReadOnly Property InvalidAddressFormat() As String
            Get
                Return "Invalid Address Format!"
            End Get
        End Property

        Public Shared ReadOnly Property InvalidDataFormat() As String
            Get
                Return "Invalid Data Format!"
            End Get
        End Property

        Public Shared ReadOnly Property ERR_INVALID() As String
            Get
                ' This text has no counterpart among the outer properties.
                Return "Invalid Function."
            End Get
        End Property

        Public Shared ReadOnly Property ERR_INVALID_OP() As String
            Get
                ' Ends with a period, unlike the outer InvalidOperation, which ends with "!".
                Return "Invalid Operation."
            End Get
        End Property

        Public Shared ReadOnly Property INFO_LOADING() As String
            Get
                Return "Now Loading..."
            End Get
        End Property

        Public Shared ReadOnly Property INFO_WAITING() As String
            Get
                Return "Now Waiting..."
            End Get
        End Property

        Public Shared ReadOnly Property INFO_IN_PROG() As String
            Get
                Return "In Progress..."
            End Get
        End Property

    End Class

#End Region

#End Region

End Class
End Namespace
