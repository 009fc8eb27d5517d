Option Strict Off
Option Explicit On

Namespace NnsTextBox

    ''' <summary>
    ''' 入力用テキストボックス：Shift_JIS のバイト数で MaxByte までに制限する。
    ''' </summary>
    Public Class NnsTextBox
        Inherits System.Windows.Forms.TextBox

        Private Shared ReadOnly mShift_JIS As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_JIS")

        ''' <summary>入力できる最大バイト数（0 は制限なし）</summary>
        Public Property MaxByte As Integer

        Protected Overrides Sub OnTextChanged(ByVal e As EventArgs)
            ' The count is in Shift_JIS bytes, so a full-width character uses two; a MaxByte of 0
            ' or less turns the limit off.
            If MaxByte > 0 AndAlso mShift_JIS.GetByteCount(Text) > MaxByte Then
                Dim strText = Text
                Do While mShift_JIS.GetByteCount(strText) > MaxByte
                    ' Drops one character at a time from the end until it fits. For example,
                    ' MaxByte 3 and "ａｂ" (4 bytes) leave "ａ".
                    strText = strText.Substring(0, strText.Length - 1)
                Loop
                ' Setting Text raises this handler again; the shortened text fits, so that call
                ' reaches the base handler, and this one exits without calling it.
                Text = strText
                ' Moves the caret to the end of the trimmed text.
                SelectionStart = Text.Length
                Exit Sub
            End If
            MyBase.OnTextChanged(e)
        End Sub
    End Class

End Namespace
