' Builds the locations of the configuration files: one path-settings file and three
' transfer-settings files for the SPV, motor and ambient targets. All four sit in a Config
' subfolder of Config.Path.LocalUserAppDataCompanyObvatoProductFolder. Each property combines the
' path again on every read, so it follows that base folder if it changes.
Imports System.IO

Namespace Sw
Public Class Defined

#Region "Manage File"
    Private Const _DIR_CONFIG As String = "Config"

    Private Const _FILE_SW_PATH As String = "ObvatoSwPath.config"

    ''' <summary> SPV File </summary>
    Private Const _FILE_SW_TRANS_SPV As String = "ObvatoSwTransSpv.config"

    ''' <summary> Motor File </summary>
    Private Const _FILE_SW_TRANS_MTR As String = "ObvatoSwTransMtr.config"

    ''' <summary> Ambient File </summary>
    Private Const _FILE_SW_TRANS_AMB As String = "ObvatoSwTransAmb.config"

    Public Shared ReadOnly Property PathConfigFolder As String
        Get
            ' Path.Combine adds the directory separator, so the base folder may end with or
            ' without one.
            Return Path.Combine(Config.Path.LocalUserAppDataCompanyObvatoProductFolder, _DIR_CONFIG)
        End Get

    End Property

    Public Shared ReadOnly Property PathFile As String
        Get
            Return Path.Combine(PathConfigFolder, _FILE_SW_PATH)
        End Get
    End Property

    Public Shared ReadOnly Property PathTransSv As String
        Get
            Return Path.Combine(PathConfigFolder, _FILE_SW_TRANS_SPV)
        End Get
    End Property

    Public Shared ReadOnly Property PathTransMd As String
        Get
            Return Path.Combine(PathConfigFolder, _FILE_SW_TRANS_MTR)
        End Get
    End Property

    Public Shared ReadOnly Property PathTransAmb As String
        Get
            Return Path.Combine(PathConfigFolder, _FILE_SW_TRANS_AMB)
        End Get
    End Property
#End Region

End Class

End Namespace
