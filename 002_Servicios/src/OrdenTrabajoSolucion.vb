' Declares the state and controls of a Windows Forms form: record keys, data tables, a shared data
' reader, loaded lookup values and designer-created controls. The constructor calls
' InitializeComponent first, which builds the controls held in the WithEvents fields. Dispose
' releases the component container before handing off to the base form. Fields declared here carry
' state between the form's methods, so any method can change what another later reads.
Imports SentProducto.Producto
Imports SentCiudad.Ciudad
Imports SentClientes.Clientes
Imports System.Data.SqlClient
Imports SentOrdenTrabajo.OrdenTrabajo
Partial Public Class OrdenTrabajoSolucion
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Public with a default of 0, so code outside the form can set it before the form loads its
    ''' data.
    ''' </summary>
    Public codOrdenTrabajo As Long = 0
    Private cotizacion_moneda As Double
    ''' <summary>
    ''' Field initializers run right after MyBase.New and before the constructor body, so both
    ''' helper objects exist before InitializeComponent.
    ''' </summary>
    Private sentOrdenTrabajo As New SentOrdenTrabajo.OrdenTrabajo
    Private sentFuncion As New Funcion.Funcion

    ''' <summary>
    ''' Starts as True for every new form instance; whatever reads it sees True until some method
    ''' sets it otherwise.
    ''' </summary>
    Private CargarDatos As Boolean = True
    ''' <summary>
    ''' Kept at class level, so one reader is shared by every method; an open SqlDataReader holds
    ''' its connection until Close is called.
    ''' </summary>
    Dim dr As SqlDataReader
    Dim dtCodigo As DataTable
    Dim dtDescripcion As DataTable
    Dim dtDetalleProblema As DataTable
    Dim dtDetalleSolucion As DataTable
    Dim Color1 As String
    Dim Color2 As String
    Dim estadoDetalle As Integer
    Dim linea As Integer
    Dim newRow1 As DataRow
    Dim i As Integer
    Dim tipocliente As Integer
    Dim canDecimales As Integer
    ''' <summary>
    ''' In VB.NET all three names take the Decimal type, not just the last one.
    ''' </summary>
    Dim dias, importe, porcentaje As Decimal
    Dim actualizaDetalle As Boolean

    Dim ClienteExento As Integer
    Dim listaprecio As Long
    Dim CODFAMILIA As Long
    Dim DESFAMILIA As String
    Dim CodIVA As Long
    Dim DesIVA As String
    Dim CodMoneda As Long
    ''' <summary>
    ''' Being WithEvents, these controls can have their events bound through Handles clauses, the
    ''' same way as the designer fields below.
    ''' </summary>
    Friend WithEvents Label35 As System.Windows.Forms.Label
    Friend WithEvents TextBox17 As System.Windows.Forms.TextBox
    Friend WithEvents Label36 As System.Windows.Forms.Label
    Dim DesMoneda As String


#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' MyBase.New must come first; controls are only assigned once InitializeComponent returns, so
    ''' code that touches them belongs after that call.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Managed components are released only on an explicit Dispose, not when called from a
        ' finalizer.
        If disposing Then
            ' The container stays Nothing when no component was ever added to it.
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        ' Always reached, whether or not disposing is True, so the base form frees its own
        ' resources in both cases.
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Each of these fields is filled by InitializeComponent; they stay Nothing until it runs.
    ''' </summary>
    Friend WithEvents CheckBox1 As vbWindowsUI.FlatCheckBox
    Friend WithEvents TextBox9 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox8 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox3 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox7 As System.Windows.Forms.TextBox
    Friend WithEvents Fecha2 As Fecha.Fecha
    Friend WithEvents Fecha1 As Fecha.Fecha
    Friend WithEvents TextBox4 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox6 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox5 As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents BottomRightColor As LaMarvin.Windows.Forms.ColorPicker
    Friend WithEvents TopLeftColor As LaMarvin.Windows.Forms.ColorPicker
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Volcar1 As System.Windows.Forms.PictureBox
    Friend WithEvents Borrar1 As System.Windows.Forms.PictureBox
    Friend WithEvents Volcar2 As System.Windows.Forms.PictureBox
    Friend WithEvents Borrar2 As System.Windows.Forms.PictureBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    ''' <summary>
    ''' Uses the older DataGrid control rather than DataGridView.
    ''' </summary>
    Friend WithEvents dgDetalle As System.Windows.Forms.DataGrid
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents cmdGrabar As System.Windows.Forms.Button
    Friend WithEvents cmdModificar As System.Windows.Forms.Button
    Friend WithEvents cmdEliminar As System.Windows.Forms.Button
    Friend WithEvents cmdNuevo As System.Windows.Forms.Button
    Friend WithEvents cmdPrimero As System.Windows.Forms.Button
    Friend WithEvents cmdBuscar As System.Windows.Forms.Button
    Friend WithEvents cmdCancelar As System.Windows.Forms.Button
    Friend WithEvents cmdUltimo As System.Windows.Forms.Button
    Friend WithEvents cmdSiguiente As System.Windows.Forms.Button
    Friend WithEvents cmdAnterior As System.Windows.Forms.Button
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    ''' <summary>
    ''' A single ToolTip component can hold tip texts for many controls on the form.
    ''' </summary>
    Friend WithEvents Tool1 As System.Windows.Forms.ToolTip
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents TextBox10 As System.Windows.Forms.TextBox

#End Region

End Class
