' Prepares the search-condition area of the report. The routine builds a five-column table and
' lets a helper fill it with condition rows. It then copies those rows into a fresh table in POSY
' order and hands that copy to a second helper. Finally it shows up to three radio-button captions
' in lbl11, lbl12 and lbl13, each made from a group name and the chosen option name. The schema
' must exist before rows are stored, and sorting must finish before the second helper runs.
Partial Public Class RptMT2701_Out
    Inherits DataDynamics.ActiveReports.ActiveReport

#Region " ActiveReports デザイナで生成されたコード "

#End Region

  
#Region "検索条件設定"

    ''' <summary>
    ''' Both helpers receive the same Rowcount, which starts at -1 before any row is stored.
    ''' </summary>
    Private Sub sub検索条件設定処理()

        Dim myTable As DataTable = New DataTable
        Dim Rowcount As Integer

        Dim sort As String = " POSY "
        Dim dv As DataView
        Dim drv As DataRowView

        '検索条件（タイトル）部品生成
        subdtbTitle_New_Set(myTable)

        Rowcount = -1

        'タイトル行生成
        Call Sub検索条件格納(myTable, Rowcount)


        ' Setting Sort only reorders the view, so rows are copied in view order into an empty
        ' clone with the same columns. For POSY values 3, 1, 2 the clone holds them as 1, 2, 3.
        dv = myTable.DefaultView

        Dim dt As DataTable = myTable.Clone()

        dv.Sort = sort

        For Each drv In dv
            dt.ImportRow(drv.Row)
        Next

        ' The unsorted rows are dropped, and the variable now points to the sorted copy, which is
        ' the table the second helper receives.
        myTable.Clear()
        myTable = dt

        Call Sub検索条件設定(myTable, Rowcount)


        myTable = Nothing
        ' Each caption label is shown only when its group's mintFlag is 1; otherwise its
        ' visibility is left unchanged. The caption is the group name, two spaces, then the option
        ' name picked by the type value, so type 3 gives the group name plus mstrchkNm3. A type
        ' outside 1 to 8 makes the label visible but leaves its text as it was.
        If Not gudtラジオボックス項目Data(2).mintFlag = 1 Then
        Else
            lbl11.Visible = True
            Select Case gintRbn2_Type
                Case 1 : lbl11.Text = gudtラジオボックス項目Data(2).mstrGbxNm + Space(2) + gudtラジオボックス項目Data(2).mstrchkNm1
                Case 2 : lbl11.Text = gudtラジオボックス項目Data(2).mstrGbxNm + Space(2) + gudtラジオボックス項目Data(2).mstrchkNm2
                Case 3 : lbl11.Text = gudtラジオボックス項目Data(2).mstrGbxNm + Space(2) + gudtラジオボックス項目Data(2).mstrchkNm3
                Case 4 : lbl11.Text = gudtラジオボックス項目Data(2).mstrGbxNm + Space(2) + gudtラジオボックス項目Data(2).mstrchkNm4
                Case 5 : lbl11.Text = gudtラジオボックス項目Data(2).mstrGbxNm + Space(2) + gudtラジオボックス項目Data(2).mstrchkNm5
                Case 6 : lbl11.Text = gudtラジオボックス項目Data(2).mstrGbxNm + Space(2) + gudtラジオボックス項目Data(2).mstrchkNm6
                Case 7 : lbl11.Text = gudtラジオボックス項目Data(2).mstrGbxNm + Space(2) + gudtラジオボックス項目Data(2).mstrchkNm7
                Case 8 : lbl11.Text = gudtラジオボックス項目Data(2).mstrGbxNm + Space(2) + gudtラジオボックス項目Data(2).mstrchkNm8

            End Select
        End If

        ' lbl12 takes its caption from entry 1 and gintRbn1_Type, while lbl11 above uses entry 2.
        If Not gudtラジオボックス項目Data(1).mintFlag = 1 Then
        Else
            lbl12.Visible = True
            Select Case gintRbn1_Type
                Case 1 : lbl12.Text = gudtラジオボックス項目Data(1).mstrGbxNm + Space(2) + gudtラジオボックス項目Data(1).mstrchkNm1
                Case 2 : lbl12.Text = gudtラジオボックス項目Data(1).mstrGbxNm + Space(2) + gudtラジオボックス項目Data(1).mstrchkNm2
                Case 3 : lbl12.Text = gudtラジオボックス項目Data(1).mstrGbxNm + Space(2) + gudtラジオボックス項目Data(1).mstrchkNm3
                Case 4 : lbl12.Text = gudtラジオボックス項目Data(1).mstrGbxNm + Space(2) + gudtラジオボックス項目Data(1).mstrchkNm4
                Case 5 : lbl12.Text = gudtラジオボックス項目Data(1).mstrGbxNm + Space(2) + gudtラジオボックス項目Data(1).mstrchkNm5
                Case 6 : lbl12.Text = gudtラジオボックス項目Data(1).mstrGbxNm + Space(2) + gudtラジオボックス項目Data(1).mstrchkNm6
                Case 7 : lbl12.Text = gudtラジオボックス項目Data(1).mstrGbxNm + Space(2) + gudtラジオボックス項目Data(1).mstrchkNm7
                Case 8 : lbl12.Text = gudtラジオボックス項目Data(1).mstrGbxNm + Space(2) + gudtラジオボックス項目Data(1).mstrchkNm8
            End Select
        End If

        ' lbl13 follows the same rule using entry 3 and gintRbn3_Type.
        If Not gudtラジオボックス項目Data(3).mintFlag = 1 Then
        Else
            lbl13.Visible = True
            Select Case gintRbn3_Type
                Case 1 : lbl13.Text = gudtラジオボックス項目Data(3).mstrGbxNm + Space(2) + gudtラジオボックス項目Data(3).mstrchkNm1
                Case 2 : lbl13.Text = gudtラジオボックス項目Data(3).mstrGbxNm + Space(2) + gudtラジオボックス項目Data(3).mstrchkNm2
                Case 3 : lbl13.Text = gudtラジオボックス項目Data(3).mstrGbxNm + Space(2) + gudtラジオボックス項目Data(3).mstrchkNm3
                Case 4 : lbl13.Text = gudtラジオボックス項目Data(3).mstrGbxNm + Space(2) + gudtラジオボックス項目Data(3).mstrchkNm4
                Case 5 : lbl13.Text = gudtラジオボックス項目Data(3).mstrGbxNm + Space(2) + gudtラジオボックス項目Data(3).mstrchkNm5
                Case 6 : lbl13.Text = gudtラジオボックス項目Data(3).mstrGbxNm + Space(2) + gudtラジオボックス項目Data(3).mstrchkNm6
                Case 7 : lbl13.Text = gudtラジオボックス項目Data(3).mstrGbxNm + Space(2) + gudtラジオボックス項目Data(3).mstrchkNm7
                Case 8 : lbl13.Text = gudtラジオボックス項目Data(3).mstrGbxNm + Space(2) + gudtラジオボックス項目Data(3).mstrchkNm8
            End Select
        End If


    End Sub

    ''' <summary>
    ''' Defines the condition table's columns, with POSY as the integer sort key. Clear removes rows
    ''' only, so the table must not already hold these columns; adding a name that already exists
    ''' throws.
    ''' </summary>
    Private Sub subdtbTitle_New_Set(ByRef dtbtitle As DataTable)

        dtbtitle.Clear()

        dtbtitle.Columns.Add("NAME", GetType(String))
        dtbtitle.Columns.Add("POSY", GetType(Integer))
        dtbtitle.Columns.Add("FROM", GetType(String))
        dtbtitle.Columns.Add("To", GetType(String))
        dtbtitle.Columns.Add("TOFLAG", GetType(Integer))

        ' With these defaults, a new row that is left unfilled holds an empty string or 0 instead
        ' of DBNull.
        dtbtitle.Columns("NAME").DefaultValue = ""
        dtbtitle.Columns("POSY").DefaultValue = 0
        dtbtitle.Columns("FROM").DefaultValue = ""
        dtbtitle.Columns("To").DefaultValue = ""
        dtbtitle.Columns("TOFLAG").DefaultValue = 0

    End Sub

#End Region


End Class
