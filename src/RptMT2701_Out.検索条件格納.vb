' Turns the search conditions set on the shared print-range form gFrmプリント範囲 into rows of a title
' DataTable for the preview print. A single private method walks condition items 1 to 23 in order.
' For each item, its flag in gudt項目Data decides whether a row is added; for item 2 a label's
' visibility decides instead. The row takes its position and label from that item and its From/To
' values from the matching pair of form text boxes, and items 1, 6, 7, 8 and 19 can add a
' fixed-text row instead when the flag is 10 or 11. Every added row raises the caller's counter
' intJ by one, so the caller gets back both the filled table and the updated condition count.
Partial Public Class RptMT2701_Out
    Inherits DataDynamics.ActiveReports.ActiveReport

    '******************************************************************************
    '機能：検索条件の変換(プレビュー印刷用)
    '引数：dtbTitle      -データテーブル
    '      intJ          -条件行数
    '備考：
    '******************************************************************************
    Private Sub Sub検索条件格納(ByRef dtbTitle As DataTable, _
                                   ByRef intJ As Integer)

        ' i is both the Select Case selector and the index into gudt項目Data, so item n always reads
        ' gudt項目Data(n); entries 1 through 23 must exist, or the access fails before any row for
        ' that item is built.
        Dim i As Integer
        ' r is reused for every row, but each branch assigns a fresh NewRow before filling it, so
        ' no column value carries over from a previously added row.
        Dim r As DataRow

        ' Items are visited in fixed numeric order, so rows enter dtbTitle in item order whatever
        ' their POSY values are; POSY carries the layout position separately. Each index has its
        ' own Case, so adding a new item needs both a higher loop bound and a new Case branch.
        For i = 1 To 23
            ' The With target is the same form that the branches also name in full for their text
            ' boxes, so .gudt項目Data and the From/To boxes are all read from one object.
            With gFrmプリント範囲
                ' Every branch builds rows the same way: POSY from mintPosY, NAME from mstrName
                ' with "*" removed, then FROM, TO and TOFLAG. dtbTitle must already have those
                ' five columns, or the Item assignments fail. A row is created, filled and added
                ' only inside a passing condition, and intJ rises by exactly one per added row.
                Select Case i

                    ' Store item. Unlike the other items, its first row does not depend on the
                    ' flag alone: it is also added whenever gintIni処理店舗 is anything other than
                    ' 99999.
                    Case 1
                        ' Example: with gintIni処理店舗 = 99999 and flag 0, no store range row is
                        ' added; with any other gintIni処理店舗 and flag 0, one row is still added,
                        ' with FROM taken from txt店舗From.
                        If .gudt項目Data(i).mintFlag = 1 Or gintIni処理店舗 <> 99999 Then
                            intJ = intJ + 1
                            r = dtbTitle.NewRow
                            r.Item("POSY") = .gudt項目Data(i).mintPosY
                            ' Replace removes every asterisk in the name, not only a leading or
                            ' trailing one; a name with no asterisk is used unchanged.
                            r.Item("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "")
                            r.Item("FROM") = gFrmプリント範囲.txt店舗From.Text

                            ' TO and TOFLAG are filled only in the 99999 case. Otherwise the row
                            ' is added with those two columns unassigned, so they keep whatever
                            ' default the table gives them and only the From text is set.
                            If gintIni処理店舗 = 99999 Then
                                r.Item("TO") = gFrmプリント範囲.txt店舗To.Text
                                r.Item("TOFLAG") = .gudt項目Data(i).mintToTxtFlag
                            End If

                            dtbTitle.Rows.Add(r)
                        End If
                        ' This check is separate from the one above. With gintIni処理店舗 other than
                        ' 99999 and a flag of 10 or 11, two store rows with the same POSY are added
                        ' and intJ rises by 2.
                        If .gudt項目Data(i).mintFlag = 10 Or .gudt項目Data(i).mintFlag = 11 Then
                            ' Flags 10 and 11 are not told apart here. Either one gives a row
                            ' whose FROM is the fixed text rather than text box values, with TO
                            ' empty and TOFLAG 0 whatever mintToTxtFlag holds.
                            intJ = intJ + 1
                            r = dtbTitle.NewRow
                            r.Item("POSY") = .gudt項目Data(i).mintPosY
                            r.Item("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "")
                            r.Item("FROM") = "自由選択"
                            r.Item("TO") = ""
                            r.Item("TOFLAG") = 0

                            dtbTitle.Rows.Add(r)
                        End If

                    Case 2
                        ' The year-month item ignores mintFlag entirely: its row depends only on
                        ' whether lbl年月 reports Visible, so changing this item's flag has no
                        ' effect on the title rows.
                        If gFrmプリント範囲.lbl年月.Visible = True Then
                            intJ = intJ + 1
                            r = dtbTitle.NewRow
                            r.Item("POSY") = .gudt項目Data(i).mintPosY
                            r.Item("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "")
                            ' Both ends are copied as they stand; no check is made that either
                            ' text box holds a value, so an empty box yields an empty FROM or TO.
                            r.Item("FROM") = gFrmプリント範囲.txt年月From.Text
                            r.Item("TO") = gFrmプリント範囲.txt年月To.Text
                            r.Item("TOFLAG") = .gudt項目Data(i).mintToTxtFlag
                            dtbTitle.Rows.Add(r)
                        End If

                    Case 3
                        If .gudt項目Data(i).mintFlag = 1 Then
                            intJ = intJ + 1
                            r = dtbTitle.NewRow
                            r.Item("POSY") = .gudt項目Data(i).mintPosY
                            r.Item("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "")
                            r.Item("FROM") = gFrmプリント範囲.txt日付From.Text
                            ' Date item: FROM is always filled when the flag is 1, but TO and
                            ' TOFLAG are set only when the To box is visible, so a single-date
                            ' condition gives a row with only FROM assigned.
                            If gFrmプリント範囲.txt日付To.Visible = True Then
                                r.Item("TO") = gFrmプリント範囲.txt日付To.Text
                                r.Item("TOFLAG") = .gudt項目Data(i).mintToTxtFlag
                            End If

                            dtbTitle.Rows.Add(r)
                        End If

                    Case 4
                        ' Items 4, 5, 9 to 18 and 20 to 23 follow one pattern: a row only when
                        ' mintFlag is exactly 1, with FROM and TO from the item's own From/To
                        ' boxes and TOFLAG copied from mintToTxtFlag. Any other flag, including 10
                        ' and 11, adds nothing for these items.
                        If .gudt項目Data(i).mintFlag = 1 Then
                            intJ = intJ + 1
                            r = dtbTitle.NewRow
                            r.Item("POSY") = .gudt項目Data(i).mintPosY
                            r.Item("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "")
                            r.Item("FROM") = gFrmプリント範囲.txt大分類From.Text
                            r.Item("TO") = gFrmプリント範囲.txt大分類To.Text
                            r.Item("TOFLAG") = .gudt項目Data(i).mintToTxtFlag
                            dtbTitle.Rows.Add(r)
                        End If

                    Case 5
                        If .gudt項目Data(i).mintFlag = 1 Then
                            intJ = intJ + 1
                            r = dtbTitle.NewRow
                            r.Item("POSY") = .gudt項目Data(i).mintPosY
                            r.Item("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "")
                            r.Item("FROM") = gFrmプリント範囲.txt分類From.Text
                            r.Item("TO") = gFrmプリント範囲.txt分類To.Text
                            r.Item("TOFLAG") = .gudt項目Data(i).mintToTxtFlag
                            dtbTitle.Rows.Add(r)
                        End If

                    Case 6
                        ' Department: flag 1 gives the range row and flag 10 or 11 gives the
                        ' fixed-text row. The two tests exclude each other, so at most one row is
                        ' added for this item.
                        If .gudt項目Data(i).mintFlag = 1 Then
                            intJ = intJ + 1
                            r = dtbTitle.NewRow
                            r.Item("POSY") = .gudt項目Data(i).mintPosY
                            r.Item("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "")
                            r.Item("FROM") = gFrmプリント範囲.txt部門From.Text
                            r.Item("TO") = gFrmプリント範囲.txt部門To.Text
                            r.Item("TOFLAG") = .gudt項目Data(i).mintToTxtFlag
                            dtbTitle.Rows.Add(r)
                        End If
                        ' Same fixed-text row as for the store item; its TOFLAG of 0 applies even
                        ' if this item's mintToTxtFlag is set.
                        If .gudt項目Data(i).mintFlag = 10 Or .gudt項目Data(i).mintFlag = 11 Then
                            intJ = intJ + 1
                            r = dtbTitle.NewRow
                            r.Item("POSY") = .gudt項目Data(i).mintPosY
                            r.Item("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "")
                            r.Item("FROM") = "自由選択"
                            r.Item("TO") = ""
                            r.Item("TOFLAG") = 0

                            dtbTitle.Rows.Add(r)
                        End If

                    Case 7
                        ' Supplier uses the same either-or choice as department: range row for
                        ' flag 1, fixed-text row for 10 or 11, nothing for other values.
                        If .gudt項目Data(i).mintFlag = 1 Then
                            intJ = intJ + 1
                            r = dtbTitle.NewRow
                            r.Item("POSY") = .gudt項目Data(i).mintPosY
                            r.Item("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "")
                            r.Item("FROM") = gFrmプリント範囲.txt仕入先From.Text
                            r.Item("TO") = gFrmプリント範囲.txt仕入先To.Text
                            r.Item("TOFLAG") = .gudt項目Data(i).mintToTxtFlag
                            dtbTitle.Rows.Add(r)
                        End If
                        ' Mutually exclusive with the flag 1 test above, so the supplier adds one
                        ' row at most.
                        If .gudt項目Data(i).mintFlag = 10 Or .gudt項目Data(i).mintFlag = 11 Then
                            intJ = intJ + 1
                            r = dtbTitle.NewRow
                            r.Item("POSY") = .gudt項目Data(i).mintPosY
                            r.Item("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "")
                            r.Item("FROM") = "自由選択"
                            r.Item("TO") = ""
                            r.Item("TOFLAG") = 0

                            dtbTitle.Rows.Add(r)
                        End If

                    Case 8
                        ' Maker follows the same two-branch pattern as department and supplier.
                        If .gudt項目Data(i).mintFlag = 1 Then
                            intJ = intJ + 1
                            r = dtbTitle.NewRow
                            r.Item("POSY") = .gudt項目Data(i).mintPosY
                            r.Item("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "")
                            r.Item("FROM") = gFrmプリント範囲.txtメーカーFrom.Text
                            r.Item("TO") = gFrmプリント範囲.txtメーカーTo.Text
                            r.Item("TOFLAG") = .gudt項目Data(i).mintToTxtFlag
                            dtbTitle.Rows.Add(r)
                        End If
                        If .gudt項目Data(i).mintFlag = 10 Or .gudt項目Data(i).mintFlag = 11 Then
                            intJ = intJ + 1
                            r = dtbTitle.NewRow
                            r.Item("POSY") = .gudt項目Data(i).mintPosY
                            r.Item("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "")
                            r.Item("FROM") = "自由選択"
                            r.Item("TO") = ""
                            r.Item("TOFLAG") = 0

                            dtbTitle.Rows.Add(r)
                        End If

                    Case 9
                        ' Product: only flag 1 counts. The fixed-text row for flags 10 and 11 is
                        ' offered only for items 1, 6, 7, 8 and 19, so such a flag here adds no
                        ' row.
                        If .gudt項目Data(i).mintFlag = 1 Then
                            intJ = intJ + 1
                            r = dtbTitle.NewRow
                            r.Item("POSY") = .gudt項目Data(i).mintPosY
                            r.Item("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "")
                            r.Item("FROM") = gFrmプリント範囲.txt商品From.Text
                            r.Item("TO") = gFrmプリント範囲.txt商品To.Text
                            r.Item("TOFLAG") = .gudt項目Data(i).mintToTxtFlag
                            dtbTitle.Rows.Add(r)
                        End If

                    Case 10
                        If .gudt項目Data(i).mintFlag = 1 Then
                            intJ = intJ + 1
                            r = dtbTitle.NewRow
                            r.Item("POSY") = .gudt項目Data(i).mintPosY
                            r.Item("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "")
                            r.Item("FROM") = gFrmプリント範囲.txt得意先From.Text
                            r.Item("TO") = gFrmプリント範囲.txt得意先To.Text
                            r.Item("TOFLAG") = .gudt項目Data(i).mintToTxtFlag
                            dtbTitle.Rows.Add(r)
                        End If

                    Case 11
                        ' Each remaining single-branch item reads its own From/To pair; the pairs
                        ' are fixed per Case, so an item's row never shows another item's boxes.
                        If .gudt項目Data(i).mintFlag = 1 Then
                            intJ = intJ + 1
                            r = dtbTitle.NewRow
                            r.Item("POSY") = .gudt項目Data(i).mintPosY
                            r.Item("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "")
                            r.Item("FROM") = gFrmプリント範囲.txt担当者From.Text
                            r.Item("TO") = gFrmプリント範囲.txt担当者To.Text
                            r.Item("TOFLAG") = .gudt項目Data(i).mintToTxtFlag
                            dtbTitle.Rows.Add(r)
                        End If
                    Case 12
                        If .gudt項目Data(i).mintFlag = 1 Then
                            intJ = intJ + 1
                            r = dtbTitle.NewRow
                            r.Item("POSY") = .gudt項目Data(i).mintPosY
                            r.Item("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "")
                            r.Item("FROM") = gFrmプリント範囲.txtクラスFrom.Text
                            r.Item("TO") = gFrmプリント範囲.txtクラスTo.Text
                            r.Item("TOFLAG") = .gudt項目Data(i).mintToTxtFlag
                            dtbTitle.Rows.Add(r)
                        End If
                    Case 13
                        If .gudt項目Data(i).mintFlag = 1 Then
                            intJ = intJ + 1
                            r = dtbTitle.NewRow
                            r.Item("POSY") = .gudt項目Data(i).mintPosY
                            r.Item("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "")
                            r.Item("FROM") = gFrmプリント範囲.txt委託From.Text
                            r.Item("TO") = gFrmプリント範囲.txt委託To.Text
                            r.Item("TOFLAG") = .gudt項目Data(i).mintToTxtFlag
                            dtbTitle.Rows.Add(r)
                        End If
                    Case 14
                        If .gudt項目Data(i).mintFlag = 1 Then
                            intJ = intJ + 1
                            r = dtbTitle.NewRow
                            r.Item("POSY") = .gudt項目Data(i).mintPosY
                            r.Item("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "")
                            r.Item("FROM") = gFrmプリント範囲.txtレポートFrom.Text
                            r.Item("TO") = gFrmプリント範囲.txtレポートTo.Text
                            r.Item("TOFLAG") = .gudt項目Data(i).mintToTxtFlag
                            dtbTitle.Rows.Add(r)
                        End If
                    Case 15
                        If .gudt項目Data(i).mintFlag = 1 Then
                            intJ = intJ + 1
                            r = dtbTitle.NewRow
                            r.Item("POSY") = .gudt項目Data(i).mintPosY
                            r.Item("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "")
                            r.Item("FROM") = gFrmプリント範囲.txtレジFrom.Text
                            r.Item("TO") = gFrmプリント範囲.txtレジTo.Text
                            r.Item("TOFLAG") = .gudt項目Data(i).mintToTxtFlag
                            dtbTitle.Rows.Add(r)
                        End If
                    Case 16
                        If .gudt項目Data(i).mintFlag = 1 Then
                            intJ = intJ + 1
                            r = dtbTitle.NewRow
                            r.Item("POSY") = .gudt項目Data(i).mintPosY
                            r.Item("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "")
                            r.Item("FROM") = gFrmプリント範囲.txt品番From.Text
                            ' The To box for this item is referenced as txt品番to; the From/To
                            ' values are copied as raw text with no trimming or formatting.
                            r.Item("TO") = gFrmプリント範囲.txt品番to.Text
                            r.Item("TOFLAG") = .gudt項目Data(i).mintToTxtFlag
                            dtbTitle.Rows.Add(r)
                        End If
                    Case 17
                        If .gudt項目Data(i).mintFlag = 1 Then
                            intJ = intJ + 1
                            r = dtbTitle.NewRow
                            r.Item("POSY") = .gudt項目Data(i).mintPosY
                            r.Item("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "")
                            r.Item("FROM") = gFrmプリント範囲.txtカラーFrom.Text
                            r.Item("TO") = gFrmプリント範囲.txtカラーTo.Text
                            r.Item("TOFLAG") = .gudt項目Data(i).mintToTxtFlag
                            dtbTitle.Rows.Add(r)
                        End If
                    Case 18
                        If .gudt項目Data(i).mintFlag = 1 Then
                            intJ = intJ + 1
                            r = dtbTitle.NewRow
                            r.Item("POSY") = .gudt項目Data(i).mintPosY
                            r.Item("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "")
                            r.Item("FROM") = gFrmプリント範囲.txtサイズFrom.Text
                            r.Item("TO") = gFrmプリント範囲.txtサイズTo.Text
                            r.Item("TOFLAG") = .gudt項目Data(i).mintToTxtFlag
                            dtbTitle.Rows.Add(r)
                        End If
                    Case 19
                        If .gudt項目Data(i).mintFlag = 1 Then
                            intJ = intJ + 1
                            r = dtbTitle.NewRow
                            r.Item("POSY") = .gudt項目Data(i).mintPosY
                            r.Item("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "")
                            r.Item("FROM") = gFrmプリント範囲.txt季節From.Text
                            r.Item("TO") = gFrmプリント範囲.txt季節To.Text
                            r.Item("TOFLAG") = .gudt項目Data(i).mintToTxtFlag
                            dtbTitle.Rows.Add(r)
                        End If
                        ' Season is the last item with a fixed-text row for flags 10 or 11; as
                        ' with the other such items, it adds at most one row because the two flag
                        ' tests cannot both pass.
                        If .gudt項目Data(i).mintFlag = 10 Or .gudt項目Data(i).mintFlag = 11 Then
                            intJ = intJ + 1
                            r = dtbTitle.NewRow
                            r.Item("POSY") = .gudt項目Data(i).mintPosY
                            r.Item("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "")
                            r.Item("FROM") = "自由選択"
                            r.Item("TO") = ""
                            r.Item("TOFLAG") = 0
                            dtbTitle.Rows.Add(r)
                        End If
                    Case 20
                        If .gudt項目Data(i).mintFlag = 1 Then
                            intJ = intJ + 1
                            r = dtbTitle.NewRow
                            r.Item("POSY") = .gudt項目Data(i).mintPosY
                            r.Item("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "")
                            ' Items 20 to 23 each read their own date box pair and are judged by
                            ' their own mintFlag, so any combination of them may add rows, each
                            ' with its own POSY.
                            r.Item("FROM") = gFrmプリント範囲.txt年月日From.Text
                            r.Item("TO") = gFrmプリント範囲.txt年月日To.Text
                            r.Item("TOFLAG") = .gudt項目Data(i).mintToTxtFlag
                            dtbTitle.Rows.Add(r)
                        End If
                    Case 21
                        If .gudt項目Data(i).mintFlag = 1 Then
                            intJ = intJ + 1
                            r = dtbTitle.NewRow
                            r.Item("POSY") = .gudt項目Data(i).mintPosY
                            r.Item("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "")
                            r.Item("FROM") = gFrmプリント範囲.txt年月日２From.Text
                            r.Item("TO") = gFrmプリント範囲.txt年月日２To.Text
                            r.Item("TOFLAG") = .gudt項目Data(i).mintToTxtFlag
                            dtbTitle.Rows.Add(r)
                        End If
                    Case 22
                        If .gudt項目Data(i).mintFlag = 1 Then
                            intJ = intJ + 1
                            r = dtbTitle.NewRow
                            r.Item("POSY") = .gudt項目Data(i).mintPosY
                            r.Item("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "")
                            r.Item("FROM") = gFrmプリント範囲.txt年月日３From.Text
                            r.Item("TO") = gFrmプリント範囲.txt年月日３To.Text
                            r.Item("TOFLAG") = .gudt項目Data(i).mintToTxtFlag
                            dtbTitle.Rows.Add(r)
                        End If
                    Case 23
                        If .gudt項目Data(i).mintFlag = 1 Then
                            intJ = intJ + 1
                            r = dtbTitle.NewRow
                            r.Item("POSY") = .gudt項目Data(i).mintPosY
                            r.Item("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "")
                            ' Last item. Example of the count: the caller passes intJ = 0,
                            ' gintIni処理店舗 = 99999, item 1 has flag 1, item 6 has flag 11, lbl年月 is
                            ' hidden and every other flag is 0. Then the store range row and the
                            ' department fixed-text row are added, and intJ ends at 2. Because
                            ' intJ is only added to and never reset, a caller passing a nonzero
                            ' value gets that value plus the rows added here.
                            r.Item("FROM") = gFrmプリント範囲.txt年月日４From.Text
                            r.Item("TO") = gFrmプリント範囲.txt年月日４To.Text
                            r.Item("TOFLAG") = .gudt項目Data(i).mintToTxtFlag
                            dtbTitle.Rows.Add(r)
                        End If
                End Select
            End With
        Next i

    End Sub

End Class
