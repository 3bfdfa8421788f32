Imports System.Xml
Partial Public Class Cliente
    Inherits System.Windows.Forms.Form

#Region "Varibles Módulo"
    ''' <summary>
    ''' Starts True so the first VerificarDatos call loads dtCodigo; it is set back to True wherever
    ''' the list of clients must be read again (after an insert, a delete or a cancel).
    ''' </summary>
    Dim CargarDatos As Boolean = True
    ''' <summary>
    ''' Colour names taken from the two pickers in ColorChanged; _Closing writes them back to
    ''' ElriVo.xml.
    ''' </summary>
    Dim Color1 As String
    Dim Color2 As String
    ''' <summary>
    ''' The rows that navigation walks through. VerificarDatos replaces this table with the one
    ''' returned by sentCliente.DsRecorrerCodigo, and BindingContext(dtCodigo) gives the current
    ''' position.
    ''' </summary>
    Dim dtCodigo As DataTable
    Dim dtDescripcion As DataTable
#End Region

#Region "Configuraciones"

    Private Sub ColorChanged(ByVal sender As Object, _
            ByVal e As System.EventArgs) Handles TopLeftColor.ColorChanged, _
            BottomRightColor.ColorChanged
        ' Refresh repaints the whole form, so OnPaintBackground draws the gradient again with the
        ' new colours.
        Refresh()
        ' Color.Name gives the known colour name, or the ARGB value in hex for a colour that has
        ' no name.
        Color1 = TopLeftColor.Color.Name.ToString
        Color2 = BottomRightColor.Color.Name.ToString
    End Sub

    Protected Overrides Sub OnPaintBackground(ByVal e As _
            System.Windows.Forms.PaintEventArgs)
        Dim lgb As Drawing.Drawing2D.LinearGradientBrush = Nothing
        Try
            ' ForwardDiagonal runs the gradient from the top-left colour in one corner to the
            ' bottom-right colour in the opposite corner across the whole client area.
            lgb = New Drawing.Drawing2D.LinearGradientBrush( _
                    ClientRectangle, _
                    TopLeftColor.Color, BottomRightColor.Color, _
                    Drawing.Drawing2D.LinearGradientMode.ForwardDiagonal)
            e.Graphics.FillRectangle(lgb, ClientRectangle)
        Catch
        Finally
            ' The brush holds a GDI+ resource. Disposing it in Finally releases it even when
            ' creating the brush or filling the rectangle throws.
            If lgb IsNot Nothing Then lgb.Dispose()
        End Try
    End Sub

    Private Sub _Resize(ByVal sender As Object, _
            ByVal e As System.EventArgs) Handles Me.Resize
        ' The gradient is stretched to ClientRectangle, so a resize has to repaint the whole form,
        ' not only the newly exposed strip.
        Refresh()
    End Sub

    ''' <summary>
    ''' Lee de ElriVo.xml las claves del formulario (su Name, y Name & "Color1", "Color2", "Ultimo").
    ''' </summary>
    Private Sub Configuraciones()
        ' The settings file is looked for beside the running assembly, not in the current working
        ' directory.
        Dim configFile As New System.IO.FileInfo(System.IO.Path.GetDirectoryName( _
                    Reflection.Assembly.GetExecutingAssembly().Location) & "\ElriVo.xml")
        Dim xmlDoc As New XmlDocument
        xmlDoc.Load(configFile.FullName)

        Dim thisNode As XmlNode
        ' Only the "add" children of configuration/Usuario are read. A key is matched against the
        ' form's Name plus a suffix: for a form named Cliente the keys are "Cliente",
        ' "ClienteColor1", "ClienteColor2" and "ClienteUltimo".
        For Each thisNode In xmlDoc.Item("configuration").Item("Usuario")
            If thisNode.Name = "add" Then
                Dim clave As String = thisNode.Attributes.GetNamedItem("key").Value
                Dim valor As String = thisNode.Attributes.GetNamedItem("value").Value
                If clave = Name.ToString Then
                    ' Any value other than "1" leaves the form in its normal size.
                    If valor = "1" Then
                        WindowState = FormWindowState.Maximized
                    Else
                        WindowState = FormWindowState.Normal
                    End If
                End If
                If clave = Name.ToString & "Color1" Then TopLeftColor.Color = ColorDesdeNombre(valor)
                If clave = Name.ToString & "Color2" Then BottomRightColor.Color = ColorDesdeNombre(valor)
                ' Val turns the text into a number, and any nonzero number becomes True. For
                ' example, "1" checks the box and "0" clears it.
                If clave = Name.ToString & "Ultimo" Then CheckBox2.Checked = Val(valor)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Vuelve a escribir las mismas cuatro claves; una clave que falta en el archivo no se crea.
    ''' </summary>
    Private Sub _Closing(ByVal sender As Object, _
            ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        Dim configFile As New System.IO.FileInfo(System.IO.Path.GetDirectoryName( _
                    Reflection.Assembly.GetExecutingAssembly().Location) & "\ElriVo.xml")
        Dim xmlDoc As New XmlDocument
        xmlDoc.Load(configFile.FullName)

        Dim thisNode As XmlNode
        For Each thisNode In xmlDoc.Item("configuration").Item("Usuario")
            If thisNode.Name = "add" Then
                Dim clave As String = thisNode.Attributes.GetNamedItem("key").Value
                ' The attribute node is kept, not its text, so setting valor.Value changes the
                ' loaded document in place; the Save below then writes that change to disk.
                Dim valor As XmlNode = thisNode.Attributes.GetNamedItem("value")
                If clave = Name.ToString Then
                    If WindowState = FormWindowState.Maximized Then valor.Value = "1" Else valor.Value = "0"
                End If
                If clave = Name.ToString & "Color1" Then valor.Value = Color1
                If clave = Name.ToString & "Color2" Then valor.Value = Color2
                If clave = Name.ToString & "Ultimo" Then
                    If CheckBox2.Checked Then valor.Value = "1" Else valor.Value = "0"
                End If
            End If
        Next
        ' The whole document is saved back, so keys that belong to other forms are kept unchanged.
        xmlDoc.Save(configFile.FullName)
    End Sub
#End Region

    Private Sub Salir(ByVal sender As Object, ByVal e As _
    System.Windows.Forms.KeyPressEventArgs)
        ' 27 es Escape, que cierra el formulario.
        If Asc(e.KeyChar) = 27 Then
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Estado de consulta: Grabar y Cancelar apagados, navegación y búsqueda encendidas.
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
    End Sub

    ''' <summary>
    ''' Estado de edición: solo Grabar y Cancelar.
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
    End Sub
    '********************************** carga la colección ***************************'
    Private Sub VerificarDatos()
        If CargarDatos Then
            ' The old table is emptied before it is replaced by the new one from DsRecorrerCodigo.
            ' The new DataTable object gets its own entry in BindingContext, so navigation works
            ' on the fresh rows.
            dtCodigo.Rows.Clear()
            dtCodigo = sentCliente.DsRecorrerCodigo(EmpCodigo)
            ' AsignarDataBinds shows the current row of the newly loaded table.
            AsignarDataBinds()
            ' Clearing the flag makes later navigation reuse the loaded table without querying
            ' again.
            CargarDatos = False
        End If
    End Sub

    Private Sub Limpiar()
        ' Un Tag en 0 marca que no hay código elegido.
        TextBox1.Tag = 0 'Codigo
        TextBox1.Text = "" 'Numero
        TextBox2.Text = "" 'Apellido
        TextBox3.Text = "" 'Nombre
        ' The Tags of the lookup text boxes hold the selected item's code, and Grabar sends them
        ' through Val, so 0 goes out when nothing was chosen.
        TextBox19.Tag = 0 'Tipo de Cliente
        TextBox19.Text = ""
        TextBox6.Tag = 0 'Lista de Precios
        TextBox6.Text = ""
        TextBox25.Tag = 0 'Rubro
        TextBox25.Text = ""
        Fecha1.ResetText() 'Fecha de Ingreso
        Fecha2.ResetText() 'Fecha de Nacimiento
        TextBox4.Text = "" 'RUC
        TextBox5.Text = "" 'Cedula
        TextBox17.Text = "" 'Direccion
        TextBox7.Text = "" 'Direccion de Envio
        TextBox22.Tag = 0 'Zona de Reparto
        TextBox22.Text = ""
        TextBox15.Text = "" 'Ciudad
        TextBox12.Text = "" 'Telefono
        TextBox8.Text = "" 'Fax
        TextBox9.Text = "" 'Celular
        TextBox10.Text = "" 'E-mail
        TextBox11.Text = "" 'Pagina Web
        TextBox13.Tag = 0 'Cobrador
        TextBox13.Text = ""
        TextBox14.Tag = 0 'Vendedor
        TextBox14.Text = ""
        TextBox23.Tag = 0 'Chofer
        TextBox23.Text = ""
        TextBox18.Text = "" 'Plazo
        TextBox24.Tag = 0 'Ruta
        TextBox24.Text = ""
        TxtMoneda1.Text = "" 'Limite de Credito
        TxtMoneda2.Text = "" '% Descuento
        TxtMoneda3.Text = "" '% Interes
        TxtConta1.Tag = 0 'Cuenta
        ' The accounting-account control is cleared through its own Reset property rather than
        ' through its text.
        TxtConta1.Reset = True
        TextBox16.Text = "" 'Referencia
        TextBox21.Tag = 0 'Sucursal
        TextBox21.Text = ""
        TextBox20.Text = "" 'Observacion

        ' The labels filled for the current client are emptied so no data from the previous record
        ' is left on screen.
        Label74.Text = ""
        Label24.Text = ""
        Label49.Text = ""
        Label43.Text = ""
        Label14.Text = ""
        Label21.Text = ""
        Label45.Text = ""
        Label47.Text = ""
        Label31.Text = ""
        Label40.Text = ""
        Label75.Text = ""
        Label73.Text = ""
        Label51.Text = ""
        Label53.Text = ""
        Label55.Text = ""
        Label57.Text = ""
        Label59.Text = ""
        Label61.Text = ""
        Label63.Text = ""
        Label65.Text = ""
        Label67.Text = ""
        Label69.Text = ""
        Label71.Text = ""
        ' Selects the last item of the combo. With an empty list Count - 1 is -1, which means no
        ' selection.
        FlatComboBox1.SelectedIndex = FlatComboBox1.Items.Count - 1
        dgcontacto.DataSource = Nothing
        dgdatos.DataSource = Nothing
        ' Opens on the preview panel and hides the rest, including Panel6, which MostrarPanel
        ' never changes.
        Panel0.Visible = True
        Panel1.Visible = False
        Panel2.Visible = False
        Panel3.Visible = False
        Panel4.Visible = False
        Panel5.Visible = False
        Panel6.Visible = False
        ' CheckBox2 ("Último") is left alone, because it holds the user's saved preference, not
        ' client data.
        CheckBox1.Checked = False
        CheckBox3.Checked = False
        CheckBox4.Checked = False
        CheckBox5.Checked = False
    End Sub

    ''' <summary>
    ''' Debe correr una sola vez por formulario, porque cada llamada agrega otro manejador de teclas.
    ''' </summary>
    Private Sub Texto()
        ' The tables are created here, before anything loads or binds to them; VerificarDatos and
        ' CargarZona depend on that.
        dtCodigo = New DataTable("CODIGO")
        dtDescripcion = New DataTable("DESCRIPCION")
        dtZona = New DataTable("ZONA")
        MakeTableContacto()
        MakeTableDatos()
        Me.Label1.Text = "Código"
        Me.Label2.Text = "Apellido"
        Me.Label3.Text = "Nombre"
        Me.Label37.Text = "Tipo de Cliente*"
        Me.Label6.Text = "Lista de Precios*"
        Me.Label48.Text = "Rubro*"
        Me.Label30.Text = "Fecha de Ingreso"
        Me.Label36.Text = "Fecha de Nacimiento"
        Me.Label4.Text = "R.U.C."
        Me.Label5.Text = "Cédula de Identidad"
        Me.Label15.Text = "Activo"
        Me.Label25.Text = "Exento"
        Me.Label72.Text = "Control de Límite"
        Me.Label76.Text = "Mayorista"
        Me.Label7.Text = "Dirección"
        Me.Label8.Text = "Dirección de Envío"
        Me.Label20.Text = "Zona"
        Me.Label41.Text = "Zona de Reparto*"
        Me.Label42.Text = "Ciudad"
        Me.Label22.Text = "Teléfono"
        Me.Label33.Text = "Fax"
        Me.Label35.Text = "Celular"
        Me.Label9.Text = "E-mail"
        Me.Label10.Text = "Página Web"
        Me.Label13.Text = "Cobrador*"
        Me.Label19.Text = "Vendedor*"
        Me.Label44.Text = "Chofer*"
        Me.Label29.Text = "Plazo"
        Me.Label34.Text = "días"
        Me.Label46.Text = "Ruta*"
        Me.Label26.Text = "Límite de Crédito"
        Me.Label27.Text = "% Descuento"
        Me.Label12.Text = "% Interés"
        Me.Label16.Text = "Cuenta Contable*"
        Me.Label28.Text = "Referencia"
        Me.Label39.Text = "Sucursal*"
        Me.Label50.Text = "Tipo de Cliente"
        Me.Label52.Text = "Lista de Precios"
        Me.Label54.Text = "Rubro"
        Me.Label56.Text = "R.U.C."
        Me.Label58.Text = "Teléfono"
        Me.Label60.Text = "Zona"
        Me.Label62.Text = "Vendedor"
        Me.Label64.Text = "Cobrador"
        Me.Label66.Text = "Límite de Crédito"
        Me.Label68.Text = "Mayorista"
        Me.Label70.Text = "Fecha de Ingreso"

        CheckBox2.Text = "Último"

        ' The credit limit uses the program's decimal count for amounts, while the two percentages
        ' always use 2 decimals.
        TxtMoneda1.TxtMonedaDecimales = Principal.CANDECIMALESIMPORTE
        TxtMoneda2.TxtMonedaDecimales = 2
        TxtMoneda3.TxtMonedaDecimales = 2

        Me.Tool1.SetToolTip(cmdNuevo, "Crea un registro nuevo")
        Me.Tool1.SetToolTip(cmdModificar, "Modifica un registro")
        Me.Tool1.SetToolTip(cmdGrabar, "Graba los datos introducidos")
        Me.Tool1.SetToolTip(cmdCancelar, "Cancela la acción actual")
        Me.Tool1.SetToolTip(cmdEliminar, "Elimina un registro")
        Me.Tool1.SetToolTip(cmdPrimero, "Se ubica en el primer registro")
        Me.Tool1.SetToolTip(cmdAnterior, "Se ubica en el registro anterior al actual")
        Me.Tool1.SetToolTip(cmdSiguiente, "Se ubica en el siguiente registro al actual")
        Me.Tool1.SetToolTip(cmdUltimo, "Se ubica en el último registro")
        Me.Tool1.SetToolTip(cmdBuscar, "Busca registros")

        ' Salir is attached with AddHandler, not with Handles, so every call to Texto adds one
        ' more Escape handler.
        AddHandler Me.KeyPress, AddressOf Salir
    End Sub

#Region "Método Load"
    ''' <summary>
    ''' Texto crea las tablas antes de que CargarZona y VerificarDatos las llenen; Configuraciones
    ''' fija "Último" antes de que se pregunte por él.
    ''' </summary>
    Private Sub _Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Cada carga usa un SentClientes nuevo y el Funcion compartido de Principal.
        sentCliente = New SentClientes.Clientes
        sentFuncion = Principal.sentfuncion
        ' Principal.AsignarEventos is called for the form and for each panel, Panel0 through
        ' Panel6.
        Principal.AsignarEventos(Me)
        Principal.AsignarEventos(Panel0)
        Principal.AsignarEventos(Panel1)
        Principal.AsignarEventos(Panel2)
        Principal.AsignarEventos(Panel3)
        Principal.AsignarEventos(Panel4)
        Principal.AsignarEventos(Panel5)
        Principal.AsignarEventos(Panel6)
        ' Limpiar runs first, so the form starts on Panel0 with empty fields before anything is
        ' loaded.
        Me.Limpiar()
        Me.Texto()
        Configuraciones()
        CargarZona()

        HabilitarBotones()
        ' Con "Último" marcado se abre en el último cliente.
        If CheckBox2.Checked Then
            Ultimo()
        Else
            ' Otherwise the client list loads at its first row, because VerificarDatos finds
            ' CargarDatos still True.
            VerificarDatos()
        End If
    End Sub
#End Region

#Region "Eventos de los Botones"

    Private Sub cmdNuevo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNuevo.Click
        Me.Nuevo()
    End Sub

    Private Sub cmdModificar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdModificar.Click
        Me.Modificar()
    End Sub

    Private Sub cmdGrabar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdGrabar.Click
        Me.Grabar()
    End Sub

    Private Sub cmdCancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancelar.Click
        Me.Cancelar()
    End Sub

    Private Sub cmdEliminar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdEliminar.Click
        Me.Eliminar()
    End Sub

    Private Sub cmdPrimero_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPrimero.Click
        Me.Primero()
    End Sub

    Private Sub cmdAnterior_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAnterior.Click
        Me.Anterior()
    End Sub

    Private Sub cmdSiguiente_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSiguiente.Click
        Me.Siguiente()
    End Sub

    Private Sub cmdUltimo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdUltimo.Click
        Me.Ultimo()
    End Sub

    Private Sub cmdBuscar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBuscar.Click
        Me.Buscar()
    End Sub

    ''' <summary>
    ''' Cada botón muestra solo su panel; Panel_VisibleChanged pone en negrita el botón visible.
    ''' </summary>
    Private Sub cmdVistaPrevia_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdVistaPrevia.Click
        MostrarPanel(Panel0)
    End Sub

    Private Sub cmdIdentificacion_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdIdentificacion.Click
        MostrarPanel(Panel1)
    End Sub

    Private Sub cmdUbicacion_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdUbicacion.Click
        MostrarPanel(Panel2)
    End Sub

    Private Sub cmdVentas_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdVentas.Click
        MostrarPanel(Panel3)
    End Sub

    Private Sub cmdObservacion_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdObservacion.Click
        MostrarPanel(Panel4)
    End Sub

    Private Sub cmddatosctacte_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmddatosctacte.Click
        MostrarPanel(Panel5)
    End Sub

    Private Sub MostrarPanel(ByVal panel As Panel)
        ' Exactly one of Panel0 to Panel5 is left visible, and Panel6 is not touched. Passing
        ' Panel6 would hide all six of the others.
        Panel0.Visible = panel Is Panel0
        Panel1.Visible = panel Is Panel1
        Panel2.Visible = panel Is Panel2
        Panel3.Visible = panel Is Panel3
        Panel4.Visible = panel Is Panel4
        Panel5.Visible = panel Is Panel5
    End Sub

#End Region

    ''' <summary>
    ''' Limpiar apaga las casillas; un cliente nuevo empieza activo.
    ''' </summary>
    Private Sub Nuevo()
        Me.DeshabilitarBotones()
        Me.Limpiar()
        ' A new client starts with CheckBox1 checked (the first of the four boxes Limpiar clears).
        CheckBox1.Checked = True
        ' El número se teclea solo en un registro nuevo; Modificar lo vuelve a bloquear.
        Me.TextBox1.ReadOnly = False
        Me.TextBox1.Focus()
    End Sub

    ''' <summary>
    ''' El número queda bloqueado durante la edición, así el cliente conserva su clave.
    ''' </summary>
    Private Sub Modificar()
        Me.TextBox1.ReadOnly = True
        Me.DeshabilitarBotones()
        ' This caption is the edit-mode flag that Grabar and Cancelar compare against. Changing
        ' the text here without changing it there would send a modification down the insert path.
        Me.cmdGrabar.Text = "&Grabar Mod."
        Me.TextBox2.Focus()
    End Sub

End Class
