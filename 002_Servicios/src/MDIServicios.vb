Public Class MDIServicios

    '<<Subrutina Abrir>>
    '<<Descripción: Abre un formulario como hijo del MDI, para que ActualizaFormulario lo alcance>>
    ' Mono scales a form by its AutoScaleBaseSize when it first shows it; a child already maximised
    ' then is scaled against the maximised size and keeps its anchored controls past its edges. So
    ' the form is shown normal and, if it is still normal, gets its designed state afterwards. A form
    ' with its own menu stays normal: Mono shows no menu of a maximised child beside the MenuStrip.
    Private Sub Abrir(ByVal formulario As Form)
        SoltarBindings(formulario)
        Dim estado As FormWindowState = formulario.WindowState
        formulario.WindowState = FormWindowState.Normal
        formulario.MdiParent = Me
        formulario.Show()
        If Not formulario.Menu Is Nothing Then
            formulario.WindowState = FormWindowState.Normal
        ElseIf formulario.WindowState = FormWindowState.Normal Then
            formulario.WindowState = estado
        End If
    End Sub

    ' Under Mono a binding taken off a control still writes the control back on Validating, and
    ' cancels the focus change or the close when that fails (an emptied box). So each binding stops
    ' writing back as it is taken off. A form that another form shows with ShowDialog comes here too.
    Friend Shared Sub SoltarBindings(ByVal control As Control)
        AddHandler control.DataBindings.CollectionChanging, AddressOf QuitandoBindings
        If TypeOf control Is DataGrid Then
            AddHandler control.Enter, AddressOf GrillaSinLista
            AddHandler control.Leave, AddressOf GrillaSinLista
        End If
        For Each hijo As Control In control.Controls
            SoltarBindings(hijo)
        Next
    End Sub

    ' Mono's DataGrid starts an edit as it gets the focus and ends it through its list manager as it
    ' loses it, and has none while its DataSource is Nothing; an emptied grid also keeps its old
    ' columns as its current style. So that grid gets an empty table, with a style of its own in
    ' place of the old columns, while it is entered or left, and Nothing again right after.
    Private Shared Sub GrillaSinLista(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim grilla As DataGrid = CType(sender, DataGrid)
        If Not grilla.DataSource Is Nothing Then Exit Sub
        Dim vacia As New DataTable("GrillaSinLista")
        Dim estilo As New DataGridTableStyle With {.MappingName = vacia.TableName}
        grilla.TableStyles.Add(estilo)
        grilla.DataSource = vacia
        grilla.BeginInvoke(New MethodInvoker(Sub()
                                                 If grilla.DataSource Is vacia Then grilla.DataSource = Nothing
                                                 grilla.TableStyles.Remove(estilo)
                                             End Sub))
    End Sub

    Private Shared Sub QuitandoBindings(ByVal sender As Object, ByVal e As System.ComponentModel.CollectionChangeEventArgs)
        If e.Action = System.ComponentModel.CollectionChangeAction.Add Then Exit Sub
        For Each b As Binding In CType(sender, BindingsCollection)
            If e.Element Is Nothing OrElse e.Element Is b Then b.DataSourceUpdateMode = DataSourceUpdateMode.Never
        Next
    End Sub

    Private Sub _Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = "Servicios - " & EmpDescripcion
        lblEmpresa.Text = "Empresa: " & EmpDescripcion
        lblSucursal.Text = "Sucursal: " & SucDescripcion
        lblUsuario.Text = "Usuario: " & UsuDescripcion
    End Sub

#Region "Archivo"
    Private Sub mnuVerificarModulos_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuVerificarModulos.Click
        VerificarModulos()
    End Sub

    Private Sub mnuParametrosContables_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuParametrosContables.Click
        CargarParametrosContables()
    End Sub

    Private Sub mnuActualizaFormulario_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuActualizaFormulario.Click
        ActualizaFormulario()
    End Sub

    Private Sub mnuTexto_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuTexto.Click
        Dim dlg As New OpenFileDialog
        dlg.Filter = "Documentos (*.rtf;*.txt)|*.rtf;*.txt|Todos los archivos (*.*)|*.*"
        dlg.Title = "Abrir documento"
        If dlg.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            Dim frm As New Texto
            frm.direccion = dlg.FileName
            Abrir(frm)
        End If
        dlg.Dispose()
    End Sub

    Private Sub mnuSalir_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuSalir.Click
        Me.Close()
    End Sub
#End Region

#Region "Maestros"
    Private Sub mnuCliente_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuCliente.Click
        Abrir(New Cliente)
    End Sub

    Private Sub mnuProducto_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuProducto.Click
        Abrir(New Producto)
    End Sub

    Private Sub mnuRangodeComprobantes_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuRangodeComprobantes.Click
        Abrir(New RangodeComprobantes)
    End Sub
#End Region

#Region "Servicios"
    Private Sub mnuRecepcion_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuRecepcion.Click
        Abrir(New Recepcion)
    End Sub

    Private Sub mnuOrdenTrabajo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuOrdenTrabajo.Click
        Abrir(New OrdenTrabajo)
    End Sub

    Private Sub mnuOrdenTrabajoSolucion_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuOrdenTrabajoSolucion.Click
        Abrir(New OrdenTrabajoSolucion)
    End Sub

    Private Sub mnuOrdenTrabajoManoObra_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuOrdenTrabajoManoObra.Click
        Abrir(New OrdenTrabajoManoObra)
    End Sub

    Private Sub mnuCambiarEstadoOT_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuCambiarEstadoOT.Click
        Abrir(New CambiarEstadoOT)
    End Sub

    Private Sub mnuPresupuesto_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuPresupuesto.Click
        Abrir(New Presupuesto)
    End Sub

    Private Sub mnuPedidoMateriales_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuPedidoMateriales.Click
        Abrir(New PedidoMateriales)
    End Sub

    Private Sub mnuDevolucionMateriales_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuDevolucionMateriales.Click
        Abrir(New DevolucionMateriales)
    End Sub

    Private Sub mnuVentaGarantia_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuVentaGarantia.Click
        Abrir(New VentaGarantia)
    End Sub
#End Region

#Region "Informes"
    Private Sub mnuRangoComprobante_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuRangoComprobante.Click
        Abrir(New RangoComprobante)
    End Sub

    Private Sub mnuRangoOrdenTrabajoEquiposTaller_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuRangoOrdenTrabajoEquiposTaller.Click
        Abrir(New RangoOrdenTrabajoEquiposTaller)
    End Sub

    Private Sub mnuMovimientoPresupuesto_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuMovimientoPresupuesto.Click
        Abrir(New MovimientoPresupuesto)
    End Sub

    Private Sub mnuMovimientoPedidoMateriales_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuMovimientoPedidoMateriales.Click
        Abrir(New MovimientoPedidoMateriales)
    End Sub

    Private Sub mnuMovimientoDevolucionMateriales_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuMovimientoDevolucionMateriales.Click
        Abrir(New MovimientoDevolucionMateriales)
    End Sub

    Private Sub mnuControlCargaPedidoMateriales_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuControlCargaPedidoMateriales.Click
        Abrir(New ControlCargaPedidoMateriales)
    End Sub

    Private Sub mnuControlCargaDevolucionMateriales_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuControlCargaDevolucionMateriales.Click
        Abrir(New ControlCargaDevolucionMateriales)
    End Sub
#End Region

    Private Sub mnuPresentacion_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuPresentacion.Click
        Dim frm As New Presentacion
        frm.ShowDialog(Me)
        frm.Dispose()
    End Sub

End Class
