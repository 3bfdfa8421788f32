Partial Public Class OrdenTrabajo
    Inherits System.Windows.Forms.Form

#Region "Variables Módulo"
    ''' <summary>
    ''' WithEvents lets handlers in the other parts of this partial class attach to these controls
    ''' through Handles clauses. Assigning a new instance to one of these fields moves those
    ''' handlers to it.
    ''' </summary>
    Friend WithEvents TopLeftColor As LaMarvin.Windows.Forms.ColorPicker
    Friend WithEvents BottomRightColor As LaMarvin.Windows.Forms.ColorPicker
    Friend WithEvents Tool1 As System.Windows.Forms.ToolTip
    Friend WithEvents cmdNuevo As System.Windows.Forms.Button
    Friend WithEvents cmdModificar As System.Windows.Forms.Button
    Friend WithEvents cmdGrabar As System.Windows.Forms.Button
    Friend WithEvents cmdCancelar As System.Windows.Forms.Button
    Friend WithEvents cmdEliminar As System.Windows.Forms.Button
    Friend WithEvents cmdBuscar As System.Windows.Forms.Button
    Friend WithEvents cmdPrimero As System.Windows.Forms.Button
    Friend WithEvents cmdAnterior As System.Windows.Forms.Button
    Friend WithEvents cmdSiguiente As System.Windows.Forms.Button
    Friend WithEvents cmdUltimo As System.Windows.Forms.Button
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox3 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox5 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox6 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox8 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox9 As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxNum16 As System.Windows.Forms.TextBox
    ''' <summary>
    ''' Fecha1 and CheckBox1 are not standard Windows Forms controls, so their properties and events
    ''' are defined by those libraries.
    ''' </summary>
    Friend WithEvents Fecha1 As Fecha.Fecha
    Friend WithEvents CheckBox1 As vbWindowsUI.FlatCheckBox
    Friend WithEvents Volcar1 As System.Windows.Forms.PictureBox
    Friend WithEvents Volcar2 As System.Windows.Forms.PictureBox
    Friend WithEvents Borrar1 As System.Windows.Forms.PictureBox
    Friend WithEvents Borrar2 As System.Windows.Forms.PictureBox
    Friend WithEvents dgDetalle As System.Windows.Forms.DataGrid
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label

    ''' <summary>
    ''' A class-level Dim is Private, so these fields are visible only inside OrdenTrabajo's own
    ''' partial files. Both helper objects are created with each form instance and last as long as
    ''' it does.
    ''' </summary>
    Dim sentOrdenTrabajo As New SentOrdenTrabajo.OrdenTrabajo
    Dim sentVentasGarantia As New sentVentasGarantia.sentVentasGarantia
    ''' <summary>
    ''' CargarDatos starts as True. The other value fields start at their type defaults: 0 for the
    ''' numbers, False for actualizaDetalle, and Nothing for the strings and newRow1.
    ''' </summary>
    Dim CargarDatos As Boolean = True
    Dim Color1 As String
    Dim Color2 As String
    ''' <summary>
    ''' Each name passed in becomes that table's TableName, which tells the tables apart once they
    ''' share a DataSet. All four start with no columns or rows.
    ''' </summary>
    Dim dtCodigo As New DataTable("CODIGO")
    Dim dtDescripcion As New DataTable("MOVIMIENTO")
    Dim dtDetalle As New DataTable("DETALLE")
    Dim dtVentasGarantia As New DataTable("VENTASGARANTIA")
    ''' <summary>
    ''' The customer and product codes are Long, so they can hold values beyond the Integer range
    ''' used by linea and estadoDetalle.
    ''' </summary>
    Dim codCliente As Long
    Dim codProducto As Long
    Dim linea As Integer
    Dim estadoDetalle As Integer
    Dim actualizaDetalle As Boolean
    Dim newRow1 As DataRow
    Dim i As Integer
#End Region

End Class
