' Prepares this ActiveReports report's unbound fields before it reads any data, and adjusts its
' page-number layout. The DataInitialize handler may change the page-number controls, then calls
' sub検索条件設定処理, then registers five header fields and the detail fields from SubFieldAdd. It fills
' the header values from ModMT2701_Main globals and copies mintDetailMax into that module's
' progress array. Those globals must be set before the report runs, because they are read here and
' nowhere else in this file.
Option Explicit On 

Imports System.Data.OracleClient

Partial Public Class RptMT2701_Out
    Inherits DataDynamics.ActiveReports.ActiveReport

    ''' <summary>
    ''' ActiveReports raises DataInitialize once, before the data is read, so every field name must
    ''' be registered here for later events to address it by name.
    ''' </summary>
    Private Sub RptMT2701_Out_DataInitialize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.DataInitialize

        ' Only when the flag equals 1 is the page-number area changed. Label6 moves to 9.66 and
        ' the other two controls are hidden. Any other value keeps the designer layout.
        If ModMT2701_Main.gintIniTotalPage = 1 Then
            Me.Label6.Left = 9.66F
            ' With SummaryRunning.All the total-page box sums over the whole report instead of
            ' being reset per group.
            Me.txtTotalPage.SummaryRunning = DataDynamics.ActiveReports.SummaryRunning.All
            Me.txtPage.Visible = False
            Me.Label5.Visible = False
        End If

        Call sub検索条件設定処理()

        '<<<<<<<<<<<<<ここから編集
        'フィールドにセット

        Fields.Add("PGMID")
        Fields.Add("VER")
        Fields.Add("SEQ")
        Fields.Add("DATE")
        Fields.Add("TITLE")
        ' All field names are registered before any value is assigned, so the five lines below
        ' only set values on fields that already exist.
        SubFieldAdd()
        Fields("PGMID").Value = ModMT2701_Main.gstrPGMID
        Fields("VER").Value = ModMT2701_Main.gstrVER
        ' The pattern "#######0" forces at least one digit and adds no separators. A sequence of 0
        ' prints "0", and 12345 prints "12345".
        Fields("SEQ").Value = Format(ModMT2701_Main.gobjCommDB.mintPrintSEQ_999, "#######0")
        ' The format pattern carries its own Japanese prefix. The result is that fixed text
        ' followed by the current local time as year, month and day with unit characters, then
        ' 24-hour hours, minutes and seconds.
        Fields("DATE").Value = Format(Now, "印字日時 : yyyy年MM月dd日 HH:mm:ss")
        Fields("TITLE").Value = ModMT2701_Main.gHeaderTitle

        '明細数取得 ディテールの行数を入れる
        ModMT2701_Main.gcntFP.mcntFPintPbar(0) = mintDetailMax

    End Sub

    '■■■フィールドの追加
    Private Sub SubFieldAdd()
        ' Registers 133 field names: three key columns, then ten groups numbered 01 to 12, then
        ' each group's 13th member. Every Z-prefixed group directly follows its unprefixed
        ' partner.
        Fields.Add("TENPO_KEY")
        Fields.Add("BUMON")
        Fields.Add("BUMONNM")
        Fields.Add("UY01")
        Fields.Add("UY02")
        Fields.Add("UY03")
        Fields.Add("UY04")
        Fields.Add("UY05")
        Fields.Add("UY06")
        Fields.Add("UY07")
        Fields.Add("UY08")
        Fields.Add("UY09")
        Fields.Add("UY10")
        Fields.Add("UY11")
        Fields.Add("UY12")
        Fields.Add("URKEI01")
        Fields.Add("URKEI02")
        Fields.Add("URKEI03")
        Fields.Add("URKEI04")
        Fields.Add("URKEI05")
        Fields.Add("URKEI06")
        Fields.Add("URKEI07")
        Fields.Add("URKEI08")
        Fields.Add("URKEI09")
        Fields.Add("URKEI10")
        Fields.Add("URKEI11")
        Fields.Add("URKEI12")
        Fields.Add("ZURKEI01")
        Fields.Add("ZURKEI02")
        Fields.Add("ZURKEI03")
        Fields.Add("ZURKEI04")
        Fields.Add("ZURKEI05")
        Fields.Add("ZURKEI06")
        Fields.Add("ZURKEI07")
        Fields.Add("ZURKEI08")
        Fields.Add("ZURKEI09")
        Fields.Add("ZURKEI10")
        Fields.Add("ZURKEI11")
        Fields.Add("ZURKEI12")
        Fields.Add("SY01")
        Fields.Add("SY02")
        Fields.Add("SY03")
        Fields.Add("SY04")
        Fields.Add("SY05")
        Fields.Add("SY06")
        Fields.Add("SY07")
        Fields.Add("SY08")
        Fields.Add("SY09")
        Fields.Add("SY10")
        Fields.Add("SY11")
        Fields.Add("SY12")
        Fields.Add("SDKEI01")
        Fields.Add("SDKEI02")
        Fields.Add("SDKEI03")
        Fields.Add("SDKEI04")
        Fields.Add("SDKEI05")
        Fields.Add("SDKEI06")
        Fields.Add("SDKEI07")
        Fields.Add("SDKEI08")
        Fields.Add("SDKEI09")
        Fields.Add("SDKEI10")
        Fields.Add("SDKEI11")
        Fields.Add("SDKEI12")
        Fields.Add("SZDKEI01")
        Fields.Add("SZDKEI02")
        Fields.Add("SZDKEI03")
        Fields.Add("SZDKEI04")
        Fields.Add("SZDKEI05")
        Fields.Add("SZDKEI06")
        Fields.Add("SZDKEI07")
        Fields.Add("SZDKEI08")
        Fields.Add("SZDKEI09")
        Fields.Add("SZDKEI10")
        Fields.Add("SZDKEI11")
        Fields.Add("SZDKEI12")
        Fields.Add("KYAKU01")
        Fields.Add("KYAKU02")
        Fields.Add("KYAKU03")
        Fields.Add("KYAKU04")
        Fields.Add("KYAKU05")
        Fields.Add("KYAKU06")
        Fields.Add("KYAKU07")
        Fields.Add("KYAKU08")
        Fields.Add("KYAKU09")
        Fields.Add("KYAKU10")
        Fields.Add("KYAKU11")
        Fields.Add("KYAKU12")
        Fields.Add("ZKYAKU01")
        Fields.Add("ZKYAKU02")
        Fields.Add("ZKYAKU03")
        Fields.Add("ZKYAKU04")
        Fields.Add("ZKYAKU05")
        Fields.Add("ZKYAKU06")
        Fields.Add("ZKYAKU07")
        Fields.Add("ZKYAKU08")
        Fields.Add("ZKYAKU09")
        Fields.Add("ZKYAKU10")
        Fields.Add("ZKYAKU11")
        Fields.Add("ZKYAKU12")
        Fields.Add("SORI01")
        Fields.Add("SORI02")
        Fields.Add("SORI03")
        Fields.Add("SORI04")
        Fields.Add("SORI05")
        Fields.Add("SORI06")
        Fields.Add("SORI07")
        Fields.Add("SORI08")
        Fields.Add("SORI09")
        Fields.Add("SORI10")
        Fields.Add("SORI11")
        Fields.Add("SORI12")
        Fields.Add("ZSORI01")
        Fields.Add("ZSORI02")
        Fields.Add("ZSORI03")
        Fields.Add("ZSORI04")
        Fields.Add("ZSORI05")
        Fields.Add("ZSORI06")
        Fields.Add("ZSORI07")
        Fields.Add("ZSORI08")
        Fields.Add("ZSORI09")
        Fields.Add("ZSORI10")
        Fields.Add("ZSORI11")
        Fields.Add("ZSORI12")
        ' The thirteenth member of each group is added only after all twelve-column groups, in the
        ' same group order as above. Code that walks fields by position therefore finds these at
        ' the end, not beside their groups.
        Fields.Add("UY13")
        Fields.Add("URKEI13")
        Fields.Add("ZURKEI13")
        Fields.Add("SY13")
        Fields.Add("SDKEI13")
        Fields.Add("SZDKEI13")
        Fields.Add("KYAKU13")
        Fields.Add("ZKYAKU13")
        Fields.Add("SORI13")
        Fields.Add("ZSORI13")
    End Sub

End Class
