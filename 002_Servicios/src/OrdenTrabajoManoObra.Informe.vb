' Handles two buttons on the labor work-order form. One swaps which label and currency box are
' visible and reloads the grid with argument 1. The other fills a Crystal report with data for the
' order held in the form's Tag and shows it in a maximized viewer.
Imports System.Data.SqlClient
Partial Public Class OrdenTrabajoManoObra
    Inherits System.Windows.Forms.Form

    Private Sub cmdSolucion_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdSolucion.Click
        Label24.Visible = False
        TxtMoneda3.Visible = False
        Label25.Visible = True
        TxtMoneda4.Visible = True
        MostrarDatagrid(1)
    End Sub
    Private Sub cmdReporte_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdReporte.Click
        infOrdenTrabajoManoObra()
    End Sub
    Private Sub infOrdenTrabajoManoObra()
        ' Each click creates a new viewer and report, so several viewers can be open at once.
        Ver = New VerInformes
        reporte = New Reportes.impOrdenTrabajoManoObra
        ' Val turns non-numeric Tag text into 0.
        reporte.SetDataSource(informe.ImpOrdenTrabajoManoObra(Val(Tag)))
        Ver.MyCrystalReportViewer1.DisplayGroupTree = False                ' ocultar el arbol
        Ver.MyCrystalReportViewer1.ReportSource = reporte
        Ver.WindowState = FormWindowState.Maximized
        Ver.Show()
    End Sub
    Private Sub Fecha3_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Fecha3.TextChanged
    End Sub

    Private Sub TextBox6_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox6.TextChanged

    End Sub

    Private Sub TxtMoneda1_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtMoneda1.TextChanged

    End Sub
End Class
