' Appends one customer's figures to a caller-supplied comma-separated string, taken from a DataRow
' whose columns come in thirteen sets suffixed _01 to _13. Each set is handled the same way, in
' suffix order. First come sales (budget, current, previous year) and their ratio. Then cost
' values and their ratio, then customer counts and their ratio. Last come a gross profit pair,
' derived from sales minus U_DKEI values, and their ratio. The routine only appends, so whatever
' the caller put in strData beforehand stays at the front.
Option Strict Off
Option Explicit On

Imports System.Data.OracleClient
Imports MT2701.cls共通処理
Imports MT2701.clsSNAME

Partial Public Class mFrmMT2701
    Inherits System.Windows.Forms.Form

#Region "変数定義"
#End Region 'Region "変数定義"

#Region "データセット用関数"
    ''' <summary>
    ''' データセットーCSV文字列セット用
    ''' </summary>
    ''' <param name="strData">CSV文字列</param>
    ''' <param name="Row">データセットROW</param>
    ''' <remarks></remarks>
    Private Sub SubItem_Data_SET(ByRef strData As String, ByVal Row As DataRow)
        '予算　売上計画　前年売上　累計売上（売りの） カンマ区切り
        strData += Format(CInt(Row.Item("U_YOSAN_01")), "####0") & ","
        ' CInt rounds a fractional column value to the nearest integer, with ties going to the
        ' even neighbour: 1234.5 becomes 1234 and 1235.5 becomes 1236. A DBNull value makes CInt
        ' throw, which stops the routine partway through the line.
        strData += Format(CInt(Row.Item("U_URKEI_01")), "####0") & ","
        ' This previous-year value is written as a field and is also the divisor of the ratio that
        ' follows. The pair U_URKEI_01 and U_ZURKEI_01 is read again below as the minuends of the
        ' gross profit pair.
        strData += Format(CInt(Row.Item("U_ZURKEI_01")), "####0") & ","
        '前年達成率　0除算例外処理
        If (CInt(Row.Item("U_URKEI_01")) = 0) Or (CInt(Row.Item("U_ZURKEI_01")) = 0) Then
            ' If either operand is zero, the field is the bare text 0 rather than 0.00, so a ratio
            ' field can have two shapes. A zero numerator is routed here as well, even though
            ' dividing it would not fail.
            strData += "0" & ","
        Else
            ' VB's / operator on two Integers returns a Double, so nothing is truncated before the
            ' scaling. For example, 1200 and 1000 give 1.2 * 100 = 120, written as 120.00.
            ' Likewise 1 and 3 give 33.333..., written as 33.33.
            strData += Format((CInt(Row.Item("U_URKEI_01")) / CInt(Row.Item("U_ZURKEI_01"))) * 100, "#0.00") & ","
        End If
        '予算　原価計画　前年原価　累計原価（売りの）　カンマ区切り
        strData += Format(CInt(Row.Item("S_YOSAN_01")), "####0") & ","
        ' This cost group reads the S_DKEI columns. The gross profit further down subtracts the
        ' U_DKEI columns instead, so these fields and the profit fields come from different
        ' sources.
        strData += Format(CInt(Row.Item("S_DKEI_01")), "####0") & ","
        strData += Format(CInt(Row.Item("S_ZDKEI_01")), "####0") & ","
        '原価率
        If (CInt(Row.Item("S_DKEI_01")) = 0) Or (CInt(Row.Item("S_ZDKEI_01")) = 0) Then
            ' Or is not short-circuiting, so both CInt calls run even when the first test is
            ' already true. An unconvertible value in the second column still throws.
            strData += "0" & ","
        Else
            ' For example, 750 over 1000 gives 75.00, and 1500 over 1000 gives 150.00. A negative
            ' operand keeps its sign in the result: -200 over 400 gives -50.00.
            strData += Format((CInt(Row.Item("S_DKEI_01")) / CInt(Row.Item("S_ZDKEI_01"))) * 100, "#0.00") & ","
        End If
        '客数　前年客数
        strData += Format(CInt(Row.Item("K_KYAKU_01")), "####0") & ","
        ' The customer group has no budget column, so it contributes three fields (two counts and
        ' their ratio) where sales and cost contribute four each.
        strData += Format(CInt(Row.Item("K_ZKYAKU_01")), "####0") & ","
        '客数率
        If (CInt(Row.Item("K_KYAKU_01")) = 0) Or (CInt(Row.Item("K_ZKYAKU_01")) = 0) Then
            strData += "0" & ","
        Else
            ' For example, 95 customers against 100 last year gives 0.95 * 100, written as 95.00.
            strData += Format((CInt(Row.Item("K_KYAKU_01")) / CInt(Row.Item("K_ZKYAKU_01"))) * 100, "#0.00") & ","
        End If

        '粗利計算
        '必要変数の代入
        Dim intSORI As Integer = CInt(Row.Item("U_URKEI_01")) - CInt(Row.Item("U_DKEI_01"))
        ' Both differences use Integer subtraction, which raises an OverflowException rather than
        ' wrapping when the result leaves the Int32 range. For example, 2,000,000,000 minus
        ' -500,000,000 overflows.
        Dim intZSORI As Integer = CInt(Row.Item("U_ZURKEI_01")) - CInt(Row.Item("U_ZDKEI_01"))
        '粗利　前年粗利
        strData += Format(intSORI, "#0") & ","
        ' For an Integer, #0 and ####0 produce the same text: at least one digit, plus a leading
        ' minus for negatives. A loss of 1500 is therefore written as -1500.
        strData += Format(intZSORI, "#0") & ","
        '粗利率
        If (intSORI = 0) Or (intZSORI = 0) Then
            ' Only zero is guarded here. Negative profits still reach the division.
            strData += "0" & ","
        Else
            ' A loss against a profit gives a negative ratio: -300 over 600 gives -50.00. Two
            ' losses give a positive ratio: -300 over -600 gives 50.00, which looks like an
            ' ordinary result.
            strData += Format((intSORI / intZSORI) * 100, "#0.00") & ","
        End If

        '予算　売上計画　前年売上　累計売上（売りの） カンマ区切り
        strData += Format(CInt(Row.Item("U_YOSAN_02")), "####0") & ","
        ' Each set writes 14 fields, so the thirteen sets append 182 fields in total. Every field
        ' is followed by a comma, so the appended text always ends with a comma. Here the second
        ' set begins, at appended field 15.
        strData += Format(CInt(Row.Item("U_URKEI_02")), "####0") & ","
        strData += Format(CInt(Row.Item("U_ZURKEI_02")), "####0") & ","
        '前年達成率　0除算例外処理
        If (CInt(Row.Item("U_URKEI_02")) = 0) Or (CInt(Row.Item("U_ZURKEI_02")) = 0) Then
            strData += "0" & ","
        Else
            ' The ratio here depends only on the _02 pair, so a zero in period 01 has no effect on
            ' it. For example, 880 over 800 gives 110.00.
            strData += Format((CInt(Row.Item("U_URKEI_02")) / CInt(Row.Item("U_ZURKEI_02"))) * 100, "#0.00") & ","
        End If
        '予算　原価計画　前年原価　累計原価（売りの）　カンマ区切り
        strData += Format(CInt(Row.Item("S_YOSAN_02")), "####0") & ","
        strData += Format(CInt(Row.Item("S_DKEI_02")), "####0") & ","
        strData += Format(CInt(Row.Item("S_ZDKEI_02")), "####0") & ","
        '原価率
        If (CInt(Row.Item("S_DKEI_02")) = 0) Or (CInt(Row.Item("S_ZDKEI_02")) = 0) Then
            strData += "0" & ","
        Else
            strData += Format((CInt(Row.Item("S_DKEI_02")) / CInt(Row.Item("S_ZDKEI_02"))) * 100, "#0.00") & ","
        End If
        '客数　前年客数
        strData += Format(CInt(Row.Item("K_KYAKU_02")), "####0") & ","
        strData += Format(CInt(Row.Item("K_ZKYAKU_02")), "####0") & ","
        '客数率
        If (CInt(Row.Item("K_KYAKU_02")) = 0) Or (CInt(Row.Item("K_ZKYAKU_02")) = 0) Then
            strData += "0" & ","
        Else
            strData += Format((CInt(Row.Item("K_KYAKU_02")) / CInt(Row.Item("K_ZKYAKU_02"))) * 100, "#0.00") & ","
        End If

        '粗利計算
        '必要変数の代入
        intSORI = CInt(Row.Item("U_URKEI_02")) - CInt(Row.Item("U_DKEI_02"))
        ' intSORI and intZSORI serve every period. Both are reassigned before they are read, so
        ' no value carries over from the previous period.
        intZSORI = CInt(Row.Item("U_ZURKEI_02")) - CInt(Row.Item("U_ZDKEI_02"))
        '粗利　前年粗利
        strData += Format(intSORI, "#0") & ","
        ' As in the first set, the previous-year profit is U_ZURKEI_02 minus U_ZDKEI_02. Both
        ' values are taken from the current Row only.
        strData += Format(intZSORI, "#0") & ","
        '粗利率
        If (intSORI = 0) Or (intZSORI = 0) Then
            strData += "0" & ","
        Else
            ' For example, a profit of 250 against 200 the year before gives 1.25 * 100, written
            ' as 125.00.
            strData += Format((intSORI / intZSORI) * 100, "#0.00") & ","
        End If

        '予算　売上計画　前年売上　累計売上（売りの） カンマ区切り
        strData += Format(CInt(Row.Item("U_YOSAN_03")), "####0") & ","
        ' The third set begins at appended field 29, which is 14 * 2 + 1. The field offsets of
        ' later sets shift if any field is added to or removed from an earlier set.
        strData += Format(CInt(Row.Item("U_URKEI_03")), "####0") & ","
        strData += Format(CInt(Row.Item("U_ZURKEI_03")), "####0") & ","
        '前年達成率　0除算例外処理
        If (CInt(Row.Item("U_URKEI_03")) = 0) Or (CInt(Row.Item("U_ZURKEI_03")) = 0) Then
            strData += "0" & ","
        Else
            strData += Format((CInt(Row.Item("U_URKEI_03")) / CInt(Row.Item("U_ZURKEI_03"))) * 100, "#0.00") & ","
        End If
        '予算　原価計画　前年原価　累計原価（売りの）　カンマ区切り
        strData += Format(CInt(Row.Item("S_YOSAN_03")), "####0") & ","
        strData += Format(CInt(Row.Item("S_DKEI_03")), "####0") & ","
        strData += Format(CInt(Row.Item("S_ZDKEI_03")), "####0") & ","
        '原価率
        If (CInt(Row.Item("S_DKEI_03")) = 0) Or (CInt(Row.Item("S_ZDKEI_03")) = 0) Then
            strData += "0" & ","
        Else
            strData += Format((CInt(Row.Item("S_DKEI_03")) / CInt(Row.Item("S_ZDKEI_03"))) * 100, "#0.00") & ","
        End If
        '客数　前年客数
        strData += Format(CInt(Row.Item("K_KYAKU_03")), "####0") & ","
        strData += Format(CInt(Row.Item("K_ZKYAKU_03")), "####0") & ","
        '客数率
        If (CInt(Row.Item("K_KYAKU_03")) = 0) Or (CInt(Row.Item("K_ZKYAKU_03")) = 0) Then
            strData += "0" & ","
        Else
            ' The customer ratio is a Double and is not rounded before formatting. For example, 2
            ' over 3 gives 66.666..., written as 66.67.
            strData += Format((CInt(Row.Item("K_KYAKU_03")) / CInt(Row.Item("K_ZKYAKU_03"))) * 100, "#0.00") & ","
        End If

        '粗利計算
        '必要変数の代入
        intSORI = CInt(Row.Item("U_URKEI_03")) - CInt(Row.Item("U_DKEI_03"))
        intZSORI = CInt(Row.Item("U_ZURKEI_03")) - CInt(Row.Item("U_ZDKEI_03"))
        '粗利　前年粗利
        strData += Format(intSORI, "#0") & ","
        strData += Format(intZSORI, "#0") & ","
        '粗利率
        If (intSORI = 0) Or (intZSORI = 0) Then
            strData += "0" & ","
        Else
            strData += Format((intSORI / intZSORI) * 100, "#0.00") & ","
        End If

        '予算　売上計画　前年売上　累計売上（売りの） カンマ区切り
        strData += Format(CInt(Row.Item("U_YOSAN_04")), "####0") & ","
        ' The fourth set begins at appended field 43.
        strData += Format(CInt(Row.Item("U_URKEI_04")), "####0") & ","
        strData += Format(CInt(Row.Item("U_ZURKEI_04")), "####0") & ","
        '前年達成率　0除算例外処理
        If (CInt(Row.Item("U_URKEI_04")) = 0) Or (CInt(Row.Item("U_ZURKEI_04")) = 0) Then
            strData += "0" & ","
        Else
            strData += Format((CInt(Row.Item("U_URKEI_04")) / CInt(Row.Item("U_ZURKEI_04"))) * 100, "#0.00") & ","
        End If
        '予算　原価計画　前年原価　累計原価（売りの）　カンマ区切り
        strData += Format(CInt(Row.Item("S_YOSAN_04")), "####0") & ","
        strData += Format(CInt(Row.Item("S_DKEI_04")), "####0") & ","
        strData += Format(CInt(Row.Item("S_ZDKEI_04")), "####0") & ","
        '原価率
        If (CInt(Row.Item("S_DKEI_04")) = 0) Or (CInt(Row.Item("S_ZDKEI_04")) = 0) Then
            strData += "0" & ","
        Else
            ' For example, a cost of 0 with a previous-year cost of 500 yields 0 through the guard
            ' above. Had the division run, it would also have given 0.00, so the two cases differ
            ' only in text.
            strData += Format((CInt(Row.Item("S_DKEI_04")) / CInt(Row.Item("S_ZDKEI_04"))) * 100, "#0.00") & ","
        End If
        '客数　前年客数
        strData += Format(CInt(Row.Item("K_KYAKU_04")), "####0") & ","
        strData += Format(CInt(Row.Item("K_ZKYAKU_04")), "####0") & ","
        '客数率
        If (CInt(Row.Item("K_KYAKU_04")) = 0) Or (CInt(Row.Item("K_ZKYAKU_04")) = 0) Then
            strData += "0" & ","
        Else
            strData += Format((CInt(Row.Item("K_KYAKU_04")) / CInt(Row.Item("K_ZKYAKU_04"))) * 100, "#0.00") & ","
        End If

        '粗利計算
        '必要変数の代入
        intSORI = CInt(Row.Item("U_URKEI_04")) - CInt(Row.Item("U_DKEI_04"))
        intZSORI = CInt(Row.Item("U_ZURKEI_04")) - CInt(Row.Item("U_ZDKEI_04"))
        '粗利　前年粗利
        strData += Format(intSORI, "#0") & ","
        strData += Format(intZSORI, "#0") & ","
        '粗利率
        If (intSORI = 0) Or (intZSORI = 0) Then
            strData += "0" & ","
        Else
            strData += Format((intSORI / intZSORI) * 100, "#0.00") & ","
        End If

        '予算　売上計画　前年売上　累計売上（売りの） カンマ区切り
        strData += Format(CInt(Row.Item("U_YOSAN_05")), "####0") & ","
        ' The fifth set begins at appended field 57. DataRow.Item with a name that the table lacks
        ' throws an ArgumentException, so every one of the thirteen suffixed names must exist in
        ' the row's table.
        strData += Format(CInt(Row.Item("U_URKEI_05")), "####0") & ","
        strData += Format(CInt(Row.Item("U_ZURKEI_05")), "####0") & ","
        '前年達成率　0除算例外処理
        If (CInt(Row.Item("U_URKEI_05")) = 0) Or (CInt(Row.Item("U_ZURKEI_05")) = 0) Then
            strData += "0" & ","
        Else
            strData += Format((CInt(Row.Item("U_URKEI_05")) / CInt(Row.Item("U_ZURKEI_05"))) * 100, "#0.00") & ","
        End If
        '予算　原価計画　前年原価　累計原価（売りの）　カンマ区切り
        strData += Format(CInt(Row.Item("S_YOSAN_05")), "####0") & ","
        strData += Format(CInt(Row.Item("S_DKEI_05")), "####0") & ","
        strData += Format(CInt(Row.Item("S_ZDKEI_05")), "####0") & ","
        '原価率
        If (CInt(Row.Item("S_DKEI_05")) = 0) Or (CInt(Row.Item("S_ZDKEI_05")) = 0) Then
            strData += "0" & ","
        Else
            strData += Format((CInt(Row.Item("S_DKEI_05")) / CInt(Row.Item("S_ZDKEI_05"))) * 100, "#0.00") & ","
        End If
        '客数　前年客数
        strData += Format(CInt(Row.Item("K_KYAKU_05")), "####0") & ","
        strData += Format(CInt(Row.Item("K_ZKYAKU_05")), "####0") & ","
        '客数率
        If (CInt(Row.Item("K_KYAKU_05")) = 0) Or (CInt(Row.Item("K_ZKYAKU_05")) = 0) Then
            strData += "0" & ","
        Else
            strData += Format((CInt(Row.Item("K_KYAKU_05")) / CInt(Row.Item("K_ZKYAKU_05"))) * 100, "#0.00") & ","
        End If

        '粗利計算
        '必要変数の代入
        intSORI = CInt(Row.Item("U_URKEI_05")) - CInt(Row.Item("U_DKEI_05"))
        ' If the previous-year sales equal the previous-year U_DKEI value, intZSORI is 0. The
        ' profit ratio below then becomes 0 however large this year's profit is.
        intZSORI = CInt(Row.Item("U_ZURKEI_05")) - CInt(Row.Item("U_ZDKEI_05"))
        '粗利　前年粗利
        strData += Format(intSORI, "#0") & ","
        strData += Format(intZSORI, "#0") & ","
        '粗利率
        If (intSORI = 0) Or (intZSORI = 0) Then
            strData += "0" & ","
        Else
            strData += Format((intSORI / intZSORI) * 100, "#0.00") & ","
        End If

        '予算　売上計画　前年売上　累計売上（売りの） カンマ区切り
        strData += Format(CInt(Row.Item("U_YOSAN_06")), "####0") & ","
        ' The sixth set begins at appended field 71.
        strData += Format(CInt(Row.Item("U_URKEI_06")), "####0") & ","
        strData += Format(CInt(Row.Item("U_ZURKEI_06")), "####0") & ","
        '前年達成率　0除算例外処理
        If (CInt(Row.Item("U_URKEI_06")) = 0) Or (CInt(Row.Item("U_ZURKEI_06")) = 0) Then
            strData += "0" & ","
        Else
            strData += Format((CInt(Row.Item("U_URKEI_06")) / CInt(Row.Item("U_ZURKEI_06"))) * 100, "#0.00") & ","
        End If
        '予算　原価計画　前年原価　累計原価（売りの）　カンマ区切り
        strData += Format(CInt(Row.Item("S_YOSAN_06")), "####0") & ","
        strData += Format(CInt(Row.Item("S_DKEI_06")), "####0") & ","
        strData += Format(CInt(Row.Item("S_ZDKEI_06")), "####0") & ","
        '原価率
        If (CInt(Row.Item("S_DKEI_06")) = 0) Or (CInt(Row.Item("S_ZDKEI_06")) = 0) Then
            strData += "0" & ","
        Else
            strData += Format((CInt(Row.Item("S_DKEI_06")) / CInt(Row.Item("S_ZDKEI_06"))) * 100, "#0.00") & ","
        End If
        '客数　前年客数
        strData += Format(CInt(Row.Item("K_KYAKU_06")), "####0") & ","
        strData += Format(CInt(Row.Item("K_ZKYAKU_06")), "####0") & ","
        '客数率
        If (CInt(Row.Item("K_KYAKU_06")) = 0) Or (CInt(Row.Item("K_ZKYAKU_06")) = 0) Then
            strData += "0" & ","
        Else
            ' For example, 1 customer against 4 gives 25.00.
            strData += Format((CInt(Row.Item("K_KYAKU_06")) / CInt(Row.Item("K_ZKYAKU_06"))) * 100, "#0.00") & ","
        End If

        '粗利計算
        '必要変数の代入
        intSORI = CInt(Row.Item("U_URKEI_06")) - CInt(Row.Item("U_DKEI_06"))
        intZSORI = CInt(Row.Item("U_ZURKEI_06")) - CInt(Row.Item("U_ZDKEI_06"))
        '粗利　前年粗利
        strData += Format(intSORI, "#0") & ","
        strData += Format(intZSORI, "#0") & ","
        '粗利率
        If (intSORI = 0) Or (intZSORI = 0) Then
            strData += "0" & ","
        Else
            strData += Format((intSORI / intZSORI) * 100, "#0.00") & ","
        End If

        '予算　売上計画　前年売上　累計売上（売りの） カンマ区切り
        strData += Format(CInt(Row.Item("U_YOSAN_07")), "####0") & ","
        ' The seventh set begins at appended field 85, the first field after the halfway point of
        ' the 182.
        strData += Format(CInt(Row.Item("U_URKEI_07")), "####0") & ","
        strData += Format(CInt(Row.Item("U_ZURKEI_07")), "####0") & ","
        '前年達成率　0除算例外処理
        If (CInt(Row.Item("U_URKEI_07")) = 0) Or (CInt(Row.Item("U_ZURKEI_07")) = 0) Then
            strData += "0" & ","
        Else
            strData += Format((CInt(Row.Item("U_URKEI_07")) / CInt(Row.Item("U_ZURKEI_07"))) * 100, "#0.00") & ","
        End If
        '予算　原価計画　前年原価　累計原価（売りの）　カンマ区切り
        strData += Format(CInt(Row.Item("S_YOSAN_07")), "####0") & ","
        strData += Format(CInt(Row.Item("S_DKEI_07")), "####0") & ","
        strData += Format(CInt(Row.Item("S_ZDKEI_07")), "####0") & ","
        '原価率
        If (CInt(Row.Item("S_DKEI_07")) = 0) Or (CInt(Row.Item("S_ZDKEI_07")) = 0) Then
            strData += "0" & ","
        Else
            strData += Format((CInt(Row.Item("S_DKEI_07")) / CInt(Row.Item("S_ZDKEI_07"))) * 100, "#0.00") & ","
        End If
        '客数　前年客数
        strData += Format(CInt(Row.Item("K_KYAKU_07")), "####0") & ","
        strData += Format(CInt(Row.Item("K_ZKYAKU_07")), "####0") & ","
        '客数率
        If (CInt(Row.Item("K_KYAKU_07")) = 0) Or (CInt(Row.Item("K_ZKYAKU_07")) = 0) Then
            strData += "0" & ","
        Else
            strData += Format((CInt(Row.Item("K_KYAKU_07")) / CInt(Row.Item("K_ZKYAKU_07"))) * 100, "#0.00") & ","
        End If

        '粗利計算
        '必要変数の代入
        intSORI = CInt(Row.Item("U_URKEI_07")) - CInt(Row.Item("U_DKEI_07"))
        intZSORI = CInt(Row.Item("U_ZURKEI_07")) - CInt(Row.Item("U_ZDKEI_07"))
        '粗利　前年粗利
        strData += Format(intSORI, "#0") & ","
        strData += Format(intZSORI, "#0") & ","
        '粗利率
        If (intSORI = 0) Or (intZSORI = 0) Then
            strData += "0" & ","
        Else
            ' For example, a profit of 0 this year with 900 last year prints 0, whereas 1 against
            ' 900 prints 0.11.
            strData += Format((intSORI / intZSORI) * 100, "#0.00") & ","
        End If

        '予算　売上計画　前年売上　累計売上（売りの） カンマ区切り
        strData += Format(CInt(Row.Item("U_YOSAN_08")), "####0") & ","
        ' The eighth set begins at appended field 99.
        strData += Format(CInt(Row.Item("U_URKEI_08")), "####0") & ","
        strData += Format(CInt(Row.Item("U_ZURKEI_08")), "####0") & ","
        '前年達成率　0除算例外処理
        If (CInt(Row.Item("U_URKEI_08")) = 0) Or (CInt(Row.Item("U_ZURKEI_08")) = 0) Then
            strData += "0" & ","
        Else
            strData += Format((CInt(Row.Item("U_URKEI_08")) / CInt(Row.Item("U_ZURKEI_08"))) * 100, "#0.00") & ","
        End If
        '予算　原価計画　前年原価　累計原価（売りの）　カンマ区切り
        strData += Format(CInt(Row.Item("S_YOSAN_08")), "####0") & ","
        strData += Format(CInt(Row.Item("S_DKEI_08")), "####0") & ","
        strData += Format(CInt(Row.Item("S_ZDKEI_08")), "####0") & ","
        '原価率
        If (CInt(Row.Item("S_DKEI_08")) = 0) Or (CInt(Row.Item("S_ZDKEI_08")) = 0) Then
            strData += "0" & ","
        Else
            strData += Format((CInt(Row.Item("S_DKEI_08")) / CInt(Row.Item("S_ZDKEI_08"))) * 100, "#0.00") & ","
        End If
        '客数　前年客数
        strData += Format(CInt(Row.Item("K_KYAKU_08")), "####0") & ","
        strData += Format(CInt(Row.Item("K_ZKYAKU_08")), "####0") & ","
        '客数率
        If (CInt(Row.Item("K_KYAKU_08")) = 0) Or (CInt(Row.Item("K_ZKYAKU_08")) = 0) Then
            strData += "0" & ","
        Else
            ' Counts are converted with CInt like every other column, so a fractional count such
            ' as 10.5 is rounded to 10 before both the output and the ratio.
            strData += Format((CInt(Row.Item("K_KYAKU_08")) / CInt(Row.Item("K_ZKYAKU_08"))) * 100, "#0.00") & ","
        End If

        '粗利計算
        '必要変数の代入
        intSORI = CInt(Row.Item("U_URKEI_08")) - CInt(Row.Item("U_DKEI_08"))
        intZSORI = CInt(Row.Item("U_ZURKEI_08")) - CInt(Row.Item("U_ZDKEI_08"))
        '粗利　前年粗利
        strData += Format(intSORI, "#0") & ","
        strData += Format(intZSORI, "#0") & ","
        '粗利率
        If (intSORI = 0) Or (intZSORI = 0) Then
            strData += "0" & ","
        Else
            strData += Format((intSORI / intZSORI) * 100, "#0.00") & ","
        End If

        '予算　売上計画　前年売上　累計売上（売りの） カンマ区切り
        strData += Format(CInt(Row.Item("U_YOSAN_09")), "####0") & ","
        ' The ninth set begins at appended field 113.
        strData += Format(CInt(Row.Item("U_URKEI_09")), "####0") & ","
        strData += Format(CInt(Row.Item("U_ZURKEI_09")), "####0") & ","
        '前年達成率　0除算例外処理
        If (CInt(Row.Item("U_URKEI_09")) = 0) Or (CInt(Row.Item("U_ZURKEI_09")) = 0) Then
            strData += "0" & ","
        Else
            strData += Format((CInt(Row.Item("U_URKEI_09")) / CInt(Row.Item("U_ZURKEI_09"))) * 100, "#0.00") & ","
        End If
        '予算　原価計画　前年原価　累計原価（売りの）　カンマ区切り
        strData += Format(CInt(Row.Item("S_YOSAN_09")), "####0") & ","
        strData += Format(CInt(Row.Item("S_DKEI_09")), "####0") & ","
        strData += Format(CInt(Row.Item("S_ZDKEI_09")), "####0") & ","
        '原価率
        If (CInt(Row.Item("S_DKEI_09")) = 0) Or (CInt(Row.Item("S_ZDKEI_09")) = 0) Then
            strData += "0" & ","
        Else
            strData += Format((CInt(Row.Item("S_DKEI_09")) / CInt(Row.Item("S_ZDKEI_09"))) * 100, "#0.00") & ","
        End If
        '客数　前年客数
        strData += Format(CInt(Row.Item("K_KYAKU_09")), "####0") & ","
        strData += Format(CInt(Row.Item("K_ZKYAKU_09")), "####0") & ","
        '客数率
        If (CInt(Row.Item("K_KYAKU_09")) = 0) Or (CInt(Row.Item("K_ZKYAKU_09")) = 0) Then
            strData += "0" & ","
        Else
            strData += Format((CInt(Row.Item("K_KYAKU_09")) / CInt(Row.Item("K_ZKYAKU_09"))) * 100, "#0.00") & ","
        End If

        '粗利計算
        '必要変数の代入
        intSORI = CInt(Row.Item("U_URKEI_09")) - CInt(Row.Item("U_DKEI_09"))
        ' The profit pair is recomputed from this set's own columns and does not depend on earlier
        ' sets.
        intZSORI = CInt(Row.Item("U_ZURKEI_09")) - CInt(Row.Item("U_ZDKEI_09"))
        '粗利　前年粗利
        strData += Format(intSORI, "#0") & ","
        strData += Format(intZSORI, "#0") & ","
        '粗利率
        If (intSORI = 0) Or (intZSORI = 0) Then
            strData += "0" & ","
        Else
            strData += Format((intSORI / intZSORI) * 100, "#0.00") & ","
        End If

        '予算　売上計画　前年売上　累計売上（売りの） カンマ区切り
        strData += Format(CInt(Row.Item("U_YOSAN_10")), "####0") & ","
        ' The tenth set begins at appended field 127.
        strData += Format(CInt(Row.Item("U_URKEI_10")), "####0") & ","
        strData += Format(CInt(Row.Item("U_ZURKEI_10")), "####0") & ","
        '前年達成率　0除算例外処理
        If (CInt(Row.Item("U_URKEI_10")) = 0) Or (CInt(Row.Item("U_ZURKEI_10")) = 0) Then
            strData += "0" & ","
        Else
            strData += Format((CInt(Row.Item("U_URKEI_10")) / CInt(Row.Item("U_ZURKEI_10"))) * 100, "#0.00") & ","
        End If
        '予算　原価計画　前年原価　累計原価（売りの）　カンマ区切り
        strData += Format(CInt(Row.Item("S_YOSAN_10")), "####0") & ","
        strData += Format(CInt(Row.Item("S_DKEI_10")), "####0") & ","
        strData += Format(CInt(Row.Item("S_ZDKEI_10")), "####0") & ","
        '原価率
        If (CInt(Row.Item("S_DKEI_10")) = 0) Or (CInt(Row.Item("S_ZDKEI_10")) = 0) Then
            strData += "0" & ","
        Else
            strData += Format((CInt(Row.Item("S_DKEI_10")) / CInt(Row.Item("S_ZDKEI_10"))) * 100, "#0.00") & ","
        End If
        '客数　前年客数
        strData += Format(CInt(Row.Item("K_KYAKU_10")), "####0") & ","
        strData += Format(CInt(Row.Item("K_ZKYAKU_10")), "####0") & ","
        '客数率
        If (CInt(Row.Item("K_KYAKU_10")) = 0) Or (CInt(Row.Item("K_ZKYAKU_10")) = 0) Then
            strData += "0" & ","
        Else
            ' For example, 300 customers against 250 gives 1.2 * 100, written as 120.00.
            strData += Format((CInt(Row.Item("K_KYAKU_10")) / CInt(Row.Item("K_ZKYAKU_10"))) * 100, "#0.00") & ","
        End If

        '粗利計算
        '必要変数の代入
        intSORI = CInt(Row.Item("U_URKEI_10")) - CInt(Row.Item("U_DKEI_10"))
        intZSORI = CInt(Row.Item("U_ZURKEI_10")) - CInt(Row.Item("U_ZDKEI_10"))
        '粗利　前年粗利
        strData += Format(intSORI, "#0") & ","
        strData += Format(intZSORI, "#0") & ","
        '粗利率
        If (intSORI = 0) Or (intZSORI = 0) Then
            strData += "0" & ","
        Else
            strData += Format((intSORI / intZSORI) * 100, "#0.00") & ","
        End If

        '予算　売上計画　前年売上　累計売上（売りの） カンマ区切り
        strData += Format(CInt(Row.Item("U_YOSAN_11")), "####0") & ","
        ' The eleventh set begins at appended field 141.
        strData += Format(CInt(Row.Item("U_URKEI_11")), "####0") & ","
        strData += Format(CInt(Row.Item("U_ZURKEI_11")), "####0") & ","
        '前年達成率　0除算例外処理
        If (CInt(Row.Item("U_URKEI_11")) = 0) Or (CInt(Row.Item("U_ZURKEI_11")) = 0) Then
            strData += "0" & ","
        Else
            strData += Format((CInt(Row.Item("U_URKEI_11")) / CInt(Row.Item("U_ZURKEI_11"))) * 100, "#0.00") & ","
        End If
        '予算　原価計画　前年原価　累計原価（売りの）　カンマ区切り
        strData += Format(CInt(Row.Item("S_YOSAN_11")), "####0") & ","
        strData += Format(CInt(Row.Item("S_DKEI_11")), "####0") & ","
        strData += Format(CInt(Row.Item("S_ZDKEI_11")), "####0") & ","
        '原価率
        If (CInt(Row.Item("S_DKEI_11")) = 0) Or (CInt(Row.Item("S_ZDKEI_11")) = 0) Then
            strData += "0" & ","
        Else
            strData += Format((CInt(Row.Item("S_DKEI_11")) / CInt(Row.Item("S_ZDKEI_11"))) * 100, "#0.00") & ","
        End If
        '客数　前年客数
        strData += Format(CInt(Row.Item("K_KYAKU_11")), "####0") & ","
        strData += Format(CInt(Row.Item("K_ZKYAKU_11")), "####0") & ","
        '客数率
        If (CInt(Row.Item("K_KYAKU_11")) = 0) Or (CInt(Row.Item("K_ZKYAKU_11")) = 0) Then
            strData += "0" & ","
        Else
            ' Because the division is done in Double, two counts near the Int32 limit divide
            ' without overflow. Only the CInt conversions can fail on large values.
            strData += Format((CInt(Row.Item("K_KYAKU_11")) / CInt(Row.Item("K_ZKYAKU_11"))) * 100, "#0.00") & ","
        End If

        '粗利計算
        '必要変数の代入
        intSORI = CInt(Row.Item("U_URKEI_11")) - CInt(Row.Item("U_DKEI_11"))
        intZSORI = CInt(Row.Item("U_ZURKEI_11")) - CInt(Row.Item("U_ZDKEI_11"))
        '粗利　前年粗利
        strData += Format(intSORI, "#0") & ","
        strData += Format(intZSORI, "#0") & ","
        '粗利率
        If (intSORI = 0) Or (intZSORI = 0) Then
            strData += "0" & ","
        Else
            strData += Format((intSORI / intZSORI) * 100, "#0.00") & ","
        End If

        '予算　売上計画　前年売上　累計売上（売りの） カンマ区切り
        strData += Format(CInt(Row.Item("U_YOSAN_12")), "####0") & ","
        ' The twelfth set begins at appended field 155.
        strData += Format(CInt(Row.Item("U_URKEI_12")), "####0") & ","
        strData += Format(CInt(Row.Item("U_ZURKEI_12")), "####0") & ","
        '前年達成率　0除算例外処理
        If (CInt(Row.Item("U_URKEI_12")) = 0) Or (CInt(Row.Item("U_ZURKEI_12")) = 0) Then
            strData += "0" & ","
        Else
            strData += Format((CInt(Row.Item("U_URKEI_12")) / CInt(Row.Item("U_ZURKEI_12"))) * 100, "#0.00") & ","
        End If
        '予算　原価計画　前年原価　累計原価（売りの）　カンマ区切り
        strData += Format(CInt(Row.Item("S_YOSAN_12")), "####0") & ","
        strData += Format(CInt(Row.Item("S_DKEI_12")), "####0") & ","
        strData += Format(CInt(Row.Item("S_ZDKEI_12")), "####0") & ","
        '原価率
        If (CInt(Row.Item("S_DKEI_12")) = 0) Or (CInt(Row.Item("S_ZDKEI_12")) = 0) Then
            strData += "0" & ","
        Else
            strData += Format((CInt(Row.Item("S_DKEI_12")) / CInt(Row.Item("S_ZDKEI_12"))) * 100, "#0.00") & ","
        End If
        '客数　前年客数
        strData += Format(CInt(Row.Item("K_KYAKU_12")), "####0") & ","
        strData += Format(CInt(Row.Item("K_ZKYAKU_12")), "####0") & ","
        '客数率
        If (CInt(Row.Item("K_KYAKU_12")) = 0) Or (CInt(Row.Item("K_ZKYAKU_12")) = 0) Then
            strData += "0" & ","
        Else
            strData += Format((CInt(Row.Item("K_KYAKU_12")) / CInt(Row.Item("K_ZKYAKU_12"))) * 100, "#0.00") & ","
        End If

        '粗利計算
        '必要変数の代入
        intSORI = CInt(Row.Item("U_URKEI_12")) - CInt(Row.Item("U_DKEI_12"))
        intZSORI = CInt(Row.Item("U_ZURKEI_12")) - CInt(Row.Item("U_ZDKEI_12"))
        '粗利　前年粗利
        strData += Format(intSORI, "#0") & ","
        strData += Format(intZSORI, "#0") & ","
        '粗利率
        If (intSORI = 0) Or (intZSORI = 0) Then
            strData += "0" & ","
        Else
            ' For example, a profit of -100 against -400 gives 0.25 * 100, written as 25.00.
            strData += Format((intSORI / intZSORI) * 100, "#0.00") & ","
        End If

        '予算　売上計画　前年売上　累計売上（売りの） カンマ区切り
        strData += Format(CInt(Row.Item("U_YOSAN_13")), "####0") & ","
        ' The thirteenth and last set begins at appended field 169.
        strData += Format(CInt(Row.Item("U_URKEI_13")), "####0") & ","
        strData += Format(CInt(Row.Item("U_ZURKEI_13")), "####0") & ","
        '前年達成率　0除算例外処理
        If (CInt(Row.Item("U_URKEI_13")) = 0) Or (CInt(Row.Item("U_ZURKEI_13")) = 0) Then
            strData += "0" & ","
        Else
            strData += Format((CInt(Row.Item("U_URKEI_13")) / CInt(Row.Item("U_ZURKEI_13"))) * 100, "#0.00") & ","
        End If
        '予算　原価計画　前年原価　累計原価（売りの）　カンマ区切り
        strData += Format(CInt(Row.Item("S_YOSAN_13")), "####0") & ","
        strData += Format(CInt(Row.Item("S_DKEI_13")), "####0") & ","
        strData += Format(CInt(Row.Item("S_ZDKEI_13")), "####0") & ","
        '原価率
        If (CInt(Row.Item("S_DKEI_13")) = 0) Or (CInt(Row.Item("S_ZDKEI_13")) = 0) Then
            strData += "0" & ","
        Else
            strData += Format((CInt(Row.Item("S_DKEI_13")) / CInt(Row.Item("S_ZDKEI_13"))) * 100, "#0.00") & ","
        End If
        '客数　前年客数
        strData += Format(CInt(Row.Item("K_KYAKU_13")), "####0") & ","
        strData += Format(CInt(Row.Item("K_ZKYAKU_13")), "####0") & ","
        '客数率
        If (CInt(Row.Item("K_KYAKU_13")) = 0) Or (CInt(Row.Item("K_ZKYAKU_13")) = 0) Then
            strData += "0" & ","
        Else
            strData += Format((CInt(Row.Item("K_KYAKU_13")) / CInt(Row.Item("K_ZKYAKU_13"))) * 100, "#0.00") & ","
        End If

        '粗利計算
        '必要変数の代入
        intSORI = CInt(Row.Item("U_URKEI_13")) - CInt(Row.Item("U_DKEI_13"))
        intZSORI = CInt(Row.Item("U_ZURKEI_13")) - CInt(Row.Item("U_ZDKEI_13"))
        '粗利　前年粗利
        strData += Format(intSORI, "#0") & ","
        strData += Format(intZSORI, "#0") & ","
        '粗利率
        If (intSORI = 0) Or (intZSORI = 0) Then
            strData += "0" & ","
        Else
            ' This profit ratio is appended field 182 and the last write of the routine. Its
            ' trailing comma stays at the end of strData for the caller.
            strData += Format((intSORI / intZSORI) * 100, "#0.00") & ","
        End If

    End Sub

#End Region 'Region "データセット用関数"

End Class
