''' <summary>
''' Visor de informes: quien lo abre asigna MyCrystalReportViewer1.ReportSource y lo muestra
''' maximizado.
''' </summary>
Public Class VerInformes

    Private Sub VerInformes_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        If e.KeyCode = Keys.Escape Then Me.Close()
    End Sub

End Class
