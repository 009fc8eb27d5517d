Imports DataDynamics.ActiveReports

''' <summary>
''' Runs the report RptMT2701_Out on fetched data and checks what its sections show, what the F5, F6
''' and F7 keys produce and that the printer setting is kept. The Format handlers capture the text
''' of named controls each time a section is laid out, so the lists hold one entry per detail row,
''' store header and store footer, in print order. The key tests drive the program through xdotool
''' and timers, and read the outputs of the ActiveReports stubs: the viewer's document, the PDF file
''' and the spool folder that Print fills.
''' </summary>
<Collection("program")>
Public Class ReportTests

    Private Shared Function TextOf(ByVal sec As Section, ByVal name As String) As String
        ' A control that is not a TextControl makes DirectCast throw InvalidCastException.
        Return DirectCast(sec.Controls.Find(Function(c) c.Name = name), TextControl).Text
    End Function

    <Fact>
    Public Sub Report_DetailsAndStoreFooters()
        ResetAll()
        Dim details As New List(Of String)
        Dim footers As New List(Of String)
        Dim headers As New List(Of String)
        Dim pages = 0
        RunProgram(Sub(frm, scr)
                       scr.txt日付From.Text = "2026/12/15"
                       Assert.True(FetchData(frm))
                       gcntFP = scr.CntFP
                       Dim rpt As New RptMT2701_Out
                       Dim det = rpt.Sections("Detail"), grpH = rpt.Sections("GrpHeadTENPO"), foot = rpt.Sections("GrpFootTENPO")
                       ' The texts are read inside the handlers because the same controls show
                       ' each row in turn; after Run only the last values are left, which the
                       ' header checks below read.
                       AddHandler det.Format, Sub() details.Add(String.Join("|", TextOf(det, "txtBUMON"), TextOf(det, "txtBUMONNM"), TextOf(det, "txtURKEI02"), TextOf(det, "txtZURKEI02"),
                                                                           TextOf(det, "txtURKEIHI02"), TextOf(det, "txtURKEIHI03"), TextOf(det, "txtSORI02"), TextOf(det, "txtSORIHI02"), TextOf(det, "txtH01")))
                       AddHandler foot.Format, Sub() footers.Add(String.Join("|", TextOf(foot, "txtTURKEI02"), TextOf(foot, "txtTKYAKU02"), TextOf(foot, "txtTZKYAKU02"),
                                                                            TextOf(foot, "txtTKYAKU10"), TextOf(foot, "txtTKYAKUHI02"), TextOf(foot, "txtTURKEIHI10"), TextOf(foot, "txtTBumonNm")))
                       AddHandler grpH.Format, Sub() headers.Add(TextOf(grpH, "lblH_TENPO_NM"))
                       rpt.Run()
                       pages = rpt.Document.Pages.Count
                       ' Only December, the base-date month in txtHDATE10, is bold; January in
                       ' txtHDATE11 is not.
                       Assert.Equal("2026/04", TextOf(grpH, "txtHDATE02"))
                       Assert.True(rpt.Sections("GrpHeadTENPO").Controls.OfType(Of TextBox).First(Function(c) c.Name = "txtHDATE10").Font.Bold)
                       Assert.False(rpt.Sections("GrpHeadTENPO").Controls.OfType(Of TextBox).First(Function(c) c.Name = "txtHDATE11").Font.Bold)
                   End Sub)
        ' 150.00% is 120000 against 80000 and 180.00% is 36000 against 20000, the same ratios as
        ' in the CSV.
        Assert.Equal("10|食品|120,000|80,000|150.00%||36,000|180.00%|売上予算 : ", details(0))
        Assert.Equal(7, details.Count)
        'each store footer shows that store's customers (store 1: April 80 against 40; store 2: December 80)
        Assert.Equal({"170,000|80|40|0|200.00%||店舗合計", "0|0|0|80||133.33%|店舗合計", "170,000|80|40|80|200.00%|133.33%|店舗合計"}, footers)
        Assert.Equal({"本店", "駅前店", "全店舗合計"}, headers)
        Assert.Equal(6, pages)
    End Sub

    <Fact>
    Public Sub F5_ShowsThePagesUntilClosed_AgainByKeyWhileTheScreenHasTheFocus()
        ResetAll()
        Dim pages As New List(Of Integer)
        RunProgram(Sub(frm, scr)
                       scr.txt日付From.Text = "2026/12/15"
                       ' Each tick looks for a visible preview whose Tag is still empty, records
                       ' its page count and sends Escape to close it; marking the Tag keeps a
                       ' preview that is still closing from being counted twice.
                       Dim tmr As New Timer With {.Interval = 200}
                       AddHandler tmr.Tick, Sub()
                                                Dim prv = Application.OpenForms.OfType(Of mFrmRptPrint)().FirstOrDefault(Function(x) x.Visible)
                                                If prv Is Nothing OrElse prv.Tag IsNot Nothing Then Exit Sub
                                                prv.Tag = True
                                                pages.Add(prv.Viewer1.Document.Pages.Count)
                                                Process.Start("xdotool", "windowfocus " & TopWindow(prv) & " key Escape")
                                            End Sub
                       tmr.Start()
                       ' F5 is pressed twice, each time waiting up to 60 s while DoEvents lets the
                       ' timer and the preview run; if the second preview never opens, pages ends
                       ' with one entry and the final assert fails.
                       For Each n In {1, 2}
                           Process.Start("xdotool", "windowfocus " & TopWindow(scr) & " key F5")
                           Dim sw = Stopwatch.StartNew()
                           Do While pages.Count < n AndAlso sw.ElapsedMilliseconds < 60000
                               Application.DoEvents()
                               Threading.Thread.Sleep(50)
                           Loop
                       Next
                       tmr.Stop()
                       Assert.Equal(1, gintPrintType)
                   End Sub)
        Assert.Equal({6, 6}, pages)
    End Sub

    <Fact>
    Public Sub F7_WritesThePdf_AndF6PrintsToTheSpool()
        Dim dir = NewFolder()
        Dim spool = Path.Combine(OutDir, "spool", "TESTPRN")
        ' The spool folder of TESTPRN is deleted first so that Assert.Single sees only the file
        ' that F6 prints in this run.
        If Directory.Exists(spool) Then Directory.Delete(spool, True)
        ResetAll()
        RunProgram(Sub(frm, scr)
                       scr.txt日付From.Text = "2026/12/15"
                       Answer(dir & "/report|Return")
                       Process.Start("xdotool", "windowfocus " & TopWindow(scr)).WaitForExit()
                       scr.subKey_Go(7)
                       ' The print counter is 1 after F7; the check at the end reads XmlPrintNo
                       ' back through a new cls共通処理 after the program has ended.
                       Assert.Equal(1, gobjCommDB.mintPrintSEQ_999)
                       gstrPrinterNm = "TESTPRN"
                       scr.subKey_Go(6)
                       Assert.Equal("印刷が終了しました。", scr.CntFP.lblMsg.Text)
                   End Sub)
        Dim pdf = File.ReadAllText(dir & "/report.PDF", System.Text.Encoding.ASCII)
        Assert.StartsWith("%PDF-1.4", pdf)
        ' SavePdf writes "/Count 6 >>" in its Pages object for six pages, in the exported file and
        ' in the spooled one.
        Assert.Contains("/Count 6 ", pdf)
        Dim spooled = Directory.GetFiles(spool, "*.pdf")
        Assert.Single(spooled)
        Assert.Contains("/Count 6 ", File.ReadAllText(spooled(0), System.Text.Encoding.ASCII))
        Dim cd As New cls共通処理 With {.mstrPATH = Application.StartupPath}
        cd.pfc共通開始()
        Assert.Equal("2", cd.Xml初期設定.XmlPrintNo)
    End Sub

    <Fact>
    Public Sub PrinterSetting_IsKeptInTheDefinition()
        ResetAll()
        RunProgram(Sub(frm, scr)
                       Dim frmSet As New FrmMT2701_設定
                       frmSet.sub保存("PRN1")
                       Assert.Equal({"PRN1", "PRN1"}, {gstrPrinterNm, scr.CntHP.mcntHP_NAME(11)})
                   End Sub)
        ' ResetGlobals runs between the two runs, so the second run must find PRN1 again on
        ' start-up, both in gstrPrinterNm and in item 11 of CntHP.mcntHP_NAME.
        ResetGlobals()
        RunProgram(Sub(frm, scr) Assert.Equal({"PRN1", "PRN1"}, {gstrPrinterNm, scr.CntHP.mcntHP_NAME(11)}))
    End Sub

End Class
