' Supplies the report engine with one detail record per FetchData call from the shared table
' gdtbMain, and uses the counter mintI to remember which row comes next. Each call copies the
' TENPO and BUMON codes with their names into report fields. It also copies thirteen numbered
' columns of each of eight figure groups as formatted text, and derives two difference groups. The
' counter advances after each row, and its value is passed to gcntFP before the call reports that
' a record is ready. Once mintI passes mintDetailMax - 1, the handler signals end of data instead.
Imports System.Data.OracleClient

Partial Public Class RptMT2701_Out
    Inherits DataDynamics.ActiveReports.ActiveReport

#Region "フェッチ"
    ''' <summary>
    ''' The engine raises FetchData repeatedly. Setting EOF to False makes one detail record from
    ''' the current field values, and setting it to True ends the data. The position lives in mintI
    ''' rather than a local, so it persists between calls, and the first record is whatever row
    ''' mintI points at when the report starts.
    ''' </summary>
    Private Sub RptMT2701_Out_FetchData(ByVal sender As Object, ByVal eArgs As DataDynamics.ActiveReports.ActiveReport.FetchEventArgs) Handles Me.FetchData

        '二頁目以降の場合
        If mintI > mintDetailMax - 1 Then
            ' This check runs before any row is read, so gdtbMain is indexed only from 0 to
            ' mintDetailMax - 1. The table must therefore hold at least mintDetailMax rows.
            eArgs.EOF = True
            ' Leaving here skips the increment below, so mintI stays past the limit and every
            ' later call also ends at once. With mintDetailMax = 3, rows 0, 1 and 2 are emitted
            ' and the fourth call stops.
            Exit Sub
        End If

        ' Each call reads exactly one row of gdtbMain, the one at index mintI, and every value
        ' below comes from that row through this With block.
        With gdtbMain.Rows(mintI)

            '店舗コード
            Me.Fields("TENPO_KEY").Value = CInt(.Item("TENPO"))
            ' TENPO goes into the field as an Integer but into the label as text. "#0" prints at
            ' least one digit with no separators, so 7 becomes "7" and 12345 becomes "12345". CInt
            ' throws InvalidCastException if the column holds DBNull.
            Me.lblH_TENPO_CD.Text = Format(CInt(.Item("TENPO")), "#0")

            '店舗名称
            If CInt(.Item("TENPO")) = 99999 Then
                ' Code 99999 is handled apart from the others: its number label is hidden, and the
                ' name comes from mstrHeaderNm1 of element 3 of gudt帳票ヘッダー項目Data instead of a name
                ' lookup.
                Me.lblH_TENPO_CD.Visible = False
                Me.lblH_TENPO_NM.Text = gudt帳票ヘッダー項目Data(3).mstrHeaderNm1
            Else
                ' Any other code is turned into a name by gFnc店舗名称取得, which is called with the
                ' same integer value.
                Me.lblH_TENPO_NM.Text = gFnc店舗名称取得(CInt(.Item("TENPO")))
            End If

            '部門コード
            Me.Fields("BUMON").Value = Format(CInt(.Item("BUMON")), "#0")
            '部門名称
            Me.Fields("BUMONNM").Value = gFnc部門名称取得(CInt(.Item("BUMON")))

            '売価・売上予算
            Me.Fields("UY01").Value = Format(CInt(.Item("U_YOSAN_01")), "#,##0")
            ' Each monthly line maps a field ending in a two-digit suffix to the column with the
            ' same suffix, so a mismatched suffix would quietly show another column's figure. CInt
            ' rounds half to even before formatting, so 2.5 becomes 2 and 3.5 becomes 4. "#,##0"
            ' then groups thousands, so 1234567 prints as "1,234,567" and -1500 as "-1,500".
            Me.Fields("UY02").Value = Format(CInt(.Item("U_YOSAN_02")), "#,##0")
            Me.Fields("UY03").Value = Format(CInt(.Item("U_YOSAN_03")), "#,##0")
            Me.Fields("UY04").Value = Format(CInt(.Item("U_YOSAN_04")), "#,##0")
            Me.Fields("UY05").Value = Format(CInt(.Item("U_YOSAN_05")), "#,##0")
            Me.Fields("UY06").Value = Format(CInt(.Item("U_YOSAN_06")), "#,##0")
            Me.Fields("UY07").Value = Format(CInt(.Item("U_YOSAN_07")), "#,##0")
            Me.Fields("UY08").Value = Format(CInt(.Item("U_YOSAN_08")), "#,##0")
            Me.Fields("UY09").Value = Format(CInt(.Item("U_YOSAN_09")), "#,##0")
            Me.Fields("UY10").Value = Format(CInt(.Item("U_YOSAN_10")), "#,##0")
            Me.Fields("UY11").Value = Format(CInt(.Item("U_YOSAN_11")), "#,##0")
            Me.Fields("UY12").Value = Format(CInt(.Item("U_YOSAN_12")), "#,##0")

            '売価・売上（累計）
            Me.Fields("URKEI01").Value = Format(CInt(.Item("U_URKEI_01")), "#,##0")
            ' Same pattern for the U_URKEI_ columns, whose values are read again below as the
            ' first operand of the SORI differences.
            Me.Fields("URKEI02").Value = Format(CInt(.Item("U_URKEI_02")), "#,##0")
            Me.Fields("URKEI03").Value = Format(CInt(.Item("U_URKEI_03")), "#,##0")
            Me.Fields("URKEI04").Value = Format(CInt(.Item("U_URKEI_04")), "#,##0")
            Me.Fields("URKEI05").Value = Format(CInt(.Item("U_URKEI_05")), "#,##0")
            Me.Fields("URKEI06").Value = Format(CInt(.Item("U_URKEI_06")), "#,##0")
            Me.Fields("URKEI07").Value = Format(CInt(.Item("U_URKEI_07")), "#,##0")
            Me.Fields("URKEI08").Value = Format(CInt(.Item("U_URKEI_08")), "#,##0")
            Me.Fields("URKEI09").Value = Format(CInt(.Item("U_URKEI_09")), "#,##0")
            Me.Fields("URKEI10").Value = Format(CInt(.Item("U_URKEI_10")), "#,##0")
            Me.Fields("URKEI11").Value = Format(CInt(.Item("U_URKEI_11")), "#,##0")
            Me.Fields("URKEI12").Value = Format(CInt(.Item("U_URKEI_12")), "#,##0")

            '売価・売上（前年累計）
            Me.Fields("ZURKEI01").Value = Format(CInt(.Item("U_ZURKEI_01")), "#,##0")
            ' Prior-year counterpart read from the U_ZURKEI_ columns, which the ZSORI differences
            ' below also use.
            Me.Fields("ZURKEI02").Value = Format(CInt(.Item("U_ZURKEI_02")), "#,##0")
            Me.Fields("ZURKEI03").Value = Format(CInt(.Item("U_ZURKEI_03")), "#,##0")
            Me.Fields("ZURKEI04").Value = Format(CInt(.Item("U_ZURKEI_04")), "#,##0")
            Me.Fields("ZURKEI05").Value = Format(CInt(.Item("U_ZURKEI_05")), "#,##0")
            Me.Fields("ZURKEI06").Value = Format(CInt(.Item("U_ZURKEI_06")), "#,##0")
            Me.Fields("ZURKEI07").Value = Format(CInt(.Item("U_ZURKEI_07")), "#,##0")
            Me.Fields("ZURKEI08").Value = Format(CInt(.Item("U_ZURKEI_08")), "#,##0")
            Me.Fields("ZURKEI09").Value = Format(CInt(.Item("U_ZURKEI_09")), "#,##0")
            Me.Fields("ZURKEI10").Value = Format(CInt(.Item("U_ZURKEI_10")), "#,##0")
            Me.Fields("ZURKEI11").Value = Format(CInt(.Item("U_ZURKEI_11")), "#,##0")
            Me.Fields("ZURKEI12").Value = Format(CInt(.Item("U_ZURKEI_12")), "#,##0")

            '数量・売上予算
            Me.Fields("SY01").Value = Format(CInt(.Item("S_YOSAN_01")), "#,##0")
            ' Same suffix mapping for the S_YOSAN_ columns. A column name that gdtbMain lacks
            ' makes Item throw ArgumentException, which stops the report at this row.
            Me.Fields("SY02").Value = Format(CInt(.Item("S_YOSAN_02")), "#,##0")
            Me.Fields("SY03").Value = Format(CInt(.Item("S_YOSAN_03")), "#,##0")
            Me.Fields("SY04").Value = Format(CInt(.Item("S_YOSAN_04")), "#,##0")
            Me.Fields("SY05").Value = Format(CInt(.Item("S_YOSAN_05")), "#,##0")
            Me.Fields("SY06").Value = Format(CInt(.Item("S_YOSAN_06")), "#,##0")
            Me.Fields("SY07").Value = Format(CInt(.Item("S_YOSAN_07")), "#,##0")
            Me.Fields("SY08").Value = Format(CInt(.Item("S_YOSAN_08")), "#,##0")
            Me.Fields("SY09").Value = Format(CInt(.Item("S_YOSAN_09")), "#,##0")
            Me.Fields("SY10").Value = Format(CInt(.Item("S_YOSAN_10")), "#,##0")
            Me.Fields("SY11").Value = Format(CInt(.Item("S_YOSAN_11")), "#,##0")
            Me.Fields("SY12").Value = Format(CInt(.Item("S_YOSAN_12")), "#,##0")

            '数量・売上（累計）
            Me.Fields("SDKEI01").Value = Format(CInt(.Item("S_DKEI_01")), "#,##0")
            ' Same conversion for the S_DKEI_ columns.
            Me.Fields("SDKEI02").Value = Format(CInt(.Item("S_DKEI_02")), "#,##0")
            Me.Fields("SDKEI03").Value = Format(CInt(.Item("S_DKEI_03")), "#,##0")
            Me.Fields("SDKEI04").Value = Format(CInt(.Item("S_DKEI_04")), "#,##0")
            Me.Fields("SDKEI05").Value = Format(CInt(.Item("S_DKEI_05")), "#,##0")
            Me.Fields("SDKEI06").Value = Format(CInt(.Item("S_DKEI_06")), "#,##0")
            Me.Fields("SDKEI07").Value = Format(CInt(.Item("S_DKEI_07")), "#,##0")
            Me.Fields("SDKEI08").Value = Format(CInt(.Item("S_DKEI_08")), "#,##0")
            Me.Fields("SDKEI09").Value = Format(CInt(.Item("S_DKEI_09")), "#,##0")
            Me.Fields("SDKEI10").Value = Format(CInt(.Item("S_DKEI_10")), "#,##0")
            Me.Fields("SDKEI11").Value = Format(CInt(.Item("S_DKEI_11")), "#,##0")
            Me.Fields("SDKEI12").Value = Format(CInt(.Item("S_DKEI_12")), "#,##0")

            '数量・売上（前年累計）
            Me.Fields("SZDKEI01").Value = Format(CInt(.Item("S_ZDKEI_01")), "#,##0")
            ' Prior-year counterpart of the group above, read from the S_ZDKEI_ columns.
            Me.Fields("SZDKEI02").Value = Format(CInt(.Item("S_ZDKEI_02")), "#,##0")
            Me.Fields("SZDKEI03").Value = Format(CInt(.Item("S_ZDKEI_03")), "#,##0")
            Me.Fields("SZDKEI04").Value = Format(CInt(.Item("S_ZDKEI_04")), "#,##0")
            Me.Fields("SZDKEI05").Value = Format(CInt(.Item("S_ZDKEI_05")), "#,##0")
            Me.Fields("SZDKEI06").Value = Format(CInt(.Item("S_ZDKEI_06")), "#,##0")
            Me.Fields("SZDKEI07").Value = Format(CInt(.Item("S_ZDKEI_07")), "#,##0")
            Me.Fields("SZDKEI08").Value = Format(CInt(.Item("S_ZDKEI_08")), "#,##0")
            Me.Fields("SZDKEI09").Value = Format(CInt(.Item("S_ZDKEI_09")), "#,##0")
            Me.Fields("SZDKEI10").Value = Format(CInt(.Item("S_ZDKEI_10")), "#,##0")
            Me.Fields("SZDKEI11").Value = Format(CInt(.Item("S_ZDKEI_11")), "#,##0")
            Me.Fields("SZDKEI12").Value = Format(CInt(.Item("S_ZDKEI_12")), "#,##0")

            '客単価・客数（累計）
            Me.Fields("KYAKU01").Value = Format(CInt(.Item("K_KYAKU_01")), "#,##0")
            ' Same conversion for the K_KYAKU_ columns.
            Me.Fields("KYAKU02").Value = Format(CInt(.Item("K_KYAKU_02")), "#,##0")
            Me.Fields("KYAKU03").Value = Format(CInt(.Item("K_KYAKU_03")), "#,##0")
            Me.Fields("KYAKU04").Value = Format(CInt(.Item("K_KYAKU_04")), "#,##0")
            Me.Fields("KYAKU05").Value = Format(CInt(.Item("K_KYAKU_05")), "#,##0")
            Me.Fields("KYAKU06").Value = Format(CInt(.Item("K_KYAKU_06")), "#,##0")
            Me.Fields("KYAKU07").Value = Format(CInt(.Item("K_KYAKU_07")), "#,##0")
            Me.Fields("KYAKU08").Value = Format(CInt(.Item("K_KYAKU_08")), "#,##0")
            Me.Fields("KYAKU09").Value = Format(CInt(.Item("K_KYAKU_09")), "#,##0")
            Me.Fields("KYAKU10").Value = Format(CInt(.Item("K_KYAKU_10")), "#,##0")
            Me.Fields("KYAKU11").Value = Format(CInt(.Item("K_KYAKU_11")), "#,##0")
            Me.Fields("KYAKU12").Value = Format(CInt(.Item("K_KYAKU_12")), "#,##0")

            '客単価・客数（前年累計）
            Me.Fields("ZKYAKU01").Value = Format(CInt(.Item("K_ZKYAKU_01")), "#,##0")
            ' Prior-year counterpart read from the K_ZKYAKU_ columns.
            Me.Fields("ZKYAKU02").Value = Format(CInt(.Item("K_ZKYAKU_02")), "#,##0")
            Me.Fields("ZKYAKU03").Value = Format(CInt(.Item("K_ZKYAKU_03")), "#,##0")
            Me.Fields("ZKYAKU04").Value = Format(CInt(.Item("K_ZKYAKU_04")), "#,##0")
            Me.Fields("ZKYAKU05").Value = Format(CInt(.Item("K_ZKYAKU_05")), "#,##0")
            Me.Fields("ZKYAKU06").Value = Format(CInt(.Item("K_ZKYAKU_06")), "#,##0")
            Me.Fields("ZKYAKU07").Value = Format(CInt(.Item("K_ZKYAKU_07")), "#,##0")
            Me.Fields("ZKYAKU08").Value = Format(CInt(.Item("K_ZKYAKU_08")), "#,##0")
            Me.Fields("ZKYAKU09").Value = Format(CInt(.Item("K_ZKYAKU_09")), "#,##0")
            Me.Fields("ZKYAKU10").Value = Format(CInt(.Item("K_ZKYAKU_10")), "#,##0")
            Me.Fields("ZKYAKU11").Value = Format(CInt(.Item("K_ZKYAKU_11")), "#,##0")
            Me.Fields("ZKYAKU12").Value = Format(CInt(.Item("K_ZKYAKU_12")), "#,##0")

            '差異(売上-客単価)
            Me.Fields("SORI01").Value = Format(CInt(.Item("U_URKEI_01")) - CInt(.Item("U_DKEI_01")), "#,##0")
            ' Each SORI value subtracts two columns of the same suffix after converting both to
            ' Integer, so rounding happens per operand. For example, 120000 minus 95000 prints
            ' "25,000", and a larger U_DKEI_ value gives a negative result such as "-3,000". The
            ' U_DKEI_ columns are read only in these subtractions and are not shown on their own.
            Me.Fields("SORI02").Value = Format(CInt(.Item("U_URKEI_02")) - CInt(.Item("U_DKEI_02")), "#,##0")
            Me.Fields("SORI03").Value = Format(CInt(.Item("U_URKEI_03")) - CInt(.Item("U_DKEI_03")), "#,##0")
            Me.Fields("SORI04").Value = Format(CInt(.Item("U_URKEI_04")) - CInt(.Item("U_DKEI_04")), "#,##0")
            Me.Fields("SORI05").Value = Format(CInt(.Item("U_URKEI_05")) - CInt(.Item("U_DKEI_05")), "#,##0")
            Me.Fields("SORI06").Value = Format(CInt(.Item("U_URKEI_06")) - CInt(.Item("U_DKEI_06")), "#,##0")
            Me.Fields("SORI07").Value = Format(CInt(.Item("U_URKEI_07")) - CInt(.Item("U_DKEI_07")), "#,##0")
            Me.Fields("SORI08").Value = Format(CInt(.Item("U_URKEI_08")) - CInt(.Item("U_DKEI_08")), "#,##0")
            Me.Fields("SORI09").Value = Format(CInt(.Item("U_URKEI_09")) - CInt(.Item("U_DKEI_09")), "#,##0")
            Me.Fields("SORI10").Value = Format(CInt(.Item("U_URKEI_10")) - CInt(.Item("U_DKEI_10")), "#,##0")
            Me.Fields("SORI11").Value = Format(CInt(.Item("U_URKEI_11")) - CInt(.Item("U_DKEI_11")), "#,##0")
            Me.Fields("SORI12").Value = Format(CInt(.Item("U_URKEI_12")) - CInt(.Item("U_DKEI_12")), "#,##0")
            '前年差異(売上-客単価)
            Me.Fields("ZSORI01").Value = Format(CInt(.Item("U_ZURKEI_01")) - CInt(.Item("U_ZDKEI_01")), "#,##0")
            ' Same subtraction using the prior-year pair U_ZURKEI_ and U_ZDKEI_ for each suffix.
            Me.Fields("ZSORI02").Value = Format(CInt(.Item("U_ZURKEI_02")) - CInt(.Item("U_ZDKEI_02")), "#,##0")
            Me.Fields("ZSORI03").Value = Format(CInt(.Item("U_ZURKEI_03")) - CInt(.Item("U_ZDKEI_03")), "#,##0")
            Me.Fields("ZSORI04").Value = Format(CInt(.Item("U_ZURKEI_04")) - CInt(.Item("U_ZDKEI_04")), "#,##0")
            Me.Fields("ZSORI05").Value = Format(CInt(.Item("U_ZURKEI_05")) - CInt(.Item("U_ZDKEI_05")), "#,##0")
            Me.Fields("ZSORI06").Value = Format(CInt(.Item("U_ZURKEI_06")) - CInt(.Item("U_ZDKEI_06")), "#,##0")
            Me.Fields("ZSORI07").Value = Format(CInt(.Item("U_ZURKEI_07")) - CInt(.Item("U_ZDKEI_07")), "#,##0")
            Me.Fields("ZSORI08").Value = Format(CInt(.Item("U_ZURKEI_08")) - CInt(.Item("U_ZDKEI_08")), "#,##0")
            Me.Fields("ZSORI09").Value = Format(CInt(.Item("U_ZURKEI_09")) - CInt(.Item("U_ZDKEI_09")), "#,##0")
            Me.Fields("ZSORI10").Value = Format(CInt(.Item("U_ZURKEI_10")) - CInt(.Item("U_ZDKEI_10")), "#,##0")
            Me.Fields("ZSORI11").Value = Format(CInt(.Item("U_ZURKEI_11")) - CInt(.Item("U_ZDKEI_11")), "#,##0")
            Me.Fields("ZSORI12").Value = Format(CInt(.Item("U_ZURKEI_12")) - CInt(.Item("U_ZDKEI_12")), "#,##0")

            ''2011/4/7 2011年度対応 Start
            Me.Fields("UY13").Value = Format(CInt(.Item("U_YOSAN_13")), "#,##0")
            ' The thirteenth column of every group, including both differences, is filled here
            ' rather than beside its group. Any change to a group's conversion has to be repeated
            ' in this block as well.
            Me.Fields("URKEI13").Value = Format(CInt(.Item("U_URKEI_13")), "#,##0")
            Me.Fields("ZURKEI13").Value = Format(CInt(.Item("U_ZURKEI_13")), "#,##0")
            Me.Fields("SY13").Value = Format(CInt(.Item("S_YOSAN_13")), "#,##0")
            Me.Fields("SDKEI13").Value = Format(CInt(.Item("S_DKEI_13")), "#,##0")
            Me.Fields("SZDKEI13").Value = Format(CInt(.Item("S_ZDKEI_13")), "#,##0")
            Me.Fields("KYAKU13").Value = Format(CInt(.Item("K_KYAKU_13")), "#,##0")
            Me.Fields("ZKYAKU13").Value = Format(CInt(.Item("K_ZKYAKU_13")), "#,##0")
            Me.Fields("SORI13").Value = Format(CInt(.Item("U_URKEI_13")) - CInt(.Item("U_DKEI_13")), "#,##0")
            Me.Fields("ZSORI13").Value = Format(CInt(.Item("U_ZURKEI_13")) - CInt(.Item("U_ZDKEI_13")), "#,##0")
            ''2011/4/7 2011年度対応 End
        End With


        ' The increment comes only after every field is set, so a conversion error above leaves
        ' mintI still pointing at the failing row.
        mintI = mintI + 1

        ' Because the increment happens first, the value stored here is the number of records
        ' delivered so far, for example 1 after the first record.
        gcntFP.mcntFPintPbar(1) = mintI
        ' cntsubFP_Disp is called with 6 once per delivered record, after the count has been
        ' updated.
        gcntFP.cntsubFP_Disp(6)

        ' False tells the engine that a record is ready from the fields set above and that
        ' FetchData should be raised again. The limit check at the top decides when the data ends.
        eArgs.EOF = False


    End Sub
#End Region

End Class
