''' <summary>
''' Records returns of materials against a material request of a work order, and lets the user
''' browse, search, create, modify, delete and print these return vouchers. The voucher list lives
''' in dtCodigo. Moving its binding position and calling AsignarDataBinds copies the current
''' voucher's header from dtDescripcion into the controls through short-lived bindings, and
''' CargarDetalle fills dtDetalle, which the grid shows. The caption of cmdGrabar tells new mode
''' from modify mode, estadoDetalle and linea track line editing, and CargarDatos marks the list for
''' reloading after any change. Grabar hands the header values and dtDetalle to
''' sentDevolucionMateriales, and window state and gradient colors are read from and written back to
''' an XML file next to the executable.
''' </summary>
Public Class DevolucionMateriales
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Data access object for this form; every read of return vouchers and every insert, modify and
    ''' delete goes through it.
    ''' </summary>
    Dim sentDevolucionMateriales As New sentDevolucionMateriales.DevolucionMateriales
    'DATASETS
    Dim CargarDatos As Boolean = True
    ''' <summary>
    ''' dtCodigo holds one row per voucher (CODOTDEVOLUCION) and drives navigation through its
    ''' binding position; dtDescripcion holds the header of the single voucher in Me.Tag and is
    ''' replaced on every load.
    ''' </summary>
    Dim dtCodigo, dtDescripcion As DataTable
    'DETALLE
    Dim dtDetalle As DataTable
    ''' <summary>
    ''' Names of the two gradient colors, filled by ColorChanged and written to the XML file by
    ''' _Closing.
    ''' </summary>
    Dim Color1 As String
    Dim Color2 As String
    ''' <summary>
    ''' 0 while the entry fields build a new line; 2 while they hold the grid row at index linea,
    ''' which MakeDatasetDetalle then overwrites instead of appending.
    ''' </summary>
    Dim estadoDetalle As Integer
    ''' <summary>
    ''' Index in dtDetalle of the line picked in the grid; grid and table indexes match because
    ''' MakeStyleDetalle turns sorting off.
    ''' </summary>
    Dim linea As Integer
    ''' <summary>
    ''' Scratch row and counter used by MakeDatasetDetalle when it appends a line.
    ''' </summary>
    Dim newRow1 As DataRow
    Dim i As Integer
    'VARIABLES
    Dim canDecimales As Integer
    Dim dias As Decimal
    Dim importe, porcentaje As Decimal
    ''' <summary>
    ''' actualizaDetalle decides whether AsignarDataBinds also loads the detail lines; agregaDetalle
    ''' is the outcome of the last quantity check in TxtMoneda3_Validated and decides whether Enter
    ''' on the quantity adds the line.
    ''' </summary>
    Dim actualizaDetalle, agregaDetalle As Boolean

    ''' <summary>
    ''' Repaints so the background picks up the new colors, and keeps their names for _Closing to
    ''' save.
    ''' </summary>
    Private Sub ColorChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TopLeftColor.ColorChanged, BottomRightColor.ColorChanged
        Me.Refresh()
        Color1 = TopLeftColor.Color.Name.ToString
        Color2 = BottomRightColor.Color.Name.ToString
    End Sub
    ''' <summary>
    ''' Fills the whole client area with a diagonal gradient from TopLeftColor to BottomRightColor.
    ''' An empty client area, such as a minimized window, makes the brush constructor fail; the
    ''' empty Catch then skips painting, and Finally disposes the brush only when one was made.
    ''' </summary>
    Protected Overrides Sub OnPaintBackground(ByVal e As PaintEventArgs)
        Dim br As Brush
        Try
            br = New System.Drawing.Drawing2D.LinearGradientBrush(Me.ClientRectangle, TopLeftColor.Color, _
            BottomRightColor.Color, Drawing2D.LinearGradientMode.ForwardDiagonal)
            e.Graphics.FillRectangle(br, Me.ClientRectangle)
        Catch
        Finally
            If Not br Is Nothing Then
                br.Dispose()
            End If
        End Try
    End Sub
    ''' <summary>
    ''' The description column width depends on the form width, so the grid style is rebuilt on
    ''' every resize. Errors are ignored so resizing never stops the form, and Refresh repaints the
    ''' gradient at the new size.
    ''' </summary>
    Private Sub _Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        Try
            MakeStyleDetalle()
        Catch ex As Exception
        End Try
        Me.Refresh()
    End Sub
    ''' <summary>
    ''' Reads the form settings from ElriVo.xml next to the executable, under
    ''' configuration/Usuario. The form Name as key with value "1" maximizes the form. Name plus
    ''' Color1 or Color2 gives the gradient colors. Keys that are missing leave the defaults.
    ''' </summary>
    Private Sub Configuraciones()
        Dim Leer As System.IO.FileInfo
        Dim PathEnt As System.Reflection.Assembly = System.Reflection.Assembly.GetExecutingAssembly
        Dim sFichEntrada As String = PathEnt.Location
        Dim sRuta As String = sFichEntrada
        sRuta = System.IO.Path.GetDirectoryName(sFichEntrada)
        Leer = New System.IO.FileInfo(sRuta & "\ElriVo.xml")
        Dim document As System.Xml.XmlDocument = New System.Xml.XmlDocument()
        ' With no resolver, loading the file does not fetch external resources such as DTDs it may
        ' reference.
        document.XmlResolver = Nothing
        document.Load(Leer.FullName)
        ' Walks the children of configuration/Usuario and reads only add elements. If either
        ' element is missing, the indexer yields Nothing and the loop throws.
        For Each nodo As System.Xml.XmlNode In document("configuration")("Usuario")
            Select Case nodo.Name
                Case "add"
                    If nodo.Attributes.GetNamedItem("key").Value = Me.Name.ToString Then
                        If nodo.Attributes.GetNamedItem("value").Value = "1" Then
                            Me.WindowState = FormWindowState.Maximized
                        Else
                            Me.WindowState = FormWindowState.Normal
                        End If
                    End If
                    If nodo.Attributes.GetNamedItem("key").Value = Me.Name.ToString & "Color1" Then
                        TopLeftColor.Color = ColorDesdeNombre(nodo.Attributes.GetNamedItem("value").Value.ToString)
                    End If
                    If nodo.Attributes.GetNamedItem("key").Value = Me.Name.ToString & "Color2" Then
                        BottomRightColor.Color = ColorDesdeNombre(nodo.Attributes.GetNamedItem("value").Value.ToString)
                    End If
            End Select
        Next nodo
    End Sub
    ''' <summary>
    ''' Mirrors Configuraciones: it reopens the same file, overwrites the values of the three keys
    ''' for this form (window state as 1 or 0, and both color names) and saves it. Keys absent from
    ''' the file are not added, so only settings already listed there persist between sessions.
    ''' </summary>
    Private Sub _Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Dim Leer As System.IO.FileInfo
        Dim PathEnt As System.Reflection.Assembly = System.Reflection.Assembly.GetExecutingAssembly
        Dim sFichEntrada As String = PathEnt.Location
        Dim sRuta As String = sFichEntrada
        sRuta = System.IO.Path.GetDirectoryName(sFichEntrada)
        Leer = New System.IO.FileInfo(sRuta & "\ElriVo.xml")
        Dim document As System.Xml.XmlDocument = New System.Xml.XmlDocument()
        document.XmlResolver = Nothing
        document.Load(Leer.FullName)
        For Each nodo As System.Xml.XmlNode In document("configuration")("Usuario")
            Select Case nodo.Name
                Case "add"
                    If nodo.Attributes.GetNamedItem("key").Value = Me.Name.ToString Then
                        If Me.WindowState = FormWindowState.Maximized Then
                            nodo.Attributes.GetNamedItem("value").Value = "1"
                        Else
                            nodo.Attributes.GetNamedItem("value").Value = "0"
                        End If
                    End If
                    If nodo.Attributes.GetNamedItem("key").Value = Me.Name.ToString & "Color1" Then
                        nodo.Attributes.GetNamedItem("value").Value = Color1
                    End If
                    If nodo.Attributes.GetNamedItem("key").Value = Me.Name.ToString & "Color2" Then
                        nodo.Attributes.GetNamedItem("value").Value = Color2
                    End If
            End Select
        Next nodo
        document.Save(Leer.FullName)
    End Sub
    ''' <summary>
    ''' Attached in Texto to the form's KeyPress; character 27 (Escape) closes the form.
    ''' </summary>
    Private Sub Salir(ByVal sender As Object, ByVal e As KeyPressEventArgs)
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If KeyAscii = 27 Then Me.Close()
    End Sub
    ''' <summary>
    ''' Browse state: record and navigation buttons on, save and cancel off. The add and remove line
    ''' images are hidden, so detail lines cannot be changed.
    ''' </summary>
    Private Sub HabilitarBotones()
        Me.cmdNuevo.Enabled = True
        Me.cmdModificar.Enabled = True
        Me.cmdGrabar.Enabled = False
        Me.cmdCancelar.Enabled = False
        Me.cmdEliminar.Enabled = True
        Me.cmdBuscar.Enabled = True
        Me.cmdPrimero.Enabled = True
        Me.cmdAnterior.Enabled = True
        Me.cmdSiguiente.Enabled = True
        Me.cmdUltimo.Enabled = True

        Volcar1.Visible = False
        Volcar2.Visible = False
        Borrar1.Visible = False
        Borrar2.Visible = False

    End Sub
    ''' <summary>
    ''' Edit state, the reverse of HabilitarBotones: only save and cancel work, and the line images
    ''' appear so lines can be added or removed.
    ''' </summary>
    Private Sub DeshabilitarBotones()
        Me.cmdNuevo.Enabled = False
        Me.cmdModificar.Enabled = False
        Me.cmdGrabar.Enabled = True
        Me.cmdCancelar.Enabled = True
        Me.cmdEliminar.Enabled = False
        Me.cmdBuscar.Enabled = False
        Me.cmdPrimero.Enabled = False
        Me.cmdAnterior.Enabled = False
        Me.cmdSiguiente.Enabled = False
        Me.cmdUltimo.Enabled = False

        Volcar1.Visible = True
        Volcar2.Visible = True
        Borrar1.Visible = True
        Borrar2.Visible = True

    End Sub
    ''' <summary>
    ''' Reloads the voucher list only when CargarDatos asks for it, then shows the current row. When
    ''' the returned table is a new object its binding position starts at the first row, so callers
    ''' that need another row set the position after this call.
    ''' </summary>
    Private Sub VerificarDatos()
        If CargarDatos Then
            dtCodigo.Rows.Clear()
            dtCodigo = sentDevolucionMateriales.DsRecorrerCodigo(EmpCodigo)
            AsignarDataBinds()
            CargarDatos = False
        End If
    End Sub
    ''' <summary>
    ''' Returns the form to an empty voucher. Tag 0 means no voucher is loaded, which Modificar and
    ''' Eliminar check. Lookups lose their codes, and the detail table, grid, line index and line
    ''' state are reset. actualizaDetalle goes back to True so the next load brings detail lines.
    ''' UnSelect is wrapped because the grid may have no current row.
    ''' </summary>
    Private Sub Limpiar()
        actualizaDetalle = True
        Me.Tag = 0
        TextBox1.Tag = 0 : TextBox1.Text = "" : TextBox2.Tag = 0 : TextBox2.Text = "" : TextBox4.Tag = 0 : TextBox4.Text = ""
        TextBox5.Text = "" : TextBox6.Text = "" : TextBox3.Text = ""
        TxtMoneda1.Text = "" : TxtMoneda2.Text = ""
        TxtMoneda3.Text = "" : TxtMoneda4.Tag = 0 : TxtMoneda4.Text = "" : TxtMoneda5.Text = "" : TxtMoneda6.Text = ""
        Label2.Text = "" : Label7.Text = "" : Label13.Text = "" : Label16.Text = "" : Fecha1.ResetText()

        dtDetalle.Rows.Clear()
        dgDetalle.DataSource = Nothing
        dgDetalle.TableStyles.Clear()
        linea = 0
        estadoDetalle = 0
        Try
            dgDetalle.UnSelect(dgDetalle.CurrentRowIndex)
        Catch ex As Exception
        End Try

    End Sub
    ''' <summary>
    ''' Builds the three data tables first, because Limpiar and VerificarDatos use them, then sets
    ''' captions, fonts and the decimals of the quantity fields. TxtMoneda4, TxtMoneda5 and
    ''' TxtMoneda6 stay hidden: they only carry the ULTIMOCOSTO, COSTOPP and PORCENTAJEIVA values of
    ''' a product into each detail line.
    ''' </summary>
    Private Sub Texto()
        'DETALLE
        dtCodigo = New DataTable("CODIGO")
        dtDescripcion = New DataTable("DESCRIPCION")
        MakeTableDetalle()
        'FIN DETALLE

        Me.Label1.Text = "Sucursal*"
        Me.Label3.Text = "Tipo de Comprobante*"
        Me.Label4.Text = "Número"
        Me.Label5.Text = "Fecha de Movimiento"
        Me.Label17.Text = "Pedido Nº*"
        Me.Label6.Text = "Moneda*"
        Me.Label9.Text = "Cotización 1"
        Me.Label10.Text = "Cotización 2"
        Me.Label12.Text = "Cantidad"
        Me.Label14.Text = "Material*"

        Me.Label4.Font = New Font("Microsoft Sans Serif", 12, FontStyle.Bold)
        Me.Label16.Font = New Font("Microsoft Sans Serif", 12, FontStyle.Bold)
        Me.Label16.ForeColor = Color.IndianRed
        Me.Label17.Font = New Font("Microsoft Sans Serif", 12, FontStyle.Bold)
        Me.TextBox4.Font = New Font("Microsoft Sans Serif", 12, FontStyle.Bold)
        Me.TextBox4.ForeColor = Color.IndianRed
        TxtMoneda3.TxtMonedaDecimales = CANDECIMALESCANTIDAD
        TxtMoneda6.TxtMonedaDecimales = CANDECIMALESCANTIDAD

        TxtMoneda4.Visible = False
        TxtMoneda5.Visible = False
        TxtMoneda6.Visible = False

        Me.cmdGrabar.Text = "&Grabar"
        Me.Tool1.SetToolTip(Me.cmdEliminar, "Elimina un registro")
        Me.Tool1.SetToolTip(Me.cmdPrimero, "Se ubica en el primer registro")
        Me.Tool1.SetToolTip(Me.cmdAnterior, "Se ubica en el registro anterior al actual")
        Me.Tool1.SetToolTip(Me.cmdSiguiente, "Se ubica en el siguiente registro al actual")
        Me.Tool1.SetToolTip(Me.cmdUltimo, "Se ubica en el último registro")
        Me.Tool1.SetToolTip(Me.cmdBuscar, "Busca registros")
        AddHandler KeyPress, AddressOf Salir
    End Sub
    ''' <summary>
    ''' Order matters. Texto creates the tables that Limpiar and VerificarDatos use, Configuraciones
    ''' applies window state and colors, and HabilitarBotones sets browse state. VerificarDatos then
    ''' loads the list and shows a voucher, because CargarDatos starts True.
    ''' </summary>
    Private Sub _Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Principal.AsignarEventos(Me)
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
    Private Sub Volcar2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Volcar2.Click
        AgregarDetalle()
    End Sub
    Private Sub Borrar2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Borrar2.Click
        EliminarDetalle()
    End Sub
    ''' <summary>
    ''' Starts a new voucher for the current branch (sucCodigo), dated today. The date is set before
    ''' MonedaPredeterminada because the default currency's rates are read for the date in Fecha1.
    ''' </summary>
    Private Sub Nuevo()
        DeshabilitarBotones()
        Limpiar()
        TextBox1.Tag = sucCodigo
        TextBox1.Text = funcion.Descripcion_Tabla("NUMSUCURSAL", "SUCURSAL", "CODSUCURSAL", sucCodigo, EmpCodigo)
        Label13.Text = funcion.Descripcion_Tabla("DESSUCURSAL", "SUCURSAL", "CODSUCURSAL", sucCodigo, EmpCodigo)
        Fecha1.Text = Now.ToShortDateString

        MonedaPredeterminada()
        TextBox1.Focus()
    End Sub
    ''' <summary>
    ''' Only a loaded voucher (Me.Tag not zero) can be changed, and not when its work order is
    ''' closed. This is checked before asking for confirmation.
    ''' </summary>
    Private Sub Modificar()
        If Val(Me.Tag) = 0 Then Exit Sub
        ' The voucher points to a request (TextBox4.Tag), and its work order code CODOT is read
        ' from OTPEDIDOCABECERA. The order's FECHACIERRE, as text in style 103 or empty when null,
        ' tells whether the order is closed.
        Dim codOt As Int64 = funcion.Validar_Tabla("CODOT", "OTPEDIDOCABECERA", "CODOTPEDIDO", TextBox4.Tag, EmpCodigo)
        If funcion.Descripcion_Tabla("ISNULL(CONVERT(VARCHAR(10), FECHACIERRE, 103), '')", "OTCABECERA", "CODOT", codOt, EmpCodigo) <> "" Then
            Mensaje("Este registro no puede ser modificado por que la Orden a la cual hace referencia está cerrada")
            Exit Sub
        End If

        Dim msg As New frmMensaje
        msg.lblMensaje.Text = "Desea modificar el Comprobante"
        msg.ShowDialog()
        If msg.DialogResult = Windows.Forms.DialogResult.Yes Then
            DeshabilitarBotones()
            ' Grabar reads this caption to call Modificar instead of Insertar, and Cancelar reads
            ' it to keep the shown values.
            cmdGrabar.Text = "&Grabar Mod."
            ' With lines already present, branch and voucher type become read-only, which also
            ' stops TextBox2_Validated from assigning a new number. Without lines the grid is
            ' simply emptied.
            If dtDetalle.Rows.Count > 0 Then
                TextBox1.ReadOnly = True : TextBox2.ReadOnly = True
            Else
                dgDetalle.TableStyles.Clear()
                dgDetalle.DataSource = Nothing
            End If
        End If
        msg.Dispose()
        Fecha1.Focus()

    End Sub
    ''' <summary>
    ''' Checks the header in screen order, stops at the first gap and puts focus on that field.
    ''' Rates are tested with IsNumeric before CDec, so the conversion never sees non-numeric text.
    ''' A voucher with no lines is refused and line entry is reset. The caption of cmdGrabar then
    ''' chooses insert or modify; on failure the form stays in edit state so the user can retry.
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
        ' Label16 holds the number computed by TextBox2_Validated. It is empty when this machine
        ' has no usable number range for the branch and voucher type.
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
        If Not IsNumeric(TxtMoneda1.Text) Then
            Mensaje("Ingrese una Cotización")
            TxtMoneda1.Focus()
            Exit Sub
        ElseIf CDec(TxtMoneda1.Text) = 0 Then
            Mensaje("La cotización no puede ser 0")
            TxtMoneda1.Focus()
            Exit Sub
        End If
        If Not IsNumeric(TxtMoneda2.Text) Then
            Mensaje("Ingrese una Cotización")
            TxtMoneda2.Focus()
            Exit Sub
        ElseIf CDec(TxtMoneda2.Text) = 0 Then
            Mensaje("La cotización no puede ser 0")
            TxtMoneda2.Focus()
            Exit Sub
        End If
        If dtDetalle.Rows.Count = 0 Then
            Mensaje("Ingrese el detalle de Pedido")
            AgregarNuevoDetalle()
            Exit Sub
        End If

        If cmdGrabar.Text = "&Grabar" Then

            ' Insertar receives the date text, request code, currency code, both rates through
            ' TxtMonedaBase, the detail table, the machine IP, branch, voucher type, user and
            ' company. No voucher number is passed, whereas Modificar and Eliminar also take
            ' Label16.
            If Me.sentDevolucionMateriales.Insertar(Fecha1.FechaCadena, Val(TextBox4.Tag), CType(TextBox3.Tag, Long), TxtMoneda1.TxtMonedaBase, TxtMoneda2.TxtMonedaBase, dtDetalle, IpMaquina, Val(TextBox1.Tag), Val(TextBox2.Tag), UsuCodigo, EmpCodigo, "") Then
                Mensaje("Registro guardado correctamente")
            Else
                Mensaje("El registro no se ha guardado")
                Exit Sub
            End If

        Else

            If Me.sentDevolucionMateriales.Modificar(Val(Me.Tag), Label16.Text, Val(TextBox2.Tag), Fecha1.FechaCadena, Val(TextBox4.Tag), CType(TextBox3.Tag, Long), TxtMoneda1.TxtMonedaBase, TxtMoneda2.TxtMonedaBase, dtDetalle, Val(TextBox1.Tag), UsuCodigo, EmpCodigo, "") Then
                Mensaje("Registro Modificado")
            Else
                Mensaje("Registro No se Modifico")
                Exit Sub
            End If

        End If
        ' Printing is offered only after a successful save. The caption is still "&Grabar Mod."
        ' after HabilitarBotones, so the check below still tells the two modes apart. A modified
        ' voucher stays on screen. A new one clears the form, reloads the list without detail
        ' (actualizaDetalle False), moves to the last row and loads it with its detail lines.
        ImprimirComprobante()
        HabilitarBotones()
        cmdNuevo.Focus()
        CargarDatos = True
        TextBox1.ReadOnly = False : TextBox2.ReadOnly = False
        If cmdGrabar.Text = "&Grabar Mod." Then
            cmdGrabar.Text = "&Grabar"
        Else
            Limpiar()
            actualizaDetalle = False
            VerificarDatos()
            actualizaDetalle = True
            Me.BindingContext(dtCodigo).Position = Me.BindingContext(dtCodigo).Count - 1
            AsignarDataBinds()
        End If
    End Sub
    ''' <summary>
    ''' Leaves edit state and marks the list for reload. In modify mode the edited values stay on
    ''' screen until the next navigation reloads them; in new mode the form is cleared and the list
    ''' is reloaded at once.
    ''' </summary>
    Private Sub Cancelar()
        HabilitarBotones()
        cmdNuevo.Focus()
        CargarDatos = True
        TextBox1.ReadOnly = False : TextBox2.ReadOnly = False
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
    ''' Uses the same closed-order check as Modificar, then asks for confirmation. The delete call
    ''' receives number, voucher type, date, request, the detail lines and branch. On success the
    ''' form is cleared and the list reloaded.
    ''' </summary>
    Private Sub Eliminar()
        If Val(Me.Tag) <> 0 Then
            Dim codOt As Int64 = funcion.Validar_Tabla("CODOT", "OTPEDIDOCABECERA", "CODOTPEDIDO", TextBox4.Tag, EmpCodigo)
            If funcion.Descripcion_Tabla("ISNULL(CONVERT(VARCHAR(10), FECHACIERRE, 103), '')", "OTCABECERA", "CODOT", codOt, EmpCodigo) <> "" Then
                Mensaje("Este registro no puede ser eliminado por que la Orden a la cual hace referencia está cerrada")
                Exit Sub
            End If

            Dim Msg As New frmMensaje
            Msg.lblMensaje.Text = "¿Está seguro de eliminar este registro?"
            Msg.ShowDialog()

            If Msg.DialogResult = Windows.Forms.DialogResult.Yes Then

                If Me.sentDevolucionMateriales.Eliminar(Val(Me.Tag), Label16.Text, Val(TextBox2.Tag), Fecha1.FechaCadena, Val(TextBox4.Tag), dtDetalle, Val(TextBox1.Tag), UsuCodigo, EmpCodigo, "") Then
                    Limpiar()
                    CargarDatos = True
                    VerificarDatos()
                    Mensaje("Registro Eliminado")
                Else
                    Mensaje("Registro no fue Eliminado")
                End If

            End If
            Msg.Dispose()
        End If
        cmdNuevo.Focus()
    End Sub
    ''' <summary>
    ''' Each navigation first reloads the list if CargarDatos is set, then moves the binding
    ''' position and copies that row into the controls.
    ''' </summary>
    Private Sub Primero()
        VerificarDatos()
        Me.BindingContext(dtCodigo).Position = 0
        AsignarDataBinds()
    End Sub
    ''' <summary>
    ''' The CurrencyManager keeps Position between 0 and Count - 1, so Anterior on the first row and
    ''' Siguiente on the last row stay where they are.
    ''' </summary>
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
    ''' Opens the search over returns joined with voucher type, branch, request and order. It lists
    ''' number and type, date, branch, order number and request number, filtered by company. A
    ''' chosen key becomes Me.Tag and is loaded by AsignarDataBindsBuscar, which leaves the dtCodigo
    ''' position unchanged, so later navigation continues from the previously listed row.
    ''' </summary>
    Private Sub Buscar()
        MdBuscador.Buscar_Tabla( _
        "OTDEVOLUCIONCABECERA OT INNER JOIN TIPOCOMPROBANTE TC ON OT.CODCOMPROBANTE = TC.CODCOMPROBANTE INNER JOIN SUCURSAL S ON OT.CODSUCURSAL = S.CODSUCURSAL " & _
        "INNER JOIN OTPEDIDOCABECERA OTC ON OT.CODOTPEDIDO = OTC.CODOTPEDIDO INNER JOIN OTCABECERA OTCA ON OTC.CODOT = OTCA.CODOT ", _
        "CAST(OT.NUMOTDEVOLUCION AS VARCHAR)+' / '+TC.NUMTIPOCOMPRO", "CODOTDEVOLUCION", "CONVERT(VARCHAR(10), OT.FECHAMOVIMIENTO, 103)", "Buscar Devolucion", _
        "OT.CODEMPRESA = ", "", "", "NUMSUCURSAL", "Sucursal", "OTCA.NUMOT", "Orden Nº", "OTC.NUMOTPEDIDO", "Pedido Nº", "", "", "")

        If MdBuscador.Campo_clave_tablas <> 0 Then
            Me.Tag = MdBuscador.Campo_clave_tablas
            AsignarDataBindsBuscar()
        End If
    End Sub
    ''' <summary>
    ''' Takes the first currency by PRIORIDAD, then its decimals and rates. Any failure, including
    ''' an empty result, is swallowed; Finally warns whenever the currency is still empty.
    ''' </summary>
    Private Sub MonedaPredeterminada()
        Try
            Dim ds As New DataTable
            ds = funcion.Predeterminado("CODMONEDA", "NUMMONEDA", "DESMONEDA", "MONEDA", EmpCodigo, "PRIORIDAD").Tables("Table")
            TextBox3.Tag = ds.Rows(0).Item("CODMONEDA")
            TextBox3.Text = ds.Rows(0).Item("NUMMONEDA")
            Label7.Text = ds.Rows(0).Item("DESMONEDA")
            DecimalMoneda()
            MonedaCotizacion()
        Catch ex As Exception
        Finally
            If TextBox3.Text = "" Then Mensaje("No existe una moneda predeterminada, por favor ingrese una")
        End Try
    End Sub
    ''' <summary>
    ''' Rates come from the selling rates for the currency and the date. A missing row empties both
    ''' rates, and a warning follows when the first rate is empty or zero.
    ''' </summary>
    Private Sub MonedaCotizacion()
        Try
            Dim ds As New DataTable
            ds = funcion.Moneda_Cotizacion(EmpCodigo, TextBox3.Tag, Fecha1.FechaCadena).Tables("Table")
            TxtMoneda1.TextoSQL(ds.Rows(0).Item("COTIZACION1VENTA"))
            TxtMoneda2.TextoSQL(ds.Rows(0).Item("COTIZACION2VENTA"))
        Catch ex As Exception
            TxtMoneda1.Text = "" : TxtMoneda2.Text = ""
        Finally
            If TxtMoneda1.Text = "" OrElse TxtMoneda1.Text = 0 Then
                Mensaje("No existe una cotización cargada para la fecha " & Fecha1.FechaCadena & " , por favor ingrese una")
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Rate decimals are 0 when funcion.DecimalPrincipal(EmpCodigo) is False, otherwise
    ''' CANDECIMALESIMPORTE.
    ''' </summary>
    Private Sub DecimalMoneda()
        If Not funcion.DecimalPrincipal(EmpCodigo) Then
            TxtMoneda1.TxtMonedaDecimales = 0
            TxtMoneda2.TxtMonedaDecimales = 0
        Else
            TxtMoneda1.TxtMonedaDecimales = CANDECIMALESIMPORTE
            TxtMoneda2.TxtMonedaDecimales = CANDECIMALESIMPORTE
        End If
        Dim decimales As String
        decimales = funcion.Descripcion_Tabla("DECIMALES", "MONEDA", ("CODMONEDA"), TextBox3.Tag, EmpCodigo)
        If decimales = "0" Then
            canDecimales = 0
        Else
            canDecimales = CANDECIMALESIMPORTE
        End If
    End Sub
    ''' <summary>
    ''' Sets the decimals of the cost fields from the currency in TxtMoneda4.Tag. Callers store the
    ''' product's currency there before calling and fill the costs afterwards.
    ''' </summary>
    Private Sub DecimalMonedaProducto()
        Dim decimales As String
        decimales = funcion.Descripcion_Tabla("DECIMALES", "MONEDA", ("CODMONEDA"), TxtMoneda4.Tag, EmpCodigo)
        If decimales = "0" Then
            TxtMoneda4.TxtMonedaDecimales = 0
            TxtMoneda5.TxtMonedaDecimales = 0
        Else
            TxtMoneda4.TxtMonedaDecimales = CANDECIMALESIMPORTE
            TxtMoneda5.TxtMonedaDecimales = CANDECIMALESIMPORTE
        End If
    End Sub
    ''' <summary>
    ''' Removes every binding added by AsignarDataBinds and AsignarDataBindsBuscar, including the
    ''' form's own Tag binding. The controls keep the copied values but stop following the tables.
    ''' </summary>
    Private Sub LimpiarDatabinds()
        DataBindings.Clear()
        TextBox1.DataBindings.Clear()
        TextBox2.DataBindings.Clear()
        TextBox4.DataBindings.Clear()
        TextBox3.DataBindings.Clear()
        TxtMoneda1.DataBindings.Clear()
        TxtMoneda2.DataBindings.Clear()
        Fecha1.DataBindings.Clear()
        Label2.DataBindings.Clear()
        Label13.DataBindings.Clear()
        Label16.DataBindings.Clear()
        Label7.DataBindings.Clear()
        Fecha1.Refresh()
    End Sub
    ''' <summary>
    ''' Loads the voucher at the current dtCodigo position. The Tag binding puts its CODOTDEVOLUCION
    ''' in Me.Tag, which selects the header read into dtDescripcion. Each binding then copies one
    ''' column into a control, and all bindings are cleared at the end so edits never write back
    ''' into the tables. With Tag 0 no header is shown.
    ''' </summary>
    Private Sub AsignarDataBinds()
        LimpiarDatabinds()
        DataBindings.Add(New Binding("Tag", dtCodigo, "CODOTDEVOLUCION"))

        dtDescripcion.Rows.Clear()
        dtDescripcion = sentDevolucionMateriales.DsRecorrerDescripcion(Val(Me.Tag))

        If Val(Me.Tag) <> 0 Then
            TextBox1.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODSUCURSAL"))
            TextBox1.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMSUCURSAL"))
            Label13.DataBindings.Add(New Binding("Text", dtDescripcion, "DESSUCURSAL"))
            TextBox2.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODCOMPROBANTE"))
            TextBox2.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMCOMPROBANTE"))
            Label2.DataBindings.Add(New Binding("Text", dtDescripcion, "TIPOCOMPROBANTE"))
            ' Printer name for this branch, voucher type and machine IP, read once both codes have
            ' arrived through their bindings; ImprimirComprobante uses it.
            nomImpresora = funcion.Descripcion_Tabla("IMPRESORA", "DETPC", "CODSUCURSAL = " & CLng(TextBox1.Tag) & " AND CODCOMPROBANTE = " & CLng(TextBox2.Tag) & " AND IP", IpMaquina, EmpCodigo)
            Label16.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMERO"))
            Fecha1.DataBindings.Add(New Binding("Text", dtDescripcion, "FECHAMOVIMIENTO"))
            TextBox4.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODOTPEDIDO"))
            TextBox4.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMOTPEDIDO"))
            TextBox3.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODMONEDA"))
            TextBox3.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMMONEDA"))
            Label7.DataBindings.Add(New Binding("Text", dtDescripcion, "DESMONEDA"))
            ' DecimalMoneda runs before the rates are bound, and TextoSQL then re-feeds each rate
            ' so it shows with those decimals.
            DecimalMoneda()
            TxtMoneda1.DataBindings.Add(New Binding("Text", dtDescripcion, "COTIZACION1"))
            TxtMoneda2.DataBindings.Add(New Binding("Text", dtDescripcion, "COTIZACION2"))
            TxtMoneda1.TextoSQL(TxtMoneda1.Text)
            TxtMoneda2.TextoSQL(TxtMoneda2.Text)
            'Este debe ir ultimo...
            If actualizaDetalle Then CargarDetalle()

        End If
        LimpiarDatabinds()
    End Sub
    ''' <summary>
    ''' Works like AsignarDataBinds, but the voucher code already sits in Me.Tag from Buscar, so no
    ''' Tag binding is made and dtCodigo does not move. Detail lines are always loaded here,
    ''' whatever actualizaDetalle holds, and TextBox5.Tag also receives ESTADO from OTCABECERA.
    ''' </summary>
    Private Sub AsignarDataBindsBuscar()
        LimpiarDatabinds()
        dtDescripcion.Rows.Clear()
        dtDescripcion = sentDevolucionMateriales.DsRecorrerDescripcion(Val(Me.Tag))
        If Val(Me.Tag) <> 0 Then
            TextBox1.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODSUCURSAL"))
            TextBox1.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMSUCURSAL"))
            Label13.DataBindings.Add(New Binding("Text", dtDescripcion, "DESSUCURSAL"))
            TextBox2.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODCOMPROBANTE"))
            TextBox2.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMCOMPROBANTE"))
            Label2.DataBindings.Add(New Binding("Text", dtDescripcion, "TIPOCOMPROBANTE"))
            nomImpresora = funcion.Descripcion_Tabla("IMPRESORA", "DETPC", "CODSUCURSAL = " & CLng(TextBox1.Tag) & " AND CODCOMPROBANTE = " & CLng(TextBox2.Tag) & " AND IP", IpMaquina, EmpCodigo)
            Label16.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMERO"))
            Fecha1.DataBindings.Add(New Binding("Text", dtDescripcion, "FECHAMOVIMIENTO"))
            TextBox4.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODOTPEDIDO"))
            TextBox4.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMOTPEDIDO"))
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
    ''' Asks whether to print. While no printer is known, each OK repeats the DETPC lookup for
    ''' branch, voucher type and machine IP and checks the name with PrinterSettings.IsValid. The
    ''' loop ends on Cancel or once a valid name is found. The report is fed with the work order
    ''' code of the request, and PrintToPrinter(1, False, 0, 0) sends one uncollated copy, with
    ''' pages 0 to 0 meaning all pages.
    ''' </summary>
    Private Sub ImprimirComprobante()
        Dim msg As New frmMensaje
        msg.lblMensaje.Text = "Desea imprimir este Comprobante"
        msg.ShowDialog()
        If msg.DialogResult = Windows.Forms.DialogResult.Yes Then
            Do While nomImpresora = ""
                Mensaje("No ha seleccionado una impresora")

                If MsgBox("Ingrese un nombre de impresora... Seleccione OK para imprimir", MsgBoxStyle.Critical + MsgBoxStyle.OkCancel, "Impresión de Comprobante") <> vbOK Then
                    Exit Do
                Else
                    nomImpresora = funcion.Descripcion_Tabla("IMPRESORA", "DETPC", "CODSUCURSAL = " & CLng(TextBox1.Tag) & " AND CODCOMPROBANTE = " & CLng(TextBox2.Tag) & " AND IP", IpMaquina, EmpCodigo)
                    Dim PrintDoc As New System.Drawing.Printing.PrintDocument()
                    PrintDoc.PrinterSettings.PrinterName = nomImpresora
                    If PrintDoc.PrinterSettings.IsValid = False Then
                        Mensaje("La impresora especificada no es válida")
                        nomImpresora = ""
                    End If
                    PrintDoc.Dispose()
                End If

            Loop
            If nomImpresora = "" Then
                Mensaje("Comprobante no impreso")
            Else
                Mensaje("Imprimiendo Comprobante")
                Ver = New VerInformes
                reporte = New Reportes.impOrdenTrabajo
                reporte.SetDataSource(informe.ImpOrdenTrabajo(funcion.Validar_Tabla("CODOT", "OTPEDIDOCABECERA", "CODOTPEDIDO", TextBox4.Tag, EmpCodigo)))
                reporte.PrintOptions.PrinterName = nomImpresora
                reporte.PrintToPrinter(1, False, 0, 0)
                reporte.Dispose()
                Ver.Dispose()
            End If

        Else
            Mensaje("Comprobante no impreso")
        End If
        msg.Dispose()
    End Sub
    ''' <summary>
    ''' Characters outside StringCadena are swallowed. Enter (13) moves to the voucher type. * (42)
    ''' opens the branch search unless the field is read-only, and is swallowed itself. A picked
    ''' branch fills its code, number and description.
    ''' </summary>
    Private Sub TextBox1_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox1.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                TextBox2.Focus()
            End If
            If KeyAscii = 42 And TextBox1.ReadOnly = False Then
                MdBuscador.Buscar_Tabla("SUCURSAL", "DESSUCURSAL", "CODSUCURSAL", "NUMSUCURSAL", "Buscar Sucursal", "", "", "", "", "", "", "", "", "", "", "", "")
                If MdBuscador.Campo_clave_tablas <> 0 Then
                    TextBox1.Tag = MdBuscador.Campo_clave_tablas
                    TextBox1.Text = MdBuscador.Campo_numero_tablas
                    Label13.Text = MdBuscador.Campo_descripcion_tablas
                End If
                KeyAscii = 0
            End If
        End If
        If KeyAscii = 0 Then e.Handled = True
    End Sub
    ''' <summary>
    ''' Follows the pattern of TextBox1_KeyPress for the voucher type: Enter moves to the date, and
    ''' * opens the voucher type search when the field is editable.
    ''' </summary>
    Private Sub TextBox2_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox2.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                Fecha1.Focus()
            End If
            If KeyAscii = 42 And TextBox2.ReadOnly = False Then
                MdBuscador.Buscar_Tabla("TIPOCOMPROBANTE", "DESCOMPROBANTE", "CODCOMPROBANTE", "NUMTIPOCOMPRO", "Buscar Tipo de Comprobante", "", "", "", "", "", "", "", "", "", "", "", "")
                If MdBuscador.Campo_clave_tablas <> 0 Then
                    TextBox2.Tag = MdBuscador.Campo_clave_tablas
                    TextBox2.Text = MdBuscador.Campo_numero_tablas
                    Label2.Text = MdBuscador.Campo_descripcion_tablas
                End If
                KeyAscii = 0
            End If
        End If
        If KeyAscii = 0 Then e.Handled = True
    End Sub
    ''' <summary>
    ''' Enter moves on to the request field; * shows Fecha1.Mensaje.
    ''' </summary>
    Private Sub Fecha1_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Fecha1.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If KeyAscii = 13 Then
            TextBox4.Focus()
        End If
        If KeyAscii = 42 Then
            Mensaje(Fecha1.Mensaje)
        End If
    End Sub
    ''' <summary>
    ''' Request field: Enter goes to the currency, and * lists requests with voucher type, number
    ''' and date for the company. The search returns the key, and the number shown is then read
    ''' separately from OTPEDIDOCABECERA.
    ''' </summary>
    Private Sub TextBox4_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox4.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                TextBox3.Focus()
            End If
            If KeyAscii = 42 Then
                MdBuscador.Buscar_Tabla("OTPEDIDOCABECERA OTPC INNER JOIN TIPOCOMPROBANTE TC ON OTPC.CODCOMPROBANTE = TC.CODCOMPROBANTE", _
                "RTRIM(TC.NUMTIPOCOMPRO) +' - '+ CAST(NUMOTPEDIDO AS VARCHAR)", "CODOTPEDIDO", _
                "CONVERT(VARCHAR(10), OTPC.FECHAMOV, 103)", "Buscar Pedido de Materiales", _
                "OTPC.CODEMPRESA = ", "", "", "", "", "", "", "", "", "", "", "")

                If MdBuscador.Campo_clave_tablas <> 0 Then
                    TextBox4.Tag = MdBuscador.Campo_clave_tablas
                    TextBox4.Text = funcion.Descripcion_Tabla("NUMOTPEDIDO", "OTPEDIDOCABECERA", "CODOTPEDIDO", MdBuscador.Campo_clave_tablas, EmpCodigo)
                End If
                KeyAscii = 0
            End If
        End If
        If KeyAscii = 0 Then e.Handled = True
    End Sub
    ''' <summary>
    ''' Currency field: Enter moves to the first rate and is swallowed, and * opens the currency
    ''' search. TextBox3_Validated refreshes decimals and rates afterwards.
    ''' </summary>
    Private Sub TextBox3_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox3.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                TxtMoneda1.Focus()
                KeyAscii = 0
            End If
            If KeyAscii = 42 Then
                MdBuscador.Buscar_Tabla("MONEDA", "DESMONEDA", "CODMONEDA", "NUMMONEDA", "Buscar Moneda", "", "", "", "", "", "", "", "", "", "", "", "")
                If MdBuscador.Campo_clave_tablas <> 0 Then
                    TextBox3.Tag = MdBuscador.Campo_clave_tablas
                    TextBox3.Text = MdBuscador.Campo_numero_tablas
                    Label7.Text = MdBuscador.Campo_descripcion_tablas
                End If
                KeyAscii = 0
            End If
        End If
        If KeyAscii = 0 Then e.Handled = True
    End Sub
    Private Sub TxtMoneda1_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda1.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If KeyAscii = 13 Then
            TxtMoneda2.Focus()
        End If
        If KeyAscii = 42 Then
            Mensaje(Fecha1.Mensaje)
        End If
    End Sub
    Private Sub TxtMoneda2_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda2.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If KeyAscii = 13 Then
            TextBox6.Focus()
        End If
        If KeyAscii = 42 Then
            Mensaje(Fecha1.Mensaje)
        End If
    End Sub
    ''' <summary>
    ''' Material field: Enter with no material ends line entry and moves to save, or to Nuevo in
    ''' browse state; with a material it moves to the quantity. * lists only products of the chosen
    ''' request, showing description, barcode, original code and requested quantity.
    ''' </summary>
    Private Sub TextBox6_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox6.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                If TextBox6.Text = "" Then
                    If cmdGrabar.Enabled = True Then
                        cmdGrabar.Focus()
                    Else
                        cmdNuevo.Focus()
                    End If
                Else
                    TxtMoneda3.Focus()
                End If
                KeyAscii = 0
            End If
            If KeyAscii = 42 Then
                MdBuscador.Buscar_Tabla("PRODUCTOS P INNER JOIN OTPEDIDODETALLE OTPD ON P.CODPRODUCTO = OTPD.CODPRODUCTO", _
                                "P.DESPRODUCTO", "P.CODPRODUCTO", "P.CODIGOBARRA", _
                                "Buscar Materiales", _
                                "OTPD.CODOTPEDIDO = " & CLng(TextBox4.Tag) & " AND P.CODEMPRESA =", _
                                "", "", "P.CODIGOORIGINAL", "Código Original", _
                                "OTPD.CANTIDAD", "Cantidad", "", "", "", "", "")

                If MdBuscador.Campo_clave_tablas <> 0 Then
                    TextBox6.Tag = MdBuscador.Campo_clave_tablas
                    TextBox6.Text = MdBuscador.Campo_numero_tablas
                    TextBox5.Text = MdBuscador.Campo_descripcion_tablas
                End If
                KeyAscii = 0

            End If
        End If
        If KeyAscii = 0 Then e.Handled = True
    End Sub
    ''' <summary>
    ''' Enter runs the quantity check directly and adds the line only when the check passed. A zero
    ''' quantity leaves agregaDetalle as it was, but AgregarDetalle refuses zero on its own.
    ''' </summary>
    Private Sub TxtMoneda3_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda3.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If KeyAscii = 13 Then
            TxtMoneda3_Validated(sender, e)
            If agregaDetalle Then AgregarDetalle()
        End If
        If KeyAscii = 42 Then
            Mensaje(Fecha1.Mensaje)
        End If
    End Sub
    ''' <summary>
    ''' Up and Down arrows move around a ring of fields: branch, voucher type, date, request,
    ''' currency, both rates, material, quantity and back to branch.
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
                TextBox4.Focus()
                e.Handled = True
        End Select
    End Sub
    Private Sub TextBox7_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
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
                Fecha1.Focus()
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
    ''' <summary>
    ''' Validates the typed branch against SUCURSAL through
    ''' funcion.validacion_codigo_tabla_dependiente, with Label13 as its description label, and
    ''' shows the message it returns.
    ''' </summary>
    Private Sub TextBox1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.Validated
        Dim codigoMsg As String
        codigoMsg = funcion.validacion_codigo_tabla_dependiente(cmdGrabar, TextBox1, Label13, "CODSUCURSAL", "SUCURSAL", "DESSUCURSAL", "NUMSUCURSAL", EmpCodigo)
        Mensaje(codigoMsg)
    End Sub
    ''' <summary>
    ''' After the same validation for voucher types, and only in edit state with an editable field,
    ''' this computes the next voucher number and the printer from DETPC for branch, voucher type
    ''' and machine IP. Finally also runs after Catch, so any failure or a missing range clears the
    ''' voucher type and returns focus to it.
    ''' </summary>
    Private Sub TextBox2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox2.Validated
        Dim codigoMsg As String
        codigoMsg = funcion.validacion_codigo_tabla_dependiente(cmdGrabar, TextBox2, Label2, "CODCOMPROBANTE", "TIPOCOMPROBANTE", "DESCOMPROBANTE", "NUMTIPOCOMPRO", EmpCodigo)
        Mensaje(codigoMsg)

        If cmdGrabar.Enabled = True And TextBox2.ReadOnly = False Then
            If Not TextBox2.Tag = 0 Then
                nomImpresora = ""
                Try
                    nomImpresora = funcion.Descripcion_Tabla("IMPRESORA", "DETPC", "CODSUCURSAL = " & CLng(TextBox1.Tag) & " AND CODCOMPROBANTE = " & CLng(TextBox2.Tag) & " AND IP", IpMaquina, EmpCodigo)
                    If funcion.Validar_Tabla_cod_string("ULTIMO", "DETPC", "CODSUCURSAL = " & CLng(TextBox1.Tag) & " AND CODCOMPROBANTE = " & CLng(TextBox2.Tag) & " AND IP", IpMaquina, EmpCodigo) Then
                        Label16.Text = funcion.Descripcion_Tabla("ULTIMO", "DETPC", "CODSUCURSAL = " & CLng(TextBox1.Tag) & " AND CODCOMPROBANTE = " & CLng(TextBox2.Tag) & " AND IP", IpMaquina, EmpCodigo)
                    Else
                        Label16.Text = ""
                    End If
                    If Label16.Text <> "" Then
                        ' The next number is ULTIMO + 1 and must not pass RANGO2. Example: ULTIMO
                        ' 149 with RANGO2 150 gives 150; ULTIMO 150 gives 151, which is over the
                        ' range, so the number is cleared and the voucher type is rejected.
                        Label16.Text = Val(Label16.Text) + 1
                        If Val(Label16.Text) > funcion.Validar_Tabla("RANGO2", "DETPC", "CODSUCURSAL = " & CLng(TextBox1.Tag) & " AND CODCOMPROBANTE = " & CLng(TextBox2.Tag) & " AND IP", IpMaquina, EmpCodigo) Then
                            Label16.Text = ""
                        End If
                    End If
                Catch ex As Exception
                    Mensaje("A ocurrido un error con el nombre de impresora y el último número de comprobante")
                    nomImpresora = ""
                    TextBox2.Tag = 0 : TextBox2.Text = "" : Label2.Text = "" : Label16.Text = ""
                Finally
                    If Label16.Text = "" Then
                        Mensaje("Este comprobante no tiene un rango de número asignado")
                        nomImpresora = ""
                        TextBox2.Tag = 0 : TextBox2.Text = "" : Label2.Text = "" : Label16.Text = ""
                        TextBox2.Focus()
                    Else
                        ' A printer of "" or "0" counts as undefined; any other name must pass
                        ' PrinterSettings.IsValid or it is dropped.
                        If nomImpresora = "" Or nomImpresora = "0" Then
                            Mensaje("Esta maquina no tiene definida una impresora válida")
                        Else
                            Dim PrintDoc As New System.Drawing.Printing.PrintDocument()
                            PrintDoc.PrinterSettings.PrinterName = nomImpresora
                            If PrintDoc.PrinterSettings.IsValid = False Then
                                Mensaje("La impresora especificada no es válida")
                                nomImpresora = ""
                            End If
                            PrintDoc.Dispose()
                        End If
                    End If
                End Try
            Else
                nomImpresora = ""
                Label16.Text = ""
            End If
        End If
    End Sub
    Private Sub Fecha1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Fecha1.Validated
        Mensaje(Fecha1.Mensaje)
    End Sub
    ''' <summary>
    ''' A throwaway Label receives the description, since the form shows only the request number.
    ''' TextBox5.Tag then keeps the request's work order code, which is used for the closed-order
    ''' test and stamped into the ESTADO column of every detail line.
    ''' </summary>
    Private Sub TextBox4_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox4.Validated
        Dim lbl As New Label
        Dim codigoMsg As String
        codigoMsg = funcion.validacion_codigo_tabla_dependiente(cmdGrabar, TextBox4, lbl, "CODOTPEDIDO", "OTPEDIDOCABECERA", "NUMOTPEDIDO", "NUMOTPEDIDO", EmpCodigo)
        Mensaje(codigoMsg)

        TextBox5.Tag = funcion.Validar_Tabla("CODOT", "OTPEDIDOCABECERA", "CODOTPEDIDO", TextBox4.Tag, EmpCodigo)
        If cmdGrabar.Enabled = True And TextBox4.Tag <> 0 Then
            ' Only in edit state: a closed order, one with a non-empty FECHACIERRE, clears the
            ' request and keeps focus on it.
            If funcion.Descripcion_Tabla("ISNULL(CONVERT(VARCHAR(10), FECHACIERRE, 103), '')", "OTCABECERA", "CODOT", TextBox5.Tag, EmpCodigo) <> "" Then
                Mensaje("La Orden está cerrada")
                TextBox4.Tag = 0
                TextBox4.Text = ""
                TextBox4.Focus()
                Exit Sub
            End If
            If dtDetalle.Rows.Count > 0 Then
                Dim i As Integer
                For i = 0 To dtDetalle.Rows.Count - 1
                    dtDetalle.Rows(i).Item("ESTADO") = TextBox5.Tag
                Next i
            End If
        End If
    End Sub
    ''' <summary>
    ''' An empty currency after validation falls back to the default. Otherwise decimals and rates
    ''' are read again, because the rates depend on both the currency and the date.
    ''' </summary>
    Private Sub TextBox3_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox3.Validated
        Dim codigoMsg As String
        codigoMsg = funcion.validacion_codigo_tabla_dependiente(cmdGrabar, TextBox3, Label7, "CODMONEDA", "MONEDA", "DESMONEDA", "NUMMONEDA", EmpCodigo)
        Mensaje(codigoMsg)
        If TextBox3.Text = "" Then
            MonedaPredeterminada()
        Else
            DecimalMoneda()
            MonedaCotizacion()
        End If
    End Sub
    ''' <summary>
    ''' Validates the barcode against PRODUCTOS. For a known product it then refuses duplicates and
    ''' prepares the line: default quantity, costs, PORCENTAJEIVA and decimals. An unknown product
    ''' (Tag 0) only clears the quantity.
    ''' </summary>
    Private Sub TextBox6_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox6.Validated
        Dim lbl As New Label
        Dim codigoMsg As String
        codigoMsg = funcion.validacion_codigo_tabla_dependiente(cmdGrabar, TextBox6, lbl, "CODPRODUCTO", "PRODUCTOS", "DESPRODUCTO", "CODIGOBARRA", EmpCodigo)
        Mensaje(codigoMsg)
        TextBox5.Text = lbl.Text

        If TextBox6.Tag <> 0 Then
            ' When adding (state 0), any row with the same barcode is a duplicate. When editing
            ' (state 2), the row at linea is skipped, so it can keep its own barcode.
            If estadoDetalle = 0 Then
                Dim pos As Integer
                For pos = 0 To dtDetalle.Rows.Count - 1
                    If dtDetalle.Rows(pos).Item("CODIGOBARRA") = TextBox6.Text Then
                        Mensaje("Este material ya fue ingresado...")
                        AgregarNuevoDetalle()
                        TextBox6.Focus()
                        Exit Sub
                    End If
                Next
            Else
                Dim pos As Integer
                For pos = 0 To dtDetalle.Rows.Count - 1
                    If dtDetalle.Rows(pos).Item("CODIGOBARRA") = TextBox6.Text And Not (linea = pos) Then
                        Mensaje("Este material ya fue ingresado...")
                        AgregarNuevoDetalle()
                        TextBox6.Focus()
                        Exit Sub
                    End If
                Next
            End If
            Dim cantidadPedido As Decimal
            ' Quantity requested for this product in the chosen request; the request and product
            ' filter travels in the condition argument.
            cantidadPedido = funcion.Descripcion_Tabla("''), (CANTIDAD", "OTPEDIDODETALLE", "CODOTPEDIDO = " & CLng(TextBox4.Tag) & " AND CODPRODUCTO = " & CLng(TextBox6.Tag) & " --", TextBox6.Tag, EmpCodigo)

            Dim cantDevuelta As Decimal
            ' Total returned so far for this product across every return of the same request, or 0
            ' when there is none.
            cantDevuelta = funcion.Descripcion_Tabla("''),ISNULL(SUM(OTDD.CANTIDAD),0", "OTDEVOLUCIONCABECERA OTDC INNER JOIN OTDEVOLUCIONDETALLE OTDD ON OTDC.CODOTDEVOLUCION = OTDD.CODOTDEVOLUCION INNER JOIN OTPEDIDOCABECERA OTPC ON OTPC.CODOTPEDIDO = OTDC.CODOTPEDIDO", "OTDC.CODOTPEDIDO = " & CLng(TextBox4.Tag) & " AND OTDD.CODPRODUCTO = " & CLng(TextBox6.Tag) & " --", "", EmpCodigo)

            Dim cantAux As Decimal
            ' Quantity still returnable. Example: 10 requested and 4 returned give 6, which is
            ' proposed when the quantity field is empty or zero; with nothing returned, the
            ' requested 10 is proposed.
            cantAux = cantidadPedido - cantDevuelta

            If Not IsNumeric(TxtMoneda3.Text) Then
                If cantDevuelta <> 0 Then
                    TxtMoneda3.TextoSQL(cantAux)
                Else
                    TxtMoneda3.TextoSQL(cantidadPedido)
                End If
            Else
                If CDec(TxtMoneda3.Text) = 0 Then
                    If cantDevuelta <> 0 Then
                        TxtMoneda3.TextoSQL(cantAux)
                    Else
                        TxtMoneda3.TextoSQL(cantidadPedido)
                    End If
                End If
            End If

            ' The product's currency goes into TxtMoneda4.Tag before DecimalMonedaProducto so the
            ' costs get its decimals; TextoSQL then reformats the three hidden values.
            TxtMoneda4.Tag = funcion.Validar_Tabla("CODMONEDA", "PRODUCTOS", "CODPRODUCTO", TextBox6.Tag, EmpCodigo)
            DecimalMonedaProducto()
            TxtMoneda4.Text = funcion.Descripcion_Tabla("''), (ULTIMOCOSTO", "PRODUCTOS", "CODPRODUCTO", TextBox6.Tag, EmpCodigo)
            TxtMoneda5.Text = funcion.Descripcion_Tabla("''), (COSTOPP", "PRODUCTOS", "CODPRODUCTO", TextBox6.Tag, EmpCodigo)
            Dim codIva As Long = funcion.Validar_Tabla("CODIVA", "PRODUCTOS", "CODPRODUCTO", TextBox6.Tag, EmpCodigo)
            TxtMoneda6.Text = funcion.Descripcion_Tabla("''), (PORCENTAJEIVA", "IVA", "CODIVA", codIva, EmpCodigo)

            TxtMoneda4.TextoSQL(CDec(TxtMoneda4.Text))
            TxtMoneda5.TextoSQL(CDec(TxtMoneda5.Text))
            TxtMoneda6.TextoSQL(CDec(TxtMoneda6.Text))
        Else
            TxtMoneda3.Text = ""
        End If
    End Sub
    ''' <summary>
    ''' Checks the quantity and sets agregaDetalle. In new mode the quantity may not exceed what is
    ''' still returnable. In modify mode the returned total already includes this voucher's saved
    ''' lines, so only the requested quantity limits it. Example: 10 requested, 4 returned, new
    ''' voucher: 7 is refused and 6 accepted. An empty field becomes 0 and triggers a request for a
    ''' quantity.
    ''' </summary>
    Private Sub TxtMoneda3_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtMoneda3.Validated
        If TextBox6.Text = "" Then Exit Sub

        Dim cantidadPedido As Decimal
        cantidadPedido = funcion.Descripcion_Tabla("''), (CANTIDAD", "OTPEDIDODETALLE", "CODOTPEDIDO = " & CLng(TextBox4.Tag) & " AND CODPRODUCTO = " & CLng(TextBox6.Tag) & " --", TextBox6.Tag, EmpCodigo)

        Dim cantDevuelta As Decimal
        cantDevuelta = funcion.Descripcion_Tabla("''),ISNULL(SUM(OTDD.CANTIDAD),0", "OTDEVOLUCIONCABECERA OTDC INNER JOIN OTDEVOLUCIONDETALLE OTDD ON OTDC.CODOTDEVOLUCION = OTDD.CODOTDEVOLUCION INNER JOIN OTPEDIDOCABECERA OTPC ON OTPC.CODOTPEDIDO = OTDC.CODOTPEDIDO", "OTDC.CODOTPEDIDO = " & CLng(TextBox4.Tag) & " AND OTDD.CODPRODUCTO = " & CLng(TextBox6.Tag) & " --", "", EmpCodigo)

        Dim cantAux As Decimal
        cantAux = cantidadPedido - cantDevuelta

        If TxtMoneda3.Text = "" Then TxtMoneda3.Text = "0"
        If CDec(TxtMoneda3.Text) <> 0 Then
            If cmdGrabar.Text = "&Grabar" Then
                If CDec(TxtMoneda3.Text) > cantAux Then
                    Mensaje("La cantidad devuelta excede a la pedida")
                    agregaDetalle = False
                    Exit Sub
                Else : agregaDetalle = True
                End If
            End If
            If CDec(TxtMoneda3.Text) > cantidadPedido Then
                Mensaje("La cantidad devuelta no puede ser mayor a la pedida")
                agregaDetalle = False
                Exit Sub
            Else : agregaDetalle = True
            End If
        Else : Mensaje("Ingrese una cantidad")
            Exit Sub
        End If
    End Sub
    ''' <summary>
    ''' Rebuilds dtDetalle from the saved lines of the voucher in Me.Tag. Each row passes through
    ''' the entry controls and MakeDatasetDetalle, so loaded lines get the same formatting and LIN
    ''' numbering as typed ones. Any error shows its full text. Finally styles the grid and points
    ''' it at the last line, or empties it, then clears the entry fields.
    ''' </summary>
    Private Sub CargarDetalle()
        Dim ds As New DataTable
        ds = sentDevolucionMateriales.DsRecorrerDetalle(Val(Me.Tag))
        AgregarNuevoDetalle()
        dtDetalle.Rows.Clear()
        Try
            Dim i As Integer
            For i = 0 To ds.Rows.Count - 1
                TextBox6.Tag = ds.Rows(i).Item("CODPRODUCTO")
                TextBox6.Text = ds.Rows(i).Item("CODIGOBARRA")
                TextBox5.Text = ds.Rows(i).Item("DESCRIPCION")

                TxtMoneda4.Tag = ds.Rows(i).Item("CODMONEDA")
                ' Currency first, so the costs below are formatted with its decimals.
                DecimalMonedaProducto()
                TxtMoneda3.TextoSQL(CDec(ds.Rows(i).Item("CANTIDAD")))
                TxtMoneda4.TextoSQL(CDec(ds.Rows(i).Item("COSTOULTIMO")))
                TxtMoneda5.TextoSQL(CDec(ds.Rows(i).Item("COSTOPP")))
                TxtMoneda6.TextoSQL(CDec(ds.Rows(i).Item("PORCENTAJEIVA")))
                MakeDatasetDetalle()

                AgregarNuevoDetalle()
            Next i
        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            ds.Dispose()
            MakeStyleDetalle()
            If Not dtDetalle.Rows.Count = 0 Then
                dgDetalle.DataSource = dtDetalle
                Dim Fila As Integer = dtDetalle.Rows.Count - 1
                Dim myDataGridCell As New DataGridCell(Fila, 0)
                dgDetalle.CurrentCell = myDataGridCell
            Else
                dgDetalle.TableStyles.Clear()
                dgDetalle.DataSource = Nothing
            End If
            AgregarNuevoDetalle()
        End Try
    End Sub
    ''' <summary>
    ''' Columns of a detail line. LIN is the 1-based line number and CODMONEDA is the product's
    ''' currency; the amounts and ESTADO are stored as text, as taken from the controls.
    ''' </summary>
    Private Sub MakeTableDetalle()
        'Cargo la tabla dtDetalle. Creando columnas para los datos
        dtDetalle = New DataTable("dtDetalle")
        dtDetalle.Clear()

        Dim c1 As New DataColumn("LIN", GetType(Long))
        Dim c2 As New DataColumn("CODPRODUCTO", GetType(Long))
        Dim c3 As New DataColumn("CODIGOBARRA", GetType(String))
        Dim c4 As New DataColumn("DESCRIPCION", GetType(String))
        Dim c5 As New DataColumn("CODMONEDA", GetType(Long))
        Dim c6 As New DataColumn("COSTOULTIMO", GetType(String))
        Dim c7 As New DataColumn("COSTOPP", GetType(String))
        Dim c8 As New DataColumn("CANTIDAD", GetType(String))
        Dim c9 As New DataColumn("PORCENTAJEIVA", GetType(String))
        Dim c10 As New DataColumn("ESTADO", GetType(String))

        dtDetalle.Columns.Add(c1)
        dtDetalle.Columns.Add(c2)
        dtDetalle.Columns.Add(c3)
        dtDetalle.Columns.Add(c4)
        dtDetalle.Columns.Add(c5)
        dtDetalle.Columns.Add(c6)
        dtDetalle.Columns.Add(c7)
        dtDetalle.Columns.Add(c8)
        dtDetalle.Columns.Add(c9)
        dtDetalle.Columns.Add(c10)
    End Sub
    ''' <summary>
    ''' In state 2 it overwrites row linea with the entry fields and returns to state 0. Otherwise
    ''' it appends: with 3 rows, i is 4, so the new row gets LIN 4 and is filled at index 3.
    ''' </summary>
    Private Sub MakeDatasetDetalle()
        If estadoDetalle = 2 Then
            dtDetalle.Rows(linea).Item("CODPRODUCTO") = TextBox6.Tag
            dtDetalle.Rows(linea).Item("CODIGOBARRA") = TextBox6.Text
            dtDetalle.Rows(linea).Item("DESCRIPCION") = TextBox5.Text
            dtDetalle.Rows(linea).Item("CODMONEDA") = TxtMoneda4.Tag
            dtDetalle.Rows(linea).Item("COSTOULTIMO") = TxtMoneda4.Text
            dtDetalle.Rows(linea).Item("COSTOPP") = TxtMoneda5.Text
            dtDetalle.Rows(linea).Item("CANTIDAD") = TxtMoneda3.Text
            dtDetalle.Rows(linea).Item("PORCENTAJEIVA") = TxtMoneda6.Text

            linea = 0
            estadoDetalle = 0
        Else
            i = dtDetalle.Rows.Count + 1
            newRow1 = dtDetalle.NewRow
            newRow1("LIN") = i
            dtDetalle.Rows.Add(newRow1)
            dtDetalle.Rows(i - 1).Item("CODPRODUCTO") = TextBox6.Tag
            dtDetalle.Rows(i - 1).Item("CODIGOBARRA") = TextBox6.Text
            dtDetalle.Rows(i - 1).Item("DESCRIPCION") = TextBox5.Text
            dtDetalle.Rows(i - 1).Item("CODMONEDA") = TxtMoneda4.Tag
            dtDetalle.Rows(i - 1).Item("COSTOULTIMO") = TxtMoneda4.Text
            dtDetalle.Rows(i - 1).Item("COSTOPP") = TxtMoneda5.Text
            dtDetalle.Rows(i - 1).Item("CANTIDAD") = TxtMoneda3.Text
            dtDetalle.Rows(i - 1).Item("PORCENTAJEIVA") = TxtMoneda6.Text
        End If
    End Sub
    ''' <summary>
    ''' Grid style for dtDetalle showing LIN, barcode, description and quantity. The description
    ''' takes the form width minus 450, so a form 1000 wide gives 550. Sorting is off and the grid
    ''' is read-only, so a grid row index is also an index into dtDetalle.
    ''' </summary>
    Private Sub MakeStyleDetalle()
        'Le doy estilo y descripción de la columna
        Dim tsDevuelta As New DataGridTableStyle
        tsDevuelta.MappingName = "dtDetalle"

        tsDevuelta.AlternatingBackColor = Color.LightGray
        tsDevuelta.AllowSorting = False
        tsDevuelta.ReadOnly = True

        Dim tcNumero As New DataGridTextBoxColumn
        tcNumero.MappingName = "LIN"
        tcNumero.HeaderText = "Nº"
        tcNumero.Width = 40
        tsDevuelta.GridColumnStyles.Add(tcNumero)

        tcNumero = New DataGridTextBoxColumn
        tcNumero.MappingName = "CODIGOBARRA"
        tcNumero.HeaderText = "Material"
        tcNumero.Width = 100
        tsDevuelta.GridColumnStyles.Add(tcNumero)

        tcNumero = New DataGridTextBoxColumn
        tcNumero.MappingName = "DESCRIPCION"
        tcNumero.HeaderText = ""
        tcNumero.Width = Me.Width - 450
        tsDevuelta.GridColumnStyles.Add(tcNumero)

        tcNumero = New DataGridTextBoxColumn
        tcNumero.MappingName = "CANTIDAD"
        tcNumero.HeaderText = "Cantidad"
        tcNumero.Width = 100
        tsDevuelta.GridColumnStyles.Add(tcNumero)

        tsDevuelta.SelectionBackColor = Color.PaleGreen
        dgDetalle.ReadOnly = True
        dgDetalle.TableStyles.Clear()
        dgDetalle.TableStyles.Add(tsDevuelta)
    End Sub
    ''' <summary>
    ''' Adds a line, or updates it in state 2, after checking for a material and a non-zero numeric
    ''' quantity. It then rebuilds the grid style, selects the last row and resets entry for the
    ''' next line.
    ''' </summary>
    Private Sub AgregarDetalle()
        If TextBox6.Text = "" Then
            Mensaje("Ingrese un Producto")
            TextBox6.Focus()
        ElseIf Not IsNumeric(TxtMoneda3.Text) Then
            Mensaje("Ingrese la cantidad")
            TxtMoneda3.Focus()
        ElseIf CDec(TxtMoneda3.Text) = 0 Then
            Mensaje("La cantidad no puede ser 0")
            TxtMoneda3.Focus()
        Else
            MakeDatasetDetalle()
            MakeStyleDetalle()
            If Not dtDetalle.Rows.Count = 0 Then
                dgDetalle.DataSource = dtDetalle
                Dim Fila As Integer = dtDetalle.Rows.Count - 1
                Dim myDataGridCell As New DataGridCell(Fila, 0)
                dgDetalle.CurrentCell = myDataGridCell
            Else
                dgDetalle.TableStyles.Clear()
                dgDetalle.DataSource = Nothing
            End If
            AgregarNuevoDetalle()
        End If
    End Sub
    ''' <summary>
    ''' Brings the idle line images to the front, empties the entry fields and product codes, and
    ''' moves focus to the material in edit state or to Nuevo otherwise. estadoDetalle and linea are
    ''' left unchanged.
    ''' </summary>
    Private Sub AgregarNuevoDetalle()
        Volcar1.BringToFront() : Volcar2.SendToBack()
        Borrar1.BringToFront() : Borrar2.SendToBack()
        TextBox6.Tag = 0
        TextBox6.Text = ""
        TextBox5.Text = ""
        TxtMoneda3.Text = ""
        TxtMoneda4.Tag = 0
        TxtMoneda4.Text = ""
        TxtMoneda5.Text = ""
        TxtMoneda6.Text = ""
        If Me.cmdGrabar.Enabled Then
            TextBox6.Focus()
        Else
            cmdNuevo.Focus()
        End If
    End Sub
    ''' <summary>
    ''' Copies row linea back into the entry fields. The product currency is set before the costs so
    ''' DecimalMonedaProducto formats them.
    ''' </summary>
    Private Sub CargarLineaDetalle()
        TextBox6.Tag = dtDetalle.Rows(linea).Item("CODPRODUCTO")
        TextBox6.Text = dtDetalle.Rows(linea).Item("CODIGOBARRA")
        TextBox5.Text = dtDetalle.Rows(linea).Item("DESCRIPCION")
        TxtMoneda3.TextoSQL(CDec(dtDetalle.Rows(linea).Item("CANTIDAD")))
        TxtMoneda4.Tag = dtDetalle.Rows(linea).Item("CODMONEDA")
        DecimalMonedaProducto()
        TxtMoneda4.TextoSQL(CDec(dtDetalle.Rows(linea).Item("COSTOULTIMO")))
        TxtMoneda5.TextoSQL(CDec(dtDetalle.Rows(linea).Item("COSTOPP")))
        TxtMoneda6.TextoSQL(CDec(dtDetalle.Rows(linea).Item("PORCENTAJEIVA")))
    End Sub
    ''' <summary>
    ''' Removes row "linea" and renumbers LIN from 1. Example: removing the 2nd of 4 rows leaves 1,
    ''' 2, 3. With no line picked in the grid (estadoDetalle 2), only the grid selection is cleared.
    ''' </summary>
    Private Sub EliminarDetalle()
        If Not linea < 0 Then

            If TextBox6.Text = "" Or estadoDetalle <> 2 Then
                Try
                    dgDetalle.UnSelect(dgDetalle.CurrentRowIndex)
                Catch ex As Exception
                Finally
                    TextBox1.Focus()
                End Try
                Exit Sub
            Else
                Dim msg As New frmMensaje
                msg.lblMensaje.Text = "Desea eliminar este detalle?"
                msg.ShowDialog()
                If msg.DialogResult = Windows.Forms.DialogResult.Yes Then
                    Dim ds As New DataSet
                    Dim posecion As Integer = linea
                    linea = 0
                    Try
                        ' For a row in the Added state, Delete removes it from Rows at once, so
                        ' the renumbering loop below runs over the remaining rows only.
                        dtDetalle.Rows(posecion).Delete()
                    Catch ex As Exception
                        Mensaje("Seleccione una Linea!")
                    End Try
                    For posecion = 0 To dtDetalle.Rows.Count - 1
                        dtDetalle.Rows(posecion).Item("Lin") = posecion + 1
                    Next posecion
                    estadoDetalle = 0
                Else
                    dgDetalle.UnSelect(dgDetalle.CurrentRowIndex)
                End If
                msg.Dispose()
            End If
        End If

        ' Whatever the outcome, the grid is pointed at the table again, or emptied when no line is
        ' left, and line entry is reset.
        If Not dtDetalle.Rows.Count = 0 Then
            dgDetalle.DataSource = dtDetalle
            Dim Fila As Integer = dtDetalle.Rows.Count - 1
            Dim myDataGridCell As New DataGridCell(Fila, 0)
            dgDetalle.CurrentCell = myDataGridCell
        Else
            dgDetalle.TableStyles.Clear()
            dgDetalle.DataSource = Nothing
        End If
        AgregarNuevoDetalle()
    End Sub
    ''' <summary>
    ''' Only in edit state: the clicked row becomes linea, is selected and is loaded into the entry
    ''' fields in state 2, so the next add updates it. If any step throws, linea goes back to its
    ''' previous value. Focus returns to the material field in all cases.
    ''' </summary>
    Private Sub dgDetalle_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles dgDetalle.MouseUp
        Dim ultPos As Integer
        If cmdGrabar.Enabled = False Then
            cmdNuevo.Focus()
        Else
            Try
                Dim myGrid As DataGrid
                myGrid = CType(sender, DataGrid)
                Dim myHitTest As DataGrid.HitTestInfo
                myHitTest = myGrid.HitTest(e.X, e.Y)
                ultPos = linea
                linea = myHitTest.Row
                dgDetalle.Select(myHitTest.Row)
                estadoDetalle = 2
                CargarLineaDetalle()

            Catch ex As Exception
                linea = ultPos
            Finally
                TextBox6.Focus()
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Scrolling returns focus to the material field in edit state, or to Nuevo in browse state.
    ''' </summary>
    Private Sub dgDetalle_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgDetalle.Scroll
        If cmdGrabar.Enabled = False Then
            cmdNuevo.Focus()
        Else
            TextBox6.Focus()
        End If
    End Sub
    ''' <summary>
    ''' Volcar1 and Volcar2, like Borrar1 and Borrar2, are image pairs: moving over the first swaps
    ''' in the second, and leaving the second swaps back. Only the second image of each pair handles
    ''' clicks, adding or removing lines.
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
    Private Sub Label16_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label16.Click

    End Sub

End Class
