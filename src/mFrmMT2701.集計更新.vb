' Accumulates the amounts held in the shared gItemData into a DataRow that the caller supplies,
' one month's columns at a time, as part of the mFrmMT2701 form. subMain_Update uses intType to
' choose a column set and intMonth to choose a two-digit column suffix. It adds each gItemData
' value to the existing cell and writes the sum back into the same row. When the gMonth entry for
' that month has blnADD set, the same amounts are also added into the _13 columns, so that group
' accumulates across every month flagged this way. The caller must fill gItemData and find the row
' before each call, and calling again with the same data adds it a second time.
Partial Public Class mFrmMT2701
    Inherits System.Windows.Forms.Form

    '''=========================================================================
    '''<summary>メイン処理データ集計更新</summary>
    ''' <param name="intType">集計種類 1:売上/粗利,2:客数/来店数</param>
    ''' <param name="intMonth">集計月</param>
    ''' <param name="rowFind">検索対象レコード</param>
    '''=========================================================================
    Private Sub subMain_Update(ByVal intType As Integer, ByVal intMonth As Integer, ByVal rowFind As System.Data.DataRow)

        ' Updates work by in-place addition: each named cell is read, converted with CDec,
        ' increased by the matching gItemData field and stored back. The row therefore carries
        ' running totals rather than the latest values. Nothing is returned, and the change is
        ' seen through rowFind by whatever holds it. An intMonth outside 1 to 12 falls through
        ' every Case here and leaves all monthly columns as they were.
        Select Case intMonth
            ' Month 1 maps to the _01 suffix, and each later Case follows the same pattern with
            ' its own month number. A new column therefore has to be added to all twelve branches
            ' and to the _13 block at the end.
            Case 1
                ' intType chooses which column set receives the amounts; any value other than 1 or
                ' 2 matches no Case, and the month is left untouched.
                Select Case intType
                    ' Type 1 writes six columns and is the only path that uses decUYosan and
                    ' decSYosan.
                    Case 1
                        ' Worked example: with U_YOSAN_01 = 1000 and decUYosan = 250, the cell
                        ' becomes 1250. The cell must hold a value CDec accepts, because a DBNull
                        ' raises an exception, and any columns already written earlier in this
                        ' call stay changed.
                        rowFind.Item("U_YOSAN_01") = CDec(rowFind.Item("U_YOSAN_01")) + gItemData.decUYosan
                        ' decUrkei feeds U_URKEI here and U_ZURKEI under type 2, so one gItemData
                        ' field serves both column sets.
                        rowFind.Item("U_URKEI_01") = CDec(rowFind.Item("U_URKEI_01")) + gItemData.decUrkei
                        ' No rounding or sign check is applied, so a negative decUDkei lowers the
                        ' stored total.
                        rowFind.Item("U_DKEI_01") = CDec(rowFind.Item("U_DKEI_01")) + gItemData.decUDkei
                        ' The S_ set takes its own budget field, decSYosan, rather than reusing
                        ' decUYosan.
                        rowFind.Item("S_YOSAN_01") = CDec(rowFind.Item("S_YOSAN_01")) + gItemData.decSYosan
                        rowFind.Item("S_DKEI_01") = CDec(rowFind.Item("S_DKEI_01")) + gItemData.decSDkei
                        ' The customer count is summed through CDec in the same way as the money
                        ' columns, with decKYAKU supplying the amount.
                        rowFind.Item("K_KYAKU_01") = CDec(rowFind.Item("K_KYAKU_01")) + gItemData.decKYAKU
                    ' Type 2 updates only the four Z-prefixed columns. Neither YOSAN column has a
                    ' Z counterpart, so decUYosan and decSYosan are ignored on this path.
                    Case 2
                        ' The source fields are the same as type 1 but the destination is
                        ' separate: U_ZURKEI_01 = 800 with decUrkei = 200 gives 1000, while
                        ' U_URKEI_01 stays as it was.
                        rowFind.Item("U_ZURKEI_01") = CDec(rowFind.Item("U_ZURKEI_01")) + gItemData.decUrkei
                        rowFind.Item("U_ZDKEI_01") = CDec(rowFind.Item("U_ZDKEI_01")) + gItemData.decUDkei
                        rowFind.Item("S_ZDKEI_01") = CDec(rowFind.Item("S_ZDKEI_01")) + gItemData.decSDkei
                        ' K_ZKYAKU receives the same decKYAKU count that type 1 adds to K_KYAKU.
                        rowFind.Item("K_ZKYAKU_01") = CDec(rowFind.Item("K_ZKYAKU_01")) + gItemData.decKYAKU
                End Select
            ' February mirrors January with the _02 suffix. A call for month 2 leaves the _01
            ' cells alone, so each month's columns hold only the amounts passed with that month.
            Case 2
                Select Case intType
                    Case 1
                        rowFind.Item("U_YOSAN_02") = CDec(rowFind.Item("U_YOSAN_02")) + gItemData.decUYosan
                        rowFind.Item("U_URKEI_02") = CDec(rowFind.Item("U_URKEI_02")) + gItemData.decUrkei
                        rowFind.Item("U_DKEI_02") = CDec(rowFind.Item("U_DKEI_02")) + gItemData.decUDkei
                        rowFind.Item("S_YOSAN_02") = CDec(rowFind.Item("S_YOSAN_02")) + gItemData.decSYosan
                        rowFind.Item("S_DKEI_02") = CDec(rowFind.Item("S_DKEI_02")) + gItemData.decSDkei
                        rowFind.Item("K_KYAKU_02") = CDec(rowFind.Item("K_KYAKU_02")) + gItemData.decKYAKU
                    Case 2
                        rowFind.Item("U_ZURKEI_02") = CDec(rowFind.Item("U_ZURKEI_02")) + gItemData.decUrkei
                        rowFind.Item("U_ZDKEI_02") = CDec(rowFind.Item("U_ZDKEI_02")) + gItemData.decUDkei
                        rowFind.Item("S_ZDKEI_02") = CDec(rowFind.Item("S_ZDKEI_02")) + gItemData.decSDkei
                        rowFind.Item("K_ZKYAKU_02") = CDec(rowFind.Item("K_ZKYAKU_02")) + gItemData.decKYAKU
                End Select
            ' Months 3 to 12 repeat this shape and differ only in the suffix. A column name that
            ' does not exist in the row's table raises an exception only when that month is
            ' actually processed.
            Case 3
                Select Case intType
                    Case 1
                        rowFind.Item("U_YOSAN_03") = CDec(rowFind.Item("U_YOSAN_03")) + gItemData.decUYosan
                        rowFind.Item("U_URKEI_03") = CDec(rowFind.Item("U_URKEI_03")) + gItemData.decUrkei
                        rowFind.Item("U_DKEI_03") = CDec(rowFind.Item("U_DKEI_03")) + gItemData.decUDkei
                        rowFind.Item("S_YOSAN_03") = CDec(rowFind.Item("S_YOSAN_03")) + gItemData.decSYosan
                        rowFind.Item("S_DKEI_03") = CDec(rowFind.Item("S_DKEI_03")) + gItemData.decSDkei
                        rowFind.Item("K_KYAKU_03") = CDec(rowFind.Item("K_KYAKU_03")) + gItemData.decKYAKU
                    Case 2
                        rowFind.Item("U_ZURKEI_03") = CDec(rowFind.Item("U_ZURKEI_03")) + gItemData.decUrkei
                        rowFind.Item("U_ZDKEI_03") = CDec(rowFind.Item("U_ZDKEI_03")) + gItemData.decUDkei
                        rowFind.Item("S_ZDKEI_03") = CDec(rowFind.Item("S_ZDKEI_03")) + gItemData.decSDkei
                        rowFind.Item("K_ZKYAKU_03") = CDec(rowFind.Item("K_ZKYAKU_03")) + gItemData.decKYAKU
                End Select
            Case 4
                Select Case intType
                    Case 1
                        rowFind.Item("U_YOSAN_04") = CDec(rowFind.Item("U_YOSAN_04")) + gItemData.decUYosan
                        rowFind.Item("U_URKEI_04") = CDec(rowFind.Item("U_URKEI_04")) + gItemData.decUrkei
                        rowFind.Item("U_DKEI_04") = CDec(rowFind.Item("U_DKEI_04")) + gItemData.decUDkei
                        rowFind.Item("S_YOSAN_04") = CDec(rowFind.Item("S_YOSAN_04")) + gItemData.decSYosan
                        rowFind.Item("S_DKEI_04") = CDec(rowFind.Item("S_DKEI_04")) + gItemData.decSDkei
                        rowFind.Item("K_KYAKU_04") = CDec(rowFind.Item("K_KYAKU_04")) + gItemData.decKYAKU
                    Case 2
                        rowFind.Item("U_ZURKEI_04") = CDec(rowFind.Item("U_ZURKEI_04")) + gItemData.decUrkei
                        rowFind.Item("U_ZDKEI_04") = CDec(rowFind.Item("U_ZDKEI_04")) + gItemData.decUDkei
                        rowFind.Item("S_ZDKEI_04") = CDec(rowFind.Item("S_ZDKEI_04")) + gItemData.decSDkei
                        rowFind.Item("K_ZKYAKU_04") = CDec(rowFind.Item("K_ZKYAKU_04")) + gItemData.decKYAKU
                End Select
            Case 5
                Select Case intType
                    Case 1
                        rowFind.Item("U_YOSAN_05") = CDec(rowFind.Item("U_YOSAN_05")) + gItemData.decUYosan
                        rowFind.Item("U_URKEI_05") = CDec(rowFind.Item("U_URKEI_05")) + gItemData.decUrkei
                        rowFind.Item("U_DKEI_05") = CDec(rowFind.Item("U_DKEI_05")) + gItemData.decUDkei
                        rowFind.Item("S_YOSAN_05") = CDec(rowFind.Item("S_YOSAN_05")) + gItemData.decSYosan
                        rowFind.Item("S_DKEI_05") = CDec(rowFind.Item("S_DKEI_05")) + gItemData.decSDkei
                        rowFind.Item("K_KYAKU_05") = CDec(rowFind.Item("K_KYAKU_05")) + gItemData.decKYAKU
                    Case 2
                        rowFind.Item("U_ZURKEI_05") = CDec(rowFind.Item("U_ZURKEI_05")) + gItemData.decUrkei
                        rowFind.Item("U_ZDKEI_05") = CDec(rowFind.Item("U_ZDKEI_05")) + gItemData.decUDkei
                        rowFind.Item("S_ZDKEI_05") = CDec(rowFind.Item("S_ZDKEI_05")) + gItemData.decSDkei
                        rowFind.Item("K_ZKYAKU_05") = CDec(rowFind.Item("K_ZKYAKU_05")) + gItemData.decKYAKU
                End Select
            Case 6
                Select Case intType
                    Case 1
                        rowFind.Item("U_YOSAN_06") = CDec(rowFind.Item("U_YOSAN_06")) + gItemData.decUYosan
                        rowFind.Item("U_URKEI_06") = CDec(rowFind.Item("U_URKEI_06")) + gItemData.decUrkei
                        rowFind.Item("U_DKEI_06") = CDec(rowFind.Item("U_DKEI_06")) + gItemData.decUDkei
                        rowFind.Item("S_YOSAN_06") = CDec(rowFind.Item("S_YOSAN_06")) + gItemData.decSYosan
                        rowFind.Item("S_DKEI_06") = CDec(rowFind.Item("S_DKEI_06")) + gItemData.decSDkei
                        rowFind.Item("K_KYAKU_06") = CDec(rowFind.Item("K_KYAKU_06")) + gItemData.decKYAKU
                    Case 2
                        rowFind.Item("U_ZURKEI_06") = CDec(rowFind.Item("U_ZURKEI_06")) + gItemData.decUrkei
                        rowFind.Item("U_ZDKEI_06") = CDec(rowFind.Item("U_ZDKEI_06")) + gItemData.decUDkei
                        rowFind.Item("S_ZDKEI_06") = CDec(rowFind.Item("S_ZDKEI_06")) + gItemData.decSDkei
                        rowFind.Item("K_ZKYAKU_06") = CDec(rowFind.Item("K_ZKYAKU_06")) + gItemData.decKYAKU
                End Select
            ' The suffix always has two digits, so month 7 writes _07 and not _7.
            Case 7
                Select Case intType
                    Case 1
                        rowFind.Item("U_YOSAN_07") = CDec(rowFind.Item("U_YOSAN_07")) + gItemData.decUYosan
                        rowFind.Item("U_URKEI_07") = CDec(rowFind.Item("U_URKEI_07")) + gItemData.decUrkei
                        rowFind.Item("U_DKEI_07") = CDec(rowFind.Item("U_DKEI_07")) + gItemData.decUDkei
                        rowFind.Item("S_YOSAN_07") = CDec(rowFind.Item("S_YOSAN_07")) + gItemData.decSYosan
                        rowFind.Item("S_DKEI_07") = CDec(rowFind.Item("S_DKEI_07")) + gItemData.decSDkei
                        rowFind.Item("K_KYAKU_07") = CDec(rowFind.Item("K_KYAKU_07")) + gItemData.decKYAKU
                    Case 2
                        rowFind.Item("U_ZURKEI_07") = CDec(rowFind.Item("U_ZURKEI_07")) + gItemData.decUrkei
                        rowFind.Item("U_ZDKEI_07") = CDec(rowFind.Item("U_ZDKEI_07")) + gItemData.decUDkei
                        rowFind.Item("S_ZDKEI_07") = CDec(rowFind.Item("S_ZDKEI_07")) + gItemData.decSDkei
                        rowFind.Item("K_ZKYAKU_07") = CDec(rowFind.Item("K_ZKYAKU_07")) + gItemData.decKYAKU
                End Select
            Case 8
                Select Case intType
                    Case 1
                        rowFind.Item("U_YOSAN_08") = CDec(rowFind.Item("U_YOSAN_08")) + gItemData.decUYosan
                        rowFind.Item("U_URKEI_08") = CDec(rowFind.Item("U_URKEI_08")) + gItemData.decUrkei
                        rowFind.Item("U_DKEI_08") = CDec(rowFind.Item("U_DKEI_08")) + gItemData.decUDkei
                        rowFind.Item("S_YOSAN_08") = CDec(rowFind.Item("S_YOSAN_08")) + gItemData.decSYosan
                        rowFind.Item("S_DKEI_08") = CDec(rowFind.Item("S_DKEI_08")) + gItemData.decSDkei
                        rowFind.Item("K_KYAKU_08") = CDec(rowFind.Item("K_KYAKU_08")) + gItemData.decKYAKU
                    Case 2
                        rowFind.Item("U_ZURKEI_08") = CDec(rowFind.Item("U_ZURKEI_08")) + gItemData.decUrkei
                        rowFind.Item("U_ZDKEI_08") = CDec(rowFind.Item("U_ZDKEI_08")) + gItemData.decUDkei
                        rowFind.Item("S_ZDKEI_08") = CDec(rowFind.Item("S_ZDKEI_08")) + gItemData.decSDkei
                        rowFind.Item("K_ZKYAKU_08") = CDec(rowFind.Item("K_ZKYAKU_08")) + gItemData.decKYAKU
                End Select
            Case 9
                Select Case intType
                    Case 1
                        rowFind.Item("U_YOSAN_09") = CDec(rowFind.Item("U_YOSAN_09")) + gItemData.decUYosan
                        rowFind.Item("U_URKEI_09") = CDec(rowFind.Item("U_URKEI_09")) + gItemData.decUrkei
                        rowFind.Item("U_DKEI_09") = CDec(rowFind.Item("U_DKEI_09")) + gItemData.decUDkei
                        rowFind.Item("S_YOSAN_09") = CDec(rowFind.Item("S_YOSAN_09")) + gItemData.decSYosan
                        rowFind.Item("S_DKEI_09") = CDec(rowFind.Item("S_DKEI_09")) + gItemData.decSDkei
                        rowFind.Item("K_KYAKU_09") = CDec(rowFind.Item("K_KYAKU_09")) + gItemData.decKYAKU
                    Case 2
                        rowFind.Item("U_ZURKEI_09") = CDec(rowFind.Item("U_ZURKEI_09")) + gItemData.decUrkei
                        rowFind.Item("U_ZDKEI_09") = CDec(rowFind.Item("U_ZDKEI_09")) + gItemData.decUDkei
                        rowFind.Item("S_ZDKEI_09") = CDec(rowFind.Item("S_ZDKEI_09")) + gItemData.decSDkei
                        rowFind.Item("K_ZKYAKU_09") = CDec(rowFind.Item("K_ZKYAKU_09")) + gItemData.decKYAKU
                End Select
            ' From October on the suffix needs no leading zero, so months 10 to 12 use _10, _11
            ' and _12.
            Case 10
                Select Case intType
                    Case 1
                        rowFind.Item("U_YOSAN_10") = CDec(rowFind.Item("U_YOSAN_10")) + gItemData.decUYosan
                        rowFind.Item("U_URKEI_10") = CDec(rowFind.Item("U_URKEI_10")) + gItemData.decUrkei
                        rowFind.Item("U_DKEI_10") = CDec(rowFind.Item("U_DKEI_10")) + gItemData.decUDkei
                        rowFind.Item("S_YOSAN_10") = CDec(rowFind.Item("S_YOSAN_10")) + gItemData.decSYosan
                        rowFind.Item("S_DKEI_10") = CDec(rowFind.Item("S_DKEI_10")) + gItemData.decSDkei
                        rowFind.Item("K_KYAKU_10") = CDec(rowFind.Item("K_KYAKU_10")) + gItemData.decKYAKU
                    Case 2
                        rowFind.Item("U_ZURKEI_10") = CDec(rowFind.Item("U_ZURKEI_10")) + gItemData.decUrkei
                        rowFind.Item("U_ZDKEI_10") = CDec(rowFind.Item("U_ZDKEI_10")) + gItemData.decUDkei
                        rowFind.Item("S_ZDKEI_10") = CDec(rowFind.Item("S_ZDKEI_10")) + gItemData.decSDkei
                        rowFind.Item("K_ZKYAKU_10") = CDec(rowFind.Item("K_ZKYAKU_10")) + gItemData.decKYAKU
                End Select
            Case 11
                Select Case intType
                    Case 1
                        rowFind.Item("U_YOSAN_11") = CDec(rowFind.Item("U_YOSAN_11")) + gItemData.decUYosan
                        rowFind.Item("U_URKEI_11") = CDec(rowFind.Item("U_URKEI_11")) + gItemData.decUrkei
                        rowFind.Item("U_DKEI_11") = CDec(rowFind.Item("U_DKEI_11")) + gItemData.decUDkei
                        rowFind.Item("S_YOSAN_11") = CDec(rowFind.Item("S_YOSAN_11")) + gItemData.decSYosan
                        rowFind.Item("S_DKEI_11") = CDec(rowFind.Item("S_DKEI_11")) + gItemData.decSDkei
                        rowFind.Item("K_KYAKU_11") = CDec(rowFind.Item("K_KYAKU_11")) + gItemData.decKYAKU
                    Case 2
                        rowFind.Item("U_ZURKEI_11") = CDec(rowFind.Item("U_ZURKEI_11")) + gItemData.decUrkei
                        rowFind.Item("U_ZDKEI_11") = CDec(rowFind.Item("U_ZDKEI_11")) + gItemData.decUDkei
                        rowFind.Item("S_ZDKEI_11") = CDec(rowFind.Item("S_ZDKEI_11")) + gItemData.decSDkei
                        rowFind.Item("K_ZKYAKU_11") = CDec(rowFind.Item("K_ZKYAKU_11")) + gItemData.decKYAKU
                End Select
            ' December is the last monthly branch; the _13 columns are handled separately below
            ' rather than as a thirteenth month Case.
            Case 12
                Select Case intType
                    Case 1
                        rowFind.Item("U_YOSAN_12") = CDec(rowFind.Item("U_YOSAN_12")) + gItemData.decUYosan
                        rowFind.Item("U_URKEI_12") = CDec(rowFind.Item("U_URKEI_12")) + gItemData.decUrkei
                        rowFind.Item("U_DKEI_12") = CDec(rowFind.Item("U_DKEI_12")) + gItemData.decUDkei
                        rowFind.Item("S_YOSAN_12") = CDec(rowFind.Item("S_YOSAN_12")) + gItemData.decSYosan
                        rowFind.Item("S_DKEI_12") = CDec(rowFind.Item("S_DKEI_12")) + gItemData.decSDkei
                        rowFind.Item("K_KYAKU_12") = CDec(rowFind.Item("K_KYAKU_12")) + gItemData.decKYAKU
                    Case 2
                        rowFind.Item("U_ZURKEI_12") = CDec(rowFind.Item("U_ZURKEI_12")) + gItemData.decUrkei
                        rowFind.Item("U_ZDKEI_12") = CDec(rowFind.Item("U_ZDKEI_12")) + gItemData.decUDkei
                        rowFind.Item("S_ZDKEI_12") = CDec(rowFind.Item("S_ZDKEI_12")) + gItemData.decSDkei
                        rowFind.Item("K_ZKYAKU_12") = CDec(rowFind.Item("K_ZKYAKU_12")) + gItemData.decKYAKU
                End Select
        End Select

        ' This runs after the monthly update and does not depend on which Case matched: when the
        ' gMonth entry indexed by intMonth has blnADD set, the same amounts go a second time into
        ' the _13 columns. Example: with decUrkei = 200 and month 3 flagged, U_URKEI_03 and
        ' U_URKEI_13 each rise by 200; if flagged month 4 is then passed with 300, U_URKEI_13 has
        ' grown by 500 in all. The lookup uses intMonth directly, so gMonth must be indexable by
        ' every month a caller passes.
        If gMonth(intMonth).blnADD Then
            ' The _13 block splits by intType exactly as the monthly branches do, so the two must
            ' stay in step when columns are added or renamed.
            Select Case intType
                Case 1
                    ' This adds the same gItemData value that the monthly branch just used, so the
                    ' _13 cell and the month cell rise by the same amount.
                    rowFind.Item("U_YOSAN_13") = CDec(rowFind.Item("U_YOSAN_13")) + gItemData.decUYosan
                    rowFind.Item("U_URKEI_13") = CDec(rowFind.Item("U_URKEI_13")) + gItemData.decUrkei
                    rowFind.Item("U_DKEI_13") = CDec(rowFind.Item("U_DKEI_13")) + gItemData.decUDkei
                    rowFind.Item("S_YOSAN_13") = CDec(rowFind.Item("S_YOSAN_13")) + gItemData.decSYosan
                    rowFind.Item("S_DKEI_13") = CDec(rowFind.Item("S_DKEI_13")) + gItemData.decSDkei
                    rowFind.Item("K_KYAKU_13") = CDec(rowFind.Item("K_KYAKU_13")) + gItemData.decKYAKU
                ' Type 2 again writes only the four Z columns here, leaving the _13 YOSAN cells
                ' unchanged.
                Case 2
                    rowFind.Item("U_ZURKEI_13") = CDec(rowFind.Item("U_ZURKEI_13")) + gItemData.decUrkei
                    rowFind.Item("U_ZDKEI_13") = CDec(rowFind.Item("U_ZDKEI_13")) + gItemData.decUDkei
                    rowFind.Item("S_ZDKEI_13") = CDec(rowFind.Item("S_ZDKEI_13")) + gItemData.decSDkei
                    rowFind.Item("K_ZKYAKU_13") = CDec(rowFind.Item("K_ZKYAKU_13")) + gItemData.decKYAKU
            End Select
        End If

    End Sub

End Class
