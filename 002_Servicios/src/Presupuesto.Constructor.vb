' Sets up the form: the constructor first builds the designer controls, then runs MakeTable,
' limpiar, event wiring for the form and Panel2, and Configuraciones, in that order. The fields
' hold the data-access objects from the Sent libraries, a DataTable and state values shared with
' the rest of the partial class.
Imports SentParametros
Imports SentClientes
Imports SentProducto
Imports SentConfiguracion
Imports SentPresupuesto
Imports SentCiudad
Imports SentZona
Imports SentTecnico
Imports SentOrdenTrabajo
Imports SentSucursal
Imports SentRangoComprobante
Imports SentRangoComprobanteDetalle
Imports SentIva
Imports SentUsuarios
Imports SentDepartamento
Imports SentTipoServicio
Imports SentInformes
Imports SentEmpresa
Imports SentTipoComprobante
Imports SentPais

Partial Public Class Presupuesto
    Inherits System.Windows.Forms.Form


#Region " Código generado por el Diseñador de Windows Forms "

    Public Sub New()
        MyBase.New()

        'El Diseñador de Windows Forms requiere esta llamada.
        InitializeComponent()

        'Inicializar Nuevas variables
        MakeTable()
        limpiar()

        'Inicializar las propiedades de eventos del formularios
        Principal.AsignarEventos(Me)
        Principal.AsignarEventos(Panel2)
        Configuraciones()

    End Sub

    Private sentPresupuesto As New SentPresupuesto.Presupuesto
    Private sentIva As New SentIva.IVA
    Private sentOrdenTrabajo As New SentOrdenTrabajo.OrdenTrabajo
    Private dtDatos As New DataTable
    Private CargarDatos As Boolean = True
    ''' <summary>
    ''' Sucursal and Ip start as empty strings rather than Nothing, so string operations on them do
    ''' not fail before they are assigned.
    ''' </summary>
    Private Sucursal As String = ""
    Private Ip As String = ""

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Components are released only when disposing is True; the base Dispose runs in both
        ' cases.
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    ''' <summary>
    ''' These currency boxes are created here, while TxtMoneda7 stays Nothing until assigned, and
    ''' its WithEvents handlers attach only then.
    ''' </summary>
    Public txtPrecio As TxtMoneda.TxtMoneda = New TxtMoneda.TxtMoneda
    Public cotizacion1 As TxtMoneda.TxtMoneda = New TxtMoneda.TxtMoneda
    Public cotizacion2 As TxtMoneda.TxtMoneda = New TxtMoneda.TxtMoneda
    Public WithEvents TxtMoneda7 As TxtMoneda.TxtMoneda

#End Region

End Class
