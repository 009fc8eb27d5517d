' Handles the function keys of the store-total print range screen, and prepares the data tables
' the report is built from. gFrmプリント範囲_Out is the entry point and branches on the key code. The
' output keys 5, 6, 7 and 8 all follow the same order. They call fnc実行条件チェック first and Fncデータ取得実行
' second, and produce output only when both return True. State is shared through globals rather
' than parameters: gdtbTenpoTotal, gdtbMain, gdtbBumon_Sub, gintPrintType, the check flags, and
' the status and progress display of gFrmプリント範囲.CntFP.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic

Partial Public Class mFrmMT2701
    Inherits System.Windows.Forms.Form

    '↓↓↓（2.1.0.0）  ---------------------------
    '　顧客数をtotalテーブルに加えた(P6)ため、顧客数累計を集計するためのtableを作成
    Private Sub subTenpoTotalDataTable_Set()
        ' Clear removes rows but keeps existing columns, so this routine needs a table that has
        ' none of these columns yet; adding a column name that already exists throws
        ' DuplicateNameException.
        gdtbTenpoTotal.Clear()

        Dim dcTenpo(0) As DataColumn
        ' The column is also kept in a one-element array because DataTable.PrimaryKey takes an
        ' array of columns.
        dcTenpo(0) = gdtbTenpoTotal.Columns.Add("TENPO", System.Type.GetType("System.Int32"))
        gdtbTenpoTotal.Columns("TENPO").DefaultValue = 0

        ' Making TENPO the key gives each store at most one row, lets rows be found with
        ' Rows.Find(tenpo), and makes a second row with the same TENPO raise ConstraintException.
        gdtbTenpoTotal.PrimaryKey = dcTenpo

        ' Thirteen numbered pairs follow, K_KYAKU_nn and K_ZKYAKU_nn for nn = 01 to 13. Each is
        ' Decimal with a default of 0, so a new row starts at zero instead of DBNull and totals
        ' can be added to it directly.
        gdtbTenpoTotal.Columns.Add("K_KYAKU_01", System.Type.GetType("System.Decimal"))
        gdtbTenpoTotal.Columns("K_KYAKU_01").DefaultValue = 0
        gdtbTenpoTotal.Columns.Add("K_ZKYAKU_01", System.Type.GetType("System.Decimal"))
        gdtbTenpoTotal.Columns("K_ZKYAKU_01").DefaultValue = 0
        gdtbTenpoTotal.Columns.Add("K_KYAKU_02", System.Type.GetType("System.Decimal"))
        gdtbTenpoTotal.Columns("K_KYAKU_02").DefaultValue = 0
        gdtbTenpoTotal.Columns.Add("K_ZKYAKU_02", System.Type.GetType("System.Decimal"))
        gdtbTenpoTotal.Columns("K_ZKYAKU_02").DefaultValue = 0
        gdtbTenpoTotal.Columns.Add("K_KYAKU_03", System.Type.GetType("System.Decimal"))
        gdtbTenpoTotal.Columns("K_KYAKU_03").DefaultValue = 0
        gdtbTenpoTotal.Columns.Add("K_ZKYAKU_03", System.Type.GetType("System.Decimal"))
        gdtbTenpoTotal.Columns("K_ZKYAKU_03").DefaultValue = 0
        gdtbTenpoTotal.Columns.Add("K_KYAKU_04", System.Type.GetType("System.Decimal"))
        gdtbTenpoTotal.Columns("K_KYAKU_04").DefaultValue = 0
        gdtbTenpoTotal.Columns.Add("K_ZKYAKU_04", System.Type.GetType("System.Decimal"))
        gdtbTenpoTotal.Columns("K_ZKYAKU_04").DefaultValue = 0
        gdtbTenpoTotal.Columns.Add("K_KYAKU_05", System.Type.GetType("System.Decimal"))
        gdtbTenpoTotal.Columns("K_KYAKU_05").DefaultValue = 0
        gdtbTenpoTotal.Columns.Add("K_ZKYAKU_05", System.Type.GetType("System.Decimal"))
        gdtbTenpoTotal.Columns("K_ZKYAKU_05").DefaultValue = 0
        gdtbTenpoTotal.Columns.Add("K_KYAKU_06", System.Type.GetType("System.Decimal"))
        gdtbTenpoTotal.Columns("K_KYAKU_06").DefaultValue = 0
        gdtbTenpoTotal.Columns.Add("K_ZKYAKU_06", System.Type.GetType("System.Decimal"))
        gdtbTenpoTotal.Columns("K_ZKYAKU_06").DefaultValue = 0
        gdtbTenpoTotal.Columns.Add("K_KYAKU_07", System.Type.GetType("System.Decimal"))
        gdtbTenpoTotal.Columns("K_KYAKU_07").DefaultValue = 0
        gdtbTenpoTotal.Columns.Add("K_ZKYAKU_07", System.Type.GetType("System.Decimal"))
        gdtbTenpoTotal.Columns("K_ZKYAKU_07").DefaultValue = 0
        gdtbTenpoTotal.Columns.Add("K_KYAKU_08", System.Type.GetType("System.Decimal"))
        gdtbTenpoTotal.Columns("K_KYAKU_08").DefaultValue = 0
        gdtbTenpoTotal.Columns.Add("K_ZKYAKU_08", System.Type.GetType("System.Decimal"))
        gdtbTenpoTotal.Columns("K_ZKYAKU_08").DefaultValue = 0
        gdtbTenpoTotal.Columns.Add("K_KYAKU_09", System.Type.GetType("System.Decimal"))
        gdtbTenpoTotal.Columns("K_KYAKU_09").DefaultValue = 0
        gdtbTenpoTotal.Columns.Add("K_ZKYAKU_09", System.Type.GetType("System.Decimal"))
        gdtbTenpoTotal.Columns("K_ZKYAKU_09").DefaultValue = 0
        gdtbTenpoTotal.Columns.Add("K_KYAKU_10", System.Type.GetType("System.Decimal"))
        gdtbTenpoTotal.Columns("K_KYAKU_10").DefaultValue = 0
        gdtbTenpoTotal.Columns.Add("K_ZKYAKU_10", System.Type.GetType("System.Decimal"))
        gdtbTenpoTotal.Columns("K_ZKYAKU_10").DefaultValue = 0
        gdtbTenpoTotal.Columns.Add("K_KYAKU_11", System.Type.GetType("System.Decimal"))
        gdtbTenpoTotal.Columns("K_KYAKU_11").DefaultValue = 0
        gdtbTenpoTotal.Columns.Add("K_ZKYAKU_11", System.Type.GetType("System.Decimal"))
        gdtbTenpoTotal.Columns("K_ZKYAKU_11").DefaultValue = 0
        gdtbTenpoTotal.Columns.Add("K_KYAKU_12", System.Type.GetType("System.Decimal"))
        gdtbTenpoTotal.Columns("K_KYAKU_12").DefaultValue = 0
        gdtbTenpoTotal.Columns.Add("K_ZKYAKU_12", System.Type.GetType("System.Decimal"))
        gdtbTenpoTotal.Columns("K_ZKYAKU_12").DefaultValue = 0
        gdtbTenpoTotal.Columns.Add("K_KYAKU_13", System.Type.GetType("System.Decimal"))
        gdtbTenpoTotal.Columns("K_KYAKU_13").DefaultValue = 0
        gdtbTenpoTotal.Columns.Add("K_ZKYAKU_13", System.Type.GetType("System.Decimal"))
        gdtbTenpoTotal.Columns("K_ZKYAKU_13").DefaultValue = 0
    End Sub
    '↑↑↑（2.1.0.0）ここまで  -----------------------------
    Private Sub SubBUMON_Sub_To_Main()
        ' The two-element key is searched against gdtbMain's primary key, which must have exactly
        ' two columns in the order TENPO, BUMON; otherwise Rows.Find throws.
        Dim K(1) As Object
        Dim wdrMain As DataRow
        Dim wdrSub As DataRow
        Dim intN As Integer

        ' Makes sure gdtbMain has a row for every store/department pair in gdtbBumon_Sub, and
        ' leaves existing rows untouched. For example, sub rows (1,10), (1,10), (2,5) yield one
        ' new row each for (1,10) and (2,5), because the second (1,10) is found after the first is
        ' added. An empty sub table changes nothing.
        For intN = 0 To gdtbBumon_Sub.Rows.Count - 1
            wdrSub = gdtbBumon_Sub.Rows(intN)

            ' CInt fails on a DBNull TENPO or BUMON, so both columns must be filled in every sub
            ' row.
            K(0) = CInt(wdrSub("TENPO"))
            K(1) = CInt(wdrSub("BUMON"))
            wdrMain = gdtbMain.Rows.Find(K)

            If wdrMain Is Nothing Then
                ' All columns except the two keys take gdtbMain's column defaults.
                wdrMain = gdtbMain.NewRow
                wdrMain("TENPO") = CInt(wdrSub("TENPO"))
                wdrMain("BUMON") = CInt(wdrSub("BUMON"))
                gdtbMain.Rows.Add(wdrMain)
            End If
        Next


    End Sub
    '---------------------------------------------------------------------------------
    ' 機能      : (コントロール依存)プリント範囲イベント    呼び出し元:CntFPread
    '
    ' 返り値    : 
    '
    ' 機能説明  : 
    '
    ' 備考      : 
    '---------------------------------------------------------------------------------
    Private Sub gFrmプリント範囲_Out(ByVal e As Integer)

        '-------------------------------
        'ローカル：変数宣言
        '-------------------------------
        Dim wFrmR As mFrmRptPrint
        Dim wFrmP As FrmMT2701_設定
        Dim wintRESULT As Integer

        Dim wFrmPrn As Frmプリント範囲.mFrmプリント範囲     '②2008/01/24 add


        ' The report form is created before branching, but only the preview and PDF paths show and
        ' dispose it.
        wFrmR = New mFrmRptPrint()


        '②2008/01/24 add start-----------------------
        wFrmPrn = gFrmプリント範囲
        ' The progress bar and status line are reset before any branch, so every key press starts
        ' from an empty status.
        wFrmPrn.CntFP.mcntFPintPbar(0) = 20                '処理中バーの設定（項目数、処理済項目数）
        wFrmPrn.CntFP.mcntFPintPbar(1) = 0                 '処理中バーの数字クリア
        wFrmPrn.CntFP.cntsubFP_Disp(6)      '処理中バー表示

        wFrmPrn.CntFP.mcntFPstrMsg = ""     'ステータス表示クリア
        wFrmPrn.CntFP.cntsubFP_Disp(5)
        '②2008/01/24 add end ------------------------


        Select Case e
            Case 17
                ' Opens the settings dialog modally; when it closes, display mode 1 returns the
                ' print range screen to its initial state.
                wFrmP = New FrmMT2701_設定
                wFrmP.ShowDialog()
                wFrmP.Dispose()
                wFrmP = Nothing
                '②2008/01/24 add
                wFrmPrn.CntFP.cntsubFP_Disp(1)       '初期画面へ戻る --- Add -----
            ' The operator value is read back from the print range form before that form is
            ' closed, then this form closes as well.
            Case 1
                'プリント範囲画面を閉じる
                glngIni担当者 = wFrmPrn.glngIni担当者
                wFrmPrn.Close()
                Me.Close()

            ' Plain preview. gintPrintType is set to 1 just before the report form is shown. If
            ' either check fails, nothing is shown and only the status written by the check
            ' remains.
            Case 5
                'プレビュー処理へ

                If fnc実行条件チェック() = True Then    'パラメータから実行条件をチェック※ステータス表示あり       '②2008/01/24
                    If Fncデータ取得実行() = True Then
                        gintPrintType = 1
                        wFrmR.ShowDialog()
                        wFrmR.Dispose()
                        wFrmR = Nothing
                    Else
                    End If
                Else
                End If
                '2008/02/19 End


            Case 6
                'プレビュー分割処理へ

                If fnc実行条件チェック() = True Then    'パラメータから実行条件をチェック※ステータス表示あり       '②2008/01/24
                    ' Split preview. It uses gintPrintType 2 and brackets the modal report with
                    ' message 24 before and message 25 after. Refresh forces the message to be
                    ' drawn before ShowDialog blocks the screen. If FncGET_MSG returns False, the
                    ' earlier text stays in place but is still redisplayed.
                    If Fncデータ取得実行() = True Then
                        gintPrintType = 2

                        'ステータス表示
                        If gobjCommDB.FncGET_MSG(24, 24) = True Then
                            gFrmプリント範囲.CntFP.mcntFPstrMsg = gobjCommDB.mstrMsg_1
                        End If
                        gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
                        gFrmプリント範囲.CntFP.Refresh()

                        wFrmR.ShowDialog()
                        wFrmR.Dispose()
                        wFrmR = Nothing

                        If gobjCommDB.FncGET_MSG(25, 25) = True Then
                            gFrmプリント範囲.CntFP.mcntFPstrMsg = gobjCommDB.mstrMsg_1
                        End If
                        gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
                    Else
                    End If
                Else
                End If
                '2008/02/19 End

            Case 7
                'ＰＤＦファイル出力

                'データセットの取得
                If fnc実行条件チェック() = True Then    'パラメータから実行条件をチェック※ステータス表示あり       '②2008/01/24
                    ' PDF output. Message 28 is shown and subPDFFile_Out runs first. The report
                    ' form is opened with gintPrintType 3 only when that returns 0; any other
                    ' result leaves the status text as it is.
                    If Fncデータ取得実行() = True Then
                        'PDFファイル作成
                        If gobjCommDB.FncGET_MSG(28, 28) = True Then
                            gFrmプリント範囲.CntFP.mcntFPstrMsg = gobjCommDB.mstrMsg_1
                        End If
                        gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
                        '帳票を連結/分割PDFファイル出力処理

                        wintRESULT = subPDFFile_Out()                                               '2009/03/24 Add
                        If wintRESULT = 0 Then
                            gintPrintType = 3
                            wFrmR.ShowDialog()
                            wFrmR.Dispose()
                            wFrmR = Nothing
                        End If
                    Else                                             '2009/06/19
                        ' When data retrieval fails on the PDF path, the status line is cleared.
                        gFrmプリント範囲.CntFP.mcntFPstrMsg = ""
                        wFrmPrn.CntFP.cntsubFP_Disp(5)
                    End If
                End If
            ' CSV output writes the file without opening the report form, then clears the status
            ' line.
            Case 8
                'ＣＳＶファイル出力

                'データセットの取得
                If fnc実行条件チェック() = True Then    'パラメータから実行条件をチェック※ステータス表示あり       '②2008/01/24
                    If Fncデータ取得実行() = True Then
                        'CSVファイル作成
                        Call subＣＳＶ書出処理()


                        'ステータス表示クリア
                        wFrmPrn.CntFP.mcntFPstrMsg = ""
                        wFrmPrn.CntFP.cntsubFP_Disp(5)

                    End If
                End If

        End Select

        ' Only the local reference is dropped; the print range form itself stays open.
        wFrmPrn = Nothing       '②2008/01/24 add

    End Sub

    '---------------------------------------------------------------------------------
    ' 機能      : 実行条件のチェック
    '
    ' 返り値    : TRUE ---> チェックＯＫ
    '             FALSE---> チェックＮＧ
    '
    ' 機能説明  : 
    '           : 
    '
    ' 備考      : 
    '---------------------------------------------------------------------------------
    Private Function fnc実行条件チェック() As Boolean        '2008/02/19    Sub --> Function に変更
        ' Despite its name, blnERR = True means the checks passed; it becomes False only when the
        ' range input has an error.
        Dim blnERR As Boolean
        blnERR = True
        '----------------------------------------------------------------------
        'チェック処理
        With gFrmプリント範囲

            ' mblnERR_On is a flag on the print range screen for errors in the range text boxes.
            ' When it is set, message 17 is shown and False is returned.
            If .mblnERR_On = True Then
                '条件エラーあり（範囲指定するテキストボックスの設定でエラーあり）
                If gobjCommDB.FncGET_MSG(17, 17) = True Then
                    gFrmプリント範囲.CntFP.mcntFPstrMsg = gobjCommDB.mstrMsg_1
                End If

                .CntFP.cntsubFP_Disp(5)     'ステータス表示
                blnERR = False
            Else
                '条件エラーなし（必須項目のチェック）
                '種別
                If gFrmプリント範囲.chk1_1.Checked = True Then
                    ' chk1_1 takes precedence: when both boxes are checked only gintChkFlag1 is
                    ' set, and neither flag is reset to 0 in this function.
                    gintChkFlag1 = 1
                ElseIf gFrmプリント範囲.chk1_2.Checked = True Then
                    gintChkFlag2 = 1
                End If
            End If
        End With

        ' The checkboxes never affect the result; True is returned whenever no range error is
        ' flagged.
        Return blnERR       '2008/02/19 add

    End Function

End Class
