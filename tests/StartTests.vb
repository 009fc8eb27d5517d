''' <summary>
''' Checks the program's start and shutdown path and the shared routines of cls共通処理 and cls日付管理. It
''' covers reading the init settings and the database, writing and rereading the screen definition,
''' writing settings back on F1, the business calendar, messages from the message table and CSV
''' output through the file dialog. Tests touching settings or the database call ResetAll first. The
''' calendar and date-range tests build a cls日付管理 directly and need neither. One test copies the
''' built program to an empty folder, runs it as a separate mono process and presses Return on its
''' message with xdotool.
''' </summary>
<Collection("program")>
Public Class StartTests

    <Fact>
    Public Sub Start_ReadsSettingsAndDatabase_WritesTheDefinition_AndF1WritesTheSettingsBack()
        ' The extra SQL sets SNAME entry 35 to 1 and sets SYSTM's HAJIME to 4 and SIME to 20. The
        ' checks below read these back as gintIni移動反映, mint期首 and mint締日.
        ResetAll("UPDATE SNAME SET VALUE1 = 1 WHERE SUB = 35; UPDATE SYSTM SET HAJIME = 4, SIME = 20;")
        RunProgram(Sub(frm, scr)
                       ' ResetAll deleted the file, so its presence shows the program wrote it on
                       ' start.
                       Assert.True(File.Exists(DefinitionFile))
                       Assert.Equal("店舗コード*:   ", gudt項目Data(1).mstrName)
                       Assert.Equal(1, gintIni移動反映)
                       Assert.Equal(0, gintSORI_Type)
                       Assert.Equal(4, gobj日付管理.mint期首)
                       Assert.Equal(20, gobj日付管理.mint締日)
                       Assert.Equal("本部", scr.CntHP.mcntHP_NAME(1))
                       Assert.Equal("00001", scr.CntHP.mcntHP_NAME(8))
                       Assert.Equal(Format(Now, "yyyy/MM/dd"), scr.txt日付From.Text)
                       ' These are changed inside the screen because F1, which RunProgram sends
                       ' after the action, writes them to the init settings.
                       scr.glngIni担当者 = 7
                       gstrIniCSV_WRITE_PATHLast = "/tmp/csv"
                   End Sub)
        ' A fresh cls共通処理 rereads the settings file; staff 7 comes back zero-padded to five
        ' digits.
        Dim cd As New cls共通処理 With {.mstrPATH = Application.StartupPath}
        Assert.True(cd.pfc共通開始())
        Assert.Equal("00007", cd.Xml初期設定.Xml担当者)
        Assert.Equal("/tmp/csv", cd.Xml初期設定.XmlCSV_WRITE_PATHLast)

        'the definition is read back on the next start
        File.WriteAllText(DefinitionFile, File.ReadAllText(DefinitionFile, ShiftJis).Replace("店舗コード*:", "店舗番号*:"), ShiftJis)
        ' Unlike ResetAll, ResetGlobals leaves the edited definition file in place, so the next
        ' start must read the renamed field with its trailing spaces.
        ResetGlobals()
        RunProgram(Sub(frm, scr) Assert.Equal("店舗番号*:   ", gudt項目Data(1).mstrName))
    End Sub

    <Fact>
    Public Sub Start_EndsWithItsMessage_WithoutSettingsOrDatabase()
        Dim dir = NewFolder()
        ' Only the DLLs and the MT2701.exe files are copied, so the folder has no INI folder and
        ' no init settings.
        For Each strFile In Directory.GetFiles(OutDir, "*.dll").Concat(Directory.GetFiles(OutDir, "MT2701.exe*"))
            File.Copy(strFile, Path.Combine(dir, Path.GetFileName(strFile)))
        Next
        ' RunExe returns True only if the process ended after its message was answered.
        Assert.True(RunExe(dir), "no init settings")
        Directory.CreateDirectory(Path.Combine(dir, "INI"))
        ' Port 1 makes the database unreachable; the rest of the settings file is the shipped one.
        File.WriteAllText(Path.Combine(dir, "INI", "初期設定.xml"), File.ReadAllText(Path.Combine(OutDir, "INI", "初期設定.xml"), ShiftJis).Replace("Port=5432", "Port=1"), ShiftJis)
        Assert.True(RunExe(dir), "no database")
    End Sub

    'Starts the program in dir, answers its message and tells whether it then ended.
    Private Shared Function RunExe(ByVal dir As String) As Boolean
        ' The fixed six-second wait gives the separate process time to show its message before
        ' Return goes to the focused window.
        Using p = Process.Start(New ProcessStartInfo("mono", Path.Combine(dir, "MT2701.exe")) With {.UseShellExecute = False})
            Threading.Thread.Sleep(6000)
            Process.Start("xdotool", "key Return").WaitForExit()
            ' The process gets up to 20 seconds to exit; if it is still running, it is killed and
            ' counted as not ended.
            If p.WaitForExit(20000) Then Return True
            p.Kill()
            Return False
        End Using
    End Function

    <Fact>
    Public Sub BusinessCalendar_ClosingMonthAndYearStart()
        ' With closing day 20 and year start month 3, 2026/12/15 falls in the closing month
        ' 2026/11/21 to 2026/12/20, and the year starts on 2026/02/21, the day after February's
        ' closing day.
        Dim d As New cls日付管理 With {.mint締日 = 20, .mint期首 = 3, .mintStartDate = 20261215, .mintEndDate = 20261215}
        Assert.True(d.Fnc年月範囲取得())
        Assert.Equal({20261121, 20261220, 20260221}, {d.mintStart月日付, d.mintEnd月日付, d.mintStart年日付})
        ' One day past the closing day moves the date into the next closing month, 2026/12/21 to
        ' 2027/01/20, while the year start stays the same.
        d.mintStartDate = 20261221
        d.Fnc年月範囲取得()
        Assert.Equal({20261221, 20270120, 20260221}, {d.mintStart月日付, d.mintEnd月日付, d.mintStart年日付})
        ' Closing day 0 gives calendar months: 2026/03/15 lies in 03/01–03/31. With year start 4,
        ' March belongs to the year that began 2025/04/01.
        d.mint締日 = 0 : d.mint期首 = 4 : d.mintStartDate = 20260315
        d.Fnc年月範囲取得()
        Assert.Equal({20260301, 20260331, 20250401}, {d.mintStart月日付, d.mintEnd月日付, d.mintStart年日付})
        ' Closing day 30 in February ends the month on 02/28, its last day. The month starts
        ' 01/31, after January's closing on the 30th. With year start 1, the year begins
        ' 2025/12/31.
        d.mint締日 = 30 : d.mint期首 = 1 : d.mintStartDate = 20260228
        d.Fnc年月範囲取得()
        Assert.Equal({20260131, 20260228, 20251231}, {d.mintStart月日付, d.mintEnd月日付, d.mintStart年日付})
    End Sub

    <Fact>
    Public Sub DateRange_RealDatesInOrder()
        Dim d As New cls日付管理 With {.mintStartDate = 20260101, .mintEndDate = 20260131}
        Assert.True(d.Fnc日付範囲取得())
        ' An impossible end date fails, and so does a start date after the end date.
        d.mintEndDate = 20260230
        Assert.False(d.Fnc日付範囲取得())
        d.mintStartDate = 20260201 : d.mintEndDate = 20260131
        Assert.False(d.Fnc日付範囲取得())
    End Sub

    <Fact>
    Public Sub InitSettings_MissingFileFails_AndTheWriteIsReadBack()
        ResetAll()
        ' A new empty folder has no INI file, so pfc共通開始 reports False.
        Dim cd As New cls共通処理 With {.mstrPATH = NewFolder()}
        Assert.False(cd.pfc共通開始())
        cd.mstrPATH = Application.StartupPath
        Assert.True(cd.pfc共通開始())
        cd.Xml初期設定.Xml担当者 = "00042"
        cd.mintPrintSEQ_999 = 12
        ' psb共通終了 writes both the changed staff and mintPrintSEQ_999, and the second instance
        ' reads both back.
        cd.psb共通終了()
        Dim cd2 As New cls共通処理 With {.mstrPATH = Application.StartupPath}
        Assert.True(cd2.pfc共通開始())
        Assert.Equal("00042", cd2.Xml初期設定.Xml担当者)
        Assert.Equal(12, cd2.mintPrintSEQ_999)
        Assert.Contains("shift_jis", File.ReadAllText(IniFile, ShiftJis))
    End Sub

    <Fact>
    Public Sub Messages_FromTheMessageTable()
        ResetAll()
        Dim cd As New cls共通処理 With {.mstrPATH = Application.StartupPath}
        cd.pfc共通開始()
        Assert.True(cd.pfcDBOpen())
        ' Message 15,15 exists in the seeded table but 99,99 does not; the failed lookup leaves
        ' mstrMsg_1 empty.
        Assert.True(cd.FncGET_MSG(15, 15))
        Assert.Equal("該当データは存在しません。", cd.mstrMsg_1)
        Assert.False(cd.FncGET_MSG(99, 99))
        Assert.Equal("", cd.mstrMsg_1)
        cd.pfcGetSysdate()
        Assert.Equal(CInt(Format(Now, "yyyyMMdd")), cd.mintSYSDATE)
        cd.mcnnMate.Close()
    End Sub

    <Fact>
    Public Sub FileOutput_DialogStatuses_NewFileAndAppend()
        Dim dir = NewFolder()
        Dim cd As New cls共通処理 With {.mstrCSV_Write_Title = "ＣＳＶ書出し", .mstrCSV_Write_Path = dir, .mstrCSV_Write_Name = "a.csv",
                                       .mstrCSV_Write_Filter = "CSVファイル(*.csv)|*.CSV", .mstrCSV_Write_Filter_Chk = ".CSV"}
        ' The typed path has no extension; the chosen name comes back with .CSV added, and status
        ' 0 means a file was chosen.
        Answer(dir & "/data|Return")
        cd.pfcCSV_Write_Main()
        Assert.Equal(0, cd.mintCSV_Write_Status)
        Assert.Equal(dir & "/data.CSV", cd.mstrCSV_Write_File_Name)
        ' True appends and adds a line break; False overwrites without one. So the heading starts
        ' the file, the row is appended, and the last call leaves only "新".
        Assert.True(cd.pfcCSV_Write_Item("MT2701", False, "見出し" & vbNewLine))
        Assert.True(cd.pfcCSV_Write_Item("MT2701", True, "1,本店"))
        Assert.Equal("見出し" & vbNewLine & "1,本店" & vbNewLine, File.ReadAllText(cd.mstrCSV_Write_File_Name, ShiftJis))
        Assert.True(cd.pfcCSV_Write_Item("MT2701", False, "新"))
        Assert.Equal("新", File.ReadAllText(cd.mstrCSV_Write_File_Name, ShiftJis))

        'an existing file the user does not overwrite, then a cancelled dialog
        Answer(dir & "/data.CSV|Return", "|Tab Return")
        cd.pfcCSV_Write_Main()
        Assert.Equal(2, cd.mintCSV_Write_Status)
        Answer("|Escape")
        cd.pfcCSV_Write_Main()
        Assert.Equal(1, cd.mintCSV_Write_Status)
        ' A folder given as the file name cannot be written, so pfcCSV_Write_Item returns False
        ' instead of throwing.
        cd.mstrCSV_Write_File_Name = dir
        Assert.False(cd.pfcCSV_Write_Item("MT2701", True, "x"))
    End Sub

End Class
