' Windows Forms screen that records material requests against work orders. Each request has a
' header (branch, voucher type and number, date, technician, order, currency and two exchange
' rates) and a grid of product lines. The form switches between a browse mode and an edit mode.
' Many handlers read cmdGrabar.Enabled to tell the two apart, and cmdGrabar's caption tells an
' insert from a modify. Browsing walks the key list dtCodigo through the BindingContext, and each
' move copies one header row and its lines into the controls by binding and then unbinding. Lines
' are typed into entry controls, priced from the client's price list, checked against the order's
' quoted totals and collected in dtDetalle, which is passed whole to the insert, modify and delete
' calls.
Option Explicit On
Imports System.IO
Imports System.Xml
Imports System.Math

Public Class PedidoMateriales

    Public Sub New()
        MyBase.New()

        'El Diseñador de Windows Forms requiere esta llamada.
        InitializeComponent()

        'Agregar cualquier inicialización después de la llamada a InitializeComponent()

    End Sub

    ''' <summary>
    ''' Data access for the request itself: the key list, the header, the lines, the order totals
    ''' and the insert, modify and delete calls all go through this one instance.
    ''' </summary>
    Dim sentPedidoMateriales As New SentPedidoMateriales.PedidoMateriales
    ''' <summary>
    ''' Used only for sugerirprecio, which returns the suggested price of a product on a price list.
    ''' </summary>
    Dim SENTORDENTRABAJO As New SentOrdenTrabajo.OrdenTrabajo
    ''' <summary>
    ''' dtCodigo holds the record keys that navigation moves over, dtDescripcion holds the header of
    ''' the record being shown, and dtDetalle holds the lines being shown or edited. Texto creates
    ''' all three, so it must run before anything calls Rows.Clear on them.
    ''' </summary>
    Dim dtCodigo, dtDescripcion, dtDetalle As DataTable
    ''' <summary>
    ''' Shared reader, assigned by precio, CargarDetalle and AgregarDetalle from service calls;
    ''' cargartotales and precio close it after reading.
    ''' </summary>
    Dim dr As SqlClient.SqlDataReader
    ''' <summary>
    ''' When True, the next VerificarDatos reloads dtCodigo from the database. Save, cancel and
    ''' delete set it back to True, so the next navigation sees their changes.
    ''' </summary>
    Dim CargarDatos As Boolean = True
    ''' <summary>
    ''' Gradient color names kept by ColorChanged for _Closing to write back to the settings file.
    ''' </summary>
    Dim Color1, Color2 As String
    ''' <summary>
    ''' estadoDetalle is 0 while a new line is being typed and 2 after a grid row is picked, and
    ''' linea is that row's index in dtDetalle. canDecimales is the decimal count of the header
    ''' currency and is passed to the report.
    ''' </summary>
    Dim estadoDetalle, linea, canDecimales As Integer
    ''' <summary>
    ''' newRow1 and i are scratch values used by MakeDatasetDetalle when it appends a line.
    ''' </summary>
    Dim newRow1 As DataRow
    Dim i As Integer
    ''' <summary>
    ''' cliente and listaprecio are filled by precio: the order's client and that client's price
    ''' list.
    ''' </summary>
    Dim cliente As Integer
    Dim tipocliente As Integer
    Dim listaprecio As Long
    Dim dias As Decimal
    Dim importe As Decimal
    Dim porcentaje As Decimal
    Dim manoobra As Decimal
    ''' <summary>
    ''' solucion and manoobra are the order's TOTALOT and IMPORTE as read by cargartotales. They
    ''' start at zero and keep their last values when an order has no totals row.
    ''' </summary>
    Dim solucion, preciodetalle As Decimal
    ''' <summary>
    ''' actualizaDetalle decides whether AsignarDataBinds also reloads the lines. agregaDetalle lets
    ''' Enter in the quantity box add the line once the quantity has been validated.
    ''' </summary>
    Dim actualizaDetalle As Boolean
    Dim agregaDetalle As Boolean

    ''' <summary>
    ''' Repaints with the new gradient and remembers both color names, because _Closing saves these
    ''' strings instead of reading the pickers.
    ''' </summary>
    Private Sub ColorChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BottomRightColor.ColorChanged, TopLeftColor.ColorChanged
        Me.Refresh()
        Color1 = TopLeftColor.Color.Name.ToString
        Color2 = BottomRightColor.Color.Name.ToString
    End Sub
    ''' <summary>
    ''' Fills the client area with a diagonal gradient between the two color pickers. A zero-sized
    ''' client area, as when the form is minimized, makes the brush constructor throw. The empty
    ''' Catch then skips painting, and Finally disposes a brush only if one was made.
    ''' </summary>
    Protected Overrides Sub OnPaintBackground(ByVal e As System.Windows.Forms.PaintEventArgs)
        Dim myBrush As System.Drawing.Brush
        Try
            myBrush = New System.Drawing.Drawing2D.LinearGradientBrush(Me.ClientRectangle, TopLeftColor.Color, BottomRightColor.Color, System.Drawing.Drawing2D.LinearGradientMode.ForwardDiagonal)
            e.Graphics.FillRectangle(myBrush, Me.ClientRectangle)
        Catch
        Finally
            If Not (myBrush Is Nothing) Then
                myBrush.Dispose()
            End If
        End Try
    End Sub
    ''' <summary>
    ''' MakeStyleDetalle derives the description column's width from the form width, so the grid
    ''' style is rebuilt on every resize. Errors are ignored so that a resize never fails.
    ''' </summary>
    Private Sub _Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        Try
            MakeStyleDetalle()
        Catch ex As Exception
        End Try
        Me.Refresh()
    End Sub
    ''' <summary>
    ''' Reads ElriVo.xml from beside the assembly. Entries under configuration/Usuario keyed by
    ''' the form name set the window state ("1" means maximized) and the two gradient colors.
    ''' The file must exist, or Load throws.
    ''' </summary>
    Private Sub Configuraciones()
        Dim dll As Reflection.Assembly = Reflection.Assembly.GetExecutingAssembly
        Dim dllLocation As String = dll.Location
        Dim archivo As String = dllLocation
        archivo = System.IO.Path.GetDirectoryName(dllLocation)
        Dim fic As System.IO.FileInfo = New System.IO.FileInfo(archivo + "\ElriVo.xml")
        Dim xmld As New Xml.XmlDocument
        xmld.Load(fic.FullName)
        Dim nodo As Xml.XmlNode
        ' Every add entry is checked against three keys: the form name alone for the window state,
        ' and the form name plus Color1 or Color2 for the colors. Each add entry must carry both
        ' key and value attributes, because GetNamedItem returns Nothing for a missing one.
        For Each nodo In xmld.Item("configuration").Item("Usuario")
            If nodo.Name = "add" Then
                If nodo.Attributes.GetNamedItem("key").Value = Me.Name.ToString Then
                    If nodo.Attributes.GetNamedItem("value").Value = "1" Then
                        WindowState = FormWindowState.Maximized
                    Else : WindowState = FormWindowState.Normal
                    End If
                End If
                If nodo.Attributes.GetNamedItem("key").Value = Me.Name.ToString + "Color1" Then

                    ' The stored value is the Color.Name string that _Closing writes, turned back
                    ' into a color by ColorDesdeNombre.
                    TopLeftColor.Color = ColorDesdeNombre(nodo.Attributes.GetNamedItem("value").Value.ToString)
                End If
                If nodo.Attributes.GetNamedItem("key").Value = Me.Name.ToString + "Color2" Then

                    BottomRightColor.Color = ColorDesdeNombre(nodo.Attributes.GetNamedItem("value").Value.ToString)
                End If
            End If
        Next
    End Sub
    ''' <summary>
    ''' Writes the window state ("1" for maximized, "0" otherwise) and the two color names back into
    ''' the same entries that Configuraciones reads, then saves the file. Only entries that already
    ''' exist are updated; none are added.
    ''' </summary>
    Private Sub _Closing(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Dim dll As Reflection.Assembly = Reflection.Assembly.GetExecutingAssembly
        Dim dllLocation As String = dll.Location
        Dim archivo As String = dllLocation
        archivo = System.IO.Path.GetDirectoryName(dllLocation)
        Dim fic As System.IO.FileInfo = New System.IO.FileInfo(archivo + "\ElriVo.xml")
        Dim xmld As New Xml.XmlDocument
        xmld.Load(fic.FullName)
        Dim nodo As Xml.XmlNode
        For Each nodo In xmld.Item("configuration").Item("Usuario")
            If nodo.Name = "add" Then
                If nodo.Attributes.GetNamedItem("key").Value = Me.Name.ToString Then
                    If WindowState = FormWindowState.Maximized Then
                        nodo.Attributes.GetNamedItem("value").Value = "1"
                    Else : nodo.Attributes.GetNamedItem("value").Value = "0"
                    End If
                End If
                If nodo.Attributes.GetNamedItem("key").Value = Me.Name.ToString + "Color1" Then
                    nodo.Attributes.GetNamedItem("value").Value = Color1
                End If
                If nodo.Attributes.GetNamedItem("key").Value = Me.Name.ToString + "Color2" Then
                    nodo.Attributes.GetNamedItem("value").Value = Color2
                End If
            End If
        Next
        xmld.Save(fic.FullName)
    End Sub
    ''' <summary>
    ''' Escape (character 27) closes the form. Texto attaches this handler to the form's KeyPress
    ''' event.
    ''' </summary>
    Private Sub Salir(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim TeclaPresionada As Short = Asc(e.KeyChar)
        If TeclaPresionada = 27 Then
            Me.Close()
        End If
    End Sub
    ''' <summary>
    ''' Browse mode: the record commands are on, save and cancel are off, and the line add and
    ''' delete icons are hidden. Much of the form treats cmdGrabar.Enabled = False as not editing.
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
        Volcar1.Visible = False
        Volcar2.Visible = False
        Borrar1.Visible = False
        Borrar2.Visible = False

    End Sub
    ''' <summary>
    ''' Edit mode, the exact opposite of HabilitarBotones. Numbering in TextBox2_Validated, the
    ''' limit check in maketotales and picking lines in the grid run only while cmdGrabar is
    ''' enabled.
    ''' </summary>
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
        Volcar1.Visible = True
        Volcar2.Visible = True
        Borrar1.Visible = True
        Borrar2.Visible = True

    End Sub
    ''' <summary>
    ''' Reloads the key list only when CargarDatos asks for it, then shows the record at the current
    ''' position. Every navigation command calls it first, so the first move after a save, cancel or
    ''' delete works on fresh keys.
    ''' </summary>
    Private Sub VerificarDatos()

        If CargarDatos = True Then

            dtCodigo.Rows.Clear()
            ' A new table object gets its own CurrencyManager in the BindingContext, so after a
            ' reload the position starts again at the first key.
            dtCodigo = sentPedidoMateriales.DsRecorrerCodigo(EmpCodigo)

            AsignarDataBinds()

            CargarDatos = False

        End If

    End Sub
    ''' <summary>
    ''' Resets the header, the line entry and dtDetalle to an empty state. Me.Tag = 0 is the
    ''' no-record-loaded marker that Modificar, Eliminar and AsignarDataBinds test through Val.
    ''' </summary>
    Private Sub Limpiar()

        ' Clearing turns line loading back on, so the next AsignarDataBinds shows the lines unless
        ' a caller turns it off again, as Grabar does.
        actualizaDetalle = True

        Me.Tag = 0
        TextBox1.Tag = 0
        TextBox1.Text = ""
        TextBox2.Tag = 0
        TextBox2.Text = ""
        TextBox4.Tag = 0
        TextBox4.Text = ""
        TextBox5.Text = ""
        TextBox6.Text = ""
        TextBox7.Tag = 0
        TextBox7.Text = ""
        TextBox3.Text = ""
        TxtMoneda1.Text = ""
        TxtMoneda2.Text = ""
        TxtMoneda3.Text = ""
        TxtMoneda4.Tag = 0
        TxtMoneda4.Text = ""
        TxtMoneda5.Text = ""
        TxtMoneda6.Text = ""
        TxtMoneda7.Visible = False
        TxtMoneda8.Text = ""
        TxtMoneda9.Text = ""
        Label2.Text = ""
        Label7.Text = ""
        Label13.Text = ""
        Label15.Text = ""
        Label16.Text = ""
        Fecha1.ResetText()

        ' dtDetalle is emptied rather than replaced, so the table object and its columns from
        ' MakeTableDetalle survive.
        dtDetalle.Rows.Clear()
        dgDetalle.DataSource = Nothing
        dgDetalle.TableStyles.Clear()

        linea = 0
        estadoDetalle = 0
        ' Any exception from UnSelect is ignored so that clearing always completes.
        Try
            dgDetalle.UnSelect(dgDetalle.CurrentRowIndex)
        Catch ex As Exception
        End Try

    End Sub
    ''' <summary>
    ''' One-time setup called from _Load: creates the three tables and sets captions, fonts,
    ''' decimals and tooltips. The tables must exist before Limpiar and VerificarDatos run, because
    ''' both clear their rows.
    ''' </summary>
    Private Sub Texto()

        dtCodigo = New DataTable("CODIGO")
        dtDescripcion = New DataTable("DESCRIPCION")
        MakeTableDetalle()

        Label1.Text = "Sucursal*"
        Label3.Text = "Tipo de Comprobante*"
        Label4.Text = "Número"
        Label5.Text = "Fecha de Movimiento"
        Label8.Text = "Técnico*"
        Label17.Text = "Orden Nº*"
        Label6.Text = "Moneda*"
        Label9.Text = "Cotización 1"
        Label10.Text = "Cotización 2"
        Label11.Text = "Precio"
        Label12.Text = "Cantidad"
        Label14.Text = "Material*"
        Label18.Text = "Total del Pedido"

        Label4.Font = New Font("Microsoft Sans Serif", 12, FontStyle.Bold)
        Label16.Font = New Font("Microsoft Sans Serif", 12, FontStyle.Bold)
        Label16.ForeColor = Color.IndianRed
        Label17.Font = New Font("Microsoft Sans Serif", 12, FontStyle.Bold)
        TextBox4.Font = New Font("Microsoft Sans Serif", 12, FontStyle.Bold)
        TextBox4.ForeColor = Color.IndianRed

        ' The quantity boxes use the quantity decimal count. The money boxes get their decimals
        ' later from the currency, in DecimalMoneda and DecimalMonedaProducto.
        TxtMoneda3.TxtMonedaDecimales = CANDECIMALESCANTIDAD
        TxtMoneda6.TxtMonedaDecimales = CANDECIMALESCANTIDAD
        ' The cost and tax boxes stay hidden; they only carry values from the product into
        ' dtDetalle.
        TxtMoneda4.Visible = False
        TxtMoneda5.Visible = False
        TxtMoneda6.Visible = False

        cmdGrabar.Text = "&Grabar"

        Tool1.SetToolTip(cmdEliminar, "Elimina un registro")
        Tool1.SetToolTip(cmdPrimero, "Se ubica en el primer registro")
        Tool1.SetToolTip(cmdAnterior, "Se ubica en el registro anterior al actual")
        Tool1.SetToolTip(cmdSiguiente, "Se ubica en el siguiente registro al actual")
        Tool1.SetToolTip(cmdUltimo, "Se ubica en el último registro")
        Tool1.SetToolTip(cmdBuscar, "Busca registros")

        AddHandler Me.KeyPress, AddressOf Salir

    End Sub
    ''' <summary>
    ''' The order of these calls matters. Texto creates the tables that Limpiar clears,
    ''' Configuraciones may maximize the window and set the colors, and VerificarDatos (CargarDatos
    ''' starts True) loads the keys and shows the first record.
    ''' </summary>
    Private Sub _Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        AsignarEventos(Me)

        Texto()

        Limpiar()

        Configuraciones()

        HabilitarBotones()

        VerificarDatos()

    End Sub
    Private Sub cmdNuevo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNuevo.Click
        Nuevo()
    End Sub
    Private Sub cmdModificar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdModificar.Click
        Modificar()
    End Sub
    Private Sub cmdGrabar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdGrabar.Click
        Grabar()
    End Sub
    Private Sub cmdCancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancelar.Click
        Cancelar()
    End Sub
    Private Sub cmdEliminar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdEliminar.Click
        Eliminar()
    End Sub
    Private Sub cmdPrimero_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPrimero.Click
        Primero()
    End Sub
    Private Sub cmdAnterior_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAnterior.Click
        Anterior()
    End Sub
    Private Sub cmdSiguiente_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSiguiente.Click
        Siguiente()
    End Sub
    Private Sub cmdUltimo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdUltimo.Click
        Ultimo()
    End Sub
    Private Sub cmdBuscar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBuscar.Click
        Buscar()
    End Sub
    ''' <summary>
    ''' Volcar2 and Borrar2 are the hover images shown over Volcar1 and Borrar1, so the clicks
    ''' arrive on them.
    ''' </summary>
    Private Sub Volcar2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Volcar2.Click
        AgregarDetalle()
    End Sub
    Private Sub Borrar2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Borrar2.Click
        EliminarDetalle()
    End Sub
    ''' <summary>
    ''' Starts a new request: edit mode, an empty form, branch SucCodigo, today's date and the
    ''' default currency. The date is set before MonedaPredeterminada because the exchange rate is
    ''' looked up for the date in Fecha1.
    ''' </summary>
    Private Sub Nuevo()

        DeshabilitarBotones()

        Limpiar()

        TextBox1.Tag = SucCodigo
        TextBox1.Text = funcion.Descripcion_Tabla("NUMSUCURSAL", "SUCURSAL", "CODSUCURSAL", SucCodigo, EmpCodigo)
        Label13.Text = funcion.Descripcion_Tabla("DESSUCURSAL", "SUCURSAL", "CODSUCURSAL", SucCodigo, EmpCodigo)

        Fecha1.Text = Now.ToShortDateString

        MonedaPredeterminada()

        TextBox1.Focus()

    End Sub
    ''' <summary>
    ''' Only a loaded record (Me.Tag not zero) can be changed, and not when its order is closed.
    ''' FECHACIERRE comes back as text and is empty only when NULL.
    ''' </summary>
    Private Sub Modificar()
        If Val(Me.Tag) = 0 Then Exit Sub
        Dim CODOT As Long = funcion.Validar_Tabla("CODOT", "OTPEDIDOCABECERA", "CODOTPEDIDO", Val(Me.Tag), EmpCodigo)
        If funcion.Descripcion_Tabla("ISNULL(CONVERT(VARCHAR(10), FECHACIERRE, 103), '')", "OTCABECERA", "CODOT", CODOT, EmpCodigo) <> "" Then
            Mensaje("Este registro no puede ser modificado por que la Orden a la cual hace referencia está cerrada")
            Exit Sub
        End If

        Dim f As New frmMensaje
        f.lblMensaje.Text = "Desea modificar el Comprobante"
        f.ShowDialog()

        If f.DialogResult = Windows.Forms.DialogResult.Yes Then

            DeshabilitarBotones()

            ' The caption is the mode marker: Grabar and Cancelar compare it with "&Grabar Mod."
            ' to choose modify instead of insert.
            cmdGrabar.Text = "&Grabar Mod."

            ' With lines already entered, branch and voucher type become read-only.
            ' TextBox2_Validated skips renumbering for a read-only box, so the stored number is
            ' kept.
            If dtDetalle.Rows.Count > 0 Then

                TextBox1.ReadOnly = True
                TextBox2.ReadOnly = True

            Else

                ' With no lines, the grid is detached as well.
                dgDetalle.TableStyles.Clear()
                dgDetalle.DataSource = Nothing

            End If

        End If

        f.Dispose()

        ' Focus moves to the date even when the user declined, and the form then stays in browse
        ' mode.
        Fecha1.Focus()
    End Sub
    ''' <summary>
    ''' Checks the header fields in screen order and stops at the first problem, focusing that
    ''' control. It then inserts or modifies depending on cmdGrabar's caption. If the save fails,
    ''' the form stays in edit mode with everything as typed.
    ''' </summary>
    Private Sub Grabar()
        If TextBox1.Text.Trim = "" Then
            Mensaje("Ingrese una Sucursal")
            TextBox1.Focus()
            Exit Sub
        End If
        If TextBox2.Text.Trim = "" Then
            Mensaje("Ingrese un Tipo de Comprobante")
            TextBox2.Focus()
            Exit Sub
        End If
        ' Label16 holds the next voucher number computed in TextBox2_Validated. It is empty when
        ' the voucher type has no number range left.
        If Label16.Text = "" Then
            Mensaje("Este comprobante no tiene un rango asignado")
            TextBox2.Focus()
            Exit Sub
        End If
        If Fecha1.FechaCadena = "" Then
            Mensaje("Ingrese una fecha de Movimiento")
            Fecha1.Focus()
            Exit Sub
        End If
        If TextBox7.Text = "" Then
            Mensaje("Ingrese un Técnico")
            TextBox7.Focus()
            Exit Sub
        End If
        If TextBox4.Text = "" Then
            Mensaje("Ingrese una Orden")
            TextBox4.Focus()
            Exit Sub
        End If
        If TextBox3.Text = "" Then
            Mensaje("Ingrese una Moneda")
            TextBox3.Focus()
            Exit Sub
        End If
        ' Both rates must be numeric and nonzero. IsNumeric is checked first, so CDec never sees
        ' text such as an empty box.
        If Not IsNumeric(TxtMoneda1.Text) Then
            Mensaje("Ingrese una Cotización")
            TxtMoneda1.Focus()
            Exit Sub
        Else
            If CDec(TxtMoneda1.Text) = 0 Then
                Mensaje("La cotización no puede ser 0")
                TxtMoneda1.Focus()
                Exit Sub
            End If
        End If
        If Not IsNumeric(TxtMoneda2.Text) Then
            Mensaje("Ingrese una Cotización")
            TxtMoneda2.Focus()
            Exit Sub
        Else
            If CDec(TxtMoneda2.Text) = 0 Then
                Mensaje("La cotización no puede ser 0")
                TxtMoneda2.Focus()
                Exit Sub
            End If
        End If
        ' A request needs at least one line, so the line entry is cleared and focused instead of
        ' saving.
        If dtDetalle.Rows.Count = 0 Then
            Mensaje("Ingrese el detalle de Pedido")
            AgregarNuevoDetalle()
            Exit Sub
        End If

        If cmdGrabar.Text = "&Grabar" Then
            ' The insert takes the whole dtDetalle plus the header values but not the number in
            ' Label16. The modify call passes that number along with the record key in Me.Tag.
            If sentPedidoMateriales.Insertar(Fecha1.FechaCadena, Val(TextBox7.Tag), Val(TextBox4.Tag), CType(TextBox3.Tag, Long), TxtMoneda1.TxtMonedaBase, TxtMoneda2.TxtMonedaBase, dtDetalle, IpMaquina, Val(TextBox1.Tag), Val(TextBox2.Tag), UsuCodigo, EmpCodigo) Then
                Mensaje("Registro guardado correctamente")
            Else
                Mensaje("El registro no se ha guardado")
                Exit Sub
            End If

        Else
            If sentPedidoMateriales.Modificar(Val(Me.Tag), Label16.Text, Val(TextBox2.Tag), Fecha1.FechaCadena, Val(TextBox7.Tag), Val(TextBox4.Tag), CType(TextBox3.Tag, Long), TxtMoneda1.TxtMonedaBase, TxtMoneda2.TxtMonedaBase, dtDetalle, Val(TextBox1.Tag), UsuCodigo, EmpCodigo) Then
                Mensaje("Registro Modificado")
            Else
                Mensaje("Registro No se Modifico")
                Exit Sub
            End If

        End If

        HabilitarBotones()

        cmdNuevo.Focus()
        ' The saved change must show up in the key list, so the next navigation reloads it.
        CargarDatos = True
        TextBox1.ReadOnly = False
        TextBox2.ReadOnly = False
        ' After a modify, the form keeps showing the edited record. After an insert, the form is
        ' cleared and the keys are reloaded without lines (actualizaDetalle False). The second
        ' AsignarDataBinds then shows the last key with its lines.
        If cmdGrabar.Text = "&Grabar Mod." Then

            cmdGrabar.Text = "&Grabar"

        Else
            Limpiar()
            actualizaDetalle = False
            VerificarDatos()
            actualizaDetalle = True
            ' With 12 keys after the reload, Count - 1 = 11 is the last position.
            Me.BindingContext(dtCodigo).Position = Me.BindingContext(dtCodigo).Count - 1
            AsignarDataBinds()

        End If
    End Sub
    ''' <summary>
    ''' Leaves edit mode. Cancelling a modify keeps the edited values on screen and only drops the
    ''' line selection. Cancelling a new request clears the form and shows the reloaded key list
    ''' from its first key.
    ''' </summary>
    Private Sub Cancelar()
        HabilitarBotones()
        cmdNuevo.Focus()
        CargarDatos = True
        TextBox1.ReadOnly = False
        TextBox2.ReadOnly = False
        If cmdGrabar.Text = "&Grabar Mod." Then
            cmdGrabar.Text = "&Grabar"
            linea = 0
            estadoDetalle = 0
            Try
                dgDetalle.UnSelect(dgDetalle.CurrentRowIndex)
            Catch ex As Exception
            End Try
        Else
            Limpiar()
            VerificarDatos()
        End If

    End Sub
    ''' <summary>
    ''' Deletes the loaded record after the same closed-order check as Modificar and a confirmation.
    ''' The service receives the header values and all lines, not just the key. On success the form
    ''' is cleared and the key list is reloaded.
    ''' </summary>
    Private Sub Eliminar()

        If Val(Me.Tag) <> 0 Then
            Dim CODOT As Long = funcion.Validar_Tabla("CODOT", "OTPEDIDOCABECERA", "CODOTPEDIDO", Val(Me.Tag), EmpCodigo)
            If funcion.Descripcion_Tabla("ISNULL(CONVERT(VARCHAR(10), FECHACIERRE, 103), '')", "OTCABECERA", "CODOT", CODOT, EmpCodigo) <> "" Then
                Mensaje("Este registro no puede ser eliminado por que la Orden a la cual hace referencia está cerrada")
                Exit Sub
            End If

            Dim f As New frmMensaje
            f.lblMensaje.Text = "¿Está seguro de eliminar este registro?"
            f.ShowDialog()

            If f.DialogResult = Windows.Forms.DialogResult.Yes Then

                If sentPedidoMateriales.Eliminar(Val(Me.Tag), Label16.Text, Val(TextBox2.Tag), Fecha1.FechaCadena, Val(TextBox7.Tag), Val(TextBox4.Tag), dtDetalle, Val(TextBox1.Tag), UsuCodigo, EmpCodigo) Then
                    Limpiar()
                    CargarDatos = True
                    VerificarDatos()
                    Mensaje("Registro Eliminado")
                Else : Mensaje("Registro no fue Eliminado")
                End If
            End If
            f.Dispose()
        End If
        cmdNuevo.Focus()
    End Sub
    ''' <summary>
    ''' Each navigation command first reloads the keys if needed, then moves the CurrencyManager
    ''' position and shows that key. CurrencyManager keeps the position within 0 to Count - 1, so
    ''' Anterior on the first key and Siguiente on the last stay where they are.
    ''' </summary>
    Private Sub Primero()
        VerificarDatos()

        Me.BindingContext(dtCodigo).Position = 0

        AsignarDataBinds()
    End Sub
    Private Sub Anterior()
        VerificarDatos()

        Me.BindingContext(dtCodigo).Position -= 1

        AsignarDataBinds()
    End Sub
    Private Sub Siguiente()
        VerificarDatos()

        Me.BindingContext(dtCodigo).Position += 1

        AsignarDataBinds()
    End Sub
    Private Sub Ultimo()
        VerificarDatos()

        Me.BindingContext(dtCodigo).Position = Me.BindingContext(dtCodigo).Count - 1

        AsignarDataBinds()
    End Sub
    ''' <summary>
    ''' Opens the shared search over requests joined with voucher type, branch, order and
    ''' technician. A nonzero Campo_clave_tablas is taken as the chosen CODOTPEDIDO. Me.Tag is set
    ''' directly, so the key list position does not move.
    ''' </summary>
    Private Sub Buscar()

        Buscar_Tabla("OTPEDIDOCABECERA OT INNER JOIN TIPOCOMPROBANTE TC ON OT.CODCOMPROBANTE = TC.CODCOMPROBANTE INNER JOIN SUCURSAL S ON OT.CODSUCURSAL = S.CODSUCURSAL INNER JOIN OTCABECERA OTC ON OT.CODOT = OTC.CODOT INNER JOIN OTTECNICO T ON OT.CODTECNICO = T.CODTECNICO", "CAST(OT.NUMOTPEDIDO AS VARCHAR)+' / '+TC.NUMTIPOCOMPRO", "CODOTPEDIDO", "CONVERT(VARCHAR(10), OT.FECHAMOV, 103)", "Buscar Pedido", "OT.CODEMPRESA = ", "", "", "NUMSUCURSAL", "Sucursal", "OTC.NUMOT", "Orden Nº", "T.DESTECNICO", "Técnico", "", "", "")

        If Campo_clave_tablas <> 0 Then

            Me.Tag = Campo_clave_tablas

            AsignarDataBindsBuscar()
        End If
    End Sub
    ''' <summary>
    ''' Fills the currency from the first row returned by funcion.Predeterminado, then sets the
    ''' decimals and fetches the rate. Any failure, such as an empty result, is swallowed, and
    ''' Finally warns when no currency ended up in TextBox3.
    ''' </summary>
    Private Sub MonedaPredeterminada()

        Try

            Dim dt As New DataTable
            dt = funcion.Predeterminado("CODMONEDA", "NUMMONEDA", "DESMONEDA", "MONEDA", EmpCodigo, "PRIORIDAD").Tables("Table")
            TextBox3.Tag = dt.Rows(0)("CODMONEDA")
            TextBox3.Text = dt.Rows(0)("NUMMONEDA")
            Label7.Text = dt.Rows(0)("DESMONEDA")
            DecimalMoneda()
            MonedaCotizacion()
        Catch
        Finally
            If TextBox3.Text = "" Then
                Mensaje("No existe una moneda predeterminada, por favor ingrese una")
            End If
        End Try

    End Sub
    ''' <summary>
    ''' Loads the two selling rates for the company, the currency in TextBox3.Tag and the date in
    ''' Fecha1. On any failure both boxes are blanked, and the warning fires when the first rate is
    ''' blank or zero.
    ''' </summary>
    Private Sub MonedaCotizacion()

        Try

            Dim dt As New DataTable
            dt = funcion.Moneda_Cotizacion(EmpCodigo, TextBox3.Tag, Fecha1.FechaCadena).Tables("Table")
            ' dt.Rows(0) throws when no rate exists for that date, which lands in the Catch.
            TxtMoneda1.TextoSQL(dt.Rows(0)("COTIZACION1VENTA"))
            TxtMoneda2.TextoSQL(dt.Rows(0)("COTIZACION2VENTA"))

        Catch ex As Exception
            TxtMoneda1.Text = "" : TxtMoneda2.Text = ""
        Finally
            ' OrElse tests for blank text first, so the numeric comparison with 0 is never tried
            ' on an empty string.
            If TxtMoneda1.Text = "" OrElse TxtMoneda1.Text = 0 Then

                Mensaje("No existe una cotización cargada para la fecha " & Fecha1.FechaCadena & " , por favor ingrese una")

            End If
        End Try

    End Sub
    ''' <summary>
    ''' The rate boxes get their decimals from the company setting returned by DecimalPrincipal.
    ''' canDecimales follows the DECIMALES column of the chosen currency, where "0" means no
    ''' decimals.
    ''' </summary>
    Private Sub DecimalMoneda()
        If Not funcion.DecimalPrincipal(EmpCodigo) Then
            TxtMoneda1.TxtMonedaDecimales = 0
            TxtMoneda2.TxtMonedaDecimales = 0
        Else : TxtMoneda1.TxtMonedaDecimales = CANDECIMALESIMPORTE
            TxtMoneda2.TxtMonedaDecimales = CANDECIMALESIMPORTE
        End If
        If funcion.Descripcion_Tabla("DECIMALES", "MONEDA", "CODMONEDA", TextBox3.Tag, EmpCodigo) = "0" Then
            canDecimales = 0
        Else
            canDecimales = CANDECIMALESIMPORTE
        End If
    End Sub
    ''' <summary>
    ''' The cost boxes follow the decimals of the product's own currency, held in TxtMoneda4.Tag,
    ''' which can differ from the header currency.
    ''' </summary>
    Private Sub DecimalMonedaProducto()
        If funcion.Descripcion_Tabla("DECIMALES", "MONEDA", "CODMONEDA", TxtMoneda4.Tag, EmpCodigo) = "0" Then
            TxtMoneda4.TxtMonedaDecimales = 0
            TxtMoneda5.TxtMonedaDecimales = 0
        Else : TxtMoneda4.TxtMonedaDecimales = CANDECIMALESIMPORTE
            TxtMoneda5.TxtMonedaDecimales = CANDECIMALESIMPORTE
        End If
    End Sub

    ''' <summary>
    ''' Removes every binding that AsignarDataBinds adds. Bound properties keep the last value
    ''' pushed into them, so the controls stay filled but no longer write back to the tables.
    ''' </summary>
    Private Sub LimpiarDatabinds()

        Me.DataBindings.Clear()
        TextBox1.DataBindings.Clear()
        TextBox2.DataBindings.Clear()
        TextBox4.DataBindings.Clear()
        TextBox7.DataBindings.Clear()
        TextBox3.DataBindings.Clear()
        TxtMoneda1.DataBindings.Clear()
        TxtMoneda2.DataBindings.Clear()
        Fecha1.DataBindings.Clear()
        Label2.DataBindings.Clear()
        Label13.DataBindings.Clear()
        Label15.DataBindings.Clear()
        Label16.DataBindings.Clear()
        Label7.DataBindings.Clear()
        Fecha1.Refresh()

    End Sub
    ''' <summary>
    ''' Shows the record at the current dtCodigo position. Binding Me.Tag to CODOTPEDIDO copies the
    ''' current key into Tag, which then selects the header row. Each control binding copies one
    ''' column, and the final LimpiarDatabinds detaches them all.
    ''' </summary>
    Private Sub AsignarDataBinds()

        LimpiarDatabinds()

        Me.DataBindings.Add(New Binding("Tag", dtCodigo, "CODOTPEDIDO"))

        dtDescripcion.Rows.Clear()
        dtDescripcion = sentPedidoMateriales.DsRecorrerDescripcion(Val(Me.Tag))

        ' With no current key (an empty list, so Tag is 0), the controls are left as they were and
        ' no lines are loaded.
        If Val(Me.Tag) <> 0 Then
            TextBox1.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODSUCURSAL"))
            TextBox1.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMSUCURSAL"))
            Label13.DataBindings.Add(New Binding("Text", dtDescripcion, "DESSUCURSAL"))
            TextBox2.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODCOMPROBANTE"))
            TextBox2.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMCOMPROBANTE"))
            Label2.DataBindings.Add(New Binding("Text", dtDescripcion, "TIPOCOMPROBANTE"))
            ' This runs after the branch and voucher type Tags are bound, because the printer
            ' lookup reads both of them together with this machine's IP.
            nomImpresora = funcion.Descripcion_Tabla("IMPRESORA", "DETPC", "CODSUCURSAL = " & TextBox1.Tag & " AND CODCOMPROBANTE = " & TextBox2.Tag & " AND IP", IpMaquina, EmpCodigo)
            Label16.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMERO"))
            Fecha1.DataBindings.Add(New Binding("Text", dtDescripcion, "FECHAMOVIMIENTO"))
            TextBox7.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODTECNICO"))
            TextBox7.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMTECNICO"))
            Label15.DataBindings.Add(New Binding("Text", dtDescripcion, "DESTECNICO"))
            TextBox4.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODOT"))
            TextBox4.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMOT"))
            ' The order's ESTADO goes into TextBox5.Tag, which MakeDatasetDetalle copies into
            ' every line it writes.
            TextBox5.Tag = funcion.Validar_Tabla("ESTADO", "OTCABECERA", "CODOT", TextBox4.Tag, EmpCodigo)
            TextBox3.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODMONEDA"))
            TextBox3.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMMONEDA"))
            Label7.DataBindings.Add(New Binding("Text", dtDescripcion, "DESMONEDA"))
            ' Must follow the TextBox3.Tag binding, because DecimalMoneda reads the currency from
            ' that Tag.
            DecimalMoneda()
            TxtMoneda1.DataBindings.Add(New Binding("Text", dtDescripcion, "COTIZACION1"))
            TxtMoneda2.DataBindings.Add(New Binding("Text", dtDescripcion, "COTIZACION2"))
            ' The bound text is set again through TextoSQL after DecimalMoneda has set the decimal
            ' count.
            TxtMoneda1.TextoSQL(TxtMoneda1.Text)
            TxtMoneda2.TextoSQL(TxtMoneda2.Text)

            ' Grabar turns actualizaDetalle off while it reloads the keys, so the lines are loaded
            ' only once, for the record it finally shows.
            If actualizaDetalle Then CargarDetalle()


        End If

        LimpiarDatabinds()

    End Sub
    ''' <summary>
    ''' Same as AsignarDataBinds, except that Buscar has already set Me.Tag (it is not bound from
    ''' dtCodigo) and the lines are always loaded.
    ''' </summary>
    Private Sub AsignarDataBindsBuscar()

        LimpiarDatabinds()

        dtDescripcion.Rows.Clear()
        dtDescripcion = sentPedidoMateriales.DsRecorrerDescripcion(Val(Me.Tag))

        If Val(Me.Tag) <> 0 Then

            TextBox1.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODSUCURSAL"))
            TextBox1.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMSUCURSAL"))
            Label13.DataBindings.Add(New Binding("Text", dtDescripcion, "DESSUCURSAL"))
            TextBox2.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODCOMPROBANTE"))
            TextBox2.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMCOMPROBANTE"))
            Label2.DataBindings.Add(New Binding("Text", dtDescripcion, "TIPOCOMPROBANTE"))
            nomImpresora = funcion.Descripcion_Tabla("IMPRESORA", "DETPC", "CODSUCURSAL = " & TextBox1.Tag & " AND CODCOMPROBANTE = " & TextBox2.Tag & " AND IP", IpMaquina, EmpCodigo)
            Label16.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMERO"))
            Fecha1.DataBindings.Add(New Binding("Text", dtDescripcion, "FECHAMOVIMIENTO"))
            TextBox7.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODTECNICO"))
            TextBox7.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMTECNICO"))
            Label15.DataBindings.Add(New Binding("Text", dtDescripcion, "DESTECNICO"))
            TextBox4.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODOT"))
            TextBox4.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMOT"))
            TextBox5.Tag = funcion.Validar_Tabla("ESTADO", "OTCABECERA", "CODOT", TextBox4.Tag, EmpCodigo)
            TextBox3.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODMONEDA"))
            TextBox3.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMMONEDA"))
            Label7.DataBindings.Add(New Binding("Text", dtDescripcion, "DESMONEDA"))
            DecimalMoneda()
            TxtMoneda1.DataBindings.Add(New Binding("Text", dtDescripcion, "COTIZACION1"))
            TxtMoneda2.DataBindings.Add(New Binding("Text", dtDescripcion, "COTIZACION2"))
            TxtMoneda1.TextoSQL(TxtMoneda1.Text)
            TxtMoneda2.TextoSQL(TxtMoneda2.Text)

            CargarDetalle()

        End If

        LimpiarDatabinds()

    End Sub
    ''' <summary>
    ''' Asks before printing. While no printer name is known, it keeps offering to look the name up
    ''' again in DETPC for this branch, voucher type and IP, and checks it with
    ''' PrinterSettings.IsValid. Cancel leaves the loop. A valid name prints one copy of the work
    ''' order report for Me.Tag.
    ''' </summary>
    Private Sub ImprimirComprobante()
        Dim f As New frmMensaje
        f.lblMensaje.Text = "Desea imprimir este Comprobante"
        f.ShowDialog()

        If f.DialogResult = Windows.Forms.DialogResult.Yes Then

            While nomImpresora = ""

                Mensaje("No ha seleccionado una impresora")
                If MsgBox("Ingrese un nombre de impresora... Seleccione OK para imprimir", MsgBoxStyle.Critical + MsgBoxStyle.OkCancel, "Impresión de Comprobante") = MsgBoxResult.Ok Then

                    nomImpresora = funcion.Descripcion_Tabla("IMPRESORA", "DETPC", "CODSUCURSAL = " & TextBox1.Tag & " AND CODCOMPROBANTE = " & TextBox2.Tag & " AND IP", IpMaquina, EmpCodigo)

                    Dim pr As New System.Drawing.Printing.PrintDocument
                    pr.PrinterSettings.PrinterName = nomImpresora
                    If Not pr.PrinterSettings.IsValid Then

                        Mensaje("La impresora especificada no es válida")
                        nomImpresora = ""

                    End If
                    pr.Dispose()

                Else

                    Exit While

                End If

            End While

            If nomImpresora = "" Then

                Mensaje("Comprobante no impreso")

            Else

                Mensaje("Imprimiendo Comprobante")
                Ver = New VerInformes
                reporte = New Reportes.impOrdenTrabajo
                reporte.SetDataSource(informe.ImpOrdenTrabajo(Val(Me.Tag)))
                reporte.PrintOptions.PrinterName = nomImpresora
                reporte.PrintToPrinter(1, False, 0, 0)
                reporte.Dispose()
                Ver.Dispose()

            End If

        Else : Mensaje("Comprobante no impreso")
        End If

        f.Dispose()

    End Sub
    ''' <summary>
    ''' Keystroke filter shared by the code boxes. Any character not in StringCadena is swallowed,
    ''' Enter (13) moves to the next field and '*' (42) opens a search. A chosen result fills the
    ''' key, code and description, and the '*' itself is always swallowed.
    ''' </summary>
    Private Sub TextBox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox1.KeyPress
        Dim TeclaPresionada As Short = Asc(e.KeyChar)

        If InStr(StringCadena, Chr(TeclaPresionada)) = 0 Then
            TeclaPresionada = 0
        Else

            If TeclaPresionada = 13 Then

                TextBox2.Focus()

            End If
            ' The search is refused for a read-only box, which is how Modificar keeps the branch
            ' of a request that has lines.
            If TeclaPresionada = 42 And TextBox1.ReadOnly = False Then

                Buscar_Tabla("SUCURSAL", "DESSUCURSAL", "CODSUCURSAL", "NUMSUCURSAL", "Buscar Sucursal", "", "", "", "", "", "", "", "", "", "", "", "")
                If Campo_clave_tablas <> 0 Then
                    TextBox1.Tag = Campo_clave_tablas
                    TextBox1.Text = Campo_numero_tablas
                    Label13.Text = Campo_descripcion_tablas
                End If
                TeclaPresionada = 0
            End If
        End If

        If TeclaPresionada = 0 Then
            e.Handled = True
        End If
    End Sub
    Private Sub TextBox2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox2.KeyPress
        Dim TeclaPresionada As Short = Asc(e.KeyChar)

        If InStr(StringCadena, Chr(TeclaPresionada)) = 0 Then
            TeclaPresionada = 0
        Else

            If TeclaPresionada = 13 Then

                Fecha1.Focus()

            End If
            If TeclaPresionada = 42 And TextBox2.ReadOnly = False Then

                Buscar_Tabla("TIPOCOMPROBANTE", "DESCOMPROBANTE", "CODCOMPROBANTE", "NUMTIPOCOMPRO", "Buscar Tipo de Comprobante", "", "", "", "", "", "", "", "", "", "", "", "")
                If Campo_clave_tablas <> 0 Then
                    TextBox2.Tag = Campo_clave_tablas
                    TextBox2.Text = Campo_numero_tablas
                    Label2.Text = Campo_descripcion_tablas
                End If
                TeclaPresionada = 0
            End If
        End If
        If TeclaPresionada = 0 Then
            e.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' The date box accepts any key; '*' shows the date control's own message.
    ''' </summary>
    Private Sub Fecha1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Fecha1.KeyPress
        Dim TeclaPresionada As Short = Asc(e.KeyChar)
        If TeclaPresionada = 13 Then
            TextBox7.Focus()
        End If
        If TeclaPresionada = 42 Then
            Mensaje(Fecha1.Mensaje)
        End If
    End Sub
    Private Sub TextBox7_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox7.KeyPress
        Dim TeclaPresionada As Short = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(TeclaPresionada)) = 0 Then
            TeclaPresionada = 0
        Else
            ' Unlike in TextBox1, Enter is also swallowed here after focus moves.
            If TeclaPresionada = 13 Then
                TextBox4.Focus()
                TeclaPresionada = 0
            End If
            If TeclaPresionada = 42 Then

                ' Only technicians with RECEPCION = 0 are offered, the same filter that
                ' TextBox7_Validated uses.
                Buscar_Tabla("OTTECNICO", "DESTECNICO", "CODTECNICO", "NUMTECNICO", "Buscar Técnico", "RECEPCION = 0 AND CODEMPRESA = ", "", "", "", "", "", "", "", "", "", "", "")
                If Campo_clave_tablas <> 0 Then

                    TextBox7.Tag = Campo_clave_tablas
                    TextBox7.Text = Campo_numero_tablas
                    Label15.Text = Campo_descripcion_tablas

                End If
                TeclaPresionada = 0

            End If
        End If
        If TeclaPresionada = 0 Then
            e.Handled = True
        End If
    End Sub
    Private Sub TextBox4_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox4.KeyPress
        Dim TeclaPresionada As Short = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(TeclaPresionada)) = 0 Then
            TeclaPresionada = 0
        Else
            If TeclaPresionada = 13 Then

                TextBox3.Focus()

            End If
            If TeclaPresionada = 42 Then
                Buscar_Tabla("OTCABECERA OT INNER JOIN TIPOCOMPROBANTE TC ON OT.CODCOMPROBANTE = TC.CODCOMPROBANTE INNER JOIN SUCURSAL S ON OT.CODSUCURSAL = S.CODSUCURSAL INNER JOIN CLIENTES CL ON OT.CODCLIENTE = CL.CODCLIENTE INNER JOIN OTTECNICO T ON OT.CODTECNICO = T.CODTECNICO", "CAST(OT.NUMOT AS VARCHAR)+' / '+TC.NUMTIPOCOMPRO +' ESN = ' + ISNULL(OT.ESN, '')", "CODOT", "CONVERT(VARCHAR(10), OT.FECHAMOVIMIENTO, 103)", "Buscar Orden de Trabajo", "OT.CODEMPRESA = ", "", "", "NUMSUCURSAL", "Sucursal", "RTRIM(CL.APELLIDO)+' '+RTRIM(CL.NOMBRE)", "Cliente", "T.DESTECNICO", "Recepción", "", "", "")

                If Campo_clave_tablas <> 0 Then
                    TextBox4.Tag = Campo_clave_tablas
                    ' The search returns a display string, so the order number is read separately
                    ' from OTCABECERA.
                    TextBox4.Text = funcion.Descripcion_Tabla("NUMOT", "OTCABECERA", "CODOT", Campo_clave_tablas, EmpCodigo)

                End If
                TeclaPresionada = 0
            End If
        End If

        If TeclaPresionada = 0 Then
            e.Handled = True
        End If
    End Sub
    Private Sub TextBox3_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox3.KeyPress
        Dim TeclaPresionada As Short = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(TeclaPresionada)) = 0 Then
            TeclaPresionada = 0
        Else
            If TeclaPresionada = 13 Then
                TxtMoneda1.Focus()
                TeclaPresionada = 0
            End If

            If TeclaPresionada = 42 Then
                Buscar_Tabla("MONEDA", "DESMONEDA", "CODMONEDA", "NUMMONEDA", "Buscar Moneda", "", "", "", "", "", "", "", "", "", "", "", "")

                If Campo_clave_tablas <> 0 Then
                    TextBox3.Tag = Campo_clave_tablas
                    TextBox3.Text = Campo_numero_tablas
                    Label7.Text = Campo_descripcion_tablas

                End If

                TeclaPresionada = 0

            End If
        End If
        If TeclaPresionada = 0 Then
            e.Handled = True
        End If
    End Sub
    Private Sub TxtMoneda1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda1.KeyPress
        Dim TeclaPresionada As Short = Asc(e.KeyChar)
        If TeclaPresionada = 13 Then
            TxtMoneda2.Focus()

        End If
        If TeclaPresionada = 42 Then
            Mensaje(Fecha1.Mensaje)

        End If
    End Sub
    Private Sub TxtMoneda2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda2.KeyPress
        Dim TeclaPresionada As Short = Asc(e.KeyChar)
        If TeclaPresionada = 13 Then

            TextBox6.Focus()

        End If
        If TeclaPresionada = 42 Then
            Mensaje(Fecha1.Mensaje)

        End If
    End Sub
    Private Sub TextBox6_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox6.KeyPress
        Dim TeclaPresionada As Short = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(TeclaPresionada)) = 0 Then
            TeclaPresionada = 0
        Else
            ' Enter on an empty product box ends line entry: focus goes to save in edit mode, or
            ' to Nuevo otherwise. With a product entered, focus moves on to the quantity.
            If TeclaPresionada = 13 Then
                If TextBox6.Text = "" Then
                    If cmdGrabar.Enabled = True Then
                        cmdGrabar.Focus()
                    Else
                        cmdNuevo.Focus()
                    End If
                Else
                    TxtMoneda3.Focus()
                End If

                TeclaPresionada = 0
            End If

            If TeclaPresionada = 42 Then
                ' Searches products by bar code. The chosen description goes to TextBox5, the line
                ' description box.
                Buscar_Tabla("PRODUCTOS", "DESPRODUCTO", "CODPRODUCTO", "CODIGOBARRA", "Buscar Materiales", "", "", "", "CODIGOORIGINAL", "Código Original", "CONVERT(VARCHAR, FECHAINGRESO, 103)", "Ingreso", "", "", "", "", "")
                If Campo_clave_tablas <> 0 Then
                    TextBox6.Tag = Campo_clave_tablas
                    TextBox6.Text = Campo_numero_tablas
                    TextBox5.Text = Campo_descripcion_tablas

                End If
                TeclaPresionada = 0
            End If
        End If
        If TeclaPresionada = 0 Then
            e.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' Enter runs the quantity validation directly, so the line total is computed before
    ''' AgregarDetalle adds the line.
    ''' </summary>
    Private Sub TxtMoneda3_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda3.KeyPress
        Dim TeclaPresionada As Short = Asc(e.KeyChar)
        If TeclaPresionada = 13 Then
            TxtMoneda3_Validated(sender, e)
            If agregaDetalle Then AgregarDetalle()
        End If
        If TeclaPresionada = 42 Then
            Mensaje(Fecha1.Mensaje)

        End If
    End Sub
    ''' <summary>
    ''' Up and Down move through the fields in a ring: TextBox1, TextBox2, Fecha1, TextBox7,
    ''' TextBox4, TextBox3, TxtMoneda1, TxtMoneda2, TextBox6, TxtMoneda3 and back to TextBox1. The
    ''' KeyDown handlers below keep that order.
    ''' </summary>
    Private Sub TextBox1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox1.KeyDown

        Select Case e.KeyCode
            Case Keys.Up
                TxtMoneda3.Focus()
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
                Fecha1.Focus()
                e.Handled = True
        End Select

    End Sub
    Private Sub Fecha1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Fecha1.KeyDown

        Select Case e.KeyCode
            Case Keys.Up
                TextBox2.Focus()
                e.Handled = True
            Case Keys.Down
                TextBox7.Focus()
                e.Handled = True
        End Select

    End Sub
    Private Sub TextBox7_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox7.KeyDown

        Select Case e.KeyCode
            Case Keys.Up
                Fecha1.Focus()
                e.Handled = True
            Case Keys.Down
                TextBox4.Focus()
                e.Handled = True
        End Select

    End Sub
    Private Sub TextBox4_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox4.KeyDown

        Select Case e.KeyCode
            Case Keys.Up
                TextBox7.Focus()
                e.Handled = True
            Case Keys.Down
                TextBox3.Focus()
                e.Handled = True
        End Select

    End Sub
    Private Sub TextBox3_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox3.KeyDown

        Select Case e.KeyCode
            Case Keys.Up
                TextBox4.Focus()
                e.Handled = True
            Case Keys.Down
                TxtMoneda1.Focus()
                e.Handled = True
        End Select

    End Sub
    Private Sub Txtmoneda1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtMoneda1.KeyDown

        Select Case e.KeyCode
            Case Keys.Up
                TextBox3.Focus()
                e.Handled = True
            Case Keys.Down
                TxtMoneda2.Focus()
                e.Handled = True
        End Select

    End Sub
    Private Sub Txtmoneda2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtMoneda2.KeyDown

        Select Case e.KeyCode
            Case Keys.Up
                TxtMoneda1.Focus()
                e.Handled = True
            Case Keys.Down
                TextBox6.Focus()
                e.Handled = True
        End Select

    End Sub
    Private Sub Textbox6_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox6.KeyDown

        Select Case e.KeyCode
            Case Keys.Up
                TxtMoneda2.Focus()
                e.Handled = True
            Case Keys.Down
                TxtMoneda3.Focus()
                e.Handled = True
        End Select

    End Sub
    Private Sub Txtmoneda3_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtMoneda3.KeyDown

        Select Case e.KeyCode
            Case Keys.Up
                TextBox6.Focus()
                e.Handled = True
            Case Keys.Down
                TextBox1.Focus()
                e.Handled = True
        End Select

    End Sub
    Private Sub TextBox1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.Validated

        Mensaje(funcion.validacion_codigo_tabla_dependiente(cmdGrabar, TextBox1, Label13, "CODSUCURSAL", "SUCURSAL", "DESSUCURSAL", "NUMSUCURSAL", EmpCodigo))

    End Sub
    Private Sub TextBox2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox2.Validated

        ' After the voucher type is validated, and only in edit mode with an editable box, the
        ' next number and the printer name are fetched for this branch, voucher type and machine
        ' IP.
        Mensaje(funcion.validacion_codigo_tabla_dependiente(cmdGrabar, TextBox2, Label2, "CODCOMPROBANTE", "TIPOCOMPROBANTE", "DESCOMPROBANTE", "NUMTIPOCOMPRO", EmpCodigo))

        If cmdGrabar.Enabled = True And TextBox2.ReadOnly = False Then
            If Not TextBox2.Tag = 0 Then

                nomImpresora = ""
                Try

                    nomImpresora = funcion.Descripcion_Tabla("IMPRESORA", "DETPC", "CODSUCURSAL = " & TextBox1.Tag & " AND CODCOMPROBANTE = " & TextBox2.Tag & " AND IP", IpMaquina, EmpCodigo)
                    ' ULTIMO is read only when Validar_Tabla_cod_string reports a value for it;
                    ' otherwise the number is left blank.
                    If funcion.Validar_Tabla_cod_string("ULTIMO", "DETPC", "CODSUCURSAL = " & TextBox1.Tag & " AND CODCOMPROBANTE = " & TextBox2.Tag & " AND IP", IpMaquina, EmpCodigo) Then
                        Label16.Text = funcion.Descripcion_Tabla("ULTIMO", "DETPC", "CODSUCURSAL = " & TextBox1.Tag & " AND CODCOMPROBANTE = " & TextBox2.Tag & " AND IP", IpMaquina, EmpCodigo)
                    Else : Label16.Text = ""
                    End If

                    If Label16.Text <> "" Then

                        ' Example: ULTIMO 150 and RANGO2 200 give 151. ULTIMO 200 gives 201, which
                        ' is above RANGO2, so the number is blanked and Finally rejects the
                        ' voucher type.
                        Label16.Text = Val(Label16.Text) + 1
                        If Val(Label16.Text) > funcion.Validar_Tabla("RANGO2", "DETPC", "CODSUCURSAL = " & TextBox1.Tag & " AND CODCOMPROBANTE = " & TextBox2.Tag & " AND IP", IpMaquina, EmpCodigo) Then

                            Label16.Text = ""

                        End If

                    End If

                Catch
                    ' Any lookup failure clears the voucher type and the number, so a save cannot
                    ' go ahead with them.
                    Mensaje("A ocurrido un error con el nombre de impresora y el último número de comprobante")
                    nomImpresora = ""
                    TextBox2.Tag = 0
                    TextBox2.Text = ""
                    Label2.Text = ""
                    Label16.Text = ""

                Finally
                    ' A blank number always clears the voucher type and returns focus to it. A
                    ' number with no usable printer only warns and leaves the number in place.
                    If Label16.Text = "" Then
                        Mensaje("Este comprobante no tiene un rango de número asignado")
                        nomImpresora = ""
                        TextBox2.Tag = 0
                        TextBox2.Text = ""
                        Label2.Text = ""
                        Label16.Text = ""
                        TextBox2.Focus()
                    Else

                        If nomImpresora = "" Or nomImpresora = "0" Then

                            Mensaje("Esta maquina no tiene definida una impresora válida")

                        Else

                            Dim pr As New System.Drawing.Printing.PrintDocument
                            pr.PrinterSettings.PrinterName = nomImpresora
                            If Not pr.PrinterSettings.IsValid Then
                                Mensaje("La impresora especificada no es válida")
                                nomImpresora = ""
                            End If
                            pr.Dispose()

                        End If

                    End If

                End Try

            Else
                ' A voucher type cleared to 0 also clears the number and the printer.
                nomImpresora = "" : Label16.Text = ""

            End If

        End If
    End Sub
    Private Sub Fecha1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Fecha1.Validated

        Mensaje(Fecha1.Mensaje)

    End Sub
    Private Sub TextBox7_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox7.Validated

        ' The technician must also have RECEPCION = 0, a condition matched by appending it to the
        ' column name.
        Mensaje(funcion.validacion_codigo_tabla_dependiente(cmdGrabar, TextBox7, Label15, "CODTECNICO", "OTTECNICO", "DESTECNICO", "RECEPCION = 0 AND NUMTECNICO", EmpCodigo))

    End Sub
    Private Sub TextBox4_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox4.Validated
        ' The validator needs a label to write a description into. A throwaway label is passed
        ' because the form shows no order description.
        Dim lblEstado As New Label
        Mensaje(funcion.validacion_codigo_tabla_dependiente(cmdGrabar, TextBox4, lblEstado, "CODOT", "OTCABECERA", "NUMOT", "NUMOT", EmpCodigo))

        ' In edit mode a closed order is refused outright. For an open order, its ESTADO replaces
        ' the state on every line already entered.
        If cmdGrabar.Enabled = True And Not TextBox4.Tag = 0 Then
            If funcion.Descripcion_Tabla("ISNULL(CONVERT(VARCHAR(10), FECHACIERRE, 103), '')", "OTCABECERA", "CODOT", TextBox4.Tag, EmpCodigo) <> "" Then
                Mensaje("Esta Orden está cerrada")
                TextBox4.Tag = 0
                TextBox4.Text = ""
                TextBox4.Focus()
                Exit Sub

            End If
            TextBox5.Tag = funcion.Validar_Tabla("ESTADO", "OTCABECERA", "CODOT", TextBox4.Tag, EmpCodigo)
            If dtDetalle.Rows.Count > 0 Then
                For i As Integer = 0 To dtDetalle.Rows.Count - 1
                    dtDetalle.Rows(i).Item("ESTADO") = TextBox5.Tag
                Next
            End If
        End If
    End Sub
    Private Sub TextBox3_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox3.Validated

        Mensaje(funcion.validacion_codigo_tabla_dependiente(cmdGrabar, TextBox3, Label7, "CODMONEDA", "MONEDA", "DESMONEDA", "NUMMONEDA", EmpCodigo))

        ' Emptying the currency falls back to the default currency; choosing one reloads the
        ' decimals and the rate for the current date.
        If TextBox3.Text = "" Then
            MonedaPredeterminada()
        Else
            DecimalMoneda()
            MonedaCotizacion()
        End If

    End Sub
    ''' <summary>
    ''' Product entry for a line. The order must be chosen first, because the price comes from the
    ''' price list of the order's client.
    ''' </summary>
    Private Sub TextBox6_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox6.Validated

        Dim lblDescripcion As New Label
        If TextBox4.Tag = 0 Then
            Mensaje("Ingrese el Nro. de la Orden de Trabajo")
            TextBox4.Focus()
            Exit Sub
        End If

        Mensaje(funcion.validacion_codigo_tabla_dependiente(cmdGrabar, TextBox6, lblDescripcion, "CODPRODUCTO", "PRODUCTOS", "DESPRODUCTO", "CODIGOBARRA", EmpCodigo))
        TextBox5.Text = lblDescripcion.Text


        ' Only a validated product (Tag not 0) is priced and checked; otherwise the quantity is
        ' blanked.
        If Not TextBox6.Tag = 0 Then

            precio()

            Dim i As Integer
            Dim codproducto As Long

            ' A bar code may appear only once per request. While a grid row is being edited
            ' (estadoDetalle 2), that row itself is left out of the check, so saving it again with
            ' the same product is allowed.
            If estadoDetalle = 0 Then
                For i = 0 To dtDetalle.Rows.Count - 1
                    If dtDetalle.Rows(i).Item("CODIGOBARRA") = TextBox6.Text Then

                        Mensaje("Este material ya fue ingresado...")
                        AgregarNuevoDetalle()
                        TextBox6.Focus()
                        Exit Sub

                    End If
                Next
            Else
                For i = 0 To dtDetalle.Rows.Count - 1
                    If dtDetalle.Rows(i).Item("CODIGOBARRA") = TextBox6.Text And Not linea = i Then

                        Mensaje("Este material ya fue ingresado...")
                        AgregarNuevoDetalle()
                        TextBox6.Focus()
                        Exit Sub

                    End If
                Next
            End If

            ' A missing or zero quantity defaults to 1.
            If Not IsNumeric(TxtMoneda3.Text) Then
                TxtMoneda3.TextoSQL(1)
            Else
                If CDec(TxtMoneda3.Text) = 0 Then
                    TxtMoneda3.TextoSQL(1)
                End If
            End If

            ' The product's currency, ULTIMOCOSTO, COSTOPP and tax percentage are loaded into the
            ' hidden boxes that MakeDatasetDetalle copies into the line.
            TxtMoneda4.Tag = funcion.Validar_Tabla("CODMONEDA", "PRODUCTOS", "CODPRODUCTO", TextBox6.Tag, EmpCodigo)
            DecimalMonedaProducto()
            TxtMoneda4.Text = funcion.Descripcion_Tabla("''), (ULTIMOCOSTO", "PRODUCTOS", "CODPRODUCTO", TextBox6.Tag, EmpCodigo)
            TxtMoneda5.Text = funcion.Descripcion_Tabla("''), (COSTOPP", "PRODUCTOS", "CODPRODUCTO", TextBox6.Tag, EmpCodigo)
            codproducto = funcion.Validar_Tabla("CODIVA", "PRODUCTOS", "CODPRODUCTO", TextBox6.Tag, EmpCodigo)
            TxtMoneda6.Text = funcion.Descripcion_Tabla("''), (PORCENTAJEIVA", "IVA", "CODIVA", codproducto, EmpCodigo)
            ' CDec requires each of these lookups to return numeric text.
            TxtMoneda4.TextoSQL(CDec(TxtMoneda4.Text))
            TxtMoneda5.TextoSQL(CDec(TxtMoneda5.Text))
            TxtMoneda6.TextoSQL(CDec(TxtMoneda6.Text))


        Else : TxtMoneda3.Text = ""

        End If

    End Sub
    ''' <summary>
    ''' Computes the line total as price × quantity into TxtMoneda7, for example 40 × 2.5 = 100.
    ''' Nothing is done until a product has been entered.
    ''' </summary>
    Private Sub TxtMoneda3_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtMoneda3.Validated

        If TextBox6.Text = "" Then Exit Sub
        ' Multiplying text by text relies on implicit numeric conversion, so both boxes must hold
        ' numbers here.
        TxtMoneda7.Text = TxtMoneda8.Text * TxtMoneda3.Text
        TxtMoneda7.TextoSQL(TxtMoneda7.Text)

        agregaDetalle = True
    End Sub
    ''' <summary>
    ''' Rebuilds dtDetalle for the current record. The order's totals are read first, so the
    ''' limits used by maketotales belong to this order. Each stored line is pushed through the
    ''' entry controls and MakeDatasetDetalle; outside editing maketotales drops none of them.
    ''' </summary>
    Private Sub CargarDetalle()

        Dim dt As New DataTable

        dt = sentPedidoMateriales.DsRecorrerDetalle(Val(Me.Tag))
        dr = sentPedidoMateriales.drtotal(Val(TextBox4.Tag))
        ' Totals are loaded only when the order has a totals row; otherwise the limits from the
        ' previous order remain.
        If dr.HasRows Then cargartotales()
        AgregarNuevoDetalle()
        ' Clearing after AgregarNuevoDetalle leaves both the entry controls and the table empty
        ' before the lines are rebuilt.
        dtDetalle.Rows.Clear()

        Try

            For i As Integer = 0 To dt.Rows.Count - 1

                TextBox6.Tag = dt.Rows(i)("CODPRODUCTO")
                TextBox6.Text = dt.Rows(i)("CODIGOBARRA")
                TextBox5.Text = dt.Rows(i)("DESCRIPCION")
                TxtMoneda4.Tag = dt.Rows(i)("CODMONEDA")
                DecimalMonedaProducto()
                ' CDec on each stored value means that a NULL in CANTIDAD, PRECIO, the costs or
                ' PORCENTAJEIVA throws, and the Catch stops loading at that line.
                TxtMoneda3.TextoSQL(CDec(dt.Rows(i)("CANTIDAD")))
                TxtMoneda8.TextoSQL(CDec(dt.Rows(i)("PRECIO")))
                TxtMoneda4.TextoSQL(CDec(dt.Rows(i)("COSTOULTIMO")))
                TxtMoneda5.TextoSQL(CDec(dt.Rows(i)("COSTOPP")))
                TxtMoneda6.TextoSQL(CDec(dt.Rows(i)("PORCENTAJEIVA")))
                TextBox5.Tag = dt.Rows(i)("ESTADO")
                ' With estadoDetalle at 0, each call appends a new row numbered Count + 1.
                MakeDatasetDetalle()
                AgregarNuevoDetalle()

            Next

        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            dt.Dispose()
            ' Whatever was loaded, the grid style is rebuilt. The grid is bound only when there
            ' are rows, with the last row made current.
            MakeStyleDetalle()
            If Not dtDetalle.Rows.Count = 0 Then
                dgDetalle.DataSource = dtDetalle
                Dim fila As Integer = dtDetalle.Rows.Count - 1
                Dim celda As New DataGridCell(fila, 0)
                dgDetalle.CurrentCell = celda


            Else
                dgDetalle.TableStyles.Clear()
                dgDetalle.DataSource = Nothing
            End If

            AgregarNuevoDetalle()

        End Try

    End Sub
    ''' <summary>
    ''' Builds the line table. All amounts are stored as text and converted with CDec or by implicit
    ''' conversion when read. PRECIO is added last, so it is the final column; the grid's column
    ''' order comes from MakeStyleDetalle instead.
    ''' </summary>
    Private Sub MakeTableDetalle()

        dtDetalle = New DataTable("dtDetalle")
        dtDetalle.Clear()

        Dim column1 = New DataColumn("LIN", GetType(Long))
        Dim column2 = New DataColumn("CODPRODUCTO", GetType(Long))
        Dim column3 = New DataColumn("CODIGOBARRA", GetType(String))
        Dim column4 = New DataColumn("DESCRIPCION", GetType(String))
        Dim column5 = New DataColumn("PRECIO", GetType(String))
        Dim column6 = New DataColumn("CODMONEDA", GetType(Long))
        Dim column7 = New DataColumn("COSTOULTIMO", GetType(String))
        Dim column8 = New DataColumn("COSTOPP", GetType(String))
        Dim column9 = New DataColumn("CANTIDAD", GetType(String))
        Dim column10 = New DataColumn("PORCENTAJEIVA", GetType(String))
        Dim column11 = New DataColumn("ESTADO", GetType(String))

        dtDetalle.Columns.Add(column1)
        dtDetalle.Columns.Add(column2)
        dtDetalle.Columns.Add(column3)
        dtDetalle.Columns.Add(column4)
        dtDetalle.Columns.Add(column6)
        dtDetalle.Columns.Add(column7)
        dtDetalle.Columns.Add(column8)
        dtDetalle.Columns.Add(column9)
        dtDetalle.Columns.Add(column10)
        dtDetalle.Columns.Add(column11)
        dtDetalle.Columns.Add(column5)


    End Sub
    ''' <summary>
    ''' Writes the entry controls into dtDetalle. In state 2 it overwrites row linea and returns to
    ''' state 0; otherwise it appends a row. Example with 3 rows: i = 4, so the new row gets LIN 4
    ''' and is filled at index 3.
    ''' </summary>
    Private Sub MakeDatasetDetalle()
        If estadoDetalle = 2 Then

            dtDetalle.Rows(linea)("CODPRODUCTO") = TextBox6.Tag
            dtDetalle.Rows(linea)("CODIGOBARRA") = TextBox6.Text
            dtDetalle.Rows(linea)("DESCRIPCION") = TextBox5.Text
            dtDetalle.Rows(linea)("CODMONEDA") = TxtMoneda4.Tag
            dtDetalle.Rows(linea)("COSTOULTIMO") = TxtMoneda4.Text
            dtDetalle.Rows(linea)("COSTOPP") = TxtMoneda5.Text
            dtDetalle.Rows(linea)("CANTIDAD") = TxtMoneda3.Text
            dtDetalle.Rows(linea)("PORCENTAJEIVA") = TxtMoneda6.Text
            dtDetalle.Rows(linea)("ESTADO") = TextBox5.Tag
            dtDetalle.Rows(linea)("PRECIO") = TxtMoneda8.Text
            linea = 0
            estadoDetalle = 0

        Else

            i = dtDetalle.Rows.Count + 1

            newRow1 = dtDetalle.NewRow()

            newRow1("LIN") = i
            dtDetalle.Rows.Add(newRow1)

            dtDetalle.Rows(i - 1)("CODPRODUCTO") = TextBox6.Tag
            dtDetalle.Rows(i - 1)("CODIGOBARRA") = TextBox6.Text
            dtDetalle.Rows(i - 1)("DESCRIPCION") = TextBox5.Text
            dtDetalle.Rows(i - 1)("CODMONEDA") = TxtMoneda4.Tag
            dtDetalle.Rows(i - 1)("COSTOULTIMO") = TxtMoneda4.Text
            dtDetalle.Rows(i - 1)("COSTOPP") = TxtMoneda5.Text
            dtDetalle.Rows(i - 1)("CANTIDAD") = TxtMoneda3.Text
            dtDetalle.Rows(i - 1)("PORCENTAJEIVA") = TxtMoneda6.Text
            dtDetalle.Rows(i - 1)("ESTADO") = TextBox5.Tag
            dtDetalle.Rows(i - 1)("PRECIO") = TxtMoneda8.Text

        End If

        ' maketotales may delete the row just written when the lines exceed the order's quoted
        ' amount.
        maketotales()

    End Sub
    ''' <summary>
    ''' Recomputes the order total into TxtMoneda9 and, while editing, checks the running total of
    ''' the lines against the order's quoted amount. With solucion 1000 and manoobra 300, lines
    ''' of 2 × 200 and 1 × 400 leave -100 at the second line, which is rejected.
    ''' </summary>
    Private Sub maketotales()
        Dim i As Integer
        Dim cant, preciod, preciodetalle As Decimal
        Dim resto As Decimal
        preciodetalle = 0
        For i = 1 To dtDetalle.Rows.Count
            ' PRECIO and CANTIDAD are text columns, and assigning them to Decimal converts them
            ' implicitly, so a non-numeric value throws here.
            preciod = dtDetalle.Rows(i - 1).Item("PRECIO")
            cant = dtDetalle.Rows(i - 1).Item("CANTIDAD")
            preciodetalle += (preciod * cant)
            ' When manoobra is zero, only the lines are compared with solucion.
            If manoobra = 0 Then
                resto = solucion - preciodetalle
            ElseIf manoobra <> 0 Then
                resto = solucion - (manoobra + preciodetalle)
            End If
            ' The first failing line is deleted and the loop stops, so TxtMoneda9 keeps its
            ' previous total. Saved lines loaded for display are not checked, so none is dropped.
            If resto < 0 And cmdGrabar.Enabled Then
                Mensaje("El monto del pedido supera al propuesto en la solución")
                dtDetalle.Rows(i - 1).Delete()
                TextBox6.Focus()
                Exit Sub
            End If
        Next
        ' Reached only when no line was rejected, so this is the full sum of price × quantity.
        TxtMoneda9.Text = preciodetalle
        TxtMoneda9.TextoSQL(TxtMoneda9.Text)
    End Sub
    ''' <summary>
    ''' Reads the single totals row: IMPORTE into manoobra and TOTALOT into solucion. The caller
    ''' must already have checked HasRows; the reader is closed here.
    ''' </summary>
    Private Sub cargartotales()
        dr.Read()
        manoobra = dr("IMPORTE")
        solucion = dr("TOTALOT")
        dr.Close()
    End Sub
    ''' <summary>
    ''' The grid shows five of the line columns, read-only and unsortable. The description takes the
    ''' width left over: on a form 1000 pixels wide it gets 550.
    ''' </summary>
    Private Sub MakeStyleDetalle()
        Dim myGridTableStyle As New DataGridTableStyle()
        myGridTableStyle.MappingName = "dtDetalle"
        myGridTableStyle.AlternatingBackColor = Color.LightGray
        myGridTableStyle.AllowSorting = False
        myGridTableStyle.ReadOnly = True
        '
        'ID
        '
        Dim myTextColumn11 As New DataGridTextBoxColumn()
        myTextColumn11.MappingName = "LIN"
        myTextColumn11.HeaderText = "Nº"
        myTextColumn11.Width = 40
        myGridTableStyle.GridColumnStyles.Add(myTextColumn11)
        '
        'Material
        '
        Dim myTextColumn1 As New DataGridTextBoxColumn()
        myTextColumn1.MappingName = "CODIGOBARRA"
        myTextColumn1.HeaderText = "Material"
        myTextColumn1.Width = 100
        myGridTableStyle.GridColumnStyles.Add(myTextColumn1)

        '
        'Descripcion
        '

        Dim myTextColumn2 As New DataGridTextBoxColumn()
        myTextColumn2.MappingName = "DESCRIPCION"
        myTextColumn2.HeaderText = ""
        myTextColumn2.Width = Me.Width - 450
        myGridTableStyle.GridColumnStyles.Add(myTextColumn2)


        'Cantidad
        '
        Dim myTextColumn4 As New DataGridTextBoxColumn()
        myTextColumn4.MappingName = "CANTIDAD"
        myTextColumn4.HeaderText = "Cantidad"
        myTextColumn4.Width = 100
        myGridTableStyle.GridColumnStyles.Add(myTextColumn4)
        '
        'Precio
        '
        Dim myTextColumn8 As New DataGridTextBoxColumn()
        myTextColumn8.MappingName = "PRECIO"
        myTextColumn8.HeaderText = "Precio"
        myTextColumn8.Width = 100
        myGridTableStyle.GridColumnStyles.Add(myTextColumn8)
        '
        myGridTableStyle.SelectionBackColor = Color.PaleGreen
        dgDetalle.ReadOnly = True
        dgDetalle.TableStyles.Clear()
        dgDetalle.TableStyles.Add(myGridTableStyle)
    End Sub
    ''' <summary>
    ''' Adds or updates a line from the entry controls. Totals are reloaded first for the order in
    ''' TextBox4, so the limit check in maketotales uses them. A product and a nonzero numeric
    ''' quantity are then required.
    ''' </summary>
    Private Sub AgregarDetalle()
        dr = sentPedidoMateriales.drtotal(Val(TextBox4.Tag))
        If dr.HasRows Then cargartotales()

        If TextBox6.Text = "" Then
            Mensaje("Ingrese un Producto")
            TextBox6.Focus()
            Exit Sub
        End If
        If Not IsNumeric(TxtMoneda3.Text) Then
            Mensaje("Ingrese la cantidad")
            TxtMoneda3.Focus()
            Exit Sub
        Else
            If CDec(TxtMoneda3.Text) = 0 Then
                Mensaje("La cantidad no puede ser 0")
                TxtMoneda3.Focus()
                Exit Sub
            End If
        End If
        ' MakeDatasetDetalle may delete the row it just wrote when the limit is exceeded; the grid
        ' is rebound afterwards either way.
        MakeDatasetDetalle()
        MakeStyleDetalle()
        If Not dtDetalle.Rows.Count = 0 Then
            dgDetalle.DataSource = dtDetalle
            Dim fila As Integer = dtDetalle.Rows.Count - 1
            Dim celda As New DataGridCell(fila, 0)
            dgDetalle.CurrentCell = celda
        Else
            dgDetalle.TableStyles.Clear()
            dgDetalle.DataSource = Nothing
        End If
        AgregarNuevoDetalle()
    End Sub
    ''' <summary>
    ''' Resets the line entry controls and the add and delete icons, then focuses the product box
    ''' while editing, or Nuevo otherwise. It leaves estadoDetalle and linea unchanged.
    ''' </summary>
    Private Sub AgregarNuevoDetalle()

        Volcar1.BringToFront()
        Volcar2.SendToBack()
        Borrar1.BringToFront()
        Borrar2.SendToBack()
        TextBox6.Tag = 0
        TextBox6.Text = ""
        TextBox5.Text = ""
        TxtMoneda3.Text = ""
        TxtMoneda4.Tag = 0
        TxtMoneda4.Text = ""
        TxtMoneda5.Text = ""
        TxtMoneda6.Text = ""
        TxtMoneda8.Text = ""
        If cmdGrabar.Enabled = True Then
            TextBox6.Focus()
            Exit Sub
        End If
        cmdNuevo.Focus()

    End Sub
    ''' <summary>
    ''' Copies row linea back into the entry controls so it can be edited. The cost decimals are set
    ''' from the row's currency before the costs are written, and maketotales then recalculates the
    ''' total.
    ''' </summary>
    Private Sub CargarLineaDetalle()

        TextBox6.Tag = dtDetalle.Rows(linea)("CODPRODUCTO")
        TextBox6.Text = dtDetalle.Rows(linea)("CODIGOBARRA")
        TextBox5.Text = dtDetalle.Rows(linea)("DESCRIPCION")
        TxtMoneda3.TextoSQL(CDec(dtDetalle.Rows(linea)("CANTIDAD")))
        TxtMoneda8.TextoSQL(CDec(dtDetalle.Rows(linea)("PRECIO")))
        TxtMoneda4.Tag = dtDetalle.Rows(linea)("CODMONEDA")
        DecimalMonedaProducto()
        TxtMoneda4.TextoSQL(CDec(dtDetalle.Rows(linea)("COSTOULTIMO")))
        TxtMoneda5.TextoSQL(CDec(dtDetalle.Rows(linea)("COSTOPP")))
        TxtMoneda6.TextoSQL(CDec(dtDetalle.Rows(linea)("PORCENTAJEIVA")))
        maketotales()

    End Sub
    ''' <summary>
    ''' Only a line picked in the grid (estadoDetalle 2) is deleted. Otherwise nothing is.
    ''' </summary>
    Private Sub EliminarDetalle()
        Dim fdetalle As New DataSet, fila As Integer

        If linea >= 0 Then

            If TextBox6.Text = "" Or estadoDetalle <> 2 Then

                Try
                    dgDetalle.UnSelect(dgDetalle.CurrentRowIndex)
                Catch ex As Exception
                Finally
                    TextBox1.Focus()
                End Try

                Exit Sub
            End If

            Dim f As New frmMensaje
            f.lblMensaje.Text = "Desea eliminar este detalle?"
            f.ShowDialog()

            If f.DialogResult = Windows.Forms.DialogResult.Yes Then
                ' linea is reset before the delete so a later MakeDatasetDetalle does not aim at
                ' the removed index. A failed delete only shows a message.
                fila = linea
                linea = 0
                Try
                    dtDetalle.Rows(fila).Delete()

                Catch ex As Exception
                    Mensaje("Seleccione una Linea!")

                End Try

                'Recorremos todas las filas del DataTable dtDetalle para renumerarlas.
                For i As Integer = 0 To dtDetalle.Rows.Count - 1

                    dtDetalle.Rows(i).Item("Lin") = i + 1

                Next

                ' Back to the new-line state, and the total is recomputed without the deleted
                ' line.
                estadoDetalle = 0
                maketotales()

            Else
                dgDetalle.UnSelect(dgDetalle.CurrentRowIndex)

            End If

            f.Dispose()
        End If

        ' The grid is rebound even when nothing was deleted, with the last row made current.
        If Not dtDetalle.Rows.Count = 0 Then
            dgDetalle.DataSource = dtDetalle

            Dim fila2 As Integer = dtDetalle.Rows.Count - 1
            Dim celda2 As New DataGridCell(fila2, 0)
            dgDetalle.CurrentCell = celda2

        Else
            dgDetalle.TableStyles.Clear()
            dgDetalle.DataSource = Nothing
        End If

        AgregarNuevoDetalle()

    End Sub
    ''' <summary>
    ''' Picks a line in the grid while editing. The clicked row becomes linea, state 2 marks it for
    ''' update or delete, and its values fill the entry controls. A click outside the rows gives Row
    ''' -1, reading that row throws, and the Catch restores the previous linea.
    ''' </summary>
    Private Sub dgDetalle_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles dgDetalle.MouseUp
        Dim fila As Integer
        If cmdGrabar.Enabled = False Then
            cmdNuevo.Focus()
            Exit Sub
        End If
        Try
            Dim dg As DataGrid = CType(sender, DataGrid)
            Dim o As DataGrid.HitTestInfo = dg.HitTest(e.X, e.Y)
            fila = linea
            linea = o.Row
            dgDetalle.Select(o.Row)

            estadoDetalle = 2
            CargarLineaDetalle()
        Catch ex As Exception
            linea = fila
        Finally
            TextBox6.Focus()
        End Try
    End Sub
    ''' <summary>
    ''' Scrolling sends focus back to the product box while editing, or to Nuevo while browsing.
    ''' </summary>
    Private Sub dgDetalle_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgDetalle.Scroll
        If cmdGrabar.Enabled = False Then
            cmdNuevo.Focus()
            Exit Sub
        End If
        TextBox6.Focus()
    End Sub
    ''' <summary>
    ''' The Volcar and Borrar icons come in pairs: moving over the plain image shows the hover
    ''' image, and leaving the hover image brings back the plain one.
    ''' </summary>
    Private Sub Volcar1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Volcar1.MouseMove
        Volcar1.Visible = False
        Volcar2.Visible = True
    End Sub
    Private Sub Volcar2_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Volcar2.MouseLeave
        Volcar1.Visible = True
        Volcar2.Visible = False
    End Sub
    Private Sub Borrar1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Borrar1.MouseMove
        Borrar1.Visible = False
        Borrar2.Visible = True
    End Sub
    Private Sub Borrar2_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Borrar2.MouseLeave
        Borrar1.Visible = True
        Borrar2.Visible = False
    End Sub
    ''' <summary>
    ''' Suggests a price by following order → client → the client's price list → PRECIOBRUTO for the
    ''' product. The price is rounded to the row's DECIMALES (12.3456 with 2 gives 12.35) and
    ''' written to both the line total and the unit price boxes. A zero price or a missing row sets
    ''' the total to 0 and warns.
    ''' </summary>
    Private Sub precio()
        cliente = funcion.Validar_Tabla("CODCLIENTE", "OTCABECERA", "CODOT", TextBox4.Tag, EmpCodigo)
        listaprecio = funcion.Validar_Tabla("CODLISTA", "CLIENTES", "CODCLIENTE", cliente, EmpCodigo)
        dr = SENTORDENTRABAJO.sugerirprecio(listaprecio, CType(TextBox6.Tag, Long))
        If dr.HasRows Then
            dr.Read()
            If Not dr("PRECIOBRUTO") = 0 Then

                TxtMoneda7.Text = Round(CType(dr("PRECIOBRUTO"), Double), CType(dr("DECIMALES"), Integer))
                TxtMoneda7.TextoSQL(TxtMoneda7.Text)
                TxtMoneda8.Text = Round(CType(dr("PRECIOBRUTO"), Double), CType(dr("DECIMALES"), Integer))
                TxtMoneda8.TextoSQL(TxtMoneda8.Text)
            Else : TxtMoneda7.Text = 0
                Mensaje("No existe lista de precio para este cliente")
                AgregarNuevoDetalle()
                Exit Sub
            End If
            dr.Close()
        Else
            TxtMoneda7.Text = 0
            Mensaje("No existe lista de precio para este cliente y/o producto")
            dr.Close()
            Exit Sub

        End If
        If TxtMoneda7.Text = "" Then
            Mensaje("Este producto no tiene precio!!!Favor Verifique....")
            TextBox6.Focus()
        End If
    End Sub

    Private Sub TextBox4_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox4.TextChanged

    End Sub
    Private Sub cmdReporte_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdReporte.Click
        infPedidoMateriales()
    End Sub
    ''' <summary>
    ''' Shows the request report for Me.Tag in a maximized viewer, passing the currency description,
    ''' canDecimales and the first rate as text.
    ''' </summary>
    Private Sub infPedidoMateriales()
        Ver = New VerInformes
        reporte = New Reportes.impPedidoMateriales
        reporte.SetDataSource(informe.impPedidoMateriales(Val(Me.Tag), Label7.Text, canDecimales, TxtMoneda1.Text))
        Ver.MyCrystalReportViewer1.DisplayGroupTree = False
        Ver.MyCrystalReportViewer1.ReportSource = reporte
        Ver.WindowState = FormWindowState.Maximized
        Ver.Show()

    End Sub
End Class
