Option Strict On
Option Explicit On

Namespace My.Resources

    ''' <summary>
    ''' The library's images, read from Resources.resx.
    ''' </summary>
    <Global.Microsoft.VisualBasic.HideModuleName()> _
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If resourceMan Is Nothing Then
                    resourceMan = New Global.System.Resources.ResourceManager("Selronex.Obvato.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property SELRONEX_LOGO_CMYK() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("SELRONEX_LOGO_CMYK"), Global.System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
