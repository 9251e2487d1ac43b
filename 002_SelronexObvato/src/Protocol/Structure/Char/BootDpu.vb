Imports Selronex.Obvato.Protocol.ApplicationLayer

Namespace Protocol.Structure.Char

''' <summary>
''' Format de la trame de la commande Supervisor to Loader Boot (BootDpu）
''' </summary>
''' <remarks></remarks>
Public Class BootDpu
    Inherits Base


#Region "10.4.4 Command 017A5A - Switch contrôleur vers Loader Boot"

#End Region

#Region "コンストラクタ"
    ''' <summary>
    ''' Hériter
    ''' </summary>
    ''' <remarks></remarks>
    Sub New()

        'コマンド
        InitializeCommand("z")

    End Sub
#End Region

#Region "Publicメソッド"

    ''' <summary>
    ''' Extraction du BootAp
    ''' </summary>
    ''' <param name="BootAp">BootAp Structure</param>
    ''' <param name="s">Réponse</param>
    ''' <remarks></remarks>
    Public Overloads Sub [Set](ByVal BootAp As N9.SupervisorLoaderBoot, ByVal s As String)
        ' Nothing is parsed. The raw reply is stored in the ReadString of the given object, not of
        ' this instance.
        BootAp.ReadString = s
    End Sub

#End Region

End Class
End Namespace
