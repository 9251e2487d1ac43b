' Supplies brand colours, gradient fills and a logo bitmap for drawing. CustomColor builds each
' Color from fixed RGB values, and some of its properties vary only the alpha, which is picked
' from the Alpha enums and held to an accepted set. Pattern uses CustomColor's reds and
' translucent DarkGreyBlue shades to paint a diagonal gradient over a caller's bitmap. Resource
' exposes the logo from the project resources.
Option Strict On
Option Explicit On

Imports Selronex.Obvato
Imports frmResp = Selronex.Obvato.My.Resources.Resources

Namespace Global.Selronex.Selronex.Identity.Visual
  ''' <summary>
  ''' Each property returns a freshly built Color value; nothing is cached or shared between calls.
  ''' </summary>
  Public Class CustomColor
    Public Shared ReadOnly Property SelronexRed() As Color
      Get
        Return Color.FromArgb(&HFF, 196, 38, 46)
      End Get
    End Property

    Public Shared ReadOnly Property DarkGreyBlue() As Color
      Get
        Return Color.FromArgb(&HFF, 45, 54, 58)
      End Get
    End Property

    Public Shared ReadOnly Property White() As Color
      Get
        Return Color.FromArgb(&HFF, &HFF, &HFF, &HFF)
      End Get
    End Property

    Public Shared ReadOnly Property Neutrals(Optional ByVal Alpha As AlphaNeutrals = AlphaNeutrals.P100) As Color
      Get
        ' The empty Case branch is the accept path. Any other value, such as a byte cast to
        ' AlphaNeutrals that matches no member, becomes P100, so CType(10, AlphaNeutrals) yields
        ' alpha 255.
        Select Case Alpha
          Case AlphaNeutrals.P020, AlphaNeutrals.P040, AlphaNeutrals.P060, AlphaNeutrals.P080 ' Only accept these alpha's
          Case Else
            Alpha = AlphaNeutrals.P100
        End Select

        ' Reusing DarkGreyBlue's RGB keeps Neutrals the same hue at every alpha; only the alpha
        ' channel changes.
        Dim Index As Color = DarkGreyBlue()
        Return Color.FromArgb(Alpha, Index.R, Index.G, Index.B)
      End Get
    End Property

    ''' <summary>
    ''' The default here is P080 (204), but an unlisted value falls back to P100 (255), not to the
    ''' default.
    ''' </summary>
    Public Shared ReadOnly Property Text(Optional ByVal Alpha As AlphaText = AlphaText.P080) As Color
      Get
        Select Case Alpha
          Case AlphaText.P080, AlphaText.P100 ' Only accept P080 or P100 alpha's
          Case Else
            Alpha = AlphaText.P100
        End Select
        Return Color.FromArgb(Alpha, 0, 0, 0)
      End Get
    End Property

    Public Shared ReadOnly Property Turquoise(Optional ByVal Alpha As AlphaBrights = AlphaBrights.P100) As Color
      Get
        ' Turquoise, Gold, Amethyst and Emerald share this guard: P020 to P080 pass through, and
        ' anything else becomes fully opaque.
        Select Case Alpha
          Case AlphaBrights.P020, AlphaBrights.P040, AlphaBrights.P060, AlphaBrights.P080 ' Only accept these alpha's
          Case Else
            Alpha = AlphaBrights.P100
        End Select
        Return Color.FromArgb(Alpha, &H0, &H91, &H9B)
      End Get
    End Property

    Public Shared ReadOnly Property Gold(Optional ByVal Alpha As AlphaBrights = AlphaBrights.P100) As Color
      Get
        Select Case Alpha
          Case AlphaBrights.P020, AlphaBrights.P040, AlphaBrights.P060, AlphaBrights.P080 ' Only accept these alpha's
          Case Else
            Alpha = AlphaBrights.P100
        End Select
        Return Color.FromArgb(Alpha, &HF2, &HB0, &H1E)
      End Get
    End Property

    Public Shared ReadOnly Property Amethyst(Optional ByVal Alpha As AlphaBrights = AlphaBrights.P100) As Color
      Get
        Select Case Alpha
          Case AlphaBrights.P020, AlphaBrights.P040, AlphaBrights.P060, AlphaBrights.P080 ' Only accept these alpha's
          Case Else
            Alpha = AlphaBrights.P100
        End Select
        Return Color.FromArgb(Alpha, &H51, &H18, &H66)
      End Get
    End Property

    Public Shared ReadOnly Property Emerald(Optional ByVal Alpha As AlphaBrights = AlphaBrights.P100) As Color
      Get
        Select Case Alpha
          Case AlphaBrights.P020, AlphaBrights.P040, AlphaBrights.P060, AlphaBrights.P080 ' Only accept these alpha's
          Case Else
            Alpha = AlphaBrights.P100
        End Select
        Return Color.FromArgb(Alpha, &H29, &H9D, &H37)
      End Get
    End Property

    ' Supplemental Colors
    Public Shared ReadOnly Property BrightRed() As Color
      Get
        Return Color.FromArgb(&HFF, 210, 39, 52)
      End Get
    End Property

    Public Shared ReadOnly Property DarkRed() As Color
      Get
        Return Color.FromArgb(&HFF, 135, 10, 32)
      End Get
    End Property

    ''' <summary>
    ''' Unlike Neutrals, no guard is applied here. The byte behind any AlphaMetallics value goes
    ''' straight to FromArgb, so P000 gives a fully transparent colour.
    ''' </summary>
    Public Shared ReadOnly Property Metallics(ByVal Alpha As AlphaMetallics) As Color
      Get
        Dim Index As Color = DarkGreyBlue()
        Return Color.FromArgb(Alpha, Index.R, Index.G, Index.B)
      End Get
    End Property
  End Class

  ''' <summary>
  ''' Each property paints over the whole visible area of the caller's bitmap and returns that same
  ''' instance. The input is therefore changed in place, and the caller keeps ownership of it.
  ''' Graphics.FromImage throws for indexed-pixel bitmaps.
  ''' </summary>
  Public Class Pattern
    Public Shared ReadOnly Property RadiatingRed(ByVal Canvas As Bitmap) As Bitmap
      Get
        ' The Using blocks release the Graphics and the brush before Canvas is returned.
        Using g As Graphics = Graphics.FromImage(Canvas)
          ' BackwardDiagonal runs from the upper-right corner to the lower-left, so DarkRed starts
          ' at the upper right and BrightRed ends at the lower left.
          Using b As New Drawing2D.LinearGradientBrush(g.VisibleClipBounds, CustomColor.DarkRed, CustomColor.BrightRed, Drawing2D.LinearGradientMode.BackwardDiagonal)
            b.GammaCorrection = True
            g.FillRectangle(b, g.VisibleClipBounds)
          End Using
        End Using
        Return Canvas
      End Get
    End Property


    Public Shared ReadOnly Property Silver(ByVal Canvas As Bitmap) As Bitmap
      Get
        Using g As Graphics = Graphics.FromImage(Canvas)
          ' Both ends of this gradient are translucent. FillRectangle blends them with the default
          ' SourceOver compositing, so existing bitmap content shows through rather than being
          ' replaced.
          Using b As New Drawing2D.LinearGradientBrush(g.VisibleClipBounds, CustomColor.Metallics(AlphaMetallics.P020), CustomColor.Metallics(AlphaMetallics.P000), Drawing2D.LinearGradientMode.BackwardDiagonal)
            b.GammaCorrection = True
            g.FillRectangle(b, g.VisibleClipBounds)
          End Using
        End Using
        Return Canvas
      End Get
    End Property

    Public Shared ReadOnly Property Aluminium(ByVal Canvas As Bitmap) As Bitmap
      Get
        Using g As Graphics = Graphics.FromImage(Canvas)
          ' Aluminium and Mercury repeat Silver one 20% alpha step higher each: 40% to 20%, and
          ' 60% to 40%.
          Using b As New Drawing2D.LinearGradientBrush(g.VisibleClipBounds, CustomColor.Metallics(AlphaMetallics.P040), CustomColor.Metallics(AlphaMetallics.P020), Drawing2D.LinearGradientMode.BackwardDiagonal)
            b.GammaCorrection = True
            g.FillRectangle(b, g.VisibleClipBounds)
          End Using
        End Using
        Return Canvas
      End Get
    End Property

    Public Shared ReadOnly Property Mercury(ByVal Canvas As Bitmap) As Bitmap
      Get
        Using g As Graphics = Graphics.FromImage(Canvas)
          Using b As New Drawing2D.LinearGradientBrush(g.VisibleClipBounds, CustomColor.Metallics(AlphaMetallics.P060), CustomColor.Metallics(AlphaMetallics.P040), Drawing2D.LinearGradientMode.BackwardDiagonal)
            b.GammaCorrection = True
            g.FillRectangle(b, g.VisibleClipBounds)
          End Using
        End Using
        Return Canvas
      End Get
    End Property
  End Class

  Public Class Resource
    Public Shared ReadOnly Property Logo() As Bitmap
      Get
        ' Returns the logo bitmap through the frmResp alias for the project's generated resources.
        Return frmResp.SELRONEX_LOGO_CMYK
      End Get
    End Property
  End Class
End Namespace
