' Holds work-order form logic that depends on whether the order has been saved: Me.Tag carries the
' saved order code, with 0 meaning unsaved. The solution and labor buttons open modal child
' dialogs for that code. impRotulos prints the order's labels through the shared report viewer in
' Principal. ObtenerDatosRecepcion fills the technician, client, contact and vehicle controls from
' the reception record of a given code, using the single sentRecepcion instance.
Partial Public Class OrdenTrabajo
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' One shared instance, reused by every ObtenerDatosRecepcion call to run
    ''' DsRecorrerDescripcion.
    ''' </summary>
    Dim sentRecepcion As New SentRecepcion.SentRecepcion

    Friend WithEvents TextBox4 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox7 As System.Windows.Forms.TextBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label

    Private Sub cmdSolucion_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSolucion.Click
        ' Child dialogs need a stored order code, so an unsaved order (Tag 0) only gets a message
        ' asking to save first.
        If Not Me.Tag = 0 Then
            Dim solucion As New OrdenTrabajoSolucion
            solucion.codOrdenTrabajo = Me.Tag
            MDIServicios.SoltarBindings(solucion)
            ' ShowDialog blocks this form until the solution dialog closes.
            solucion.ShowDialog()
        Else
            Principal.Mensaje("Primero debe grabar esta Orden de Trabajo")
        End If
    End Sub

    Private Sub cmdManoObra_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdManoObra.Click
        If Not Me.Tag = 0 Then
            Dim manoObra As New OrdenTrabajoManoObra
            manoObra.codOrdenTrabajo = Me.Tag
            MDIServicios.SoltarBindings(manoObra)
            ' Same pattern as the solution button, but for the labor dialog.
            manoObra.ShowDialog()
        Else
            Principal.Mensaje("Primero debe grabar esta Orden de Trabajo")
        End If
    End Sub

    Private Sub cmdRotulos_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRotulos.Click
        impRotulos()
    End Sub

    ''' <summary>
    ''' Each call replaces Principal.Ver and Principal.reporte with new instances, so they always
    ''' refer to the last label print. Val then CLng turns Tag into the order code, e.g. Tag 125
    ''' gives 125. This runs for any Tag, including 0, since there is no saved-order check here.
    ''' </summary>
    Private Sub impRotulos()

        Principal.Ver = New VerInformes
        Principal.reporte = New Reportes.ImpOrdenTrabajoRotulosZebra()
        Principal.reporte.SetDataSource(Principal.informe.ImpOrdenTrabajo(CLng(Val(Me.Tag))))
        Principal.Ver.MyCrystalReportViewer1.DisplayGroupTree = False
        Principal.Ver.MyCrystalReportViewer1.ReportSource = Principal.reporte
        Principal.Ver.WindowState = FormWindowState.Maximized
        ' Show is non-modal, so the maximized viewer stays open alongside this form.
        Principal.Ver.Show()
    End Sub
    ''' <summary>
    ''' Only the first returned row is used, and any extra rows are ignored. An empty result leaves
    ''' the controls unchanged.
    ''' </summary>
    Private Sub ObtenerDatosRecepcion(ByVal codigo As Long)
        Dim datos As New DataTable
        Try
            datos.Clear()
            ' Replaces the local table with the one returned by the query, so the instance created
            ' above is not used.
            datos = sentRecepcion.DsRecorrerDescripcion(codigo)
            If Not datos Is Nothing AndAlso datos.Rows.Count > 0 Then
                ' Tag stores the internal code, while Text and the label show the visible number
                ' and description.
                TextBox7.Tag = datos.Rows(0).Item("CODTECNICO")
                TextBox7.Text = datos.Rows(0).Item("NUMTECNICO")
                Label15.Text = datos.Rows(0).Item("DESTECNICO")
                CType(Fecha3, System.Windows.Forms.TextBox).Text = datos.Rows(0).Item("FECHARECEPCION")

                TextBox4.Tag = datos.Rows(0).Item("CODCLIENTE")
                TextBox4.Text = datos.Rows(0).Item("NUMCLIENTE")
                Label18.Text = datos.Rows(0).Item("DESCLIENTE")

                ' ToString is applied to phone and contact only. The other fields are assigned
                ' directly, so a null value there raises an exception, which the Catch shows as a
                ' message. Controls filled before that field keep their new values.
                Label31.Text = datos.Rows(0).Item("TELEFONO").ToString
                Label33.Text = datos.Rows(0).Item("CONTACTO").ToString

                TextBox20.Text = datos.Rows(0).Item("NROCHAPA")
                TextBox19.Text = datos.Rows(0).Item("MARCAVEHICULO")
                TextBox18.Text = datos.Rows(0).Item("TIPOVEHICULO")
                TextBox17.Text = datos.Rows(0).Item("NROINYECTOR")
                TextBox16.Text = datos.Rows(0).Item("NROTURBO")
                TextBox15.Text = datos.Rows(0).Item("CHOFER")
                TextBox14.Text = datos.Rows(0).Item("NROBOMBA")
            End If
        Catch ex As Exception
            Principal.Mensaje(ex.Message)
        Finally
            datos.Clear()
            datos.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' These handlers have empty bodies, so their events trigger no action here.
    ''' </summary>
    Private Sub TextBox13_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox13.TextChanged

    End Sub

    Private Sub Volcar1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Volcar1.Click

    End Sub

    Private Sub Fecha3_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Fecha3.TextChanged

    End Sub

    Private Sub Label43_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label43.Click

    End Sub

    Private Sub TextBox11_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox11.TextChanged

    End Sub

    Private Sub TextBox4_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox4.TextChanged

    End Sub

    Private Sub TextBox4_MarginChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox4.MarginChanged

    End Sub

    Private Sub TextBox8_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox8.TextChanged

    End Sub

    Private Sub TextBox12_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox12.TextChanged

    End Sub

    Private Sub TextBox3_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox3.TextChanged

    End Sub

End Class
