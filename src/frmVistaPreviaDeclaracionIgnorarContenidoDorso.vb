' On load, the report viewer is scaled to page width and its report is then rendered.
Imports Microsoft.Reporting.WinForms

Public Class frmVistaPreviaDeclaracionIgnorarContenidoDorso

    Private Sub frmVistaPreviaDeclaracionIgnorarContenidoDorso_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Setting the zoom first means rendering starts at page-width scaling.
        ReportViewer1.ZoomMode = ZoomMode.PageWidth
        Me.ReportViewer1.RefreshReport()

    End Sub
End Class
