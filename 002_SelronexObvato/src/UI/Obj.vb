' Stateless shared helpers for forms and controls: checking and centring a form's position,
' refilling a COM port list, toggling CheckBoxes, and setting a ToolStripProgressBar value.
Option Strict On
Option Explicit On

Imports System.Drawing
Imports System.Windows.Forms

Namespace UI
''' <summary>
''' WindowsフォームやComboBoxクラスのオブジェクトを取り扱うクラスです。
''' </summary>
Public Class Obj

    ''' <summary>
    ''' Formの位置を調べ、ディスプレイの表示範囲内に存在する場合は、Trueを返します。
    ''' </summary>
    ''' <param name="frmObj"></param>
    Public Shared Function CheckFormLocationOnScreen(ByVal frmObj As Form) As Boolean
        For Each D As Screen In Screen.AllScreens
            ' Only the top-left corner is tested, so a form mostly off screen still passes when
            ' that corner is on any screen.
            If D.Bounds.Contains(frmObj.Location) Then Return True
        Next
        Return False
    End Function

    ''' <summary>
    ''' Formの初期表示位置を、メインディスプレイの中央にするための座標を返します。
    ''' </summary>
    ''' <param name="frmObj"></param>
    Public Shared Function GetFormLocationCenterOfPrimaryScreen(ByVal frmObj As Form) As Point
        Dim bounds As Rectangle = Screen.PrimaryScreen.WorkingArea
        ' For a working area at 0,0 sized 1920x1040 and an 800x600 form this gives (560, 220).
        Return New Point(bounds.X + (bounds.Width - frmObj.Width) \ 2, bounds.Y + (bounds.Height - frmObj.Height) \ 2)
    End Function

    ''' <summary>
    ''' COMポートの情報が最新になるよう更新
    ''' </summary>
    ''' <param name="cboObj"></param>
    ''' <param name="Value"></param>
    Public Shared Sub UpdateComPortList(ByVal cboObj As ComboBox, ByVal Value As String)
        With cboObj
            'COMポート一覧を更新する'
            With .Items
                .Clear()
                For Each v As String In IO.Ports.SerialPort.GetPortNames()
                    .Add(v)
                Next
            End With

            'コンボボックスを開いたときに選択されているCOMポートを設定する'
            Try
                ' If setting Text throws, the selection is cleared instead.
                .Text = Value
            Catch ex As Exception
                .SelectedIndex = -1
            End Try

        End With
    End Sub

    ''' <summary>
    ''' The first CheckBox found sets value to its inverse, and every CheckBox in the tree gets that
    ''' value. first and value are ByRef so the recursion shares them: a checked first box unchecks
    ''' all.
    ''' </summary>
    Public Shared Sub SetCheckboxChecked(ByVal top As Control, Optional ByRef first As Boolean = True, Optional ByRef value As Boolean = False)

        Dim ctrl As Control

        For Each ctrl In top.Controls
            If first Then
                If TypeOf ctrl Is CheckBox Then
                    value = Not DirectCast(ctrl, CheckBox).Checked
                    first = False
                End If
            End If
            If ctrl.HasChildren Then SetCheckboxChecked(ctrl, first, value)
            If TypeOf ctrl Is CheckBox Then DirectCast(ctrl, CheckBox).Checked = value
        Next

    End Sub

    Public Shared Sub SetProgressValue(ByVal tspbObj As ToolStripProgressBar,
                                       Optional ByVal Value As Integer = -1,
                                       Optional ByVal Maximum As Integer = -1,
                                       Optional ByVal VisibleControl As Boolean = True)
        With tspbObj
            If Value = -1 Then
                Value = .Value + 1
            End If

            If Maximum <> -1 AndAlso .Maximum <> Maximum Then
                .Maximum = Maximum
            End If

            ' Value + 1 must stay within Maximum, so the maximum is raised first and then lowered:
            ' Maximum 10, Value 12 ends at 12/12. Value -1 means current value plus one; Maximum
            ' -1 keeps the maximum.
            If Value >= .Maximum Then
                .Maximum = Value + 1
                .Value = Value + 1
                .Maximum = Value
                .Value = Value
            Else
                .Value = Value + 1
                .Value = Value
            End If

            If VisibleControl Then
                If Not .Visible Then
                    .Visible = True
                End If
            End If

        End With
    End Sub

End Class
End Namespace
