' Runs a Windows form for entering, editing, deleting and browsing work orders, each made of
' header fields plus a detail table, and paints its background as a diagonal gradient from two
' colour pickers. Loading builds the tables and labels, clears the fields, applies the window
' state and colours from an XML file beside the assembly, then opens in new-record mode; closing
' writes those settings back. Buttons switch between a browse mode and an edit mode, and the save
' button's caption decides whether saving inserts or modifies. The CargarDatos flag makes the list
' of order codes reload only after a save, delete or cancel.
Imports Funcion.Principal
Imports Funcion.Fecha
Imports Servicios.sentOrdenTrabajo
Imports Servicios.sentTecnico
Imports Servicios.frmMensaje
Imports Servicios.sentProducto
Imports System.IO
Imports System.Xml

Partial Public Class OrdenTrabajo
    Inherits System.Windows.Forms.Form

    'Permite redibujar el fondo del formulario pintando el back del picker de colores.
    Private Sub ColorChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles BottomRightColor.ColorChanged, TopLeftColor.ColorChanged
        ' Color1 and Color2 keep the picker colour names. _Closing writes them back to the XML
        ' file, and Configuraciones rebuilds the colours from them with ColorDesdeNombre.
        Me.Refresh()
        ' Refresh runs before Color1 and Color2 are set, which is harmless because
        ' OnPaintBackground reads the picker colours directly rather than these fields.
        Color1 = TopLeftColor.Color.Name.ToString
        Color2 = BottomRightColor.Color.Name.ToString
    End Sub
    ''' <summary>
    ''' Fills the whole client area with a ForwardDiagonal gradient from TopLeftColor to
    ''' BottomRightColor. Any exception from building or using the brush is swallowed, so the
    ''' background is left unpainted. Finally disposes the brush only if it was created.
    ''' </summary>
    Protected Overrides Sub OnPaintBackground(ByVal e As System.Windows.Forms.PaintEventArgs)
        Dim Linear As System.Drawing.Drawing2D.LinearGradientBrush
        Dim forward As System.Drawing.Drawing2D.LinearGradientMode = System.Drawing.Drawing2D.LinearGradientMode.ForwardDiagonal
        Try
            Linear = New System.Drawing.Drawing2D.LinearGradientBrush(Me.ClientRectangle, TopLeftColor.Color, BottomRightColor.Color, forward)
            e.Graphics.FillRectangle(Linear, Me.ClientRectangle)
        Catch
            'El color o color2 es KnowColor.AutomaticColor
        Finally
            If Not Linear Is Nothing Then
                Linear.Dispose()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds the detail grid style on every resize, presumably so the columns follow the new
    ''' width, and discards any exception.
    ''' </summary>
    Private Sub _Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        Try
            MakeStyleDetalle()
        Catch ex As System.Exception	'Este error lo produce el datagrid al pedirle ancho de columnas antes de ser mapeados.
        End Try
        ' The gradient spans the whole ClientRectangle, so it changes with the size; a full
        ' Refresh repaints the old area too, instead of leaving the previous gradient beside the
        ' newly exposed strip.
        Me.Refresh()
    End Sub
    ''' <summary>
    ''' Reads ElriVo.xml from the assembly folder, using the "add" nodes under
    ''' configuration/Usuario keyed by the form name. A value of "1" means maximized and anything
    ''' else means normal. The keys Name+"Color1" and Name+"Color2" give the background colours.
    ''' Keys that are absent leave the current values. A missing file or section throws, and every
    ''' "add" node must carry both key and value attributes.
    ''' </summary>
    Private Sub Configuraciones()
        Dim ensamblado As System.Reflection.Assembly = System.Reflection.Assembly.GetExecutingAssembly
        Dim s As String = ensamblado.Location
        Dim ss As String
        ss = s
        ' The XML file is looked up in the folder of the executing assembly, not in the current
        ' working directory.
        s = IO.Path.GetDirectoryName(s)
        Dim fil As New FileInfo(s & "\ElriVo.xml")
        Dim doc As New XmlDocument

        doc.Load(fil.FullName)
        For Each Nodo As XmlNode In doc("configuration")("Usuario")
            If Nodo.Name = "add" Then
                ' Keys are compared exactly and case-sensitively with the form name; with Name
                ' "OrdenTrabajo" the matching keys are "OrdenTrabajo", "OrdenTrabajoColor1" and
                ' "OrdenTrabajoColor2", and other "add" nodes are skipped.
                If Nodo.Attributes.GetNamedItem("key").Value = Me.Name.ToString Then
                    If Nodo.Attributes.GetNamedItem("value").Value = "1" Then
                        Me.WindowState = FormWindowState.Maximized
                    Else : Me.WindowState = FormWindowState.Normal
                    End If
                End If
                If Nodo.Attributes.GetNamedItem("key").Value = Me.Name.ToString + "Color1" Then
                    TopLeftColor.Color = ColorDesdeNombre(Nodo.Attributes.GetNamedItem("value").Value.ToString)
                End If
                If Nodo.Attributes.GetNamedItem("key").Value = Me.Name.ToString + "Color2" Then
                    BottomRightColor.Color = ColorDesdeNombre(Nodo.Attributes.GetNamedItem("value").Value.ToString)
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Mirrors Configuraciones but writes instead of reads: it changes only "add" nodes that
    ''' already exist for this form, never adds missing keys, and saves the whole document back. A
    ''' missing file or section throws here just as it does on load.
    ''' </summary>
    Private Sub _Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        Dim ensamblado As System.Reflection.Assembly = System.Reflection.Assembly.GetExecutingAssembly
        Dim s As String = ensamblado.Location
        Dim ss As String = s
        s = IO.Path.GetDirectoryName(s)
        Dim fil As New FileInfo(s & "\ElriVo.xml")
        Dim doc As New XmlDocument

        doc.Load(fil.FullName)
        For Each Nodo As XmlNode In doc("configuration")("Usuario")
            If Nodo.Name = "add" Then
                If Nodo.Attributes.GetNamedItem("key").Value = Me.Name.ToString Then
                    ' Only Maximized is stored as "1"; a minimized window is stored as "0" and so
                    ' reopens as Normal.
                    If Me.WindowState = FormWindowState.Maximized Then
                        Nodo.Attributes.GetNamedItem("value").Value = "1"
                    Else : Nodo.Attributes.GetNamedItem("value").Value = "0"
                    End If
                End If
                If Nodo.Attributes.GetNamedItem("key").Value = Me.Name.ToString + "Color1" Then
                    Nodo.Attributes.GetNamedItem("value").Value = Color1
                End If
                If Nodo.Attributes.GetNamedItem("key").Value = Me.Name.ToString + "Color2" Then
                    Nodo.Attributes.GetNamedItem("value").Value = Color2
                End If
            End If
        Next
        ' Save rewrites the entire file, so entries for other forms are kept as loaded.
        doc.Save(fil.FullName)
    End Sub

    ''' <summary>
    ''' Attached to KeyPress in Texto; character code 27 is Escape, which closes the form and so
    ''' triggers _Closing.
    ''' </summary>
    Private Sub Salir(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim Key As Short = Asc(e.KeyChar)
        If Key = 27 Then Me.Close()
    End Sub

    ''' <summary>
    ''' Browse mode: record actions and navigation are enabled, while Grabar, Cancelar and the
    ''' warranty button are disabled. The Volcar and Borrar buttons are hidden, so the detail table
    ''' cannot be edited while browsing.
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
        cmdGarantia.Enabled = False
        Volcar1.Visible = False
        Volcar2.Visible = False
        Borrar1.Visible = False
        Borrar2.Visible = False
    End Sub
    ''' <summary>
    ''' Edit mode, the exact inverse of HabilitarBotones: navigation and record actions are blocked
    ''' until Grabar or Cancelar returns to browse mode.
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
        cmdGarantia.Enabled = True
        Volcar1.Visible = True
        Volcar2.Visible = True
        Borrar1.Visible = True
        Borrar2.Visible = True
    End Sub
    ' Permite recargar la tabla dtCodigo con los datos obtenidos del DS
    Private Sub VerificarDatos()
        ' Reloads only when a save, delete or cancel has set CargarDatos; it then clears it, so
        ' repeated navigation reuses the loaded table.
        If CargarDatos = True Then
            dtCodigo.Rows.Clear()
            ' The table reference is replaced by the one DsRecorrerCodigo returns for the company,
            ' and AsignarDataBinds rebinds the controls to it.
            dtCodigo = sentOrdenTrabajo.DsRecorrerCodigo(EmpCodigo)
            AsignarDataBinds()
            CargarDatos = False
        End If
    End Sub
    ''' <summary>
    ''' Resets every header field and detail state. Text boxes that hold lookups keep the code in
    ''' Tag and the visible text in Text, so both are cleared. Tag values of 0 are what Grabar
    ''' treats as "not chosen".
    ''' </summary>
    Private Sub Limpiar()
        ' Grabar clears this flag around its reload after an insert; Limpiar always leaves it set.
        actualizaDetalle = True
        Me.Tag = 0
        codCliente = 0
        codProducto = 0
        TextBox1.Tag = 0
        TextBox1.Text = ""
        TextBox2.Tag = 0
        TextBox2.Text = ""
        ' The voucher type is not left empty: after clearing, it is preset to Tag 6 and text "OT",
        ' and Grabar passes Val(TextBox2.Tag) as the type.
        TextBox2.Tag = 6
        TextBox2.Text = "OT"
        TextBox4.Tag = 0
        TextBox4.Text = ""
        TextBox5.Text = ""
        TextBox6.Text = ""
        TextBox7.Tag = 0
        TextBox7.Text = ""
        TextBox3.Text = ""
        TextBox8.Text = ""
        TextBox9.Text = ""
        TextBox11.Tag = 0
        TextBox11.Text = ""
        TextBox12.Tag = 0
        TextBox12.Text = ""
        TextBox13.Tag = 0
        TextBox13.Text = ""
        TextBox20.Text = ""
        TextBox19.Text = ""
        TextBox18.Text = ""
        TextBox17.Text = ""
        TextBox16.Text = ""
        TextBox15.Text = ""
        TextBox14.Text = ""
        TextBox21.Text = ""
        Label2.Text = ""
        Label11.Text = ""
        Label13.Text = ""
        Label15.Text = ""
        TextBoxNum16.Text = ""
        Label18.Text = ""
        ' Reset to a count of 0 rather than left blank, since the text includes its caption.
        Label25.Text = "Cant. de Servicio para la Fecha Prometida: 0"
        Label26.Text = ""
        Label28.Text = ""
        Label31.Text = ""
        Label33.Text = ""
        CheckBox1.Checked = False
        rbnAvisado.Checked = False
        rbnNoAvisado.Checked = True
        Fecha1.ResetText()
        Fecha2.ResetText()
        Fecha3.ResetText()
        Fecha4.ResetText()
        DateTimePicker1.Value = Date.Now.Date
        DateTimePicker2.Value = Date.Now.Date
        ' The detail rows are cleared, the grid is unbound and its styles removed, so the next
        ' order starts with an empty grid.
        dtDetalle.Rows.Clear()
        dgDetalle.DataSource = Nothing
        dgDetalle.TableStyles.Clear()
        linea = 0
        estadoDetalle = 0
        Try
            ' Any exception from UnSelect, for example when no row is current after the grid has
            ' been unbound, is ignored.
            dgDetalle.UnSelect(dgDetalle.CurrentRowIndex)
        Catch ex As Exception
        End Try
    End Sub
    
    ''' <summary>
    ''' Creates dtCodigo and dtDescripcion and builds the detail table before any field is cleared
    ''' or bound, then sets captions, fonts and tooltips. The asterisks in the captions mark fields
    ''' shown as required.
    ''' </summary>
    Private Sub Texto()
        dtCodigo = New System.Data.DataTable("CODIGO")
        dtDescripcion = New System.Data.DataTable("DESCRIPCION")

        MakeTableDetalle()

        Label1.Text = "Sucursal*"
        Label3.Text = "Tipo de Comprobante*"
        Label4.Text = "Número"
        Label5.Text = "Fecha de Movimiento"
        Label7.Text = "Fecha de Proceso"
        Label8.Text = "Técnico*"
        Label12.Text = "Observación"
        Label14.Text = "Descripción"
        Label17.Text = "Cliente*"
        Label27.Text = "Producto*"
        Label6.Text = "Marca"
        Label9.Text = "Modelo"
        Label10.Text = "NS*"
        CheckBox1.Text = "Garantía"
        Label21.Text = "Fecha de Recepción"
        Label22.Text = "Hora de Recepción"
        Label23.Text = "Fecha Prometida"
        Label24.Text = "Hora Prometida"
        Label29.Text = "Técnico Asignado"
        Label30.Text = "Teléfono"
        Label32.Text = "Contacto"
        Label34.Text = "Nro. Recepción"

        Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 12, System.Drawing.FontStyle.Bold)
        TextBoxNum16.Font = New System.Drawing.Font("Microsoft Sans Serif", 12, System.Drawing.FontStyle.Bold)
        TextBoxNum16.ForeColor = Color.IndianRed
        Label11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8, System.Drawing.FontStyle.Bold)
        Label11.ForeColor = Color.IndianRed

        cmdGrabar.Text = "&Grabar"

        Tool1.SetToolTip(cmdNuevo, "Crea un registro nuevo")
        Tool1.SetToolTip(cmdModificar, "Modifica un registro")
        Tool1.SetToolTip(cmdGrabar, "Graba los datos introducidos")
        Tool1.SetToolTip(cmdEliminar, "Elimina un registro")
        Tool1.SetToolTip(cmdCancelar, "Cancela la acción actual")
        Tool1.SetToolTip(cmdPrimero, "Se ubica en el primer registro")
        Tool1.SetToolTip(cmdAnterior, "Se ubica en el registro anterior al actual")
        Tool1.SetToolTip(cmdSiguiente, "Se ubica en el siguiente registro al actual")
        Tool1.SetToolTip(cmdUltimo, "Se ubica en el último registro")
        Tool1.SetToolTip(cmdBuscar, "Busca registros")
        Tool1.SetToolTip(cmdReporte, "Imprime la orden de trabajo")
        Tool1.SetToolTip(cmdRotulos, "Imprime los rótulos para los artículos")
        Tool1.SetToolTip(cmdGarantia, "F2-Cargar garantía de productos")
        Tool1.SetToolTip(cmdGarantia, "F2-Cargar garantía de productos")
        Tool1.SetToolTip(cmdSolucion, "F3-Cargar solución de la orden de trabajo")
        Tool1.SetToolTip(cmdManoObra, "F4-Cargar mano de obra de la orden de trabajo")
        ' Each call to Texto attaches Salir once more, so calling it twice would run Salir twice
        ' for each key.
        AddHandler Me.KeyPress, AddressOf Salir
    End Sub
   
    ''' <summary>
    ''' The order matters: Texto creates the tables that Limpiar clears, Configuraciones runs after
    ''' the fields are reset, and HabilitarBotones is followed by Nuevo, which switches straight to
    ''' edit mode. The form therefore opens ready for a new order.
    ''' </summary>
    Private Sub _Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        AsignarEventos(Me)
        Texto()
        Limpiar()
        Configuraciones()
        HabilitarBotones()
        Nuevo()
    End Sub

    Private Sub OrdenTrabajo_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' KeyData includes modifier keys, so Shift+F2 matches no case. The handlers receive
        ' Nothing as EventArgs and are called whatever the buttons' Enabled state is.
        Select Case e.KeyData
            Case Keys.F2 : cmdGarantia_Click(sender, Nothing)
            Case Keys.F3 : cmdSolucion_Click(sender, Nothing)
            Case Keys.F4 : cmdManoObra_Click(sender, Nothing)
        End Select
    End Sub

    Private Sub cmdNuevo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdNuevo.Click
        Nuevo()
    End Sub

    Private Sub cmdModificar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdModificar.Click
        Modificar()
    End Sub

    Private Sub cmdGrabar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdGrabar.Click
        Grabar()
    End Sub

    Private Sub cmdCancelar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCancelar.Click
        Cancelar()
    End Sub

    Private Sub cmdEliminar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdEliminar.Click
        Eliminar()
    End Sub

    Private Sub cmdPrimero_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdPrimero.Click
        Primero()
    End Sub

    Private Sub cmdAnterior_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdAnterior.Click
        Anterior()
    End Sub

    Private Sub cmdSiguiente_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdSiguiente.Click
        Siguiente()
    End Sub

    Private Sub cmdUltimo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdUltimo.Click
        Ultimo()
    End Sub

    Private Sub cmdBuscar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdBuscar.Click
        Buscar()
    End Sub

    Private Sub Volcar2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Volcar2.Click
        AgregarDetalle()
    End Sub

    Private Sub Borrar2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Borrar2.Click
        EliminarDetalle()
    End Sub

    ''' <summary>
    ''' Puts the form in insert mode: it unlocks branch and type, switches to edit mode, then clears
    ''' the fields. Clearing comes after the mode switch so the defaults set next are kept. The
    ''' branch defaults to the session's SucCodigo, with the code in Tag, NUMSUCURSAL as text and
    ''' DESSUCURSAL in Label13.
    ''' </summary>
    Private Sub Nuevo()
        TextBox1.ReadOnly = False
        TextBox2.ReadOnly = False
        DeshabilitarBotones()
        Limpiar()
        TextBox1.Tag = SucCodigo
        TextBox1.Text = funcion.Descripcion_Tabla("NUMSUCURSAL", "SUCURSAL", "CODSUCURSAL", SucCodigo, EmpCodigo)
        Label13.Text = funcion.Descripcion_Tabla("DESSUCURSAL", "SUCURSAL", "CODSUCURSAL", SucCodigo, EmpCodigo)
        ' Movement, process and reception dates default to today, and the reception time to the
        ' current time. The promised date stays empty, so Grabar requires it.
        Fecha1.Text = Now.ToShortDateString
        Fecha2.Text = Now.ToShortDateString
        Fecha3.Text = Now.ToShortDateString
        DateTimePicker1.Text = Now.ToLongTimeString
        TextBox1.Focus()
    End Sub

    Private Sub Modificar()
        ' With SQL Server CONVERT style 103 the closing date comes back as dd/mm/yyyy text, and
        ' ISNULL turns a null into an empty string. Any non-empty result means the order is closed
        ' and cannot be modified.
        If funcion.Descripcion_Tabla("ISNULL(CONVERT(VARCHAR(10), FECHACIERRE, 103), '')", "OTCABECERA", "CODOT", Val(Me.Tag), EmpCodigo) <> "" Then
            Mensaje("Este registro no puede ser modificado por que está cerrado")
            Exit Sub
        End If
        Dim frmMensaje As New frmMensaje
        frmMensaje.lblMensaje.Text = "Desea modificar el Comprobante"
        frmMensaje.ShowDialog()
        If frmMensaje.DialogResult = Windows.Forms.DialogResult.Yes Then
            DeshabilitarBotones()
            ' This caption is the only marker Grabar and Cancelar use to tell modify from insert.
            cmdGrabar.Text = "&Grabar Mod."
            ' If the order already has detail rows, branch and voucher type are locked; if it has
            ' none, the grid is unbound instead.
            If dtDetalle.Rows.Count > 0 Then
                TextBox1.ReadOnly = True
                TextBox2.ReadOnly = True
            Else : dgDetalle.TableStyles.Clear()
                dgDetalle.DataSource = Nothing
            End If
        End If
        frmMensaje.Dispose()
        Fecha1.Focus()
    End Sub
    
    ''' <summary>
    ''' Checks the required fields in a fixed order, stopping at the first failure with a message
    ''' and focus on that control. It then inserts or modifies according to the save button's
    ''' caption. On success it returns to browse mode and marks the code list for reload; on failure
    ''' it stays in edit mode with the entered data.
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
        ' An empty order number is taken to mean that no number range exists for this voucher
        ' type.
        If TextBoxNum16.Text = "" Then
            Mensaje("Este comprobante no tiene un rango asignado")
            TextBox2.Focus()
            Exit Sub
        End If
        If Fecha1.FechaCadena = "" Then
            Mensaje("Ingrese una fecha de Movimiento")
            Fecha1.Focus()
            Exit Sub
        End If
        If Fecha2.FechaCadena = "" Then
            Mensaje("Ingrese una fecha de Proceso")
            Fecha2.Focus()
            Exit Sub
        End If
        If TextBox7.Text = "" Then
            Mensaje("Ingrese un encargado de la recepción")
            TextBox7.Focus()
            Exit Sub
        End If
        If Fecha3.FechaCadena = "" Then
            Mensaje("Ingrese una fecha de Recepción")
            Fecha3.Focus()
            Exit Sub
        End If
        ' The time text with its colons removed is parsed as an integer: "00:00:00" gives 0 and is
        ' rejected, while "14:30:00" gives 143000. Text containing anything besides digits and
        ' colons, such as an AM/PM suffix, makes Integer.Parse throw.
        If Integer.Parse(DateTimePicker1.Text.Replace(":", "")) = 0 Then
            Mensaje("Ingrese la hora de Recepción")
            DateTimePicker1.Focus()
            Exit Sub
        End If
        If TextBox4.Text = "" Then
            Mensaje("Ingrese un Cliente")
            TextBox4.Focus()
            Exit Sub
        End If
        If TextBox11.Tag = 0 Then
            Mensaje("Ingrese un Producto")
            TextBox11.Focus()
            Exit Sub
        End If
        If Fecha4.FechaCadena = "" Then
            Mensaje("Ingrese una fecha de Prometido")
            Fecha4.Focus()
            Exit Sub
        End If
        ' Date and time texts are joined and parsed with Date.Parse, and equality is accepted. A
        ' promised time of 08:00 on the same day as a 09:00 reception is rejected; 09:00 passes.
        If Date.Parse(Fecha4.FechaCadena + " " + DateTimePicker2.Text) < Date.Parse(Fecha3.FechaCadena + " " + DateTimePicker1.Text) Then
            Mensaje("La fecha de Prometido debe ser mayor o igual a la fecha de Recepción")
            Fecha4.Focus()
            Exit Sub
        End If
        If Integer.Parse(DateTimePicker2.Text.Replace(":", "")) = 0 Then
            Mensaje("Ingrese la hora de Prometido")
            DateTimePicker2.Focus()
            Exit Sub
        End If
        If TextBox12.Tag = 0 Then
            Mensaje("Ingrese el Técnico Asignado")
            TextBox12.Focus()
            Exit Sub
        End If
        ' With no detail rows the order is not saved; AgregarNuevoDetalle is called so the user
        ' can enter a line first.
        If dtDetalle.Rows.Count = 0 Then
            Mensaje("Ingrese el detalle de Orden de Trabajo")
            AgregarNuevoDetalle()
            Exit Sub
        End If
        Dim Avisado As Short
        ' The avisado flag is stored as 1 when rbnAvisado is checked and 0 otherwise; Limpiar
        ' selects rbnNoAvisado, so the default is 0.
        If rbnAvisado.Checked = True Then
            Avisado = 1
        Else : Avisado = 0
        End If
        ' The insert path sends no order number or code, while the modify path sends Me.Tag and
        ' the number shown in TextBoxNum16.
        If cmdGrabar.Text = "&Grabar" Then
            If sentOrdenTrabajo.Insertar(Fecha1.FechaCadena, Fecha2.FechaCadena, Val(TextBox7.Tag), _
                                        Val(TextBox4.Tag), TextBox3.Text, TextBox8.Text, TextBox9.Tag, Val(CheckBox1.Checked), _
                                        TextBox5.Text, dtDetalle, IpMaquina, Val(TextBox1.Tag), Val(TextBox2.Tag), UsuCodigo, EmpCodigo, _
                                        Fecha3.FechaCadena, DateTimePicker1.Text, Fecha4.FechaCadena, DateTimePicker2.Text, Val(TextBox11.Tag), Val(TextBox12.Tag), Avisado, Val(TextBox13.Tag)) = True Then
                Mensaje("Registro guardado correctamente")
            Else : Mensaje("El registro no se ha guardado")
                ' On failure the form stays in edit mode with its data, so the user can correct it
                ' and save again.
                Exit Sub
            End If
        Else
            If sentOrdenTrabajo.Modificar(Val(Me.Tag), TextBoxNum16.Text, Val(TextBox2.Tag), _
                Fecha1.FechaCadena, Fecha2.FechaCadena, Val(TextBox7.Tag), _
                Val(TextBox4.Tag), TextBox3.Text, TextBox8.Text, TextBox9.Tag, _
                Val(CheckBox1.Checked), TextBox5.Text, dtDetalle, Val(TextBox1.Tag), UsuCodigo, EmpCodigo, _
                                        Fecha3.FechaCadena, DateTimePicker1.Text, Fecha4.FechaCadena, DateTimePicker2.Text, _
                                        Val(TextBox11.Tag), Val(TextBox12.Tag), Avisado, Val(TextBox13.Tag)) = True Then
                Mensaje("Registro Modificado")
            Else : Mensaje("Registro No se Modifico")
                Exit Sub
            End If
        End If
        HabilitarBotones()
        cmdNuevo.Focus()
        CargarDatos = True
        ' After a save both boxes are unlocked, whereas Cancelar locks them.
        TextBox1.ReadOnly = False
        TextBox2.ReadOnly = False
        ' After a modification the record stays on screen and only the caption is reset. After an
        ' insert the fields are cleared, the code list reloaded, and the last row of the reloaded
        ' table is shown.
        If cmdGrabar.Text = "&Grabar Mod." Then
            cmdGrabar.Text = "&Grabar"
        Else : Limpiar()
            actualizaDetalle = False
            VerificarDatos()
            actualizaDetalle = True
            ' Position Count - 1 is the last row of dtCodigo; AsignarDataBinds then loads that row
            ' into the fields.
            Me.BindingContext(dtCodigo).Position = Me.BindingContext(dtCodigo).Count - 1
            AsignarDataBinds()
        End If
    End Sub
    ''' <summary>
    ''' Returns to browse mode and locks branch and type. When cancelling a modification it keeps
    ''' the loaded record and only resets the detail line state. When cancelling a new order it
    ''' clears everything and reloads, which works because CargarDatos has just been set.
    ''' </summary>
    Private Sub Cancelar()
        HabilitarBotones()
        cmdNuevo.Focus()
        CargarDatos = True
        TextBox1.ReadOnly = True
        TextBox2.ReadOnly = True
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
    Private Sub Eliminar()
        ' Me.Tag holds the code of the loaded order, and 0 means none is loaded, so there is
        ' nothing to delete.
        If Val(Me.Tag) = 0 Then Exit Sub
        ' Both authorization and closing block deletion. Each date is read as dd/mm/yyyy text with
        ' null mapped to "", and a non-empty result stops the delete.
        If funcion.Descripcion_Tabla("ISNULL(CONVERT(VARCHAR(10), FECHAAUTORI, 103), '')", "OTCABECERA", "CODOT", Val(Me.Tag), EmpCodigo) <> "" Then
            Mensaje("Este registro no puede ser eliminado por que está autorizado")
            Exit Sub
        End If
        If funcion.Descripcion_Tabla("ISNULL(CONVERT(VARCHAR(10), FECHACIERRE, 103), '')", "OTCABECERA", "CODOT", Val(Me.Tag), EmpCodigo) <> "" Then
            Mensaje("Este registro no puede ser eliminado por que está cerrado")
            Exit Sub
        End If
        Dim frmMensaje As New frmMensaje
        frmMensaje.lblMensaje.Text = "¿Está seguro de eliminar este registro?"
        frmMensaje.ShowDialog()
        If frmMensaje.DialogResult = Windows.Forms.DialogResult.Yes Then
            If sentOrdenTrabajo.Eliminar(Val(Me.Tag), TextBoxNum16.Text, Val(TextBox2.Tag), _
              Fecha1.FechaCadena, Fecha2.FechaCadena, Val(TextBox7.Tag), Val(TextBox4.Tag), dtDetalle, Val(TextBox1.Tag), UsuCodigo, EmpCodigo) Then
                Limpiar()
                ' CargarDatos must be set before VerificarDatos; otherwise the deleted order would
                ' stay in the code list.
                CargarDatos = True
                VerificarDatos()
                Mensaje("Registro Eliminado")
            Else : Mensaje("Registro no eliminado")
            End If
        End If
        frmMensaje.Dispose()
        cmdNuevo.Focus()
    End Sub
    ''' <summary>
    ''' Reloads the codes if a reload is pending, moves to row 0, and AsignarDataBinds shows that
    ''' row.
    ''' </summary>
    Private Sub Primero()
        VerificarDatos()
        Me.BindingContext(dtCodigo).Position = 0
        AsignarDataBinds()
    End Sub
    Private Sub Anterior()
        VerificarDatos()
        ' The CurrencyManager keeps Position within range, so at the first row this stays at 0
        ' rather than going to -1.
        Me.BindingContext(dtCodigo).Position = Me.BindingContext(dtCodigo).Position - 1
        AsignarDataBinds()
    End Sub
End Class
