<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm89CommConfAbout
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frm89CommConfAbout))
        Me.lblWarning = New System.Windows.Forms.Label()
        Me.btnQuit = New System.Windows.Forms.Button()
        Me.lblCopyrights = New System.Windows.Forms.Label()
        Me.lblVersion = New System.Windows.Forms.Label()
        Me.lblProduct = New System.Windows.Forms.Label()
        Me.pnlFront = New System.Windows.Forms.Panel()
        Me.picLogo = New System.Windows.Forms.PictureBox()
        Me.lblWebAddress = New System.Windows.Forms.Label()
        Me.pnlBack = New System.Windows.Forms.Panel()
        Me.lblProduct2 = New System.Windows.Forms.Label()
        Me.pnlFront.SuspendLayout()
        CType(Me.picLogo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlBack.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblWarning
        '
        Me.lblWarning.Location = New System.Drawing.Point(10, 237)
        Me.lblWarning.Name = "lblWarning"
        Me.lblWarning.Size = New System.Drawing.Size(365, 85)
        Me.lblWarning.TabIndex = 3
        Me.lblWarning.Text = resources.GetString("lblWarning.Text")
        '
        'btnQuit
        '
        Me.btnQuit.Location = New System.Drawing.Point(410, 383)
        Me.btnQuit.Name = "btnQuit"
        Me.btnQuit.Size = New System.Drawing.Size(75, 30)
        Me.btnQuit.TabIndex = 0
        Me.btnQuit.Text = "OK"
        Me.btnQuit.UseVisualStyleBackColor = True
        '
        'lblCopyrights
        '
        Me.lblCopyrights.AutoSize = True
        Me.lblCopyrights.Location = New System.Drawing.Point(10, 143)
        Me.lblCopyrights.Name = "lblCopyrights"
        Me.lblCopyrights.Size = New System.Drawing.Size(132, 15)
        Me.lblCopyrights.TabIndex = 2
        Me.lblCopyrights.Text = "Copyright && Trademark"
        '
        'lblVersion
        '
        Me.lblVersion.AutoSize = True
        Me.lblVersion.Location = New System.Drawing.Point(10, 118)
        Me.lblVersion.Name = "lblVersion"
        Me.lblVersion.Size = New System.Drawing.Size(45, 15)
        Me.lblVersion.TabIndex = 1
        Me.lblVersion.Text = "Version"
        '
        'lblProduct
        '
        Me.lblProduct.AutoSize = True
        Me.lblProduct.Location = New System.Drawing.Point(10, 78)
        Me.lblProduct.Name = "lblProduct"
        Me.lblProduct.Size = New System.Drawing.Size(49, 15)
        Me.lblProduct.TabIndex = 0
        Me.lblProduct.Text = "Product"
        '
        'pnlFront
        '
        Me.pnlFront.Controls.Add(Me.lblWebAddress)
        Me.pnlFront.Controls.Add(Me.picLogo)
        Me.pnlFront.Location = New System.Drawing.Point(250, 0)
        Me.pnlFront.Name = "pnlFront"
        Me.pnlFront.Size = New System.Drawing.Size(250, 135)
        Me.pnlFront.TabIndex = 1
        '
        'picLogo
        '
        Me.picLogo.Location = New System.Drawing.Point(0, 96)
        Me.picLogo.Name = "picLogo"
        Me.picLogo.Size = New System.Drawing.Size(150, 39)
        Me.picLogo.TabIndex = 6
        Me.picLogo.TabStop = False
        '
        'lblWebAddress
        '
        Me.lblWebAddress.AutoSize = True
        Me.lblWebAddress.Location = New System.Drawing.Point(159, 9)
        Me.lblWebAddress.Name = "lblWebAddress"
        Me.lblWebAddress.Size = New System.Drawing.Size(76, 15)
        Me.lblWebAddress.TabIndex = 0
        Me.lblWebAddress.Text = "Web Address"
        '
        'pnlBack
        '
        Me.pnlBack.Controls.Add(Me.lblProduct2)
        Me.pnlBack.Controls.Add(Me.lblWarning)
        Me.pnlBack.Controls.Add(Me.lblCopyrights)
        Me.pnlBack.Controls.Add(Me.lblVersion)
        Me.pnlBack.Controls.Add(Me.lblProduct)
        Me.pnlBack.Location = New System.Drawing.Point(0, 96)
        Me.pnlBack.Name = "pnlBack"
        Me.pnlBack.Size = New System.Drawing.Size(400, 332)
        Me.pnlBack.TabIndex = 2
        '
        'lblProduct2
        '
        Me.lblProduct2.AutoSize = True
        Me.lblProduct2.Location = New System.Drawing.Point(10, 93)
        Me.lblProduct2.Name = "lblProduct2"
        Me.lblProduct2.Size = New System.Drawing.Size(55, 15)
        Me.lblProduct2.TabIndex = 4
        Me.lblProduct2.Text = "Product2"
        '
        'frm89CommConfAbout
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(494, 422)
        Me.Controls.Add(Me.btnQuit)
        Me.Controls.Add(Me.pnlFront)
        Me.Controls.Add(Me.pnlBack)
        Me.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.Name = "frm89CommConfAbout"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "frm89CfAbout"
        Me.pnlFront.ResumeLayout(False)
        Me.pnlFront.PerformLayout()
        CType(Me.picLogo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlBack.ResumeLayout(False)
        Me.pnlBack.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnQuit As System.Windows.Forms.Button
    Friend WithEvents lblWarning As System.Windows.Forms.Label
    Friend WithEvents lblCopyrights As System.Windows.Forms.Label
    Friend WithEvents lblVersion As System.Windows.Forms.Label
    Friend WithEvents lblProduct As System.Windows.Forms.Label
    Friend WithEvents picLogo As System.Windows.Forms.PictureBox
    Friend WithEvents pnlFront As System.Windows.Forms.Panel
    Friend WithEvents pnlBack As System.Windows.Forms.Panel
    Friend WithEvents lblWebAddress As System.Windows.Forms.Label
    Friend WithEvents lblProduct2 As System.Windows.Forms.Label
End Class
