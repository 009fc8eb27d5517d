' Builds a CSV export from the form's data: one title line of column headings, then one line per
' row of gdtbMain, each line handed whole to gobjCommDB.pfcCSV_Write_Item under gstrPGMID. Titles
' come from the shared header sets in gudt帳票ヘッダー項目Data, and the month titles are prefixed with the
' month values in gMonth. Each data line starts with store and department columns, and
' SubItem_Data_SET then extends it. Both writers return False after showing message 20,20 when a
' write fails. The item writer also drives the progress display on gFrmプリント範囲.
Option Strict On


Partial Public Class mFrmMT2701
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' ヘッダー項目ＣＳＶファイル書込み処理
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function fncCSV_Write_Title() As Boolean

        ' Every title is appended with its own trailing comma, so the finished heading line also
        ' ends with a comma.
        Dim strHead As String = ""

        '大区分
        '-----　大分類　内訳
        strHead &= gudt帳票ヘッダー項目Data(2).mstrHeaderNm1 & ","
        '-----　大分類　合計
        strHead &= gudt帳票ヘッダー項目Data(2).mstrHeaderNm2 & ","
        '----- 大分類別　構成比
        strHead &= gudt帳票ヘッダー項目Data(2).mstrHeaderNm3 & ","
        '-----　総合計　構成比
        strHead &= gudt帳票ヘッダー項目Data(2).mstrHeaderNm4 & ","

        '中区分
        ' All twelve months and the subtotal block take their titles from header set 1 (中区分).
        ' Each month adds 14 columns, giving 4 + 12×14 + 14 = 186 titles.
        For intMonth As Integer = 1 To 12  ' 月別

            ' The month value is zero-padded to six digits before the underscore, so a value of 5
            ' becomes the prefix 000005_.
            strHead &= Format(gMonth(intMonth).intMonth, "000000") & "_" & gudt帳票ヘッダー項目Data(1).mstrHeaderNm1 & ","
            strHead &= Format(gMonth(intMonth).intMonth, "000000") & "_" & gudt帳票ヘッダー項目Data(1).mstrHeaderNm2 & ","
            strHead &= Format(gMonth(intMonth).intMonth, "000000") & "_" & gudt帳票ヘッダー項目Data(1).mstrHeaderNm3 & ","
            strHead &= Format(gMonth(intMonth).intMonth, "000000") & "_" & gudt帳票ヘッダー項目Data(1).mstrHeaderNm4 & ","
            strHead &= Format(gMonth(intMonth).intMonth, "000000") & "_" & gudt帳票ヘッダー項目Data(1).mstrHeaderNm5 & ","

            strHead &= Format(gMonth(intMonth).intMonth, "000000") & "_" & gudt帳票ヘッダー項目Data(1).mstrHeaderNm6 & ","
            strHead &= Format(gMonth(intMonth).intMonth, "000000") & "_" & gudt帳票ヘッダー項目Data(1).mstrHeaderNm7 & ","

            strHead &= Format(gMonth(intMonth).intMonth, "000000") & "_" & gudt帳票ヘッダー項目Data(1).mstrHeaderNm8 & ","
            strHead &= Format(gMonth(intMonth).intMonth, "000000") & "_" & gudt帳票ヘッダー項目Data(1).mstrHeaderNm9 & ","
            strHead &= Format(gMonth(intMonth).intMonth, "000000") & "_" & gudt帳票ヘッダー項目Data(1).mstrHeaderNm10 & ","
            strHead &= Format(gMonth(intMonth).intMonth, "000000") & "_" & gudt帳票ヘッダー項目Data(1).mstrHeaderNm11 & ","
            strHead &= Format(gMonth(intMonth).intMonth, "000000") & "_" & gudt帳票ヘッダー項目Data(1).mstrHeaderNm12 & ","
            strHead &= Format(gMonth(intMonth).intMonth, "000000") & "_" & gudt帳票ヘッダー項目Data(1).mstrHeaderNm13 & ","
            strHead &= Format(gMonth(intMonth).intMonth, "000000") & "_" & gudt帳票ヘッダー項目Data(1).mstrHeaderNm14 & ","

        Next


        ' The subtotal block uses the fixed prefix 小計_ in place of a month number, and otherwise
        ' repeats the monthly title sequence.
        strHead &= "小計_" & gudt帳票ヘッダー項目Data(1).mstrHeaderNm1 & ","
        strHead &= "小計_" & gudt帳票ヘッダー項目Data(1).mstrHeaderNm2 & ","
        strHead &= "小計_" & gudt帳票ヘッダー項目Data(1).mstrHeaderNm3 & ","
        strHead &= "小計_" & gudt帳票ヘッダー項目Data(1).mstrHeaderNm4 & ","
        strHead &= "小計_" & gudt帳票ヘッダー項目Data(1).mstrHeaderNm5 & ","
        strHead &= "小計_" & gudt帳票ヘッダー項目Data(1).mstrHeaderNm6 & ","
        strHead &= "小計_" & gudt帳票ヘッダー項目Data(1).mstrHeaderNm7 & ","
        strHead &= "小計_" & gudt帳票ヘッダー項目Data(1).mstrHeaderNm8 & ","
        strHead &= "小計_" & gudt帳票ヘッダー項目Data(1).mstrHeaderNm9 & ","
        strHead &= "小計_" & gudt帳票ヘッダー項目Data(1).mstrHeaderNm10 & ","
        strHead &= "小計_" & gudt帳票ヘッダー項目Data(1).mstrHeaderNm11 & ","
        strHead &= "小計_" & gudt帳票ヘッダー項目Data(1).mstrHeaderNm12 & ","
        strHead &= "小計_" & gudt帳票ヘッダー項目Data(1).mstrHeaderNm13 & ","
        strHead &= "小計_" & gudt帳票ヘッダー項目Data(1).mstrHeaderNm14 & ","

        ' The whole heading is written in a single call, so the title line is either written in
        ' full or the function reports failure.
        If gobjCommDB.pfcCSV_Write_Item(gstrPGMID, True, strHead) = True Then

            fncCSV_Write_Title = True

        Else

            '失敗
            With gobjCommDB
                ' The message is only shown if the lookup of message 20,20 succeeds. Otherwise the
                ' failure is silent apart from the False result.
                If .FncGET_MSG(20, 20) = True Then
                    MsgBox(.mstrMsg_1)
                End If
            End With

            fncCSV_Write_Title = False

        End If

    End Function

    ''' <summary>
    ''' データＣＳＶファイル書込み処理
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function fncCSV_Write_Item() As Boolean

        Dim intRow As Integer = 0

        ' The progress maximum is set to the row count and the current value to 0, then redrawn
        ' before any row is processed.
        gFrmプリント範囲.CntFP.mcntFPintPbar(0) = gdtbMain.Rows.Count
        gFrmプリント範囲.CntFP.mcntFPintPbar(1) = 0
        gFrmプリント範囲.CntFP.cntsubFP_Disp(6)

        ' The result starts as True, so an empty table returns True without writing anything.
        fncCSV_Write_Item = True

        Dim wdrMain As DataRow
        Dim strKeyData As String

        For intRow = 0 To gdtbMain.Rows.Count - 1

            ' Progress is shown 1-based, so the row at index 2 displays as 3 of the total.
            gFrmプリント範囲.CntFP.mcntFPintPbar(1) = intRow + 1
            gFrmプリント範囲.CntFP.cntsubFP_Disp(6)
            gFrmプリント範囲.CntFP.Refresh()

            wdrMain = gdtbMain.Rows(intRow)

            ' The line buffer is cleared for each row so no columns carry over from the previous
            ' line.
            strKeyData = ""

            '1)店
            strKeyData &= Format(CInt(wdrMain("TENPO")), "0") & ","

            '店舗コード　99999=小計
            If CInt(wdrMain("TENPO")) = 99999 Then     ' 店舗名称
                ' Store code 99999 marks a subtotal row. Its name column takes the first title of
                ' header set 3 instead of a store-name lookup.
                strKeyData &= gudt帳票ヘッダー項目Data(3).mstrHeaderNm1 & ","

            Else
                strKeyData &= gFnc店舗名称取得(CInt(wdrMain("TENPO"))) & ","

            End If

            ' 部門コード
            strKeyData &= Format(CInt(wdrMain("BUMON")), "0") & ","
            '部門名
            strKeyData &= gFnc部門名称取得(CInt(wdrMain("BUMON"))) & ","


            'ＳＵＢのデータ出力
            SubItem_Data_SET(strKeyData, wdrMain)

            'データ書込み処理
            If gobjCommDB.pfcCSV_Write_Item(gstrPGMID, True, strKeyData) = True Then

            Else

                '失敗
                With gobjCommDB
                    If .FncGET_MSG(20, 20) = True Then
                        MsgBox(.mstrMsg_1)
                    End If
                End With

                ' The loop stops at the first failed write. Rows already written stay in the
                ' output, and later rows are skipped.
                fncCSV_Write_Item = False
                Exit For

            End If

        Next

    End Function

End Class
