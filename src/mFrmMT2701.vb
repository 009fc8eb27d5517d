' Runs as a hidden, disabled launcher form around the print-range dialog. Load starts the common
' layer, opens or reuses the database connection and gives it to every shared helper object,
' copies the company settings into globals, and reads the screen-definition XML into the global
' item arrays. Shown then wires the dialog's events, hands it those arrays, sets up its header and
' function keys, shows it modally and closes this form. FormClosed writes settings back and
' releases the globals. Load must finish before Shown runs, and a failed definition read closes
' the form during Load.
Option Strict Off
Option Explicit On
Imports System.Xml.Serialization
Imports System.IO
Imports System.Text

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class mFrmMT2701
    Inherits System.Windows.Forms.Form

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Relative to the startup path; subXml_画面定義_Read prefixes gstrAPL_PATH, and Shown passes the
    ''' same relative path on to the print-range dialog.
    ''' </summary>
    Dim mstr画面定義_File As String = "\INI\MT2701_部門年間実績表.xml"

    ''' <summary>
    ''' The definition XML is decoded with this encoding rather than whatever the XML declaration
    ''' says, because the StreamReader is built with it.
    ''' </summary>
    Dim Shift_JIS As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_JIS")
    Dim mstrXml画面定義_File As String
    ''' <summary>
    ''' Replaced by the deserialized object on a successful read; Shown reads its printer name for
    ''' the header.
    ''' </summary>
    Public mXml画面定義 As New XmlData
    Dim serializer As New XmlSerializer(GetType(XmlData))

    ''' <summary>
    ''' True only when Load opened the connection itself, so FormClosed closes only a connection
    ''' this form owns and leaves one that was already open alone.
    ''' </summary>
    Dim mblnDBOpen As Boolean

    Dim mdecRec_Cnt As Decimal = 0D
    Dim mdecRec_Cnt_M As Decimal = 0D
    Dim mdecRec_Cnt_T As Decimal = 0D

    Private mTxtBox As NnsTextBox.NnsTextBox
    Private mintTag As Integer
    Private mstrCommand As String
    Private mintBakGot_e As Integer

    Private mblnBumonFree_Get As Boolean = False
    Private mblnMakerFree_Get As Boolean = False
    Private mblnKisetuFree_Get As Boolean = False

    Public Sub New()
        InitializeComponent()
    End Sub

    'メイン処理
    ''' <summary>
    ''' Windows Forms needs a single-threaded apartment on the UI thread.
    ''' </summary>
    <STAThread()> _
    Public Shared Sub Main()
        ' The message loop lasts until this form closes. The form is tiny and disabled, so the
        ' user sees only the dialog shown from Shown.
        Application.Run(New mFrmMT2701)
    End Sub

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.SuspendLayout()
        '
        'mFrmMT2701
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(104, 19)
        Me.ControlBox = False
        Me.Enabled = False
        Me.ForeColor = System.Drawing.Color.White
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "mFrmMT2701"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Tag = ""
        Me.TransparencyKey = System.Drawing.Color.White
        Me.ResumeLayout(False)

    End Sub

    ''' <summary>
    ''' The operator code is saved zero-padded to five digits (42 becomes "00042") and the level as
    ''' one digit. These are set before psb共通終了 runs.
    ''' </summary>
    Private Sub mFrmMT2701_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed

        '初期情報設定
        gobjCommDB.Xml初期設定.Xml担当者 = Format(glngIni担当者, "00000")
        gobjCommDB.Xml初期設定.Xml担当Level = Format(gintIni担当Level, "0")
        gobjCommDB.Xml初期設定.XmlCSV_WRITE_PATHLast = gstrIniCSV_WRITE_PATHLast
        gobjCommDB.psb共通終了()

        If mblnDBOpen = True Then
            gobjCommDB.mcnnMate.Close()
        End If

        ' Once these are Nothing, any later use of them from Load or Shown would fail, which is
        ' why both check IsDisposed after a close.
        ModMT2701_Main.gobjCommDB = Nothing
        ModMT2701_Main.gobjTenpo = Nothing
        ModMT2701_Main.gobjBumon = Nothing
        ModMT2701_Main.gobjTanto = Nothing
        ModMT2701_Main.gobjSystm = Nothing
        ModMT2701_Main.gobjSyohn = Nothing
        ModMT2701_Main.gobjEigyo = Nothing
        ModMT2701_Main.gobjSname = Nothing
        ModMT2701_Main.gFrmMs_Get = Nothing
        gFrm集計明細 = Nothing
        gFrmプリント範囲 = Nothing
    End Sub

    Private Sub mFrmMT2701_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        'コモンから初期情報取得
        gstrVER = "Ver " + ProductVersion
        gstrAPL_PATH = Application.StartupPath
        gobjCommDB.mstrPATH = gstrAPL_PATH
        ' End stops the process at once, so FormClosed does not run and nothing is written back.
        If gobjCommDB.pfc共通開始() = False Then
            MsgBox("プログラム開始できませんでした。強制終了いたします。")
            End
        End If

        ' An open connection is reused and handed to the common layer. Otherwise the common layer
        ' opens one and this form adopts it and owns it.
        If mcnnMate.State = ConnectionState.Closed Then
            If gobjCommDB.pfcDBOpen = False Then
                MsgBox("データベースに接続できませんでした。強制終了いたします。")
                End
            End If
            mcnnMate = gobjCommDB.mcnnMate

            mblnDBOpen = True
        Else
            gobjCommDB.mcnnMate = mcnnMate
            mblnDBOpen = False
        End If

        'コネクションの設定
        gobjTenpo.mcnnMate = gobjCommDB.mcnnMate
        gobjBumon.mcnnMate = gobjCommDB.mcnnMate
        gobjTanto.mcnnMate = gobjCommDB.mcnnMate
        gobjSystm.mcnnMate = gobjCommDB.mcnnMate
        gobjSyohn.mcnnMate = gobjCommDB.mcnnMate
        gobjEigyo.mcnnMate = gobjCommDB.mcnnMate
        gobjSname.mcnnMate = gobjCommDB.mcnnMate
        gFrmMs_Get.mcnnMate = gobjCommDB.mcnnMate
        gFrm集計明細.gcnnMate = gobjCommDB.mcnnMate
        gFrmプリント範囲.mcnnMate = gobjCommDB.mcnnMate

        'コモンDBの取得
        gobjTenpo.mobjcommDB = gobjCommDB
        gobjBumon.mobjcommDB = gobjCommDB
        gobjTanto.mobjcommDB = gobjCommDB
        gobjSyohn.mobjcommDB = gobjCommDB
        gobjEigyo.mobjcommDB = gobjCommDB
        gobjSname.mobjcommDB = gobjCommDB
        gFrmプリント範囲.gobjCommDB = gobjCommDB

        'システム日付の取得 ***  ***  ***
        gobjCommDB.pfcGetSysdate()
        ' These values from the database clock are overwritten further down with the local clock.
        gintSTART_Date = gobjCommDB.mintSYSDATE
        gintSTART_Time = gobjCommDB.mintSYSDATE_Time

        '初期情報取得
        gintIni会社 = gobjCommDB.Xml初期設定.Xml会社
        gintIni店舗 = gobjCommDB.Xml初期設定.Xml店舗
        gstrIni名称 = gobjCommDB.Xml初期設定.Xml名称
        gintIni端末 = gobjCommDB.Xml初期設定.Xml端末
        gstrIni端末名称 = gobjCommDB.Xml初期設定.Xml端末名称
        glngIni担当者 = gobjCommDB.Xml初期設定.Xml担当者
        gintIni複数起動 = gobjCommDB.Xml初期設定.Xml複数起動
        gstrIniオラクル = gobjCommDB.Xml初期設定.Xmlオラクル
        gstrIniCSV_READ_PATH = gobjCommDB.Xml初期設定.XmlCSV_READ_PATH
        gstrIniCSV_READ_PATHLast = gobjCommDB.Xml初期設定.XmlCSV_READ_PATHLast
        gintIniCSV_READ_Last = gobjCommDB.Xml初期設定.XmlCSV_READ_Last
        gstrIniCSV_WRITE_PATH = gobjCommDB.Xml初期設定.XmlCSV_WRITE_PATH
        gstrIniCSV_WRITE_PATHLast = gobjCommDB.Xml初期設定.XmlCSV_WRITE_PATHLast
        gintIniCSV_WRITE_Last = gobjCommDB.Xml初期設定.XmlCSV_WRITE_Last
        gstrIniEXCEL_PATH = gobjCommDB.Xml初期設定.XmlEXCEL_PATH
        gstrIniPDF_PATH = gobjCommDB.Xml初期設定.XmlPDF_PATH
        gstrIniLOG_PATH = gobjCommDB.Xml初期設定.XmlLOG_PATH
        gstrIniLOG = gobjCommDB.Xml初期設定.XmlLOG
        gintIni端末Level = gobjCommDB.Xml初期設定.Xml端末Level
        gintIni担当Level = gobjCommDB.Xml初期設定.Xml担当Level
        gintIniメンテMode = gobjCommDB.Xml初期設定.XmlメンテMode
        gblnIni実行chk = gobjCommDB.Xml初期設定.Xml実行チェック
        gintIniSuperPassWord = gobjCommDB.Xml初期設定.XmlSuperPassWord
        gintIniPrintNo = gobjCommDB.Xml初期設定.XmlPrintNo
        gintIni検索 = gobjCommDB.Xml初期設定.Xml検索
        gintIni処理店舗 = gobjCommDB.Xml初期設定.Xml処理店舗
        gstrIniプリンター = gobjCommDB.Xml初期設定.Xmlプリンター
        gintIni週開始曜日 = gobjCommDB.Xml初期設定.Xml週開始曜日
        gintIni下代表示 = gobjCommDB.Xml初期設定.Xml下代表示
        gintIniTotalPage = gobjCommDB.Xml初期設定.XmlTotalPage

        ' Stays 0 when the lookup fails. Element 0 of mudtSNAME acts as both the key (company,
        ' main 999, sub 35) and the result, whose VALUE1 is read back.
        gintIni移動反映 = 0
        With gobjSname
            .mudtSNAME(0).mintKAISYA = gintIni会社
            .mudtSNAME(0).mintMAIN = 999
            .mudtSNAME(0).mlngSUB = 35
            If .fncその他名_get = True Then
                gintIni移動反映 = .mudtSNAME(0).mdecVALUE1
            End If
        End With

        ' Same lookup pattern with sub key 96, defaulting to 0 when nothing is found.
        gintSORI_Type = 0
        With gobjSname
            .mudtSNAME(0).mintKAISYA = gintIni会社
            .mudtSNAME(0).mintMAIN = 999
            .mudtSNAME(0).mlngSUB = 96
            If .fncその他名_get = True Then
                gintSORI_Type = .mudtSNAME(0).mdecVALUE1
            End If
        End With

        ' Holds the raw command-line argument text of the process.
        mstrCommand = Command()

        ' Fills the global item arrays that Shown copies into the dialog, so it has to run before
        ' Shown.
        subXml_画面定義_Read()
        ' A definition that could not be read closed the form, and FormClosed let go of the objects used below.
        If Me.IsDisposed Then Exit Sub

        'システム環境の取得
        gobjSystm.subシステム_Clear_All()
        ' The system record is cleared first, so the key written to element 0 is the only input to
        ' the fetch. The fiscal-start and closing-day values are then read from that same element.
        gobjSystm.mudtSYSTM(0).mintKAISYA = gintIni会社
        gobjSystm.fncシステム_get()

        '期首の取得 
        gint期首 = gobjSystm.mudtSYSTM(0).mintHAJIME
        gint締日 = gobjSystm.mudtSYSTM(0).mintSIME
        gobj日付管理.mint週開始 = gintIni週開始曜日
        gobj日付管理.mint期首 = gint期首
        gobj日付管理.mint締日 = gint締日

        ' Option Strict Off converts the formatted text to integers, so 2:05:09 PM becomes 140509.
        gintSTART_Date = Format(Now, "yyyyMMdd")
        gintSTART_Time = Format(Now, "HHmmss") 


        '一覧表示の項目
        subMainDataTable_Set()

        '一覧表示の項目
        subTenpoTotalDataTable_Set()

    End Sub

    ''' <summary>
    ''' Runs the whole dialog session inside the Shown event. This form stays disabled behind the
    ''' dialog the entire time.
    ''' </summary>
    Private Sub FrmMT2701_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        Dim i As Integer
        ' Mono raises Shown for a form that Load closed as well.
        If Me.IsDisposed Then Exit Sub
        '印刷帳票初期設定
        With gFrmプリント範囲
            ' Each event of the dialog is routed to a handler on this form. Shown runs only once,
            ' so each handler is attached only once.
            AddHandler .Frmプリント範囲_ShownGo, AddressOf Me.gFrmプリント範囲_ShownGo
            AddHandler .Frmプリント範囲_Disp_New_Go, AddressOf Me.gFrmプリント範囲_Disp_New_Go
            AddHandler .Frmプリント範囲_Out, AddressOf Me.gFrmプリント範囲_Out
            AddHandler .Frmプリント範囲_TxtIn, AddressOf Me.gFrmプリント範囲_TxtIn
            AddHandler .Frmプリント範囲_Lost, AddressOf Me.gFrmプリント範囲_Lost
            AddHandler .Frmプリント範囲_Got, AddressOf Me.gFrmプリント範囲_Got

            AddHandler .Frmプリント範囲_Txtchg, AddressOf Me.gFrmプリント範囲_TxtChg
            AddHandler .Frmプリント範囲_Rbn1Chg, AddressOf Me.gFrmプリント範囲_Rbn1Chg
            AddHandler .Frmプリント範囲_Rbn2Chg, AddressOf Me.gFrmプリント範囲_Rbn2Chg
            AddHandler .Frmプリント範囲_Rbn3Chg, AddressOf Me.gFrmプリント範囲_Rbn3Chg
            AddHandler .Frmプリント範囲_Chk1Chg, AddressOf Me.gFrmプリント範囲_Chk1Chg
            AddHandler .Frmプリント範囲_Chk2chg, AddressOf Me.gFrmプリント範囲_Chk2Chg

            '帳票印刷用定義ファイルの設定
            .mstr画面定義_File = mstr画面定義_File

            ' The assignment that follows replaces the array that ReDim just created. The dialog's
            ' field therefore refers to the same array as the global, and writes through the
            ' dialog (as in the checkbox setup below) also change the global.
            ReDim .gudtCommandData(UBound(gudtCommandData) + 1)
            .gudtCommandData = gudtCommandData

            ReDim .gudtチェックボックス項目Data(UBound(gudtチェックボックス項目Data) + 1)
            .gudtチェックボックス項目Data = gudtチェックボックス項目Data
            ReDim .gudtラジオボックス項目Data(UBound(gudtラジオボックス項目Data) + 1)
            .gudtラジオボックス項目Data = gudtラジオボックス項目Data

            ReDim .gudt項目Data(UBound(gudt項目Data) + 1)
            .gudt項目Data = gudt項目Data

            gHeaderTitle = gudt項目Data(0).mstrMemo1.TrimEnd()
            .Text = gstrPGMID & Replace(Replace(gHeaderTitle, "　", ""), " ", "")

            'ヘッダー（見出し）項目の設定
            .CntHP.mcntHP_Init()
            .CntHP.mcntHP_NAME(0) = gHeaderTitle
            .CntHP.mcntHP_NAME(1) = gstrIni名称
            .CntHP.mcntHP_NAME(2) = gstrVER

            .CntHP.mcntHP_NAME(3) = "店舗番号:"
            ' "####0" does not pad, so 7 shows as "7". Further down, the operator field is
            ' rewritten with "00000" as "00007".
            .CntHP.mcntHP_NAME(4) = Format(gintIni店舗, "####0")
            .CntHP.mcntHP_NAME(5) = "端末番号:"
            .CntHP.mcntHP_NAME(6) = Format(gintIni端末, "####0")
            .CntHP.mcntHP_NAME(7) = "担当者:"
            .CntHP.mcntHP_NAME(8) = Format(glngIni担当者, "####0")
            ' The header's printer slot is overwritten only when the definition names a printer. A
            ' blank value leaves whatever mcntHP_Init set.
            If Len(mXml画面定義.Xmlプリンター.Trim) > 0 Then
                .CntHP.mcntHP_NAME(11) = mXml画面定義.Xmlプリンター
            End If 
            .CntHP.mcntHP_Disp()

            '＊＊　ファンクションキーの設定
            .CntFP.mcntFP_Init()

            .CntFP.mcntFPintF_FUNC(0) = True

            ''F1
            .CntFP.mcntFPintF_FUNC(1) = True
            .CntFP.mcntFPstrL_NAME(1) = "F1"
            .CntFP.mcntFPstrB_NAME(1) = "終了"
            .CntFP.mcntFPcolBColor(1) = Color.LightCoral
            .CntFP.mcntFPcolFColor(1) = Color.Black

            '  ''F3
            .CntFP.mcntFPintF_FUNC(3) = False
            .CntFP.mcntFPstrL_NAME(3) = "F3"
            .CntFP.mcntFPstrB_NAME(3) = "中止"
            .CntFP.mcntFPcolBColor(3) = Color.LightPink
            .CntFP.mcntFPcolFColor(3) = Color.Red

            '  ''F5
            .CntFP.mcntFPintF_FUNC(5) = True
            .CntFP.mcntFPstrL_NAME(5) = "F5"
            .CntFP.mcntFPstrB_NAME(5) = "表示"
            .CntFP.mcntFPcolBColor(5) = gcolB表示
            .CntFP.mcntFPcolFColor(5) = gcolF表示

            '  ''F6
            .CntFP.mcntFPintF_FUNC(6) = True
            .CntFP.mcntFPstrL_NAME(6) = "F6"
            .CntFP.mcntFPstrB_NAME(6) = "即印字"
            .CntFP.mcntFPcolBColor(6) = gcolB即印字
            .CntFP.mcntFPcolFColor(6) = gcolF即印字

            '  ''F7
            .CntFP.mcntFPintF_FUNC(7) = True
            .CntFP.mcntFPstrL_NAME(7) = "F7"
            .CntFP.mcntFPstrB_NAME(7) = "ＰＤＦ"
            .CntFP.mcntFPcolBColor(7) = gcolBＰＤＦ
            .CntFP.mcntFPcolFColor(7) = gcolFＰＤＦ

            '  ''F8
            .CntFP.mcntFPintF_FUNC(8) = True
            .CntFP.mcntFPstrL_NAME(8) = "F8"
            .CntFP.mcntFPstrB_NAME(8) = "ＣＳＶ"
            .CntFP.mcntFPcolBColor(8) = gcolBＣＳＶ
            .CntFP.mcntFPcolFColor(8) = gcolFＣＳＶ

            '  ''F9
            .CntFP.mcntFPintF_FUNC(9) = False
            .CntFP.mcntFPstrL_NAME(9) = "F9"
            .CntFP.mcntFPstrB_NAME(9) = "再分析"
            .CntFP.mcntFPcolBColor(9) = gcolBＣＳＶ
            .CntFP.mcntFPcolFColor(9) = gcolFＣＳＶ

            '  ''F12
            .CntFP.mcntFPintF_FUNC(12) = False
            .CntFP.mcntFPstrL_NAME(12) = "F12"
            .CntFP.mcntFPstrB_NAME(12) = "実行"
            .CntFP.mcntFPcolBColor(12) = Color.White
            .CntFP.mcntFPcolFColor(12) = Color.Black

            '  ''F1c
            .CntFP.mcntFPintF_FUNC(13) = False
            .CntFP.mcntFPstrL_NAME(13) = "F1 "
            .CntFP.mcntFPstrB_NAME(13) = "担当者"
            .CntFP.mcntFPcolBColor(13) = Color.LightGray
            .CntFP.mcntFPcolFColor(13) = Color.Black

            '  ''F15
            .CntFP.mcntFPintF_FUNC(17) = False
            .CntFP.mcntFPstrL_NAME(17) = "F5 "
            .CntFP.mcntFPstrB_NAME(17) = "設定"
            .CntFP.mcntFPcolBColor(17) = Color.LightGray
            .CntFP.mcntFPcolFColor(17) = Color.Black

            ' Copies the panel's enable flags for keys 1 to 24. The later Fkey assignments then
            ' override some of them: F3, 13 and 17 end up enabled even though their panel flags
            ' are False, and F12 stays disabled.
            For i = 1 To 24
                .Fkey(i) = .CntFP.mcntFPintF_FUNC(i)
            Next

            .CntFP.cntsubFP_Disp(1)


            .mblnChk_Cancel = False

            .CntHP.mcntHP_NAME(8) = Format(glngIni担当者, "00000")
            .CntHP.mcntHP_Disp()

            .Fkey(1) = True
            .Fkey(3) = True
            .Fkey(5) = True
            .Fkey(6) = True
            .Fkey(7) = True
            .Fkey(8) = True
            .Fkey(12) = False

            .Fkey(13) = True
            .Fkey(17) = True

            ' Applies the Fkey flags as set above, after the overrides.
            .subFkey_Function()

            '処理タイプ
            subCommand_処理()   'コマンドライン処理
            ' With processing store 99999 both options of checkbox group 1 start checked; for any
            ' other value only the first does. Because the array is shared, the global sees the
            ' same flags.
            If gintIni処理店舗 = 99999 Then
                .gudtチェックボックス項目Data(1).mblnchkNm1_Chk = True
                .gudtチェックボックス項目Data(1).mblnchkNm2_Chk = True
            Else
                .gudtチェックボックス項目Data(1).mblnchkNm1_Chk = True
                .gudtチェックボックス項目Data(1).mblnchkNm2_Chk = False
            End If


            ' Blocks until the dialog closes. During that time all work arrives through the
            ' handlers attached above, and closing this form afterwards ends Application.Run.
            .ShowDialog()
        End With
        ' Mono ignores Close on a disabled form, so the form is enabled for it.
        Me.Enabled = True
        Me.Close()
    End Sub

    ''' <summary>
    ''' Sets the processing type from command entry 1. An empty entry gives 0. Val reads a leading
    ''' number, so "2" gives 2 and text without digits gives 0.
    ''' </summary>
    Private Sub subCommand_処理()

        If gudtCommandData(1).mstrCommand = "" Then
            gint処理タイプ = 0
        Else
            gint処理タイプ = Val(gudtCommandData(1).mstrCommand)
        End If

    End Sub

    ''' <summary>
    ''' If the file exists it is deserialized, otherwise subXML_NoFile supplies the contents. In
    ''' both cases subXml_to_項目Data then builds the item arrays. Any failure shows message 90/90 and
    ''' closes the form.
    ''' </summary>
    Private Sub subXml_画面定義_Read()
        mstrXml画面定義_File = gstrAPL_PATH & mstr画面定義_File
        Dim sr As StreamReader

        If File.Exists(mstrXml画面定義_File) Then
            sr = New StreamReader(mstrXml画面定義_File, Shift_JIS)
            Try
                mXml画面定義 = CType(serializer.Deserialize(sr), XmlData)
                ' If subXml_to_項目Data throws after this line, the Catch closes the reader a second
                ' time, which StreamReader permits without error.
                sr.Close()
                subXml_to_項目Data()
            Catch ex As Exception
                With gobjCommDB
                    If .FncGET_MSG(90, 90) = True Then
                        MsgBox(.mstrMsg_1)
                    End If
                End With
                sr.Close()
                ' Mono ignores Close on a disabled form, so the form is enabled for it.
                Me.Enabled = True
                ' Closing here runs FormClosed, which releases the shared objects; Load checks
                ' IsDisposed right after this call returns.
                Me.Close()
            End Try
        Else
            subXML_NoFile()
            subXml_to_項目Data()
        End If
    End Sub
End Class
