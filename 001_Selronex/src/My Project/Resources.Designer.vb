Option Strict On
Option Explicit On

Namespace My.Resources

    ''' <summary>
    ''' The program's icon and About background, read from Resources.resx.
    ''' </summary>
    <Global.Microsoft.VisualBasic.HideModuleName()> _
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If resourceMan Is Nothing Then
                    resourceMan = New Global.System.Resources.ResourceManager("Selronex.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property SelronexPanelIcon() As Global.System.Drawing.Icon
            Get
                Return CType(ResourceManager.GetObject("SelronexPanelIcon"), Global.System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property AboutBackground() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("AboutBackground"), Global.System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
