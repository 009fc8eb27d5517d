' Computes, for three groups of thirteen paired report text boxes (twelve columns marked by month
' plus a total column), the ratio of each value box to its paired comparison box and writes it as
' a percentage into a third box. Each of the three methods handles one group on its own and reads
' only the displayed Text of the controls. Their figures are therefore right only once both boxes
' of every pair hold their values. No state is shared beyond the controls, so the three methods
' may run in any order relative to one another.
Partial Public Class RptMT2701_Out
    Inherits DataDynamics.ActiveReports.ActiveReport

#Region "プライベート関数"

    ''' ------------------------------------------------------------------------------------
    ''' <summary>
    '''     店舗仕入昨年対比</summary>
    ''' ------------------------------------------------------------------------------------
    Private Sub Sub店舗仕入昨年対比()
        '一月
        If CInt(txtTSDKEI01.Text) = 0 Or CInt(txtTSZDKEI01.Text) = 0 Then
            ' A zero on either side leaves the ratio box blank. A zero comparison value would
            ' otherwise divide to Infinity or NaN, and a zero value is shown blank rather than as
            ' 0.00%. Because Or does not short-circuit, both CInt calls always run, so empty or
            ' non-numeric text in either box throws InvalidCastException before the test is
            ' decided.
            txtTSDKEIHI01.Text = ""
        Else
            ' In Visual Basic, Integer / Integer yields a Double, so no fraction is lost. The % in
            ' the format multiplies by 100 and rounds to two places. For example, 1200 / 1000 =
            ' 1.2 gives "120.00%", and 12345 / 100 = 123.45 gives "12,345.00%".
            txtTSDKEIHI01.Text = Format(CInt(txtTSDKEI01.Text) / CInt(txtTSZDKEI01.Text), "#,##0.00%")
        End If
        '二月
        If CInt(txtTSDKEI02.Text) = 0 Or CInt(txtTSZDKEI02.Text) = 0 Then
            ' Assigning the empty string replaces whatever text the box already held, so an
            ' earlier ratio never survives a zero.
            txtTSDKEIHI02.Text = ""
        Else
            ' Only exact zeros are blanked, so a negative value on one side gives a negative
            ' percentage; -300 / 1000 shows "-30.00%".
            txtTSDKEIHI02.Text = Format(CInt(txtTSDKEI02.Text) / CInt(txtTSZDKEI02.Text), "#,##0.00%")
        End If
        '三月
        If CInt(txtTSDKEI03.Text) = 0 Or CInt(txtTSZDKEI03.Text) = 0 Then
            txtTSDKEIHI03.Text = ""
        Else
            txtTSDKEIHI03.Text = Format(CInt(txtTSDKEI03.Text) / CInt(txtTSZDKEI03.Text), "#,##0.00%")
        End If
        '四月
        If CInt(txtTSDKEI04.Text) = 0 Or CInt(txtTSZDKEI04.Text) = 0 Then
            txtTSDKEIHI04.Text = ""
        Else
            ' CInt first rounds fractional text to the nearest integer, with halves going to even,
            ' so "2.5" is read as 2 and "3.5" as 4.
            txtTSDKEIHI04.Text = Format(CInt(txtTSDKEI04.Text) / CInt(txtTSZDKEI04.Text), "#,##0.00%")
        End If
        '五月
        If CInt(txtTSDKEI05.Text) = 0 Or CInt(txtTSZDKEI05.Text) = 0 Then
            txtTSDKEIHI05.Text = ""
        Else
            ' Text beyond the Int32 range, such as "3000000000", makes CInt throw
            ' OverflowException and stops the rest of this method.
            txtTSDKEIHI05.Text = Format(CInt(txtTSDKEI05.Text) / CInt(txtTSZDKEI05.Text), "#,##0.00%")
        End If
        '六月
        If CInt(txtTSDKEI06.Text) = 0 Or CInt(txtTSZDKEI06.Text) = 0 Then
            txtTSDKEIHI06.Text = ""
        Else
            txtTSDKEIHI06.Text = Format(CInt(txtTSDKEI06.Text) / CInt(txtTSZDKEI06.Text), "#,##0.00%")
        End If
        '七月
        If CInt(txtTSDKEI07.Text) = 0 Or CInt(txtTSZDKEI07.Text) = 0 Then
            txtTSDKEIHI07.Text = ""
        Else
            txtTSDKEIHI07.Text = Format(CInt(txtTSDKEI07.Text) / CInt(txtTSZDKEI07.Text), "#,##0.00%")
        End If
        '八月
        If CInt(txtTSDKEI08.Text) = 0 Or CInt(txtTSZDKEI08.Text) = 0 Then
            txtTSDKEIHI08.Text = ""
        Else
            ' The group and decimal separators in the output follow the current culture's number
            ' format.
            txtTSDKEIHI08.Text = Format(CInt(txtTSDKEI08.Text) / CInt(txtTSZDKEI08.Text), "#,##0.00%")
        End If
        '九月
        If CInt(txtTSDKEI09.Text) = 0 Or CInt(txtTSZDKEI09.Text) = 0 Then
            txtTSDKEIHI09.Text = ""
        Else
            txtTSDKEIHI09.Text = Format(CInt(txtTSDKEI09.Text) / CInt(txtTSZDKEI09.Text), "#,##0.00%")
        End If
        '十月
        If CInt(txtTSDKEI10.Text) = 0 Or CInt(txtTSZDKEI10.Text) = 0 Then
            txtTSDKEIHI10.Text = ""
        Else
            txtTSDKEIHI10.Text = Format(CInt(txtTSDKEI10.Text) / CInt(txtTSZDKEI10.Text), "#,##0.00%")
        End If
        '十一月
        If CInt(txtTSDKEI11.Text) = 0 Or CInt(txtTSZDKEI11.Text) = 0 Then
            txtTSDKEIHI11.Text = ""
        Else
            txtTSDKEIHI11.Text = Format(CInt(txtTSDKEI11.Text) / CInt(txtTSZDKEI11.Text), "#,##0.00%")
        End If
        '十二月
        If CInt(txtTSDKEI12.Text) = 0 Or CInt(txtTSZDKEI12.Text) = 0 Then
            txtTSDKEIHI12.Text = ""
        Else
            txtTSDKEIHI12.Text = Format(CInt(txtTSDKEI12.Text) / CInt(txtTSZDKEI12.Text), "#,##0.00%")
        End If
        '合計
        If CInt(txtTSDKEI13.Text) = 0 Or CInt(txtTSZDKEI13.Text) = 0 Then
            ' Only the two total boxes are tested here, so the total column can show a ratio even
            ' when some monthly ratios above are blank.
            txtTSDKEIHI13.Text = ""
        Else
            ' This is the ratio of the totals, not an average of the monthly ratios. If the total
            ' boxes hold the monthly sums, months of 100/50 and 100/200 give 200 / 250, shown as
            ' "80.00%", whereas their monthly ratios of 200% and 50% would average 125%.
            txtTSDKEIHI13.Text = Format(CInt(txtTSDKEI13.Text) / CInt(txtTSZDKEI13.Text), "#,##0.00%")
        End If
    End Sub

    ''' ------------------------------------------------------------------------------------
    ''' <summary>
    '''     店舗客数昨年対比</summary>
    ''' ------------------------------------------------------------------------------------
    Private Sub Sub店舗客数昨年対比()
        '一月
        If CInt(txtTKYAKU01.Text) = 0 Or CInt(txtTZKYAKU01.Text) = 0 Then
            ' The blanking rule and CInt conversion work as in the first group: a zero in either
            ' box of this pair leaves the ratio empty, and unconvertible text throws.
            txtTKYAKUHI01.Text = ""
        Else
            ' For example, 450 in the value box and 500 in the comparison box give 0.9, written as
            ' "90.00%".
            txtTKYAKUHI01.Text = Format(CInt(txtTKYAKU01.Text) / CInt(txtTZKYAKU01.Text), "#,##0.00%")
        End If
        '二月
        If CInt(txtTKYAKU02.Text) = 0 Or CInt(txtTZKYAKU02.Text) = 0 Then
            txtTKYAKUHI02.Text = ""
        Else
            txtTKYAKUHI02.Text = Format(CInt(txtTKYAKU02.Text) / CInt(txtTZKYAKU02.Text), "#,##0.00%")
        End If
        '三月
        If CInt(txtTKYAKU03.Text) = 0 Or CInt(txtTZKYAKU03.Text) = 0 Then
            txtTKYAKUHI03.Text = ""
        Else
            txtTKYAKUHI03.Text = Format(CInt(txtTKYAKU03.Text) / CInt(txtTZKYAKU03.Text), "#,##0.00%")
        End If
        '四月
        If CInt(txtTKYAKU04.Text) = 0 Or CInt(txtTZKYAKU04.Text) = 0 Then
            txtTKYAKUHI04.Text = ""
        Else
            txtTKYAKUHI04.Text = Format(CInt(txtTKYAKU04.Text) / CInt(txtTZKYAKU04.Text), "#,##0.00%")
        End If
        '五月
        If CInt(txtTKYAKU05.Text) = 0 Or CInt(txtTZKYAKU05.Text) = 0 Then
            txtTKYAKUHI05.Text = ""
        Else
            txtTKYAKUHI05.Text = Format(CInt(txtTKYAKU05.Text) / CInt(txtTZKYAKU05.Text), "#,##0.00%")
        End If
        '六月
        If CInt(txtTKYAKU06.Text) = 0 Or CInt(txtTZKYAKU06.Text) = 0 Then
            txtTKYAKUHI06.Text = ""
        Else
            txtTKYAKUHI06.Text = Format(CInt(txtTKYAKU06.Text) / CInt(txtTZKYAKU06.Text), "#,##0.00%")
        End If
        '七月
        If CInt(txtTKYAKU07.Text) = 0 Or CInt(txtTZKYAKU07.Text) = 0 Then
            txtTKYAKUHI07.Text = ""
        Else
            txtTKYAKUHI07.Text = Format(CInt(txtTKYAKU07.Text) / CInt(txtTZKYAKU07.Text), "#,##0.00%")
        End If
        '八月
        If CInt(txtTKYAKU08.Text) = 0 Or CInt(txtTZKYAKU08.Text) = 0 Then
            txtTKYAKUHI08.Text = ""
        Else
            ' A ratio above one keeps the format's group separator, so 2500 / 10 = 250 shows
            ' "25,000.00%".
            txtTKYAKUHI08.Text = Format(CInt(txtTKYAKU08.Text) / CInt(txtTZKYAKU08.Text), "#,##0.00%")
        End If
        '九月
        If CInt(txtTKYAKU09.Text) = 0 Or CInt(txtTZKYAKU09.Text) = 0 Then
            txtTKYAKUHI09.Text = ""
        Else
            txtTKYAKUHI09.Text = Format(CInt(txtTKYAKU09.Text) / CInt(txtTZKYAKU09.Text), "#,##0.00%")
        End If
        '十月
        If CInt(txtTKYAKU10.Text) = 0 Or CInt(txtTZKYAKU10.Text) = 0 Then
            txtTKYAKUHI10.Text = ""
        Else
            txtTKYAKUHI10.Text = Format(CInt(txtTKYAKU10.Text) / CInt(txtTZKYAKU10.Text), "#,##0.00%")
        End If
        '十一月
        If CInt(txtTKYAKU11.Text) = 0 Or CInt(txtTZKYAKU11.Text) = 0 Then
            txtTKYAKUHI11.Text = ""
        Else
            txtTKYAKUHI11.Text = Format(CInt(txtTKYAKU11.Text) / CInt(txtTZKYAKU11.Text), "#,##0.00%")
        End If
        '十二月
        If CInt(txtTKYAKU12.Text) = 0 Or CInt(txtTZKYAKU12.Text) = 0 Then
            txtTKYAKUHI12.Text = ""
        Else
            txtTKYAKUHI12.Text = Format(CInt(txtTKYAKU12.Text) / CInt(txtTZKYAKU12.Text), "#,##0.00%")
        End If
        '合計
        If CInt(txtTKYAKU13.Text) = 0 Or CInt(txtTZKYAKU13.Text) = 0 Then
            ' This total-column ratio is computed independently of the twelve monthly results
            ' above, exactly as in the first group.
            txtTKYAKUHI13.Text = ""
        Else
            ' The ratio of the total boxes, not an average of the monthly ratios, as in the first
            ' group.
            txtTKYAKUHI13.Text = Format(CInt(txtTKYAKU13.Text) / CInt(txtTZKYAKU13.Text), "#,##0.00%")
        End If
    End Sub

    ''' ------------------------------------------------------------------------------------
    ''' <summary>
    '''     店舗粗利昨年対比</summary>
    ''' ------------------------------------------------------------------------------------
    Private Sub Sub店舗粗利昨年対比()
        '一月
        If CInt(txtTSORI01.Text) = 0 Or CInt(txtTZSORI01.Text) = 0 Then
            ' Negative values are valid input for this group and are not blanked, so only an exact
            ' zero in either box suppresses the ratio.
            txtTSORIHI01.Text = ""
        Else
            ' A value of -200 against 400 gives -0.5, shown as "-50.00%". Both negative gives a
            ' positive ratio, so -200 / -400 shows "50.00%".
            txtTSORIHI01.Text = Format(CInt(txtTSORI01.Text) / CInt(txtTZSORI01.Text), "#,##0.00%")
        End If
        '二月
        If CInt(txtTSORI02.Text) = 0 Or CInt(txtTZSORI02.Text) = 0 Then
            txtTSORIHI02.Text = ""
        Else
            txtTSORIHI02.Text = Format(CInt(txtTSORI02.Text) / CInt(txtTZSORI02.Text), "#,##0.00%")
        End If
        '三月
        If CInt(txtTSORI03.Text) = 0 Or CInt(txtTZSORI03.Text) = 0 Then
            txtTSORIHI03.Text = ""
        Else
            txtTSORIHI03.Text = Format(CInt(txtTSORI03.Text) / CInt(txtTZSORI03.Text), "#,##0.00%")
        End If
        '四月
        If CInt(txtTSORI04.Text) = 0 Or CInt(txtTZSORI04.Text) = 0 Then
            txtTSORIHI04.Text = ""
        Else
            txtTSORIHI04.Text = Format(CInt(txtTSORI04.Text) / CInt(txtTZSORI04.Text), "#,##0.00%")
        End If
        '五月
        If CInt(txtTSORI05.Text) = 0 Or CInt(txtTZSORI05.Text) = 0 Then
            txtTSORIHI05.Text = ""
        Else
            txtTSORIHI05.Text = Format(CInt(txtTSORI05.Text) / CInt(txtTZSORI05.Text), "#,##0.00%")
        End If
        '六月
        If CInt(txtTSORI06.Text) = 0 Or CInt(txtTZSORI06.Text) = 0 Then
            txtTSORIHI06.Text = ""
        Else
            ' Each column is independent, so an exception in one pair leaves the later columns of
            ' this group with whatever text they held before.
            txtTSORIHI06.Text = Format(CInt(txtTSORI06.Text) / CInt(txtTZSORI06.Text), "#,##0.00%")
        End If
        '七月
        If CInt(txtTSORI07.Text) = 0 Or CInt(txtTZSORI07.Text) = 0 Then
            txtTSORIHI07.Text = ""
        Else
            txtTSORIHI07.Text = Format(CInt(txtTSORI07.Text) / CInt(txtTZSORI07.Text), "#,##0.00%")
        End If
        '八月
        If CInt(txtTSORI08.Text) = 0 Or CInt(txtTZSORI08.Text) = 0 Then
            txtTSORIHI08.Text = ""
        Else
            txtTSORIHI08.Text = Format(CInt(txtTSORI08.Text) / CInt(txtTZSORI08.Text), "#,##0.00%")
        End If
        '九月
        If CInt(txtTSORI09.Text) = 0 Or CInt(txtTZSORI09.Text) = 0 Then
            txtTSORIHI09.Text = ""
        Else
            txtTSORIHI09.Text = Format(CInt(txtTSORI09.Text) / CInt(txtTZSORI09.Text), "#,##0.00%")
        End If
        '十月
        If CInt(txtTSORI10.Text) = 0 Or CInt(txtTZSORI10.Text) = 0 Then
            txtTSORIHI10.Text = ""
        Else
            txtTSORIHI10.Text = Format(CInt(txtTSORI10.Text) / CInt(txtTZSORI10.Text), "#,##0.00%")
        End If
        '十一月
        If CInt(txtTSORI11.Text) = 0 Or CInt(txtTZSORI11.Text) = 0 Then
            txtTSORIHI11.Text = ""
        Else
            txtTSORIHI11.Text = Format(CInt(txtTSORI11.Text) / CInt(txtTZSORI11.Text), "#,##0.00%")
        End If
        '十二月
        If CInt(txtTSORI12.Text) = 0 Or CInt(txtTZSORI12.Text) = 0 Then
            txtTSORIHI12.Text = ""
        Else
            txtTSORIHI12.Text = Format(CInt(txtTSORI12.Text) / CInt(txtTZSORI12.Text), "#,##0.00%")
        End If
        '合計
        If CInt(txtTSORI13.Text) = 0 Or CInt(txtTZSORI13.Text) = 0 Then
            ' As in the other groups, the total ratio comes only from the two total boxes and not
            ' from the monthly columns.
            txtTSORIHI13.Text = ""
        Else
            ' Rounding to two decimals happens only at formatting: 1 / 3 is held as 0.3333… and
            ' shown as "33.33%".
            txtTSORIHI13.Text = Format(CInt(txtTSORI13.Text) / CInt(txtTZSORI13.Text), "#,##0.00%")
        End If
    End Sub

#End Region

End Class
