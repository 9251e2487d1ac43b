' Shared helpers that test whether a modifier combination, optionally with one key, is pressed,
' plus a Device Manager launcher. Each property only names a combination and passes it to
' CheckModifierKeyDown or CheckKeyModifierKeyDown. The overloads without KeyEventArgs read
' Control.ModifierKeys at call time; the others read the event's Alt, Control and Shift flags.
' OtherModifierKeyConsidered = True requires an exact match, so an extra held modifier gives
' False. False only needs the named modifiers down and ignores the others.
Imports System.Windows.Forms

Namespace UI
Public Class Operation

#Region " Public Functions "

#Region " Properties "

#Region " Static "

#Region " Get's "

#Region " Modifier Keys "

    ''' <summary>
    ''' [Alt]キーが押されている場合、Trueを返します。
    ''' </summary>
    ''' <value></value>
    Public Shared ReadOnly Property AltKeyDown(Optional ByVal OtherModifierKeyConsidered As Boolean = False) As Boolean
        Get
            ' Reads the modifier state when the property is read, not at any earlier key event.
            Return CheckModifierKeyDown(Keys.Alt, OtherModifierKeyConsidered)
        End Get
    End Property

    ''' <summary>
    ''' [Alt]キーが押されている場合、Trueを返します。
    ''' </summary>
    ''' <value></value>
    Public Shared ReadOnly Property AltKeyDown([e] As KeyEventArgs, Optional OtherModifierKeyConsidered As Boolean = False) As Boolean
        Get
            Return CheckModifierKeyDown([e], Keys.Alt, OtherModifierKeyConsidered)
        End Get
    End Property

    ''' <summary>
    ''' [Ctrl]キーが押されている場合、Trueを返します。
    ''' </summary>
    ''' <value></value>
    Public Shared ReadOnly Property CtrlKeyDown(Optional ByVal OtherModifierKeyConsidered As Boolean = False) As Boolean
        Get
            Return CheckModifierKeyDown(Keys.Control, OtherModifierKeyConsidered)
        End Get
    End Property

    ''' <summary>
    ''' [Ctrl]キーが押されている場合、Trueを返します。
    ''' </summary>
    ''' <value></value>
    Public Shared ReadOnly Property CtrlKeyDown(ByVal e As KeyEventArgs, Optional OtherModifierKeyConsidered As Boolean = False) As Boolean
        Get
            Return CheckModifierKeyDown(e, Keys.Control, OtherModifierKeyConsidered)
        End Get
    End Property

    ''' <summary>
    ''' [Shift]キーが押されている場合、Trueを返します。
    ''' </summary>
    ''' <value></value>
    Public Shared ReadOnly Property ShiftKeyDown(Optional ByVal OtherModifierKeyConsidered As Boolean = False) As Boolean
        Get
            Return CheckModifierKeyDown(Keys.Shift, OtherModifierKeyConsidered)
        End Get
    End Property

    ''' <summary>
    ''' [Shift]キーが押されている場合、Trueを返します。
    ''' </summary>
    ''' <value></value>
    Public Shared ReadOnly Property ShiftKeyDown(ByVal e As KeyEventArgs, Optional OtherModifierKeyConsidered As Boolean = False) As Boolean
        Get
            Return CheckModifierKeyDown(e, Keys.Shift, OtherModifierKeyConsidered)
        End Get
    End Property

#Region " 2 Modifier Keys "

    ''' <summary>
    ''' [Alt]キーおよび[Ctrl]キーが押されている場合、Trueを返します。
    ''' </summary>
    ''' <value></value>
    Public Shared ReadOnly Property AltCtrlKeyDown(Optional ByVal OtherModifierKeyConsidered As Boolean = False) As Boolean
        Get
            ' The flags are combined with Or, so every listed modifier must be down.
            Return CheckModifierKeyDown(Keys.Control Or Keys.Alt, OtherModifierKeyConsidered)
        End Get
    End Property

    ''' <summary>
    ''' [Alt]キーおよび[Ctrl]キーが押されている場合、Trueを返します。
    ''' </summary>
    ''' <value></value>
    Public Shared ReadOnly Property AltCtrlKeyDown(ByVal e As KeyEventArgs, Optional OtherModifierKeyConsidered As Boolean = False) As Boolean
        Get
            Return CheckModifierKeyDown(e, Keys.Control Or Keys.Alt, OtherModifierKeyConsidered)
        End Get
    End Property

    ''' <summary>
    ''' [Alt]および[Shift]キーが押されている場合、Trueを返します。
    ''' </summary>
    ''' <value></value>
    Public Shared ReadOnly Property AltShiftKeyDown(Optional ByVal OtherModifierKeyConsidered As Boolean = False) As Boolean
        Get
            Return CheckModifierKeyDown(Keys.Shift Or Keys.Alt, OtherModifierKeyConsidered)
        End Get
    End Property

    ''' <summary>
    ''' [Alt]および[Shift]キーが押されている場合、Trueを返します。
    ''' </summary>
    ''' <value></value>
    Public Shared ReadOnly Property AltShiftKeyDown(ByVal e As KeyEventArgs, Optional OtherModifierKeyConsidered As Boolean = False) As Boolean
        Get
            Return CheckModifierKeyDown(e, Keys.Shift Or Keys.Alt, OtherModifierKeyConsidered)
        End Get
    End Property

    ''' <summary>
    ''' [Ctrl]および[Shift]キーが押されている場合、Trueを返します。
    ''' </summary>
    ''' <value></value>
    Public Shared ReadOnly Property CtrlShiftKeyDown(Optional ByVal OtherModifierKeyConsidered As Boolean = False) As Boolean
        Get
            Return CheckModifierKeyDown(Keys.Shift Or Keys.Control, OtherModifierKeyConsidered)
        End Get
    End Property

    ''' <summary>
    ''' [Ctrl]および[Shift]キーが押されている場合、Trueを返します。
    ''' </summary>
    ''' <value></value>
    Public Shared ReadOnly Property CtrlShiftKeyDown(ByVal e As KeyEventArgs, Optional OtherModifierKeyConsidered As Boolean = False) As Boolean
        Get
            Return CheckModifierKeyDown(e, Keys.Shift Or Keys.Control, OtherModifierKeyConsidered)
        End Get
    End Property

#End Region

#Region " 3 Modifier Keys "

    ''' <summary>
    ''' [Alt]および[Ctrl]および[Shift]キーが押されている場合、Trueを返します。
    ''' </summary>
    ''' <value></value>
    Public Shared ReadOnly Property AltCtrlShiftKeyDown(Optional ByVal OtherModifierKeyConsidered As Boolean = False) As Boolean
        Get
            Return CheckModifierKeyDown(Keys.Shift Or Keys.Control Or Keys.Alt, OtherModifierKeyConsidered)
        End Get
    End Property

    Public Shared ReadOnly Property AltCtrlShiftKeyDown(ByVal e As KeyEventArgs, Optional OtherModifierKeyConsidered As Boolean = False) As Boolean
        Get
            Return CheckModifierKeyDown(e, Keys.Shift Or Keys.Control Or Keys.Alt, OtherModifierKeyConsidered)
        End Get
    End Property

    Public Shared ReadOnly Property CtrlShiftZKeyDown(ByVal e As KeyEventArgs, Optional OtherModifierKeyConsidered As Boolean = False) As Boolean
        Get
            ' The Z bit rides in Key with the modifiers; CheckKeyModifierKeyDown strips the
            ' modifiers and compares what is left with e.KeyCode.
            Return CheckKeyModifierKeyDown(e, Keys.Z Or Keys.Shift Or Keys.Control, OtherModifierKeyConsidered)
        End Get
    End Property

#End Region

#End Region

#End Region

#End Region

#End Region

#Region " Methods "

#Region " Regular "

    ''' <summary>
    ''' With Ctrl+Shift held, an exact Ctrl check fails because ModifierKeys is Control Or Shift. A
    ''' loose check masks it to Control and passes.
    ''' </summary>
    Public Shared Function CheckModifierKeyDown([Key] As Keys, ByVal OtherModifierKeyConsidered As Boolean) As Boolean

        If OtherModifierKeyConsidered Then
            Return (Control.ModifierKeys) = [Key]
        Else
            Return (Control.ModifierKeys And [Key]) = [Key]
        End If

    End Function

    ''' <summary>
    ''' Only the Alt, Control and Shift bits of Key are read, and any key code in it is ignored.
    ''' Each modifier in Key must be down; in exact mode every other modifier must be up.
    ''' </summary>
    Public Shared Function CheckModifierKeyDown(ByVal e As KeyEventArgs, [Key] As Keys, ByVal OtherModifierKeyConsidered As Boolean) As Boolean

        Dim Alt As Boolean = (([Key] And Keys.Alt) = Keys.Alt)
        Dim Control As Boolean = (([Key] And Keys.Control) = Keys.Control)
        Dim Shift As Boolean = (([Key] And Keys.Shift) = Keys.Shift)

        If Alt Then

            If Not e.Alt Then Return False

        ElseIf OtherModifierKeyConsidered Then

            If e.Alt Then Return False

        End If

        If Control Then

            If Not e.Control Then Return False

        ElseIf OtherModifierKeyConsidered Then

            If e.Control Then Return False

        End If

        If Shift Then

            If Not e.Shift Then Return False

        ElseIf OtherModifierKeyConsidered Then

            If e.Shift Then Return False

        End If

        Return True

    End Function

    ''' <summary>
    ''' 引数で指定されたキーの組み合わせが、押下されているのか調べます。
    ''' </summary>
    ''' <param name="e">C_KeyDown(Sender As Object, e As System.Windows.Forms.KeyEventArgs)</param>
    ''' <param name="Key"></param>
    ''' <param name="OtherModifierKeyConsidered">
    ''' 押下されているキーが、引数の組み合わせ以外のキーが含まれる場合、: Trueを返します。<br/>
    ''' 含まれない場合 : Falseを返します。<br/>
    ''' </param>
    ''' <returns></returns>
    Public Shared Function CheckKeyModifierKeyDown(ByVal e As KeyEventArgs, [Key] As Keys, ByVal OtherModifierKeyConsidered As Boolean) As Boolean

        ' Each required modifier that is down is also subtracted from KeyTemp. Once all three
        ' checks pass, KeyTemp holds only the key code: Z Or Shift Or Control ends as Keys.Z.
        Dim Alt As Boolean = (([Key] And Keys.Alt) = Keys.Alt)
        Dim Control As Boolean = (([Key] And Keys.Control) = Keys.Control)
        Dim Shift As Boolean = (([Key] And Keys.Shift) = Keys.Shift)

        Dim KeyTemp As Keys = [Key]

        If Alt Then
            If Not e.Alt Then
                Return False
            Else
                KeyTemp -= Keys.Alt
            End If
        Else
            If OtherModifierKeyConsidered AndAlso e.Alt Then Return False
        End If

        If Control Then
            If Not e.Control Then
                Return False
            Else
                KeyTemp -= Keys.Control
            End If
        Else
            If OtherModifierKeyConsidered AndAlso e.Control Then Return False
        End If

        If Shift Then
            If Not e.Shift Then
                Return False
            Else
                KeyTemp -= Keys.Shift
            End If
        Else
            If OtherModifierKeyConsidered AndAlso e.Shift Then Return False
        End If

        'Alt, Control, Shift以外のshortcut key押下判定'
        If OtherModifierKeyConsidered Then
            ' In exact mode the key code must equal KeyTemp even when KeyTemp is Keys.None.
            If e.KeyCode <> KeyTemp Then Return False
        Else
            'DKCodeにKeys.None(0x0000)は判定のために格納していない'
            If KeyTemp <> Keys.None Then
                ' In loose mode a combination without a key code accepts any key; one with a key
                ' code needs that exact key.
                If e.KeyCode = Keys.None Then
                    Return False
                End If
            End If
            If ((KeyTemp <> Keys.None) AndAlso (e.KeyCode <> KeyTemp)) Then
                Return False
            End If
        End If

        Return True

    End Function

#End Region

#Region " Computer "

    Public Shared Sub OpenDeviceManager()
        ' Starts control.exe with Device Manager's canonical name and returns without waiting for
        ' the window.
        Process.Start("control.exe", "/name Microsoft.DeviceManager")
    End Sub


#End Region

#End Region

#End Region

End Class
End Namespace
