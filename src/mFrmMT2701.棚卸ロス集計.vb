' Subtracts one source row's amount from an in-memory summary table, gdtbMain, keyed by store and
' department. The entry routine copies the row's store, department and amount into the shared
' gItemData. Then, per two global flags, it finds or creates a row for that store and a row for
' the all-store code 99999. Both new and existing rows go through the update routine, which
' subtracts the amount from the column chosen by month and type, and also from the period column
' 13 when that month is flagged. The helpers read gItemData, not parameters, so it must be filled
' first.
Imports MT2701.ModMT2701_Main

Partial Public Class mFrmMT2701
    Inherits System.Windows.Forms.Form

    '*****************************************************************
    ''' <summary>
    ''' サマリデータ作成（ロス）
    ''' </summary>
    '*****************************************************************
    Private Sub subRowData_Syori_棚卸ロス(ByVal intType As Integer, ByVal intMonth As Integer, ByVal dROW As DataRow)

        ' Two elements because Rows.Find with an object array matches gdtbMain's two-column
        ' primary key in key order; Find throws if the table has no primary key.
        Dim aryKEY(1) As Object     '（検索用）キー
        Dim drMainFind As DataRow

        '店舗、部門
        With gItemData
            ' CInt and CDec throw if a column holds DBNull or a non-numeric value, so every source
            ' row needs all three fields.
            .intTenpo = CInt(dROW("GTENPO"))
            .intBumon = CInt(dROW("GBUMON"))
            ' A positive amount lowers the summary totals, since the update routine subtracts it.
            .decUDkei = CDec(dROW("ZAI_R_DKEI"))
        End With


        '-----# 店舗+全店 #-----

        '----##### 店舗 #####----
        If gblnItemTenpo = True Then
            '店舗、部門
            aryKEY(0) = gItemData.intTenpo
            ' Element order must follow the primary key's column order, store first, then
            ' department.
            aryKEY(1) = gItemData.intBumon

            '同一キー検索
            drMainFind = gdtbMain.Rows.Find(aryKEY)

            ' No matching row means the key is new and must be inserted; otherwise the existing
            ' row is adjusted in place.
            Select Case drMainFind Is Nothing
                Case True
                    '新規追加

                    Call subMain_Insert_在庫(intType, intMonth)

                Case Else
                    '合算
                    Call subMain_Update_在庫(intType, intMonth, drMainFind)
            End Select
        End If

        '----##### 全店 #####----
        If gblnAllTenpo = True Then
            '部門
            gItemData.intTenpo = 99999

            ' This overwrites the store code in gItemData, so the store branch must run before
            ' this one; the next call resets it from dROW.
            aryKEY(0) = gItemData.intTenpo
            aryKEY(1) = gItemData.intBumon

            '同一キー検索
            drMainFind = gdtbMain.Rows.Find(aryKEY)

            ' When both flags are on, the same amount is subtracted twice, once from the store row
            ' and once from the 99999 row.
            Select Case drMainFind Is Nothing
                Case True
                    '新規追加

                    Call subMain_Insert_在庫(intType, intMonth)

                Case Else
                    '合算
                    Call subMain_Update_在庫(intType, intMonth, drMainFind)
            End Select
        End If
    End Sub
    '**************************************************************
    '***     メインデータテーブルに不足データを追加する
    '**************************************************************
    Private Sub subMain_Insert_在庫(ByVal intType As Integer, _
                                    ByVal intMonth As Integer)
        Dim drMainNEW As DataRow

        ' The row is still detached here, and the update below reads its month columns with CDec,
        ' so those columns need non-null defaults such as 0; with 0 and an amount of 500, the
        ' column becomes -500.
        drMainNEW = gdtbMain.NewRow()

        With drMainNEW
            ' Key columns are set before Rows.Add; the caller's Find has already shown the key is
            ' absent, so Add does not hit a duplicate key.
            .Item("TENPO") = gItemData.intTenpo
            .Item("BUMON") = gItemData.intBumon
            '合算処理
            Call subMain_Update_在庫(intType, intMonth, drMainNEW)
        End With

        '追加
        gdtbMain.Rows.Add(drMainNEW)
    End Sub
    '*************************************************************
    '***     月展開データを合算する
    '*************************************************************
    Private Sub subMain_Update_在庫(ByVal intType As Integer, _
                                    ByVal intMonth As Integer, _
                                    ByVal rowFind As DataRow)

        ''月展開
        Select Case intMonth
            ' Months 1 to 12 pick the two-digit column suffix; any other month changes no monthly
            ' column but can still reach the period total below.
            Case 1
                Select Case intType
                    ' Type 21 adjusts the U_DKEI columns and type 22 the U_ZDKEI columns; any
                    ' other type changes nothing in this routine.
                    Case 21
                        rowFind("U_DKEI_01") = CDec(rowFind("U_DKEI_01")) - gItemData.decUDkei
                    Case 22
                        rowFind("U_ZDKEI_01") = CDec(rowFind("U_ZDKEI_01")) - gItemData.decUDkei
                End Select
            Case 2
                Select Case intType
                    Case 21
                        rowFind("U_DKEI_02") = CDec(rowFind("U_DKEI_02")) - gItemData.decUDkei
                    Case 22
                        rowFind("U_ZDKEI_02") = CDec(rowFind("U_ZDKEI_02")) - gItemData.decUDkei
                End Select
            Case 3
                Select Case intType
                    Case 21
                        rowFind("U_DKEI_03") = CDec(rowFind("U_DKEI_03")) - gItemData.decUDkei
                    Case 22
                        rowFind("U_ZDKEI_03") = CDec(rowFind("U_ZDKEI_03")) - gItemData.decUDkei
                End Select
            Case 4
                Select Case intType
                    Case 21
                        rowFind("U_DKEI_04") = CDec(rowFind("U_DKEI_04")) - gItemData.decUDkei
                    Case 22
                        rowFind("U_ZDKEI_04") = CDec(rowFind("U_ZDKEI_04")) - gItemData.decUDkei
                End Select
            Case 5
                Select Case intType
                    Case 21
                        rowFind("U_DKEI_05") = CDec(rowFind("U_DKEI_05")) - gItemData.decUDkei
                    Case 22
                        rowFind("U_ZDKEI_05") = CDec(rowFind("U_ZDKEI_05")) - gItemData.decUDkei
                End Select
            Case 6
                Select Case intType
                    Case 21
                        rowFind("U_DKEI_06") = CDec(rowFind("U_DKEI_06")) - gItemData.decUDkei
                    Case 22
                        rowFind("U_ZDKEI_06") = CDec(rowFind("U_ZDKEI_06")) - gItemData.decUDkei
                End Select
            Case 7
                Select Case intType
                    Case 21
                        rowFind("U_DKEI_07") = CDec(rowFind("U_DKEI_07")) - gItemData.decUDkei
                    Case 22
                        rowFind("U_ZDKEI_07") = CDec(rowFind("U_ZDKEI_07")) - gItemData.decUDkei
                End Select
            Case 8
                Select Case intType
                    Case 21
                        rowFind("U_DKEI_08") = CDec(rowFind("U_DKEI_08")) - gItemData.decUDkei
                    Case 22
                        rowFind("U_ZDKEI_08") = CDec(rowFind("U_ZDKEI_08")) - gItemData.decUDkei
                End Select
            Case 9
                Select Case intType
                    Case 21
                        rowFind("U_DKEI_09") = CDec(rowFind("U_DKEI_09")) - gItemData.decUDkei
                    Case 22
                        rowFind("U_ZDKEI_09") = CDec(rowFind("U_ZDKEI_09")) - gItemData.decUDkei
                End Select
            Case 10
                Select Case intType
                    Case 21
                        rowFind("U_DKEI_10") = CDec(rowFind("U_DKEI_10")) - gItemData.decUDkei
                    Case 22
                        rowFind("U_ZDKEI_10") = CDec(rowFind("U_ZDKEI_10")) - gItemData.decUDkei
                End Select
            Case 11
                Select Case intType
                    Case 21
                        rowFind("U_DKEI_11") = CDec(rowFind("U_DKEI_11")) - gItemData.decUDkei
                    Case 22
                        rowFind("U_ZDKEI_11") = CDec(rowFind("U_ZDKEI_11")) - gItemData.decUDkei
                End Select
            Case 12
                Select Case intType
                    Case 21
                        rowFind("U_DKEI_12") = CDec(rowFind("U_DKEI_12")) - gItemData.decUDkei
                    Case 22
                        rowFind("U_ZDKEI_12") = CDec(rowFind("U_ZDKEI_12")) - gItemData.decUDkei
                End Select
        End Select

        '期間累計
        If gMonth(intMonth).blnADD = True Then
            ' gMonth is indexed by the same month, so intMonth must be a valid gMonth index. For
            ' example, month 3, type 22 and amount 200 turn U_ZDKEI_03 from 1000 into 800, and
            ' U_ZDKEI_13 also drops by 200 when month 3 is flagged.
            Select Case intType
                Case 21
                    rowFind("U_DKEI_13") = CDec(rowFind("U_DKEI_13")) - gItemData.decUDkei
                Case 22
                    rowFind("U_ZDKEI_13") = CDec(rowFind("U_ZDKEI_13")) - gItemData.decUDkei
            End Select
        End If

    End Sub

End Class
