Option Strict Off
Option Explicit On
Imports System.Data.OleDb
Imports System.Drawing.Color
Imports System.Drawing.Drawing2D
Imports LaMarvin.Windows.Forms
Imports System.Data
Imports System.Data.SqlClient

''' <summary>
''' Records and edits warranty entries, each tying a product and a serial number to a duration, a
''' start date and an end date, with an optional final client. A caller sets the public product and
''' client fields before showing the form, and _Load opens it in new-record mode with those values
''' filled in. Grabar inserts or updates through sentVentasGarantia, then closes with OK and exposes
''' the saved serial in serie. Browsing loads the company's keys into dtCodigo only when CargarDatos
''' is set, and AsignarDataBinds copies one detail row into the controls. The caption of cmdGrabar
''' doubles as the insert/update flag, and window state and gradient colors are read from ElriVo.xml
''' next to the assembly on load and written back on closing.
''' </summary>
Public Class VentaGarantia
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Inputs the caller fills before the form loads. _Load copies them into TextBox5, Label11 and
    ''' lblMayorista. A mayorista above zero marks the client as MAYORISTA, which also decides in
    ''' Grabar whether the client key goes into the first client argument.
    ''' </summary>
    Public codCliente As Long
    Public numCliente As String
    Public desCliente As String
    Public mayorista As Short

    ''' <summary>
    ''' Product inputs are copied in _Load in the same way. serie works the other way: it receives
    ''' the saved serial after a successful Grabar, so the caller can read it once the dialog closes
    ''' with OK.
    ''' </summary>
    Public codProducto As Long
    Public CodigoBarra, desProducto As String
    Public serie As String

    ''' <summary>
    ''' sentVentasGarantia does every read and write of warranty rows shown here. CargarDatos starts
    ''' True so the first navigation loads the key list. dtCodigo holds that list and drives the
    ''' position, dtDescripcion holds the single detail row shown, and dtTipoGarantia feeds
    ''' ComboBox1.
    ''' </summary>
    Private sentVentasGarantia As New sentVentasGarantia.sentVentasGarantia
    Private CargarDatos As Boolean = True
    Private dtCodigo, dtDescripcion, dtTipoGarantia As DataTable
    ''' <summary>
    ''' tipo is the report order chosen by right-clicking cmdReporte (0 or 1). Color1 and Color2
    ''' hold gradient color names to be written back on closing, and they are filled only by
    ''' ColorChanged.
    ''' </summary>
    Private tipo As Integer
    Private Color1 As String
    Private Color2 As String

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' Handles both color pickers. It repaints the gradient and records both current color names so
    ''' _Closing can persist them.
    ''' </summary>
    Private Sub ColorChanged(ByVal sender As Object, ByVal e As EventArgs) _
    Handles BottomRightColor.ColorChanged, TopLeftColor.ColorChanged

        ' Refresh
        Me.Refresh()
        Color1 = TopLeftColor.Color.Name.ToString
        Color2 = BottomRightColor.Color.Name.ToString
    End Sub

    ''' <summary>
    ''' Paints the form background as a diagonal gradient from TopLeftColor to BottomRightColor
    ''' across the client area.
    ''' </summary>
    Protected Overrides Sub OnPaintBackground( _
    ByVal e As System.Windows.Forms.PaintEventArgs)

        ' Draw the gradient
        Dim br As Brush
        Try
            br = New LinearGradientBrush( _
            Me.ClientRectangle, _
            TopLeftColor.Color, _
            BottomRightColor.Color, _
           LinearGradientMode.ForwardDiagonal)
            e.Graphics.FillRectangle(br, Me.ClientRectangle)

        Catch
            ' A minimized form has an empty client rectangle, which LinearGradientBrush rejects.
            ' Swallowing the error keeps painting from throwing, and the Finally block still
            ' disposes the brush if one was created.
            Exit Try
        Finally
            ' Cleanup
            If Not br Is Nothing Then
                br.Dispose()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Repainting on every resize makes the gradient redraw over the whole new area instead of only
    ''' the newly exposed strip.
    ''' </summary>
    Private Sub _Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        Refresh()
    End Sub

    ''' <summary>
    ''' Reads per-user settings from ElriVo.xml in the running assembly's folder. Under
    ''' configuration/Usuario, each add element with a matching key sets either the window state
    ''' ("1" means maximized, any other value means normal) or one of the two gradient colors.
    ''' </summary>
    Private Sub Configuraciones()
        Dim executingAssembly As Reflection.Assembly = Reflection.Assembly.GetExecutingAssembly()
        Dim AppPath As String = executingAssembly.Location
        Dim assemblyFolder As String = AppPath
        assemblyFolder = System.IO.Path.GetDirectoryName(AppPath)
        Dim info As New System.IO.FileInfo(assemblyFolder & "\ElriVo.xml")
        Dim DocXML As New Xml.XmlDocument
        DocXML.Load(info.FullName)
        Dim nodo As Xml.XmlNode
        For Each nodo In DocXML("configuration")("Usuario")
            If nodo.Name = "add" Then
                If nodo.Attributes.GetNamedItem("key").Value = "VentaGarantia" Then
                    If nodo.Attributes.GetNamedItem("value").Value = "1" Then
                        Me.WindowState = FormWindowState.Maximized
                    Else
                        Me.WindowState = FormWindowState.Normal
                    End If
                End If
                If nodo.Attributes.GetNamedItem("key").Value = "VentaGarantiaColor1" Then
                    Me.TopLeftColor.Color = ColorDesdeNombre(nodo.Attributes.GetNamedItem("value").Value.ToString)

                End If
                If nodo.Attributes.GetNamedItem("key").Value = "VentaGarantiaColor2" Then
                    Me.BottomRightColor.Color = ColorDesdeNombre(nodo.Attributes.GetNamedItem("value").Value.ToString)
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Mirrors Configuraciones. It rewrites the same three keys with the current window state and
    ''' the names in Color1/Color2, then saves the file. Only existing add elements are updated;
    ''' keys absent from the file are not created.
    ''' </summary>
    Private Sub _Closing(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Dim executingAssembly As Reflection.Assembly = Reflection.Assembly.GetExecutingAssembly()
        Dim AppPath As String = executingAssembly.Location
        Dim assemblyFolder As String = AppPath
        assemblyFolder = System.IO.Path.GetDirectoryName(AppPath)
        Dim info As New System.IO.FileInfo(assemblyFolder & "\ElriVo.xml")
        Dim DocXML As New Xml.XmlDocument
        DocXML.Load(info.FullName)
        Dim nodo As Xml.XmlNode
        For Each nodo In DocXML("configuration")("Usuario")
            If nodo.Name = "add" Then
                If nodo.Attributes.GetNamedItem("key").Value = "VentaGarantia" Then
                    If Me.WindowState = FormWindowState.Maximized Then
                        nodo.Attributes.GetNamedItem("value").Value = "1"
                    Else
                        nodo.Attributes.GetNamedItem("value").Value = "0"
                    End If
                End If

                If nodo.Attributes.GetNamedItem("key").Value = "VentaGarantiaColor1" Then
                    nodo.Attributes.GetNamedItem("value").Value = Color1
                End If
                If nodo.Attributes.GetNamedItem("key").Value = "VentaGarantiaColor2" Then
                    nodo.Attributes.GetNamedItem("value").Value = Color2
                End If
            End If
        Next
        DocXML.Save(info.FullName)
    End Sub

    ''' <summary>
    ''' Attached to the form's KeyPress in Texto. Character 27 is Escape, which closes the form.
    ''' </summary>
    Private Sub Salir(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If KeyAscii = 27 Then
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Sets browse mode: navigation, search, new, modify and delete are available, but save and
    ''' cancel are not. DeshabilitarBotones is the exact inverse for edit mode. cmdGrabar.Enabled is
    ''' what TextBox3_Validated and cmdGenerar_Click test to know whether the form is editing.
    ''' </summary>
    Private Sub HabilitarBotones()
        cmdNuevo.Enabled = True
        cmdModificar.Enabled = True
        cmdGrabar.Enabled = False
        cmdCancelar.Enabled = False
        cmdEliminar.Enabled = True
        cmdBuscar.Enabled = True
        cmdPrimero.Enabled = True
        cmdAnterior.Enabled = True
        cmdSiguiente.Enabled = True
        cmdUltimo.Enabled = True
        cmdReporte.Enabled = True
    End Sub

    Private Sub DeshabilitarBotones()
        cmdNuevo.Enabled = False
        cmdModificar.Enabled = False
        cmdGrabar.Enabled = True
        cmdCancelar.Enabled = True
        cmdEliminar.Enabled = False
        cmdBuscar.Enabled = False
        cmdPrimero.Enabled = False
        cmdAnterior.Enabled = False
        cmdSiguiente.Enabled = False
        cmdUltimo.Enabled = False
        cmdReporte.Enabled = False
    End Sub

    ''' <summary>
    ''' Reloads the key list lazily. Only when CargarDatos is True does it fetch the company's
    ''' warranty keys into dtCodigo and show the current row; it then clears the flag so later moves
    ''' reuse the list. Grabar, Cancelar and Eliminar set the flag again so the next move sees fresh
    ''' data.
    ''' </summary>
    Private Sub VerificarDatos()
        If CargarDatos Then
            dtCodigo.Rows.Clear()
            dtCodigo = sentVentasGarantia.DsRecorrerCodigo(Principal.EmpCodigo)
            AsignarDataBinds()
            CargarDatos = False
        End If
    End Sub

    ''' <summary>
    ''' Tags hold database keys, so they are reset to 0 along with the text, and the other methods
    ''' read 0 as no product, no client or no record. ComboBox1 must already have its items from
    ''' CargarCombo for index 0 to be valid.
    ''' </summary>
    Private Sub Limpiar()
        TextBox1.Tag = 0 : TextBox1.Text = ""
        TextBox2.Tag = 0 : TextBox2.Text = ""
        TextBox3.Text = ""
        TextBox4.Text = ""

        TextBox5.Tag = 0 : TextBox5.Text = ""
        ComboBox1.SelectedIndex = 0
        Fecha1.ResetText()
        Label3.Text = ""
        Label10.Text = ""
        Label11.Text = ""
        lblMayorista.Tag = 0 : lblMayorista.Text = ""
    End Sub

    ''' <summary>
    ''' One-time setup run from _Load. It creates the two tables that VerificarDatos and
    ''' AsignarDataBinds expect, fills the warranty unit combo, sets captions and tool tips, and
    ''' wires Escape to close the form.
    ''' </summary>
    Private Sub Texto()
        dtCodigo = New DataTable("CODIGO")
        dtDescripcion = New DataTable("DESCRIPCION")
        CargarCombo()
        TextBox1.ReadOnly = True
        Label1.Text = "Código"
        Label2.Text = "Cliente"
        Label4.Text = "Producto*"
        Label5.Text = "Nro. de Serie"
        Label6.Text = "Garantía"
        Label7.Text = "Tipo de Garantía"
        Label8.Text = "Fecha Inicio"
        Label9.Text = "Fecha Fin"

        Label12.Text = "Tipo de Cliente"
        Label12.Font = New Drawing.Font("Microsoft Sans Serif", 12, FontStyle.Bold)

        lblMayorista.Font = New Drawing.Font("Microsoft Sans Serif", 12, FontStyle.Bold)
        lblMayorista.ForeColor = Color.IndianRed

        cmdNuevo.Text = "&Nuevo"
        cmdModificar.Text = "&Modificar"
        cmdGrabar.Text = "&Grabar"
        cmdCancelar.Text = "&Cancelar"
        cmdEliminar.Text = "&Eliminar"
        cmdBuscar.Text = "&Buscar"
        cmdPrimero.Text = "&Primero"
        cmdAnterior.Text = "&Anterior"
        cmdSiguiente.Text = "&Siguiente"
        cmdUltimo.Text = "&Ultimo"

        Tool1.SetToolTip(cmdNuevo, "Crea un registro nuevo")
        Tool1.SetToolTip(cmdModificar, "Modifica un registro")
        Tool1.SetToolTip(cmdGrabar, "Graba los datos introducidos")
        Tool1.SetToolTip(cmdCancelar, "Cancela la acción actual")
        Tool1.SetToolTip(cmdEliminar, "Elimina un registro")
        Tool1.SetToolTip(cmdPrimero, "Se ubica en el primer registro")
        Tool1.SetToolTip(cmdAnterior, "Se ubica en el registro anterior al actual")
        Tool1.SetToolTip(cmdSiguiente, "Se ubica en el siguiente registro al actual")
        Tool1.SetToolTip(cmdUltimo, "Se ubica en el último registro")
        Tool1.SetToolTip(cmdBuscar, "Busca registros")
        Tool1.SetToolTip(cmdGenerar, "Genera nro. de serie")

        AddHandler Me.KeyPress, AddressOf Salir
    End Sub

    ''' <summary>
    ''' The order matters. Texto creates the tables and combo items that Limpiar (called by Nuevo)
    ''' relies on, and Nuevo clears the fields before the caller's product and client values are
    ''' written in, so the form opens in new-record mode already filled in.
    ''' </summary>
    Private Sub _Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        AsignarEventos(Me)
        Configuraciones()
        Texto()
        Nuevo()

        TextBox2.Tag = codProducto : TextBox2.Text = CodigoBarra
        Label3.Text = desProducto
        TextBox5.Tag = codCliente : TextBox5.Text = numCliente
        Label11.Text = desCliente
        lblMayorista.Tag = mayorista
        If mayorista > 0 Then
            lblMayorista.Text = "MAYORISTA"
        Else
            lblMayorista.Text = "MINORISTA"
        End If
    End Sub

    Private Sub cmdNuevo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNuevo.Click
        Call Nuevo()
    End Sub

    Private Sub cmdModificar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdModificar.Click
        Call Modificar()
    End Sub

    Private Sub cmdGrabar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdGrabar.Click
        Call Grabar()
    End Sub

    Private Sub cmdCancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancelar.Click
        Call Cancelar()
    End Sub

    Private Sub cmdEliminar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdEliminar.Click
        Call Eliminar()
    End Sub

    Private Sub cmdPrimero_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPrimero.Click
        Call Primero()
    End Sub

    Private Sub cmdAnterior_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAnterior.Click
        Call Anterior()
    End Sub

    Private Sub cmdSiguiente_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSiguiente.Click
        Call Siguiente()
    End Sub

    Private Sub cmdUltimo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdUltimo.Click
        Call Ultimo()
    End Sub

    Private Sub cmdBuscar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBuscar.Click
        Call Buscar()
    End Sub

    Private Sub cmdReporte_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdReporte.Click

    End Sub

    ''' <summary>
    ''' Enters edit mode with empty fields. cmdGrabar keeps its plain caption, which Grabar reads as
    ''' an insert.
    ''' </summary>
    Private Sub Nuevo()
        Call DeshabilitarBotones()
        Call Limpiar()
        TextBox2.Focus()
    End Sub

    ''' <summary>
    ''' Enters edit mode on the record shown. The caption change on cmdGrabar is the flag that
    ''' Grabar, Cancelar and TextBox3_Validated use to tell an update from an insert.
    ''' </summary>
    Private Sub Modificar()
        Call DeshabilitarBotones()
        cmdGrabar.Text = "&Grabar Mod."
        TextBox2.Focus()
    End Sub

    ''' <summary>
    ''' Checks the required fields in screen order, stopping at the first empty one and focusing it.
    ''' It then computes the end date from the start date, the quantity and the unit.
    ''' </summary>
    Private Sub Grabar()
        Dim FechaFin As String
        Dim cl As Long = 0

        If TextBox2.Text.Trim = "" Then
            Mensaje("Ingrese el código del Producto")
            TextBox2.Focus()
            Exit Sub
        End If

        If TextBox3.Text.Trim = "" Then
            Mensaje("Ingrese el Nro. de Serie")
            TextBox3.Focus()
            Exit Sub
        End If

        If TextBox4.Text.Trim = "" Then
            Mensaje("Ingrese la cantidad de Días/Meses/Años de Garantía")
            TextBox4.Focus()
            Exit Sub
        End If

        If Fecha1.FechaCadena.Trim = "" Then
            Mensaje("Ingrese la Fecha de Inicio de la Garantía")
            Fecha1.Focus()
            Exit Sub
        End If

        FechaFin = CalcularFechaFin(Fecha1.FechaCadena)

        ' The client key goes into the first client argument only for a wholesale client
        ' (lblMayorista.Tag above zero); otherwise 0 is sent there. The key always goes in the
        ' last argument, so a retail client with key 57 yields "0" and "57".
        If lblMayorista.Tag > 0 Then cl = TextBox5.Tag

        ' Insert or update is chosen by the caption that Nuevo or Modificar left on cmdGrabar. On
        ' success the serial is exposed through serie and the dialog closes with OK. On failure a
        ' message is shown and the form stays in edit mode.
        If cmdGrabar.Text = "&Grabar" Then
            '************ INSERTAR ******************
            If sentVentasGarantia.Insertar( _
            "NULL", _
            Val(TextBox2.Tag), EmpCodigo, TextBox3.Text, Val(TextBox4.Text), _
            ComboBox1.SelectedValue, Fecha1.FechaCadena, _
            FechaFin, UsuCodigo, CStr(cl), CStr(TextBox5.Tag)) Then
                serie = TextBox3.Text
                Me.DialogResult = Windows.Forms.DialogResult.OK
                Me.Close()
            Else
                Mensaje("El registro no se ha guardado")
                Exit Sub
            End If
        Else
            '************ MODIFICAR ******************
            If sentVentasGarantia.Modificar(Val(TextBox1.Tag), "NULL", Val(TextBox2.Tag), EmpCodigo, _
            TextBox3.Text, Val(TextBox4.Text), ComboBox1.SelectedValue, Fecha1.FechaCadena, _
            FechaFin, UsuCodigo, CStr(cl), CStr(TextBox5.Tag)) Then
                serie = TextBox3.Text
                Me.DialogResult = Windows.Forms.DialogResult.OK
                Me.Close()
            Else
                Mensaje("Registro No se Modifico")
                Exit Sub
            End If
        End If
        ' Close does not end this method, so these steps still run after a save. They return to
        ' browse mode, mark the key list stale and, after an insert, reload the list and position
        ' it on its last row.
        TextBox1.ReadOnly = False
        Call HabilitarBotones()
        cmdNuevo.Focus()
        CargarDatos = True
        If cmdGrabar.Text = "&Grabar Mod." Then
            cmdGrabar.Text = "&Grabar"
        Else
            Call Limpiar()
            VerificarDatos()
            BindingContext(dtCodigo).Position = BindingContext(dtCodigo).Count - 1
            AsignarDataBinds()
        End If
    End Sub

    ''' <summary>
    ''' Leaves edit mode. After a modification only the caption is restored, and the values stay on
    ''' screen as edited. After a new record the fields are cleared and the key list is reloaded.
    ''' </summary>
    Private Sub Cancelar()
        Call HabilitarBotones()
        CargarDatos = True
        If cmdGrabar.Text = "&Grabar Mod." Then
            cmdGrabar.Text = "&Grabar"
        Else
            Call Limpiar()
            VerificarDatos()
        End If
    End Sub

    ''' <summary>
    ''' Acts only when a record is shown (TextBox1.Tag non-zero). Deletion is refused when the
    ''' serial appears as ESN on a work order header, or when a warranty row with this serial
    ''' carries a sale. Only after both checks is confirmation asked and the delete sent.
    ''' </summary>
    Private Sub Eliminar()
        If Val(TextBox1.Tag) <> 0 Then
            Dim frmMsg As New frmMensaje
            Dim cod As Long

            cod = funcion.Validar_Tabla("CODOT", "OTCABECERA", "ESN", TextBox3.Text.Trim, CStr(EmpCodigo))
            If cod > 0 Then
                Mensaje("No se puede eliminar la garantía porque pertenece a una Orden de Trabajo.")
                Exit Sub
            End If

            ' Single quotes in the serial are doubled because it is spliced into SQL text. ISNULL
            ' turns a missing sale into 0, so only a linked sale blocks the delete.
            cod = funcion.Validar_Tabla("ISNULL(CODVENTA, 0)", "VENTASGARANTIA", "SERIE = '" & TextBox3.Text.Trim.Replace("'", "''") & "' AND ELIMINADO", CStr(0), CStr(EmpCodigo))
            If cod > 0 Then
                Mensaje("No se puede eliminar la garantía porque pertenece a una Venta.")
                Exit Sub
            End If

            frmMsg.lblMensaje.Text = "¿Está seguro de eliminar este registro?"
            frmMsg.ShowDialog()
            If frmMsg.DialogResult = DialogResult.Yes Then
                If sentVentasGarantia.Eliminar(Val(TextBox1.Tag), 0, Val(TextBox2.Tag), UsuCodigo, EmpCodigo) Then
                    Call Limpiar()
                    CargarDatos = True
                    VerificarDatos()
                    Mensaje("Registro Eliminado")
                Else
                    Mensaje("Registro no fue Eliminado")
                End If
            End If
            ' frmMsg is disposed here whether or not the user confirmed.
            frmMsg.Dispose()
        End If
        cmdNuevo.Focus()
    End Sub

    ''' <summary>
    ''' Each navigation step first makes sure the key list is loaded, then moves the binding
    ''' position of dtCodigo and refreshes the detail. The CurrencyManager clamps the position, so
    ''' Anterior on the first row or Siguiente on the last leaves it unchanged.
    ''' </summary>
    Private Sub Primero()
        VerificarDatos()
        BindingContext(dtCodigo).Position = 0
        AsignarDataBinds()
    End Sub

    Private Sub Anterior()
        VerificarDatos()
        BindingContext(dtCodigo).Position -= 1
        AsignarDataBinds()
    End Sub

    Private Sub Siguiente()
        VerificarDatos()
        BindingContext(dtCodigo).Position += 1
        AsignarDataBinds()
    End Sub

    Private Sub Ultimo()
        VerificarDatos()
        BindingContext(dtCodigo).Position = BindingContext(dtCodigo).Count - 1
        AsignarDataBinds()
    End Sub

    ''' <summary>
    ''' Opens the shared search dialog over warranties joined to product, sale and final client. It
    ''' shows product code and description, invoice number and client name for non-deleted rows of
    ''' the company. Buscar_Tabla returns the chosen key in Campo_clave_tablas, where 0 means
    ''' nothing was chosen.
    ''' </summary>
    Private Sub Buscar()
        Dim paracampos, parasql As String
        paracampos = "RTRIM(P.CODIGOBARRA) + ' - ' + RTRIM(P.DESPRODUCTO) "
        parasql = "VENTASGARANTIA AS VG INNER JOIN PRODUCTOS AS P ON VG.CODPRODUCTO = P.CODPRODUCTO " & _
        "LEFT OUTER JOIN VENTAS AS V ON VG.CODVENTA = V.CODVENTA " & _
        "LEFT OUTER JOIN CLIENTES C ON C.CODCLIENTE = VG.CODCLIENTEFINAL"
        Buscar_Tabla(parasql, paracampos, "VG.CODVTAGARANTIA", "VG.SERIE", "Buscar Ventas Garantía", _
        "VG.ELIMINADO = 0 AND VG.CODEMPRESA = ", _
        "", _
        "", "ISNULL(V.NUMVENTA, '')", "Nro. de Factura", "ISNULL(RTRIM(C.APELLIDO) + ' ' + RTRIM(C.NOMBRE), '')", "Cliente", "", "", "", "", "")

        If Campo_clave_tablas = 0 Then
            Exit Sub
        End If
        TextBox1.Tag = Campo_clave_tablas
        Call AsignarDataBindsBuscar(Campo_clave_tablas)
    End Sub

    ''' <summary>
    ''' Removes every binding on the form and its data controls, so AsignarDataBinds can add fresh
    ''' ones without binding the same property twice.
    ''' </summary>
    Private Sub LimpiarDatabinds()
        DataBindings.Clear()
        TextBox1.DataBindings.Clear()
        TextBox2.DataBindings.Clear()
        TextBox3.DataBindings.Clear()
        TextBox4.DataBindings.Clear()
        TextBox5.DataBindings.Clear()
        ComboBox1.DataBindings.Clear()
        Fecha1.DataBindings.Clear()
        Label3.DataBindings.Clear()
        Label10.DataBindings.Clear()
        Label11.DataBindings.Clear()
        lblMayorista.DataBindings.Clear()
        Fecha1.Refresh()
    End Sub

    ''' <summary>
    ''' Shows the record at the current position of dtCodigo by reading its key and then loading
    ''' that key's detail row.
    ''' </summary>
    Private Sub AsignarDataBinds()
        Call LimpiarDatabinds()

        ' The Tag binding copies the key at the current position; the fetch on the next step reads
        ' it back.
        TextBox1.DataBindings.Add(New Binding("Tag", dtCodigo, "CODVTAGARANTIA"))

        dtDescripcion.Rows.Clear()
        ' Loads the detail for just that key. Its columns fill the remaining controls below.
        dtDescripcion = sentVentasGarantia.DsRecorrerDescripcion(Val(TextBox1.Tag))
        TextBox1.DataBindings.Add(New Binding("Text", dtDescripcion, "CODVTAGARANTIA"))

        TextBox2.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODPRODUCTO"))
        TextBox2.DataBindings.Add(New Binding("Text", dtDescripcion, "CODIGOBARRA"))

        Label3.DataBindings.Add(New Binding("Text", dtDescripcion, "DESPRODUCTO"))

        TextBox3.DataBindings.Add(New Binding("Text", dtDescripcion, "SERIE"))
        TextBox4.DataBindings.Add(New Binding("Text", dtDescripcion, "VTAGARANTIA"))

        TextBox5.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODCLIENTEFINAL"))
        TextBox5.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMCLIENTE"))

        Label11.DataBindings.Add(New Binding("Text", dtDescripcion, "DESCLIENTE"))

        lblMayorista.DataBindings.Add(New Binding("Tag", dtDescripcion, "MAYORISTA"))
        ' The client type is shown only when a final client exists. A client key of 0 leaves the
        ' label blank; otherwise the bound MAYORISTA value picks MAYORISTA or MINORISTA.
        If TextBox5.Tag > 0 Then
            If lblMayorista.Tag > 0 Then
                lblMayorista.Text = "MAYORISTA"
            Else
                lblMayorista.Text = "MINORISTA"
            End If
        Else
            lblMayorista.Text = ""
        End If

        ComboBox1.DataBindings.Add(New Binding("Tag", dtDescripcion, "TIPOGARANTIA"))
        ' The stored unit code selects the matching combo item. An empty code falls back to the
        ' first item, DIAS.
        If Not (ComboBox1.Tag = "") Then
            ComboBox1.SelectedValue = ComboBox1.Tag
        Else
            ComboBox1.SelectedIndex = 0
        End If

        Fecha1.DataBindings.Add(New Binding("Text", dtDescripcion, "FECINIGARANTIA"))
        Label10.DataBindings.Add(New Binding("Text", dtDescripcion, "FECFINGARANTIA"))

        ' Clearing the bindings right after adding them leaves the controls holding the values
        ' just copied but detached from the tables. Editing them therefore does not write into
        ' dtCodigo or dtDescripcion.
        Call LimpiarDatabinds()
    End Sub

    ''' <summary>
    ''' Works like AsignarDataBinds, but for a key picked in Buscar. dtCodigo and its position are
    ''' left untouched, so later navigation continues from the list position rather than from the
    ''' found record.
    ''' </summary>
    Private Sub AsignarDataBindsBuscar(ByVal parametro As Long)
        Call LimpiarDatabinds()
        dtDescripcion.Clear()
        dtDescripcion = sentVentasGarantia.DsRecorrerDescripcion(parametro)
        TextBox1.DataBindings.Add(New Binding("Text", dtDescripcion, "CODVTAGARANTIA"))

        TextBox2.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODPRODUCTO"))
        TextBox2.DataBindings.Add(New Binding("Text", dtDescripcion, "CODIGOBARRA"))

        Label3.DataBindings.Add(New Binding("Text", dtDescripcion, "DESPRODUCTO"))

        TextBox3.DataBindings.Add(New Binding("Text", dtDescripcion, "SERIE"))
        TextBox4.DataBindings.Add(New Binding("Text", dtDescripcion, "VTAGARANTIA"))

        TextBox5.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODCLIENTEFINAL"))
        TextBox5.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMCLIENTE"))

        Label11.DataBindings.Add(New Binding("Text", dtDescripcion, "DESCLIENTE"))

        lblMayorista.DataBindings.Add(New Binding("Tag", dtDescripcion, "MAYORISTA"))

        If TextBox5.Tag > 0 Then
            If lblMayorista.Tag > 0 Then
                lblMayorista.Text = "MAYORISTA"
            Else
                lblMayorista.Text = "MINORISTA"
            End If
        Else
            lblMayorista.Text = ""
        End If

        ComboBox1.DataBindings.Add(New Binding("Tag", dtDescripcion, "TIPOGARANTIA"))
        If Not (ComboBox1.Tag = "") Then
            ComboBox1.SelectedValue = ComboBox1.Tag
        Else
            ComboBox1.SelectedIndex = 0
        End If

        Fecha1.DataBindings.Add(New Binding("Text", dtDescripcion, "FECINIGARANTIA"))
        Label10.DataBindings.Add(New Binding("Text", dtDescripcion, "FECFINGARANTIA"))
        Call LimpiarDatabinds()
    End Sub

    ''' <summary>
    ''' Characters not in StringCadena are dropped by marking the key handled, and Enter moves to
    ''' the product field. The other field handlers repeat this pattern, forming an Enter-driven
    ''' path: TextBox1, TextBox2, TextBox3, TextBox4, ComboBox1, Fecha1, cmdGrabar.
    ''' </summary>
    Private Sub TextBox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox1.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                TextBox2.Focus()
            End If
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub TextBox2_KeyPress1(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox2.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                TextBox3.Focus()
            End If
            ' Reached only if StringCadena allows the asterisk (42). It opens the product search
            ' and fills the product key, barcode and description from the chosen row. The asterisk
            ' itself is swallowed, so it never reaches the text.
            If KeyAscii = 42 Then 'Asterisco *
                Buscar_Tabla("PRODUCTOS", "DESPRODUCTO", "CODPRODUCTO", "CODIGOBARRA", "Buscar Productos", _
                "", "", "", "CODIGOORIGINAL", "Código Original", _
                "CONVERT(VARCHAR, FECHAINGRESO, 103)", "Ingreso", "", "", "", "", "")

                If Campo_clave_tablas <> 0 Then
                    TextBox2.Tag = Campo_clave_tablas
                    TextBox2.Text = Campo_numero_tablas
                    Label3.Text = (Campo_descripcion_tablas)
                End If
                KeyAscii = 0
            End If
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub TextBox3_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox3.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                TextBox4.Focus()
            End If
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Same filter, but with NumCadena, so the quantity field accepts only the characters that list
    ''' holds.
    ''' </summary>
    Private Sub TextBox4_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox4.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If InStr(NumCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If Asc(e.KeyChar) = 13 Then
                ComboBox1.Focus()
            End If
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub ComboBox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles ComboBox1.KeyPress
        If Asc(e.KeyChar) = 13 Then Fecha1.Focus()
    End Sub

    ''' <summary>
    ''' An asterisk in the date field shows the control's current validation message.
    ''' </summary>
    Private Sub Fecha1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Fecha1.KeyPress
        If Asc(e.KeyChar) = 13 Then cmdGrabar.Focus()
        If Asc(e.KeyChar) = 42 Then Mensaje(Fecha1.Mensaje)
    End Sub

    ''' <summary>
    ''' The Up and Down arrows move focus around the same ring of fields as Enter, wrapping between
    ''' Fecha1 and TextBox1 in both directions.
    ''' </summary>
    Private Sub TextBox1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox1.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                Fecha1.Focus()
                e.Handled = True
            Case Keys.Down
                TextBox2.Focus()
                e.Handled = True
        End Select
    End Sub

    Private Sub TextBox2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox2.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox1.Focus()
                e.Handled = True
            Case Keys.Down
                TextBox3.Focus()
                e.Handled = True
        End Select
    End Sub

    Private Sub TextBox3_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox3.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox2.Focus()
                e.Handled = True
            Case Keys.Down
                TextBox4.Focus()
                e.Handled = True
        End Select
    End Sub

    Private Sub TextBox4_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox4.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox3.Focus()
                e.Handled = True
            Case Keys.Down
                ComboBox1.Focus()
                e.Handled = True
        End Select
    End Sub

    Private Sub ComboBox1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ComboBox1.KeyDown

    End Sub

    Private Sub Fecha1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Fecha1.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                ComboBox1.Focus()
                e.Handled = True
            Case Keys.Down
                TextBox1.Focus()
                e.Handled = True
        End Select
    End Sub

    Private Sub TextBox1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.Validated

    End Sub

    ''' <summary>
    ''' Looks up the typed barcode among the company's products. The helper receives cmdGrabar, the
    ''' text box and Label3, and its returned text is shown through Mensaje.
    ''' </summary>
    Private Sub TextBox2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox2.Validated
        Mensaje(funcion.validacion_codigo_tabla_dependiente(cmdGrabar, TextBox2, Label3, "CODPRODUCTO", "PRODUCTOS", "DESPRODUCTO", "CODIGOBARRA", EmpCodigo))
    End Sub

    ''' <summary>
    ''' The end-date preview in Label10 is recalculated whenever the quantity, start date or unit
    ''' changes, but only when a start date exists and the quantity is positive.
    ''' </summary>
    Private Sub TextBox4_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox4.Validated
        If Fecha1.FechaCadena <> "" And Val(TextBox4.Text) > 0 Then Label10.Text = CalcularFechaFin(Fecha1.FechaCadena)
    End Sub

    ''' <summary>
    ''' Fecha1.Mensaje is "0" when the date is acceptable. Any other value is the message to show,
    ''' and in that case no end date is computed.
    ''' </summary>
    Private Sub Fecha1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Fecha1.Validated
        Dim v = Fecha1.Mensaje
        If v <> "0" Then
            Mensaje(v)
            Exit Sub
        Else
            If Fecha1.FechaCadena <> "" And Val(TextBox4.Text) > 0 Then Label10.Text = CalcularFechaFin(Fecha1.FechaCadena)
        End If
    End Sub

    ''' <summary>
    ''' Shows a report in a maximized viewer, fed by informe.infPais with the order held in tipo.
    ''' </summary>
    Private Sub infPais()
        Ver = New VerInformes
        reporte = New Reportes.infPais
        reporte.SetDataSource(informe.infPais(tipo))
        Ver.MyCrystalReportViewer1.DisplayGroupTree = False
        Ver.MyCrystalReportViewer1.ReportSource = reporte
        Ver.WindowState = FormWindowState.Maximized
        Ver.Show()
    End Sub

    ''' <summary>
    ''' A right-click chooses the report order. Answering "2" sets tipo to 1; any other answer,
    ''' including a cancelled prompt, sets 0.
    ''' </summary>
    Private Sub cmdReporte_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cmdReporte.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Right Then
            Dim respuesta As String = InputBox("Ingrese el orden del reporte" & vbCrLf & "1 Orden Alfabético" & vbCrLf & "2 Orden Numerico")
            If respuesta = "2" Then
                tipo = 1
            Else
                tipo = 0
            End If
        End If
    End Sub

    ''' <summary>
    ''' Builds the in-memory list of warranty units. The codes D, M and A are what CalcularFechaFin
    ''' switches on and what is saved as the warranty type.
    ''' </summary>
    Private Sub CargarCombo()
        dtTipoGarantia = New DataTable("TIPOGARANTIA")
        Dim col = New DataColumn("CODGARANTIA")
        col.DataType = Type.GetType("System.String")
        dtTipoGarantia.Columns.Add(col)

        col = New DataColumn("DESGARANTIA")
        col.DataType = Type.GetType("System.String")
        dtTipoGarantia.Columns.Add(col)

        Dim fila As DataRow = dtTipoGarantia.NewRow
        fila.Item("CODGARANTIA") = "D" : fila.Item("DESGARANTIA") = "DIAS"
        dtTipoGarantia.Rows.Add(fila)

        fila = dtTipoGarantia.NewRow
        fila.Item("CODGARANTIA") = "M" : fila.Item("DESGARANTIA") = "MESES"
        dtTipoGarantia.Rows.Add(fila)

        fila = dtTipoGarantia.NewRow
        fila.Item("CODGARANTIA") = "A" : fila.Item("DESGARANTIA") = "AÑOS"
        dtTipoGarantia.Rows.Add(fila)

        ComboBox1.DataSource = dtTipoGarantia
        ComboBox1.ValueMember = "CODGARANTIA"
        ComboBox1.DisplayMember = "DESGARANTIA"
    End Sub

    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged
        If Fecha1.FechaCadena <> "" And Val(TextBox4.Text) > 0 Then Label10.Text = CalcularFechaFin(Fecha1.FechaCadena)
    End Sub

    ''' <summary>
    ''' Parses the start date with the current culture, adds the quantity in the unit chosen in
    ''' ComboBox1 and returns dd/MM/yyyy. AddMonths clamps to month end, so day 31 plus one month
    ''' into a 30-day month gives day 30. An unmatched unit returns an empty string.
    ''' </summary>
    Private Function CalcularFechaFin(ByVal fecha_ini As String) As String
        Dim fecha As Date, cadena As String = ""
        fecha = Date.Parse(fecha_ini)
        Select Case ComboBox1.SelectedValue
            Case "D"
                cadena = fecha.AddDays(Val(TextBox4.Text)).ToString("dd/MM/yyyy")
            Case "M"
                cadena = fecha.AddMonths(Val(TextBox4.Text)).ToString("dd/MM/yyyy")
            Case "A"
                cadena = fecha.AddYears(Val(TextBox4.Text)).ToString("dd/MM/yyyy")
        End Select
        Return cadena
    End Function

    ''' <summary>
    ''' Checks that the serial is unique for the company, but only while editing (cmdGrabar
    ''' enabled). A match is accepted only when modifying and the match is the record itself, so
    ''' re-saving an unchanged serial passes.
    ''' </summary>
    Private Sub TextBox3_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox3.Validated
        If TextBox3.Text.Trim <> "" Then
            If cmdGrabar.Enabled = False Then Exit Sub
            Dim c As Long
            c = funcion.Validar_Tabla("CODVTAGARANTIA", "VENTASGARANTIA", "SERIE", TextBox3.Text, CStr(EmpCodigo))
            If c > 0 AndAlso Not (cmdGrabar.Text = "&Grabar Mod." AndAlso c = Val(TextBox1.Tag)) Then
                Mensaje("El Nro. de Serie ingresado ya existe, verifique")
                TextBox3.Focus()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Replaces the serial with a random one, drawing again until no warranty of the company uses
    ''' it. It acts only in edit mode.
    ''' </summary>
    Private Sub cmdGenerar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdGenerar.Click
        If cmdGrabar.Enabled Then
            Dim serie As String = "", control As Long = 0
            TextBox3.Text = ""
            serie = GenerarSerie()
            control = funcion.Validar_Tabla("CODVTAGARANTIA", "VENTASGARANTIA", "SERIE", serie, CStr(EmpCodigo))
            While control > 0
                serie = GenerarSerie()
                control = funcion.Validar_Tabla("CODVTAGARANTIA", "VENTASGARANTIA", "SERIE", serie, CStr(EmpCodigo))
            End While
            TextBox3.Text = serie
            TextBox3.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Builds a 15-character serial from 37 symbols: 27 letters including Ñ, then 10 digits. Rnd is
    ''' in [0,1), so r runs from 1 to 37 and r - 1 indexes the string; for example, Rnd 0.5 gives
    ''' Int(19.5) = 19, index 18, the letter R. Randomize reseeds from the system timer on each
    ''' call.
    ''' </summary>
    Private Function GenerarSerie() As String
        Dim Letras = "ABCDEFGHIJKLMNÑOPQRSTUVWXYZ0123456789", cad As String = ""
        Randomize()

        For i = 1 To 15
            Dim r = Int((37 * Rnd()) + 1)
            cad &= Letras(r - 1)
        Next
        Return cad
    End Function

End Class
