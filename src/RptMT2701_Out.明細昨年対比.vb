' Fills each detail row of a store and department report with ratios of current figures over their
' Z-prefixed counterparts, computed from numbers already placed in the row's text boxes. On each
' Detail format event the row gets a two-level bookmark and fourteen item labels from shared
' header data. Separate routines then fill ratio columns 01 to 13 for the URKEI, SDKEI and KYAKU
' boxes, and Sub粗利昨年対比 is called last. Every ratio reads two boxes of the same column, so those
' boxes must already hold numeric text when the event fires. Option Strict Off lets the CInt calls
' and the Double results of division mix freely with the Text strings.
Option Strict Off
Option Explicit On

Imports DataDynamics.ActiveReports
Imports DataDynamics.ActiveReports.Document

Partial Public Class RptMT2701_Out
    Inherits DataDynamics.ActiveReports.ActiveReport

    ''' <summary>
    ''' Runs once per detail record before it is rendered, so every ratio below is recomputed from
    ''' whatever the row's text boxes hold at that moment. The bookmark text joins store code and
    ''' name with department code and name, and the backslash nests the department entry under the
    ''' store entry in the report's bookmark tree. None of the shown routines reads another's
    ''' output.
    ''' </summary>
    Private Sub Detail_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles Detail.Format
        '店部門のブックマークを作成
        Detail.AddBookmark("(店舗 ： " & lblH_TENPO_CD.Text & ")" & lblH_TENPO_NM.Text & _
                           "\" & "(部門 ： " & txtBUMON.Text & ")" & txtBUMONNM.Text)

        'アイテム名称
        Subアイテム名称()

        '売上昨年対比
        Sub売上昨年対比()

        '仕入昨年対比
        Sub仕入昨年対比()

        '客数昨年対比
        Sub客数昨年対比()

        '粗利昨年対比
        Sub粗利昨年対比()
    End Sub

    '2005/08/09 項目別にアイテム名を格納    -------------------------↓
    Private Sub Subアイテム名称()
        ' Every row takes its labels from the first entry of gudt帳票ヘッダー項目Data, and that
        ' entry must exist.

        txtH01.Text = gudt帳票ヘッダー項目Data(1).mstrHeaderNm1 & " : "
        ' Each label is the header name followed by " : ", so an empty name still prints a bare
        ' separator; txtH01 to txtH14 map one to one onto mstrHeaderNm1 to mstrHeaderNm14.
        txtH02.Text = gudt帳票ヘッダー項目Data(1).mstrHeaderNm2 & " : "
        txtH03.Text = gudt帳票ヘッダー項目Data(1).mstrHeaderNm3 & " : "
        txtH04.Text = gudt帳票ヘッダー項目Data(1).mstrHeaderNm4 & " : "
        txtH05.Text = gudt帳票ヘッダー項目Data(1).mstrHeaderNm5 & " : "
        txtH06.Text = gudt帳票ヘッダー項目Data(1).mstrHeaderNm6 & " : "
        txtH07.Text = gudt帳票ヘッダー項目Data(1).mstrHeaderNm7 & " : "
        txtH08.Text = gudt帳票ヘッダー項目Data(1).mstrHeaderNm8 & " : "
        txtH09.Text = gudt帳票ヘッダー項目Data(1).mstrHeaderNm9 & " : "
        txtH10.Text = gudt帳票ヘッダー項目Data(1).mstrHeaderNm10 & " : "
        txtH11.Text = gudt帳票ヘッダー項目Data(1).mstrHeaderNm11 & " : "
        txtH12.Text = gudt帳票ヘッダー項目Data(1).mstrHeaderNm12 & " : "
        txtH13.Text = gudt帳票ヘッダー項目Data(1).mstrHeaderNm13 & " : "
        txtH14.Text = gudt帳票ヘッダー項目Data(1).mstrHeaderNm14 & " : "

    End Sub
    '2005/08/09 項目別にアイテム名を格納    -------------------------↑

    '売上昨年対比
    Private Sub Sub売上昨年対比()

        ' Or does not short-circuit, so both boxes are converted even when the first is zero. Each
        ' box must hold text CInt accepts: an empty or non-numeric string raises an exception, and
        ' a value beyond Int32 overflows. CInt also rounds fractions to the nearest even integer,
        ' so "0.5" becomes 0 and leaves the ratio blank.
        If CInt(txtURKEI01.Text) = 0 Or CInt(txtZURKEI01.Text) = 0 Then
            ' A zero on either side blanks the ratio; with Double division a zero divisor would
            ' otherwise yield Infinity or NaN rather than an exception, and a zero numerator shows
            ' blank rather than 0.00%.
            txtURKEIHI01.Text = ""
        Else
            ' Integer / Integer yields a Double, and the % in the format multiplies by 100: 1,200
            ' over 1,000 gives 1.2, printed as 120.00%, while 25,000 over 1,000 prints as
            ' 2,500.00%. Negative values pass the zero test, so -300 over 1,000 prints -30.00%.
            txtURKEIHI01.Text = Format(CInt(txtURKEI01.Text) / CInt(txtZURKEI01.Text), "#,##0.00%")
        End If

        ' Each column pairs txtURKEI with txtZURKEI of the same number and writes only that
        ' number's txtURKEIHI box.
        If CInt(txtURKEI02.Text) = 0 Or CInt(txtZURKEI02.Text) = 0 Then
            txtURKEIHI02.Text = ""
        Else
            txtURKEIHI02.Text = Format(CInt(txtURKEI02.Text) / CInt(txtZURKEI02.Text), "#,##0.00%")
        End If

        '2005/08/11 1年21週目からの出力   ----------------------↓
        If CInt(txtURKEI03.Text) = 0 Or CInt(txtZURKEI03.Text) = 0 Then
            txtURKEIHI03.Text = ""
        Else
            ' From column 03 on the pattern is unchanged, so adding or removing a column means
            ' editing one If block and its three boxes in each ratio routine.
            txtURKEIHI03.Text = Format(CInt(txtURKEI03.Text) / CInt(txtZURKEI03.Text), "#,##0.00%")
        End If

        If CInt(txtURKEI04.Text) = 0 Or CInt(txtZURKEI04.Text) = 0 Then
            txtURKEIHI04.Text = ""
        Else
            txtURKEIHI04.Text = Format(CInt(txtURKEI04.Text) / CInt(txtZURKEI04.Text), "#,##0.00%")
        End If

        If CInt(txtURKEI05.Text) = 0 Or CInt(txtZURKEI05.Text) = 0 Then
            txtURKEIHI05.Text = ""
        Else
            txtURKEIHI05.Text = Format(CInt(txtURKEI05.Text) / CInt(txtZURKEI05.Text), "#,##0.00%")
        End If

        If CInt(txtURKEI06.Text) = 0 Or CInt(txtZURKEI06.Text) = 0 Then
            txtURKEIHI06.Text = ""
        Else
            txtURKEIHI06.Text = Format(CInt(txtURKEI06.Text) / CInt(txtZURKEI06.Text), "#,##0.00%")
        End If

        If CInt(txtURKEI07.Text) = 0 Or CInt(txtZURKEI07.Text) = 0 Then
            txtURKEIHI07.Text = ""
        Else
            txtURKEIHI07.Text = Format(CInt(txtURKEI07.Text) / CInt(txtZURKEI07.Text), "#,##0.00%")
        End If

        If CInt(txtURKEI08.Text) = 0 Or CInt(txtZURKEI08.Text) = 0 Then
            txtURKEIHI08.Text = ""
        Else
            txtURKEIHI08.Text = Format(CInt(txtURKEI08.Text) / CInt(txtZURKEI08.Text), "#,##0.00%")
        End If

        If CInt(txtURKEI09.Text) = 0 Or CInt(txtZURKEI09.Text) = 0 Then
            txtURKEIHI09.Text = ""
        Else
            txtURKEIHI09.Text = Format(CInt(txtURKEI09.Text) / CInt(txtZURKEI09.Text), "#,##0.00%")
        End If

        If CInt(txtURKEI10.Text) = 0 Or CInt(txtZURKEI10.Text) = 0 Then
            txtURKEIHI10.Text = ""
        Else
            txtURKEIHI10.Text = Format(CInt(txtURKEI10.Text) / CInt(txtZURKEI10.Text), "#,##0.00%")
        End If

        If CInt(txtURKEI11.Text) = 0 Or CInt(txtZURKEI11.Text) = 0 Then
            txtURKEIHI11.Text = ""
        Else
            txtURKEIHI11.Text = Format(CInt(txtURKEI11.Text) / CInt(txtZURKEI11.Text), "#,##0.00%")
        End If

        If CInt(txtURKEI12.Text) = 0 Or CInt(txtZURKEI12.Text) = 0 Then
            txtURKEIHI12.Text = ""
        Else
            txtURKEIHI12.Text = Format(CInt(txtURKEI12.Text) / CInt(txtZURKEI12.Text), "#,##0.00%")
        End If

        If CInt(txtURKEI13.Text) = 0 Or CInt(txtZURKEI13.Text) = 0 Then
            txtURKEIHI13.Text = ""
        Else
            txtURKEIHI13.Text = Format(CInt(txtURKEI13.Text) / CInt(txtZURKEI13.Text), "#,##0.00%")
        End If
        '2005/08/11 1年21週目からの出力   ----------------------↑
    End Sub

    '仕入昨年対比
    Private Sub Sub仕入昨年対比()

        ' The SDKEI ratios follow the same rule: txtSDKEI is divided by txtSZDKEI of the same
        ' column, and either being zero leaves txtSDKEIHI blank.
        If CInt(txtSDKEI01.Text) = 0 Or CInt(txtSZDKEI01.Text) = 0 Then
            txtSDKEIHI01.Text = ""
        Else
            ' Example: 900 over 1,200 gives 0.75, shown as 75.00%. Values are rounded by CInt
            ' before dividing, so "899.5" and "900.5" both count as 900.
            txtSDKEIHI01.Text = Format(CInt(txtSDKEI01.Text) / CInt(txtSZDKEI01.Text), "#,##0.00%")
        End If

        If CInt(txtSDKEI02.Text) = 0 Or CInt(txtSZDKEI02.Text) = 0 Then
            txtSDKEIHI02.Text = ""
        Else
            txtSDKEIHI02.Text = Format(CInt(txtSDKEI02.Text) / CInt(txtSZDKEI02.Text), "#,##0.00%")
        End If

        '2005/08/11 1年21週目からの出力   ----------------------↓
        If CInt(txtSDKEI03.Text) = 0 Or CInt(txtSZDKEI03.Text) = 0 Then
            txtSDKEIHI03.Text = ""
        Else
            txtSDKEIHI03.Text = Format(CInt(txtSDKEI03.Text) / CInt(txtSZDKEI03.Text), "#,##0.00%")
        End If

        If CInt(txtSDKEI04.Text) = 0 Or CInt(txtSZDKEI04.Text) = 0 Then
            txtSDKEIHI04.Text = ""
        Else
            txtSDKEIHI04.Text = Format(CInt(txtSDKEI04.Text) / CInt(txtSZDKEI04.Text), "#,##0.00%")
        End If

        If CInt(txtSDKEI05.Text) = 0 Or CInt(txtSZDKEI05.Text) = 0 Then
            txtSDKEIHI05.Text = ""
        Else
            txtSDKEIHI05.Text = Format(CInt(txtSDKEI05.Text) / CInt(txtSZDKEI05.Text), "#,##0.00%")
        End If

        If CInt(txtSDKEI06.Text) = 0 Or CInt(txtSZDKEI06.Text) = 0 Then
            txtSDKEIHI06.Text = ""
        Else
            txtSDKEIHI06.Text = Format(CInt(txtSDKEI06.Text) / CInt(txtSZDKEI06.Text), "#,##0.00%")
        End If

        If CInt(txtSDKEI07.Text) = 0 Or CInt(txtSZDKEI07.Text) = 0 Then
            txtSDKEIHI07.Text = ""
        Else
            txtSDKEIHI07.Text = Format(CInt(txtSDKEI07.Text) / CInt(txtSZDKEI07.Text), "#,##0.00%")
        End If

        If CInt(txtSDKEI08.Text) = 0 Or CInt(txtSZDKEI08.Text) = 0 Then
            txtSDKEIHI08.Text = ""
        Else
            txtSDKEIHI08.Text = Format(CInt(txtSDKEI08.Text) / CInt(txtSZDKEI08.Text), "#,##0.00%")
        End If

        If CInt(txtSDKEI09.Text) = 0 Or CInt(txtSZDKEI09.Text) = 0 Then
            txtSDKEIHI09.Text = ""
        Else
            txtSDKEIHI09.Text = Format(CInt(txtSDKEI09.Text) / CInt(txtSZDKEI09.Text), "#,##0.00%")
        End If

        If CInt(txtSDKEI10.Text) = 0 Or CInt(txtSZDKEI10.Text) = 0 Then
            txtSDKEIHI10.Text = ""
        Else
            txtSDKEIHI10.Text = Format(CInt(txtSDKEI10.Text) / CInt(txtSZDKEI10.Text), "#,##0.00%")
        End If

        If CInt(txtSDKEI11.Text) = 0 Or CInt(txtSZDKEI11.Text) = 0 Then
            txtSDKEIHI11.Text = ""
        Else
            txtSDKEIHI11.Text = Format(CInt(txtSDKEI11.Text) / CInt(txtSZDKEI11.Text), "#,##0.00%")
        End If

        If CInt(txtSDKEI12.Text) = 0 Or CInt(txtSZDKEI12.Text) = 0 Then
            txtSDKEIHI12.Text = ""
        Else
            txtSDKEIHI12.Text = Format(CInt(txtSDKEI12.Text) / CInt(txtSZDKEI12.Text), "#,##0.00%")
        End If

        If CInt(txtSDKEI13.Text) = 0 Or CInt(txtSZDKEI13.Text) = 0 Then
            txtSDKEIHI13.Text = ""
        Else
            ' Each column is written in turn, so one failing conversion stops the routine there
            ' and leaves the later columns and the later routines unfilled for this row.
            txtSDKEIHI13.Text = Format(CInt(txtSDKEI13.Text) / CInt(txtSZDKEI13.Text), "#,##0.00%")
        End If
        '2005/08/11 1年21週目からの出力   ----------------------↑
    End Sub

    '客数昨年対比
    Private Sub Sub客数昨年対比()

        ' The KYAKU ratios follow the same rule: txtKYAKU is divided by txtZKYAKU per column, and
        ' the result is blank when either box converts to zero.
        If CInt(txtKYAKU01.Text) = 0 Or CInt(txtZKYAKU01.Text) = 0 Then
            txtKYAKUHI01.Text = ""
        Else
            ' Example: 480 against 400 gives 1.2, shown as 120.00%. The two-decimal format keeps
            ' small changes visible, so 401 against 400 shows 100.25%.
            txtKYAKUHI01.Text = Format(CInt(txtKYAKU01.Text) / CInt(txtZKYAKU01.Text), "#,##0.00%")
        End If

        If CInt(txtKYAKU02.Text) = 0 Or CInt(txtZKYAKU02.Text) = 0 Then
            txtKYAKUHI02.Text = ""
        Else
            txtKYAKUHI02.Text = Format(CInt(txtKYAKU02.Text) / CInt(txtZKYAKU02.Text), "#,##0.00%")
        End If

        '2005/08/11 1年21週目からの出力   ---------------------------------------↓
        If CInt(txtKYAKU03.Text) = 0 Or CInt(txtZKYAKU03.Text) = 0 Then
            txtKYAKUHI03.Text = ""
        Else
            txtKYAKUHI03.Text = Format(CInt(txtKYAKU03.Text) / CInt(txtZKYAKU03.Text), "#,##0.00%")
        End If

        If CInt(txtKYAKU04.Text) = 0 Or CInt(txtZKYAKU04.Text) = 0 Then
            txtKYAKUHI04.Text = ""
        Else
            txtKYAKUHI04.Text = Format(CInt(txtKYAKU04.Text) / CInt(txtZKYAKU04.Text), "#,##0.00%")
        End If

        If CInt(txtKYAKU05.Text) = 0 Or CInt(txtZKYAKU05.Text) = 0 Then
            txtKYAKUHI05.Text = ""
        Else
            txtKYAKUHI05.Text = Format(CInt(txtKYAKU05.Text) / CInt(txtZKYAKU05.Text), "#,##0.00%")
        End If

        If CInt(txtKYAKU06.Text) = 0 Or CInt(txtZKYAKU06.Text) = 0 Then
            txtKYAKUHI06.Text = ""
        Else
            txtKYAKUHI06.Text = Format(CInt(txtKYAKU06.Text) / CInt(txtZKYAKU06.Text), "#,##0.00%")
        End If

        If CInt(txtKYAKU07.Text) = 0 Or CInt(txtZKYAKU07.Text) = 0 Then
            txtKYAKUHI07.Text = ""
        Else
            txtKYAKUHI07.Text = Format(CInt(txtKYAKU07.Text) / CInt(txtZKYAKU07.Text), "#,##0.00%")
        End If

        If CInt(txtKYAKU08.Text) = 0 Or CInt(txtZKYAKU08.Text) = 0 Then
            txtKYAKUHI08.Text = ""
        Else
            txtKYAKUHI08.Text = Format(CInt(txtKYAKU08.Text) / CInt(txtZKYAKU08.Text), "#,##0.00%")
        End If

        If CInt(txtKYAKU09.Text) = 0 Or CInt(txtZKYAKU09.Text) = 0 Then
            txtKYAKUHI09.Text = ""
        Else
            txtKYAKUHI09.Text = Format(CInt(txtKYAKU09.Text) / CInt(txtZKYAKU09.Text), "#,##0.00%")
        End If

        If CInt(txtKYAKU10.Text) = 0 Or CInt(txtZKYAKU10.Text) = 0 Then
            txtKYAKUHI10.Text = ""
        Else
            txtKYAKUHI10.Text = Format(CInt(txtKYAKU10.Text) / CInt(txtZKYAKU10.Text), "#,##0.00%")
        End If

        If CInt(txtKYAKU11.Text) = 0 Or CInt(txtZKYAKU11.Text) = 0 Then
            txtKYAKUHI11.Text = ""
        Else
            txtKYAKUHI11.Text = Format(CInt(txtKYAKU11.Text) / CInt(txtZKYAKU11.Text), "#,##0.00%")
        End If

        If CInt(txtKYAKU12.Text) = 0 Or CInt(txtZKYAKU12.Text) = 0 Then
            txtKYAKUHI12.Text = ""
        Else
            txtKYAKUHI12.Text = Format(CInt(txtKYAKU12.Text) / CInt(txtZKYAKU12.Text), "#,##0.00%")
        End If

        If CInt(txtKYAKU13.Text) = 0 Or CInt(txtZKYAKU13.Text) = 0 Then
            txtKYAKUHI13.Text = ""
        Else
            ' Column 13 completes this routine; Detail_Format then moves on to Sub粗利昨年対比.
            txtKYAKUHI13.Text = Format(CInt(txtKYAKU13.Text) / CInt(txtZKYAKU13.Text), "#,##0.00%")
        End If
        '2005/08/11 1年21週目からの出力   ---------------------------------------↑
    End Sub

End Class
