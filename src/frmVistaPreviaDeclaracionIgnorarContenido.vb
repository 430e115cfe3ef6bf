' When the form loads, the report viewer is fitted to page width and its report is rendered.
Imports Microsoft.Reporting.WinForms

Public Class frmVistaPreviaDeclaracionIgnorarContenido

    Private Sub frmVistaPreviaDeclaracionIgnorarContenido_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The zoom is set before the refresh, so the first render already uses page width.
        ReportViewer1.ZoomMode = ZoomMode.PageWidth
        Me.ReportViewer1.RefreshReport()
    End Sub
End Class
