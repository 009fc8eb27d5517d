Option Strict Off
Option Explicit On

''' <summary>
''' 部門年間実績表　グローバル定義
''' </summary>
Public Module ModMT2701_Main

#Region "定数"
    ''' <summary>
    ''' Short aliases for True and False.
    ''' </summary>
    Public Const T As Boolean = True
    Public Const F As Boolean = False
    ''' <summary>
    ''' Program ID of this report.
    ''' </summary>
    Public Const gstrPGMID As String = "MT2701"

    'ファンクションキーの色（背景／文字）
    Public gcolB表示 As Color = Color.LightSkyBlue
    ''' <summary>
    ''' Background (B) and text (F) colour pairs for the display, print-now, PDF and CSV keys,
    ''' matching CntFP's two colour arrays.
    ''' </summary>
    Public gcolF表示 As Color = Color.Black
    Public gcolB即印字 As Color = Color.LightGreen
    Public gcolF即印字 As Color = Color.Black
    Public gcolBＰＤＦ As Color = Color.Khaki
    Public gcolFＰＤＦ As Color = Color.Black
    Public gcolBＣＳＶ As Color = Color.Plum
    Public gcolFＣＳＶ As Color = Color.Black
#End Region

#Region "構造体"
    ''' <summary>画面定義の入力項目（gudt項目Data）</summary>
    Public Structure udt項目Data
        ''' <summary>
        ''' One input item of the screen definition; its initial range is kept both as text
        ''' (mstrInitFrom/To) and as numbers (mlngInitFrom/To).
        ''' </summary>
        Dim mstrName As String
        Dim mintFlag As Integer
        Dim mintKey As Integer
        Dim mintPosX As Integer
        Dim mintPosY As Integer
        Dim mintIndex As Integer
        Dim mintTabStop As Integer
        Dim mintHome As Integer
        Dim mintOrder As Integer
        Dim mintNoteFlag As Integer
        Dim mstrNoteContents As String
        Dim mintToTxtFlag As Integer
        Dim mstrInitFrom As String
        Dim mstrInitTo As String
        Dim mlngInitFrom As Long
        Dim mlngInitTo As Long
        Dim mintNnsMaxByte As Integer
        Dim mintCopyFlag As Integer
        Dim mstrMemo1 As String
        Dim mstrMemo2 As String
    End Structure

    ''' <summary>コマンドライン引数</summary>
    Public Structure udtCommandData
        ''' <summary>
        ''' gudtCommandData keeps six of these, index 0 to 5.
        ''' </summary>
        Dim mstrCommand As String
    End Structure

    ''' <summary>チェックボックス・ラジオボックスのグループ定義</summary>
    Public Structure udtボックス項目Data
        ''' <summary>
        ''' Describes one group box with up to eight boxes, each with a shown flag, a position and a
        ''' caption. Only boxes 1 and 2 have a stored checked state.
        ''' </summary>
        Dim mintFlag As Integer
        Dim mstrGbxNm As String
        Dim mintLocationX As Integer
        Dim mintLocationY As Integer
        Dim mintSizeWidth As Integer
        Dim mintSizeHeight As Integer
        Dim mblnchkNm1Flag As Boolean
        Dim mintchkNm1_X As Integer
        Dim mintchkNm1_Y As Integer
        Dim mstrchkNm1 As String
        Dim mblnchkNm2Flag As Boolean
        Dim mintchkNm2_X As Integer
        Dim mintchkNm2_Y As Integer
        Dim mstrchkNm2 As String
        Dim mblnchkNm3Flag As Boolean
        Dim mintchkNm3_X As Integer
        Dim mintchkNm3_Y As Integer
        Dim mstrchkNm3 As String
        Dim mblnchkNm4Flag As Boolean
        Dim mintchkNm4_X As Integer
        Dim mintchkNm4_Y As Integer
        Dim mstrchkNm4 As String
        Dim mblnchkNm5Flag As Boolean
        Dim mintchkNm5_X As Integer
        Dim mintchkNm5_Y As Integer
        Dim mstrchkNm5 As String
        Dim mblnchkNm6Flag As Boolean
        Dim mintchkNm6_X As Integer
        Dim mintchkNm6_Y As Integer
        Dim mstrchkNm6 As String
        Dim mblnchkNm7Flag As Boolean
        Dim mintchkNm7_X As Integer
        Dim mintchkNm7_Y As Integer
        Dim mstrchkNm7 As String
        Dim mblnchkNm8Flag As Boolean
        Dim mintchkNm8_X As Integer
        Dim mintchkNm8_Y As Integer
        Dim mstrchkNm8 As String
        Dim mblnchkNm1_Chk As Boolean
        Dim mblnchkNm2_Chk As Boolean
    End Structure

    ''' <summary>帳票見出し</summary>
    Public Structure udt帳票ヘッダー項目Data
        ''' <summary>
        ''' Thirty caption slots per header row; gudt帳票ヘッダー項目Data holds five rows, 0 to 4.
        ''' </summary>
        Dim mstrHeaderNm1 As String
        Dim mstrHeaderNm2 As String
        Dim mstrHeaderNm3 As String
        Dim mstrHeaderNm4 As String
        Dim mstrHeaderNm5 As String
        Dim mstrHeaderNm6 As String
        Dim mstrHeaderNm7 As String
        Dim mstrHeaderNm8 As String
        Dim mstrHeaderNm9 As String
        Dim mstrHeaderNm10 As String
        Dim mstrHeaderNm11 As String
        Dim mstrHeaderNm12 As String
        Dim mstrHeaderNm13 As String
        Dim mstrHeaderNm14 As String
        Dim mstrHeaderNm15 As String
        Dim mstrHeaderNm16 As String
        Dim mstrHeaderNm17 As String
        Dim mstrHeaderNm18 As String
        Dim mstrHeaderNm19 As String
        Dim mstrHeaderNm20 As String
        Dim mstrHeaderNm21 As String
        Dim mstrHeaderNm22 As String
        Dim mstrHeaderNm23 As String
        Dim mstrHeaderNm24 As String
        Dim mstrHeaderNm25 As String
        Dim mstrHeaderNm26 As String
        Dim mstrHeaderNm27 As String
        Dim mstrHeaderNm28 As String
        Dim mstrHeaderNm29 As String
        Dim mstrHeaderNm30 As String
    End Structure

    ''' <summary>対象月（今年・前年の期間）</summary>
    Public Structure udtMonth
        ''' <summary>
        ''' Per-month period bounds, with Z-prefixed fields for the prior year; gMonth holds 13
        ''' entries, 0 to 12.
        ''' </summary>
        Dim intMonth As Integer
        Dim intStart As Integer
        Dim intEnd As Integer
        Dim intZStart As Integer
        Dim intZEnd As Integer
        Dim blnADD As Boolean
    End Structure

    ''' <summary>集計中の１件</summary>
    Public Structure udtItemData
        ''' <summary>
        ''' One store and department pair with its budget, sales, cost and customer totals.
        ''' </summary>
        Dim intTenpo As Integer
        Dim intBumon As Integer
        Dim decUYosan As Decimal
        Dim decUrkei As Decimal
        Dim decUDkei As Decimal
        Dim decSYosan As Decimal
        Dim decSDkei As Decimal
        Dim decKYAKU As Decimal
    End Structure
#End Region

#Region "オブジェクト"
    ''' <summary>
    ''' Module fields are created when the module is first used and are shared by every screen.
    ''' gobjCommDB.mcnnMate is the connection the selection dialogs query.
    ''' </summary>
    Public gobjCommDB As New cls共通処理
    Public gobjTenpo As New clsTENPO
    Public gobjBumon As New clsBUMON
    Public gobjTanto As New clsTANTO
    Public gobjSystm As New clsSYSTM
    Public gobjSyohn As New clsSYOHN
    Public gobjEigyo As New clsEIGYO
    Public gobjSname As New clsSNAME
    Public gobj日付管理 As New cls日付管理
    Public gFrmMs_Get As New FrmMs_Get
    ''' <summary>
    ''' The single aggregation form; its conditions persist between runs until subPara_new clears
    ''' them.
    ''' </summary>
    Public gFrm集計明細 As New Frm集計明細
    Public gFrmプリント範囲 As New Frmプリント範囲.mFrmプリント範囲
    Public mcnnMate As New Npgsql.NpgsqlConnection
    ''' <summary>
    ''' Not created here; it stays Nothing until something assigns it.
    ''' </summary>
    Public gcntFP As Frmプリント範囲.CntFP
#End Region

#Region "データ"
    Public gdtbMain As New DataTable
    Public gdtbTenpoTotal As New DataTable
    Public gdtbBumon_Sub As New DataTable

    ''' <summary>
    ''' Twenty-four screen items, index 0 to 23.
    ''' </summary>
    Public gudt項目Data(23) As udt項目Data
    Public gudtCommandData(5) As udtCommandData
    Public gudtチェックボックス項目Data(2) As udtボックス項目Data
    Public gudtラジオボックス項目Data(3) As udtボックス項目Data
    Public gudt帳票ヘッダー項目Data(4) As udt帳票ヘッダー項目Data
    Public gMonth(12) As udtMonth
    Public gItemData As udtItemData
#End Region

#Region "変数"
    Public gstrVER As String
    Public gstrAPL_PATH As String
    Public gHeaderTitle As String
    ''' <summary>
    ''' Starts empty; the settings dialog overwrites it with the trimmed saved name and copies it to
    ''' header slot 11.
    ''' </summary>
    Public gstrPrinterNm As String = ""
    Public gintPrintType As Integer
    Public gintRbn1_Type As Integer
    Public gintRbn2_Type As Integer
    Public gintRbn3_Type As Integer
    Public gintChkFlag1 As Integer
    Public gintChkFlag2 As Integer
    Public gblnItemTenpo As Boolean
    Public gblnAllTenpo As Boolean
    Public gintSORI_Type As Integer
    Public gint処理タイプ As Integer
    Public gint期首 As Integer
    Public gint締日 As Integer
    Public gintSTART_Date As Integer
    Public gintSTART_Time As Integer

    '初期設定
    Public gintIni会社 As Integer
    ''' <summary>
    ''' The company code just above limits every query in this code: the master lists, the URTZM
    ''' rows and the name lookups.
    ''' </summary>
    Public gintIni店舗 As Integer
    Public gstrIni名称 As String = ""
    Public gintIni端末 As Integer
    Public gstrIni端末名称 As String
    Public glngIni担当者 As Long
    Public gintIni複数起動 As Integer
    Public gstrIniオラクル As String
    Public gstrIniCSV_READ_PATH As String
    Public gstrIniCSV_READ_PATHLast As String
    Public gintIniCSV_READ_Last As Integer
    Public gstrIniCSV_WRITE_PATH As String
    Public gstrIniCSV_WRITE_PATHLast As String
    Public gintIniCSV_WRITE_Last As Integer
    Public gstrIniEXCEL_PATH As String
    Public gstrIniPDF_PATH As String
    Public gstrIniLOG_PATH As String
    Public gstrIniLOG As String
    Public gintIni端末Level As Integer
    Public gintIni担当Level As Integer
    Public gintIniメンテMode As Integer
    Public gblnIni実行chk As Boolean
    Public gintIniSuperPassWord As Integer
    Public gintIniPrintNo As Integer
    Public gintIni検索 As Integer
    Public gintIni処理店舗 As Integer
    Public gstrIniプリンター As String
    Public gintIni週開始曜日 As Integer
    Public gintIni下代表示 As Integer
    Public gintIniTotalPage As Integer
    Public gintIni移動反映 As Integer
#End Region

    ''' <summary>店舗名称取得（店舗マスタ）</summary>
    Public Function gFnc店舗名称取得(ByVal intTenpo As Integer) As String
        ' Passes the configured company, so callers supply only the store code.
        Return gobjTenpo.Fnc店舗名称取得(gintIni会社, intTenpo)
    End Function

    ''' <summary>部門名称取得（部門マスタ）</summary>
    Public Function gFnc部門名称取得(ByVal intBumon As Integer) As String
        ' Passes the configured company, so callers supply only the department code.
        Return gobjBumon.Fnc部門名称取得(gintIni会社, intBumon)
    End Function

End Module
