''' <summary>
''' About dialog whose DialogResult carries the mode unlocked by a hidden code: No by default, Yes
''' after code "d", Retry after code "s".
''' </summary>
Public Class frm89CommConfAbout

    'Variable
    Dim _DialogMode As DialogResult

    Private Sub frm89CfAbout_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Purpose: Initialize form object.
        'Input:   None.
        'Output:  None.
        'Date:    29/10/2012
        Initialize()
    End Sub

    Private Sub frm89CommConfAbout_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        'Purpose: Set dialog mode and update dialog object.
        'Input:   None.
        'Output:  Set dialog mode.
        'Date:    29/10/2012
        SetDialogMode(e)
    End Sub

    Private Sub frm89CfAbout_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' The form disposes itself on close, so callers must take the mode from the ShowDialog
        ' return value and must not reopen this instance.
        Dispose()
    End Sub

    Private Sub picLogo_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles picLogo.DoubleClick
        'Purpose: Set dialog mode and update dialog object.
        'Input:   None.
        'Output:  Set dialog mode.
        'Date:    29/10/2012
        SetDialogMode()
    End Sub

    Private Sub lblWebAddr_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblWebAddress.Click
        Process.Start(Global.Selronex.Selronex.Identity.Web.UniformResourceLocator)
    End Sub

    Private Sub lblWebAddr_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblWebAddress.MouseEnter
        Cursor = Cursors.Hand
    End Sub

    Private Sub lblWebAddr_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblWebAddress.MouseLeave
        Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' OK, Enter and Esc all return the unlocked mode rather than OK or Cancel.
    ''' </summary>
    Private Sub btnQuit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnQuit.Click
        'Purpose: Press quit button to close form.
        'Input:   None.
        'Output:  Set dialog result.
        'Date:    29/10/2012
        DialogResult = _DialogMode
        Close()
    End Sub

    ''' <summary>
    ''' The mode is reset to No on every load, so an unlock never carries over to the next showing.
    ''' </summary>
    Private Sub Initialize()
        'Purpose: Initialize form object.
        'Input:   None.
        'Output:  None.
        'Date:    29/10/2012

        '<VARIABLE INITIALIZATION>
        _DialogMode = Windows.Forms.DialogResult.No

        '<INITIALIZE OBJECTS>
        InitializeObject()
    End Sub

    ''' <summary>
    ''' Rebuilds the layout in code over the designer values. Each position is computed from
    ''' controls placed before it, so the order of these blocks matters.
    ''' </summary>
    Private Sub InitializeObject()
        'Purpose: Initialize objects.
        'Input:   None.
        'Output:  None.
        'Date:    29/10/2012

        '<SET FORM BORDER STYLE / GEOMETRY>
        Hide()
        ' Kept hidden while the controls are rearranged.
        FormBorderStyle = Windows.Forms.FormBorderStyle.FixedDialog
        StartPosition = FormStartPosition.CenterParent

        '<SET FORM SIZE / TEXT>
        Size = New System.Drawing.Size(500, 450)

        '<SET FORM KEY INPUT>
        AcceptButton = btnQuit
        ' Esc maps to the same button, so it also returns the current mode instead of Cancel.
        CancelButton = btnQuit

        '<SET FORM FONT / COLOR>
        Font = New Font("Arial", 9)
        ' Lets the form's KeyDown see Ctrl+Shift+Z even while the button has focus.
        KeyPreview = True
        MaximizeBox = False
        ' Uses the 500 x 450 size set just above.
        MaximizedBounds = New Drawing.Rectangle(0, 0, Width, Height)
        MinimizeBox = False
        Text = "About"

        '<SET FORM BACKGROUND>
        BackgroundImage = My.Resources.AboutBackground

        '<SET BUTTON OBJECTS PROPERTIES / LOCATION>
        With btnQuit
            .Parent = Me
            .Size = New Size(75, 30)
            .BackColor = Global.Selronex.Selronex.Identity.Visual.CustomColor.White
            .TabStop = False
            .Text = String.Concat("&", "OK")
            ' Parent.Height includes the caption, so the caption is subtracted to keep the button
            ' inside the client area. With a 23-pixel caption, x = 500 - 75 - 15 = 410 and y = 450
            ' - 23 - 30 - 15 = 382.
            .Location = New System.Drawing.Point(.Parent.Width - .Width - 15, _
                                                 .Parent.Height - SystemInformation.CaptionHeight - .Height - 15)
        End With

        '<SET PANEL OBJECTS PROPERTIES / LOCATION>
        With pnlFront
            .ForeColor = Global.Selronex.Selronex.Identity.Visual.CustomColor.White
            .Parent = Me
            .BringToFront()
            .Location = New System.Drawing.Point(250, 0)
            ' Stretches to the right edge: 500 - 250 = 250 wide.
            .Size = New System.Drawing.Size(Me.Width - .Left, 135)
            .BackColor = Color.Transparent
        End With

        '<SET pictureBox OBJECTS PROPERTIES>
        With picLogo
            .Parent = pnlFront
            .BackgroundImage = Global.Selronex.Selronex.Identity.Visual.Resource.Logo
            ' Keeps the logo's aspect ratio at 150 wide; a 300 x 78 image gives a height of 39.
            .Size = New System.Drawing.Size(150, CInt(.BackgroundImage.Height / .BackgroundImage.Width * 150))
            .BackgroundImageLayout = ImageLayout.Stretch
            .Location = New System.Drawing.Point(0, .Parent.Height - .Height)
            ' The logo stays hidden, but its size still sets the width of pnlBack and the top of
            ' lblProduct.
            .Hide()
        End With

        '<SET LABEL OBJECTS PROPERTIES / TEXT / LOCATION>
        With lblWebAddress
            .Parent = pnlFront
            .BackColor = Color.Transparent
            .Text = Global.Selronex.Selronex.Identity.Web.Address
            ' Text must be set first, since the auto-sized width decides how far from the right
            ' edge the label sits.
            .Location = New System.Drawing.Point(.Parent.Width - .Width - 70, 10)
            .Hide()
        End With

        '<SET PANEL OBJECTS PROPERTIES / LOCATION / SIZE>
        With pnlBack
            .Parent = Me
            .ForeColor = Global.Selronex.Selronex.Identity.Visual.CustomColor.White
            .Location = New System.Drawing.Point(10, 50)
            ' The width ends at the logo's right edge: 250 + 0 + 150 = 400.
            .Size = New System.Drawing.Size(pnlFront.Left + picLogo.Left + picLogo.Width, _
                                            .Parent.Height - SystemInformation.CaptionHeight - .Top)
            .BackColor = Color.Transparent
        End With

        '<SET LABEL OBJECTS PROPERTIES / TEXT / LOCATION / AUTOSIZE>
        With lblProduct
            .Parent = pnlBack
            .BackColor = Color.Transparent
            .Font = Obvato.UI.Base.Font(FontStyle.Bold, 16)
            .ForeColor = Global.Selronex.Selronex.Identity.Visual.CustomColor.White
            ' With a 39-pixel logo this is 39 * 2 + 40 = 118.
            .Location = New System.Drawing.Point(10, picLogo.Height * 2 + 40)
            .Text = "nEXT M Communication Configurator"
            .AutoSize = False
            .Height = 60
            .Width = 380
        End With

        With lblProduct2
            .Parent = pnlBack
            .BackColor = Color.Transparent
            .Font = Obvato.UI.Base.Font(FontStyle.Bold, 14)
            .ForeColor = Global.Selronex.Selronex.Identity.Visual.CustomColor.White
            ' Each label sits 10 pixels below the one before it, so it must be placed after that
            ' label's text and font are set.
            .Location = New System.Drawing.Point(lblProduct.Left, _
                                                 lblProduct.Top + lblProduct.Height + 10)
            .Text = "for turbomolecular vacuum pumps"
        End With

        With lblVersion
            .Parent = pnlBack
            .BackColor = Color.Transparent
            .Font = Obvato.UI.Base.Font(FontStyle.Bold, 9)
            .ForeColor = Global.Selronex.Selronex.Identity.Visual.CustomColor.White
            .Location = New System.Drawing.Point(lblProduct.Left, _
                                                 lblProduct2.Top + lblProduct2.Height + 10)
            .Text = Obvato.Common.Application.Version(False, "Version")
        End With

        With lblCopyrights
            .Parent = pnlBack
            .BackColor = Color.Transparent
            .Font = Obvato.UI.Base.Font(FontStyle.Regular, 6)
            .ForeColor = Global.Selronex.Selronex.Identity.Visual.CustomColor.White
            .Location = New System.Drawing.Point(lblVersion.Left, _
                                                 lblVersion.Top + lblVersion.Height + 10)
            .Text = Global.Selronex.Selronex.Identity.Legal.CopyrightStatement(2024)
        End With

        With lblWarning
            .Parent = pnlBack
            ' AutoSize is switched off before the size is given, so the warning wraps inside a
            ' fixed 355 x 85 box.
            .AutoSize = False
            .Font = Obvato.UI.Base.Font(FontStyle.Regular, 6)
            .BackColor = Color.Transparent
            .ForeColor = Global.Selronex.Selronex.Identity.Visual.CustomColor.White
            .Size = New System.Drawing.Size(355, 85)
            .Text = Global.Selronex.Selronex.Identity.Legal.Warning
            .Location = New System.Drawing.Point(lblCopyrights.Left, _
                                                 lblCopyrights.Top + lblCopyrights.Height + 10)
        End With

        ' The panels overlap, so pnlFront and the logo are raised last to stay above pnlBack.
        pnlFront.BringToFront()
        picLogo.BringToFront()
    End Sub

    ''' <summary>
    ''' Double-click path: it resets to No first, so double-clicking without Ctrl+Shift locks the
    ''' dialog again.
    ''' </summary>
    Private Sub SetDialogMode()
        'Purpose: Set dialog mode and update dialog object.
        'Input:   None.
        'Output:  Set dialog mode.
        'Date:    29/10/2012

        '<VARIABLE INITIALIZATION>
        _DialogMode = Windows.Forms.DialogResult.No

        '<CHECK IF PUSH CTRL+SHIFT>
        If Obvato.UI.Operation.CtrlShiftKeyDown(True) Then _DialogMode = InputCode()

        '<UPDATE DIALOG OBJECT>
        UpdateDialog(_DialogMode)
    End Sub

    ''' <summary>
    ''' Key path: unlike the double-click path it does not reset, so other keys leave the current
    ''' mode as it is.
    ''' </summary>
    Private Sub SetDialogMode(ByVal e As KeyEventArgs)
        'Purpose: Set dialog mode and update dialog object.
        'Input:   e - Key event arguments.
        'Output:  Set dialog mode.
        'Date:    29/10/2012

        '<CHECK IF PUSH CTRL+SHIFT>
        If Obvato.UI.Operation.CtrlShiftZKeyDown(e, True) Then _DialogMode = InputCode()

        '<UPDATE DIALOG OBJECT>
        UpdateDialog(_DialogMode)
    End Sub

    ''' <summary>
    ''' Codes are matched ignoring case; an empty entry or Cancel on the input box gives No.
    ''' </summary>
    Private Function InputCode() As DialogResult
        'Purpose: Input verification code.
        'Input:   None.
        'Output:  Set dialog mode.
        'Date:    29/10/2012

        '<VARIABLE INITIALIZATION>
        Dim Code As String = InputBox(String.Empty, Windows.Forms.Application.ProductName)

        '<INPUT CODE>
        Select Case True
            Case Code.ToLower = "d" : Return Windows.Forms.DialogResult.Yes
            Case Code.ToLower = "s" : Return Windows.Forms.DialogResult.Retry
            Case Else : Return Windows.Forms.DialogResult.No
        End Select
    End Function

    Private Sub UpdateDialog(ByVal Mode As Windows.Forms.DialogResult)
        'Purpose: Update dialog object.
        'Input:   Mode - Current dialog mode.
        'Output:  Update Dialog object.
        'Date:    29/10/2012

        '<CHECK DIALOG MODE>
        Select Case Mode
            ' Retry masks the version number and drops the OK mnemonic.
            Case Windows.Forms.DialogResult.Retry
                lblVersion.Text = "Version *.*"
                btnQuit.Text = "OK"
            Case Windows.Forms.DialogResult.Yes
                ' Yes shows the version with its details; every other mode shows the short form.
                lblVersion.Text = Obvato.Common.Application.Version(True, "Version")
                btnQuit.Text = "&OK"
            Case Else
                lblVersion.Text = Obvato.Common.Application.Version(False, "Version")
                btnQuit.Text = "&OK"
        End Select
    End Sub

    Private Sub pnlBack_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles pnlBack.Paint

    End Sub
End Class
