' Window of a serial-communication configuration tool: it reads a controller's settings through
' one snt.Tool over a chosen COM port, shows them on tabs, lets the user edit them and writes them
' back. _Tool carries three views that the form moves between: Config (port name and window
' position), Current (values as received, shown in grey labels) and Edit (values to write, held in
' combo and numeric boxes). One panel of seven reusable rows is redrawn by ShowItem for the
' selected tab. SaveEditValue copies that tab's controls into Edit before a tab change or a write.
' Update and Apply both run through ProcessComm, which locks the UI, runs the tool and redraws;
' progress and failures arrive through Tool_ProcessUpdated.
Imports System.ComponentModel
Imports System.Drawing
Imports System.Text
Imports System.Windows.Forms
Imports Selronex.Obvato
Imports snt = Selronex.Obvato.Tool.CommConf

''' <summary>
''' Holds one snt.Tool for its whole lifetime: Initialize creates it on Load, and FormClosed saves
''' its Config and detaches its event.
''' </summary>
Public Class frm89CommConfMain

#Region " Public Constant Variable"
    ''' <summary>
    ''' Windows message for power events; WndProc intercepts it so it can refuse a suspend request.
    ''' </summary>
    Public Const WM_POWERBROADCAST As Integer = &H218
    Public Const PBT_APMQUERYSUSPEND As Integer = &H0
    ''' <summary>
    ''' Result value that tells Windows the suspend query is refused.
    ''' </summary>
    Public Const BROADCAST_QUERY_DENY As Integer = &H424D5144
#End Region

#Region " Private Enumeration"
    ''' <summary>
    ''' Tab page order in tbcConf. The value is cast from SelectedIndex, and for a COM page the
    ''' value minus 1 picks the COM entry being edited.
    ''' </summary>
    Private Enum Tab
        Obvato = 0
        Com1 = 1
        Com2 = 2
    End Enum

    ''' <summary>
    ''' Positions inside the per-menu lists _tsmiFile, _tsmiOpt and _tsmiHelp, where position 0 is
    ''' the top-level item; values repeat across menus because each menu has its own list.
    ''' </summary>
    Private Enum Mnu
        Root = 0
        FileExit = 1
        OptUpdate = 1
        OptApply = 2
        OptDefault = 3
        HelpHelp = 1
        HelpAbout = 2
    End Enum

    ''' <summary>
    ''' Row numbers in the seven-row panel. The Config page uses rows 0, 2 and 4 and leaves 1 and 3
    ''' empty; lblRemark and chkNtwOpt are placed just under rows 2 and 4, in that free space. The
    ''' COM pages use all seven rows. SaveEditValue uses the same numbers as literals, so
    ''' renumbering here must be matched there.
    ''' </summary>
    Private Enum Item As Integer
        Obvato_OperationPort = 0
        Obvato_SerialCommTimeout = 2
        Obvato_ProfibusAddress = 4
        Com_BaudRate = 0
        Com_DataLength = 1
        Com_StopBit = 2
        Com_Parity = 3
        Com_DriverType = 4
        Com_RS485ID = 5
        Com_Terminator = 6
    End Enum
#End Region

#Region " Private Class"
    ''' <summary>
    ''' Limits and label texts for the panel rows; each limit is kept once as an Integer constant
    ''' and handed out as an ItemValue.
    ''' </summary>
    Private Class Def
        ''' <summary>
        ''' Inclusive bounds applied to the NumericUpDown edits and printed in the row labels, e.g.
        ''' the timeout runs from 0 to 500.
        ''' </summary>
        Private Const _TIMEOUT_MAX As Integer = 500
        Private Const _TIMEOUT_MIN As Integer = 0
        Private Const _PROF_MAX As Integer = 125
        Private Const _PROF_MIN As Integer = 0
        Private Const _RS485ID_MAX As Integer = 127
        Private Const _RS485ID_MIN As Integer = 1

        ''' <summary>
        ''' Carries one limit in both forms the form needs: Int for label text, and Dec for
        ''' NumericUpDown.Minimum and Maximum, which are Decimal.
        ''' </summary>
        Friend Class ItemValue
            Private _dec As Decimal
            Private _i32 As Integer

            Friend Sub New(ByVal value As Integer)
                _i32 = value
                _dec = Convert.ToDecimal(value)
            End Sub

            Friend ReadOnly Property [Dec]() As Decimal
                Get
                    Return _dec
                End Get
            End Property

            Friend ReadOnly Property [Int]() As Integer
                Get
                    Return _i32
                End Get
            End Property
        End Class

        ''' <summary>
        ''' Each of these limit properties builds a new ItemValue on every read; nothing is cached.
        ''' </summary>
        Friend Shared ReadOnly Property SerialCommTimeout_Max() As ItemValue
            Get
                Return New ItemValue(_TIMEOUT_MAX)
            End Get
        End Property

        Friend Shared ReadOnly Property ProfibusAddress_Max() As ItemValue
            Get
                Return New ItemValue(_PROF_MAX)
            End Get
        End Property

        Friend Shared ReadOnly Property RS485ID_Max() As ItemValue
            Get
                Return New ItemValue(_RS485ID_MAX)
            End Get
        End Property

        Friend Shared ReadOnly Property SerialCommTimeout_Min() As ItemValue
            Get
                Return New ItemValue(_TIMEOUT_MIN)
            End Get
        End Property

        Friend Shared ReadOnly Property ProfibusAddress_Min() As ItemValue
            Get
                Return New ItemValue(_PROF_MIN)
            End Get
        End Property

        Friend Shared ReadOnly Property RS485ID_Min() As ItemValue
            Get
                Return New ItemValue(_RS485ID_MIN)
            End Get
        End Property

        ''' <summary>
        ''' Window caption: the product name, with a trailing asterisk when IsDebug is True.
        ''' </summary>
        Friend Shared ReadOnly Property Title(ByVal IsDebug As Boolean) As String
            Get
                Dim builder As New StringBuilder
                builder.Append(Application.ProductName)
                If IsDebug Then builder.Append("*")
                Return builder.ToString
            End Get
        End Property

        Friend Shared ReadOnly Property Item_OperationInputPort() As String
            Get
                Return "Operation Input Port"
            End Get
        End Property

        ''' <summary>
        ''' -1 stands for "use the Def limit", so Item_SerialCommTimeout() gives "Serial
        ''' Communication Timeout [min] (0 - 500)"; an explicit bound of -1 therefore cannot be
        ''' shown.
        ''' </summary>
        Friend Shared ReadOnly Property Item_SerialCommTimeout(Optional ByVal Min As Integer = -1, Optional ByVal Max As Integer = -1) As String
            Get
                If Min = -1 Then Min = SerialCommTimeout_Min.Int
                If Max = -1 Then Max = SerialCommTimeout_Max.Int
                Return String.Format("Serial Communication Timeout [min] ({0} - {1})", Min.ToString, Max.ToString)
            End Get
        End Property

        ''' <summary>
        ''' Same -1 default rule as Item_SerialCommTimeout; called with no arguments, the text ends
        ''' in "(0 - 125)".
        ''' </summary>
        Friend Shared ReadOnly Property Item_ProfibusAddress(Optional ByVal Min As Integer = -1, Optional ByVal Max As Integer = -1) As String
            Get
                If Min = -1 Then Min = ProfibusAddress_Min.Int
                If Max = -1 Then Max = ProfibusAddress_Max.Int
                Return String.Format("Profibus Option Address ({0} - {1})", Min.ToString, Max.ToString)
            End Get
        End Property

        Friend Shared ReadOnly Property Item_BaudRate() As String
            Get
                Return "Baud Rate [bps]"
            End Get
        End Property

        Friend Shared ReadOnly Property Item_DataLength() As String
            Get
                Return "Data Length [bit]"
            End Get
        End Property

        Friend Shared ReadOnly Property Item_StopBit() As String
            Get
                Return "Stop Bit [bit]"
            End Get
        End Property

        Friend Shared ReadOnly Property Item_Parity() As String
            Get
                Return "Parity"
            End Get
        End Property

        Friend Shared ReadOnly Property Item_DriverType() As String
            Get
                Return "Driver Type"
            End Get
        End Property

        ''' <summary>
        ''' Called with no arguments, this reads "RS485 ID (1 - 127)"; unlike the other two ranges,
        ''' its lower bound is 1.
        ''' </summary>
        Friend Shared ReadOnly Property Item_RS485ID(Optional ByVal Min As Integer = -1, Optional ByVal Max As Integer = -1) As String
            Get
                If Min = -1 Then Min = RS485ID_Min.Int
                If Max = -1 Then Max = RS485ID_Max.Int
                Return String.Format("RS485 ID ({0} - {1})", Min.ToString, Max.ToString)
            End Get
        End Property

        Friend Shared ReadOnly Property Item_Terminator() As String
            Get
                Return "Terminator"
            End Get
        End Property

        Friend Shared ReadOnly Property HelpFileName() As String
            Get
                Return "nEXTCommConf.chm"
            End Get
        End Property
    End Class
#End Region

#Region " Private Variable"
    ''' <summary>
    ''' Created in Initialize; every read, write, saved setting and progress event goes through this
    ''' one object.
    ''' </summary>
    Private _Tool As snt.Tool
    ''' <summary>
    ''' Mode returned by the About dialog. Yes adds raw-value tooltips and the Config button, and
    ''' Retry fills the panel with fixed values; No, and any other result, gives normal behaviour.
    ''' </summary>
    Private _Debug As DialogResult
    ''' <summary>
    ''' Gate for the blinking status message. It is True until the form is shown and again once it
    ''' closes, so a late Tick does nothing.
    ''' </summary>
    Private _IsUpdateCanceled As Boolean
    ''' <summary>
    ''' True while ProcessComm runs; FormClosing refuses to close the form during that time.
    ''' </summary>
    Private _IsProcessing As Boolean
    ''' <summary>
    ''' Tab currently drawn on pnlOpt. ShowItem reads it before overwriting it, so SaveEditValue
    ''' stores the edits of the page being left, not the page being opened.
    ''' </summary>
    Private _SelectedIndex As Tab

    ''' <summary>
    ''' Seven-element lists indexed by Item. Each row has an item label, a read-only value label, a
    ''' combo and a numeric box, and ShowItem shows only the ones a page uses.
    ''' </summary>
    Private _lblItem, _lblValue As List(Of Label)
    Private _cboEdit As List(Of ComboBox)
    Private _nudEdit As List(Of NumericUpDown)
    ''' <summary>
    ''' Menu items, root first, indexed by Mnu.
    ''' </summary>
    Private _tsmiFile, _tsmiOpt, _tsmiHelp As List(Of ToolStripMenuItem)
    ''' <summary>
    ''' These five are created in InitializeObject. tsbConf stays Nothing until
    ''' InitializeObject_StatusStrip runs, and tbcOpt_SelectedIndexChanged checks for that.
    ''' </summary>
    Private WithEvents ToolTip As System.Windows.Forms.ToolTip
    Private WithEvents tmrUpdate As System.Windows.Forms.Timer
    Private WithEvents tsbConf As ToolStripButton
    Private WithEvents tsslMsg As ToolStripStatusLabel
    Private WithEvents tspbProc As ToolStripProgressBar
#End Region

#Region " Protected Method"
    ''' <summary>
    ''' Refuses the query Windows sends before suspending by answering BROADCAST_QUERY_DENY and
    ''' skipping the base handler; every other message, including other power events, goes to the
    ''' base class.
    ''' </summary>
    Protected Overrides Sub WndProc(ByRef m As Message)
        If m.Msg = WM_POWERBROADCAST Then
            If m.WParam.ToInt32 = PBT_APMQUERYSUSPEND Then
                m.Result = New IntPtr(BROADCAST_QUERY_DENY)
                Return
            End If
        End If
        MyBase.WndProc(m)
    End Sub
#End Region

#Region " Private Method - Form"
    ''' <summary>
    ''' All setup happens here; Initialize must run before any control event handler touches _Tool.
    ''' </summary>
    Private Sub frm89CfMain_Load(ByVal sender As Object, ByVal e As EventArgs) _
    Handles Me.Load
        Initialize()
    End Sub

    ''' <summary>
    ''' The failure blink becomes active only from this point; Initialize left it cancelled.
    ''' </summary>
    Private Sub frm89CfMain_Shown(ByVal sender As Object, ByVal e As EventArgs) _
    Handles Me.Shown
        _IsUpdateCanceled = False
        btnUpdate.Focus()
    End Sub

    ''' <summary>
    ''' KeyPreview is turned on in InitializeObject, so F1 reaches the form whichever control has
    ''' focus.
    ''' </summary>
    Private Sub frm89CommConfMain_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) _
     Handles Me.KeyDown
        If e.KeyCode = System.Windows.Forms.Keys.F1 Then ShowHelp()
    End Sub

    ''' <summary>
    ''' While a read or write runs, closing is cancelled instead of interrupting it.
    ''' </summary>
    Private Sub frm89CfMain_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) _
    Handles Me.FormClosing
        e.Cancel = _IsProcessing
    End Sub

    ''' <summary>
    ''' Order: cancel and stop the blink timer first, then save port and window position
    ''' (SaveLastConfig reads cboComPort and Location, so it must come before Dispose), then detach
    ''' from _Tool's event.
    ''' </summary>
    Private Sub frm89CfMain_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) _
    Handles Me.FormClosed
        _IsUpdateCanceled = True
        tmrUpdate.Stop()
        SaveLastConfig()
        RemoveHandler _Tool.ProcessUpdatedEvent, AddressOf Tool_ProcessUpdated
        Me.Dispose()
    End Sub
#End Region

#Region " Private Method - Control"
    Private Sub tbcOpt_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) _
    Handles tbcConf.SelectedIndexChanged
        ' Mono raises this while InitializeObject adds the first tab page, before the status strip
        ' exists; InitializeObject shows the first tab itself.
        If tsbConf Is Nothing Then Return
        ' Both arguments are bResult. The old page's edits are saved, and the new page filled,
        ' only when a controller type is known; with CommType NA the new page is drawn blank and
        ' disabled.
        Dim bResult As Boolean = _Tool.Current.CommType <> snt.CommType.NA
        ShowItem(CType(tbcConf.SelectedIndex, Tab), bResult, bResult)
    End Sub

    ''' <summary>
    ''' Refreshes the port list through UpdateComPortList each time the drop-down opens, passing the
    ''' saved port name.
    ''' </summary>
    Private Sub cboPort_DropDown(ByVal sender As Object, ByVal e As EventArgs) _
    Handles cboComPort.DropDown
        Obvato.UI.Obj.UpdateComPortList(cboComPort, _Tool.Config.ComName)
    End Sub

    Private Sub cboComPort_TextChanged(ByVal sender As Object, ByVal e As EventArgs) _
    Handles cboComPort.TextChanged, cboComPort.SelectedIndexChanged
        ' Update needs a port picked from the list. Apply also needs a controller type found by an
        ' earlier read.
        ' Mono raises SelectedIndexChanged alone when a DropDownList selection changes.
        Dim bResult As Boolean = DirectCast(sender, ComboBox).SelectedIndex <> -1
        btnUpdate.Enabled = bResult
        btnApply.Enabled = bResult AndAlso _Tool.Current.CommType <> snt.CommType.NA
    End Sub
#End Region

#Region " Private Method - MenuStrip And GroupBox(btnQuit) BotToolStrip(btnDefault, btnUpdate, btnApply)"
    Private Sub btnQuit_Click(ByVal sender As Object, ByVal e As EventArgs) _
    Handles btnQuit.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Only changes _Tool.Edit and the panel; nothing is sent to the device until Apply.
    ''' </summary>
    Private Sub btnDefault_Click(ByVal sender As Object, ByVal e As EventArgs) _
    Handles btnDefault.Click
        SetDefault()
    End Sub

    ''' <summary>
    ''' Read mode; afterwards ProcessComm redraws the current page from the result.
    ''' </summary>
    Private Sub btnUpdate_Click(ByVal sender As Object, ByVal e As EventArgs) _
    Handles btnUpdate.Click
        ProcessComm(snt.Mode.Read)
    End Sub

    ''' <summary>
    ''' Order matters. The visible page is saved into Edit first, then the network option may
    ''' overwrite one port's settings, then Edit is written. Only the page on screen is saved here;
    ''' other pages were saved when they were left.
    ''' </summary>
    Private Sub btnApply_Click(ByVal sender As Object, ByVal e As EventArgs) _
    Handles btnApply.Click
        SaveEditValue(_SelectedIndex)
        SetCommConfForNetworkDevice(_Tool.Current.CommType)
        ProcessComm(snt.Mode.Write)
    End Sub

    ''' <summary>
    ''' Opens the folder in the shell; this button is visible only in Yes mode.
    ''' </summary>
    Private Sub tsbConf_Click(ByVal sender As Object, ByVal e As EventArgs) _
    Handles tsbConf.Click
        Process.Start(Obvato.Config.Path.LocalUserAppDataCompanyObvatoProductFolder)
    End Sub

    ''' <summary>
    ''' Each tick toggles the status message, making it blink at FailureMessageUpdateCycle until
    ''' ProcessComm or Retry mode stops the timer.
    ''' </summary>
    Private Sub tmrUpdate_Tick(ByVal sender As Object, ByVal e As EventArgs) _
    Handles tmrUpdate.Tick
        If _IsUpdateCanceled Then Return
        tsslMsg.Visible = Not tsslMsg.Visible
    End Sub
#End Region

#Region " Private Method - MenuStrip"
    Private Sub tsmiFileExit_Click(ByVal sender As Object, ByVal e As EventArgs)
        Me.Close()
    End Sub

    ''' <summary>
    ''' Menu handlers forward to the button handlers, so both paths behave the same.
    ''' </summary>
    Private Sub tsmiOptDefault_Click(ByVal sender As Object, ByVal e As EventArgs)
        btnDefault_Click(sender, e)
    End Sub

    Private Sub tsmiOptUpdate_Click(ByVal sender As Object, ByVal e As EventArgs)
        btnUpdate_Click(sender, e)
    End Sub

    Private Sub tsmiOptApply_Click(ByVal sender As Object, ByVal e As EventArgs)
        btnApply_Click(sender, e)
    End Sub

    Private Sub tsmiHelpHelp_Click(ByVal sender As Object, ByVal e As EventArgs)
        ShowHelp()
    End Sub

    ''' <summary>
    ''' The dialog's result becomes the new mode and is applied at once to the current page; the
    ''' Using block disposes the dialog before that happens.
    ''' </summary>
    Private Sub tsmiHelpAbout_Click(ByVal sender As Object, ByVal e As EventArgs)
        Using aboutForm As Form = New frm89CommConfAbout()
            _Debug = aboutForm.ShowDialog()
        End Using
        UpdateDialogModeItem(_Debug, _SelectedIndex)
    End Sub
#End Region

#Region " Private Method - ToolTip, Timer, StatusStrip"
    ''' <summary>
    ''' Raised by _Tool, with r choosing the case. ProcUpdated copies the progress text and count.
    ''' Both failure cases show a modal error, tint the status label and start the blink timer;
    ''' PortFailed uses fixed text instead of the tool's message. Any other Report value is ignored.
    ''' </summary>
    Private Sub Tool_ProcessUpdated(ByVal sender As Object, ByVal e As EventArgs, ByVal r As snt.Report)
        Select Case r
            Case snt.Report.ProcUpdated
                tsslMsg.Text = _Tool.ProcInfo
                ' Measures ProcCount against ProcMaxNum, the same maximum the progress bar was
                ' created with.
                UI.Obj.SetProgressValue(tspbProc, _Tool.ProcCount, _Tool.ProcMaxNum, True)
            Case snt.Report.ProcFailed
                ' Message part
                MessageBox.Show( _
                    _Tool.FailureMessage, _
                    Application.ProductName, _
                    MessageBoxButtons.OK, _
                    MessageBoxIcon.Error)

                ' Display part
                With tsslMsg
                    .BackColor = UI.Base.FailureMessageColor
                    .Text = _Tool.FailureMessage
                End With
                tmrUpdate.Start()
            Case snt.Report.PortFailed
                ' Message part
                MessageBox.Show( _
                    _Tool.FailureMessage, _
                    Application.ProductName, _
                    MessageBoxButtons.OK, _
                    MessageBoxIcon.Error)

                ' Display part
                With tsslMsg
                    .BackColor = UI.Base.FailureMessageColor
                    .Text = "COM Port Failure"
                End With
                tmrUpdate.Start()
        End Select
    End Sub
#End Region

#Region " Private Method - Routine"
    ''' <summary>
    ''' _Tool must exist before InitializeObject, which reads its Config for position and port and
    ''' its ProcMaxNum for the progress bar.
    ''' </summary>
    Private Sub Initialize()
        _Tool = New snt.Tool
        AddHandler _Tool.ProcessUpdatedEvent, AddressOf Tool_ProcessUpdated
        _Debug = Windows.Forms.DialogResult.No
        _IsProcessing = False
        ' The blink stays cancelled until Shown clears this flag.
        _IsUpdateCanceled = True
        ' Starts on the first page, which matches SelectedIndex 0 once the tab pages are added.
        _SelectedIndex = Tab.Obvato
        InitializeObject()
    End Sub

    ''' <summary>
    ''' Lays out every control in code. The row lists must exist first. The status strip must exist
    ''' before a tab-change event does any work. ToolTip and tmrUpdate must exist before the final
    ''' ShowItem, because its UpdateDialogModeItem call uses them.
    ''' </summary>
    Private Sub InitializeObject()
        InitializeObject_GenericList()
        Me.Hide()
        With Me
            .Size = New Size(400, 540)
            .CancelButton = btnQuit
            .Font = UI.Base.Font(9.0F)
            .FormBorderStyle = Windows.Forms.FormBorderStyle.FixedSingle
            .Icon = My.Resources.SelronexPanelIcon
            .KeyPreview = True
            ' Position comes from the saved config; it is checked against the screens just below
            ' and centred if it falls outside them.
            .Location = New Point(_Tool.Config.FormLeft, _Tool.Config.FormTop)
            .MainMenuStrip = MenuStrip
            .MaximizeBox = False
            .MaximizedBounds = New Rectangle(0, 0, .Width, .Height)
            .MinimizeBox = True
            .StartPosition = FormStartPosition.Manual
            ' _Debug was set to No in Initialize, so the caption starts without the asterisk.
            .Text = Def.Title(_Debug <> Windows.Forms.DialogResult.No)
        End With
        If Not UI.Obj.CheckFormLocationOnScreen(Me) Then
            Me.Location = UI.Obj.GetFormLocationCenterOfPrimaryScreen(Me)
        End If

        ' Order 1
        With tbcConf
            .Parent = Me
            .Location = New Point(10, MenuStrip.Height + 10)
            ' The width leaves 25 pixels of the form for the border: at the fixed form width of
            ' 400, the tab control is 375 wide and 400 high.
            .Size = New Size((.Parent.Width - 25), 400)
            .TabPages.Clear()
            ' Only two pages are added, so SelectedIndex is 0 or 1 (Obvato or Com1).
            .TabPages.Add("Config")
            .TabPages.Add("COM1")
        End With

        ' pnlOpt belongs to the form, not to a tab page, and is laid over the pages' client area
        ' (5 px in, 25 px down for the tab headers); one set of row controls therefore serves
        ' every page.
        With pnlOpt
            .Parent = Me
            .Location = New Point(tbcConf.Left + 5, tbcConf.Top + 25)
            .Size = New Size(tbcConf.Width - 10, tbcConf.Height - 30)
        End With

        With lblRemark
            .Parent = pnlOpt
            .Text = "(0 means disable.)"
            .Visible = False
        End With

        With chkNtwOpt
            .Parent = pnlOpt
            .Text = "Use Network Interface Option"
            .Visible = False
        End With

        ' Order 2
        With gbxQuit
            ' The group box is pushed off the form, left by its own width and up by the form
            ' height. btnQuit is never seen but still acts as CancelButton, so Esc closes the
            ' form, and ProcessComm parks the focus on it.
            .Parent = Me
            .Location = New Point(-.Width, -Me.Height) ' Hide part in tbcConf(Far left from the left of MainForm).
            .Text = String.Empty
            With btnQuit
                .Parent = gbxQuit ' Hide part in gbxQuit.
                ' Focusing or pressing this button does not trigger validation of the control
                ' being left.
                .CausesValidation = False
                .TabStop = False
                .Text = "&Quit" ' Hide part in gbxQuit.
            End With
        End With

        ' Order 3
        With btnDefault
            ' All three bottom buttons start disabled. Update is enabled once a port is picked;
            ' Default and Apply are enabled once a read has found a controller type.
            .Parent = Me
            .Enabled = False
            .Size = New Size(75, 30)
            .Text = "&Default"
            .Location = New Point(tbcConf.Left, tbcConf.Top + tbcConf.Height + 10)
        End With
        With btnApply
            .Parent = Me
            .Enabled = False
            .Size = New Size(75, 30)
            .Text = "&Apply"
            ' Right-aligned 5 px inside the tab control. With tbcConf at Left 10 and Width 375,
            ' Left = 10 + 375 - 75 - 5 = 305.
            .Location = New Point((tbcConf.Left + (tbcConf.Width - .Width - 5)), tbcConf.Top + tbcConf.Height + 10)
        End With
        With btnUpdate
            .Parent = Me
            .Enabled = False
            .Size = New Size(75, 30)
            .Text = "&Update"
            ' Placed relative to btnApply, so Apply must be laid out first. With Apply at 305 this
            ' gives 305 - (75 + 25) = 205.
            .Location = New Point((btnApply.Left - (.Width + 25)), tbcConf.Top + tbcConf.Height + 10)
        End With

        ' These create tsbConf, tsslMsg and tspbProc; from here on, the tab-change handler no
        ' longer returns early.
        InitializeObject_MenuStrip()
        InitializeObject_StatusStrip()
        ToolTip = New System.Windows.Forms.ToolTip
        tmrUpdate = New System.Windows.Forms.Timer
        With tmrUpdate
            .Interval = UI.Base.FailureMessageUpdateCycle
        End With
        ' Fills the port list once at startup using the saved port name; the drop-down refreshes
        ' it again later.
        UI.Obj.UpdateComPortList(cboComPort, _Tool.Config.ComName)
        ' Draws the first page in its not-updated state and applies the initial No mode.
        ShowItem(_SelectedIndex)
    End Sub

    ''' <summary>
    ''' Wires the 28 named controls into seven rows spaced 50 px apart. Row n has its item label at
    ''' Top n*50+10, and its value label, combo and numeric box at n*50+30, so row 4 sits at 210 and
    ''' 230. The combo and the numeric box share the same spot at Left 175; a page shows at most one
    ''' of the two per row.
    ''' </summary>
    Private Sub InitializeObject_GenericList()
        _lblItem = New List(Of Label)(New Label() {lblItem00, lblItem01, lblItem02, lblItem03, lblItem04, lblItem05, lblItem06})
        For Each x As Label In _lblItem
            With x
                .Parent = pnlOpt
                .BackColor = Color.Transparent
                .Left = 15
                .Text = String.Empty
                .TextAlign = ContentAlignment.MiddleLeft
                ' IndexOf finds each label's row because every label appears exactly once in the
                ' list.
                .Top = (_lblItem.IndexOf(x) * 50 + 10)
            End With
        Next
        _lblValue = New List(Of Label)(New Label() {lblValue00, lblValue01, lblValue02, lblValue03, lblValue04, lblValue05, lblValue06})
        For Each x As Label In _lblValue
            With x
                .Parent = pnlOpt
                .AutoSize = False
                .BackColor = Color.LightGray
                .Left = 20
                .Size = New Size(150, 23)
                .Text = String.Empty
                .TextAlign = ContentAlignment.MiddleLeft
                .Top = (_lblValue.IndexOf(x) * 50 + 30)
            End With
        Next
        _cboEdit = New List(Of ComboBox)(New ComboBox() {cboEdit00, cboEdit01, cboEdit02, cboEdit03, cboEdit04, cboEdit05, cboEdit06})
        For Each x As ComboBox In _cboEdit
            With x
                .Parent = pnlOpt
                .DisplayMember = Obvato.Defined.Text.DataTableDisplayMember
                .ValueMember = Obvato.Defined.Text.DataTableValueMember
                ' With DropDownList the user can only pick listed rows, so a user choice always
                ' comes from the bound table.
                .DropDownStyle = ComboBoxStyle.DropDownList
                .Location = New Point(175, _lblValue(_cboEdit.IndexOf(x)).Top)
                .Width = 150
            End With
        Next
        _nudEdit = New List(Of NumericUpDown)(New NumericUpDown() {nudEdit00, nudEdit01, nudEdit02, nudEdit03, nudEdit04, nudEdit05, nudEdit06})
        For Each x As NumericUpDown In _nudEdit
            With x
                .Parent = pnlOpt
                .TextAlign = HorizontalAlignment.Center
                .Location = New Point(175, _lblValue(_nudEdit.IndexOf(x)).Top)
                .Width = 150
            End With
        Next
    End Sub

    ''' <summary>
    ''' Builds the three menus and keeps each one's items in a list whose order matches Mnu. Apply
    ''' and Default start disabled like their buttons and are switched later by SetObjectEnabled.
    ''' </summary>
    Private Sub InitializeObject_MenuStrip()

        ' FILE_EXIT
        Dim tsmiFileRoot As New ToolStripMenuItem
        Dim tsmiFileExit As New ToolStripMenuItem
        With tsmiFileExit
            .Text = "Exit"
            AddHandler tsmiFileExit.Click, AddressOf tsmiFileExit_Click
        End With
        With tsmiFileRoot
            .Text = "&File"
            With .DropDownItems
                .Clear()
                .AddRange(New ToolStripItem() {tsmiFileExit})
            End With
        End With
        _tsmiFile = New List(Of ToolStripMenuItem)(New ToolStripMenuItem() {tsmiFileRoot, tsmiFileExit})

        ' OPT_UPDATE_APPLY_DEFAULT
        Dim tsmiOptRoot As New ToolStripMenuItem
        Dim tsmiOptUpdate As New ToolStripMenuItem
        With tsmiOptUpdate
            .Text = "Update"
            AddHandler .Click, AddressOf tsmiOptUpdate_Click
        End With
        Dim tsmiOptApply As New ToolStripMenuItem
        With tsmiOptApply
            .Enabled = False
            .Text = "Apply"
            AddHandler .Click, AddressOf tsmiOptApply_Click
        End With
        Dim tsmiOptDefault As New ToolStripMenuItem
        With tsmiOptDefault
            .Enabled = False
            .Text = "Default"
            AddHandler .Click, AddressOf tsmiOptDefault_Click
        End With
        With tsmiOptRoot
            .Text = "&Option"
            With .DropDownItems
                .Clear()
                .AddRange(New ToolStripItem() {tsmiOptUpdate, tsmiOptApply, New ToolStripSeparator, tsmiOptDefault})
            End With
        End With
        _tsmiOpt = New List(Of ToolStripMenuItem)(New ToolStripMenuItem() {tsmiOptRoot, tsmiOptUpdate, tsmiOptApply, tsmiOptDefault})

        ' HELP_ABOUT
        Dim tsmiHelpRoot As New ToolStripMenuItem
        Dim tsmiHelpHelp As New ToolStripMenuItem
        With tsmiHelpHelp
            .Text = "Help"
            AddHandler .Click, AddressOf tsmiHelpHelp_Click
        End With
        Dim tsmiHelpAbout As New ToolStripMenuItem
        With tsmiHelpAbout
            .Text = "About..."
            AddHandler .Click, AddressOf tsmiHelpAbout_Click
        End With
        With tsmiHelpRoot
            .Text = "&Help"
            With .DropDownItems
                .Clear()
                .AddRange(New ToolStripItem() {tsmiHelpHelp, tsmiHelpAbout})
            End With
        End With
        _tsmiHelp = New List(Of ToolStripMenuItem)(New ToolStripMenuItem() {tsmiHelpRoot, tsmiHelpHelp, tsmiHelpAbout})

        With Me.MenuStrip
            .BackColor = Global.Selronex.Selronex.Identity.Visual.CustomColor.Neutrals(Global.Selronex.Selronex.Identity.Visual.AlphaNeutrals.P020)
            .Font = UI.Base.Font(9.0F)
            With .Items
                .Clear()
                ' tsmiFileRoot and _tsmiFile(0) are the same object, as are the Option and Help
                ' roots and their list entries.
                .AddRange(New ToolStripItem() {tsmiFileRoot, _tsmiOpt(0), _tsmiHelp(0)})
            End With
        End With
    End Sub

    ''' <summary>
    ''' Moves cboComPort into the status strip through a ToolStripControlHost and creates the
    ''' strip's own items. From left: port box, Config button, 5 px spacer, message, a Spring label
    ''' that takes the free width, then the progress bar, which therefore sits at the right edge.
    ''' </summary>
    Private Sub InitializeObject_StatusStrip()
        With cboComPort
            .AutoSize = False
            .DropDownStyle = ComboBoxStyle.DropDownList
            .Width = 75
        End With
        Dim tsch As New ToolStripControlHost(cboComPort)
        tsbConf = New ToolStripButton
        With tsbConf
            .Text = "Config"
            .Visible = False
        End With
        tsslMsg = New ToolStripStatusLabel
        With tsslMsg
            .BackColor = Color.Transparent
            .Text = String.Empty
            .TextAlign = ContentAlignment.MiddleLeft
        End With
        tspbProc = New ToolStripProgressBar
        With tspbProc
            .AutoSize = False
            ' Same maximum that the ProcUpdated report measures ProcCount against.
            .Maximum = _Tool.ProcMaxNum
            .Minimum = 0
            .Value = 0
            .Visible = False
            .Width = 50
        End With
        With StatusStrip
            Dim tsslEmpty As New ToolStripStatusLabel
            With tsslEmpty
                .AutoSize = False
                .BackColor = Color.Transparent
                .Text = String.Empty
                .Width = 5
            End With
            Dim tsslSpring As New ToolStripStatusLabel
            With tsslSpring
                .BackColor = Color.Transparent
                .Spring = True
                .Text = String.Empty
            End With
            .AutoSize = False
            .BackColor = Global.Selronex.Selronex.Identity.Visual.CustomColor.Neutrals(Global.Selronex.Selronex.Identity.Visual.AlphaNeutrals.P020)
            .Font = UI.Base.Font(8.0F)
            .SizingGrip = False
            .Text = String.Empty
            With .Items
                .Clear()
                .AddRange(New ToolStripItem() {tsch, tsbConf, tsslEmpty, tsslMsg, tsslSpring, tspbProc})
            End With
        End With
    End Sub

    ''' <summary>
    ''' Stores the port only when one is picked from the list, and the window position only in
    ''' Normal state, so a minimized or maximized window does not overwrite the saved position. Then
    ''' writes Config to its XML file.
    ''' </summary>
    Private Sub SaveLastConfig()
        If cboComPort.SelectedIndex <> -1 Then _Tool.Config.ComName = cboComPort.Text
        If Me.WindowState = Windows.Forms.FormWindowState.Normal Then
            With _Tool.Config
                .FormLeft = Me.Location.X
                .FormTop = Me.Location.Y
            End With
        End If
        _Tool.Config.SaveToXmlFile(_Tool.Config)
    End Sub

    ''' <summary>
    ''' Opens the help file on its topic view; reached both from F1 and from the Help menu.
    ''' </summary>
    Private Sub ShowHelp()
        Help.ShowHelp(Me, Def.HelpFileName, HelpNavigator.Topic)
    End Sub

    ''' <summary>
    ''' Redraws pnlOpt for one page, with layout suspended around the work. When IsEditSaved is
    ''' True, the page being left (still in _SelectedIndex) is first saved into Edit. Every panel
    ''' control is hidden, and only the ones the page uses are shown again. IsUpdated False draws
    ''' blank, disabled values. Finishes by reapplying the About-dialog mode, so tooltips or fixed
    ''' values follow the new page.
    ''' </summary>
    Private Sub ShowItem(ByVal Index As Tab, Optional ByVal IsUpdated As Boolean = False, Optional ByVal IsEditSaved As Boolean = False)
        Me.SuspendLayout()
        pnlOpt.SuspendLayout()
        ' Must come before the assignment below, because after it _SelectedIndex names the new
        ' page.
        If IsEditSaved Then SaveEditValue(_SelectedIndex)
        For Each x As Control In pnlOpt.Controls
            x.Visible = False
        Next
        _SelectedIndex = Index
        Select Case Index
            Case Tab.Obvato : ShowItem_ObvatoConfig(IsUpdated)
            ' The COM pages map to COM entries 0 and 1.
            Case Tab.Com1 : ShowItem_ComConfig(0, IsUpdated)
            Case Tab.Com2 : ShowItem_ComConfig(1, IsUpdated)
        End Select
        UpdateDialogModeItem(_Debug, Index)
        pnlOpt.ResumeLayout()
        Me.ResumeLayout()
    End Sub

    ''' <summary>
    ''' Config page: three rows, filled from Current for display and from Edit for editing. Labels,
    ''' values and edits are enabled only when IsUpdated is True; otherwise the values stay blank.
    ''' </summary>
    Private Sub ShowItem_ObvatoConfig(ByVal IsUpdated As Boolean)
        With _lblItem(Item.Obvato_OperationPort)
            .Enabled = IsUpdated
            .Text = Def.Item_OperationInputPort
            .Visible = True
        End With
        With _lblItem(Item.Obvato_SerialCommTimeout)
            .Enabled = IsUpdated
            .Text = Def.Item_SerialCommTimeout
            .Visible = True
        End With
        With _lblItem(Item.Obvato_ProfibusAddress)
            .Enabled = IsUpdated
            .Text = Def.Item_ProfibusAddress
            .Visible = True
        End With

        ' Display part
        With _lblValue(Item.Obvato_OperationPort)
            .Enabled = IsUpdated
            .Text = String.Empty
            If IsUpdated Then
                ' The received port code is turned into display text through OperationPort.Decode.
                .Text = Obvato.Defined.OperationPort.Decode(_Tool.Current.OperationInputPort.Unsigned)
            End If
            .Visible = True
        End With
        With _lblValue(Item.Obvato_SerialCommTimeout)
            .Enabled = IsUpdated
            .Text = String.Empty
            If IsUpdated Then
                ' Timeout and Profibus address both come from COM entry 0; there is no separate
                ' record for this page.
                .Text = _Tool.Current.COM(0).Timeout.Signed.ToString
            End If
            .Visible = True
        End With
        With _lblValue(Item.Obvato_ProfibusAddress)
            .Enabled = IsUpdated
            .Text = String.Empty
            If IsUpdated Then
                .Text = _Tool.Current.COM(0).ProfibusAddress.Unsigned.ToString
            End If
            .Visible = True
        End With

        ' Edit part
        With _cboEdit(Item.Obvato_OperationPort)
            ' Which ports are offered depends on the controller type; the masks are built in
            ' SetOperationInputItem.
            Dim binValue As Integer = SetOperationInputItem(_Tool.Current.CommType)
            .DisplayMember = Obvato.Defined.Text.DataTableDisplayMember
            .ValueMember = Obvato.Defined.Text.DataTableValueMember
            .DataSource = Obvato.Defined.OperationPort.DataTable(binValue)
            ' Setting DataSource selects the first row. Clearing it here means an edit value
            ' missing from the list falls back to the OBVATO-LINK port instead of silently keeping
            ' row 0.
            .SelectedIndex = -1
            .Enabled = IsUpdated
            If IsUpdated Then
                ' The tables hold Integer values, and Mono selects a row only for an equal Integer.
                .SelectedValue = CInt(_Tool.Edit.OperationInputPort.Signed)
                If .SelectedIndex = -1 Then
                    .SelectedValue = Obvato.Defined.OperationPort.ValueMember(Obvato.Defined.OperationPortIndex.ObvatoLinkCu)
                End If
            End If
            .Visible = True
        End With
        ' Timeout edit. Bounds come from Def, and the value is reset to the minimum and the text
        ' blanked before filling, so a disabled page shows an empty box.
        With _nudEdit(Item.Obvato_SerialCommTimeout)
            .DecimalPlaces = 0
            .Increment = 1
            .Maximum = Def.SerialCommTimeout_Max.Dec
            .Minimum = Def.SerialCommTimeout_Min.Dec
            .Value = .Minimum
            .Text = String.Empty
            .Enabled = IsUpdated
            Dim decValue As Decimal
            If IsUpdated Then
                decValue = Convert.ToDecimal(_Tool.Edit.COM(0).Timeout.Signed)
                ' Clamped into range because assigning Value outside Minimum..Maximum throws. For
                ' example, a stored 600 shows as 500 and -5 shows as 0.
                Select Case decValue
                    Case Is > .Maximum : .Value = .Maximum
                    Case Is < .Minimum : .Value = .Minimum
                    Case Else : .Value = decValue
                End Select
                ' Text is set again because it was blanked above.
                .Text = .Value.ToString
            End If
            .Visible = True
        End With
        ' Right-aligned under the timeout box, 10 px below it: Left = 175 + 150 - its own width.
        With lblRemark
            .Enabled = IsUpdated
            .Location = New Point(_nudEdit(Item.Obvato_SerialCommTimeout).Left + _nudEdit(Item.Obvato_SerialCommTimeout).Width - .Width, _
                _nudEdit(Item.Obvato_SerialCommTimeout).Top + _nudEdit(Item.Obvato_SerialCommTimeout).Height + 10)
            .Visible = True
        End With
        ' Same clamping as the timeout box, here into 0..125.
        With _nudEdit(Item.Obvato_ProfibusAddress)
            .DecimalPlaces = 0
            .Increment = 1
            .Maximum = Def.ProfibusAddress_Max.Dec
            .Minimum = Def.ProfibusAddress_Min.Dec
            .Text = String.Empty
            .Enabled = IsUpdated
            Dim decValue As Decimal
            If IsUpdated Then
                decValue = Convert.ToDecimal(_Tool.Edit.COM(0).ProfibusAddress.Signed)
                Select Case decValue
                    Case Is > .Maximum : .Value = .Maximum
                    Case Is < .Minimum : .Value = .Minimum
                    Case Else : .Value = decValue
                End Select
                .Text = .Value.ToString
            End If
            .Visible = True
        End With
        ' Right-aligned 20 px under the Profibus box; its Checked state is read by
        ' SetCommConfForNetworkDevice at Apply.
        With chkNtwOpt
            .Enabled = IsUpdated
            .Location = New Point(_nudEdit(Item.Obvato_ProfibusAddress).Left + _nudEdit(Item.Obvato_ProfibusAddress).Width - .Width, _
                (_nudEdit(Item.Obvato_ProfibusAddress).Top + _nudEdit(Item.Obvato_ProfibusAddress).Height + 20))
            .Visible = True
        End With
    End Sub

    ''' <summary>
    ''' COM page for entry Index (0 or 1). Three flags decide what is enabled: the five serial rows
    ''' need a read and a nonzero PortConfig, while RS485 ID and terminator each have their own
    ''' availability flag from Current. Displays come from Current and edits from Edit. Each combo
    ''' falls back to a fixed row when the Edit value is not in its list.
    ''' </summary>
    Private Sub ShowItem_ComConfig(ByVal Index As Integer, ByVal IsUpdated As Boolean)
        ' Every flag is False before a successful read, because IsUpdated is tested first.
        Dim bIsPortAvailable As Boolean = IsUpdated AndAlso _Tool.Current.COM(Index).PortConfig.Signed <> 0
        Dim bIsRs585IdAvailable As Boolean = IsUpdated AndAlso _Tool.Current.COM(Index).IsRs485IdAvailable
        Dim bIsTerminatorAvailable As Boolean = IsUpdated AndAlso _Tool.Current.COM(Index).IsTerminatorAvailable

        ' Item part
        With _lblItem(Item.Com_BaudRate)
            .Enabled = bIsPortAvailable
            .Text = Def.Item_BaudRate
            .Visible = True
        End With
        With _lblItem(Item.Com_DataLength)
            .Enabled = bIsPortAvailable
            .Text = Def.Item_DataLength
            .Visible = True
        End With
        With _lblItem(Item.Com_StopBit)
            .Enabled = bIsPortAvailable
            .Text = Def.Item_StopBit
            .Visible = True
        End With
        With _lblItem(Item.Com_Parity)
            .Enabled = bIsPortAvailable
            .Text = Def.Item_Parity
            .Visible = True
        End With
        With _lblItem(Item.Com_DriverType)
            .Enabled = bIsPortAvailable
            .Text = Def.Item_DriverType
            .Visible = True
        End With
        With _lblItem(Item.Com_RS485ID)
            .Enabled = bIsRs585IdAvailable
            .Text = Def.Item_RS485ID
            .Visible = True
        End With
        With _lblItem(Item.Com_Terminator)
            .Enabled = bIsTerminatorAvailable
            .Text = Def.Item_Terminator
            .Visible = True
        End With

        ' Display part
        With _lblValue(Item.Com_BaudRate)
            .Enabled = bIsPortAvailable
            .Text = String.Empty
            If bIsPortAvailable Then
                .Text = _Tool.Current.COM(Index).BaudRate.ConvertedText
            End If
            .Visible = True
        End With
        With _lblValue(Item.Com_DataLength)
            .Enabled = bIsPortAvailable
            .Text = String.Empty
            If bIsPortAvailable Then
                .Text = _Tool.Current.COM(Index).DataLength.ConvertedText
            End If
            .Visible = True
        End With
        With _lblValue(Item.Com_StopBit)
            .Enabled = bIsPortAvailable
            .Text = String.Empty
            If bIsPortAvailable Then
                .Text = _Tool.Current.COM(Index).StopBit.ConvertedText
            End If
            .Visible = True
        End With
        With _lblValue(Item.Com_Parity)
            .Enabled = bIsPortAvailable
            .Text = String.Empty
            If bIsPortAvailable Then
                .Text = _Tool.Current.COM(Index).Parity.ConvertedText
            End If
            .Visible = True
        End With
        With _lblValue(Item.Com_DriverType)
            .Enabled = bIsPortAvailable
            .Text = String.Empty
            If bIsPortAvailable Then
                .Text = _Tool.Current.COM(Index).DriverType.ConvertedText
            End If
            .Visible = True
        End With
        With _lblValue(Item.Com_RS485ID)
            .Enabled = bIsRs585IdAvailable
            .Text = String.Empty
            If bIsRs585IdAvailable Then
                .Text = _Tool.Current.COM(Index).Rs485Id.Unsigned.ToString
            End If
            .Visible = True
        End With
        With _lblValue(Item.Com_Terminator)
            .Enabled = bIsTerminatorAvailable
            .Text = String.Empty
            If bIsTerminatorAvailable Then
                .Text = _Tool.Current.COM(Index).Terminator.ConvertedText
            End If
            .Visible = True
        End With

        ' Edit part
        With _cboEdit(Item.Com_BaudRate)
            ' Mask of the nine lowest bits, 0x1FF = 511, passed to BaudRate.DataTableIndex to
            ' choose the rows offered.
            Dim binValue As Integer = 0
            binValue += &H1
            binValue += &H2
            binValue += &H4
            binValue += &H8
            binValue += &H10
            binValue += &H20
            binValue += &H40
            binValue += &H80
            binValue += &H100
            .DisplayMember = Obvato.Defined.Text.DataTableDisplayMember
            .ValueMember = Obvato.Defined.Text.DataTableValueMember
            .DataSource = Obvato.Defined.BaudRate.DataTableIndex(binValue)
            ' Cleared after binding so the fallback below can detect an Edit value missing from
            ' the table.
            .SelectedIndex = -1
            .Enabled = bIsPortAvailable
            If bIsPortAvailable Then
                ' A value that is not in the table leaves SelectedIndex at -1, which triggers the
                ' fallback below.
                .SelectedValue = CInt(_Tool.Edit.COM(Index).BaudRate.Signed)
                If .SelectedIndex = -1 Then
                    ' This fallback is the enum member cast to Integer, not a ValueMember lookup
                    ' as in the other combos.
                    .SelectedValue = CInt(Obvato.Defined.BaudRateIndex.Br9600)
                End If
            End If
            .Visible = True
        End With
        With _cboEdit(Item.Com_DataLength)
            .DisplayMember = Obvato.Defined.Text.DataTableDisplayMember
            .ValueMember = Obvato.Defined.Text.DataTableValueMember
            .DataSource = Obvato.Defined.DataLength.DataTable
            .SelectedIndex = -1
            .Enabled = bIsPortAvailable
            If bIsPortAvailable Then
                .SelectedValue = CInt(_Tool.Edit.COM(Index).DataLength.Signed)
                If .SelectedIndex = -1 Then
                    .SelectedValue = Obvato.Defined.DataLength.ValueMember(Obvato.Defined.DataLengthIndex.Bit8)
                End If
            End If
            .Visible = True
        End With
        With _cboEdit(Item.Com_StopBit)
            .DisplayMember = Obvato.Defined.Text.DataTableDisplayMember
            .ValueMember = Obvato.Defined.Text.DataTableValueMember
            .DataSource = Obvato.Defined.StopBit.DataTable
            .SelectedIndex = -1
            .Enabled = bIsPortAvailable
            If bIsPortAvailable Then
                .SelectedValue = CInt(_Tool.Edit.COM(Index).StopBit.Signed)
                If .SelectedIndex = -1 Then
                    .SelectedValue = Obvato.Defined.StopBit.ValueMember(Obvato.Defined.StopBitIndex.One)
                End If
            End If
            .Visible = True
        End With
        With _cboEdit(Item.Com_Parity)
            .DisplayMember = Obvato.Defined.Text.DataTableDisplayMember
            .ValueMember = Obvato.Defined.Text.DataTableValueMember
            .DataSource = Obvato.Defined.Parity.DataTable
            .SelectedIndex = -1
            .Enabled = bIsPortAvailable
            If bIsPortAvailable Then
                .SelectedValue = CInt(_Tool.Edit.COM(Index).Parity.Signed)
                If .SelectedIndex = -1 Then
                    .SelectedValue = Obvato.Defined.Parity.ValueMember(Obvato.Defined.ParityIndex.None)
                End If
            End If
            .Visible = True
        End With
        With _cboEdit(Item.Com_DriverType)
            ' Driver choices follow the DriverConfig bits received for this port, not the Edit
            ' copy.
            Dim binValue As Integer = Convert.ToInt32(_Tool.Current.COM(Index).DriverConfig.Signed)
            .DisplayMember = Obvato.Defined.Text.DataTableDisplayMember
            .ValueMember = Obvato.Defined.Text.DataTableValueMember
            .DataSource = Obvato.Defined.DriverType.DataTable(binValue)
            .SelectedIndex = -1
            .Enabled = bIsPortAvailable
            If bIsPortAvailable Then
                .SelectedValue = CInt(_Tool.Edit.COM(Index).DriverType.Signed)
                If .SelectedIndex = -1 Then
                    ' No fixed fallback here; the first driver type offered is taken.
                    .SelectedIndex = 0
                End If
            End If
            .Visible = True
        End With
        ' RS485 ID box, clamped into 1..127 like the Config-page boxes; for example, an Edit value
        ' of 0 shows as 1.
        With _nudEdit(Item.Com_RS485ID)
            .DecimalPlaces = 0
            .Increment = 1
            .Maximum = Def.RS485ID_Max.Dec
            .Minimum = Def.RS485ID_Min.Dec
            .Value = .Minimum
            .Text = String.Empty
            .Enabled = bIsRs585IdAvailable
            Dim decEditValue As Decimal
            If bIsRs585IdAvailable Then
                decEditValue = Convert.ToDecimal(_Tool.Edit.COM(Index).Rs485Id.Signed)
                Select Case decEditValue
                    Case Is > .Maximum : .Value = .Maximum
                    Case Is < .Minimum : .Value = .Minimum
                    Case Else : .Value = decEditValue
                End Select
                .Text = .Value.ToString
            End If
            .Visible = True
        End With
        With _cboEdit(Item.Com_Terminator)
            .ValueMember = Obvato.Defined.Text.DataTableValueMember
            .DisplayMember = Obvato.Defined.Text.DataTableDisplayMember
            .DataSource = Obvato.Defined.Terminator.DataTable
            .SelectedIndex = -1
            .Enabled = bIsTerminatorAvailable
            If bIsTerminatorAvailable Then
                .SelectedValue = CInt(_Tool.Edit.COM(Index).Terminator.Signed)
                If .SelectedIndex = -1 Then
                    ' Fallback is the terminator's disable value.
                    .SelectedValue = Obvato.Defined.Terminator.ValueDisable
                End If
            End If
            .Visible = True
        End With
    End Sub
#End Region

#Region " Private Method - Less Important Routine"
    ''' <summary>
    ''' Returns the bit mask of operation ports offered for a controller type. P063 gets 0x1 + 0x2 +
    ''' 0x10 + 0x20 + 0x40 = 0x73 (115); every other type, NA included, gets 0x1 + 0x2 + 0x20 = 0x23
    ''' (35). The result is passed to OperationPort.DataTable.
    ''' </summary>
    Private Function SetOperationInputItem(ByVal Type As snt.CommType) As Integer
        Dim binValue As Integer = 0
        If Type = snt.CommType.P063 Then
            binValue += &H1
            binValue += &H2
            binValue += &H10
            binValue += &H20
            binValue += &H40
        Else
            binValue += &H1
            binValue += &H2
            binValue += &H20
        End If
        Return binValue
    End Function

    ''' <summary>
    ''' Runs at Apply, after SaveEditValue. When the network option box is checked, it overwrites
    ''' one port's serial settings in Edit with fixed values and the network-option driver type: COM
    ''' entry 1 for P063, entry 0 for any other type. Unchecked, Edit is left as saved.
    ''' </summary>
    Private Sub SetCommConfForNetworkDevice(ByVal Type As snt.CommType)
        If chkNtwOpt.Checked Then
            If Type = snt.CommType.P063 Then
                With _Tool.Edit.COM(1)
                    ' Baud rate is written as the hex text "3", the same value SetDefault uses.
                    .BaudRate.Set(Convert.ToInt16(3).ToString("X"), True)
                    .DataLength.Set(Obvato.Defined.DataLength.ValueMember(Obvato.Defined.DataLengthIndex.Bit8).ToString("X"), True)
                    .StopBit.Set(Obvato.Defined.StopBit.ValueMember(Obvato.Defined.StopBitIndex.One).ToString("X"), True)
                    .Parity.Set(Obvato.Defined.Parity.ValueMember(Obvato.Defined.ParityIndex.None).ToString("X"), True)
                    .DriverType.Set(Obvato.Defined.DriverType.ValueMember(Obvato.Defined.DriverTypeIndex.NetworkOption).ToString("X"), True)
                End With
            Else
                With _Tool.Edit.COM(0)
                    .BaudRate.Set(Convert.ToInt16(3).ToString("X"), True)
                    .DataLength.Set(Obvato.Defined.DataLength.ValueMember(Obvato.Defined.DataLengthIndex.Bit8).ToString("X"), True)
                    .StopBit.Set(Obvato.Defined.StopBit.ValueMember(Obvato.Defined.StopBitIndex.One).ToString("X"), True)
                    .Parity.Set(Obvato.Defined.Parity.ValueMember(Obvato.Defined.ParityIndex.None).ToString("X"), True)
                    .DriverType.Set(Obvato.Defined.DriverType.ValueMember(Obvato.Defined.DriverTypeIndex.NetworkOption).ToString("X"), True)
                End With
            End If
        End If
    End Sub

    ''' <summary>
    ''' Copies the controls of one page into Edit. Every value goes to Set as uppercase hex text, so
    ''' a timeout of 30 becomes "1E". The literal row numbers match Item. A combo with no selection
    ''' gives Nothing, which Convert.ToInt32 turns into 0, so "0" is stored for it.
    ''' </summary>
    Private Sub SaveEditValue(ByVal Index As Tab)
        Dim intValue As Integer = 0
        Select Case Index
            Case Tab.Obvato
                intValue = Convert.ToInt32(_cboEdit(0).SelectedValue)
                _Tool.Edit.OperationInputPort.Set(intValue.ToString("X"), True)
                intValue = Convert.ToInt32(_nudEdit(2).Value)
                _Tool.Edit.COM(0).Timeout.Set(intValue.ToString("X"), True)
                intValue = Convert.ToInt32(_nudEdit(4).Value)
                _Tool.Edit.COM(0).ProfibusAddress.Set(intValue.ToString("X"), True)
            Case Tab.Com1, Tab.Com2
                ' Tab.Com1 (1) maps to COM(0) and Tab.Com2 (2) maps to COM(1).
                With _Tool.Edit.COM(Index - 1)
                    ' _cboEdit(Item.Com_BaudRate)
                    intValue = Convert.ToInt32(_cboEdit(0).SelectedValue)
                    .BaudRate.Set(intValue.ToString("X"), True)
                    ' _cboEdit(Item.Com_DataLength)
                    intValue = Convert.ToInt32(_cboEdit(1).SelectedValue)
                    .DataLength.Set(intValue.ToString("X"), True)
                    ' _cboEdit(Item.Com_StopBit)
                    intValue = Convert.ToInt32(_cboEdit(2).SelectedValue)
                    .StopBit.Set(intValue.ToString("X"), True)
                    ' _cboEdit(Item.Com_Parity)
                    intValue = Convert.ToInt32(_cboEdit(3).SelectedValue)
                    .Parity.Set(intValue.ToString("X"), True)
                    ' _cboEdit(Item.Com_DriverType)
                    intValue = Convert.ToInt32(_cboEdit(4).SelectedValue)
                    .DriverType.Set(intValue.ToString("X"), True)
                    ' _nudEdit(Item.Com_RS485ID)
                    intValue = Convert.ToInt32(_nudEdit(5).Value)
                    .Rs485Id.Set(intValue.ToString("X"), True)
                    ' _cboEdit(Item.Com_Terminator)
                    intValue = Convert.ToInt32(_cboEdit(6).SelectedValue)
                    .Terminator.Set(intValue.ToString("X"), True)
                End With
        End Select
    End Sub

    ''' <summary>
    ''' Runs one read or write. It marks processing so the form cannot close, locks the controls and
    ''' shows the progress bar, clears any failure blink, hands the port name to Config and calls
    ''' RunProcess. Once that returns, it redraws the current page, enabled only if a controller
    ''' type was found, and unlocks. The redraw does not save the page first, so what is on screen
    ''' afterwards comes from Edit.
    ''' </summary>
    Private Sub ProcessComm(ByVal Mode As snt.Mode)
        _IsProcessing = True
        Me.Cursor = Cursors.AppStarting
        ' Focus moves to the hidden Quit button, which SetObjectEnabled never disables.
        btnQuit.Focus()
        SetObjectEnabled(False)
        tmrUpdate.Stop()
        ToolTip.RemoveAll()
        With tsslMsg
            .BackColor = Color.Transparent
            .Visible = True
        End With
        _Tool.Config.ComName = cboComPort.Text
        _Tool.RunProcess(Mode)
        ShowItem(_SelectedIndex, _Tool.Current.CommType <> snt.CommType.NA)
        SetObjectEnabled(True)
        Me.Cursor = Cursors.Default
        _IsProcessing = False
    End Sub

    ''' <summary>
    ''' Locks (False) or unlocks (True) the editing controls. Update follows Enabled alone, while
    ''' Default and Apply, on both buttons and menu, also need a known controller type. The progress
    ''' bar is visible exactly while locked.
    ''' </summary>
    Private Sub SetObjectEnabled(ByVal Enabled As Boolean)
        Me.SuspendLayout()

        Dim bResult As Boolean = _Tool.Current.CommType <> snt.CommType.NA

        ' Bot
        btnDefault.Enabled = Enabled AndAlso bResult
        btnApply.Enabled = Enabled AndAlso bResult

        ' Mnu
        _tsmiOpt(Mnu.OptDefault).Enabled = Enabled AndAlso bResult
        _tsmiOpt(Mnu.OptApply).Enabled = Enabled AndAlso bResult
        btnUpdate.Enabled = Enabled
        _tsmiOpt(Mnu.OptUpdate).Enabled = Enabled

        tbcConf.Enabled = Enabled
        pnlOpt.Enabled = Enabled
        cboComPort.Enabled = Enabled
        MenuStrip.Enabled = Enabled
        With tspbProc
            .Visible = Not Enabled
        End With
        Me.ResumeLayout()
    End Sub

    ''' <summary>
    ''' Resets Edit to fixed defaults without contacting the device. Only COM entries reporting
    ''' IsPortAvailable get serial defaults, and RS485 ID and terminator are set only where
    ''' available. The current page is then redrawn from Edit without saving the screen first, so
    ''' unsaved edits are dropped.
    ''' </summary>
    Private Sub SetDefault()
        With _Tool.Edit
            .OperationInputPort.Set("1", True)
            With .COM(0)
                .Timeout.Set("0", True)
                .ProfibusAddress.Set("0", True)
            End With
            For Index As Integer = 0 To 1
                With .COM(Index)
                    If .IsPortAvailable Then
                        .BaudRate.Set(Convert.ToInt16(3).ToString("X"), True)
                        .DataLength.Set(Obvato.Defined.DataLength.ValueMember(Obvato.Defined.DataLengthIndex.Bit8).ToString("X"), True)
                        .StopBit.Set(Obvato.Defined.StopBit.ValueMember(Obvato.Defined.StopBitIndex.One).ToString("X"), True)
                        .Parity.Set(Obvato.Defined.Parity.ValueMember(Obvato.Defined.ParityIndex.None).ToString("X"), True)
                        ' Takes the lowest set bit among bits 0 to 15 of DriverConfig as the
                        ' driver type. For DriverConfig 0x0A (binary 1010), bit 0 is skipped and
                        ' bit 1 taken, giving DriverTypeIndex 1. With no bit set, DriverType keeps
                        ' its old value.
                        For tempValue As Integer = 0 To 15
                            If ((.DriverConfig.Unsigned >> tempValue) And 1) = 1 Then
                                .DriverType.Set(Obvato.Defined.DriverType.ValueMember(CType(tempValue, Obvato.Defined.DriverTypeIndex)).ToString("X"), True)
                                Exit For
                            End If
                        Next
                        If .IsRs485IdAvailable Then
                            .Rs485Id.Set("1", True)
                        End If
                        If .IsTerminatorAvailable Then
                            .Terminator.Set(Obvato.Defined.Terminator.ValueDisable.ToString("X"), True)
                        End If
                    End If
                End With
            Next
        End With
        ' Redraws the page selected in tbcConf, enabled only when a controller type is known.
        ShowItem(CType(tbcConf.SelectedIndex, Tab), _Tool.Current.CommType <> snt.CommType.NA)
    End Sub

    ''' <summary>
    ''' Applies the About-dialog mode to page TabIndex. Every mode first resets access keys and
    ''' clears old tooltips. Yes sets _Tool.IsDebug, shows the Config button and adds tooltips.
    ''' Retry stops the blink, selects COM1, enables Update and fills fixed values.
    ''' </summary>
    Private Sub UpdateDialogModeItem(ByVal Mode As System.Windows.Forms.DialogResult, ByVal TabIndex As Integer)
        _Tool.IsDebug = (Mode = System.Windows.Forms.DialogResult.Yes)
        tsbConf.Visible = (Mode = System.Windows.Forms.DialogResult.Yes)
        SetAccessKey(Mode)
        ToolTip.RemoveAll()
        Select Case Mode
            Case System.Windows.Forms.DialogResult.Retry
                tmrUpdate.Stop()
                ' Setting Text on the DropDownList port box selects the matching entry if the list
                ' has one.
                cboComPort.Text = "COM1"
                tsslMsg.Visible = False
                tspbProc.Visible = False
                btnUpdate.Enabled = True

                ' Holding Ctrl+Shift in Retry mode instead clears the controller type and draws
                ' the page blank and disabled.
                If UI.Operation.CtrlShiftKeyDown(True) Then
                    _Tool.Current.CommType = snt.CommType.NA
                    Select Case TabIndex
                        Case Tab.Obvato : ShowItem_ObvatoConfig(False)
                        Case Tab.Com1, Tab.Com2 : ShowItem_ComConfig(0, False)
                    End Select
                Else
                    ' Without those keys, CommType is forced to P089, so Default and Apply become
                    ' usable without a read.
                    _Tool.Current.CommType = snt.CommType.P089
                    Select Case TabIndex
                        Case Tab.Obvato : ShowSample_ObvatoConfig()
                        Case Tab.Com1, Tab.Com2 : ShowSample_ComConfig()
                    End Select
                End If
                btnDefault.Enabled = _Tool.Current.CommType <> snt.CommType.NA
                btnApply.Enabled = _Tool.Current.CommType <> snt.CommType.NA
                btnQuit.Focus()
            Case System.Windows.Forms.DialogResult.Yes
                Select Case TabIndex
                    Case Tab.Obvato : ShowToolTip_Obvato()
                    Case Tab.Com1 : ShowToolTip_Com(0)
                    Case Tab.Com2 : ShowToolTip_Com(1)
                End Select
        End Select
    End Sub

    ''' <summary>
    ''' Retry mode removes the &amp; access keys from the menu roots and buttons; every other mode
    ''' restores them.
    ''' </summary>
    Private Sub SetAccessKey(ByVal Mode As System.Windows.Forms.DialogResult)
        If Mode = System.Windows.Forms.DialogResult.Retry Then
            _tsmiFile(Mnu.Root).Text = "File"
            _tsmiOpt(Mnu.Root).Text = "Option"
            _tsmiHelp(Mnu.Root).Text = "Help"
            btnDefault.Text = "Default"
            btnUpdate.Text = "Update"
            btnApply.Text = "Apply"
        Else
            _tsmiFile(Mnu.Root).Text = "&File"
            _tsmiOpt(Mnu.Root).Text = "&Option"
            _tsmiHelp(Mnu.Root).Text = "&Help"
            btnDefault.Text = "&Default"
            btnUpdate.Text = "&Update"
            btnApply.Text = "&Apply"
        End If
    End Sub

    ''' <summary>
    ''' Yes-mode tooltips for the Config page. Each value label shows the received raw value and
    ''' each edit control shows the Edit raw value, both as hex with 0x and as a number. One
    ''' StringBuilder is reused, and Length = 0 empties it before each field.
    ''' </summary>
    Private Sub ShowToolTip_Obvato()
        'Received
        Dim temp As New StringBuilder
        With _Tool.Current
            With .OperationInputPort
                temp.Length = 0
                temp.AppendLine(.HexWith0x)
                temp.AppendLine(.Unsigned.ToString) 'Represent binary value in decimal.
                ToolTip.SetToolTip(_lblValue(Item.Obvato_OperationPort), temp.ToString)
            End With
            With .COM(0)
                With .Timeout
                    temp.Length = 0
                    temp.AppendLine(.HexWith0x)
                    ' The timeout is shown signed, while the port and address are shown unsigned.
                    temp.AppendLine(.Signed.ToString)
                    ToolTip.SetToolTip(_lblValue(Item.Obvato_SerialCommTimeout), temp.ToString)
                End With
                With .ProfibusAddress
                    temp.Length = 0
                    temp.AppendLine(.HexWith0x)
                    temp.AppendLine(.Unsigned.ToString)
                    ToolTip.SetToolTip(_lblValue(Item.Obvato_ProfibusAddress), temp.ToString)
                End With
            End With
        End With
        'Edit
        With _Tool.Edit
            With .OperationInputPort
                temp.Length = 0
                temp.AppendLine(.HexWith0x)
                temp.AppendLine(.Unsigned.ToString) 'Represent binary value in decimal.
                ToolTip.SetToolTip(_cboEdit(Item.Obvato_OperationPort), temp.ToString)
            End With
            With .COM(0)
                With .Timeout
                    temp.Length = 0
                    temp.AppendLine(.HexWith0x)
                    temp.AppendLine(.Signed.ToString)
                    ToolTip.SetToolTip(_nudEdit(Item.Obvato_SerialCommTimeout), temp.ToString)
                End With
                With .ProfibusAddress
                    temp.Length = 0
                    temp.AppendLine(.HexWith0x)
                    temp.AppendLine(.Unsigned.ToString)
                    ToolTip.SetToolTip(_nudEdit(Item.Obvato_ProfibusAddress), temp.ToString)
                End With
            End With
        End With
    End Sub

    ''' <summary>
    ''' Same for a COM page, indexed 0 or 1. The panel itself gets a tooltip with the port's
    ''' Received text; then each of the seven value labels and edit controls gets its raw value in
    ''' hex and signed decimal.
    ''' </summary>
    Private Sub ShowToolTip_Com(ByVal Index As Integer)
        Dim temp As New StringBuilder
        'Received
        temp.Length = 0
        temp.AppendLine(String.Format("Received (COM{0}): {1}", (Index + 1).ToString, _Tool.Current.COM(Index).Received))
        ToolTip.SetToolTip(pnlOpt, temp.ToString)
        With _Tool.Current.COM(Index)
            With .BaudRate
                temp.Length = 0
                temp.AppendLine(.HexWith0x)
                temp.AppendLine(.Signed.ToString)
                ToolTip.SetToolTip(_lblValue(Item.Com_BaudRate), temp.ToString)
            End With
            With .DataLength
                temp.Length = 0
                temp.AppendLine(.HexWith0x)
                temp.AppendLine(.Signed.ToString)
                ToolTip.SetToolTip(_lblValue(Item.Com_DataLength), temp.ToString)
            End With
            With .StopBit
                temp.Length = 0
                temp.AppendLine(.HexWith0x)
                temp.AppendLine(.Signed.ToString)
                ToolTip.SetToolTip(_lblValue(Item.Com_StopBit), temp.ToString)
            End With
            With .Parity
                temp.Length = 0
                temp.AppendLine(.HexWith0x)
                temp.AppendLine(.Signed.ToString)
                ToolTip.SetToolTip(_lblValue(Item.Com_Parity), temp.ToString)
            End With
            With .DriverType
                temp.Length = 0
                temp.AppendLine(.HexWith0x)
                temp.AppendLine(.Signed.ToString)
                ToolTip.SetToolTip(_lblValue(Item.Com_DriverType), temp.ToString)
            End With
            With .Rs485Id
                temp.Length = 0
                temp.AppendLine(.HexWith0x)
                temp.AppendLine(.Signed.ToString)
                ToolTip.SetToolTip(_lblValue(Item.Com_RS485ID), temp.ToString)
            End With
            With .Terminator
                temp.Length = 0
                temp.AppendLine(.HexWith0x)
                temp.AppendLine(.Signed.ToString)
                ToolTip.SetToolTip(_lblValue(Item.Com_Terminator), temp.ToString)
            End With
        End With
        'Edit
        With _Tool.Edit.COM(Index)
            With .BaudRate
                temp.Length = 0
                temp.AppendLine(.HexWith0x)
                temp.AppendLine(.Signed.ToString)
                ToolTip.SetToolTip(_cboEdit(Item.Com_BaudRate), temp.ToString)
            End With
            With .DataLength
                temp.Length = 0
                temp.AppendLine(.HexWith0x)
                temp.AppendLine(.Signed.ToString)
                ToolTip.SetToolTip(_cboEdit(Item.Com_DataLength), temp.ToString)
            End With
            With .StopBit
                temp.Length = 0
                temp.AppendLine(.HexWith0x)
                temp.AppendLine(.Signed.ToString)
                ToolTip.SetToolTip(_cboEdit(Item.Com_StopBit), temp.ToString)
            End With
            With .Parity
                temp.Length = 0
                temp.AppendLine(.HexWith0x)
                temp.AppendLine(.Signed.ToString)
                ToolTip.SetToolTip(_cboEdit(Item.Com_Parity), temp.ToString)
            End With
            With .DriverType
                temp.Length = 0
                temp.AppendLine(.HexWith0x)
                temp.AppendLine(.Signed.ToString)
                ToolTip.SetToolTip(_cboEdit(Item.Com_DriverType), temp.ToString)
            End With
            With .Rs485Id
                temp.Length = 0
                temp.AppendLine(.HexWith0x)
                temp.AppendLine(.Signed.ToString)
                ToolTip.SetToolTip(_nudEdit(Item.Com_RS485ID), temp.ToString)
            End With
            With .Terminator
                temp.Length = 0
                temp.AppendLine(.HexWith0x)
                temp.AppendLine(.Signed.ToString)
                ToolTip.SetToolTip(_cboEdit(Item.Com_Terminator), temp.ToString)
            End With
        End With
    End Sub

    ''' <summary>
    ''' Retry-mode Config page: enables every row and writes fixed texts without reading the device.
    ''' The port combo is bound to the list for P089, and its display text picks the row.
    ''' </summary>
    Private Sub ShowSample_ObvatoConfig()
        With _lblItem(Item.Obvato_OperationPort)
            .Enabled = True
        End With
        With _lblItem(Item.Obvato_SerialCommTimeout)
            .Enabled = True
        End With
        With _lblItem(Item.Obvato_ProfibusAddress)
            .Enabled = True
        End With
        With lblRemark
            .Enabled = True
        End With
        With chkNtwOpt
            .Enabled = True
        End With
        With _lblValue(Item.Obvato_OperationPort)
            .Text = Obvato.Defined.OperationPort.DisplayMember(Obvato.Defined.OperationPortIndex.ObvatoLinkCu)
            .Enabled = True
        End With
        With _lblValue(Item.Obvato_SerialCommTimeout)
            .Text = "0"
            .Enabled = True
        End With
        With _lblValue(Item.Obvato_ProfibusAddress)
            .Text = "0"
            .Enabled = True
        End With
        With _cboEdit(Item.Obvato_OperationPort)
            Dim binValue As Integer = SetOperationInputItem(snt.CommType.P089)
            .DisplayMember = Obvato.Defined.Text.DataTableDisplayMember
            .ValueMember = Obvato.Defined.Text.DataTableValueMember
            .DataSource = Obvato.Defined.OperationPort.DataTable(binValue)
            ' Setting Text on the DropDownList selects the row with that display text.
            .Text = Obvato.Defined.OperationPort.DisplayMember(Obvato.Defined.OperationPortIndex.ObvatoLinkCu)
            .Enabled = True
        End With
        With _nudEdit(Item.Obvato_SerialCommTimeout)
            .Text = "0"
            .Enabled = True
        End With
        With _nudEdit(Item.Obvato_ProfibusAddress)
            .Text = "0"
            .Enabled = True
        End With
    End Sub

    ''' <summary>
    ''' Retry-mode COM page: enables every item label and value label, then writes fixed display
    ''' texts and edit values. The driver list is bound to mask 0x2 + 0x8 + 0x10 = 0x1A (26).
    ''' </summary>
    Private Sub ShowSample_ComConfig()
        For Each x As Label In _lblItem
            x.Enabled = True
        Next
        For Each x As Label In _lblValue
            x.Enabled = True
        Next
        With _lblValue(Item.Com_BaudRate)
            .Text = Obvato.Defined.BaudRate.DisplayMember(Obvato.Defined.BaudRateIndex.Br9600)
        End With
        With _lblValue(Item.Com_DataLength)
            .Text = Obvato.Defined.DataLength.DisplayMember(Obvato.Defined.DataLengthIndex.Bit8)
        End With
        With _lblValue(Item.Com_StopBit)
            .Text = Obvato.Defined.StopBit.DisplayMember(Obvato.Defined.StopBitIndex.One)
        End With
        With _lblValue(Item.Com_Parity)
            .Text = Obvato.Defined.Parity.DisplayMember(Obvato.Defined.ParityIndex.None)
        End With
        With _lblValue(Item.Com_DriverType)
            .Text = Obvato.Defined.DriverType.DisplayMember(Obvato.Defined.DriverTypeIndex.NetworkOption)
        End With
        With _lblValue(Item.Com_RS485ID)
            .Text = "1"
        End With
        With _lblValue(Item.Com_Terminator)
            .Text = Obvato.Defined.Terminator.DisplayDisable
        End With

        ' Edit part
        With _cboEdit(Item.Com_BaudRate)
            .Text = Obvato.Defined.BaudRate.DisplayMember(Obvato.Defined.BaudRateIndex.Br9600)
            .Enabled = True
        End With
        With _cboEdit(Item.Com_DataLength)
            .Text = Obvato.Defined.DataLength.DisplayMember(Obvato.Defined.DataLengthIndex.Bit8)
            .Enabled = True
        End With
        With _cboEdit(Item.Com_StopBit)
            .Text = Obvato.Defined.StopBit.DisplayMember(Obvato.Defined.StopBitIndex.One)
            .Enabled = True
        End With
        With _cboEdit(Item.Com_Parity)
            .Text = Obvato.Defined.Parity.DisplayMember(Obvato.Defined.ParityIndex.None)
            .Enabled = True
        End With
        With _cboEdit(Item.Com_DriverType)
            Dim binValue As Integer = 0
            binValue += &H2
            binValue += &H8
            binValue += &H10
            .DisplayMember = Obvato.Defined.Text.DataTableDisplayMember
            .ValueMember = Obvato.Defined.Text.DataTableValueMember
            .DataSource = Obvato.Defined.DriverType.DataTable(binValue)
            .Text = Obvato.Defined.DriverType.DisplayMember(Obvato.Defined.DriverTypeIndex.NetworkOption)
            .Enabled = True
        End With
        With _nudEdit(Item.Com_RS485ID)
            .Text = "0"
            .Enabled = True
        End With
        With _cboEdit(Item.Com_Terminator)
            .Text = Obvato.Defined.Terminator.DisplayDisable
            .Enabled = True
        End With
    End Sub
#End Region

End Class
