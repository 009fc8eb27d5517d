' Runs the data collection for a twelve-month report with a year-earlier comparison, using the
' aggregation form gFrm集計明細 as a query engine. For each month, the code clears that form's
' parameters and sets them, shows it modally to run the fetch, then copies its result into
' gdtbMain and fetches customer counts. sub12Month_Get must run before the loops, because it fills
' gMonth with the current and prior-year month bounds that every fetch reads. The stock-loss pass,
' the store-and-department sort and the empty-result check each run only while no fetch has been
' cancelled or failed. Progress and messages go to the CntFP control on gFrmプリント範囲, and small
' helpers copy picked supplier, maker and season codes into the aggregation form's filters.
Imports Microsoft.VisualBasic
Imports System
Imports System.Data
Imports System.Data.OracleClient
Imports Microsoft.Win32
Partial Public Class mFrmMT2701

    Inherits System.Windows.Forms.Form

#Region "変数定義　＊要素数等の注意要＊"

    '----------------------------------------------------------------
    '取得件数
    '----------------------------------------------------------------
#End Region

    ''' <summary>
    ''' Copies the codes marked selected in the supplier picker into gFrm集計明細's supplier filter with
    ''' no gaps, and switches on filter parameter 7. mintINX starts at -1, so the first hit lands at
    ''' index 0, and mintSIIRE_Free_MAX always equals the number copied. Example: flags False, True,
    ''' True give the second and third codes at indices 0 and 1, with a count of 2. With nothing
    ''' selected, the array stays empty and the count stays 0, but the where-flag is still set.
    ''' </summary>
    Private Sub sub仕入先_範囲_To_集計()
        Dim mintLoop1 As Integer
        Dim mintINX As Integer

        mintINX = -1
        With gFrm集計明細
            .gPara基本(7).blnWhereFlag = True
            ' Bounds of -1 give a zero-element array, so codes from any earlier call are dropped
            ' before refilling.
            ReDim .mudtSIIRE_SET(-1)
            .mintSIIRE_Free_MAX = 0
            .mblnSiireFree = True
            For mintLoop1 = 0 To ModMT2701_Main.gFrmプリント範囲.gFrm仕入選択.mintSiire_Max - 1
                '選択されている場合
                If ModMT2701_Main.gFrmプリント範囲.gFrm仕入選択.mudtSiire_SET(mintLoop1).blnSEL Then
                    mintINX = mintINX + 1
                    .mintSIIRE_Free_MAX = mintINX + 1
                    ' ReDim Preserve grows the array by one slot per hit and keeps the codes
                    ' already copied.
                    ReDim Preserve .mudtSIIRE_SET(mintINX)
                    .mudtSIIRE_SET(mintINX) = ModMT2701_Main.gFrmプリント範囲.gFrm仕入選択.mudtSiire_SET(mintLoop1).intCd
                End If
            Next
        End With
    End Sub
    ''' <summary>
    ''' Same packing as the supplier version, applied to the maker picker, the maker filter arrays
    ''' and filter parameter 8.
    ''' </summary>
    Private Sub subメーカー_範囲_To_集計()
        Dim mintLoop1 As Integer
        Dim mintINX As Integer

        mintINX = -1
        With gFrm集計明細
            .gPara基本(8).blnWhereFlag = True
            ReDim .mudtMAKER_SET(-1)
            .mintMAKER_Free_MAX = 0
            .mblnMakerFree = True
            For mintLoop1 = 0 To ModMT2701_Main.gFrmプリント範囲.gFrmメーカー選択.mintmaker_Max - 1
                '選択されている場合
                If ModMT2701_Main.gFrmプリント範囲.gFrmメーカー選択.mudtmaker_SET(mintLoop1).blnSEL Then
                    mintINX = mintINX + 1
                    .mintMAKER_Free_MAX = mintINX + 1
                    ReDim Preserve .mudtMAKER_SET(mintINX)
                    .mudtMAKER_SET(mintINX) = ModMT2701_Main.gFrmプリント範囲.gFrmメーカー選択.mudtmaker_SET(mintLoop1).intCd
                End If
            Next
        End With
    End Sub
    ''' <summary>
    ''' Same packing as the supplier version, applied to the season picker, the season filter arrays
    ''' and filter parameter 29.
    ''' </summary>
    Private Sub sub季節_範囲_To_集計()
        Dim mintLoop1 As Integer
        Dim mintINX As Integer

        mintINX = -1
        With gFrm集計明細
            .gPara基本(29).blnWhereFlag = True
            ReDim .mudtKISETU_SET(-1)
            .mintKISETU_Free_MAX = 0
            .mblnKisetuFree = True
            For mintLoop1 = 0 To ModMT2701_Main.gFrmプリント範囲.gFrm季節選択.mintKisetu_Max - 1
                '選択されている場合
                If ModMT2701_Main.gFrmプリント範囲.gFrm季節選択.mudtKISETU_SET(mintLoop1).blnSEL Then
                    mintINX = mintINX + 1
                    .mintKISETU_Free_MAX = mintINX + 1
                    ReDim Preserve .mudtKISETU_SET(mintINX)
                    .mudtKISETU_SET(mintINX) = ModMT2701_Main.gFrmプリント範囲.gFrm季節選択.mudtKISETU_SET(mintLoop1).intCd
                End If
            Next
        End With
    End Sub
    'ＰＤＦファイル出力
    Private Function subPDFFile_Out() As Integer
        ' Writes the PDF through gobjCommDB's shared file-writer. It sets the dialog title,
        ' folder, default name and filter, calls the writer, then shows a message chosen by the
        ' returned status.
        Dim intRet As Integer

        'gobjCommDBのプロパティを設定
        With gobjCommDB
            ' Full-width and ASCII spaces are removed from the header title. A title of "月別 集計"
            ' gives the dialog title "月別集計ＰＤＦ書出し" and the file name "月別集計_" followed by gstrPGMID
            ' and ".PDF".
            .mstrCSV_Write_Title = Replace(Replace(gHeaderTitle, "　", ""), " ", "") & "ＰＤＦ書出し"
            .mstrCSV_Write_Path = gstrIniPDF_PATH
            .mstrCSV_Write_Name = Replace(Replace(gHeaderTitle, "　", ""), " ", "") & "_" & gstrPGMID & ".PDF"
            .mstrCSV_Write_Filter = "PDFファイル(*.pdf)|*.PDF"
            .mstrCSV_Write_Filter_Chk = ".PDF"
        End With

        'ファイル書込処理
        gobjCommDB.pfcCSV_Write_Main()

        ' Statuses follow the branch comments below: 0 written, 1 no file name, 2 overwrite
        ' refused, and any other value is a write failure. Each branch loads one message number
        ' and shows it in display mode 5. If the lookup returns False, mode 5 is still shown with
        ' whatever text CntFP already held.
        intRet = gobjCommDB.mintCSV_Write_Status

        If intRet = 0 Then
            With gobjCommDB
                '書き込み完了
                If .FncGET_MSG(29, 29) = True Then
                    gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                End If
                gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
            End With
        ElseIf intRet = 1 Then
            With gobjCommDB
                'ファイル名が未設定
                If .FncGET_MSG(22, 22) = True Then
                    gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                End If
                gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
            End With
        ElseIf intRet = 2 Then
            With gobjCommDB
                '同名ファイルの上書き禁止
                If .FncGET_MSG(23, 23) = True Then
                    gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                End If
                gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
            End With
        Else
            With gobjCommDB
                'ファイルの書き込み失敗
                If .FncGET_MSG(20, 20) = True Then
                    gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                End If
                gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
            End With
        End If

        ' The raw status is returned so the caller can tell a refused overwrite from a failed
        ' write.
        Return intRet

    End Function

    ''' <summary>
    ''' Returns True only when every monthly fetch finished without cancel or error and the sorted
    ''' gdtbMain has at least one row. The order is: department table, twelve current-year months,
    ''' twelve prior-year months, then the optional stock-loss pass, then the sort.
    ''' </summary>
    Private Function Fncデータ取得実行() As Boolean
        Dim blnErrFlg As Boolean
        Dim mintLoop As Integer
        '取得件数計算
        Dim intPbar2Max As Integer
        Dim strOrder As String

        Dim dv As DataView
        Dim Argdr As DataRowView
        Dim dtbSort As DataTable

        ' True here means no error so far. Each later stage runs only while it stays True.
        blnErrFlg = True

        ' Sort key applied to gdtbMain at the end: store first, then department.
        strOrder = " TENPO" & _
                    " , BUMON" & _
                    "  "

        With gFrmプリント範囲
            '取得件数計算
            If gintSORI_Type = 1 Then
                ' Progress steps run 4–15 for the current year, 17–28 for the prior year and 29–40
                ' for stock loss. So 42 covers type 1, which includes stock loss, and 30 covers
                ' the others, whose last step is 28. The bar is forced to the maximum once
                ' everything succeeds.
                intPbar2Max = 1 * 42
            Else
                intPbar2Max = 1 * 30
            End If

            .CntFP.mcntFPintPbar(0) = intPbar2Max
            .CntFP.mcntFPintPbar(1) = 0
            .CntFP.cntsubFP_Disp(6)
            .CntFP.Refresh()

            'データ取得中・・・・  
            With gobjCommDB
                If .FncGET_MSG(37, 37) = True Then
                    gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                End If
                gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
            End With

            ' The two store check boxes are copied into globals before the department fetch below
            ' passes them on.
            gblnItemTenpo = .chk1_1.Checked
            gblnAllTenpo = .chk1_2.Checked

            '
            .CntFP.mcntFPintPbar(1) = 1
            .CntFP.cntsubFP_Disp(6)
            .CntFP.Refresh()
            
            ' The week start, fiscal-year start and closing day must be loaded first, because
            ' sub12Month_Get asks this object for the month boundaries.
            With gobj日付管理
                .mint週開始 = gintIni週開始曜日
                .mint期首 = gint期首
                .mint締日 = gint締日
            End With
            '対象月計算処理
            Call sub12Month_Get()
            '
            .CntFP.mcntFPintPbar(1) = 2
            .CntFP.cntsubFP_Disp(6)
            .CntFP.Refresh()

            ' The tables are cleared so that a second run does not add rows on top of the previous
            ' results.
            gdtbMain.Clear()
            gdtbBumon_Sub.Clear()
            gdtbTenpoTotal.Clear()

            ' Flag 1 fetches departments by store range only, while flag 2 also passes the
            ' department From–To range.
            If gudt項目Data(0).mintFlag = 1 Then
                With gobjBumon
                    .mintKaisya = gintIni会社
                    ' When the configured store is 99999, the store From–To range is used.
                    ' Otherwise From is passed as both bounds, which limits the fetch to that one
                    ' store.
                    If gintIni処理店舗 = 99999 Then
                        .FncBUMON_DataTable_Get(gdtbBumon_Sub, _
                                                gblnItemTenpo, _
                                                gblnAllTenpo, _
                                                CInt(gFrmプリント範囲.txt店舗From.Text), _
                                                CInt(gFrmプリント範囲.txt店舗To.Text))
                    Else
                        .FncBUMON_DataTable_Get(gdtbBumon_Sub, _
                                                gblnItemTenpo, _
                                                gblnAllTenpo, _
                                                CInt(gFrmプリント範囲.txt店舗From.Text), _
                                                CInt(gFrmプリント範囲.txt店舗From.Text))
                    End If
                    ' Runs right after gdtbBumon_Sub is filled, so it sees this run's department
                    ' rows.
                    Call SubBUMON_Sub_To_Main()
                End With
            End If

            If gudt項目Data(0).mintFlag = 2 Then
                With gobjBumon
                    .mintKaisya = gintIni会社
                    If gintIni処理店舗 = 99999 Then
                        .FncBUMON_DataTable_Get_A(gdtbBumon_Sub, _
                                                  gblnItemTenpo, _
                                                  gblnAllTenpo, _
                                                  CInt(gFrmプリント範囲.txt店舗From.Text), _
                                                  CInt(gFrmプリント範囲.txt店舗To.Text), _
                                                  CInt(gFrmプリント範囲.txt部門From.Text), _
                                                  CInt(gFrmプリント範囲.txt部門To.Text))
                    Else
                        .FncBUMON_DataTable_Get_A(gdtbBumon_Sub, _
                                                  gblnItemTenpo, _
                                                  gblnAllTenpo, _
                                                  CInt(gFrmプリント範囲.txt店舗From.Text), _
                                                  CInt(gFrmプリント範囲.txt店舗From.Text), _
                                                  CInt(gFrmプリント範囲.txt部門From.Text), _
                                                  CInt(gFrmプリント範囲.txt部門To.Text))
                    End If

                    Call SubBUMON_Sub_To_Main()
                End With
            End If

            '今年度の情報収集①
            With gFrm集計明細
                'パラメータクリア
                .subPara_new()
                'データの保存先
                .gintDataTableNo = 1
                .gintBaraType = 0   '全商品
                .gblnFrmDisp = True
                .gintTanaDate = 0

                ' プロパティを設定（条件）
                '対象期間
                .gPara基本(1).blnWhereFlag = True
                ' プロパティを設定（取得フィールド）
                .gPara基本(3).intGroup = 0
                .gPara基本(6).intGroup = 1

                '個数
                .gPara取得(27).blnGetFlag = True
                '金額
                .gPara取得(39).blnGetFlag = True
                '客数
                .gPara取得(51).blnGetFlag = True
                '客単価
                .gPara取得(53).blnGetFlag = True

                If gintIni移動反映 = 1 Then
                    '移動出庫
                    .gPara取得(17).blnGetFlag = True
                    '移動入庫
                    .gPara取得(18).blnGetFlag = True
                    '移動出庫
                    .gPara取得(21).blnGetFlag = True
                    '移動入庫
                    .gPara取得(22).blnGetFlag = True
                End If
                '計上日
                .gPara明細(2).blnGetFlag = True
                '課税区分
                .gPara明細(4).blnGetFlag = True
                '部門区分
                .gPara明細(6).blnGetFlag = True
                .gParaヒント(4).strHinto = " /*+ INDEX(urtzm urtzm_idx_1) */ "
                'その他対象項目設定
                Call sub集計明細_共通項目作成()
            End With

            '################################################################################
            ' Ｆｏｒ
            '################################################################################
            For mintLoop = 1 To 12

                ' Current-year months advance the bar through steps 4 to 15.
                .CntFP.mcntFPintPbar(1) = mintLoop + 3
                .CntFP.cntsubFP_Disp(6)
                .CntFP.Refresh()

                With gFrm集計明細

                    'パラメータクリア
                    .subPara_new()

                    'データの保存先
                    .gintDataTableNo = 1
                    .gintBaraType = 0   '全商品
                    .gblnFrmDisp = True
                    .gintTanaDate = 0

                    ' プロパティを設定（条件）
                    '対象期間
                    .gPara基本(1).blnWhereFlag = True
                    ' プロパティを設定（取得フィールド）
                    .gPara基本(3).intGroup = 0
                    ' subPara_new at the top of each pass wipes the previous month's settings, so
                    ' every parameter is set again before the period is changed.
                    .gPara基本(6).intGroup = 1

                    '個数
                    .gPara取得(27).blnGetFlag = True
                    '金額
                    .gPara取得(39).blnGetFlag = True
                    '客数
                    .gPara取得(51).blnGetFlag = True
                    '客単価
                    .gPara取得(53).blnGetFlag = True

                    If gintIni移動反映 = 1 Then
                        '移動出庫
                        .gPara取得(17).blnGetFlag = True
                        '移動入庫
                        .gPara取得(18).blnGetFlag = True
                        '移動出庫
                        .gPara取得(21).blnGetFlag = True
                        '移動入庫
                        .gPara取得(22).blnGetFlag = True
                    End If
                    '計上日
                    .gPara明細(2).blnGetFlag = True
                    '課税区分
                    .gPara明細(4).blnGetFlag = True
                    '部門区分
                    .gPara明細(6).blnGetFlag = True
                    .gParaヒント(4).strHinto = " /*+ INDEX(urtzm urtzm_idx_1) */ "
                    'その他対象項目設定
                    Call sub集計明細_共通項目作成()

                    ' プロパティを設定（条件）
                    '対象期間
                    .gPara基本(1).lngFrom = gMonth(mintLoop).intStart
                    ' Current-year month bounds come from gMonth, and the last month may already
                    ' be cut off at the target date by sub12Month_Get.
                    .gPara基本(1).lngTo = gMonth(mintLoop).intEnd

                    'データ取得処理
                    .ShowDialog()

                    ' ShowDialog runs the fetch. A cancel marks failure and leaves the loop before
                    ' this month's rows are saved.
                    If .gblnCancel = True Then
                        blnErrFlg = False
                        Exit For
                    End If
                End With

                'データの退避
                Call subdtbData_To_dtbMain_Syori(1, mintLoop)
                'お客数処理
                blnErrFlg = FncTenpo_Kyaku_Get(1, mintLoop, gMonth(mintLoop).intStart, gMonth(mintLoop).intEnd)
                'Ｅｒｒの場合
                If blnErrFlg = False Then Exit For

            Next

            ' The prior-year pass repeats the same setup, but takes intZStart/intZEnd, tags its
            ' data with 2 and advances the bar through steps 17 to 28.
            If blnErrFlg = True Then
                'まとめＡの作成 

                '################################################################################
                ' Ｆｏｒ
                '################################################################################
                For mintLoop = 1 To 12

                    .CntFP.mcntFPintPbar(1) = mintLoop + 16
                    .CntFP.cntsubFP_Disp(6)
                    .CntFP.Refresh()

                    With gFrm集計明細

                        'パラメータクリア
                        .subPara_new()

                        'データの保存先
                        .gintDataTableNo = 1
                        .gintBaraType = 0   '全商品
                        .gblnFrmDisp = True
                        .gintTanaDate = 0

                        ' プロパティを設定（条件）
                        '対象期間
                        .gPara基本(1).blnWhereFlag = True
                        ' プロパティを設定（取得フィールド）
                        .gPara基本(3).intGroup = 0
                        .gPara基本(6).intGroup = 1

                        '個数
                        .gPara取得(27).blnGetFlag = True
                        '金額
                        .gPara取得(39).blnGetFlag = True
                        '客数
                        .gPara取得(51).blnGetFlag = True
                        '客単価
                        .gPara取得(53).blnGetFlag = True

                        If gintIni移動反映 = 1 Then
                            '移動出庫
                            .gPara取得(17).blnGetFlag = True
                            '移動入庫
                            .gPara取得(18).blnGetFlag = True
                            '移動出庫
                            .gPara取得(21).blnGetFlag = True
                            '移動入庫
                            .gPara取得(22).blnGetFlag = True
                        End If
                        '計上日
                        .gPara明細(2).blnGetFlag = True
                        '課税区分
                        .gPara明細(4).blnGetFlag = True
                        '部門区分
                        .gPara明細(6).blnGetFlag = True
                        .gParaヒント(4).strHinto = " /*+ INDEX(urtzm urtzm_idx_1) */ "
                        'その他対象項目設定
                        Call sub集計明細_共通項目作成()

                        ' プロパティを設定（条件）
                        '対象期間
                        .gPara基本(1).lngFrom = gMonth(mintLoop).intZStart
                        .gPara基本(1).lngTo = gMonth(mintLoop).intZEnd

                        'データ取得処理
                        .ShowDialog()

                        If .gblnCancel = True Then
                            blnErrFlg = False
                            Exit For
                        End If
                    End With

                    'データの退避
                    Call subdtbData_To_dtbMain_Syori(2, mintLoop)
                    'お客数処理
                    blnErrFlg = FncTenpo_Kyaku_Get(2, mintLoop, gMonth(mintLoop).intZStart, gMonth(mintLoop).intZEnd)
                    'Ｅｒｒの場合
                    If blnErrFlg = False Then Exit For
                Next
            End If

            If blnErrFlg = True Then
                ' Stock loss is fetched only when gintSORI_Type is 1, and its result decides
                ' whether the sort runs.
                If gintSORI_Type = 1 Then   '履歴取り込み

                    '棚卸ロス率計算
                    blnErrFlg = Fnc棚卸ロス処理()
                End If
            End If

            ' Ｄａｔａｖｉｅｗ設定
            If blnErrFlg = True Then
                ' Sorting works through the default view: the rows are imported into an empty
                ' clone in view order, and gdtbMain is then pointed at the clone. Any variable
                ' still holding the old table object sees it cleared.
                dv = gdtbMain.DefaultView          'デフォルトビューの取得
                dtbSort = gdtbMain.Clone           'スキーマのコピー
                dv.Sort = strOrder    'ソ－ト文字列の取得　（店舗、部門）
                For Each Argdr In dv        'ビューから行の取り出し
                    dtbSort.ImportRow(Argdr.Row)  'インポート
                Next
                gdtbMain.Clear()

                gdtbMain = dtbSort           'Tempをメインに設定
                ' *****************************************************************
                ' 取得終了
                .CntFP.mcntFPintPbar(1) = intPbar2Max
                .CntFP.cntsubFP_Disp(6)
                .CntFP.Refresh()

                .CntFP.mcntFPstrMsg = ""
                .CntFP.cntsubFP_Disp(5)

                '取得した件数をチェック
                mdecRec_Cnt = gdtbMain.Rows.Count
                ' With no rows, message 15 is shown and focus moves to the store From box if it is
                ' enabled, otherwise to the date From box. The bar is then reset and False is
                ' returned.
                If mdecRec_Cnt = 0 Then
                    'あてはまる検索|該当データは存在しません。|sub_setfocus_msg
                    With gobjCommDB
                        If .FncGET_MSG(15, 15) = True Then
                            MsgBox(.mstrMsg_1)
                        End If
                    End With
                    If .txt店舗From.Enabled = True Then
                        .txt店舗From.Focus()
                    Else
                        .txt日付From.Focus()
                    End If
                    .CntFP.mcntFPintPbar(1) = 0
                    .CntFP.cntsubFP_Disp(6)
                    blnErrFlg = False
                End If
            Else
                ' *****************************************************************
                ' 取得終了
                .CntFP.mcntFPstrMsg = ""
                .CntFP.cntsubFP_Disp(5)

                .CntFP.mcntFPintPbar(1) = 0
                .CntFP.cntsubFP_Disp(6)

                blnErrFlg = False
            End If
        End With

        Return blnErrFlg
    End Function
    ''' <summary>
    ''' Fills gMonth(1..12) with month bounds as yyyyMMdd integers, both for the fiscal year that
    ''' contains the target date and for the year before it. It relies on the gobj日付管理 settings
    ''' loaded by the caller.
    ''' </summary>
    Private Sub sub12Month_Get()
        Dim mblnMonthAdd As Boolean

        Dim mintTargetDate As Integer
        Dim mintTargetDate_Old As Integer
        Dim mintDateWork As Integer
        Dim mdteTargetDate As Date

        Dim mintLoop As Integer

        ' The From date text is expected as yyyy/MM/dd. Removing the slashes gives a yyyyMMdd
        ' integer for range comparisons.
        mintTargetDate = CInt(Replace(gFrmプリント範囲.txt日付From.Text, "/", ""))

        mintTargetDate_Old = mintTargetDate
        '対象日付の前年をセット
        mintTargetDate_Old = mintTargetDate_Old - 10000


        mblnMonthAdd = True

        With gobj日付管理
            .mintStartDate = mintTargetDate
            .mintEndDate = mintTargetDate
            .Fnc日付範囲取得()
            .Fnc年月範囲取得()
            ' The start of the year containing the target date is formatted with slashes so that
            ' it can be converted to a Date for AddMonths.
            mintDateWork = .mintStart年日付
            mdteTargetDate = Format(mintDateWork, "0000/00/00")

            For mintLoop = 0 To 12 - 1
                mintDateWork = Format(mdteTargetDate.AddMonths(mintLoop), "yyyyMMdd")

                .mintStartDate = mintDateWork
                .mintEndDate = mintDateWork
                .Fnc日付範囲取得()
                .Fnc年月範囲取得()

                '年月の編集
                gMonth(mintLoop + 1).intMonth = _
                    Int(.mintEnd月日付 / 100)

                '月初
                gMonth(mintLoop + 1).intStart = .mintStart月日付
                '月末
                gMonth(mintLoop + 1).intEnd = .mintEnd月日付
                ' blnADD is True for every month up to and including the one containing the target
                ' date. The flag turns False only after that month is stored, so later months get
                ' False.
                gMonth(mintLoop + 1).blnADD = mblnMonthAdd

                ' The month containing the target date ends at the target date instead of at month
                ' end, so that month is counted only up to the chosen day.
                If mintTargetDate >= .mintStart月日付 _
                    AndAlso _
                   mintTargetDate <= .mintEnd月日付 Then
                    gMonth(mintLoop + 1).intEnd = mintTargetDate
                    mblnMonthAdd = False
                End If
            Next

            For mintLoop = 0 To 12 - 1
                ' Offsets -12 to -1 from the year start walk the prior year month by month, and
                ' each slot lines up with the same slot in the current-year loop.
                mintDateWork = Format(mdteTargetDate.AddMonths(mintLoop - 12), "yyyyMMdd")

                .mintStartDate = mintDateWork
                .mintEndDate = mintDateWork
                .Fnc日付範囲取得()
                .Fnc年月範囲取得()

                '月初
                gMonth(mintLoop + 1).intZStart = .mintStart月日付
                '月末
                gMonth(mintLoop + 1).intZEnd = .mintEnd月日付

                'Ｚ月末＞前年の場合
                If mintTargetDate_Old >= .mintStart月日付 _
                    AndAlso _
                    mintTargetDate_Old <= .mintEnd月日付 Then
                    gMonth(mintLoop + 1).intZEnd = mintTargetDate_Old
                End If

            Next
        End With

    End Sub
    ''' <summary>
    ''' Sets up the stock-loss query once, then runs it for every month. Returns False if any fetch
    ''' was cancelled.
    ''' </summary>
    Private Function Fnc棚卸ロス処理() As Boolean
        Dim blnErrFlg As Boolean

        blnErrFlg = True

        Call Sub棚卸ロス取得設定()
        ' ******************************************************************************
        ' 棚卸ロス取得
        If Fnc棚卸ロス取得処理() = True Then
        Else
            blnErrFlg = False
        End If


        Return blnErrFlg
    End Function
    ''' <summary>
    ''' The settings below are applied once and then reused for all 24 stock-loss fetches, because
    ''' Fnc棚卸ロス取得処理 changes only the period. Unlike the main loops, the common items are set before
    ''' the grouping, and only retrieval field 3 is requested.
    ''' </summary>
    Private Sub Sub棚卸ロス取得設定()

        '  ******************************************************************************
        ' プロパティを設定
        With gFrm集計明細
            'パラメータクリア
            .subPara_new()
            'データの保存先
            .gintDataTableNo = 1
            .gintBaraType = 0   '全商品
            .gblnFrmDisp = True
            .gintTanaDate = 0

            .gblnBumonZkubnNot2 = True

            'その他対象項目設定
            Call sub集計明細_共通項目作成()

            ' プロパティを設定（条件）
            '対象期間
            .gPara基本(1).blnWhereFlag = True
            ' プロパティを設定（取得フィールド）
            .gPara基本(3).intGroup = 0
            .gPara基本(6).intGroup = 1
            .gPara取得(3).blnGetFlag = True

            '計上日
            .gPara明細(2).blnGetFlag = True
        End With
    End Sub
    ''' <summary>
    ''' For each month, runs the current-year period and stores it under tag 21, then the prior-year
    ''' period under tag 22. The progress bar moves through steps 29 to 40.
    ''' </summary>
    Private Function Fnc棚卸ロス取得処理() As Boolean
        Dim mintLoop As Integer
        Dim blnErrFlg As Boolean

        blnErrFlg = True

        With gFrm集計明細

            '################################################################################
            ' Ｆｏｒ
            '################################################################################
            ' *********************************************
            ' ＦＯＲ
            ' *********************************************
            For mintLoop = 1 To 12

                ' The inner With points only the progress lines at the print-range form. After End
                ' With, the leading dots refer to gFrm集計明細 again.
                With gFrmプリント範囲

                    '
                    .CntFP.mcntFPintPbar(1) = mintLoop + 28
                    .CntFP.cntsubFP_Disp(6)
                    .CntFP.Refresh()

                End With
                ' プロパティを設定（条件）
                '対象期間
                .gPara基本(1).blnWhereFlag = True
                .gPara基本(1).lngFrom = gMonth(mintLoop).intStart
                .gPara基本(1).lngTo = gMonth(mintLoop).intEnd

                'データ取得処理
                .ShowDialog()

                ' A cancel in either the current-year or the prior-year fetch stops the pass, and
                ' that half's rows are not saved.
                If .gblnCancel = True Then
                    blnErrFlg = False
                    Exit For
                End If
                'データの退避
                Call subdtbData_To_dtbMain_Syori(21, mintLoop)

                ' *******************************************************************************
                '前年
                ' *******************************************************************************
                ' プロパティを設定（条件）
                '対象期間
                .gPara基本(1).blnWhereFlag = True
                .gPara基本(1).lngFrom = gMonth(mintLoop).intZStart
                .gPara基本(1).lngTo = gMonth(mintLoop).intZEnd

                'データ取得処理
                .ShowDialog()

                If .gblnCancel = True Then
                    blnErrFlg = False
                    Exit For
                End If

                'データの退避
                Call subdtbData_To_dtbMain_Syori(22, mintLoop)
            Next
        End With

        Return blnErrFlg
    End Function

#Region "グローバル変数定義"
    '印刷用ＸＭＬデータ構造体定義
    Structure XmlData

        ''' <summary>
        ''' Print-header fields, one String per report heading item. Each field is Nothing until it
        ''' is assigned.
        ''' </summary>
        Dim Xml名称 As String
        Dim Xmlタイトル As String
        Dim Xml店舗 As String
        Dim Xml年月 As String
        Dim Xml日付 As String
        Dim Xml大分類 As String
        Dim Xml分類 As String
        Dim Xml部門 As String
        Dim Xml仕入先 As String
        Dim Xmlメーカー As String
        Dim Xml商品 As String
        Dim Xml得意先 As String
        Dim Xml担当者 As String
        Dim Xmlクラス As String
        Dim Xml委託 As String
        Dim Xmlレポート As String
        Dim Xmlレジ As String
        Dim Xml品番 As String
        Dim Xmlカラー As String
        Dim Xmlサイズ As String
        Dim Xml季節 As String
        Dim Xml年月日 As String
        Dim Xml年月日２ As String
        Dim Xml年月日３ As String
        Dim Xml年月日４ As String
        Dim Xmlチェック1 As String
        Dim Xmlチェック2 As String
        Dim Xmlラジオ1 As String
        Dim Xmlラジオ2 As String
        Dim Xmlラジオ3 As String
        Dim Xml帳票ヘッダーA As String
        Dim Xml帳票ヘッダーB As String
        Dim Xml帳票ヘッダーC As String
        Dim Xml帳票ヘッダーD As String
        Dim Xmlプリンター As String
    End Structure


#End Region
End Class
