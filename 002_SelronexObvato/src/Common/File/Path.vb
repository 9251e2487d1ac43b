Imports System.IO
Imports System.Windows.Forms

Namespace Common.File
''' <summary>
''' Read-only folder paths for the running program, plus a helper that checks for a folder and can
''' create it.
''' </summary>
Public Class Path
#Region "StringConst"

    Private Const _DIR_CONFIG As String = "Config"

#End Region

#Region "Property"

    Public Shared ReadOnly Property Application() As String
        Get
            Return System.Windows.Forms.Application.StartupPath
        End Get
    End Property

    ''' <summary>
    ''' CommonAppDataPath ends in company, product and version folders, and Windows Forms creates
    ''' that folder when it is missing.
    ''' </summary>
    Public Shared ReadOnly Property ApplicationData() As String
        Get
            Return System.Windows.Forms.Application.CommonAppDataPath
        End Get
    End Property

    Public Shared ReadOnly Property MyDocument() As String
        Get
            Return Environment.GetFolderPath(Environment.SpecialFolder.Personal)
        End Get
    End Property

    Public Shared ReadOnly Property MyDocumentCompanyApplication() As String
        Get
            Return System.IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.Personal), _
                                           System.IO.Path.Combine(System.Windows.Forms.Application.CompanyName, System.Windows.Forms.Application.ProductName))
        End Get
    End Property

    ''' <summary>
    ''' Drops the version folder from CommonAppDataPath, so this path is the same for every version
    ''' of the program. The CommonAppDataPath call still creates the versioned folder.
    ''' </summary>
    Public Shared ReadOnly Property PathAppDataFolderWithoutVersion() As String
        Get
            Return Directory.GetParent(System.Windows.Forms.Application.CommonAppDataPath).ToString
        End Get
    End Property

    Public Shared ReadOnly Property PathConfigFolder() As String
        Get
            ' Only builds the Config path; the folder itself is not created here.
            Return System.IO.Path.Combine(PathAppDataFolderWithoutVersion, _DIR_CONFIG)
        End Get
    End Property

#End Region

    ''' <summary>
    ''' Returns True if the folder exists or was just created. With Created False, a missing folder
    ''' gives False without touching the disk; CreateDirectory also makes any missing parent levels.
    ''' </summary>
    Public Shared Function CheckFolderExist(ByVal Path As String, ByVal Created As Boolean, _
                                             Optional ByVal Message As String = Nothing) As Boolean

        If Directory.Exists(Path) Then Return True

        If Created = False Then Return False

        Try
            Directory.CreateDirectory(Path)
        Catch ex As Exception
            Message = String.Format(Common.Message.FolderCreateFailure, Path)
            Return False
        End Try

        Return True

    End Function

End Class
End Namespace
