<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm89CommConfMain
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
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.StatusStrip = New System.Windows.Forms.StatusStrip()
        Me.btnApply = New System.Windows.Forms.Button()
        Me.btnUpdate = New System.Windows.Forms.Button()
        Me.pnlOpt = New System.Windows.Forms.Panel()
        Me.chkNtwOpt = New System.Windows.Forms.CheckBox()
        Me.lblRemark = New System.Windows.Forms.Label()
        Me.cboEdit06 = New System.Windows.Forms.ComboBox()
        Me.nudEdit06 = New System.Windows.Forms.NumericUpDown()
        Me.lblValue06 = New System.Windows.Forms.Label()
        Me.lblItem06 = New System.Windows.Forms.Label()
        Me.cboEdit05 = New System.Windows.Forms.ComboBox()
        Me.nudEdit05 = New System.Windows.Forms.NumericUpDown()
        Me.lblValue05 = New System.Windows.Forms.Label()
        Me.lblItem05 = New System.Windows.Forms.Label()
        Me.cboEdit04 = New System.Windows.Forms.ComboBox()
        Me.nudEdit04 = New System.Windows.Forms.NumericUpDown()
        Me.lblValue04 = New System.Windows.Forms.Label()
        Me.lblItem04 = New System.Windows.Forms.Label()
        Me.cboEdit03 = New System.Windows.Forms.ComboBox()
        Me.nudEdit03 = New System.Windows.Forms.NumericUpDown()
        Me.lblValue03 = New System.Windows.Forms.Label()
        Me.lblItem03 = New System.Windows.Forms.Label()
        Me.cboEdit02 = New System.Windows.Forms.ComboBox()
        Me.nudEdit02 = New System.Windows.Forms.NumericUpDown()
        Me.lblValue02 = New System.Windows.Forms.Label()
        Me.lblItem02 = New System.Windows.Forms.Label()
        Me.cboEdit01 = New System.Windows.Forms.ComboBox()
        Me.nudEdit01 = New System.Windows.Forms.NumericUpDown()
        Me.lblValue01 = New System.Windows.Forms.Label()
        Me.lblItem01 = New System.Windows.Forms.Label()
        Me.cboEdit00 = New System.Windows.Forms.ComboBox()
        Me.nudEdit00 = New System.Windows.Forms.NumericUpDown()
        Me.lblValue00 = New System.Windows.Forms.Label()
        Me.lblItem00 = New System.Windows.Forms.Label()
        Me.tbcConf = New System.Windows.Forms.TabControl()
        Me.cboComPort = New System.Windows.Forms.ComboBox()
        Me.MenuStrip = New System.Windows.Forms.MenuStrip()
        Me.gbxQuit = New System.Windows.Forms.GroupBox()
        Me.btnQuit = New System.Windows.Forms.Button()
        Me.btnDefault = New System.Windows.Forms.Button()
        Me.pnlOpt.SuspendLayout()
        CType(Me.nudEdit06, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudEdit05, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudEdit04, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudEdit03, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudEdit02, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudEdit01, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudEdit00, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbxQuit.SuspendLayout()
        Me.SuspendLayout()
        '
        'StatusStrip
        '
        Me.StatusStrip.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.StatusStrip.Location = New System.Drawing.Point(0, 490)
        Me.StatusStrip.Name = "StatusStrip"
        Me.StatusStrip.Padding = New System.Windows.Forms.Padding(1, 0, 16, 0)
        Me.StatusStrip.Size = New System.Drawing.Size(394, 22)
        Me.StatusStrip.TabIndex = 8
        '
        'btnApply
        '
        Me.btnApply.Location = New System.Drawing.Point(305, 444)
        Me.btnApply.Name = "btnApply"
        Me.btnApply.Size = New System.Drawing.Size(75, 30)
        Me.btnApply.TabIndex = 7
        Me.btnApply.Text = "&Apply"
        Me.btnApply.UseVisualStyleBackColor = True
        '
        'btnUpdate
        '
        Me.btnUpdate.Location = New System.Drawing.Point(215, 444)
        Me.btnUpdate.Name = "btnUpdate"
        Me.btnUpdate.Size = New System.Drawing.Size(75, 30)
        Me.btnUpdate.TabIndex = 6
        Me.btnUpdate.Text = "&Update"
        Me.btnUpdate.UseVisualStyleBackColor = True
        '
        'pnlOpt
        '
        Me.pnlOpt.Controls.Add(Me.chkNtwOpt)
        Me.pnlOpt.Controls.Add(Me.lblRemark)
        Me.pnlOpt.Controls.Add(Me.cboEdit06)
        Me.pnlOpt.Controls.Add(Me.nudEdit06)
        Me.pnlOpt.Controls.Add(Me.lblValue06)
        Me.pnlOpt.Controls.Add(Me.lblItem06)
        Me.pnlOpt.Controls.Add(Me.cboEdit05)
        Me.pnlOpt.Controls.Add(Me.nudEdit05)
        Me.pnlOpt.Controls.Add(Me.lblValue05)
        Me.pnlOpt.Controls.Add(Me.lblItem05)
        Me.pnlOpt.Controls.Add(Me.cboEdit04)
        Me.pnlOpt.Controls.Add(Me.nudEdit04)
        Me.pnlOpt.Controls.Add(Me.lblValue04)
        Me.pnlOpt.Controls.Add(Me.lblItem04)
        Me.pnlOpt.Controls.Add(Me.cboEdit03)
        Me.pnlOpt.Controls.Add(Me.nudEdit03)
        Me.pnlOpt.Controls.Add(Me.lblValue03)
        Me.pnlOpt.Controls.Add(Me.lblItem03)
        Me.pnlOpt.Controls.Add(Me.cboEdit02)
        Me.pnlOpt.Controls.Add(Me.nudEdit02)
        Me.pnlOpt.Controls.Add(Me.lblValue02)
        Me.pnlOpt.Controls.Add(Me.lblItem02)
        Me.pnlOpt.Controls.Add(Me.cboEdit01)
        Me.pnlOpt.Controls.Add(Me.nudEdit01)
        Me.pnlOpt.Controls.Add(Me.lblValue01)
        Me.pnlOpt.Controls.Add(Me.lblItem01)
        Me.pnlOpt.Controls.Add(Me.cboEdit00)
        Me.pnlOpt.Controls.Add(Me.nudEdit00)
        Me.pnlOpt.Controls.Add(Me.lblValue00)
        Me.pnlOpt.Controls.Add(Me.lblItem00)
        Me.pnlOpt.Location = New System.Drawing.Point(15, 59)
        Me.pnlOpt.Name = "pnlOpt"
        Me.pnlOpt.Size = New System.Drawing.Size(365, 370)
        Me.pnlOpt.TabIndex = 3
        '
        'chkNtwOpt
        '
        Me.chkNtwOpt.AutoSize = True
        Me.chkNtwOpt.Location = New System.Drawing.Point(175, 9)
        Me.chkNtwOpt.Name = "chkNtwOpt"
        Me.chkNtwOpt.Size = New System.Drawing.Size(182, 19)
        Me.chkNtwOpt.TabIndex = 29
        Me.chkNtwOpt.Text = "Use Network Interface Option"
        Me.chkNtwOpt.UseVisualStyleBackColor = True
        '
        'lblRemark
        '
        Me.lblRemark.AutoSize = True
        Me.lblRemark.Location = New System.Drawing.Point(100, 10)
        Me.lblRemark.Name = "lblRemark"
        Me.lblRemark.Size = New System.Drawing.Size(47, 15)
        Me.lblRemark.TabIndex = 28
        Me.lblRemark.Text = "Remark"
        '
        'cboEdit06
        '
        Me.cboEdit06.FormattingEnabled = True
        Me.cboEdit06.Location = New System.Drawing.Point(175, 350)
        Me.cboEdit06.Name = "cboEdit06"
        Me.cboEdit06.Size = New System.Drawing.Size(150, 23)
        Me.cboEdit06.TabIndex = 27
        '
        'nudEdit06
        '
        Me.nudEdit06.Location = New System.Drawing.Point(175, 330)
        Me.nudEdit06.Name = "nudEdit06"
        Me.nudEdit06.Size = New System.Drawing.Size(150, 23)
        Me.nudEdit06.TabIndex = 26
        '
        'lblValue06
        '
        Me.lblValue06.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblValue06.Location = New System.Drawing.Point(20, 330)
        Me.lblValue06.Name = "lblValue06"
        Me.lblValue06.Size = New System.Drawing.Size(150, 23)
        Me.lblValue06.TabIndex = 25
        Me.lblValue06.Text = "Value06"
        '
        'lblItem06
        '
        Me.lblItem06.AutoSize = True
        Me.lblItem06.Location = New System.Drawing.Point(15, 310)
        Me.lblItem06.Name = "lblItem06"
        Me.lblItem06.Size = New System.Drawing.Size(43, 15)
        Me.lblItem06.TabIndex = 24
        Me.lblItem06.Text = "Item06"
        '
        'cboEdit05
        '
        Me.cboEdit05.FormattingEnabled = True
        Me.cboEdit05.Location = New System.Drawing.Point(175, 300)
        Me.cboEdit05.Name = "cboEdit05"
        Me.cboEdit05.Size = New System.Drawing.Size(150, 23)
        Me.cboEdit05.TabIndex = 23
        '
        'nudEdit05
        '
        Me.nudEdit05.Location = New System.Drawing.Point(175, 280)
        Me.nudEdit05.Name = "nudEdit05"
        Me.nudEdit05.Size = New System.Drawing.Size(150, 23)
        Me.nudEdit05.TabIndex = 22
        '
        'lblValue05
        '
        Me.lblValue05.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblValue05.Location = New System.Drawing.Point(20, 280)
        Me.lblValue05.Name = "lblValue05"
        Me.lblValue05.Size = New System.Drawing.Size(150, 23)
        Me.lblValue05.TabIndex = 21
        Me.lblValue05.Text = "Value05"
        '
        'lblItem05
        '
        Me.lblItem05.AutoSize = True
        Me.lblItem05.Location = New System.Drawing.Point(15, 260)
        Me.lblItem05.Name = "lblItem05"
        Me.lblItem05.Size = New System.Drawing.Size(43, 15)
        Me.lblItem05.TabIndex = 20
        Me.lblItem05.Text = "Item05"
        '
        'cboEdit04
        '
        Me.cboEdit04.FormattingEnabled = True
        Me.cboEdit04.Location = New System.Drawing.Point(175, 250)
        Me.cboEdit04.Name = "cboEdit04"
        Me.cboEdit04.Size = New System.Drawing.Size(150, 23)
        Me.cboEdit04.TabIndex = 19
        '
        'nudEdit04
        '
        Me.nudEdit04.Location = New System.Drawing.Point(175, 230)
        Me.nudEdit04.Name = "nudEdit04"
        Me.nudEdit04.Size = New System.Drawing.Size(150, 23)
        Me.nudEdit04.TabIndex = 18
        '
        'lblValue04
        '
        Me.lblValue04.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblValue04.Location = New System.Drawing.Point(20, 230)
        Me.lblValue04.Name = "lblValue04"
        Me.lblValue04.Size = New System.Drawing.Size(150, 23)
        Me.lblValue04.TabIndex = 17
        Me.lblValue04.Text = "Value04"
        '
        'lblItem04
        '
        Me.lblItem04.AutoSize = True
        Me.lblItem04.Location = New System.Drawing.Point(15, 210)
        Me.lblItem04.Name = "lblItem04"
        Me.lblItem04.Size = New System.Drawing.Size(43, 15)
        Me.lblItem04.TabIndex = 16
        Me.lblItem04.Text = "Item04"
        '
        'cboEdit03
        '
        Me.cboEdit03.FormattingEnabled = True
        Me.cboEdit03.Location = New System.Drawing.Point(175, 200)
        Me.cboEdit03.Name = "cboEdit03"
        Me.cboEdit03.Size = New System.Drawing.Size(150, 23)
        Me.cboEdit03.TabIndex = 15
        '
        'nudEdit03
        '
        Me.nudEdit03.Location = New System.Drawing.Point(175, 180)
        Me.nudEdit03.Name = "nudEdit03"
        Me.nudEdit03.Size = New System.Drawing.Size(150, 23)
        Me.nudEdit03.TabIndex = 14
        '
        'lblValue03
        '
        Me.lblValue03.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblValue03.Location = New System.Drawing.Point(20, 180)
        Me.lblValue03.Name = "lblValue03"
        Me.lblValue03.Size = New System.Drawing.Size(150, 23)
        Me.lblValue03.TabIndex = 13
        Me.lblValue03.Text = "Value03"
        '
        'lblItem03
        '
        Me.lblItem03.AutoSize = True
        Me.lblItem03.Location = New System.Drawing.Point(15, 160)
        Me.lblItem03.Name = "lblItem03"
        Me.lblItem03.Size = New System.Drawing.Size(43, 15)
        Me.lblItem03.TabIndex = 12
        Me.lblItem03.Text = "Item03"
        '
        'cboEdit02
        '
        Me.cboEdit02.FormattingEnabled = True
        Me.cboEdit02.Location = New System.Drawing.Point(175, 150)
        Me.cboEdit02.Name = "cboEdit02"
        Me.cboEdit02.Size = New System.Drawing.Size(150, 23)
        Me.cboEdit02.TabIndex = 11
        '
        'nudEdit02
        '
        Me.nudEdit02.Location = New System.Drawing.Point(175, 130)
        Me.nudEdit02.Name = "nudEdit02"
        Me.nudEdit02.Size = New System.Drawing.Size(150, 23)
        Me.nudEdit02.TabIndex = 10
        '
        'lblValue02
        '
        Me.lblValue02.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblValue02.Location = New System.Drawing.Point(20, 130)
        Me.lblValue02.Name = "lblValue02"
        Me.lblValue02.Size = New System.Drawing.Size(150, 23)
        Me.lblValue02.TabIndex = 9
        Me.lblValue02.Text = "Value02"
        '
        'lblItem02
        '
        Me.lblItem02.AutoSize = True
        Me.lblItem02.Location = New System.Drawing.Point(15, 110)
        Me.lblItem02.Name = "lblItem02"
        Me.lblItem02.Size = New System.Drawing.Size(43, 15)
        Me.lblItem02.TabIndex = 8
        Me.lblItem02.Text = "Item02"
        '
        'cboEdit01
        '
        Me.cboEdit01.FormattingEnabled = True
        Me.cboEdit01.Location = New System.Drawing.Point(175, 100)
        Me.cboEdit01.Name = "cboEdit01"
        Me.cboEdit01.Size = New System.Drawing.Size(150, 23)
        Me.cboEdit01.TabIndex = 7
        '
        'nudEdit01
        '
        Me.nudEdit01.Location = New System.Drawing.Point(175, 80)
        Me.nudEdit01.Name = "nudEdit01"
        Me.nudEdit01.Size = New System.Drawing.Size(150, 23)
        Me.nudEdit01.TabIndex = 6
        '
        'lblValue01
        '
        Me.lblValue01.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblValue01.Location = New System.Drawing.Point(20, 80)
        Me.lblValue01.Name = "lblValue01"
        Me.lblValue01.Size = New System.Drawing.Size(150, 23)
        Me.lblValue01.TabIndex = 5
        Me.lblValue01.Text = "Value01"
        '
        'lblItem01
        '
        Me.lblItem01.AutoSize = True
        Me.lblItem01.Location = New System.Drawing.Point(15, 60)
        Me.lblItem01.Name = "lblItem01"
        Me.lblItem01.Size = New System.Drawing.Size(43, 15)
        Me.lblItem01.TabIndex = 4
        Me.lblItem01.Text = "Item01"
        '
        'cboEdit00
        '
        Me.cboEdit00.FormattingEnabled = True
        Me.cboEdit00.Location = New System.Drawing.Point(175, 50)
        Me.cboEdit00.Name = "cboEdit00"
        Me.cboEdit00.Size = New System.Drawing.Size(150, 23)
        Me.cboEdit00.TabIndex = 3
        '
        'nudEdit00
        '
        Me.nudEdit00.Location = New System.Drawing.Point(175, 30)
        Me.nudEdit00.Name = "nudEdit00"
        Me.nudEdit00.Size = New System.Drawing.Size(150, 23)
        Me.nudEdit00.TabIndex = 2
        '
        'lblValue00
        '
        Me.lblValue00.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblValue00.Location = New System.Drawing.Point(20, 30)
        Me.lblValue00.Name = "lblValue00"
        Me.lblValue00.Size = New System.Drawing.Size(150, 23)
        Me.lblValue00.TabIndex = 1
        Me.lblValue00.Text = "Value00"
        '
        'lblItem00
        '
        Me.lblItem00.AutoSize = True
        Me.lblItem00.Location = New System.Drawing.Point(15, 10)
        Me.lblItem00.Name = "lblItem00"
        Me.lblItem00.Size = New System.Drawing.Size(43, 15)
        Me.lblItem00.TabIndex = 0
        Me.lblItem00.Text = "Item00"
        '
        'tbcConf
        '
        Me.tbcConf.Location = New System.Drawing.Point(10, 34)
        Me.tbcConf.Name = "tbcConf"
        Me.tbcConf.SelectedIndex = 0
        Me.tbcConf.Size = New System.Drawing.Size(375, 400)
        Me.tbcConf.TabIndex = 2
        '
        'cboComPort
        '
        Me.cboComPort.FormattingEnabled = True
        Me.cboComPort.Location = New System.Drawing.Point(135, 444)
        Me.cboComPort.Name = "cboComPort"
        Me.cboComPort.Size = New System.Drawing.Size(75, 23)
        Me.cboComPort.TabIndex = 4
        '
        'MenuStrip
        '
        Me.MenuStrip.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.MenuStrip.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip.Name = "MenuStrip"
        Me.MenuStrip.Size = New System.Drawing.Size(394, 24)
        Me.MenuStrip.TabIndex = 1
        '
        'gbxQuit
        '
        Me.gbxQuit.Controls.Add(Me.btnQuit)
        Me.gbxQuit.Location = New System.Drawing.Point(89, 435)
        Me.gbxQuit.Name = "gbxQuit"
        Me.gbxQuit.Size = New System.Drawing.Size(70, 50)
        Me.gbxQuit.TabIndex = 0
        Me.gbxQuit.TabStop = False
        '
        'btnQuit
        '
        Me.btnQuit.Location = New System.Drawing.Point(10, 15)
        Me.btnQuit.Name = "btnQuit"
        Me.btnQuit.Size = New System.Drawing.Size(50, 30)
        Me.btnQuit.TabIndex = 0
        Me.btnQuit.Text = "&Quit"
        Me.btnQuit.UseVisualStyleBackColor = True
        '
        'btnDefault
        '
        Me.btnDefault.Location = New System.Drawing.Point(10, 444)
        Me.btnDefault.Name = "btnDefault"
        Me.btnDefault.Size = New System.Drawing.Size(75, 30)
        Me.btnDefault.TabIndex = 5
        Me.btnDefault.Text = "&Default"
        Me.btnDefault.UseVisualStyleBackColor = True
        '
        'frm89CommConfMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(394, 512)
        Me.Controls.Add(Me.gbxQuit)
        Me.Controls.Add(Me.StatusStrip)
        Me.Controls.Add(Me.cboComPort)
        Me.Controls.Add(Me.btnApply)
        Me.Controls.Add(Me.btnUpdate)
        Me.Controls.Add(Me.btnDefault)
        Me.Controls.Add(Me.pnlOpt)
        Me.Controls.Add(Me.MenuStrip)
        Me.Controls.Add(Me.tbcConf)
        Me.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MainMenuStrip = Me.MenuStrip
        Me.Name = "frm89CommConfMain"
        Me.Text = "frm89CfMain"
        Me.pnlOpt.ResumeLayout(False)
        Me.pnlOpt.PerformLayout()
        CType(Me.nudEdit06, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudEdit05, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudEdit04, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudEdit03, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudEdit02, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudEdit01, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudEdit00, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbxQuit.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents StatusStrip As System.Windows.Forms.StatusStrip
    Friend WithEvents btnApply As System.Windows.Forms.Button
    Friend WithEvents btnUpdate As System.Windows.Forms.Button
    Friend WithEvents pnlOpt As System.Windows.Forms.Panel
    Friend WithEvents chkNtwOpt As System.Windows.Forms.CheckBox
    Friend WithEvents lblRemark As System.Windows.Forms.Label
    Friend WithEvents cboEdit06 As System.Windows.Forms.ComboBox
    Friend WithEvents nudEdit06 As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblValue06 As System.Windows.Forms.Label
    Friend WithEvents lblItem06 As System.Windows.Forms.Label
    Friend WithEvents cboEdit05 As System.Windows.Forms.ComboBox
    Friend WithEvents nudEdit05 As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblValue05 As System.Windows.Forms.Label
    Friend WithEvents cboEdit04 As System.Windows.Forms.ComboBox
    Friend WithEvents nudEdit04 As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblValue04 As System.Windows.Forms.Label
    Friend WithEvents lblItem04 As System.Windows.Forms.Label
    Friend WithEvents cboEdit03 As System.Windows.Forms.ComboBox
    Friend WithEvents nudEdit03 As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblValue03 As System.Windows.Forms.Label
    Friend WithEvents cboEdit02 As System.Windows.Forms.ComboBox
    Friend WithEvents nudEdit02 As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblValue02 As System.Windows.Forms.Label
    Friend WithEvents cboEdit01 As System.Windows.Forms.ComboBox
    Friend WithEvents nudEdit01 As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblValue01 As System.Windows.Forms.Label
    Friend WithEvents cboEdit00 As System.Windows.Forms.ComboBox
    Friend WithEvents nudEdit00 As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblValue00 As System.Windows.Forms.Label
    Friend WithEvents lblItem00 As System.Windows.Forms.Label
    Friend WithEvents lblItem05 As System.Windows.Forms.Label
    Friend WithEvents lblItem03 As System.Windows.Forms.Label
    Friend WithEvents lblItem02 As System.Windows.Forms.Label
    Friend WithEvents lblItem01 As System.Windows.Forms.Label
    Friend WithEvents tbcConf As System.Windows.Forms.TabControl
    Friend WithEvents cboComPort As System.Windows.Forms.ComboBox
    Friend WithEvents MenuStrip As System.Windows.Forms.MenuStrip
    Friend WithEvents gbxQuit As System.Windows.Forms.GroupBox
    Friend WithEvents btnQuit As System.Windows.Forms.Button
    Friend WithEvents btnDefault As System.Windows.Forms.Button

End Class
