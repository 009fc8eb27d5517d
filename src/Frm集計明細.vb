Option Strict Off
Option Explicit On

Imports System.Text
Imports Npgsql

''' <summary>
''' 集計明細：日別実績（URTZM）を条件・グループ指定どおりに集計して gudtOutTable_1 へ入れる。
''' 集計中は小さな画面を出し、中止ボタン（Esc）で止められる。
''' </summary>
Public Class Frm集計明細
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' One entry per condition number 0 to 29, matched to mstr基本列. blnWhereFlag adds a filter. An
    ''' intGroup of 0 or more makes the column a grouping key and sets its place in the order.
    ''' </summary>
    Public Structure udtPara基本
        Dim blnWhereFlag As Boolean
        Dim lngFrom As Long
        Dim lngTo As Long
        Dim intGroup As Integer
    End Structure
    ''' <summary>
    ''' One output item to fetch; gPara取得 and gPara明細 both use it.
    ''' </summary>
    Public Structure udtPara取得
        Dim blnGetFlag As Boolean
    End Structure
    ''' <summary>
    ''' Inserted right after SELECT, ahead of the column list.
    ''' </summary>
    Public Structure udtParaヒント
        Dim strHinto As String
    End Structure

    Public gcnnMate As NpgsqlConnection
    Public gintDataTableNo As Integer
    Public gintBaraType As Integer
    Public gintTanaDate As Integer
    ''' <summary>
    ''' When True, ShowDialog shows this progress window; when False, it runs the query with no
    ''' window.
    ''' </summary>
    Public gblnFrmDisp As Boolean
    ''' <summary>
    ''' Set after each run: True when the run was stopped or failed. Callers read it because
    ''' ShowDialog returns OK either way.
    ''' </summary>
    Public gblnCancel As Boolean
    Public gblnBumonZkubnNot2 As Boolean
    Public gstrHINBANFrom As String
    Public gstrHINBANTo As String
    Public gPara基本(29) As udtPara基本
    Public gPara取得(53) As udtPara取得
    Public gPara明細(6) As udtPara取得
    Public gParaヒント(4) As udtParaヒント
    ''' <summary>
    ''' Replaced by each successful run; a stopped or failed run leaves the previous table.
    ''' </summary>
    Public gudtOutTable_1 As New DataTable

    '自由選択
    Public mudtTENPO_SET() As Integer
    ''' <summary>
    ''' Only the first this-many codes of mudtTENPO_SET filter the query, and only while
    ''' mblnTenpoFree is True. The other four groups below work the same way.
    ''' </summary>
    Public mintTENPO_Free_MAX As Integer
    Public mblnTenpoFree As Boolean
    Public mudtBUMON_SET() As Integer
    Public mintBUMON_Free_MAX As Integer
    Public mblnBumonFree As Boolean
    Public mudtSIIRE_SET() As Integer
    Public mintSIIRE_Free_MAX As Integer
    Public mblnSiireFree As Boolean
    Public mudtMAKER_SET() As Integer
    Public mintMAKER_Free_MAX As Integer
    Public mblnMakerFree As Boolean
    Public mudtKISETU_SET() As Integer
    Public mintKISETU_Free_MAX As Integer
    Public mblnKisetuFree As Boolean

    ''' <summary>gPara基本 の番号 → URTZM の列</summary>
    Private Shared ReadOnly mstr基本列() As String = {"", "HIZUKE", "", "TENPO", "DAIBUN", "BUNRUI", "BUMON", "SIIRE", "MAKER", "CLASS", "SYOHN",
        "TANTO", "TOKUI", "", "", "REPORT", "", "", "", "ITAKU", "REGI", "", "", "", "", "", "HINBAN", "COLOR", "SIZE", "KISETU"}

    Private ReadOnly lblMsg As New Label With {.Text = "データ集計中です・・・", .AutoSize = True, .Location = New Point(20, 20)}
    ''' <summary>
    ''' Also the form's CancelButton, so Esc triggers it.
    ''' </summary>
    Private WithEvents btnStop As New Button With {.Text = "中止", .Location = New Point(110, 55), .Size = New Size(80, 28)}
    ''' <summary>
    ''' Fires once, after the modal loop has started, to begin the query with the window visible.
    ''' </summary>
    Private WithEvents tmrStart As New Timer With {.Interval = 10}
    ''' <summary>
    ''' Holds the running command only while a query runs, so the stop button can cancel it.
    ''' </summary>
    Private mcmd As NpgsqlCommand
    Private mblnStop As Boolean

    Public Sub New()
        Text = "集計明細"
        ClientSize = New Size(300, 100)
        FormBorderStyle = FormBorderStyle.FixedDialog
        StartPosition = FormStartPosition.CenterScreen
        ControlBox = False
        ShowInTaskbar = False
        KeyPreview = True
        CancelButton = btnStop
        Controls.Add(lblMsg)
        Controls.Add(btnStop)
        subPara_new()
    End Sub

    ''' <summary>条件・取得項目・自由選択をすべてクリアする。</summary>
    Public Sub subPara_new()
        ' intGroup -1 means the column is not a grouping key; ReDim alone would leave 0, which
        ' sorts as the first group.
        ReDim gPara基本(29)
        For i = 0 To 29
            gPara基本(i).intGroup = -1
        Next
        ReDim gPara取得(53)
        ReDim gPara明細(6)
        ReDim gParaヒント(4)
        gintBaraType = 0
        gintTanaDate = 0
        gblnBumonZkubnNot2 = False
        gstrHINBANFrom = ""
        gstrHINBANTo = ""
        ' Empty code lists and cleared flags mean no free-selection filter applies.
        ReDim mudtTENPO_SET(-1) : mintTENPO_Free_MAX = 0 : mblnTenpoFree = False
        ReDim mudtBUMON_SET(-1) : mintBUMON_Free_MAX = 0 : mblnBumonFree = False
        ReDim mudtSIIRE_SET(-1) : mintSIIRE_Free_MAX = 0 : mblnSiireFree = False
        ReDim mudtMAKER_SET(-1) : mintMAKER_Free_MAX = 0 : mblnMakerFree = False
        ReDim mudtKISETU_SET(-1) : mintKISETU_Free_MAX = 0 : mblnKisetuFree = False
    End Sub

    ''' <summary>集計する。gblnFrmDisp の時は集計中の画面を出す。</summary>
    Public Shadows Function ShowDialog() As DialogResult
        ' Cleared on each run, so a stop from an earlier run does not end this one.
        mblnStop = False
        If gblnFrmDisp Then
            tmrStart.Start()
            Return MyBase.ShowDialog()
        End If
        ' With no window the query runs at once and the result is always OK; gblnCancel tells
        ' whether it was stopped or failed.
        gblnCancel = Not FncSelect()
        Return DialogResult.OK
    End Function

    '画面が出てから集計する（Shown は最初の表示でしか起きないため Timer で）。
    '閉じるのは DialogResult で（Mono は条件画面などほかのモーダル画面がアクティブな間 Close を無視する）
    Private Sub tmrStart_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles tmrStart.Tick
        tmrStart.Stop()
        ' Paints the label and button before the long wait.
        Refresh()
        gblnCancel = Not FncSelect()
        ' Closes the dialog even after a stop or an error; callers check gblnCancel.
        DialogResult = DialogResult.OK
    End Sub

    Private Sub btnStop_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnStop.Click
        mblnStop = True
        ' Asks the server to stop the running command, so the reader on the worker thread ends and
        ' the wait loop exits.
        If mcmd IsNot Nothing Then mcmd.Cancel()
    End Sub

    ''' <summary>SELECT を実行して gudtOutTable_1 を作る。中止・エラーは False（エラーは表示）。</summary>
    Private Function FncSelect() As Boolean
        Dim dtb As New DataTable
        mcmd = FncCommand()
        Dim cmd = mcmd
        ' The reader runs on a pool thread while the UI thread keeps pumping messages, so the stop
        ' button stays clickable.
        Dim tsk = Threading.Tasks.Task.Run(Sub()
                                               Using rd = cmd.ExecuteReader()
                                                   dtb.Load(rd)
                                               End Using
                                           End Sub)
        Do Until tsk.IsCompleted
            Application.DoEvents()
            ' The short sleep keeps the wait loop from spinning at full CPU.
            Threading.Thread.Sleep(5)
        Loop
        mcmd = Nothing
        ' A stop is checked before any fault, so a stopped run returns False with no message,
        ' whatever the task's outcome.
        If mblnStop Then Return False
        If tsk.IsFaulted Then
            MsgBox("集計できませんでした。" & vbCrLf & tsk.Exception.GetBaseException().Message, MsgBoxStyle.Exclamation, Text)
            Return False
        End If
        gudtOutTable_1 = dtb
        Return True
    End Function

    ''' <summary>条件をパラメータにした SELECT 文を作る。</summary>
    Private Function FncCommand() As NpgsqlCommand
        Dim cmd As New NpgsqlCommand With {.Connection = gcnnMate}
        Dim strCols As New List(Of String)
        Dim strGroup As New List(Of String)
        Dim strWhere As New StringBuilder(" WHERE U.KAISYA = @kaisya")
        cmd.Parameters.AddWithValue("kaisya", gintIni会社)

        'グループ（intGroup の順）
        Dim lstGroup = Enumerable.Range(0, 30).Where(Function(i) gPara基本(i).intGroup >= 0 AndAlso mstr基本列(i) <> "").OrderBy(Function(i) gPara基本(i).intGroup)
        ' Conditions with intGroup of 0 or more and a column name become group keys, ordered by
        ' intGroup. For example, TENPO (3) with 1 and BUMON (6) with 0 give GBUMON then GTENPO.
        For Each i In lstGroup
            strCols.Add("U." & mstr基本列(i) & " AS G" & mstr基本列(i))
            strGroup.Add("U." & mstr基本列(i))
        Next
        '明細
        If gPara明細(2).blnGetFlag Then strCols.Add("U.HIZUKE AS HIZUKE") : strGroup.Add("U.HIZUKE")
        ' Each detail item adds its column both to the output and to GROUP BY, so rows split
        ' further by date, tax class or department class.
        If gPara明細(4).blnGetFlag Then strCols.Add("U.KAZEI AS KAZEI") : strGroup.Add("U.KAZEI")
        ' Because BUMON is left-joined, a department missing from it gets ZKUBN 0.
        If gPara明細(6).blnGetFlag Then strCols.Add("COALESCE(B.ZKUBN, 0) AS ZKUBN") : strGroup.Add("COALESCE(B.ZKUBN, 0)")
        '取得項目
        If gPara取得(3).blnGetFlag Then strCols.Add(FncSum("TANA_LOSS", "ZAI_R_DKEI"))
        ' Each fetched item is a SUM wrapped in COALESCE, so a group with no values gives 0, not
        ' NULL.
        If gPara取得(17).blnGetFlag Then strCols.Add(FncSum("IDO_O", "IDO_O_DKEI"))
        If gPara取得(18).blnGetFlag Then strCols.Add(FncSum("IDO_I", "IDO_I_DKEI"))
        If gPara取得(21).blnGetFlag Then strCols.Add(FncSum("BFUR_O", "BFUR_O_DKEI"))
        If gPara取得(22).blnGetFlag Then strCols.Add(FncSum("BFUR_I", "BFUR_I_DKEI"))
        If gPara取得(27).blnGetFlag Then
            strCols.Add(FncSum("URI_SU", "URIALL_SU"))
            strCols.Add(FncSum("SIR_SU", "SIRALL_SU"))
        End If
        If gPara取得(39).blnGetFlag Then
            strCols.Add(FncSum("URI_YOSAN", "YOS_B_URKEI"))
            strCols.Add(FncSum("URI_KIN", "URIALL_URKEI"))
            strCols.Add(FncSum("URI_GENKA", "URIALL_DKEI"))
            strCols.Add(FncSum("SIR_YOSAN", "YOS_B_DKEI"))
            strCols.Add(FncSum("SIR_KIN", "SIRALL_DKEI"))
        End If
        ' The customer count is added once, whether item 39, item 51 or both are set.
        If gPara取得(39).blnGetFlag Or gPara取得(51).blnGetFlag Then strCols.Add(FncSum("KYAKU", "KYAKU_KSUU"))
        If gPara取得(53).blnGetFlag Then
            ' Sales per customer: the sales amount sum divided by the customer sum, rounded, or 0
            ' when the count is 0 or NULL. For example, 10000 over 4 customers gives 2500.
            strCols.Add("CASE WHEN COALESCE(SUM(U.KYAKU), 0) = 0 THEN 0 ELSE ROUND(SUM(U.URI_KIN) / SUM(U.KYAKU)) END AS KYAKU_TANKA")
        End If

        '条件
        For i = 1 To 29
            ' Skips conditions that are switched off and numbers with no column name.
            If Not gPara基本(i).blnWhereFlag OrElse mstr基本列(i) = "" Then Continue For
            Dim lst = FncFreeList(i)
            ' A free-selection list replaces the range: the column must equal one of the codes,
            ' which are passed as one array parameter.
            If lst IsNot Nothing Then
                strWhere.Append(" AND U." & mstr基本列(i) & " = ANY(@p" & i & ")")
                cmd.Parameters.AddWithValue("p" & i, lst)
            ElseIf i = 26 Then
                ' Condition 26 compares the text bounds gstrHINBANFrom and gstrHINBANTo instead of
                ' lngFrom and lngTo.
                strWhere.Append(" AND U.HINBAN BETWEEN @p26f AND @p26t")
                cmd.Parameters.AddWithValue("p26f", gstrHINBANFrom)
                cmd.Parameters.AddWithValue("p26t", gstrHINBANTo)
            Else
                ' Other conditions use an inclusive numeric range. For example, i = 6 gives BUMON
                ' BETWEEN @p6f AND @p6t, bound to lngFrom and lngTo.
                strWhere.Append(" AND U." & mstr基本列(i) & " BETWEEN @p" & i & "f AND @p" & i & "t")
                cmd.Parameters.AddWithValue("p" & i & "f", gPara基本(i).lngFrom)
                cmd.Parameters.AddWithValue("p" & i & "t", gPara基本(i).lngTo)
            End If
        Next
        ' Drops department class 2. Departments missing from BUMON count as 0 and so are kept.
        If gblnBumonZkubnNot2 Then strWhere.Append(" AND COALESCE(B.ZKUBN, 0) <> 2")

        ' The hints are joined in index order with no separator and placed before the columns, so
        ' each must carry its own spacing. GROUP BY is added only when some key or detail item is
        ' set; otherwise the sums cover all matching rows.
        Dim strHint = String.Concat(gParaヒント.Select(Function(h) h.strHinto))
        cmd.CommandText = "SELECT " & strHint & String.Join(", ", strCols) &
            " FROM URTZM U LEFT JOIN BUMON B ON B.KAISYA = U.KAISYA AND B.BUMON = U.BUMON" & strWhere.ToString() &
            If(strGroup.Count > 0, " GROUP BY " & String.Join(", ", strGroup), "")
        Return cmd
    End Function

    Private Shared Function FncSum(ByVal strCol As String, ByVal strAs As String) As String
        ' For example, FncSum("IDO_O", "IDO_O_DKEI") gives COALESCE(SUM(U.IDO_O), 0) AS
        ' IDO_O_DKEI.
        Return "COALESCE(SUM(U." & strCol & "), 0) AS " & strAs
    End Function

    ''' <summary>自由選択が指定されている条件はコードの一覧、それ以外は Nothing。</summary>
    Private Function FncFreeList(ByVal i As Integer) As Integer()
        ' Only conditions 3, 6, 7, 8 and 29, the TENPO, BUMON, SIIRE, MAKER and KISETU columns,
        ' can use a free-selection list.
        Select Case i
            ' Take stops at the count field, so codes past it are ignored. A set flag with count 0
            ' gives an empty list, and = ANY of an empty array matches no rows.
            Case 3 : Return If(mblnTenpoFree, mudtTENPO_SET.Take(mintTENPO_Free_MAX).ToArray(), Nothing)
            Case 6 : Return If(mblnBumonFree, mudtBUMON_SET.Take(mintBUMON_Free_MAX).ToArray(), Nothing)
            Case 7 : Return If(mblnSiireFree, mudtSIIRE_SET.Take(mintSIIRE_Free_MAX).ToArray(), Nothing)
            Case 8 : Return If(mblnMakerFree, mudtMAKER_SET.Take(mintMAKER_Free_MAX).ToArray(), Nothing)
            Case 29 : Return If(mblnKisetuFree, mudtKISETU_SET.Take(mintKISETU_Free_MAX).ToArray(), Nothing)
        End Select
        ' Nothing tells FncCommand to use the numeric range instead.
        Return Nothing
    End Function

End Class
