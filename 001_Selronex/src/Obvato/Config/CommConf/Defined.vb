' Supplies the full path of the Last.config settings file.
Namespace Obvato.Config.CommConf
Friend Class Defined
    'Variables
    Private Const _FILE_LAST As String = "Last.config"

    'Properties
    Friend Shared ReadOnly Property PathTarget_Last() As String
        Get
            ' Path.Combine joins the product folder and file name with a separator where needed.
            Return System.IO.Path.Combine(Path.LocalUserAppDataCompanyObvatoProductFolder, Config.CommConf.Defined._FILE_LAST)
        End Get
    End Property
End Class
End Namespace
