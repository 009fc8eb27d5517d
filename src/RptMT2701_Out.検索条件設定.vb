' Shows up to ten search-condition lines in the report's header labels, one line per row of a
' DataTable. Each row supplies a caption (NAME), a start value (FROM) and, when TOFLAG is 1, an
' end value (TO) shown after a separate connecting label. The sub only sets labels visible and
' fills their text; it never hides them, so any label it does not reach keeps whatever visibility
' and text it already had.
Imports DataDynamics.ActiveReports
Imports DataDynamics.ActiveReports.Document

Partial Public Class RptMT2701_Out
    Inherits DataDynamics.ActiveReports.ActiveReport

    ''' <summary>
    ''' intmax is the last row index to read, inclusive, so it is the row count minus one. For
    ''' example, three conditions need intmax = 2. Every index from 0 to intmax must exist in
    ''' dtbTitle.Rows, or the row lookup throws. A negative intmax runs the loop zero times and
    ''' changes nothing.
    ''' </summary>
    Private Sub Sub検索条件設定(ByVal dtbTitle As DataTable, ByVal intmax As Integer)

        Dim dr As DataRow
        ' Row i feeds label group i+1: row 0 goes to lbl1, and row 9 goes to lbl10. Indexes above
        ' 9 match no Case and are skipped, but those rows are still looked up, so they must exist
        ' too.
        For i As Integer = 0 To intmax
            dr = dtbTitle.Rows(i)
            Select Case i
                Case 0
                    ' CInt and CStr throw on a DBNull value. TOFLAG, NAME and FROM must be filled
                    ' in every row read, and TO must be filled whenever TOFLAG is 1. Any TOFLAG
                    ' other than 1 leaves the Kara and To labels untouched. For example, with
                    ' TOFLAG = 0, only lbl1 and lbl1From are shown.
                    If CInt(dr.Item("TOFLAG")) = 1 Then
                        Me.lbl1Kara.Visible = True
                        Me.lbl1To.Visible = True
                        Me.lbl1To.Text = CStr(dr.Item("TO"))
                    End If
                    ' The caption and the start value are shown whatever TOFLAG holds, so a
                    ' single-value condition still prints its name and value.
                    Me.lbl1.Visible = True
                    Me.lbl1From.Visible = True
                    Me.lbl1.Text = CStr(dr.Item("NAME"))
                    Me.lbl1From.Text = CStr(dr.Item("FROM"))
                ' Every later Case repeats the same steps for its own label set. A change to the
                ' column names or to the TOFLAG rule has to be made in all ten blocks.
                Case 1
                    If CInt(dr.Item("TOFLAG")) = 1 Then
                        Me.lbl2Kara.Visible = True
                        Me.lbl2To.Visible = True
                        Me.lbl2To.Text = CStr(dr.Item("TO"))
                    End If
                    Me.lbl2.Visible = True
                    Me.lbl2From.Visible = True
                    Me.lbl2.Text = CStr(dr.Item("NAME"))
                    Me.lbl2From.Text = CStr(dr.Item("FROM"))
                Case 2
                    If CInt(dr.Item("TOFLAG")) = 1 Then
                        Me.lbl3Kara.Visible = True
                        Me.lbl3To.Visible = True
                        Me.lbl3To.Text = CStr(dr.Item("TO"))
                    End If
                    Me.lbl3.Visible = True
                    Me.lbl3From.Visible = True
                    Me.lbl3.Text = CStr(dr.Item("NAME"))
                    Me.lbl3From.Text = CStr(dr.Item("FROM"))
                Case 3
                    If CInt(dr.Item("TOFLAG")) = 1 Then
                        Me.lbl4Kara.Visible = True
                        Me.lbl4To.Visible = True
                        Me.lbl4To.Text = CStr(dr.Item("TO"))
                    End If
                    Me.lbl4.Visible = True
                    Me.lbl4From.Visible = True
                    Me.lbl4.Text = CStr(dr.Item("NAME"))
                    Me.lbl4From.Text = CStr(dr.Item("FROM"))
                Case 4
                    If CInt(dr.Item("TOFLAG")) = 1 Then
                        Me.lbl5Kara.Visible = True
                        Me.lbl5To.Visible = True
                        Me.lbl5To.Text = CStr(dr.Item("TO"))
                    End If
                    Me.lbl5.Visible = True
                    Me.lbl5From.Visible = True
                    Me.lbl5.Text = CStr(dr.Item("NAME"))
                    Me.lbl5From.Text = CStr(dr.Item("FROM"))
                Case 5
                    If CInt(dr.Item("TOFLAG")) = 1 Then
                        Me.lbl6Kara.Visible = True
                        Me.lbl6To.Visible = True
                        Me.lbl6To.Text = CStr(dr.Item("TO"))
                    End If
                    Me.lbl6.Visible = True
                    Me.lbl6From.Visible = True
                    Me.lbl6.Text = CStr(dr.Item("NAME"))
                    Me.lbl6From.Text = CStr(dr.Item("FROM"))
                Case 6
                    If CInt(dr.Item("TOFLAG")) = 1 Then
                        Me.lbl7Kara.Visible = True
                        Me.lbl7To.Visible = True
                        Me.lbl7To.Text = CStr(dr.Item("TO"))
                    End If
                    Me.lbl7.Visible = True
                    Me.lbl7From.Visible = True
                    Me.lbl7.Text = CStr(dr.Item("NAME"))
                    Me.lbl7From.Text = CStr(dr.Item("FROM"))
                Case 7
                    If CInt(dr.Item("TOFLAG")) = 1 Then
                        Me.lbl8Kara.Visible = True
                        Me.lbl8To.Visible = True
                        Me.lbl8To.Text = CStr(dr.Item("TO"))
                    End If
                    Me.lbl8.Visible = True
                    Me.lbl8From.Visible = True
                    Me.lbl8.Text = CStr(dr.Item("NAME"))
                    Me.lbl8From.Text = CStr(dr.Item("FROM"))
                Case 8
                    If CInt(dr.Item("TOFLAG")) = 1 Then
                        Me.lbl9Kara.Visible = True
                        Me.lbl9To.Visible = True
                        Me.lbl9To.Text = CStr(dr.Item("TO"))
                    End If
                    Me.lbl9.Visible = True
                    Me.lbl9From.Visible = True
                    Me.lbl9.Text = CStr(dr.Item("NAME"))
                    Me.lbl9From.Text = CStr(dr.Item("FROM"))
                ' This is the last group the report has labels for. A tenth row at index 9 fills
                ' it, and nothing is shown for rows beyond it.
                Case 9
                    If CInt(dr.Item("TOFLAG")) = 1 Then
                        Me.lbl10Kara.Visible = True
                        Me.lbl10To.Visible = True
                        Me.lbl10To.Text = CStr(dr.Item("TO"))
                    End If
                    Me.lbl10.Visible = True
                    Me.lbl10From.Visible = True
                    Me.lbl10.Text = CStr(dr.Item("NAME"))
                    Me.lbl10From.Text = CStr(dr.Item("FROM"))
            End Select
        Next

    End Sub

End Class
