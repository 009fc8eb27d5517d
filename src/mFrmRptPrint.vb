Option Strict Off
Option Explicit On

''' <summary>
''' 帳票出力：gintPrintType　1:プレビュー（閉じるまで表示）　2:印刷（gstrPrinterNm）　3:ＰＤＦ
''' </summary>
Public Class mFrmRptPrint
    Inherits System.Windows.Forms.Form

    Public ReadOnly Viewer1 As New DataDynamics.ActiveReports.Viewer.Viewer With {.Name = "Viewer1", .Dock = DockStyle.Fill}
    Public mRpt As RptMT2701_Out

    Public Sub New()
        Text = gstrPGMID & " 部門年間実績表"
        ClientSize = New Size(1000, 700)
        StartPosition = FormStartPosition.CenterScreen
        KeyPreview = True
        Controls.Add(Viewer1)
    End Sub

    Private Sub mFrmRptPrint_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        gcntFP = gFrmプリント範囲.CntFP
        ' Keeps the shared print sequence within 1–999 by wrapping: 998 becomes 999, 999 becomes
        ' 1, and a starting 0 becomes 1.
        gobjCommDB.mintPrintSEQ_999 = gobjCommDB.mintPrintSEQ_999 Mod 999 + 1
        mRpt = New RptMT2701_Out
        ' Run builds mRpt.Document once, and preview, printing and PDF export below all use that
        ' same document. A print type outside 1–3 produces no output.
        mRpt.Run()
        Select Case gintPrintType
            Case 1
                Viewer1.Document = mRpt.Document
            Case 2
                mRpt.Document.Printer.PrinterName = gstrPrinterNm
                mRpt.Document.Print(False, False)
            Case 3
                Dim pdf As New DataDynamics.ActiveReports.Export.Pdf.PdfExport
                ' The PDF is written to the path in mstrCSV_Write_File_Name, so that name must be
                ' set before this form is opened with type 3.
                pdf.Export(mRpt.Document, gobjCommDB.mstrCSV_Write_File_Name)
        End Select
    End Sub

    '印刷・ＰＤＦは出したら閉じる。DialogResult で（Mono は条件画面などほかのモーダル画面がアクティブな間 Close を無視する）
    Private Sub mFrmRptPrint_Shown(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Shown
        If gintPrintType <> 1 Then DialogResult = DialogResult.OK
    End Sub

    Private Sub mFrmRptPrint_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.Escape, Keys.F1 : Close()
            Case Keys.PageDown : Viewer1.ShowPage(Viewer1.CurrentPage)
            ' On page 3, PageDown passes 3 and PageUp passes 1, so the two keys step in opposite
            ' directions from the page now shown.
            Case Keys.PageUp : Viewer1.ShowPage(Viewer1.CurrentPage - 2)
        End Select
    End Sub
End Class
