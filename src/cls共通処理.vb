Option Strict Off
Option Explicit On

Imports System.IO
Imports System.Text
Imports System.Xml.Serialization
Imports Npgsql

''' <summary>
''' 共通処理：初期設定ファイル、データベース接続、メッセージ、ファイル出力
''' </summary>
Public Class cls共通処理

    ''' <summary>初期設定ファイル（INI フォルダー内）</summary>
    Public Const mstr初期設定_File As String = "初期設定.xml"

    ''' <summary>
    ''' XmlSerializer writes each field as a child element named after it; every value is kept as
    ''' text, and the code converts it where it is used, as with XmlPrintNo in pfc共通開始.
    ''' </summary>
    <XmlRoot("Xml初期設定")>
    Public Structure udtXml初期設定
        Dim Xml会社 As String
        Dim Xml店舗 As String
        Dim Xml名称 As String
        Dim Xml端末 As String
        Dim Xml端末名称 As String
        Dim Xml担当者 As String
        Dim Xml複数起動 As String
        ''' <summary>
        ''' Used as the Npgsql connection string in pfcDBOpen.
        ''' </summary>
        Dim Xmlオラクル As String
        Dim XmlCSV_READ_PATH As String
        Dim XmlCSV_READ_PATHLast As String
        Dim XmlCSV_READ_Last As String
        Dim XmlCSV_WRITE_PATH As String
        Dim XmlCSV_WRITE_PATHLast As String
        Dim XmlCSV_WRITE_Last As String
        Dim XmlEXCEL_PATH As String
        Dim XmlPDF_PATH As String
        Dim XmlLOG_PATH As String
        Dim XmlLOG As String
        Dim Xml端末Level As String
        Dim Xml担当Level As String
        Dim XmlメンテMode As String
        Dim Xml実行チェック As String
        Dim XmlSuperPassWord As String
        Dim XmlPrintNo As String
        Dim Xml検索 As String
        Dim Xml処理店舗 As String
        Dim Xmlプリンター As String
        Dim Xml週開始曜日 As String
        Dim Xml下代表示 As String
        Dim XmlTotalPage As String
    End Structure

    Public Xml初期設定 As udtXml初期設定
    ''' <summary>
    ''' Base folder: the settings file is read from and written to mstrPATH\INI\初期設定.xml, so this
    ''' must be set before pfc共通開始.
    ''' </summary>
    Public mstrPATH As String = ""
    ''' <summary>
    ''' pfcDBOpen swaps in a new object, so anything that copied this reference earlier still refers
    ''' to the old connection object.
    ''' </summary>
    Public mcnnMate As New NpgsqlConnection
    Public mintSYSDATE As Integer
    Public mintSYSDATE_Time As Integer
    Public mstrMsg_1 As String = ""
    ''' <summary>
    ''' In-memory copy of XmlPrintNo; a change is saved only when psb共通終了 runs.
    ''' </summary>
    Public mintPrintSEQ_999 As Integer

    'ファイル出力（ＣＳＶ・ＰＤＦ）
    Public mstrCSV_Write_Title As String = ""
    ''' <summary>
    ''' Starting folder for the save dialog; fncCSV_Write_File replaces it with the chosen file's
    ''' folder, so the next dialog opens there.
    ''' </summary>
    Public mstrCSV_Write_Path As String = ""
    Public mstrCSV_Write_Name As String = ""
    Public mstrCSV_Write_Filter As String = ""
    ''' <summary>
    ''' Extension that fncCSV_Write_File appends when the chosen name does not already end with it.
    ''' </summary>
    Public mstrCSV_Write_Filter_Chk As String = ""
    Public mstrCSV_Write_File_Name As String = ""
    Public mintCSV_Write_Status As Integer

    ''' <summary>
    ''' Shared by the settings file and CSV output, so both are read and written as Shift_JIS.
    ''' </summary>
    Private ReadOnly mShift_JIS As Encoding = Encoding.GetEncoding("Shift_JIS")
    Private ReadOnly mSerializer As New XmlSerializer(GetType(udtXml初期設定))

    Private ReadOnly Property mstr初期設定_Path As String
        Get
            Return Path.Combine(mstrPATH, "INI", mstr初期設定_File)
        End Get
    End Property

    ''' <summary>初期設定ファイルを読む。無い・読めない時は False。</summary>
    Public Function pfc共通開始() As Boolean
        ' Any failure, such as a missing file or bad XML, returns False, and Xml初期設定 keeps its
        ' earlier contents.
        Try
            Using sr As New StreamReader(mstr初期設定_Path, mShift_JIS)
                Xml初期設定 = CType(mSerializer.Deserialize(sr), udtXml初期設定)
            End Using
            ' Val reads the leading number: "12" gives 12, while empty or non-numeric text gives
            ' 0.
            mintPrintSEQ_999 = Val(Xml初期設定.XmlPrintNo)
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>初期設定ファイルへ書き戻す（印刷ＳＥＱを含む）。</summary>
    Public Sub psb共通終了()
        ' The sequence is copied back first so the rewritten file holds the latest number; the
        ' whole file is replaced, and errors are not caught here.
        Xml初期設定.XmlPrintNo = CStr(mintPrintSEQ_999)
        Using sw As New StreamWriter(mstr初期設定_Path, False, mShift_JIS)
            mSerializer.Serialize(sw, Xml初期設定)
        End Using
    End Sub

    ''' <summary>接続文字列（Xmlオラクル）でデータベースを開く。</summary>
    Public Function pfcDBOpen() As Boolean
        Try
            mcnnMate = New NpgsqlConnection(Xml初期設定.Xmlオラクル)
            mcnnMate.Open()
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>データベースの現在日時を mintSYSDATE（yyyyMMdd）、mintSYSDATE_Time（HHmmss）へ。</summary>
    Public Sub pfcGetSysdate()
        ' localtimestamp is the database session's clock, not the client's. The text is then
        ' converted with CInt, so 09:05:07 becomes "090507" and then 90507.
        Using cmd As New NpgsqlCommand("SELECT to_char(localtimestamp, 'YYYYMMDD'), to_char(localtimestamp, 'HH24MISS')", mcnnMate)
            Using rd = cmd.ExecuteReader()
                ' A SELECT without FROM returns exactly one row, so the Read result is not
                ' checked.
                rd.Read()
                mintSYSDATE = CInt(rd.GetString(0))
                mintSYSDATE_Time = CInt(rd.GetString(1))
            End Using
        End Using
    End Sub

    ''' <summary>メッセージテーブルから mstrMsg_1 を取得。無い時は False。</summary>
    Public Function FncGET_MSG(ByVal intNo1 As Integer, ByVal intNo2 As Integer) As Boolean
        ' Cleared first, so every False return leaves an empty message.
        mstrMsg_1 = ""
        Try
            Using cmd As New NpgsqlCommand("SELECT MSG_1 FROM MSG WHERE MSGNO1 = @no1 AND MSGNO2 = @no2", mcnnMate)
                cmd.Parameters.AddWithValue("no1", intNo1)
                cmd.Parameters.AddWithValue("no2", intNo2)
                Dim obj = cmd.ExecuteScalar()
                ' No row, a NULL value or any exception all give False.
                If obj Is Nothing OrElse IsDBNull(obj) Then Return False
                mstrMsg_1 = CStr(obj)
                Return True
            End Using
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' 保存ダイアログで出力ファイルを決める。mintCSV_Write_Status　0:決定 1:名前なし・取消
    ''' 2:既存ファイルの上書きを拒否 9:失敗
    ''' </summary>
    Public Sub pfcCSV_Write_Main()
        ' Cleared so that a cancelled or failed call leaves no file name from an earlier run.
        mstrCSV_Write_File_Name = ""
        Try
            Using dlg As New SaveFileDialog
                dlg.Title = mstrCSV_Write_Title
                dlg.Filter = mstrCSV_Write_Filter
                dlg.FileName = mstrCSV_Write_Name
                ' The built-in prompt is off because fncCSV_Write_File asks about overwriting only
                ' after the extension has been added, so the check covers the final name.
                dlg.OverwritePrompt = False
                If mstrCSV_Write_Path <> "" AndAlso Directory.Exists(mstrCSV_Write_Path) Then dlg.InitialDirectory = mstrCSV_Write_Path
                If dlg.ShowDialog() <> DialogResult.OK Then
                    mintCSV_Write_Status = 1
                    Exit Sub
                End If
                mintCSV_Write_Status = fncCSV_Write_File(dlg.FileName)
            End Using
        Catch ex As Exception
            mintCSV_Write_Status = 9
        End Try
    End Sub

    ''' <summary>選ばれたファイル名を確かめて、拡張子と出力先を決める（戻り値は mintCSV_Write_Status）。</summary>
    Public Function fncCSV_Write_File(ByVal strFileName As String) As Integer
        ' A name that is empty or only spaces gives 1, and nothing else is changed.
        If Path.GetFileNameWithoutExtension(strFileName).Trim = "" Then Return 1
        ' Case-insensitive: with ".csv", "DATA.CSV" is kept and "data" becomes "data.csv".
        If Not strFileName.EndsWith(mstrCSV_Write_Filter_Chk, StringComparison.OrdinalIgnoreCase) Then
            strFileName &= mstrCSV_Write_Filter_Chk
        End If
        If File.Exists(strFileName) Then
            ' Any answer but Yes gives 2, and mstrCSV_Write_File_Name stays empty.
            If MsgBox(strFileName & vbCrLf & "は既に存在します。上書きしますか？", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, mstrCSV_Write_Title) <> MsgBoxResult.Yes Then
                Return 2
            End If
        End If
        ' Set only on success, so pfcCSV_Write_Item must run after status 0.
        mstrCSV_Write_File_Name = strFileName
        mstrCSV_Write_Path = Path.GetDirectoryName(strFileName)
        Return 0
    End Function

    ''' <summary>
    ''' blnAdd False：strData でファイルを作り直す。True：strData と改行を追記する。Shift_JIS。
    ''' </summary>
    Public Function pfcCSV_Write_Item(ByVal strPGMID As String, ByVal blnAdd As Boolean, ByVal strData As String) As Boolean
        Try
            ' False truncates or creates the file, and True appends to it.
            Using sw As New StreamWriter(mstrCSV_Write_File_Name, blnAdd, mShift_JIS)
                ' Only appended data gets a trailing newline: "A" written with False and then "B"
                ' with True leaves "AB" plus a newline, so the first write must carry its own line
                ' break if one is wanted.
                sw.Write(If(blnAdd, strData & vbNewLine, strData))
            End Using
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

End Class
