''' <summary>
''' Drives the condition screen of the running program through RunProgram, checking its controls,
''' error flag, message line and function keys after each scripted input. Every test starts with
''' ResetAll, so the shipped settings, a missing definition file and freshly seeded database rows
''' give the same starting screen. Tests that need a changed definition call WriteDefinition before
''' RunProgram. Dialogs the program will open are answered ahead of time by Answer, which runs on a
''' background thread. The collection attribute puts the class in the shared program collection,
''' whose tests never run in parallel.
''' </summary>
<Collection("program")>
Public Class ScreenTests

    <Fact>
    Public Sub Screen_BuiltFromTheDefaultDefinition()
        ' ResetAll deletes the definition file, so the screen is built from the default definition
        ' that the program writes on start.
        ResetAll()
        RunProgram(Sub(frm, scr)
                       Assert.Equal({True, True, True, False}, {scr.txt店舗From.Visible, scr.txt店舗To.Visible, scr.txt日付From.Visible, scr.txt日付To.Visible})
                       Assert.Equal({True, True, False, False}, {scr.txt部門From.Visible, scr.txt部門To.Visible, scr.lbl年月.Visible, scr.txt仕入先From.Visible})
                       ' These are the start values from the definition: 0 to 99999 for txt店舗 and
                       ' 0 to 9999 for txt部門. F3_PutsTheStartValuesBack checks that F3 restores
                       ' them.
                       Assert.Equal({"0", "99999", "0", "9999"}, {scr.txt店舗From.Text, scr.txt店舗To.Text, scr.txt部門From.Text, scr.txt部門To.Text})
                       Assert.Equal({True, True}, {scr.chk1_1.Checked, scr.chk1_2.Checked})
                       Assert.Equal({"個別店舗", "店舗合計"}, {scr.chk1_1.Text, scr.chk1_2.Text})
                       ' Fkey is indexed by key number: keys 1, 3, 8, 13 and 17 are expected
                       ' enabled, and 9 disabled.
                       Assert.Equal({True, True, True, False, True, True}, {scr.Fkey(1), scr.Fkey(3), scr.Fkey(8), scr.Fkey(9), scr.Fkey(13), scr.Fkey(17)})
                       Assert.Equal("MT2701部門年間実績表", scr.Text)
                       Assert.False(scr.mblnERR_On)
                       'boxes take as many Shift_JIS bytes as the definition allows
                       scr.txt店舗From.Text = "123456"
                       scr.txt部門From.Text = "部門1"
                       ' txt店舗From keeps 5 of the 6 bytes. "部門1" is 2+2+1 = 5 Shift_JIS bytes and
                       ' is cut to "部門", which is 4 bytes, the same length as the start value
                       ' 9999.
                       Assert.Equal({"12345", "部門"}, {scr.txt店舗From.Text, scr.txt部門From.Text})
                   End Sub)
    End Sub

    <Fact>
    Public Sub InputChecks_SetTheErrorFlag_AndF5StopsWithMessage17()
        ResetAll()
        RunProgram(Sub(frm, scr)
                       ' A non-numeric code sets the error flag at once, and the message line
                       ' names 店舗コード.
                       scr.txt店舗From.Text = "1a"
                       Assert.True(scr.mblnERR_On)
                       Assert.Contains("店舗コード", scr.CntFP.lblMsg.Text)
                       ' subKey_Go(5) is F5; while the error flag is set, it shows the fixed
                       ' message instead of fetching.
                       scr.subKey_Go(5)
                       Assert.Equal("条件に誤りがあります。入力を確認してください。", scr.CntFP.lblMsg.Text)
                       scr.txt店舗From.Text = "10"
                       Assert.False(scr.mblnERR_On)
                       ' A To value below its From value (9 < 10) is also an error, so the pair is
                       ' checked for order.
                       scr.txt店舗To.Text = "9"
                       Assert.True(scr.mblnERR_On)
                       scr.txt店舗To.Text = "99999"
                       ' February 30 is rejected. An empty date is an error with its own message.
                       ' The eight-digit form 20261215 is accepted.
                       scr.txt日付From.Text = "2026/02/30"
                       Assert.True(scr.mblnERR_On)
                       scr.txt日付From.Text = ""
                       Assert.True(scr.mblnERR_On)
                       Assert.Contains("基準日付を入力してください", scr.CntFP.lblMsg.Text)
                       scr.txt日付From.Text = "20261215"
                       Assert.False(scr.mblnERR_On)
                   End Sub)
    End Sub

    <Fact>
    Public Sub F3_PutsTheStartValuesBack()
        ResetAll()
        Dim intNewGo = 0
        RunProgram(Sub(frm, scr)
                       ' Counts how often Frmプリント範囲_Disp_New_Go is raised; F3 must raise it
                       ' exactly once.
                       AddHandler scr.Frmプリント範囲_Disp_New_Go, Sub() intNewGo += 1
                       scr.txt店舗From.Text = "x"
                       scr.txt部門To.Text = "20"
                       scr.txt日付From.Text = "2020/01/01"
                       scr.subKey_Go(3)
                       ' F3 restores the start values and today's date, clears the error left by
                       ' "x", and sets mblnChk_Cancel.
                       Assert.Equal({"0", "9999", Format(Now, "yyyy/MM/dd")}, {scr.txt店舗From.Text, scr.txt部門To.Text, scr.txt日付From.Text})
                       Assert.True(scr.mblnChk_Cancel)
                       Assert.False(scr.mblnERR_On)
                       Assert.Equal(1, intNewGo)
                   End Sub)
    End Sub

    <Fact>
    Public Sub StaffChange_OnlyForStaffOfTheMaster()
        ResetAll()
        RunProgram(Sub(frm, scr)
                       ' Queues answers for two input boxes in order: the first F13 gets 99, the
                       ' second gets 7.
                       Answer("99|Return", "7|Return")
                       scr.subKey_Go(13)
                       ' Unknown staff 99 leaves header field 8 at 00001 and shows the
                       ' not-registered message.
                       Assert.Equal("00001", scr.CntHP.mcntHP_NAME(8))
                       Assert.Equal("担当者 99 は登録されていません。", scr.CntFP.lblMsg.Text)
                       scr.subKey_Go(13)
                       Assert.Equal("00007", scr.CntHP.mcntHP_NAME(8))
                   End Sub)
        ' Checked after RunProgram returns, so the accepted staff 7 is still in glngIni担当者 after
        ' closing with F1.
        Assert.Equal(7, glngIni担当者)
    End Sub

    <Fact>
    Public Sub StoreFreeSelection_TheTickedStoresReachTheFetch()
        ResetAll()
        ' Replaces only the Xml店舗 entry of the default definition; the screen then hides the txt店舗
        ' boxes and shows btn店舗自由選択.
        WriteDefinition("Xml店舗", "Dummy,店舗コード*:   ,0011,003,0220,0110,0001,0001,0003,00001,0000,店舗                  ,000000001,0000000000000,0000000099999,0000000005,00000001,店舗を選択してください。,                  ,")
        ' Attached before the program starts, this handler runs when the selection dialog shows:
        ' it expects three entries, ticks the second and confirms.
        AddHandler gFrmプリント範囲.gFrm店舗選択.Shown, Sub(s, e)
                                                         Dim dlg = gFrmプリント範囲.gFrm店舗選択
                                                         Assert.Equal(3, dlg.lstSelect.Items.Count)
                                                         dlg.lstSelect.SetItemChecked(1, True)
                                                         dlg.btnOK.PerformClick()
                                                     End Sub
        RunProgram(Sub(frm, scr)
                       Assert.False(scr.txt店舗From.Visible)
                       Assert.True(scr.Controls("btn店舗自由選択").Visible)
                       scr.txt日付From.Text = "2026/12/15"
                       ' FetchData calls the private data step directly, so no report is shown;
                       ' the ticked second entry arrives as 2 in mudtTENPO_SET.
                       Assert.True(FetchData(frm))
                       Assert.Equal({2}, gFrm集計明細.mudtTENPO_SET)
                       ' The fetched rows carry only TENPO 2 and 99999.
                       Assert.Equal({"2", "99999"}, gdtbMain.Rows.Cast(Of DataRow).Select(Function(x) CStr(x("TENPO"))).Distinct())
                       'the report's conditions name the free selection (flag 11)
                       gcntFP = scr.CntFP
                       Dim rpt As New RptMT2701_Out
                       rpt.Run()
                       Assert.Equal("自由選択", DirectCast(rpt.Sections("GrpHeadTENPO").Controls(14), DataDynamics.ActiveReports.Label).Text)
                   End Sub)
    End Sub

    <Fact>
    Public Sub RadioGroup_TheChosenOptionReachesItsType()
        ResetAll()
        ' Replaces Xmlラジオ1 so that the screen builds grprbn1 with options named rbn1_1 onward.
        WriteDefinition("Xmlラジオ1", "　Dummy,1,縦軸項目　　,820,100,180,250,1,040,030,売上数  ,1,040,055,売上額  ,1,040,080,仕入数  ,1,040,105,仕入額  ,1,040,130,在庫数　,1,040,155,在庫額　        ,1,040,180,粗利益率,1,040,205,粗利益額,")
        Dim intChg = 0
        RunProgram(Sub(frm, scr)
                       AddHandler scr.Frmプリント範囲_Rbn1Chg, Sub(e) intChg = e
                       ' Before any change, gintRbn1_Type holds 1.
                       Assert.Equal(1, gintRbn1_Type)
                       DirectCast(scr.Controls("grprbn1").Controls("rbn1_3"), RadioButton).Checked = True
                       ' Checking rbn1_3 both stores 3 in gintRbn1_Type and raises
                       ' Frmプリント範囲_Rbn1Chg with 3.
                       Assert.Equal({3, 3}, {gintRbn1_Type, intChg})
                   End Sub)
    End Sub

End Class
