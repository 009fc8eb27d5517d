Option Strict Off
Option Explicit On

Namespace Frmプリント範囲

    ''' <summary>
    ''' 画面下部：ステータス行、処理中バー、ファンクションキー（F1～F12、Shift を押している間は 13～24）
    ''' </summary>
    Public Class CntFP
        Inherits System.Windows.Forms.UserControl

        ''' <summary>
        ''' Indexed by key number 1 to 24, where 13 to 24 are the Shift set; index 0 is reset but
        ''' never shown. A False entry disables that key's button and paints it in the default
        ''' control colour, whatever colour is stored.
        ''' </summary>
        Public mcntFPintF_FUNC(24) As Boolean
        ''' <summary>
        ''' This holds the top line of the caption. cntsubFP_Disp joins it to the matching
        ''' mcntFPstrB_NAME entry with a line break.
        ''' </summary>
        Public mcntFPstrL_NAME(24) As String
        Public mcntFPstrB_NAME(24) As String
        Public mcntFPcolBColor(24) As Color
        Public mcntFPcolFColor(24) As Color
        ''' <summary>
        ''' Setting this alone changes nothing on screen; it is shown only by cntsubFP_Disp(5).
        ''' </summary>
        Public mcntFPstrMsg As String = ""
        ''' <summary>(0) 処理件数　(1) 処理済件数</summary>
        Public mcntFPintPbar(1) As Integer

        ''' <summary>キーのボタンが押された（キー番号 1～24）</summary>
        Public Event FP_Click(ByVal intKey As Integer)

        Public ReadOnly lblMsg As New Label With {.Name = "lblMsg", .Location = New Point(4, 4), .Size = New Size(640, 20), .BorderStyle = BorderStyle.Fixed3D}
        Public ReadOnly pgbBar As New ProgressBar With {.Name = "pgbBar", .Location = New Point(650, 4), .Size = New Size(340, 20)}
        ''' <summary>
        ''' Slots 1 to 12 hold the buttons and slot 0 stays empty, so the index equals the F-key
        ''' number.
        ''' </summary>
        Private ReadOnly mbtnKey(12) As Button
        Private mblnShift As Boolean

        Public Sub New()
            Height = 68
            Dock = DockStyle.Bottom
            Controls.Add(lblMsg)
            Controls.Add(pgbBar)
            For i = 1 To 12
                ' Copied on each pass so each lambda captures its own number; VB lambdas would
                ' otherwise share the one loop variable.
                Dim intKey = i
                mbtnKey(i) = New Button With {.Name = "btnF" & i, .Location = New Point(4 + (i - 1) * 82, 30), .Size = New Size(80, 34), .TabStop = False}
                ' Shift is read at click time, so with Shift held the F3 button raises 15.
                AddHandler mbtnKey(i).Click, Sub() RaiseEvent FP_Click(intKey + If(mblnShift, 12, 0))
                Controls.Add(mbtnKey(i))
            Next
            ' Fills all 25 slots with empty captions, disabled keys and system colours, so a
            ' display before setup shows blank, disabled keys.
            mcntFP_Init()
        End Sub

        Public Sub mcntFP_Init()
            For i = 0 To 24
                mcntFPintF_FUNC(i) = False
                mcntFPstrL_NAME(i) = ""
                mcntFPstrB_NAME(i) = ""
                mcntFPcolBColor(i) = SystemColors.Control
                mcntFPcolFColor(i) = SystemColors.ControlText
            Next
            mcntFPstrMsg = ""
            mcntFPintPbar(0) = 0
            mcntFPintPbar(1) = 0
        End Sub

        ''' <summary>Shift を押している間は 13～24 のキーを出す。</summary>
        Public Sub subShift(ByVal blnShift As Boolean)
            ' An unchanged state returns early, so repeated key events do not redraw the buttons.
            If mblnShift = blnShift Then Exit Sub
            mblnShift = blnShift
            cntsubFP_Disp(1)
        End Sub

        ''' <summary>1:キー　5:メッセージ　6:処理中バー　を表示する。</summary>
        Public Sub cntsubFP_Disp(ByVal intType As Integer)
            Select Case intType
                Case 1
                    For i = 1 To 12
                        ' Button i shows slot i, or slot i + 12 while Shift is held; for example,
                        ' button 1 shows slot 13.
                        Dim intKey = i + If(mblnShift, 12, 0)
                        With mbtnKey(i)
                            .Text = mcntFPstrL_NAME(intKey) & vbCrLf & mcntFPstrB_NAME(intKey)
                            .Enabled = mcntFPintF_FUNC(intKey)
                            .BackColor = If(mcntFPintF_FUNC(intKey), mcntFPcolBColor(intKey), SystemColors.Control)
                            .ForeColor = mcntFPcolFColor(intKey)
                        End With
                    Next
                Case 5
                    lblMsg.Text = mcntFPstrMsg
                Case 6
                    ' Maximum is at least 1 and Value is clamped to 0..Maximum. For example, total
                    ' 0 and done 5 give Maximum 1 and Value 1.
                    pgbBar.Maximum = Math.Max(1, mcntFPintPbar(0))
                    pgbBar.Value = Math.Max(0, Math.Min(mcntFPintPbar(1), pgbBar.Maximum))
            End Select
        End Sub
    End Class

End Namespace
