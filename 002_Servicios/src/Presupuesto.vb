' Partial Windows Forms form class that declares the form's private working state and its
' controls: four DataTable fields, two color strings, credit, tax-exemption, due-day, currency and
' installment values, and numbered line and detail-state counters. The controls are Friend
' WithEvents fields, so event handlers elsewhere in the partial class can attach to them with
' Handles clauses. None of these fields has an initializer, so each starts at its type default
' (Nothing, 0 or False) until other code assigns it.
Partial Public Class Presupuesto
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' The four DataTable fields start as Nothing, so each must be assigned before any member or
    ''' row access, or a NullReferenceException follows.
    ''' </summary>
    Private dtCodigo As DataTable
    Private dtDescripcion As DataTable
    Private detPrecio As DataTable
    Private detPresupuesto As DataTable
    Private Color1 As String
    Private Color2 As String
    Private LimiteCredito As Decimal
    Private ClienteExento As Integer
    Private diasVencimiento As Integer
    Private precioventalista As Decimal
    Private CargarFormaPago As Integer
    Private PrecioSinIva As Decimal

    ''' <summary>
    ''' Starts as False until code in the partial class sets it.
    ''' </summary>
    Private actualizaDetalle As Boolean

    ''' <summary>
    ''' Each Linea field has an EstadoDetalle field with the same suffix (none, 2, 3, 6, 7), and all
    ''' ten are Integer counters that start at 0.
    ''' </summary>
    Private Linea As Integer
    Private Linea_2 As Integer
    Private Linea_3 As Integer
    Private Linea_6 As Integer
    Private Linea_7 As Integer

    Private EstadoDetalle As Integer
    Private EstadoDetalle2 As Integer
    Private EstadoDetalle3 As Integer
    Private EstadoDetalle6 As Integer
    Private EstadoDetalle7 As Integer

    Private canDecimales As Integer
    Private codmoneda As Long
    Private cantidadcuotas As Decimal
    Private frecuencia As Decimal


    ''' <summary>
    ''' Both Decimal fields are declared in one statement and both start at 0.
    ''' </summary>
    Private descuentogra, descuentoexe As Decimal

    ''' <summary>
    ''' Public, so code outside the form can read or set it on an instance of the form; it starts at
    ''' 0.
    ''' </summary>
    Public RetornarPrioridad As Integer


    ''' <summary>
    ''' At class level Dim declares a Private field, so this Boolean is reachable only inside the
    ''' class and starts as False.
    ''' </summary>
    Dim productoDescuento As Boolean
    Friend WithEvents cmdEmail As System.Windows.Forms.Button
    Friend WithEvents cmdReporte As System.Windows.Forms.Button
    Friend WithEvents WinPopup1 As WinPopup.WinPopup
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents TxtMoneda8 As TxtMoneda.TxtMoneda
    Friend WithEvents TxtMoneda12 As TxtMoneda.TxtMoneda
    Friend WithEvents TxtMoneda11 As TxtMoneda.TxtMoneda
    Friend WithEvents TxtMoneda10 As TxtMoneda.TxtMoneda
    Friend WithEvents TxtMoneda9 As TxtMoneda.TxtMoneda
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Private listaprecio As Long
#Region " Código generado por el Diseñador de Windows Forms "

    ''' <summary>
    ''' Container field declared inside the designer-generated region.
    ''' </summary>
    Private components As System.ComponentModel.IContainer

#End Region

    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents TextBox3 As System.Windows.Forms.TextBox
    ''' <summary>
    ''' Declared as Label despite its name, so only Label members are available on it and code that
    ''' treats it as a TextBox will not compile.
    ''' </summary>
    Friend WithEvents TextBox4 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents txtFocus As System.Windows.Forms.TextBox
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents Volcar2 As System.Windows.Forms.PictureBox
    Friend WithEvents Volcar1 As System.Windows.Forms.PictureBox
    Friend WithEvents Borrar2 As System.Windows.Forms.PictureBox
    Friend WithEvents Borrar1 As System.Windows.Forms.PictureBox
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox10 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox9 As System.Windows.Forms.TextBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents TopLeftColor As LaMarvin.Windows.Forms.ColorPicker
    Friend WithEvents BottomRightColor As LaMarvin.Windows.Forms.ColorPicker
    Friend WithEvents TxtMoneda1 As TxtMoneda.TxtMoneda
    Friend WithEvents TxtMoneda2 As TxtMoneda.TxtMoneda
    Friend WithEvents TxtMoneda3 As TxtMoneda.TxtMoneda
    Friend WithEvents TxtMoneda4 As TxtMoneda.TxtMoneda
    Friend WithEvents TxtMoneda5 As TxtMoneda.TxtMoneda
    Friend WithEvents TxtMoneda6 As TxtMoneda.TxtMoneda
    Friend WithEvents TxtMoneda15 As TxtMoneda.TxtMoneda
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents cmdEliminar As System.Windows.Forms.Button
    Friend WithEvents cmdNuevo As System.Windows.Forms.Button
End Class
