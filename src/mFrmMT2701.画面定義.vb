' Builds the screen definition for this form and turns it into the per-control data that other
' code uses. subXML_NoFile fills the shared definition object mXml画面定義 with default rows, each one
' a comma-separated record, and serializes that object to the definition file. subXml_to_項目Data
' reads the same rows back out of mXml画面定義, splits each on commas and hands the pieces to a
' converter for its kind. The converters write into global arrays such as gudt項目Data and
' gudtチェックボックス項目Data. The rows in mXml画面定義 must be filled, either by the defaults here or by other
' means, before subXml_to_項目Data runs, because every converter reads fixed positions from the
' split array.
Imports System.IO
Imports System.Text
Imports System.Xml.Serialization

Partial Public Class mFrmMT2701
    Inherits System.Windows.Forms.Form

    '''****************************************************************************
    ''' <summary>
    ''' Xmlファイルが無い場合の初期値設定([frmMT2701.Xml])
    ''' </summary>
    ''' <remarks></remarks>
    '''****************************************************************************
    Private Sub subXML_NoFile()

        ' Each item row follows the column order given by the Xml名称 row: a leading Dummy slot,
        ' then name, flag, key, X/Y position and the remaining columns. Padding spaces inside a
        ' field are part of the stored string. Xml名称 only describes the columns and is never
        ' passed to a converter in subXml_to_項目Data. Several rows share a key: 品番, カラー, サイズ and 季節
        ' all carry 021, and the 日付 and 年月日 rows all carry 001.
        With mXml画面定義

            '名称
            .Xml名称 = "Dummy,Name           ,Flag,Key,PosX,PosY,Inde,Tabs,Home,Order,Note,NoteContents          ,ToTxtFlag,InitFrom,     InitTo       ,NnsMaxByte,CopyFlag,Memo1                                                      ,Meno2             ,"
            '見出し
            .Xmlタイトル = "Dummy,           ,0000,000,0000,0000,0000,0000,0999,00000,0000,                      ,000000000,0000000000000,0000000000000,0000000000,00000000,部 門 年 間 実 績 表                                    　   ,                  ,"
            '店舗
            .Xml店舗 = "Dummy,店舗コード*:   ,0001,003,0220,0110,0001,0001,0003,00001,0000,店舗                  ,000000001,0000000000000,0000000099999,0000000005,00000001,店舗を設定してください。　０－９９９９９                   ,                  ,"
            '年月
            .Xml年月 = "Dummy,基準年月*:     ,0000,000,0220,0160,0000,0000,0900,00000,0002,年月                  ,000000001,0000000000000,0000000999999,0000000008,00000000,年月を設定してください。                                   ,                  ,"
            '日付
            .Xml日付 = "Dummy,基準日付*:     ,0001,001,0220,0160,0002,0001,0900,00000,0002,日付                  ,000000000,0000000000000,0000088888888,0000000010,00000000,基準日付を設定してください。                                   ,                  ,"
            '大分類
            .Xml大分類 = "Dummy,大分類*:     ,0000,004,0220,0265,0000,0000,0007,00000,0000,大分類                ,000000001,0000000000000,0000000009999,0000000004,00000001,大分類を設定してください。　０－９９９９                   ,                  ,"
            '分類
            .Xml分類 = "Dummy,分類*:         ,0000,005,0220,0265,0000,0000,0006,00000,0000,分類                  ,000000001,0000000000000,0000000009999,0000000004,00000001,分類を設定してください。　０－９９９９                     ,                  ,"
            '部門
            .Xml部門 = "Dummy,部門*:      　 ,0001,006,0220,0215,0003,0001,0005,00001,0000,部門                  ,000000001,0000000000000,0000000009999,0000000004,00000001,部門を設定してください。　０－９９９９                     ,                  ,"
            '仕入先
            .Xml仕入先 = "Dummy,仕入先*:     ,0000,007,0220,0386,0000,0000,0008,00001,0000,仕入先                ,000000001,0000000000000,0000000999999,0000000006,00000001,仕入先を設定してください。　０－９９９９９９               ,                  ,"
            'メーカー
            .Xmlメーカー = "Dummy,メーカー*: ,0000,008,0220,0365,0000,0000,0009,00001,0000,メーカー              ,000000001,0000000000000,0000999999999,0000000009,00000001,メーカーを設定してください。　０－９９９９９９９９９       ,                  ,"
            '商品
            .Xml商品 = "Dummy,商品*:         ,0000,010,0220,0415,0000,0000,0101,00001,0000,商品　　              ,000000001,0000000000000,9999999999999,0000000013,00000001,商品を設定してください。　０－９９９９９９９９９           ,                  ,"
            '得意先
            .Xml得意先 = "Dummy,得意先*:     ,0000,012,0220,0554,0000,0000,0022,00001,0000,得意先　              ,000000001,0000000000000,0000000999999,0000000005,00000001,得意先を設定してください。　０－９９９９９９９９９         ,                  ,"
            '担当者
            .Xml担当者 = "Dummy,担当者*:   　,0000,011,0220,0234,0000,0000,0014,00001,0000,担当者　　            ,000000001,0000000000000,0000000099999,0000000005,00000001,担当者を設定してください。　０－９９９９９９９９９         ,                  ,"
            'クラス
            .Xmlクラス = "Dummy,クラス*:   　,0000,009,0220,0215,0000,0000,0023,00001,0000,クラス　　            ,000000001,0000000000000,0000000009999,0000000004,00000001,クラスを設定してください。　０－９９９９                   ,                  ,"
            '委託
            .Xml委託 = "Dummy,ランク設定 :   ,0000,019,0220,0480,0000,0000,0999,00001,0001,　　                  ,000000001,0000000000070,0000000000090,0000000002,00000000,ＡＢランクの累積構成比を設定してください。　             　　　,                  ,"
            'レポート
            .Xmlレポート = "Dummy,レポート : ,0000,015,0220,0215,0000,0000,0999,00001,0000,レポート　            ,000000001,0000000000000,0000000009999,0000000004,00000001,レポート番号を設定してください。　０－９９９９  　　       ,                  ,"
            'レジ
            .Xmlレジ = "Dummy,レジ番号 :     ,0000,020,0220,0430,0000,0000,0999,00001,0000,レジ番号　            ,000000001,0000000000000,0000000009999,0000000004,00000001,レジ番号を設定してください。　０－９９９９  　　      　　 ,                  ,"
            '品番
            .Xml品番 = "Dummy,品番*: 　　　　,0000,021,0220,0436,0000,0000,0030,00001,0000,品番番号　            ,000000001,           ,zzzzzzzzzzzzzzz,0000000015,00000001,品番を設定してください。　　　　　　　　　　　　     　　  ,                  ,"
            'カラー
            .Xmlカラー = "Dummy,カラー*: 　　,0000,021,0220,0436,0000,0000,1308,00001,0000,カラー　　            ,000000001,0000000000000,0000000000999,0000000003,00000001,カラー番号を設定してください。　　　　　　　　　　　　     ,                  ,"
            'サイズ
            .Xmlサイズ = "Dummy,サイズ*: 　　,0000,021,0220,0486,0000,0000,1306,00001,0000,サイズ                ,000000001,0000000000000,0000000000099,0000000003,00000001,サイズ番号を設定してください。　　　　　　　　　　　　     ,                  ,"
            '季節
            .Xml季節 = "Dummy,シーズン*: 　　,0000,021,0220,0160,0000,0000,1303,00001,0000,シーズン              ,000000001,0000000000000,0000000000009,0000000001,00000001,シーズン番号を設定してください。　　　　　　　　　　　　   ,                  ,"
            '年月日
            .Xml年月日 = "Dummy,  仕入期間*: ,0000,001,0220,0215,0000,0000,0900,00001,0002,年月日                ,000000001,0000000000000,0000099999999,0000000008,00000000,仕入対象期間を設定してください。                                 ,                  ,"
            '年月日２
            .Xml年月日２ = "Dummy,売上期間*: ,0000,001,0220,0265,0000,0000,0900,00000,0002,年月日                ,000000001,0000000000000,0000099999999,0000000008,00000000,売上対象期間を設定してください。                                 ,                  ,"
            '年月日３
            .Xml年月日３ = "Dummy,年月日３*: ,0000,001,0220,0486,0000,0000,0900,00000,0002,年月日                ,000000001,0000000000000,0000099999999,0000000008,00000000,年月日を設定してください。                                 ,                  ,"
            '年月日４
            .Xml年月日４ = "Dummy,年月日４*: ,0000,001,0220,0536,0000,0000,0900,00000,0002,年月日                ,000000001,0000000000000,0000099999999,0000000008,00000000,年月日を設定してください。                                 ,                  ,"

            'チェックボックス
            .Xmlチェック1 = "Dummy,1,プリント店舗,220,430,590,062,1,152,024,個別店舗,1,388,024,店舗合計,0,588,024,box3    ,0,788,024,box4    ,0,588,024,box5    ,0,588,024,box6            ,0,588,014,box7,0,588,014,box8,"
            ' A check row holds Dummy, a group flag, a group caption, group X, Y, width and
            ' height, then eight groups of four fields, each giving a box flag, X, Y and caption.
            ' For this row the group is off (0) at 220,500 with size 590×62. Its first box is on
            ' (1) at 152,24 and labelled 数量０を印字する, and the second box is off.
            .Xmlチェック2 = "Dummy,0,０を印字する,220,500,590,062,1,152,024,数量０を印字する,0,388,024,店舗合計,0,588,024,box3    ,0,788,024,box4    ,0,588,024,box5    ,0,588,024,box6    ,0,588,014,box7,0,588,014,box8,"

            'ラジオボックス
            .Xmlラジオ1 = "　Dummy,0,縦軸項目　　,820,100,180,250,1,040,030,売上数  ,1,040,055,売上額  ,1,040,080,仕入数  ,1,040,105,仕入額  ,1,040,130,在庫数　,1,040,155,在庫額　        ,1,040,180,粗利益率,1,040,205,粗利益額,"
            ' Radio rows use the same 7 + 8×4 layout as the check rows. This group enables six
            ' options spaced 40 apart in Y, from 40 to 240, and leaves box7 and box8 with flag 0.
            .Xmlラジオ2 = "　Dummy,0,期間指定    ,010,100,200,300,1,040,040,日 次   ,1,040,080,週      ,1,040,120,月　次  ,1,040,160,４半期  ,1,040,200,年　次  ,1,040,240,期間指定        ,0,588,014,box7,0,588,014,box8,"
            ' This row carries the same eight options and X position as Xmlラジオ1; only the group Y
            ' differs, 360 against 100.
            .Xmlラジオ3 = "　Dummy,0,横軸項目    ,820,360,180,250,1,040,030,売上数  ,1,040,055,売上額  ,1,040,080,仕入数  ,1,040,105,仕入額  ,1,040,130,在庫数　,1,040,155,在庫額　        ,1,040,180,粗利益率,1,040,205,粗利益額,"

            '帳票ヘッダー
            .Xml帳票ヘッダーA = "Dummy,売上予算,売上実績,昨年売上,売上昨対,仕入予算,仕入実績,昨年仕入,仕入昨対,客数実績,昨年客数,客数昨対,粗利実績,昨年粗利,粗利昨対,,,,,,,,,,,,,,,,,,,,,,"
            ' Header rows are plain lists after the Dummy slot. Blank or space-only entries, and
            ' the empty entry created by the trailing comma, stay in the split array and are
            ' passed to the converter unchanged.
            .Xml帳票ヘッダーB = "Dummy,店舗,店舗名称,部門,部門名称,        ,        ,      ,      ,        ,        ,      ,      ,        ,        ,      ,      ,,,,,,,,,,,,,,,,,"
            ' Only the first two header entries of this row carry text; the rest are empty.
            .Xml帳票ヘッダーC = "Dummy,全店舗合計,店舗合計,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,"
            ' Every entry after Dummy is empty, so this header row produces only empty strings.
            .Xml帳票ヘッダーD = "Dummy,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,"

            'プリンター
            .Xmlプリンター = ""

        End With

        '***** XMLファイル出力 *****
        Dim sw As New StreamWriter(mstrXml画面定義_File, False, Shift_JIS)
        ' XmlSerializer writes the whole definition object, so the default rows set above become
        ' the contents of the file. The False argument makes StreamWriter overwrite an existing
        ' file instead of appending to it. The text is written with the Shift_JIS encoding.
        Me.serializer.Serialize(sw, mXml画面定義)
        ' Closing the writer flushes its buffered text to the file.
        sw.Close()

    End Sub

    '''****************************************************************************
    ''' <summary>
    ''' XMLの値をデータへセット
    ''' </summary>
    ''' <remarks></remarks>
    '''****************************************************************************
    Private Sub subXml_to_項目Data()

        ' strData is reused for every row; each Split call replaces it with a new array, so a
        ' converter only ever sees the row passed to it. The printer name is copied as is, and
        ' subXML_NoFile sets it to an empty string.
        Dim strData() As String

        '合計、小計
        gudt項目Data(0).mintHome = 14
        '見出し
        strData = Split(mXml画面定義.Xmlタイトル, ",")
        ' gudt項目Data slots are fixed by position: the title row fills slot 0, then the store row
        ' slot 1, and so on up to 年月日４ in slot 23. mintHome for slot 0 is set just before this
        ' call.
        sub各項目定義変換処理(strData, 0)
        '店舗
        strData = Split(mXml画面定義.Xml店舗, ",")
        sub各項目定義変換処理(strData, 1)
        '年月
        strData = Split(mXml画面定義.Xml年月, ",")
        sub各項目定義変換処理(strData, 2)
        '日付
        strData = Split(mXml画面定義.Xml日付, ",")
        sub各項目定義変換処理(strData, 3)
        '大分類
        strData = Split(mXml画面定義.Xml大分類, ",")
        sub各項目定義変換処理(strData, 4)
        '分類
        strData = Split(mXml画面定義.Xml分類, ",")
        sub各項目定義変換処理(strData, 5)
        '部門
        strData = Split(mXml画面定義.Xml部門, ",")
        sub各項目定義変換処理(strData, 6)
        '仕入先
        strData = Split(mXml画面定義.Xml仕入先, ",")
        sub各項目定義変換処理(strData, 7)
        'メーカー
        strData = Split(mXml画面定義.Xmlメーカー, ",")
        sub各項目定義変換処理(strData, 8)
        '商品
        strData = Split(mXml画面定義.Xml商品, ",")
        sub各項目定義変換処理(strData, 9)
        '得意先
        strData = Split(mXml画面定義.Xml得意先, ",")
        sub各項目定義変換処理(strData, 10)
        '担当者
        strData = Split(mXml画面定義.Xml担当者, ",")
        sub各項目定義変換処理(strData, 11)
        'クラス
        strData = Split(mXml画面定義.Xmlクラス, ",")
        sub各項目定義変換処理(strData, 12)
        '委託区分
        strData = Split(mXml画面定義.Xml委託, ",")
        ' The 委託 row fills slot 13. By default its range columns hold 70 and 90 instead of
        ' starting at zero.
        sub各項目定義変換処理(strData, 13)
        'レポート
        strData = Split(mXml画面定義.Xmlレポート, ",")
        sub各項目定義変換処理(strData, 14)
        'レジ番号
        strData = Split(mXml画面定義.Xmlレジ, ",")
        sub各項目定義変換処理(strData, 15)
        '品番
        strData = Split(mXml画面定義.Xml品番, ",")
        sub各項目定義変換処理(strData, 16)
        'カラー
        strData = Split(mXml画面定義.Xmlカラー, ",")
        sub各項目定義変換処理(strData, 17)
        'サイズ
        strData = Split(mXml画面定義.Xmlサイズ, ",")
        sub各項目定義変換処理(strData, 18)
        '季節
        strData = Split(mXml画面定義.Xml季節, ",")
        sub各項目定義変換処理(strData, 19)
        '年月日
        strData = Split(mXml画面定義.Xml年月日, ",")
        sub各項目定義変換処理(strData, 20)
        '年月日２
        strData = Split(mXml画面定義.Xml年月日２, ",")
        sub各項目定義変換処理(strData, 21)
        '年月日３
        strData = Split(mXml画面定義.Xml年月日３, ",")
        sub各項目定義変換処理(strData, 22)
        '年月日４
        strData = Split(mXml画面定義.Xml年月日４, ",")
        sub各項目定義変換処理(strData, 23)

        'チェックボックス
        strData = Split(mXml画面定義.Xmlチェック1, ",")
        ' The check-box and radio arrays are filled from index 1 upward; index 0 is not written
        ' here.
        subチェックボックス定義変換処理(strData, 1)
        strData = Split(mXml画面定義.Xmlチェック2, ",")
        subチェックボックス定義変換処理(strData, 2)

        'ラジオボックス
        strData = Split(mXml画面定義.Xmlラジオ1, ",")
        subラジオボックス定義変換処理(strData, 1)
        strData = Split(mXml画面定義.Xmlラジオ2, ",")
        subラジオボックス定義変換処理(strData, 2)
        strData = Split(mXml画面定義.Xmlラジオ3, ",")
        subラジオボックス定義変換処理(strData, 3)

        '帳票ヘッダー
        strData = Split(mXml画面定義.Xml帳票ヘッダーA, ",")
        ' Header rows A to D map in order to indexes 1 to 4.
        sub帳票ヘッダー項目定義変換処理(strData, 1)
        strData = Split(mXml画面定義.Xml帳票ヘッダーB, ",")
        sub帳票ヘッダー項目定義変換処理(strData, 2)
        strData = Split(mXml画面定義.Xml帳票ヘッダーC, ",")
        sub帳票ヘッダー項目定義変換処理(strData, 3)
        strData = Split(mXml画面定義.Xml帳票ヘッダーD, ",")
        sub帳票ヘッダー項目定義変換処理(strData, 4)

        'プリンター
        gstrPrinterNm = mXml画面定義.Xmlプリンター

        'コマンド
        strData = Split(mstrCommand, ",")
        ' mstrCommand is not a member of mXml画面定義, so this row is neither read from nor written to
        ' the definition file by this code. It is split the same way and converted as a single row
        ' with no index.
        subＣｏｍｍａｎｄ項目定義変換処理(strData)

    End Sub

    '*******************************************************************************
    '*　機  能：チェックボックスデータ変換処理
    '*******************************************************************************
    Private Sub subチェックボックス定義変換処理(ByVal strData() As String _
                                              , ByVal i As Integer)

        ' strData(0) is the Dummy slot and is skipped. The row needs at least 39 entries, indexes
        ' 0 to 38; a shorter row raises an index error. CInt reads padded numbers such as 062 as
        ' 62, and CBool treats 1 as True and 0 as False.
        gudtチェックボックス項目Data(i).mintFlag = CInt(strData(1))
        ' The group caption is stored without Trim, so any padding spaces in that field stay in
        ' the stored caption.
        gudtチェックボックス項目Data(i).mstrGbxNm = strData(2)
        gudtチェックボックス項目Data(i).mintLocationX = CInt(strData(3))
        gudtチェックボックス項目Data(i).mintLocationY = CInt(strData(4))
        gudtチェックボックス項目Data(i).mintSizeWidth = CInt(strData(5))
        gudtチェックボックス項目Data(i).mintSizeHeight = CInt(strData(6))
        ' The box groups start at index 7 and step by four. Box n uses flag 7+4(n−1), X 8+4(n−1),
        ' Y 9+4(n−1) and caption 10+4(n−1), so box 8 reads indexes 35 to 38.
        gudtチェックボックス項目Data(i).mblnchkNm1Flag = CBool(strData(7))
        gudtチェックボックス項目Data(i).mintchkNm1_X = CInt(strData(8))
        gudtチェックボックス項目Data(i).mintchkNm1_Y = CInt(strData(9))
        ' Trim strips the padding from captions, both ASCII spaces and full-width spaces, so "box3
        ' " is stored as "box3".
        gudtチェックボックス項目Data(i).mstrchkNm1 = strData(10).Trim
        gudtチェックボックス項目Data(i).mblnchkNm2Flag = CBool(strData(11))
        gudtチェックボックス項目Data(i).mintchkNm2_X = CInt(strData(12))
        gudtチェックボックス項目Data(i).mintchkNm2_Y = CInt(strData(13))
        gudtチェックボックス項目Data(i).mstrchkNm2 = strData(14).Trim
        gudtチェックボックス項目Data(i).mblnchkNm3Flag = CBool(strData(15))
        gudtチェックボックス項目Data(i).mintchkNm3_X = CInt(strData(16))
        gudtチェックボックス項目Data(i).mintchkNm3_Y = CInt(strData(17))
        gudtチェックボックス項目Data(i).mstrchkNm3 = strData(18).Trim
        gudtチェックボックス項目Data(i).mblnchkNm4Flag = CBool(strData(19))
        gudtチェックボックス項目Data(i).mintchkNm4_X = CInt(strData(20))
        gudtチェックボックス項目Data(i).mintchkNm4_Y = CInt(strData(21))
        gudtチェックボックス項目Data(i).mstrchkNm4 = strData(22).Trim
        gudtチェックボックス項目Data(i).mblnchkNm5Flag = CBool(strData(23))
        gudtチェックボックス項目Data(i).mintchkNm5_X = CInt(strData(24))
        gudtチェックボックス項目Data(i).mintchkNm5_Y = CInt(strData(25))
        gudtチェックボックス項目Data(i).mstrchkNm5 = strData(26).Trim
        gudtチェックボックス項目Data(i).mblnchkNm6Flag = CBool(strData(27))
        gudtチェックボックス項目Data(i).mintchkNm6_X = CInt(strData(28))
        gudtチェックボックス項目Data(i).mintchkNm6_Y = CInt(strData(29))
        gudtチェックボックス項目Data(i).mstrchkNm6 = strData(30).Trim
        gudtチェックボックス項目Data(i).mblnchkNm7Flag = CBool(strData(31))
        gudtチェックボックス項目Data(i).mintchkNm7_X = CInt(strData(32))
        gudtチェックボックス項目Data(i).mintchkNm7_Y = CInt(strData(33))
        gudtチェックボックス項目Data(i).mstrchkNm7 = strData(34).Trim
        gudtチェックボックス項目Data(i).mblnchkNm8Flag = CBool(strData(35))
        gudtチェックボックス項目Data(i).mintchkNm8_X = CInt(strData(36))
        gudtチェックボックス項目Data(i).mintchkNm8_Y = CInt(strData(37))
        gudtチェックボックス項目Data(i).mstrchkNm8 = strData(38).Trim

    End Sub

    '*******************************************************************************
    '*　機  能：ラジオボックスデータ変換処理
    '*******************************************************************************
    Private Sub subラジオボックス定義変換処理(ByVal strData() As String _
                                              , ByVal i As Integer)

        ' The radio rows begin with a full-width space before Dummy. Only index 0 carries it, and
        ' index 0 is never read, so the field positions match the check-box layout exactly.
        gudtラジオボックス項目Data(i).mintFlag = CInt(strData(1))
        ' As with the check boxes, the group caption is not trimmed, so values such as 縦軸項目 keep
        ' their trailing full-width spaces.
        gudtラジオボックス項目Data(i).mstrGbxNm = strData(2)
        gudtラジオボックス項目Data(i).mintLocationX = CInt(strData(3))
        gudtラジオボックス項目Data(i).mintLocationY = CInt(strData(4))
        gudtラジオボックス項目Data(i).mintSizeWidth = CInt(strData(5))
        gudtラジオボックス項目Data(i).mintSizeHeight = CInt(strData(6))
        ' Option n uses indexes 7+4(n−1) to 10+4(n−1), giving eight options in total. An option's
        ' flag of 0 is stored as False, as for box7 and box8 in the period row.
        gudtラジオボックス項目Data(i).mblnchkNm1Flag = CBool(strData(7))
        gudtラジオボックス項目Data(i).mintchkNm1_X = CInt(strData(8))
        gudtラジオボックス項目Data(i).mintchkNm1_Y = CInt(strData(9))
        ' Caption padding is removed, so "売上数  " is stored as 売上数.
        gudtラジオボックス項目Data(i).mstrchkNm1 = strData(10).Trim
        gudtラジオボックス項目Data(i).mblnchkNm2Flag = CBool(strData(11))
        gudtラジオボックス項目Data(i).mintchkNm2_X = CInt(strData(12))
        gudtラジオボックス項目Data(i).mintchkNm2_Y = CInt(strData(13))
        gudtラジオボックス項目Data(i).mstrchkNm2 = strData(14).Trim
        gudtラジオボックス項目Data(i).mblnchkNm3Flag = CBool(strData(15))
        gudtラジオボックス項目Data(i).mintchkNm3_X = CInt(strData(16))
        gudtラジオボックス項目Data(i).mintchkNm3_Y = CInt(strData(17))
        gudtラジオボックス項目Data(i).mstrchkNm3 = strData(18).Trim
        gudtラジオボックス項目Data(i).mblnchkNm4Flag = CBool(strData(19))
        gudtラジオボックス項目Data(i).mintchkNm4_X = CInt(strData(20))
        gudtラジオボックス項目Data(i).mintchkNm4_Y = CInt(strData(21))
        gudtラジオボックス項目Data(i).mstrchkNm4 = strData(22).Trim
        gudtラジオボックス項目Data(i).mblnchkNm5Flag = CBool(strData(23))
        gudtラジオボックス項目Data(i).mintchkNm5_X = CInt(strData(24))
        gudtラジオボックス項目Data(i).mintchkNm5_Y = CInt(strData(25))
        gudtラジオボックス項目Data(i).mstrchkNm5 = strData(26).Trim
        gudtラジオボックス項目Data(i).mblnchkNm6Flag = CBool(strData(27))
        gudtラジオボックス項目Data(i).mintchkNm6_X = CInt(strData(28))
        gudtラジオボックス項目Data(i).mintchkNm6_Y = CInt(strData(29))
        gudtラジオボックス項目Data(i).mstrchkNm6 = strData(30).Trim
        gudtラジオボックス項目Data(i).mblnchkNm7Flag = CBool(strData(31))
        gudtラジオボックス項目Data(i).mintchkNm7_X = CInt(strData(32))
        gudtラジオボックス項目Data(i).mintchkNm7_Y = CInt(strData(33))
        gudtラジオボックス項目Data(i).mstrchkNm7 = strData(34).Trim
        gudtラジオボックス項目Data(i).mblnchkNm8Flag = CBool(strData(35))
        gudtラジオボックス項目Data(i).mintchkNm8_X = CInt(strData(36))
        gudtラジオボックス項目Data(i).mintchkNm8_Y = CInt(strData(37))
        ' The last caption sits at index 38. The empty entry after the trailing comma, index 39,
        ' is ignored.
        gudtラジオボックス項目Data(i).mstrchkNm8 = strData(38).Trim

    End Sub

End Class
