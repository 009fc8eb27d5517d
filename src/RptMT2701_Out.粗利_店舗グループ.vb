' Formats the store-group sections of an ActiveReports report and fills their computed text. The
' group header styles and fills twelve date columns from gMonth, and saves the store code in
' mintTENPO_CD. The footer later uses that field to find the store's row in gdtbTenpoTotal, so
' each header must be formatted before its footer. The ratio routines read numbers already printed
' in text boxes and divide each value by its Z-prefixed counterpart for thirteen columns, printing
' a percentage or a blank. Caption text comes from entries 1 to 3 of gudt帳票ヘッダー項目Data.
Imports System.Math

Partial Public Class RptMT2701_Out
    Inherits DataDynamics.ActiveReports.ActiveReport

#Region " 粗利額昨年対比 "
    ''' <summary>
    ''' For each of the thirteen columns, prints txtSORIxx divided by txtZSORIxx. VB's / on two
    ''' Integers yields a Double, and the % format multiplies by 100, so 1200 over 1000 gives 1.2
    ''' and prints "120.00%". A zero on either side leaves the ratio blank, which also keeps the
    ''' division away from zero. Both boxes must hold numeric text, because CInt raises an exception
    ''' on blank or non-numeric text.
    ''' </summary>
    Private Sub Sub粗利昨年対比()

        ' Or does not short-circuit, so both conversions run even when the first value is already
        ' zero; a bad text in either box therefore always fails here.
        If CInt(txtSORI01.Text) = 0 Or CInt(txtZSORI01.Text) = 0 Then
            txtSORIHI01.Text = ""
        Else
            txtSORIHI01.Text = Format(CInt(txtSORI01.Text) / CInt(txtZSORI01.Text), "#,##0.00%")
        End If

        If CInt(txtSORI02.Text) = 0 Or CInt(txtZSORI02.Text) = 0 Then
            txtSORIHI02.Text = ""
        Else
            txtSORIHI02.Text = Format(CInt(txtSORI02.Text) / CInt(txtZSORI02.Text), "#,##0.00%")
        End If

        If CInt(txtSORI03.Text) = 0 Or CInt(txtZSORI03.Text) = 0 Then
            txtSORIHI03.Text = ""
        Else
            txtSORIHI03.Text = Format(CInt(txtSORI03.Text) / CInt(txtZSORI03.Text), "#,##0.00%")
        End If

        If CInt(txtSORI04.Text) = 0 Or CInt(txtZSORI04.Text) = 0 Then
            txtSORIHI04.Text = ""
        Else
            txtSORIHI04.Text = Format(CInt(txtSORI04.Text) / CInt(txtZSORI04.Text), "#,##0.00%")
        End If

        If CInt(txtSORI05.Text) = 0 Or CInt(txtZSORI05.Text) = 0 Then
            txtSORIHI05.Text = ""
        Else
            txtSORIHI05.Text = Format(CInt(txtSORI05.Text) / CInt(txtZSORI05.Text), "#,##0.00%")
        End If

        If CInt(txtSORI06.Text) = 0 Or CInt(txtZSORI06.Text) = 0 Then
            txtSORIHI06.Text = ""
        Else
            txtSORIHI06.Text = Format(CInt(txtSORI06.Text) / CInt(txtZSORI06.Text), "#,##0.00%")
        End If

        If CInt(txtSORI07.Text) = 0 Or CInt(txtZSORI07.Text) = 0 Then
            txtSORIHI07.Text = ""
        Else
            txtSORIHI07.Text = Format(CInt(txtSORI07.Text) / CInt(txtZSORI07.Text), "#,##0.00%")
        End If

        If CInt(txtSORI08.Text) = 0 Or CInt(txtZSORI08.Text) = 0 Then
            txtSORIHI08.Text = ""
        Else
            txtSORIHI08.Text = Format(CInt(txtSORI08.Text) / CInt(txtZSORI08.Text), "#,##0.00%")
        End If

        If CInt(txtSORI09.Text) = 0 Or CInt(txtZSORI09.Text) = 0 Then
            txtSORIHI09.Text = ""
        Else
            txtSORIHI09.Text = Format(CInt(txtSORI09.Text) / CInt(txtZSORI09.Text), "#,##0.00%")
        End If

        If CInt(txtSORI10.Text) = 0 Or CInt(txtZSORI10.Text) = 0 Then
            txtSORIHI10.Text = ""
        Else
            txtSORIHI10.Text = Format(CInt(txtSORI10.Text) / CInt(txtZSORI10.Text), "#,##0.00%")
        End If

        If CInt(txtSORI11.Text) = 0 Or CInt(txtZSORI11.Text) = 0 Then
            txtSORIHI11.Text = ""
        Else
            txtSORIHI11.Text = Format(CInt(txtSORI11.Text) / CInt(txtZSORI11.Text), "#,##0.00%")
        End If

        If CInt(txtSORI12.Text) = 0 Or CInt(txtZSORI12.Text) = 0 Then
            txtSORIHI12.Text = ""
        Else
            txtSORIHI12.Text = Format(CInt(txtSORI12.Text) / CInt(txtZSORI12.Text), "#,##0.00%")
        End If

        If CInt(txtSORI13.Text) = 0 Or CInt(txtZSORI13.Text) = 0 Then
            txtSORIHI13.Text = ""
        Else
            txtSORIHI13.Text = Format(CInt(txtSORI13.Text) / CInt(txtZSORI13.Text), "#,##0.00%")
        End If

    End Sub

#End Region

#Region " 店グループヘッダーフォーマット "
    ''' <summary>
    ''' Store code of the group being printed. It is set when the header is formatted and read by
    ''' GrpFootTENPO_Format to look up that store's customer totals.
    ''' </summary>
    Private mintTENPO_CD As Integer

    ''' <summary>
    ''' Runs as each store group header is laid out. gMonth is read at indexes 1 to 12, so index 12
    ''' must exist. A month whose blnADD flag is True gets the bold font, and every other month gets
    ''' the regular one.
    ''' </summary>
    Private Sub GrpHeadTENPO_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles GrpHeadTENPO.Format
        ' Static makes each font get created once and shared by every header this report formats,
        ' instead of allocating two fonts per group.
        Static BFont As New Font("MS UI Gothic", 9, FontStyle.Bold)
        Static MFont As New Font("MS UI Gothic", 9, FontStyle.Regular)

        ' Both branches assign a font, so a bold font set on the shared control for one store is
        ' not left in place for the next store's header.
        If gMonth(1).blnADD = True Then
            Me.txtHDATE01.Font = BFont
        Else
            Me.txtHDATE01.Font = MFont
        End If
        If gMonth(2).blnADD = True Then
            Me.txtHDATE02.Font = BFont
        Else
            Me.txtHDATE02.Font = MFont
        End If
        If gMonth(3).blnADD = True Then
            Me.txtHDATE03.Font = BFont
        Else
            Me.txtHDATE03.Font = MFont
        End If
        If gMonth(4).blnADD = True Then
            Me.txtHDATE04.Font = BFont
        Else
            Me.txtHDATE04.Font = MFont
        End If
        If gMonth(5).blnADD = True Then
            Me.txtHDATE05.Font = BFont
        Else
            Me.txtHDATE05.Font = MFont
        End If
        If gMonth(6).blnADD = True Then
            Me.txtHDATE06.Font = BFont
        Else
            Me.txtHDATE06.Font = MFont
        End If
        If gMonth(7).blnADD = True Then
            Me.txtHDATE07.Font = BFont
        Else
            Me.txtHDATE07.Font = MFont
        End If
        If gMonth(8).blnADD = True Then
            Me.txtHDATE08.Font = BFont
        Else
            Me.txtHDATE08.Font = MFont
        End If
        If gMonth(9).blnADD = True Then
            Me.txtHDATE09.Font = BFont
        Else
            Me.txtHDATE09.Font = MFont
        End If
        If gMonth(10).blnADD = True Then
            Me.txtHDATE10.Font = BFont
        Else
            Me.txtHDATE10.Font = MFont
        End If
        If gMonth(11).blnADD = True Then
            Me.txtHDATE11.Font = BFont
        Else
            Me.txtHDATE11.Font = MFont
        End If
        If gMonth(12).blnADD = True Then
            Me.txtHDATE12.Font = BFont
        Else
            Me.txtHDATE12.Font = MFont
        End If

        ' The label must hold numeric text for CInt to succeed. The saved code is the key for the
        ' footer's lookup.
        mintTENPO_CD = CInt(Me.lblH_TENPO_CD.Text)

        ' Entry 2 of the header data supplies the store caption and the department code and name.
        ' The footer's captions come from entries 1 and 3.
        Me.lblHTenpo.Text = gudt帳票ヘッダー項目Data(2).mstrHeaderNm1

        '部門コード・名称
        Me.lblHBumon.Text = gudt帳票ヘッダー項目Data(2).mstrHeaderNm3
        Me.lblHBumonNm.Text = gudt帳票ヘッダー項目Data(2).mstrHeaderNm4

        ' The digit placeholders lay out the integer with a literal slash before the last two
        ' digits, so 202403 prints as "2024/03".
        Me.txtHDATE01.Text = Format(gMonth(1).intMonth, "0000/00")
        Me.txtHDATE02.Text = Format(gMonth(2).intMonth, "0000/00")
        Me.txtHDATE03.Text = Format(gMonth(3).intMonth, "0000/00")
        Me.txtHDATE04.Text = Format(gMonth(4).intMonth, "0000/00")
        Me.txtHDATE05.Text = Format(gMonth(5).intMonth, "0000/00")
        Me.txtHDATE06.Text = Format(gMonth(6).intMonth, "0000/00")
        Me.txtHDATE07.Text = Format(gMonth(7).intMonth, "0000/00")
        Me.txtHDATE08.Text = Format(gMonth(8).intMonth, "0000/00")
        Me.txtHDATE09.Text = Format(gMonth(9).intMonth, "0000/00")
        Me.txtHDATE10.Text = Format(gMonth(10).intMonth, "0000/00")
        Me.txtHDATE11.Text = Format(gMonth(11).intMonth, "0000/00")
        Me.txtHDATE12.Text = Format(gMonth(12).intMonth, "0000/00")

    End Sub
#End Region

#Region " 店グループフッターフォーマット "
    ''' <summary>
    ''' Runs as each store group footer is laid out. It fills the 13 current and 13 Z-prefixed
    ''' customer-count boxes for the store saved by the header, then runs the caption routine and
    ''' the ratio routines in a fixed order.
    ''' </summary>
    Private Sub GrpFootTENPO_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles GrpFootTENPO.Format
        Dim dr As DataRow
        Dim objKey(0) As Object
        Dim num As Integer

        ' Every box is reset first, so a store with no row in gdtbTenpoTotal prints zeros rather
        ' than the counts the shared controls kept from the previous store.
        Me.txtTKYAKU01.Text = "0"
        Me.txtTKYAKU02.Text = "0"
        Me.txtTKYAKU03.Text = "0"
        Me.txtTKYAKU04.Text = "0"
        Me.txtTKYAKU05.Text = "0"
        Me.txtTKYAKU06.Text = "0"
        Me.txtTKYAKU07.Text = "0"
        Me.txtTKYAKU08.Text = "0"
        Me.txtTKYAKU09.Text = "0"
        Me.txtTKYAKU10.Text = "0"
        Me.txtTKYAKU11.Text = "0"
        Me.txtTKYAKU12.Text = "0"
        Me.txtTKYAKU13.Text = "0"
        Me.txtTZKYAKU01.Text = "0"
        Me.txtTZKYAKU02.Text = "0"
        Me.txtTZKYAKU03.Text = "0"
        Me.txtTZKYAKU04.Text = "0"
        Me.txtTZKYAKU05.Text = "0"
        Me.txtTZKYAKU06.Text = "0"
        Me.txtTZKYAKU07.Text = "0"
        Me.txtTZKYAKU08.Text = "0"
        Me.txtTZKYAKU09.Text = "0"
        Me.txtTZKYAKU10.Text = "0"
        Me.txtTZKYAKU11.Text = "0"
        Me.txtTZKYAKU12.Text = "0"
        Me.txtTZKYAKU13.Text = "0"

        '店舗の客数を求める
        ' The footer is formatted after FetchData has read the next store's first record, so the
        ' store code is the one kept when this group's header was formatted.
        num = mintTENPO_CD
        objKey(0) = num
        ' Rows.Find with a one-element key needs gdtbTenpoTotal to have a single-column primary
        ' key whose type matches the Integer store code.
        dr = gdtbTenpoTotal.Rows.Find(objKey)
        ' When no row matches, the zeros set above stay. Otherwise all 26 K_KYAKU and K_ZKYAKU
        ' columns must hold non-null numbers, because CInt throws on DBNull.
        If dr Is Nothing Then
        Else
            ' The "#,##0" format adds thousands grouping and drops decimals, so 12345 prints as
            ' "12,345".
            Me.txtTKYAKU01.Text = Format(CInt(dr("K_KYAKU_01")), "#,##0")
            Me.txtTKYAKU02.Text = Format(CInt(dr("K_KYAKU_02")), "#,##0")
            Me.txtTKYAKU03.Text = Format(CInt(dr("K_KYAKU_03")), "#,##0")
            Me.txtTKYAKU04.Text = Format(CInt(dr("K_KYAKU_04")), "#,##0")
            Me.txtTKYAKU05.Text = Format(CInt(dr("K_KYAKU_05")), "#,##0")
            Me.txtTKYAKU06.Text = Format(CInt(dr("K_KYAKU_06")), "#,##0")
            Me.txtTKYAKU07.Text = Format(CInt(dr("K_KYAKU_07")), "#,##0")
            Me.txtTKYAKU08.Text = Format(CInt(dr("K_KYAKU_08")), "#,##0")
            Me.txtTKYAKU09.Text = Format(CInt(dr("K_KYAKU_09")), "#,##0")
            Me.txtTKYAKU10.Text = Format(CInt(dr("K_KYAKU_10")), "#,##0")
            Me.txtTKYAKU11.Text = Format(CInt(dr("K_KYAKU_11")), "#,##0")
            Me.txtTKYAKU12.Text = Format(CInt(dr("K_KYAKU_12")), "#,##0")
            Me.txtTKYAKU13.Text = Format(CInt(dr("K_KYAKU_13")), "#,##0")
            Me.txtTZKYAKU01.Text = Format(CInt(dr("K_ZKYAKU_01")), "#,##0")
            Me.txtTZKYAKU02.Text = Format(CInt(dr("K_ZKYAKU_02")), "#,##0")
            Me.txtTZKYAKU03.Text = Format(CInt(dr("K_ZKYAKU_03")), "#,##0")
            Me.txtTZKYAKU04.Text = Format(CInt(dr("K_ZKYAKU_04")), "#,##0")
            Me.txtTZKYAKU05.Text = Format(CInt(dr("K_ZKYAKU_05")), "#,##0")
            Me.txtTZKYAKU06.Text = Format(CInt(dr("K_ZKYAKU_06")), "#,##0")
            Me.txtTZKYAKU07.Text = Format(CInt(dr("K_ZKYAKU_07")), "#,##0")
            Me.txtTZKYAKU08.Text = Format(CInt(dr("K_ZKYAKU_08")), "#,##0")
            Me.txtTZKYAKU09.Text = Format(CInt(dr("K_ZKYAKU_09")), "#,##0")
            Me.txtTZKYAKU10.Text = Format(CInt(dr("K_ZKYAKU_10")), "#,##0")
            Me.txtTZKYAKU11.Text = Format(CInt(dr("K_ZKYAKU_11")), "#,##0")
            Me.txtTZKYAKU12.Text = Format(CInt(dr("K_ZKYAKU_12")), "#,##0")
            Me.txtTZKYAKU13.Text = Format(CInt(dr("K_ZKYAKU_13")), "#,##0")
        End If


        '合計アイテムを印字する
        Sub店合計アイテム名称()

        '売上金額の割合
        Sub店舗売上昨年対比()

        '仕入金額の割合
        Sub店舗仕入昨年対比()

        '客数の割合
        Sub店舗客数昨年対比()

        '売上粗利額の割合
        Sub店舗粗利昨年対比()


    End Sub
#End Region

#Region " 店合計アイテム名称 "
    ''' <summary>
    ''' Fills the footer's caption column. The department name comes from header entry 3, and
    ''' fourteen item names come from entry 1, each with " : " appended.
    ''' </summary>
    Private Sub Sub店合計アイテム名称()

        Me.txtTBumonNm.Text = gudt帳票ヘッダー項目Data(3).mstrHeaderNm2
        Me.txtTH01.Text = gudt帳票ヘッダー項目Data(1).mstrHeaderNm1 & " : "
        Me.txtTH02.Text = gudt帳票ヘッダー項目Data(1).mstrHeaderNm2 & " : "
        Me.txtTH03.Text = gudt帳票ヘッダー項目Data(1).mstrHeaderNm3 & " : "
        Me.txtTH04.Text = gudt帳票ヘッダー項目Data(1).mstrHeaderNm4 & " : "
        Me.txtTH05.Text = gudt帳票ヘッダー項目Data(1).mstrHeaderNm5 & " : "
        Me.txtTH06.Text = gudt帳票ヘッダー項目Data(1).mstrHeaderNm6 & " : "
        Me.txtTH07.Text = gudt帳票ヘッダー項目Data(1).mstrHeaderNm7 & " : "
        Me.txtTH08.Text = gudt帳票ヘッダー項目Data(1).mstrHeaderNm8 & " : "
        Me.txtTH09.Text = gudt帳票ヘッダー項目Data(1).mstrHeaderNm9 & " : "
        Me.txtTH10.Text = gudt帳票ヘッダー項目Data(1).mstrHeaderNm10 & " : "
        Me.txtTH11.Text = gudt帳票ヘッダー項目Data(1).mstrHeaderNm11 & " : "
        Me.txtTH12.Text = gudt帳票ヘッダー項目Data(1).mstrHeaderNm12 & " : "
        Me.txtTH13.Text = gudt帳票ヘッダー項目Data(1).mstrHeaderNm13 & " : "
        Me.txtTH14.Text = gudt帳票ヘッダー項目Data(1).mstrHeaderNm14 & " : "

    End Sub
#End Region

#Region " 売上金額昨年対比 "
    ''' <summary>
    ''' Applies the same rule as Sub粗利昨年対比 to the footer's txtTURKEI and txtTZURKEI pairs for
    ''' thirteen columns. A zero on either side prints a blank; otherwise the quotient prints as a
    ''' two-decimal percentage, so 900 over 1000 prints "90.00%".
    ''' </summary>
    Private Sub Sub店舗売上昨年対比()

        ' Only zero is screened out. A negative value on either side passes the test and gives a
        ' negative percentage, so -50 over 200 prints "-25.00%".
        If CInt(Me.txtTURKEI01.Text) = 0 Or CInt(Me.txtTZURKEI01.Text) = 0 Then
            txtTURKEIHI01.Text = ""
        Else
            txtTURKEIHI01.Text = Format(CInt(Me.txtTURKEI01.Text) / CInt(txtTZURKEI01.Text), "#,##0.00%")
        End If

        If CInt(Me.txtTURKEI02.Text) = 0 Or CInt(Me.txtTZURKEI02.Text) = 0 Then
            txtTURKEIHI02.Text = ""
        Else
            txtTURKEIHI02.Text = Format(CInt(Me.txtTURKEI02.Text) / CInt(txtTZURKEI02.Text), "#,##0.00%")
        End If

        If CInt(Me.txtTURKEI03.Text) = 0 Or CInt(Me.txtTZURKEI03.Text) = 0 Then
            txtTURKEIHI03.Text = ""
        Else
            txtTURKEIHI03.Text = Format(CInt(Me.txtTURKEI03.Text) / CInt(txtTZURKEI03.Text), "#,##0.00%")
        End If

        If CInt(Me.txtTURKEI04.Text) = 0 Or CInt(Me.txtTZURKEI04.Text) = 0 Then
            txtTURKEIHI04.Text = ""
        Else
            txtTURKEIHI04.Text = Format(CInt(Me.txtTURKEI04.Text) / CInt(txtTZURKEI04.Text), "#,##0.00%")
        End If

        If CInt(Me.txtTURKEI05.Text) = 0 Or CInt(Me.txtTZURKEI05.Text) = 0 Then
            txtTURKEIHI05.Text = ""
        Else
            txtTURKEIHI05.Text = Format(CInt(Me.txtTURKEI05.Text) / CInt(txtTZURKEI05.Text), "#,##0.00%")
        End If

        If CInt(Me.txtTURKEI06.Text) = 0 Or CInt(Me.txtTZURKEI06.Text) = 0 Then
            txtTURKEIHI06.Text = ""
        Else
            txtTURKEIHI06.Text = Format(CInt(Me.txtTURKEI06.Text) / CInt(txtTZURKEI06.Text), "#,##0.00%")
        End If

        If CInt(Me.txtTURKEI07.Text) = 0 Or CInt(Me.txtTZURKEI07.Text) = 0 Then
            txtTURKEIHI07.Text = ""
        Else
            txtTURKEIHI07.Text = Format(CInt(Me.txtTURKEI07.Text) / CInt(txtTZURKEI07.Text), "#,##0.00%")
        End If

        If CInt(Me.txtTURKEI08.Text) = 0 Or CInt(Me.txtTZURKEI08.Text) = 0 Then
            txtTURKEIHI08.Text = ""
        Else
            txtTURKEIHI08.Text = Format(CInt(Me.txtTURKEI08.Text) / CInt(txtTZURKEI08.Text), "#,##0.00%")
        End If

        If CInt(Me.txtTURKEI09.Text) = 0 Or CInt(Me.txtTZURKEI09.Text) = 0 Then
            txtTURKEIHI09.Text = ""
        Else
            txtTURKEIHI09.Text = Format(CInt(Me.txtTURKEI09.Text) / CInt(txtTZURKEI09.Text), "#,##0.00%")
        End If

        If CInt(Me.txtTURKEI10.Text) = 0 Or CInt(Me.txtTZURKEI10.Text) = 0 Then
            txtTURKEIHI10.Text = ""
        Else
            txtTURKEIHI10.Text = Format(CInt(Me.txtTURKEI10.Text) / CInt(txtTZURKEI10.Text), "#,##0.00%")
        End If

        If CInt(Me.txtTURKEI11.Text) = 0 Or CInt(Me.txtTZURKEI11.Text) = 0 Then
            txtTURKEIHI11.Text = ""
        Else
            txtTURKEIHI11.Text = Format(CInt(Me.txtTURKEI11.Text) / CInt(txtTZURKEI11.Text), "#,##0.00%")
        End If

        If CInt(Me.txtTURKEI12.Text) = 0 Or CInt(Me.txtTZURKEI12.Text) = 0 Then
            txtTURKEIHI12.Text = ""
        Else
            txtTURKEIHI12.Text = Format(CInt(Me.txtTURKEI12.Text) / CInt(txtTZURKEI12.Text), "#,##0.00%")
        End If

        If CInt(Me.txtTURKEI13.Text) = 0 Or CInt(Me.txtTZURKEI13.Text) = 0 Then
            txtTURKEIHI13.Text = ""
        Else
            txtTURKEIHI13.Text = Format(CInt(Me.txtTURKEI13.Text) / CInt(txtTZURKEI13.Text), "#,##0.00%")
        End If

    End Sub
#End Region
End Class
