Imports Selronex.Obvato.Common
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports System.Configuration

Namespace Common
''' <summary>
''' Shared Windows Forms display helpers: a settings-save check, a status strip color and
''' background, drawing an image with reduced opacity, progress bar updates, and key and mouse chord
''' tests.
''' </summary>
Public Class UI

#Region "Function"

    '********************************************
    'Function : Check Could Save Form Setting
    'Argument : SettingChangingEventArgs e
    'Return   : True / False
    '********************************************

    Public Shared Function CancelFormLocationSaving(ByVal frmObj As Form, _
                                                    ByVal e As SettingChangingEventArgs) As Boolean

        ' True only when the form is minimized or maximized and the setting being changed is
        ' FormLocation_ followed by the form name. For a maximized form named frmMain, changing
        ' "FormLocation_frmMain" gives True and any other setting gives False.
        Return frmObj.WindowState <> FormWindowState.Normal AndAlso _
                e.SettingName = String.Format("FormLocation_{0}", frmObj.Name)

    End Function

#End Region

#Region "StatusStrip"

    Public Shared ReadOnly Property Color_StatusStrip() As Color
        Get
            Return Color.FromArgb(236, 232, 232)
        End Get
    End Property

#End Region

    ''' <summary>
    ''' Returns a new bitmap sized to the strip, painted with a vertical gradient from (228,224,224)
    ''' at the top to (244,240,240) at the bottom. The caller owns the bitmap and must dispose it; a
    ''' strip of zero width or height makes the Bitmap constructor throw.
    ''' </summary>
    Public Shared Function Background_StatusStrip(ByVal stsObj As StatusStrip) As Image

        Dim tmpIMG As Image
        Dim bckColor As Color
        Dim snsColor As Color

        tmpIMG = New Bitmap(stsObj.Width, stsObj.Height)
        Using grpObj As Graphics = Graphics.FromImage(tmpIMG)

            bckColor = Color.FromArgb(228, 224, 224)
            snsColor = Color.FromArgb(244, 240, 240)
            Using ColorGradent As New LinearGradientBrush(grpObj.VisibleClipBounds, bckColor, snsColor, LinearGradientMode.Vertical)
                grpObj.FillRectangle(ColorGradent, grpObj.VisibleClipBounds)
            End Using
        End Using

        Background_StatusStrip = tmpIMG

    End Function

    Public Shared Function TransparentPic(ByVal Canvas As Bitmap, ByVal Src As Image, ByVal Ratio As Single) As Bitmap

        ' #Ref http://www.developerfusion.com/code/1501/transparent-graphics-in-c/

        Select Case Ratio
            ' Ratio is clamped to 0..1 before it is used as the alpha factor.
            Case Is > 1
                Ratio = 1
            Case Is < 0
                Ratio = 0
        End Select

        Using sGraphics As Graphics = Graphics.FromImage(Canvas)
            ' Create new ColorMatrix object 
            Dim cMatrix As ColorMatrix = New ColorMatrix()

            ' Change the opacity of the ColorMatrix 
            cMatrix.Matrix00 = 1.0F
            cMatrix.Matrix11 = 1.0F
            cMatrix.Matrix22 = 1.0F
            ' Matrix33 scales each pixel's alpha: Ratio 0.5 turns alpha 255 into about 128, and
            ' Ratio 0 makes the image invisible.
            cMatrix.Matrix33 = Ratio
            cMatrix.Matrix44 = 1.0F

            ' Create new ImageAttributes object 
            Using iAtt As ImageAttributes = New ImageAttributes()

                ' Add the ColorMatrix to the ImageAttributes 
                iAtt.SetColorMatrix(cMatrix)

                ' Draw image with effects and with transparency 
                sGraphics.DrawImage(Src, New Rectangle(New Point, Src.Size), 0, 0, Src.Width, Src.Height, GraphicsUnit.Pixel, iAtt)
            End Using
        End Using

        ' Canvas is drawn on in place and the same object is returned; Src is placed at the
        ' top-left at its own size.
        TransparentPic = Canvas

    End Function

    Public Shared Sub SetProgressValue(ByVal tspbObj As ToolStripProgressBar, _
                                        Optional ByVal Value As Integer = -1, _
                                        Optional ByVal Maximum As Integer = -1, _
                                        Optional ByVal VisibleControl As Boolean = True)

        With tspbObj

            ' -1 means "step by one" for Value and "keep the current maximum" for Maximum.
            If Value = -1 Then Value = tspbObj.Value + 1

            If Maximum <> -1 AndAlso .Maximum <> Maximum Then .Maximum = Maximum

            ' Setting a value above the target and then the target makes the bar paint at once,
            ' since a visual-styles bar animates increases but draws decreases immediately. At or
            ' beyond the maximum, Maximum is raised by one for that step and then set to Value;
            ' for example, Maximum 10 with Value 12 ends with both at 12.
            If Value >= .Maximum Then
                .Maximum = Value + 1
                .Value = Value + 1
                .Maximum = Value
                .Value = Value
            Else
                .Value = Value + 1
                .Value = Value
            End If

            If VisibleControl AndAlso .Visible = False Then
                .Visible = True
            End If

        End With

    End Sub

    Public Shared Function CheckCtrlShiftZ(ByVal e As KeyEventArgs) As Boolean

        Return e.Control AndAlso e.Shift AndAlso e.KeyCode = Keys.Z

    End Function

    Public Shared Function CheckCtrlShiftMouseLeft(ByVal e As MouseEventArgs) As Boolean

        ' Modifier state is read from Control.ModifierKeys at call time, because MouseEventArgs
        ' carries no key flags.
        Dim tmpKey As Keys = Control.ModifierKeys
        Return (tmpKey And Keys.Control) = Keys.Control AndAlso (tmpKey And Keys.Shift) = Keys.Shift _
                AndAlso e.Button = Windows.Forms.MouseButtons.Left

    End Function

End Class
End Namespace
