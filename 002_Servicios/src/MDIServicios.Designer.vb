<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MDIServicios
    Inherits System.Windows.Forms.Form

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    Friend WithEvents WinPopup1 As WinPopup.WinPopup
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents mnuArchivo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuVerificarModulos As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuParametrosContables As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuActualizaFormulario As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuTexto As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSalir As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuMaestros As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuCliente As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuProducto As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuRangodeComprobantes As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuServicios As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuRecepcion As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuOrdenTrabajo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuOrdenTrabajoSolucion As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuOrdenTrabajoManoObra As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuCambiarEstadoOT As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPresupuesto As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPedidoMateriales As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuDevolucionMateriales As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuVentaGarantia As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuInformes As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuRangoComprobante As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuRangoOrdenTrabajoEquiposTaller As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuMovimientoPresupuesto As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuMovimientoPedidoMateriales As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuMovimientoDevolucionMateriales As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuControlCargaPedidoMateriales As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuControlCargaDevolucionMateriales As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuVentana As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPresentacion As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents lblEmpresa As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents lblSucursal As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents lblUsuario As System.Windows.Forms.ToolStripStatusLabel

    'NOTA: el Diseñador de Windows Forms requiere el siguiente procedimiento
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.WinPopup1 = New WinPopup.WinPopup
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip
        Me.mnuArchivo = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuVerificarModulos = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuParametrosContables = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuActualizaFormulario = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuTexto = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSalir = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuMaestros = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuCliente = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuProducto = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuRangodeComprobantes = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuServicios = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuRecepcion = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuOrdenTrabajo = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuOrdenTrabajoSolucion = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuOrdenTrabajoManoObra = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuCambiarEstadoOT = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuPresupuesto = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuPedidoMateriales = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuDevolucionMateriales = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuVentaGarantia = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuInformes = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuRangoComprobante = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuRangoOrdenTrabajoEquiposTaller = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuMovimientoPresupuesto = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuMovimientoPedidoMateriales = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuMovimientoDevolucionMateriales = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuControlCargaPedidoMateriales = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuControlCargaDevolucionMateriales = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuVentana = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuPresentacion = New System.Windows.Forms.ToolStripMenuItem
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip
        Me.lblEmpresa = New System.Windows.Forms.ToolStripStatusLabel
        Me.lblSucursal = New System.Windows.Forms.ToolStripStatusLabel
        Me.lblUsuario = New System.Windows.Forms.ToolStripStatusLabel
        Me.MenuStrip1.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuArchivo, Me.mnuMaestros, Me.mnuServicios, Me.mnuInformes, Me.mnuVentana})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.MdiWindowListItem = Me.mnuVentana
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(792, 24)
        Me.MenuStrip1.TabIndex = 0
        '
        'mnuArchivo
        '
        Me.mnuArchivo.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuVerificarModulos, Me.mnuParametrosContables, Me.mnuActualizaFormulario, Me.mnuTexto, Me.mnuSalir})
        Me.mnuArchivo.Name = "mnuArchivo"
        Me.mnuArchivo.Text = "&Archivo"
        Me.mnuVerificarModulos.Name = "mnuVerificarModulos"
        Me.mnuVerificarModulos.Text = "Verificar Módulos"
        Me.mnuParametrosContables.Name = "mnuParametrosContables"
        Me.mnuParametrosContables.Text = "Cargar Parámetros Contables"
        Me.mnuActualizaFormulario.Name = "mnuActualizaFormulario"
        Me.mnuActualizaFormulario.Text = "Actualizar Formularios"
        Me.mnuTexto.Name = "mnuTexto"
        Me.mnuTexto.Text = "Ver Documento..."
        Me.mnuSalir.Name = "mnuSalir"
        Me.mnuSalir.Text = "&Salir"
        '
        'mnuMaestros
        '
        Me.mnuMaestros.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuCliente, Me.mnuProducto, Me.mnuRangodeComprobantes})
        Me.mnuMaestros.Name = "mnuMaestros"
        Me.mnuMaestros.Text = "&Maestros"
        Me.mnuCliente.Name = "mnuCliente"
        Me.mnuCliente.Text = "Clientes"
        Me.mnuProducto.Name = "mnuProducto"
        Me.mnuProducto.Text = "Productos"
        Me.mnuRangodeComprobantes.Name = "mnuRangodeComprobantes"
        Me.mnuRangodeComprobantes.Text = "Rango de Comprobantes"
        '
        'mnuServicios
        '
        Me.mnuServicios.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuRecepcion, Me.mnuOrdenTrabajo, Me.mnuOrdenTrabajoSolucion, Me.mnuOrdenTrabajoManoObra, Me.mnuCambiarEstadoOT, Me.mnuPresupuesto, Me.mnuPedidoMateriales, Me.mnuDevolucionMateriales, Me.mnuVentaGarantia})
        Me.mnuServicios.Name = "mnuServicios"
        Me.mnuServicios.Text = "&Servicios"
        Me.mnuRecepcion.Name = "mnuRecepcion"
        Me.mnuRecepcion.Text = "Recepción / Orden de Trabajo"
        Me.mnuOrdenTrabajo.Name = "mnuOrdenTrabajo"
        Me.mnuOrdenTrabajo.Text = "Orden de Trabajo"
        Me.mnuOrdenTrabajoSolucion.Name = "mnuOrdenTrabajoSolucion"
        Me.mnuOrdenTrabajoSolucion.Text = "Solución de Orden de Trabajo"
        Me.mnuOrdenTrabajoManoObra.Name = "mnuOrdenTrabajoManoObra"
        Me.mnuOrdenTrabajoManoObra.Text = "Mano de Obra de Orden de Trabajo"
        Me.mnuCambiarEstadoOT.Name = "mnuCambiarEstadoOT"
        Me.mnuCambiarEstadoOT.Text = "Cambiar estado de OT"
        Me.mnuPresupuesto.Name = "mnuPresupuesto"
        Me.mnuPresupuesto.Text = "Presupuesto"
        Me.mnuPedidoMateriales.Name = "mnuPedidoMateriales"
        Me.mnuPedidoMateriales.Text = "Pedido de Materiales"
        Me.mnuDevolucionMateriales.Name = "mnuDevolucionMateriales"
        Me.mnuDevolucionMateriales.Text = "Devolución de Materiales"
        Me.mnuVentaGarantia.Name = "mnuVentaGarantia"
        Me.mnuVentaGarantia.Text = "Ventas Garantía"
        '
        'mnuInformes
        '
        Me.mnuInformes.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuRangoComprobante, Me.mnuRangoOrdenTrabajoEquiposTaller, Me.mnuMovimientoPresupuesto, Me.mnuMovimientoPedidoMateriales, Me.mnuMovimientoDevolucionMateriales, Me.mnuControlCargaPedidoMateriales, Me.mnuControlCargaDevolucionMateriales})
        Me.mnuInformes.Name = "mnuInformes"
        Me.mnuInformes.Text = "&Informes"
        Me.mnuRangoComprobante.Name = "mnuRangoComprobante"
        Me.mnuRangoComprobante.Text = "Rango de Comprobante"
        Me.mnuRangoOrdenTrabajoEquiposTaller.Name = "mnuRangoOrdenTrabajoEquiposTaller"
        Me.mnuRangoOrdenTrabajoEquiposTaller.Text = "Orden de Trabajo-Equipos en Taller"
        Me.mnuMovimientoPresupuesto.Name = "mnuMovimientoPresupuesto"
        Me.mnuMovimientoPresupuesto.Text = "Movimiento de Productos en Presupuesto"
        Me.mnuMovimientoPedidoMateriales.Name = "mnuMovimientoPedidoMateriales"
        Me.mnuMovimientoPedidoMateriales.Text = "Movimiento de Productos por Pedido de Materiales"
        Me.mnuMovimientoDevolucionMateriales.Name = "mnuMovimientoDevolucionMateriales"
        Me.mnuMovimientoDevolucionMateriales.Text = "Movimiento de Productos por Devolución de Materiales"
        Me.mnuControlCargaPedidoMateriales.Name = "mnuControlCargaPedidoMateriales"
        Me.mnuControlCargaPedidoMateriales.Text = "Control de Carga de Pedido de Materiales"
        Me.mnuControlCargaDevolucionMateriales.Name = "mnuControlCargaDevolucionMateriales"
        Me.mnuControlCargaDevolucionMateriales.Text = "Control de Carga de Devolución de Materiales"
        '
        'mnuVentana
        '
        Me.mnuVentana.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuPresentacion})
        Me.mnuVentana.Name = "mnuVentana"
        Me.mnuVentana.Text = "&Ventana"
        Me.mnuPresentacion.Name = "mnuPresentacion"
        Me.mnuPresentacion.Text = "Presentación"
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.lblEmpresa, Me.lblSucursal, Me.lblUsuario})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 544)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(792, 22)
        Me.StatusStrip1.TabIndex = 1
        Me.lblEmpresa.Name = "lblEmpresa"
        Me.lblEmpresa.Text = "Empresa"
        Me.lblSucursal.Name = "lblSucursal"
        Me.lblSucursal.Text = "Sucursal"
        Me.lblUsuario.Name = "lblUsuario"
        Me.lblUsuario.Text = "Usuario"
        '
        'WinPopup1
        '
        Me.WinPopup1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.WinPopup1.Location = New System.Drawing.Point(556, 438)
        Me.WinPopup1.Name = "WinPopup1"
        Me.WinPopup1.Size = New System.Drawing.Size(230, 100)
        Me.WinPopup1.TabIndex = 2
        Me.WinPopup1.Visible = False
        '
        'MDIServicios
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(792, 566)
        Me.Controls.Add(Me.WinPopup1)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.IsMdiContainer = True
        Me.KeyPreview = True
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "MDIServicios"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Servicios"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
