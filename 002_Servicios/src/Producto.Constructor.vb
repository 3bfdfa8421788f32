Partial Public Class Producto
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs the designer's InitializeComponent after the base Form constructor, so the controls and
    ''' events that the other Producto methods use exist once New returns.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'El Diseñador de Windows Forms requiere esta llamada.
        InitializeComponent()

    End Sub

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Components are released only when disposing is True, meaning Dispose was called
        ' directly. The Nothing check covers the case where the components container was never
        ' assigned.
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        ' The base Dispose runs in both cases, so the form's own resources are always released.
        MyBase.Dispose(disposing)
    End Sub

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents BottomRightColor As LaMarvin.Windows.Forms.ColorPicker
    Friend WithEvents TopLeftColor As LaMarvin.Windows.Forms.ColorPicker
    Friend WithEvents cmdEliminar As System.Windows.Forms.Button
    Friend WithEvents cmdCancelar As System.Windows.Forms.Button
    Friend WithEvents cmdModificar As System.Windows.Forms.Button
    Friend WithEvents cmdNuevo As System.Windows.Forms.Button
    Friend WithEvents cmdGrabar As System.Windows.Forms.Button
    Friend WithEvents cmdBuscar As System.Windows.Forms.Button
    Friend WithEvents cmdUltimo As System.Windows.Forms.Button
    Friend WithEvents Tool1 As System.Windows.Forms.ToolTip
    Friend WithEvents cmdSiguiente As System.Windows.Forms.Button
    Friend WithEvents cmdAnterior As System.Windows.Forms.Button
    Friend WithEvents cmdPrimero As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label33 As System.Windows.Forms.Label
    Friend WithEvents Label32 As System.Windows.Forms.Label
    Friend WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents Label26 As System.Windows.Forms.Label

#Region "Varibles Módulo"
    ''' <summary>
    ''' Starts True and is set True again before the form is cleared or rebound: by Grabar after an
    ''' insert, by Cancelar and by Eliminar after a successful delete.
    ''' </summary>
    Dim CargarDatos As Boolean = True
    Dim Color1 As String
    Dim Color2 As String
    Dim PrecioNeto As New TxtMoneda.TxtMoneda
    Dim PrecioBruto As New TxtMoneda.TxtMoneda
    Dim canDecimalesLista As Integer
    ''' <summary>
    ''' Image path sent with each insert and edit. After an edit is saved, a non-empty path is
    ''' loaded into PictureBox1 and an empty one clears the box.
    ''' </summary>
    Dim direccionImagen As String = ""
    ''' <summary>
    ''' Temporary file path that Cancelar and LimpiarDatabinds delete, each ignoring any failure.
    ''' </summary>
    Dim direccionTemporal As String = ""
    Dim dtListaPrecio As New DataTable("LISTAPRECIO")
    ''' <summary>
    ''' Numeric code that Buscar puts into the search filter text when options 1 to 6 (family, line,
    ''' rubro, category, subcategory or brand) are selected.
    ''' </summary>
    Dim filtro As Long
    Dim tipo As Integer
#End Region

End Class
