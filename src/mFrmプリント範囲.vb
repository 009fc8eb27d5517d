Option Strict Off
Option Explicit On

Namespace Frmプリント範囲

    ''' <summary>
    ''' 帳票の条件画面：画面定義（gudt項目Data・チェック・ラジオ）から作られ、入力を確かめ、
    ''' ファンクションキーと入力のイベントをメイン画面へ渡す。
    ''' </summary>
    Public Class mFrmプリント範囲
        Inherits System.Windows.Forms.Form

        ''' <summary>
        ''' Text-box events pass 100 plus the row number (row 6, 部門, gives 106). Check and radio
        ''' events pass the item number 1–8 within their group, and the group number decides which
        ''' event is raised.
        ''' </summary>
        Public Event Frmプリント範囲_ShownGo()
        Public Event Frmプリント範囲_Disp_New_Go()
        Public Event Frmプリント範囲_Out(ByVal e As Integer)
        Public Event Frmプリント範囲_TxtIn(ByVal e As Integer)
        Public Event Frmプリント範囲_Txtchg(ByVal e As Integer)
        Public Event Frmプリント範囲_Got(ByVal e As Integer)
        Public Event Frmプリント範囲_Lost(ByVal e As Integer)
        Public Event Frmプリント範囲_Rbn1Chg(ByVal e As Integer)
        Public Event Frmプリント範囲_Rbn2Chg(ByVal e As Integer)
        Public Event Frmプリント範囲_Rbn3Chg(ByVal e As Integer)
        Public Event Frmプリント範囲_Chk1Chg(ByVal e As Integer)
        Public Event Frmプリント範囲_Chk2chg(ByVal e As Integer)

        Public mstr画面定義_File As String
        Public gudtCommandData() As udtCommandData
        Public gudtチェックボックス項目Data() As udtボックス項目Data
        Public gudtラジオボックス項目Data() As udtボックス項目Data
        Public gudt項目Data() As udt項目Data
        Public mcnnMate As Npgsql.NpgsqlConnection
        Public gobjCommDB As cls共通処理
        ''' <summary>
        ''' Enable flags for keys 1–24: F1–F12 map to 1–12 and Shift+F1–F12 map to 13–24, and index
        ''' 0 is unused. subKey_Go ignores any key whose flag is False, whatever the key display
        ''' shows.
        ''' </summary>
        Public Fkey(24) As Boolean
        ''' <summary>
        ''' True while subChk_All last found an error. While it is set, entering a box leaves the
        ''' error in the status line instead of showing that row's memo.
        ''' </summary>
        Public mblnERR_On As Boolean
        ''' <summary>
        ''' Set True by F3; nothing in this class clears it.
        ''' </summary>
        Public mblnChk_Cancel As Boolean
        ''' <summary>
        ''' Copied from ModMT2701_Main at Load and replaced only by a registered number entered with
        ''' Shift+F1. It is shown in header slot 8 as five digits.
        ''' </summary>
        Public glngIni担当者 As Long

        Public gFrm店舗選択 As New Frm店舗選択.mFrm店舗選択
        Public gFrm部門選択 As New Frm部門選択.mFrm部門選択
        Public gFrm仕入選択 As New Frm仕入先選択.mFrm仕入先選択
        Public gFrmメーカー選択 As New Frmメーカー選択.mFrmメーカー選択
        Public gFrm季節選択 As New Frm季節選択.mFrm季節選択

        Public WithEvents CntHP As New CntHP
        Public WithEvents CntFP As New CntFP
        ''' <summary>
        ''' subBox_Create uses these two instances for items 1 and 2 of check group 1 instead of
        ''' creating new boxes. If that group or item is not flagged, they are never placed on the
        ''' form and keep their default state.
        ''' </summary>
        Public chk1_1 As New CheckBox With {.Name = "chk1_1"}
        Public chk1_2 As New CheckBox With {.Name = "chk1_2"}

        ''' <summary>
        ''' Aliases for the row arrays filled in New, in mstrItem order: row 1 is 店舗, row 2 is 年月,
        ''' and so on through row 23, 年月日４.
        ''' </summary>
        Public txt店舗From, txt店舗To, txt年月From, txt年月To, txt日付From, txt日付To As NnsTextBox.NnsTextBox
        Public txt大分類From, txt大分類To, txt分類From, txt分類To, txt部門From, txt部門To As NnsTextBox.NnsTextBox
        Public txt仕入先From, txt仕入先To, txtメーカーFrom, txtメーカーTo, txt商品From, txt商品To As NnsTextBox.NnsTextBox
        Public txt得意先From, txt得意先To, txt担当者From, txt担当者To, txtクラスFrom, txtクラスTo As NnsTextBox.NnsTextBox
        Public txt委託From, txt委託To, txtレポートFrom, txtレポートTo, txtレジFrom, txtレジTo As NnsTextBox.NnsTextBox
        Public txt品番From, txt品番to, txtカラーFrom, txtカラーTo, txtサイズFrom, txtサイズTo As NnsTextBox.NnsTextBox
        Public txt季節From, txt季節To, txt年月日From, txt年月日To, txt年月日２From, txt年月日２To As NnsTextBox.NnsTextBox
        Public txt年月日３From, txt年月日３To, txt年月日４From, txt年月日４To As NnsTextBox.NnsTextBox
        Public lbl年月 As Label

        ''' <summary>gudt項目Data の行 1～23 の箱、見出し、自由選択ボタン</summary>
        Private ReadOnly mtxtFrom(23), mtxtTo(23) As NnsTextBox.NnsTextBox
        Private ReadOnly mlblName(23), mlblKara(23) As Label
        Private ReadOnly mbtnFree(23) As Button
        ''' <summary>
        ''' Row names at the same indices as the control arrays. The empty entry 0 keeps row i
        ''' aligned with gudt項目Data(i), and the names build control names such as txt部門From and
        ''' btn季節自由選択.
        ''' </summary>
        Private Shared ReadOnly mstrItem() As String = {"", "店舗", "年月", "日付", "大分類", "分類", "部門", "仕入先", "メーカー", "商品", "得意先", "担当者",
            "クラス", "委託", "レポート", "レジ", "品番", "カラー", "サイズ", "季節", "年月日", "年月日２", "年月日３", "年月日４"}

        Public Sub New()
            Text = "プリント範囲"
            ClientSize = New Size(1000, 680)
            FormBorderStyle = FormBorderStyle.FixedSingle
            MaximizeBox = False
            StartPosition = FormStartPosition.CenterScreen
            KeyPreview = True
            ' All 23 rows are created hidden, and Load decides which to show from the screen
            ' definition. intRow is a per-iteration copy, so each handler reports its own row
            ' rather than the loop's final value.
            For i = 1 To 23
                Dim intRow = i
                mtxtFrom(i) = New NnsTextBox.NnsTextBox With {.Name = "txt" & mstrItem(i) & "From", .Visible = False}
                mtxtTo(i) = New NnsTextBox.NnsTextBox With {.Name = "txt" & mstrItem(i) & If(i = 16, "to", "To"), .Visible = False}
                mlblName(i) = New Label With {.Name = "lbl" & mstrItem(i), .Visible = False, .TextAlign = ContentAlignment.MiddleRight, .Size = New Size(150, 20)}
                mlblKara(i) = New Label With {.Text = "～", .Visible = False, .AutoSize = True}
                mbtnFree(i) = New Button With {.Name = "btn" & mstrItem(i) & "自由選択", .Text = "自由選択", .Visible = False, .Size = New Size(90, 24)}
                ' Both boxes of a row share the same handlers, so an event tells only the row, not
                ' whether From or To fired.
                For Each txt In {mtxtFrom(i), mtxtTo(i)}
                    AddHandler txt.GotFocus, Sub() subTxt_Got(intRow)
                    AddHandler txt.LostFocus, Sub() subTxt_Lost(intRow)
                    AddHandler txt.TextChanged, Sub() subTxt_Chg(intRow)
                    AddHandler txt.KeyDown, Sub(s, e) subTxt_KeyDown(intRow, e)
                Next
                AddHandler mbtnFree(i).Click, Sub() sub自由選択(intRow)
                Controls.AddRange(New Control() {mlblName(i), mtxtFrom(i), mlblKara(i), mtxtTo(i), mbtnFree(i)})
            Next
            txt店舗From = mtxtFrom(1) : txt店舗To = mtxtTo(1) : txt年月From = mtxtFrom(2) : txt年月To = mtxtTo(2)
            txt日付From = mtxtFrom(3) : txt日付To = mtxtTo(3) : txt大分類From = mtxtFrom(4) : txt大分類To = mtxtTo(4)
            txt分類From = mtxtFrom(5) : txt分類To = mtxtTo(5) : txt部門From = mtxtFrom(6) : txt部門To = mtxtTo(6)
            txt仕入先From = mtxtFrom(7) : txt仕入先To = mtxtTo(7) : txtメーカーFrom = mtxtFrom(8) : txtメーカーTo = mtxtTo(8)
            txt商品From = mtxtFrom(9) : txt商品To = mtxtTo(9) : txt得意先From = mtxtFrom(10) : txt得意先To = mtxtTo(10)
            txt担当者From = mtxtFrom(11) : txt担当者To = mtxtTo(11) : txtクラスFrom = mtxtFrom(12) : txtクラスTo = mtxtTo(12)
            txt委託From = mtxtFrom(13) : txt委託To = mtxtTo(13) : txtレポートFrom = mtxtFrom(14) : txtレポートTo = mtxtTo(14)
            txtレジFrom = mtxtFrom(15) : txtレジTo = mtxtTo(15) : txt品番From = mtxtFrom(16) : txt品番to = mtxtTo(16)
            txtカラーFrom = mtxtFrom(17) : txtカラーTo = mtxtTo(17) : txtサイズFrom = mtxtFrom(18) : txtサイズTo = mtxtTo(18)
            txt季節From = mtxtFrom(19) : txt季節To = mtxtTo(19) : txt年月日From = mtxtFrom(20) : txt年月日To = mtxtTo(20)
            txt年月日２From = mtxtFrom(21) : txt年月日２To = mtxtTo(21) : txt年月日３From = mtxtFrom(22) : txt年月日３To = mtxtTo(22)
            txt年月日４From = mtxtFrom(23) : txt年月日４To = mtxtTo(23)
            lbl年月 = mlblName(2)
            Controls.Add(CntHP)
            Controls.Add(CntFP)
        End Sub

#Region "画面作成"
        Private Sub mFrmプリント範囲_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
            glngIni担当者 = ModMT2701_Main.glngIni担当者
            For i = 1 To 23
                With gudt項目Data(i)
                    ' mintFlag 0 hides the whole row, and 10 or 11 shows the label with a 自由選択
                    ' button in place of the boxes. Any other non-zero value shows the boxes.
                    Dim blnShow = .mintFlag <> 0
                    Dim blnFree = .mintFlag = 10 Or .mintFlag = 11
                    mlblName(i).Text = .mstrName.Trim
                    ' The 150-pixel right-aligned label starts 155 pixels left of the box, leaving
                    ' a 5-pixel gap.
                    mlblName(i).Location = New Point(.mintPosX - 155, .mintPosY)
                    mlblName(i).Visible = blnShow
                    mtxtFrom(i).MaxByte = .mintNnsMaxByte
                    ' Width grows by 9 pixels per byte plus 14, so a 5-byte box is 59 pixels wide.
                    mtxtFrom(i).Size = New Size(.mintNnsMaxByte * 9 + 14, 20)
                    mtxtFrom(i).Location = New Point(.mintPosX, .mintPosY)
                    ' Tab order follows mintIndex with From before To: index 3 gives tab stops 6
                    ' and 7.
                    mtxtFrom(i).TabIndex = .mintIndex * 2
                    mtxtFrom(i).Visible = blnShow And Not blnFree
                    mlblKara(i).Location = New Point(mtxtFrom(i).Right + 6, .mintPosY + 3)
                    ' The ～ and the To box appear only when the From box is shown and
                    ' mintToTxtFlag is 1. fncChk_Row uses the To box's visibility to decide
                    ' whether the row is a range.
                    mlblKara(i).Visible = mtxtFrom(i).Visible And .mintToTxtFlag = 1
                    mtxtTo(i).MaxByte = .mintNnsMaxByte
                    mtxtTo(i).Size = mtxtFrom(i).Size
                    mtxtTo(i).Location = New Point(mtxtFrom(i).Right + 30, .mintPosY)
                    mtxtTo(i).TabIndex = .mintIndex * 2 + 1
                    mtxtTo(i).Visible = mlblKara(i).Visible
                    mbtnFree(i).Location = New Point(.mintPosX, .mintPosY - 2)
                    mbtnFree(i).Visible = blnFree
                End With
            Next
            subInit_Value()
            ' Any value other than 99999 fixes the store: From shows it and is disabled, and the ～
            ' and To box are hidden, so fncChk_Row skips row 1 entirely.
            If gintIni処理店舗 <> 99999 Then
                txt店舗From.Text = CStr(gintIni処理店舗)
                txt店舗From.Enabled = False
                mlblKara(1).Visible = False
                txt店舗To.Visible = False
            End If
            ' At most two check groups and three radio groups are built.
            subBox_Create(gudtチェックボックス項目Data, 2, "chk")
            subBox_Create(gudtラジオボックス項目Data, 3, "rbn")
            CntHP.mcntHP_NAME(8) = Format(glngIni担当者, "00000")
            CntHP.mcntHP_Disp()
            ' Validates the starting values so that errors are coloured and reported before the
            ' first key press.
            subChk_All()
        End Sub

        ''' <summary>各箱を開始値に戻す（日付は今日）。</summary>
        Private Sub subInit_Value()
            For i = 1 To 23
                With gudt項目Data(i)
                    ' mintNoteFlag 2 marks a date row, whose two ends both start at today. Row 16
                    ' takes text defaults (From trimmed, To as is), and every other row takes
                    ' numeric defaults.
                    If .mintNoteFlag = 2 Then
                        mtxtFrom(i).Text = Format(Now, "yyyy/MM/dd")
                        mtxtTo(i).Text = Format(Now, "yyyy/MM/dd")
                    ElseIf i = 16 Then
                        mtxtFrom(i).Text = .mstrInitFrom.Trim
                        mtxtTo(i).Text = .mstrInitTo
                    Else
                        mtxtFrom(i).Text = CStr(.mlngInitFrom)
                        mtxtTo(i).Text = CStr(.mlngInitTo)
                    End If
                End With
            Next
            ' Reapplied here so that an F3 reset keeps the fixed store.
            If gintIni処理店舗 <> 99999 Then txt店舗From.Text = CStr(gintIni処理店舗)
        End Sub

        ''' <summary>チェック（chkN_M）・ラジオ（rbnN_M）のグループを作る。</summary>
        Private Sub subBox_Create(ByVal udt() As udtボックス項目Data, ByVal intMax As Integer, ByVal strType As String)
            For n = 1 To intMax
                ' Only groups whose mintFlag is 1 are built; intMax is the number of definitions
                ' read.
                If udt(n).mintFlag <> 1 Then Continue For
                Dim grp As New GroupBox With {.Name = "grp" & strType & n, .Text = udt(n).mstrGbxNm.Trim,
                    .Location = New Point(udt(n).mintLocationX, udt(n).mintLocationY), .Size = New Size(udt(n).mintSizeWidth, udt(n).mintSizeHeight)}
                ' Index 0 is padding, so m = 1–8 reads item m's fields directly.
                Dim blnFlag() = {False, udt(n).mblnchkNm1Flag, udt(n).mblnchkNm2Flag, udt(n).mblnchkNm3Flag, udt(n).mblnchkNm4Flag, udt(n).mblnchkNm5Flag, udt(n).mblnchkNm6Flag, udt(n).mblnchkNm7Flag, udt(n).mblnchkNm8Flag}
                Dim intX() = {0, udt(n).mintchkNm1_X, udt(n).mintchkNm2_X, udt(n).mintchkNm3_X, udt(n).mintchkNm4_X, udt(n).mintchkNm5_X, udt(n).mintchkNm6_X, udt(n).mintchkNm7_X, udt(n).mintchkNm8_X}
                Dim intY() = {0, udt(n).mintchkNm1_Y, udt(n).mintchkNm2_Y, udt(n).mintchkNm3_Y, udt(n).mintchkNm4_Y, udt(n).mintchkNm5_Y, udt(n).mintchkNm6_Y, udt(n).mintchkNm7_Y, udt(n).mintchkNm8_Y}
                Dim strNm() = {"", udt(n).mstrchkNm1, udt(n).mstrchkNm2, udt(n).mstrchkNm3, udt(n).mstrchkNm4, udt(n).mstrchkNm5, udt(n).mstrchkNm6, udt(n).mstrchkNm7, udt(n).mstrchkNm8}
                Dim blnFirst = True
                For m = 1 To 8
                    If Not blnFlag(m) Then Continue For
                    Dim intN = n, intM = m
                    Dim box As ButtonBase
                    If strType = "chk" Then
                        Dim chk = If(n = 1 And m = 1, chk1_1, If(n = 1 And m = 2, chk1_2, New CheckBox))
                        ' Only items 1 and 2 take their starting state from the definition; items
                        ' 3–8 start unchecked.
                        chk.Checked = If(m = 1, udt(n).mblnchkNm1_Chk, m = 2 AndAlso udt(n).mblnchkNm2_Chk)
                        AddHandler chk.CheckedChanged, Sub() subChk_Chg(intN, intM)
                        box = chk
                    Else
                        ' The first flagged item of a radio group starts checked and is recorded
                        ' through subRbn_Type before any handler is attached, so the starting
                        ' selection raises no event. If item 1 is not flagged, the next flagged
                        ' item becomes the default.
                        Dim rbn As New RadioButton With {.Checked = blnFirst}
                        If blnFirst Then subRbn_Type(n, m)
                        ' CheckedChanged fires on both the item losing the check and the item
                        ' gaining it; only the newly checked item is passed on.
                        AddHandler rbn.CheckedChanged, Sub(s, e) If DirectCast(s, RadioButton).Checked Then subRbn_Chg(intN, intM)
                        box = rbn
                        blnFirst = False
                    End If
                    box.Name = strType & n & "_" & m
                    box.Text = strNm(m)
                    box.AutoSize = True
                    ' X is capped at the group width minus 60 so the box stays inside the group:
                    ' in a group 200 wide, an X of 180 becomes 140. Names follow type, group and
                    ' item, for example rbn2_3.
                    box.Location = New Point(Math.Min(intX(m), grp.Width - 60), intY(m))
                    grp.Controls.Add(box)
                Next
                Controls.Add(grp)
            Next
        End Sub
#End Region

#Region "イベント"
        ''' <summary>
        ''' ShownGo is raised before Disp_New_Go, and F3 raises Disp_New_Go again after resetting
        ''' the values.
        ''' </summary>
        Private Sub mFrmプリント範囲_Shown(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Shown
            RaiseEvent Frmプリント範囲_ShownGo()
            RaiseEvent Frmプリント範囲_Disp_New_Go()
        End Sub

        Private Sub subTxt_Got(ByVal intRow As Integer)
            If Not mblnERR_On Then
                ' While an error is showing, entering a box keeps the error in the status line;
                ' otherwise the row's memo is shown.
                CntFP.mcntFPstrMsg = gudt項目Data(intRow).mstrMemo1.Trim
                CntFP.cntsubFP_Disp(5)
            End If
            RaiseEvent Frmプリント範囲_Got(100 + intRow)
        End Sub

        Private Sub subTxt_Lost(ByVal intRow As Integer)
            ' Every focus change revalidates the whole screen, not just this row.
            subChk_All()
            RaiseEvent Frmプリント範囲_Lost(100 + intRow)
        End Sub

        Private Sub subTxt_Chg(ByVal intRow As Integer)
            ' Text set while the form is not visible neither revalidates nor raises
            ' Frmプリント範囲_Txtchg.
            If Not Visible Then Exit Sub
            subChk_All()
            RaiseEvent Frmプリント範囲_Txtchg(100 + intRow)
        End Sub

        Private Sub subTxt_KeyDown(ByVal intRow As Integer, ByVal e As KeyEventArgs)
            If e.KeyCode <> Keys.Enter Then Exit Sub
            ' Enter is swallowed and TxtIn is raised while the box is still active. Only then does
            ' focus move to the next control in tab order, wrapping at the end.
            e.SuppressKeyPress = True
            RaiseEvent Frmプリント範囲_TxtIn(100 + intRow)
            SelectNextControl(ActiveControl, True, True, True, True)
        End Sub

        Private Sub subChk_Chg(ByVal intN As Integer, ByVal intM As Integer)
            ' Group 1 raises Chk1Chg and group 2 raises Chk2chg, each with the item number.
            If intN = 1 Then RaiseEvent Frmプリント範囲_Chk1Chg(intM) Else RaiseEvent Frmプリント範囲_Chk2chg(intM)
        End Sub

        Private Sub subRbn_Chg(ByVal intN As Integer, ByVal intM As Integer)
            subRbn_Type(intN, intM)
            Select Case intN
                Case 1 : RaiseEvent Frmプリント範囲_Rbn1Chg(intM)
                Case 2 : RaiseEvent Frmプリント範囲_Rbn2Chg(intM)
                Case 3 : RaiseEvent Frmプリント範囲_Rbn3Chg(intM)
            End Select
        End Sub

        ''' <summary>
        ''' The shared gintRbnN_Type values hold the checked item of each radio group. They are
        ''' updated before the RbnNChg event, so its handler reads the new choice.
        ''' </summary>
        Private Shared Sub subRbn_Type(ByVal intN As Integer, ByVal intM As Integer)
            Select Case intN
                Case 1 : gintRbn1_Type = intM
                Case 2 : gintRbn2_Type = intM
                Case 3 : gintRbn3_Type = intM
            End Select
        End Sub

        Private Sub mFrmプリント範囲_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Me.KeyDown
            ' The key display follows Shift on every key press and release.
            CntFP.subShift(e.Shift)
            If e.KeyCode < Keys.F1 Or e.KeyCode > Keys.F12 Then Exit Sub
            e.Handled = True
            ' F1–F12 are consecutive in Keys, so F5 gives 5 and Shift+F5 gives 17.
            subKey_Go(e.KeyCode - Keys.F1 + 1 + If(e.Shift, 12, 0))
        End Sub

        Private Sub mFrmプリント範囲_KeyUp(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Me.KeyUp
            CntFP.subShift(e.Shift)
        End Sub

        Private Sub CntFP_FP_Click(ByVal intKey As Integer) Handles CntFP.FP_Click
            subKey_Go(intKey)
        End Sub

        ''' <summary>使えるキーだけ：F3 中止、Shift+F1 担当者を済ませてから Frmプリント範囲_Out を起こす。</summary>
        Public Sub subKey_Go(ByVal intKey As Integer)
            ' A disabled key does nothing at all, including F3 and Shift+F1.
            If Not Fkey(intKey) Then Exit Sub
            Select Case intKey
                ' After the reset and Disp_New_Go, Frmプリント範囲_Out is still raised with 3.
                Case 3
                    subInit_Value()
                    subChk_All()
                    mblnChk_Cancel = True
                    RaiseEvent Frmプリント範囲_Disp_New_Go()
                ' Key 13 is Shift+F1. Cancelling the InputBox returns an empty string, which also
                ' stops Frmプリント範囲_Out, without any status message.
                Case 13
                    '登録のない番号は Frmプリント範囲_Out を起こさない（ステータス行のメッセージを残す）
                    If Not sub担当者変更(InputBox("担当者番号を入力してください。", Text, Format(glngIni担当者, "00000"))) Then intKey = 0
            End Select
            If intKey > 0 Then RaiseEvent Frmプリント範囲_Out(intKey)
            ' An Out handler may have closed the form, hence the IsDisposed checks. The Shift
            ' display is resynced from the live modifier state rather than from the last key
            ' event.
            If Not IsDisposed Then CntFP.subShift((ModifierKeys And Keys.Shift) = Keys.Shift)
            'ダイアログから戻った時、Mono は入力中の箱へフォーカスを戻さずキーが届かなくなるので戻す（ステータス行はそのまま）
            If Not IsDisposed AndAlso ActiveControl IsNot Nothing AndAlso Not ActiveControl.Focused Then
                ' Focus raises GotFocus, whose handler writes the row's memo to the status line,
                ' so the current message is saved first and redrawn afterwards.
                Dim strMsg = CntFP.mcntFPstrMsg
                ActiveControl.Focus()
                CntFP.mcntFPstrMsg = strMsg : CntFP.cntsubFP_Disp(5)
            End If
        End Sub

        ''' <summary>担当者マスタにある番号なら担当者とヘッダーを変える。</summary>
        Public Function sub担当者変更(ByVal strTanto As String) As Boolean
            ' Empty or non-numeric input returns False with no message; only a number missing from
            ' the master writes to the status line.
            If strTanto.Trim = "" OrElse Not IsNumeric(strTanto) Then Return False
            If gobjTanto.Fnc担当者名称取得(gintIni会社, CLng(strTanto)) Is Nothing Then
                CntFP.mcntFPstrMsg = "担当者 " & strTanto.Trim & " は登録されていません。"
                CntFP.cntsubFP_Disp(5)
                Return False
            End If
            ' Only on success do the operator and header slot 8 change; entering 7 shows 00007.
            glngIni担当者 = CLng(strTanto)
            CntHP.mcntHP_NAME(8) = Format(glngIni担当者, "00000")
            CntHP.mcntHP_Disp()
            Return True
        End Function

        ''' <summary>キーの有効・無効（Fkey）をキー表示へ。</summary>
        Public Sub subFkey_Function()
            ' Only the display follows these flags, because subKey_Go reads Fkey itself. Call this
            ' after changing Fkey, or the display will disagree with what the keys do.
            For i = 1 To 24
                CntFP.mcntFPintF_FUNC(i) = Fkey(i)
            Next
            CntFP.cntsubFP_Disp(1)
        End Sub
#End Region

#Region "入力チェック"
        ''' <summary>表示中の箱をすべて確かめ、誤りを色とステータス行に出して mblnERR_On を決める。</summary>
        Public Sub subChk_All()
            Dim strErr As String = ""
            ' Colours are reset for every row before checking, and only the first failing row's
            ' message is kept. It is built from that row's label without * and :, for example
            ' 部門を入力してください。
            For i = 1 To 23
                For Each txt In {mtxtFrom(i), mtxtTo(i)}
                    txt.BackColor = SystemColors.Window
                Next
                Dim strMsg = fncChk_Row(i)
                If strMsg <> "" AndAlso strErr = "" Then strErr = mlblName(i).Text.Replace("*", "").Replace(":", "").Trim & strMsg
            Next
            Dim blnWasErr = mblnERR_On
            mblnERR_On = strErr <> ""
            ' The status line is rewritten when there is an error now or there was one before.
            ' Fixing the last error therefore clears the line, while a screen that stays
            ' error-free keeps whatever memo is showing.
            If mblnERR_On OrElse blnWasErr Then
                CntFP.mcntFPstrMsg = strErr
                CntFP.cntsubFP_Disp(5)
            End If
        End Sub

        ''' <summary>行 i の誤り（無ければ空文字）。誤った箱は色を変える。</summary>
        Private Function fncChk_Row(ByVal i As Integer) As String
            ' A hidden or disabled From box skips the row, which covers hidden rows, 自由選択 rows and
            ' a fixed store.
            If Not mtxtFrom(i).Visible Or Not mtxtFrom(i).Enabled Then Return ""
            Dim blnTo = mtxtTo(i).Visible
            Dim objFrom, objTo As Object
            ' The To box is checked only for range rows. The first bad box is coloured and ends
            ' the check: empty text asks for input, and any other text is reported as invalid.
            For Each txt In If(blnTo, {mtxtFrom(i), mtxtTo(i)}, {mtxtFrom(i)})
                Dim obj = fncValue(i, txt.Text)
                If obj Is Nothing Then
                    txt.BackColor = Color.MistyRose
                    Return If(txt.Text.Trim = "", "を入力してください。", "が正しくありません。")
                End If
                If txt Is mtxtFrom(i) Then objFrom = obj Else objTo = obj
            Next
            ' With Option Strict Off this compares late-bound values: dates by time, numbers by
            ' value, and 品番 text as strings, where "10" is less than "9". A From of 200 with a To
            ' of 100 colours both boxes.
            If blnTo AndAlso objFrom > objTo Then
                mtxtFrom(i).BackColor = Color.MistyRose
                mtxtTo(i).BackColor = Color.MistyRose
                Return "の範囲が正しくありません（開始＞終了）。"
            End If
            Return ""
        End Function

        ''' <summary>箱の値（日付・品番・数値）。正しくない時は Nothing。</summary>
        Private Function fncValue(ByVal i As Integer, ByVal strText As String) As Object
            Dim strT = strText.Trim
            ' Date rows accept yyyy/MM/dd or eight digits as yyyyMMdd. The provider is Nothing, so
            ' the current culture supplies the date separator.
            If gudt項目Data(i).mintNoteFlag = 2 Then
                Dim dte As Date
                If Date.TryParseExact(strT, {"yyyy/MM/dd", "yyyyMMdd"}, Nothing, Globalization.DateTimeStyles.None, dte) Then Return dte
                Return Nothing
            End If
            ' 品番 accepts any text, even empty, and keeps its surrounding spaces.
            If i = 16 Then Return strText
            Dim lng As Long
            ' Char.IsDigit also passes full-width digits such as １; the test against "~" keeps
            ' only ASCII digits. Signs, inner spaces and values beyond Long's range all fail here
            ' and are reported as invalid.
            If strT <> "" AndAlso strT.All(Function(c) Char.IsDigit(c) And c < "~"c) AndAlso Long.TryParse(strT, lng) Then Return lng
            Return Nothing
        End Function
#End Region

#Region "自由選択"
        Private Sub sub自由選択(ByVal intRow As Integer)
            ' Only rows 1, 6, 7, 8 and 19 open a dialog; other 自由選択 buttons do nothing. Each
            ' dialog form is created once along with this form and reused for every call.
            Select Case intRow
                Case 1 : Sub店舗自由選択()
                Case 6 : gFrm部門選択.ShowDialog()
                Case 7 : gFrm仕入選択.ShowDialog()
                Case 8 : gFrmメーカー選択.ShowDialog()
                Case 19 : Sub季節自由選択()
            End Select
        End Sub

        Public Sub Sub店舗自由選択()
            gFrm店舗選択.ShowDialog()
        End Sub

        Public Sub Sub季節自由選択()
            gFrm季節選択.ShowDialog()
        End Sub
#End Region

    End Class

End Namespace
