''' <summary>
''' Checks the program's data fetch against the test database, with the base date 2026/12/15 typed
''' into the screen. Each test resets the data and runs the program. It then calls FetchData and
''' reads the results from the globals gMonth, gdtbMain and gdtbTenpoTotal. The Fetch helper bundles
''' these steps: it passes extra SQL to ResetAll before the run and takes an optional setup that
''' fills more screen fields before FetchData. The Collection attribute puts these tests in the same
''' xUnit collection as ReportTests, so xUnit runs them one after another rather than in parallel,
''' which matters because they share the database and the program's globals.
''' </summary>
<Collection("program")>
Public Class DataTests

    ''' <summary>
    ''' setup runs after the base date is typed, so it can add ranges or override it, and check runs
    ''' only once FetchData has returned True, which the helper asserts itself.
    ''' </summary>
    Private Shared Sub Fetch(ByVal sql As String, ByVal check As Action(Of mFrmMT2701, Frmプリント範囲.mFrmプリント範囲), Optional ByVal setup As Action(Of Frmプリント範囲.mFrmプリント範囲) = Nothing)
        ResetAll(sql)
        RunProgram(Sub(frm, scr)
                       scr.txt日付From.Text = "2026/12/15"
                       If setup IsNot Nothing Then setup(scr)
                       Assert.True(FetchData(frm))
                       check(frm, scr)
                   End Sub)
    End Sub

    <Fact>
    Public Sub Fetch_TwelveMonthsThisAndLastYear_PerStoreAndAllStores()
        Fetch("", Sub(frm, scr)
                      ' With base date 2026/12/15 the twelve months run from March 2026 in
                      ' gMonth(1) to February 2027 in gMonth(12), so December is gMonth(10); its
                      ' range ends on the base date, 20261215, and the last-year range ends on the
                      ' same day a year earlier, 20251215.
                      Assert.Equal({202603, 202612, 202702}, {gMonth(1).intMonth, gMonth(10).intMonth, gMonth(12).intMonth})
                      Assert.Equal({20261201, 20261215, 20251215}, {gMonth(10).intStart, gMonth(10).intEnd, gMonth(10).intZEnd})
                      ' Of the two months checked, blnADD is set only for December, the month
                      ' holding the base date, and not for January, which lies after it.
                      Assert.Equal({True, False}, {gMonth(10).blnADD, gMonth(11).blnADD})
                      ' Seven rows spread over stores 1 and 2 and the all-stores code 99999, as
                      ' the distinct TENPO values below show.
                      Assert.Equal(7, gdtbMain.Rows.Count)
                      Dim r = Row(1, 10)
                      ' Suffix _02 is gMonth(2), April 2026; the list takes store 1 department 10
                      ' field by field.
                      Assert.Equal({100000D, 120000D, 84000D, 80000D, 60000D, 80000D, 90000D, 70000D, 60D, 40D},
                                   {r("U_YOSAN_02"), r("U_URKEI_02"), r("U_DKEI_02"), r("U_ZURKEI_02"), r("U_ZDKEI_02"), r("S_YOSAN_02"), r("S_DKEI_02"), r("S_ZDKEI_02"), r("K_KYAKU_02"), r("K_ZKYAKU_02")})
                      'the base date's month ends on the base date, this year and last
                      Assert.Equal({200000D, 150000D}, {Row(2, 10)("U_URKEI_10"), Row(2, 10)("U_ZURKEI_10")})
                      ' The all-stores figure of 320000 is the one the range test below cuts to
                      ' 200000 once only store 2 is left.
                      Assert.Equal({320000D, 230000D}, {Row(99999, 10)("U_URKEI_13"), Row(99999, 10)("U_ZURKEI_13")})
                      Assert.Equal(30000D, Row(99999, 30)("U_URKEI_09"))
                      Assert.Equal({"1", "2", "99999"}, gdtbMain.Rows.Cast(Of DataRow).Select(Function(x) CStr(x("TENPO"))).Distinct())
                      ' gdtbTenpoTotal is keyed by store code, so Rows.Find takes 1, 2 or 99999;
                      ' store 1 shows 80 customers in April here, where its department 10 row
                      ' above shows 60.
                      Assert.Equal(80D, gdtbTenpoTotal.Rows.Find(1)("K_KYAKU_02"))
                      Assert.Equal({80D, 60D}, {gdtbTenpoTotal.Rows.Find(2)("K_KYAKU_10"), gdtbTenpoTotal.Rows.Find(2)("K_ZKYAKU_10")})
                      Assert.Equal(175D, gdtbTenpoTotal.Rows.Find(99999)("K_KYAKU_13"))
                  End Sub)
    End Sub

    <Fact>
    Public Sub Transfers_CountAsPurchases_AndStockTakingLossLowersSalesCost()
        ' Setting VALUE1 on every SNAME row changes store 1 department 10 against the first test:
        ' S_DKEI_02 rises from 90000 to 93700 and U_DKEI_02 falls from 84000 to 83500.
        Fetch("UPDATE SNAME SET VALUE1 = 1;", Sub(frm, scr)
                                                  Assert.Equal(93700D, Row(1, 10)("S_DKEI_02"))
                                                  Assert.Equal({83500D, 59600D}, {Row(1, 10)("U_DKEI_02"), Row(1, 10)("U_ZDKEI_02")})
                                                  Assert.Equal(29800D, Row(1, 20)("U_DKEI_02"))
                                                  'department 30 has 部門区分 2: its loss is left out
                                                  Assert.Equal(10000D, Row(2, 30)("U_DKEI_09"))
                                                  Assert.Equal(233500D, Row(99999, 10)("U_DKEI_13"))
                                              End Sub)
    End Sub

    <Fact>
    Public Sub TitleFlag_DepartmentsOfTheMasterGetRowsWithoutFigures()
        ResetAll()
        ' The definition row is written after ResetAll so it is in place when the program starts;
        ' with it the fetch returns 12 rows instead of 7, including store 3 department 20, whose
        ' sales are zero, while store 1's figures stay as in the first test.
        WriteDefinition("Xmlタイトル", "Dummy,           ,0001,000,0000,0000,0000,0000,0999,00000,0000,                      ,000000000,0000000000000,0000000000000,0000000000,00000000,部 門 年 間 実 績 表,                  ,")
        RunProgram(Sub(frm, scr)
                       scr.txt日付From.Text = "2026/12/15"
                       Assert.True(FetchData(frm))
                       Assert.Equal(12, gdtbMain.Rows.Count)
                       Assert.Equal(0D, Row(3, 20)("U_URKEI_13"))
                       Assert.Equal(120000D, Row(1, 10)("U_URKEI_02"))
                   End Sub)
    End Sub

    <Fact>
    Public Sub StoreAndDepartmentRanges_NarrowTheData()
        Fetch("", Sub(frm, scr)
                      ' Store 2 with departments 10 to 19 leaves two rows, store 2 department 10
                      ' and its all-stores row, whose U_URKEI_13 drops from 320000 to 200000
                      ' because store 1 is out of range.
                      Assert.Equal(2, gdtbMain.Rows.Count)
                      Assert.NotNull(Row(2, 10))
                      Assert.Equal(200000D, Row(99999, 10)("U_URKEI_13"))
                  End Sub,
              Sub(scr)
                  scr.txt店舗From.Text = "2" : scr.txt店舗To.Text = "2"
                  scr.txt部門From.Text = "10" : scr.txt部門To.Text = "19"
              End Sub)
    End Sub

    <Fact>
    Public Sub NoMatchingData_Message15_NoOutput()
        ResetAll()
        RunProgram(Sub(frm, scr)
                       scr.txt日付From.Text = "2026/12/15"
                       scr.txt店舗From.Text = "3" : scr.txt店舗To.Text = "3"
                       ' Store 3 alone has no data, so FetchData returns False; the reply is set
                       ' up before the call because the message appears while FetchData runs.
                       Answer("|Return")
                       Assert.False(FetchData(frm))
                       Assert.Equal(0, gdtbMain.Rows.Count)
                   End Sub)
    End Sub

    <Fact>
    Public Sub QueryFailure_IsShownAndStopsTheFetch()
        ' Renaming URTZM.KYAKU makes the fetch's query fail; the error message is answered with
        ' Return, and the fetch ends with gblnCancel set on gFrm集計明細.
        ResetAll("ALTER TABLE URTZM RENAME COLUMN KYAKU TO KYAKU_X;")
        RunProgram(Sub(frm, scr)
                       scr.txt日付From.Text = "2026/12/15"
                       Answer("|Return")
                       Assert.False(FetchData(frm))
                       Assert.True(gFrm集計明細.gblnCancel)
                   End Sub)
    End Sub

    <Fact>
    Public Sub StopButton_CancelsTheFetch()
        ResetAll()
        Dim cd As New cls共通処理 With {.mstrPATH = Application.StartupPath}
        cd.pfc共通開始()
        cd.pfcDBOpen()
        ' A second connection holds an exclusive lock on URTZM in an open transaction, so the
        ' fetch's query waits; leaving the Using disposes the uncommitted transaction, which rolls
        ' it back and frees the lock before the connection closes.
        Using tr = cd.mcnnMate.BeginTransaction(), cmd As New Npgsql.NpgsqlCommand("LOCK TABLE URTZM IN ACCESS EXCLUSIVE MODE", cd.mcnnMate, tr)
            cmd.ExecuteNonQuery()
            RunProgram(Sub(frm, scr)
                           scr.txt日付From.Text = "2026/12/15"
                           ' After 500 ms the tick stops the timer, so it fires only once, and
                           ' clicks 中止 on the visible gFrm集計明細; the waiting fetch must then return
                           ' False with gblnCancel set.
                           Dim tmr As New Timer With {.Interval = 500}
                           AddHandler tmr.Tick, Sub()
                                                    tmr.Stop()
                                                    Assert.True(gFrm集計明細.Visible)
                                                    gFrm集計明細.Controls.OfType(Of Button)().First(Function(b) b.Text = "中止").PerformClick()
                                                End Sub
                           tmr.Start()
                           Assert.False(FetchData(frm))
                           Assert.True(gFrm集計明細.gblnCancel)
                       End Sub)
        End Using
        cd.mcnnMate.Close()
    End Sub

    <Fact>
    Public Sub F8_WritesTheCsv()
        Dim dir = NewFolder()
        ResetAll()
        RunProgram(Sub(frm, scr)
                       scr.txt日付From.Text = "2026/12/15"
                       ' The reply names the file dir/out; F8 writes it as out.CSV in Shift-JIS
                       ' and keeps the chosen folder in gstrIniCSV_WRITE_PATHLast.
                       Answer(dir & "/out|Return")
                       scr.subKey_Go(8)
                       Assert.Equal(dir, gstrIniCSV_WRITE_PATHLast)
                   End Sub)
        Dim lines = File.ReadAllLines(dir & "/out.CSV", ShiftJis)
        ' Nine lines: the title, the header and one line for each of the seven rows of gdtbMain.
        Assert.Equal(9, lines.Length)
        Assert.Equal("部門年間実績表(MT2701)", lines(0))
        Assert.Equal(187, lines(1).Split(","c).Length)
        Assert.StartsWith("店舗,店舗名称,部門,部門名称,202603_売上予算,202603_売上実績,", lines(1))
        Dim f = lines(2).Split(","c)
        Assert.Equal(187, f.Length)
        Assert.Equal({"1", "本店", "10", "食品"}, f.Take(4))
        ' Fields 18 to 31 are the April block of store 1 department 10; each ratio is the figure
        ' before it over the one before that times 100, e.g. 120000 / 80000 = 150.00, 90000 /
        ' 70000 = 128.57 and 36000 / 20000 = 180.00, with two decimals.
        Assert.Equal({"100000", "120000", "80000", "150.00", "80000", "90000", "70000", "128.57", "60", "40", "150.00", "36000", "20000", "180.00"}, f.Skip(18).Take(14))
        ' lines(6) is the fifth data line and already belongs to the all-stores code 99999.
        Assert.StartsWith("99999,全店舗合計,10,食品,", lines(6))
        ' The first four figures after the key fields, the March 2026 columns, are zero for store
        ' 1 department 10.
        Assert.Equal({"0", "0", "0", "0"}, f.Skip(4).Take(4))
    End Sub

End Class
