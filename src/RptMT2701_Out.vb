' An ActiveReports report whose report, page and GrpHeadTENPO/GrpFootTENPO group sections wrap a
' detail section, with a counter starting at zero and the row count of gdtbMain.
Partial Public Class RptMT2701_Out
    Inherits DataDynamics.ActiveReports.ActiveReport

#Region "変数定義"

    Private mintI As Integer = 0
    ''' <summary>
    ''' Field initializers run before the body of New, so this count is fixed when the report is
    ''' created, and rows added to gdtbMain later are not included.
    ''' </summary>
    Private mintDetailMax As Integer = gdtbMain.Rows.Count

#End Region

    Private WithEvents ReportHeader As DataDynamics.ActiveReports.ReportHeader = Nothing
    Public WithEvents PageHeader As DataDynamics.ActiveReports.PageHeader = Nothing
    Private WithEvents GrpHeadTENPO As DataDynamics.ActiveReports.GroupHeader = Nothing
    Private WithEvents Detail As DataDynamics.ActiveReports.Detail = Nothing
    Private WithEvents GrpFootTENPO As DataDynamics.ActiveReports.GroupFooter = Nothing
    Private WithEvents PageFooter As DataDynamics.ActiveReports.PageFooter = Nothing
    Private WithEvents ReportFooter As DataDynamics.ActiveReports.ReportFooter = Nothing

    Public Sub New()
        InitializeReport()
    End Sub

End Class
