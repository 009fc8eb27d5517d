Option Strict Off
Option Explicit On

Imports System.IO
Imports System.Xml.Serialization

''' <summary>
''' 設定：帳票のプリンターを画面定義ファイル（Xmlプリンター）へ保存する。
''' </summary>
Public Class FrmMT2701_設定
    Inherits System.Windows.Forms.Form

    Public ReadOnly cmbPrinter As New ComboBox With {.Name = "cmbPrinter", .Location = New Point(110, 20), .Size = New Size(260, 24)}
    Public ReadOnly btnOK As New Button With {.Name = "btnOK", .Text = "保存", .Location = New Point(110, 60), .Size = New Size(80, 28)}
    Private ReadOnly btnCancel As New Button With {.Text = "キャンセル", .Location = New Point(210, 60), .Size = New Size(80, 28), .DialogResult = DialogResult.Cancel}
    ''' <summary>
    ''' The same encoding reads and rewrites the definition file, so its text keeps the encoding it
    ''' was read with.
    ''' </summary>
    Private ReadOnly mShift_JIS As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_JIS")
    Private ReadOnly mSerializer As New XmlSerializer(GetType(mFrmMT2701.XmlData))

    Public Sub New()
        Text = "設定"
        ClientSize = New Size(390, 100)
        FormBorderStyle = FormBorderStyle.FixedDialog
        StartPosition = FormStartPosition.CenterScreen
        AcceptButton = btnOK
        CancelButton = btnCancel
        Controls.AddRange(New Control() {New Label With {.Text = "プリンター", .Location = New Point(20, 23), .AutoSize = True}, cmbPrinter, btnOK, btnCancel})
        For Each strName As String In Drawing.Printing.PrinterSettings.InstalledPrinters
            cmbPrinter.Items.Add(strName)
        Next
        ' Set as text, so a saved name that is not an installed printer still appears.
        cmbPrinter.Text = gstrPrinterNm
        AddHandler btnOK.Click, Sub() sub保存(cmbPrinter.Text)
    End Sub

    ''' <summary>プリンター名を画面定義ファイルへ保存し、gstrPrinterNm とヘッダーへ反映する。</summary>
    Public Sub sub保存(ByVal strPrinter As String)
        ' The whole file is read, only the printer field changes, and the file is written back, so
        ' all other saved settings are kept.
        Dim strFile = gstrAPL_PATH & gFrmプリント範囲.mstr画面定義_File
        Dim xml As mFrmMT2701.XmlData
        Using sr As New StreamReader(strFile, mShift_JIS)
            xml = CType(mSerializer.Deserialize(sr), mFrmMT2701.XmlData)
        End Using
        ' The trimmed name is what goes into gstrPrinterNm and header slot 11.
        xml.Xmlプリンター = strPrinter.Trim
        Using sw As New StreamWriter(strFile, False, mShift_JIS)
            mSerializer.Serialize(sw, xml)
        End Using
        gstrPrinterNm = xml.Xmlプリンター
        gFrmプリント範囲.CntHP.mcntHP_NAME(11) = gstrPrinterNm
        gFrmプリント範囲.CntHP.mcntHP_Disp()
        ' This closes the dialog with OK. If reading or writing throws, this line is not reached
        ' and the global and header stay unchanged.
        DialogResult = DialogResult.OK
    End Sub
End Class
