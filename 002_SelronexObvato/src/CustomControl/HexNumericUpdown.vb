' A NumericUpDown that shows and edits its value as zero-padded hex. UpdateEditText first parses
' any pending user edit into Value, then rewrites Text at the TextNumber width. ValidateEditText
' runs the same parse and then the reformat. Setting TextNumber redraws at once.
Imports System.ComponentModel

Namespace CustomControl
Public Class HexNumericUpdown
    Inherits NumericUpDown

    ''' <summary>
    ''' Display width in digits; 4 by default.
    ''' </summary>
    Private _txt_num As Int32 = 4

    Public Sub New()
        ' The overrides below format and parse the text; Hexadecimal lets A-F through the key filter.
        Hexadecimal = True
    End Sub

    ''' <summary>
    ''' get maximum for int32
    ''' </summary>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Shadows Property Maximum() As Decimal
        Get
            Return MyBase.Maximum
        End Get
        Set(ByVal value As Decimal)
            MyBase.Maximum = value
        End Set
    End Property

    ''' <summary>
    ''' set max input character mode 4 or 6 or 8
    ''' </summary>
    Public Property TextNumber() As Int32
        Get
            Return _txt_num
        End Get
        Set(ByVal value As Int32)
            _txt_num = value
            UpdateEditText()
        End Set
    End Property

    ''' <summary>
    ''' base of numeric
    ''' </summary>
    Protected Overrides Sub UpdateEditText()
        If (UserEdit) Then
            HexParseEditText()
        End If

        If (Not String.IsNullOrEmpty(Me.Text)) Then
            ' ChangingText keeps the base control from treating this Text change as a user edit.
            ChangingText = True
            ' Widths up to 4 format Value as Int16, so −1 shows as FFFF, and a Value outside the
            ' Int16 range makes Convert.ToInt16 throw.
            If _txt_num <= 4 Then
                Text = String.Format("{0:X}", Convert.ToInt16(Value)).PadLeft(_txt_num, "0"c)
            Else
                Text = String.Format("{0:X}", Convert.ToInt32(Value)).PadLeft(_txt_num, "0"c)
            End If
        End If
    End Sub

    Protected Overrides Sub ValidateEditText()
        HexParseEditText()
        UpdateEditText()
    End Sub

    Private Sub HexParseEditText()
        Try
            If (Not String.IsNullOrEmpty(Me.Text)) Then
                ' A parse error, or a Value outside Minimum and Maximum, is swallowed; Finally
                ' still clears UserEdit so the next update reformats.
                Value = Convert.ToInt64(Me.Text, 16)
            End If
        Catch ex As Exception
        Finally
            UserEdit = False
        End Try
    End Sub

End Class
End Namespace
