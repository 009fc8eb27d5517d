' Reads split definition records into item, command and report-header structures, gathers customer
' counts from the 集計明細 dialog into per-store monthly totals, and handles events and CSV export for
' the print-range form. FncTenpo_Kyaku_Get sets up and shows the dialog, then passes each returned
' row through subData_To_TenpoKyaku and subRowData_To_Kyaku to subTenpoTotal_Insert or
' subTenpoTotal_Update. Those steps pass the current store and count through gItemData rather than
' through parameters. gdtbTenpoTotal must have a primary key on TENPO, because
' DataRowCollection.Find throws without one. CSV export runs subＣＳＶ書出処理, which calls
' fncCSV_Write_Head and then fncCSV_Write_Item.
Imports System.Math
Imports DataDynamics.ActiveReports

Partial Public Class mFrmMT2701
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Fills item entry intI from one split record. Element 0 is never read and elements 1 to 18
    ''' map to the fields in order, so a record with fewer than 19 elements raises an index error.
    ''' CInt or CLng raise on any non-numeric text.
    ''' </summary>
    Private Sub sub各項目定義変換処理(ByVal strData() As String, ByVal intI As Integer)

        With gudt項目Data(intI)
            .mstrName = strData(1)
            .mintFlag = CInt(strData(2))
            .mintKey = CInt(strData(3))
            .mintPosX = CInt(strData(4))
            .mintPosY = CInt(strData(5))
            .mintIndex = CInt(strData(6))
            .mintTabStop = CInt(strData(7))
            .mintHome = CInt(strData(8))
            .mintOrder = CInt(strData(9))
            .mintNoteFlag = CInt(strData(10))
            .mstrNoteContents = strData(11)
            ' Element 12 is read only for flag 1. For any other flag ToTxtFlag is forced to 0, and
            ' strData(12) is not touched.
            If .mintFlag = 1 Then
                .mintToTxtFlag = CInt(strData(12))
            Else
                .mintToTxtFlag = 0
            End If

            ' Only entry 16 keeps its range bounds as strings, with just the To bound trimmed.
            ' Every other entry parses them as Long, so a non-numeric bound there throws.
            If intI = 16 Then
                .mstrInitFrom = strData(13)
                .mstrInitTo = strData(14).Trim
            Else
                .mlngInitFrom = CLng(strData(13))
                .mlngInitTo = CLng(strData(14))
            End If
            .mintNnsMaxByte = CInt(strData(15))
            .mintCopyFlag = CInt(strData(16))
            .mstrMemo1 = strData(17)
            .mstrMemo2 = strData(18)
        End With

    End Sub

    ''' <summary>
    ''' Copies at most the first five elements into command slots 1 to 5, one slot above each array
    ''' index. Elements past index 4 match no case and are dropped. With a three-element array,
    ''' slots 1 to 3 are filled and slots 4 and 5 keep their previous values.
    ''' </summary>
    Private Sub subＣｏｍｍａｎｄ項目定義変換処理(ByVal strData() As String)

        Dim intI As Integer

        For intI = 0 To strData.GetUpperBound(0)

            Select Case intI
                Case 0
                    gudtCommandData(1).mstrCommand = strData(0)
                Case 1
                    gudtCommandData(2).mstrCommand = strData(1)
                Case 2
                    gudtCommandData(3).mstrCommand = strData(2)
                Case 3
                    gudtCommandData(4).mstrCommand = strData(3)
                Case 4
                    gudtCommandData(5).mstrCommand = strData(4)
            End Select
        Next

    End Sub

    ''' <summary>
    ''' Like the item conversion, element 0 is skipped and elements 1 to 30 fill header names 1 to
    ''' 30, so the record needs at least 31 elements.
    ''' </summary>
    Private Sub sub帳票ヘッダー項目定義変換処理(ByVal strData() As String, ByVal intI As Integer)

        With gudt帳票ヘッダー項目Data(intI)
            .mstrHeaderNm1 = strData(1)
            .mstrHeaderNm2 = strData(2)
            .mstrHeaderNm3 = strData(3)
            .mstrHeaderNm4 = strData(4)
            .mstrHeaderNm5 = strData(5)
            .mstrHeaderNm6 = strData(6)
            .mstrHeaderNm7 = strData(7)
            .mstrHeaderNm8 = strData(8)
            .mstrHeaderNm9 = strData(9)
            .mstrHeaderNm10 = strData(10)
            .mstrHeaderNm11 = strData(11)
            .mstrHeaderNm12 = strData(12)
            .mstrHeaderNm13 = strData(13)
            .mstrHeaderNm14 = strData(14)
            .mstrHeaderNm15 = strData(15)
            .mstrHeaderNm16 = strData(16)
            .mstrHeaderNm17 = strData(17)
            .mstrHeaderNm18 = strData(18)
            .mstrHeaderNm19 = strData(19)
            .mstrHeaderNm20 = strData(20)
            .mstrHeaderNm21 = strData(21)
            .mstrHeaderNm22 = strData(22)
            .mstrHeaderNm23 = strData(23)
            .mstrHeaderNm24 = strData(24)
            .mstrHeaderNm25 = strData(25)
            .mstrHeaderNm26 = strData(26)
            .mstrHeaderNm27 = strData(27)
            .mstrHeaderNm28 = strData(28)
            .mstrHeaderNm29 = strData(29)
            .mstrHeaderNm30 = strData(30)
        End With

    End Sub

    ''' <summary>
    ''' Returns F only when the user cancels the dialog; otherwise totals are accumulated and T is
    ''' returned. subPara_new runs first so the settings that follow start from reset parameters.
    ''' The date range is assigned after the common setup call, so these bounds are the ones in
    ''' effect when the dialog runs, whatever that call writes to gPara基本(1).
    ''' </summary>
    Private Function FncTenpo_Kyaku_Get(ByVal intType As Integer, ByVal intMonth As Integer, ByVal intDateS As Integer, ByVal intDateE As Integer) As Boolean

        FncTenpo_Kyaku_Get = T

        With gFrm集計明細

            .subPara_new()

            .gintDataTableNo = 1

            .gintBaraType = 0

            .gblnFrmDisp = T
            .gintTanaDate = 0

            .gPara基本(3).intGroup = 0

            .gPara取得(39).blnGetFlag = T

            .gPara明細(6).blnGetFlag = T

            ' The text is an optimizer hint in Oracle comment syntax, naming an index to use on
            ' the urtzm table.
            .gParaヒント(4).strHinto = " /*+ INDEX(urtzm urtzm_idx_1) */ "

            sub集計明細_共通項目作成()

            .gPara基本(1).blnWhereFlag = T
            .gPara基本(1).lngFrom = intDateS
            .gPara基本(1).lngTo = intDateE

            ' ShowDialog blocks until the dialog closes, so gblnCancel and gudtOutTable_1 are read
            ' only after the query has finished.
            .ShowDialog()

            If .gblnCancel = T Then

                FncTenpo_Kyaku_Get = F
                Exit Function

            End If

            subData_To_TenpoKyaku(intType, intMonth)

        End With

    End Function

    ''' <summary>
    ''' Only types 1 and 2 are processed, one output row at a time in table order. Any other type,
    ''' or an empty result table, leaves gdtbTenpoTotal unchanged.
    ''' </summary>
    Private Sub subData_To_TenpoKyaku(ByVal intType As Integer, ByVal intMonth As Integer)

        Dim intI As Integer
        Dim intLoopCnt As Integer

        With gFrm集計明細

            Select Case intType

                Case 1, 2

                    intLoopCnt = .gudtOutTable_1.Rows.Count

                    If intLoopCnt > 0 Then

                        For intI = 0 To intLoopCnt - 1

                            subRowData_To_Kyaku(intType, intMonth, .gudtOutTable_1.Rows(intI))

                        Next

                    End If

            End Select

        End With

    End Sub

    ''' <summary>
    ''' One source row can add to two total rows: its own store's row when gblnItemTenpo is T, and
    ''' the store-99999 row when gblnAllTenpo is T. Each is inserted on first sight and added to
    ''' afterwards. Example: two rows for store 12 with counts 100 and 50 leave 150 in store 12's
    ''' row, and also 150 in the 99999 row when both flags are T. GTENPO and KYAKU_KSUU must not be
    ''' DBNull, or CInt and CDec throw.
    ''' </summary>
    Private Sub subRowData_To_Kyaku(ByVal intType As Integer, ByVal intMonth As Integer, ByVal Row As System.Data.DataRow)

        Dim Find(0) As Object

        With gItemData

            .intTenpo = CInt(Row.Item("GTENPO"))
            .decKYAKU = CDec(Row.Item("KYAKU_KSUU"))

            If gblnItemTenpo = T Then
                Find(0) = .intTenpo
                Dim rowFind As System.Data.DataRow
                rowFind = gdtbTenpoTotal.Rows.Find(Find)
                If rowFind Is Nothing Then
                    subTenpoTotal_Insert(intType, intMonth)
                Else
                    subTenpoTotal_Update(intType, intMonth, rowFind)
                End If
            End If

            If gblnAllTenpo = T Then
                ' Overwriting intTenpo makes subTenpoTotal_Insert write 99999 into TENPO while
                ' decKYAKU stays the same. The overwrite comes after the per-store block, so that
                ' block still sees the real store code.
                .intTenpo = 99999
                Find(0) = .intTenpo
                Dim rowFind As System.Data.DataRow
                rowFind = gdtbTenpoTotal.Rows.Find(Find)
                If rowFind Is Nothing Then
                    subTenpoTotal_Insert(intType, intMonth)
                Else
                    subTenpoTotal_Update(intType, intMonth, rowFind)
                End If
            End If

        End With

    End Sub

    ''' <summary>
    ''' The new row is filled through subTenpoTotal_Update before Rows.Add. That step reads every
    ''' column it updates with CDec, so those columns need non-null default values in the table.
    ''' Example: store 12 is absent, the count is 150, month is 3 and type is 1. The row is added
    ''' with TENPO 12 and K_KYAKU_03 set to its default plus 150.
    ''' </summary>
    Private Sub subTenpoTotal_Insert(ByVal intType As Integer, ByVal intMonth As Integer)

        Dim rowNew As System.Data.DataRow

        rowNew = gdtbTenpoTotal.NewRow

        rowNew.Item("TENPO") = gItemData.intTenpo

        subTenpoTotal_Update(intType, intMonth, rowNew)

        gdtbTenpoTotal.Rows.Add(rowNew)

    End Sub

    ''' <summary>
    ''' intMonth 1 to 12 picks column suffix _01 to _12, type 1 selects K_KYAKU and type 2 selects
    ''' K_ZKYAKU. A month outside 1 to 12 updates no monthly column but still reaches the gMonth
    ''' check below.
    ''' </summary>
    Private Sub subTenpoTotal_Update(ByVal intType As Integer, ByVal intMonth As Integer, ByVal rowFind As System.Data.DataRow)

        With gItemData

            Select Case intMonth

                Case 1

                    Select Case intType

                        Case 1

                            rowFind.Item("K_KYAKU_01") = CDec(rowFind.Item("K_KYAKU_01")) + .decKYAKU

                        Case 2

                            rowFind.Item("K_ZKYAKU_01") = CDec(rowFind.Item("K_ZKYAKU_01")) + .decKYAKU

                    End Select

                Case 2

                    Select Case intType

                        Case 1

                            rowFind.Item("K_KYAKU_02") = CDec(rowFind.Item("K_KYAKU_02")) + .decKYAKU

                        Case 2

                            rowFind.Item("K_ZKYAKU_02") = CDec(rowFind.Item("K_ZKYAKU_02")) + .decKYAKU

                    End Select

                Case 3

                    Select Case intType

                        Case 1

                            rowFind.Item("K_KYAKU_03") = CDec(rowFind.Item("K_KYAKU_03")) + .decKYAKU

                        Case 2

                            rowFind.Item("K_ZKYAKU_03") = CDec(rowFind.Item("K_ZKYAKU_03")) + .decKYAKU

                    End Select

                Case 4

                    Select Case intType

                        Case 1

                            rowFind.Item("K_KYAKU_04") = CDec(rowFind.Item("K_KYAKU_04")) + .decKYAKU

                        Case 2

                            rowFind.Item("K_ZKYAKU_04") = CDec(rowFind.Item("K_ZKYAKU_04")) + .decKYAKU

                    End Select

                Case 5

                    Select Case intType

                        Case 1

                            rowFind.Item("K_KYAKU_05") = CDec(rowFind.Item("K_KYAKU_05")) + .decKYAKU

                        Case 2

                            rowFind.Item("K_ZKYAKU_05") = CDec(rowFind.Item("K_ZKYAKU_05")) + .decKYAKU

                    End Select

                Case 6

                    Select Case intType

                        Case 1

                            rowFind.Item("K_KYAKU_06") = CDec(rowFind.Item("K_KYAKU_06")) + .decKYAKU

                        Case 2

                            rowFind.Item("K_ZKYAKU_06") = CDec(rowFind.Item("K_ZKYAKU_06")) + .decKYAKU

                    End Select

                Case 7

                    Select Case intType

                        Case 1

                            rowFind.Item("K_KYAKU_07") = CDec(rowFind.Item("K_KYAKU_07")) + .decKYAKU

                        Case 2

                            rowFind.Item("K_ZKYAKU_07") = CDec(rowFind.Item("K_ZKYAKU_07")) + .decKYAKU

                    End Select

                Case 8

                    Select Case intType

                        Case 1

                            rowFind.Item("K_KYAKU_08") = CDec(rowFind.Item("K_KYAKU_08")) + .decKYAKU

                        Case 2

                            rowFind.Item("K_ZKYAKU_08") = CDec(rowFind.Item("K_ZKYAKU_08")) + .decKYAKU

                    End Select

                Case 9

                    Select Case intType

                        Case 1

                            rowFind.Item("K_KYAKU_09") = CDec(rowFind.Item("K_KYAKU_09")) + .decKYAKU

                        Case 2

                            rowFind.Item("K_ZKYAKU_09") = CDec(rowFind.Item("K_ZKYAKU_09")) + .decKYAKU

                    End Select

                Case 10

                    Select Case intType

                        Case 1

                            rowFind.Item("K_KYAKU_10") = CDec(rowFind.Item("K_KYAKU_10")) + .decKYAKU

                        Case 2

                            rowFind.Item("K_ZKYAKU_10") = CDec(rowFind.Item("K_ZKYAKU_10")) + .decKYAKU

                    End Select

                Case 11

                    Select Case intType

                        Case 1

                            rowFind.Item("K_KYAKU_11") = CDec(rowFind.Item("K_KYAKU_11")) + .decKYAKU

                        Case 2

                            rowFind.Item("K_ZKYAKU_11") = CDec(rowFind.Item("K_ZKYAKU_11")) + .decKYAKU

                    End Select

                Case 12

                    Select Case intType

                        Case 1

                            rowFind.Item("K_KYAKU_12") = CDec(rowFind.Item("K_KYAKU_12")) + .decKYAKU

                        Case 2

                            rowFind.Item("K_ZKYAKU_12") = CDec(rowFind.Item("K_ZKYAKU_12")) + .decKYAKU

                    End Select

            End Select

            ' Column 13 adds up only the months whose gMonth entry has blnADD set. Example: if
            ' month 4 is flagged, a count of 150 goes into both K_KYAKU_04 and K_KYAKU_13. If
            ' month 5 is not flagged, its counts reach only K_KYAKU_05.
            If gMonth(intMonth).blnADD = T Then

                Select Case intType

                    Case 1

                        rowFind.Item("K_KYAKU_13") = CDec(rowFind.Item("K_KYAKU_13")) + .decKYAKU

                    Case 2

                        rowFind.Item("K_ZKYAKU_13") = CDec(rowFind.Item("K_ZKYAKU_13")) + .decKYAKU

                End Select

            End If

        End With

    End Sub

    Public Sub gFrmプリント範囲_TxtIn(ByVal e As Integer)

        Select Case e

            Case 101

                '店舗.フォーカス時処理

        End Select

    End Sub

    ''' <summary>
    ''' Puts gHeaderTitle into the form's header control before it is displayed, then places the
    ''' cursor in the store From field.
    ''' </summary>
    Public Sub gFrmプリント範囲_ShownGo()

        With gFrmプリント範囲

            .CntHP.mcntHP_NAME(0) = gHeaderTitle

            .CntHP.mcntHP_Disp()

            .txt店舗From.Focus()

        End With

    End Sub

    ''' <summary>
    ''' Start and end are both set to gintSTART_Date before the range functions run, and the month
    ''' range they return fills both From/To date text pairs. The "0000/00/00" format shows an
    ''' eight-digit integer as four, two and two digits separated by slashes.
    ''' </summary>
    Public Sub gFrmプリント範囲_Disp_New_Go()

        With gobj日付管理

            .mintStartDate = gintSTART_Date
            .mintEndDate = gintSTART_Date

            .Fnc日付範囲取得()

            .Fnc年月範囲取得()

            gFrmプリント範囲.txt年月日From.Text = Format(.mintStart月日付, "0000/00/00")
            gFrmプリント範囲.txt年月日２From.Text = Format(.mintStart月日付, "0000/00/00")
            gFrmプリント範囲.txt年月日To.Text = Format(.mintEnd月日付, "0000/00/00")
            gFrmプリント範囲.txt年月日２To.Text = Format(.mintEnd月日付, "0000/00/00")

        End With

        With gFrmプリント範囲

            ' 99999 is the same all-store code used for the totals row. With that code, focus goes
            ' to the store field when item 1's flag is 1. Otherwise focus goes to the date field
            ' and free store selection starts. Any other store code focuses txt日付From.
            If gintIni処理店舗 = 99999 Then

                If .gudt項目Data(1).mintFlag = 1 Then
                    .txt店舗From.Focus()
                Else
                    .txt年月日From.Focus()
                    .Sub店舗自由選択()
                End If

            Else

                .txt日付From.Focus()

            End If

        End With

    End Sub

    Public Sub gFrmプリント範囲_TxtChg(ByVal e As Integer)

        With gFrmプリント範囲

            Select Case e

                Case 101

                    '店舗.変更時処理

            End Select

        End With

    End Sub

    ''' <summary>
    ''' Returns at once if the form has not been created. mblnChk_Cancel is cleared on every call,
    ''' so a T value suppresses only the one lost-focus event that follows it.
    ''' </summary>
    Public Sub gFrmプリント範囲_Lost(ByVal e As Integer)

        If gFrmプリント範囲 Is Nothing Then Exit Sub

        With gFrmプリント範囲

            If .mblnChk_Cancel = F Then

                Select Case e

                    Case 101

                        '店舗.ロスト時

                    Case 102

                        '日付.ロスト時

                End Select

            End If

            .mblnChk_Cancel = F

        End With

    End Sub

    Public Sub gFrmプリント範囲_Rbn1Chg(ByVal e As Integer)

        Select Case e

            Case 1

                '単位があればコード変更車処理

            Case 2

                '単位があればコード変更車処理

            Case 3

                '単位があればコード変更車処理

            Case 4

                '表示が店舗選択に切り替わる処理

            Case 5

                '表示がそのままで、店舗選択の軸が連動する処理

        End Select

    End Sub

    Public Sub gFrmプリント範囲_Rbn2Chg(ByVal e As Integer)

        Select Case e

            Case 1

                '単位があればコード変更車処理

            Case 2

                '単位があればコード変更車処理

            Case 3

                '単位があればコード変更車処理

            Case 4

                '表示が季節選択に切り替わる処理

            Case 5

                '表示がそのままで、店舗選択の軸が連動する処理

        End Select

    End Sub

    Public Sub gFrmプリント範囲_Rbn3Chg(ByVal e As Integer)

        Select Case e

            Case 1

                '単位があればコード変更車処理

            Case 2

                '単位があればコード変更車処理

            Case 3

                '単位があればコード変更車処理

            Case 4

                '表示がメーカー選択に切り替わる処理

            Case 5

                '表示がそのままで、メーカー選択の軸が連動する処理

        End Select

    End Sub

    Public Sub gFrmプリント範囲_Chk1Chg(ByVal e As Integer)

        Select Case e

            Case 1

                '単位があればコード変更車処理

            Case 2

                '単位があればコード変更車処理

            Case 3

                '単位があればコード変更車処理

            Case 4

                '表示が仕入先選択に切り替わる処理

            Case 5

                '表示がそのままで、仕入先選択の軸が連動する処理

        End Select

    End Sub

    Public Sub gFrmプリント範囲_Chk2Chg(ByVal e As Integer)

        Select Case e

            Case 1

                '単位があればコード変更車処理

            Case 2

                '単位があればコード変更車処理

            Case 3

                '単位があればコード変更車処理

            Case 4

                '表示が部門選択に切り替わる処理

            Case 5

                '表示がそのままで、部門選択の軸が連動する処理

        End Select

    End Sub

    ''' <summary>
    ''' mintBakGot_e holds the last focused item number, so repeated focus events for the same item
    ''' return before any case runs.
    ''' </summary>
    Public Sub gFrmプリント範囲_Got(ByVal e As Integer)

        If mintBakGot_e = e Then Exit Sub

        mintBakGot_e = e

        With gFrmプリント範囲

            Select Case e

                Case 101

                    '店舗.ゴット時処理

                Case 105

                    ' Sub季節自由選択 runs at most once while mblnKisetuFree_Get stays T.
                    If mblnKisetuFree_Get = T Then Exit Sub

                    .Sub季節自由選択()

                    mblnKisetuFree_Get = T

            End Select

        End With

    End Sub

    ''' <summary>
    ''' Shows message 26 before the save dialog. The title and default file name come from
    ''' gHeaderTitle with full-width and half-width spaces removed. Example: a title of "店舗 客数"
    ''' gives the file name "店舗客数_" followed by the program ID and ".csv".
    ''' </summary>
    Private Sub subＣＳＶ書出処理()

        Dim intStatus As Integer

        With gobjCommDB
            If .FncGET_MSG(26, 26) = T Then
                gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
            End If
        End With
        gFrmプリント範囲.CntFP.cntsubFP_Disp(5)

        gobjCommDB.mstrCSV_Write_Title = (Replace(Replace(gHeaderTitle, "　", ""), " ", "")) & "ＣＳＶ書出し"

        ' Setting value 1 opens the dialog at the last-used path instead of the configured default
        ' path.
        If gintIniCSV_WRITE_Last = 1 Then
            gobjCommDB.mstrCSV_Write_Path = gstrIniCSV_WRITE_PATHLast
        Else
            gobjCommDB.mstrCSV_Write_Path = gstrIniCSV_WRITE_PATH
        End If
        gobjCommDB.mstrCSV_Write_Name = (Replace(Replace(gHeaderTitle, "　", ""), " ", "")) & "_" & gstrPGMID & ".csv"
        gobjCommDB.mstrCSV_Write_Filter = "CSVファイル(*.csv)|*.CSV"
        gobjCommDB.mstrCSV_Write_Filter_Chk = ".CSV"
        gobjCommDB.pfcCSV_Write_Main()

        intStatus = gobjCommDB.mintCSV_Write_Status

        ' Only status 0 writes anything. Statuses 1, 2 and every other value show messages 21, 22
        ' and 20 and write nothing.
        Select Case intStatus

            Case 0

                ' Message 27 and the saved last path are set only when both the head and the items
                ' write successfully. A failure in either step leaves gstrIniCSV_WRITE_PATHLast at
                ' its earlier value.
                If fncCSV_Write_Head() = T Then
                    If fncCSV_Write_Item() = T Then
                        With gobjCommDB
                            If .FncGET_MSG(27, 27) = T Then
                                gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                            End If
                        End With
                        gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
                        gstrIniCSV_WRITE_PATHLast = gobjCommDB.mstrCSV_Write_Path
                    End If
                End If

            Case 1

                With gobjCommDB
                    If .FncGET_MSG(21, 21) = T Then
                        gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                    End If
                End With
                gFrmプリント範囲.CntFP.cntsubFP_Disp(5)

            Case 2

                With gobjCommDB
                    If .FncGET_MSG(22, 22) = T Then
                        gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                    End If
                End With
                gFrmプリント範囲.CntFP.cntsubFP_Disp(5)

            Case Else

                With gobjCommDB
                    If .FncGET_MSG(20, 20) = T Then
                        gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                    End If
                End With
                gFrmプリント範囲.CntFP.cntsubFP_Disp(5)

        End Select

    End Sub

    ''' <summary>
    ''' Writes a first line made of the space-stripped title and the program ID in parentheses, then
    ''' the column titles through fncCSV_Write_Title. Returns T only when both succeed. If the first
    ''' line fails, message 20 is shown in a message box and the column titles are not attempted.
    ''' </summary>
    Private Function fncCSV_Write_Head() As Boolean

        Dim strTitleName As String
        Dim strTitle As String
        Dim blnTitle As Boolean

        strTitleName = gstrPGMID

        strTitle = (Replace(Replace(gHeaderTitle, "　", ""), " ", "")) & "(" & strTitleName & ")" & vbNewLine
        blnTitle = gobjCommDB.pfcCSV_Write_Item(gstrPGMID, False, strTitle)

        If blnTitle = T Then

            If fncCSV_Write_Title() = T Then
                fncCSV_Write_Head = T
            Else
                fncCSV_Write_Head = F
            End If

        Else

            With gobjCommDB
                If .FncGET_MSG(20, 20) = T Then
                    MsgBox(.mstrMsg_1)
                End If
            End With

            fncCSV_Write_Head = F

        End If

    End Function

End Class
