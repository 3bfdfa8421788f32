' Windows Forms screen that keeps machine records, keyed by IP and branch, and for the shown
' machine a grid of voucher number ranges by voucher type, each with a printer. Header rows load
' into dtCodigo, and the form's BindingContext moves through them. Each move rebinds the edit
' boxes through AsignarDataBinds, which loads dtDescripcion and then the detail grid through
' CargarGrilla. The CargarDatos flag decides when VerificarDatos reloads dtCodigo, and the caption
' of cmdGrabar decides whether Grabar inserts or modifies. Window state and the two gradient
' colours are read from ElriVo.xml on load and written back on closing.
Imports System.ComponentModel
Public Class RangodeComprobantes
    ''' <summary>
    ''' Data access for the header records: it loads the navigation list and the per-row
    ''' description, and inserts, modifies and deletes headers.
    ''' </summary>
    Dim SentRangoComprobante As New SentRangoComprobante.RangoComprobante
    ''' <summary>
    ''' Data access for the range rows shown in dGCotizacion. Every call shown here passes the
    ''' company, IP and branch key, plus the voucher type key where one row is addressed.
    ''' </summary>
    Dim SentRangoComprobanteDetalle As New SentRangoComprobanteDetalle.SentRangoComprobanteDetalle
    ''' <summary>
    ''' True when dtCodigo must be reloaded on the next VerificarDatos. Grabar, Cancelar and
    ''' Eliminar set it back to True so that navigation sees their changes.
    ''' </summary>
    Dim CargarDatos As Boolean = True
    ''' <summary>
    ''' Names of the gradient colours. They are set only in ColorChanged and written to ElriVo.xml
    ''' by _Closing.
    ''' </summary>
    Dim color1, color2 As String
    ''' <summary>
    ''' dtCodigo holds the rows that navigation moves through, and dtDescripcion holds the name,
    ''' description and branch data of the current one. Both are created in texto and must exist
    ''' before VerificarDatos or AsignarDataBinds call Rows.Clear on them.
    ''' </summary>
    Dim dtCodigo, dtDescripcion As DataTable
    Dim condicion_guardar As Boolean
    ''' <summary>
    ''' Detail rows for the grid; CargarGrilla replaces this table on each load.
    ''' </summary>
    Dim dt As New DataTable("Resultado")

    Public Sub New()
        MyBase.New()

        'El Diseñador de Windows Forms requiere esta llamada.
        InitializeComponent()

        'Introducir cualquier inicialización después de la llamada a InitializeComponent()

    End Sub

#Region "CONFIGURACIONES"
    ''' <summary>
    ''' Repaints so that OnPaintBackground uses the new colour, and keeps both names for _Closing to
    ''' save.
    ''' </summary>
    Private Sub ColorChanged(ByVal sender As Object, ByVal e As EventArgs) Handles BottomRightColor.ColorChanged, TopLeftColor.ColorChanged
        Me.Refresh()
        color1 = TopLeftColor.Color.Name.ToString
        color2 = BottomRightColor.Color.Name.ToString
    End Sub

    ''' <summary>
    ''' Fills the client area with a diagonal gradient from TopLeftColor to BottomRightColor. Errors
    ''' are swallowed, such as the ArgumentException that LinearGradientBrush raises for an empty
    ''' rectangle like a minimised form's client area. The brush is disposed in every case.
    ''' </summary>
    Protected Overrides Sub OnPaintBackground(ByVal e As System.Windows.Forms.PaintEventArgs)
        Dim BackBrush As System.Drawing.Brush = Nothing
        Try
            BackBrush = New System.Drawing.Drawing2D.LinearGradientBrush(Me.ClientRectangle, Me.TopLeftColor.Color, Me.BottomRightColor.Color, System.Drawing.Drawing2D.LinearGradientMode.ForwardDiagonal)
            e.Graphics.FillRectangle(BackBrush, Me.ClientRectangle)
        Catch
        Finally
            If Not BackBrush Is Nothing Then BackBrush.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' DGStyle recomputes the printer column, whose width depends on the form width. Its errors are
    ''' ignored so a resize never fails, and Refresh then repaints the gradient over the new size.
    ''' </summary>
    Private Sub _Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        Try
            DGStyle()
        Catch ex As Exception
        End Try
        Me.Refresh()
    End Sub

    ''' <summary>
    ''' Reads ElriVo.xml from the folder of the executing assembly. Only "add" entries under
    ''' configuration/Usuario whose key is this form's Name, or Name plus "Color1"/"Color2", are
    ''' used. A value of "1" means maximised.
    ''' </summary>
    Private Sub Configuraciones()
        Dim asm As System.Reflection.Assembly = System.Reflection.Assembly.GetExecutingAssembly
        Dim str As String = asm.Location
        Dim temp As String = str
        temp = System.IO.Path.GetDirectoryName(str)
        Dim fichero As New System.IO.FileInfo(temp & "\ElriVo.xml")
        Dim doc As New System.Xml.XmlDocument()
        ' No external resources are resolved while the file loads. A missing file raises here, and
        ' a missing configuration or Usuario element raises in the loop; nothing in this method
        ' catches either.
        doc.XmlResolver = Nothing
        doc.Load(fichero.FullName)
        Dim nodo As System.Xml.XmlNode
        ' Each add node is tested against all three keys, and a node matching none is left alone.
        ' A node without a key or value attribute gets Nothing from GetNamedItem, so reading
        ' .Value throws.
        For Each nodo In doc("configuration")("Usuario")
            If nodo.Name = "add" Then
                If nodo.Attributes.GetNamedItem("key").Value = Me.Name.ToString Then
                    If nodo.Attributes.GetNamedItem("value").Value = "1" Then
                        Me.WindowState = FormWindowState.Maximized
                    Else : Me.WindowState = FormWindowState.Normal
                    End If
                End If
                If nodo.Attributes.GetNamedItem("key").Value = Me.Name.ToString & "Color1" Then
                    Me.TopLeftColor.Color = ColorDesdeNombre(nodo.Attributes.GetNamedItem("value").Value.ToString)
                End If
                If nodo.Attributes.GetNamedItem("key").Value = Me.Name.ToString & "Color2" Then
                    Me.BottomRightColor.Color = ColorDesdeNombre(nodo.Attributes.GetNamedItem("value").Value.ToString)
                End If
            End If
        Next

    End Sub

    ''' <summary>
    ''' Mirror of Configuraciones: it rewrites the values of the same three keys and saves the whole
    ''' file. Only existing add nodes change, so a key absent from the file is never created.
    ''' Example: a maximised window writes "1" into the node whose key equals the form Name, and a
    ''' normal one writes "0".
    ''' </summary>
    Private Sub _Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Dim asm As System.Reflection.Assembly = System.Reflection.Assembly.GetExecutingAssembly
        Dim str As String = asm.Location
        Dim temp As String = str
        temp = System.IO.Path.GetDirectoryName(str)
        Dim fichero As New System.IO.FileInfo(temp & "\ElriVo.xml")
        Dim doc As New System.Xml.XmlDocument()
        doc.XmlResolver = Nothing
        doc.Load(fichero.FullName)
        Dim nodo As System.Xml.XmlNode
        For Each nodo In doc("configuration")("Usuario")
            If nodo.Name = "add" Then
                If nodo.Attributes.GetNamedItem("key").Value = Me.Name.ToString Then
                    If Me.WindowState = FormWindowState.Maximized Then
                        nodo.Attributes.GetNamedItem("value").Value = "1"
                    Else : nodo.Attributes.GetNamedItem("value").Value = "0"
                    End If
                End If
                If nodo.Attributes.GetNamedItem("key").Value = Me.Name.ToString & "Color1" Then
                    nodo.Attributes.GetNamedItem("value").Value = color1
                End If
                If nodo.Attributes.GetNamedItem("key").Value = Me.Name.ToString & "Color2" Then
                    nodo.Attributes.GetNamedItem("value").Value = color2
                End If
            End If

        Next
        ' The file is saved on every close, and a failing load or save is not caught here.
        doc.Save(fichero.FullName)
    End Sub

    ''' <summary>
    ''' Attached to the form's KeyPress in texto. Escape arrives as character 27, which equals
    ''' Keys.Escape, so it closes the form.
    ''' </summary>
    Private Sub Salir(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim tecla As Short = Asc(e.KeyChar)
        If tecla = Keys.Escape Then
            Me.Close()
        End If
    End Sub
#End Region

    ''' <summary>
    ''' Browse mode: new, modify, delete, search and navigation are on, while save and cancel are
    ''' off. DeshabilitarBotones is the exact inverse and is used while a record is being edited.
    ''' </summary>
    Public Sub HabilitarBotones()

        cmdNuevo.Enabled = True
        cmdModificar.Enabled = True
        cmdGrabar.Enabled = False
        cmdCancelar.Enabled = False
        cmdEliminar.Enabled = True
        cmdbuscar.Enabled = True
        cmdPrimero.Enabled = True
        cmdAnterior.Enabled = True
        cmdSiguiente.Enabled = True
        cmdUltimo.Enabled = True

    End Sub

    Public Sub DeshabilitarBotones()

        cmdNuevo.Enabled = False
        cmdModificar.Enabled = False
        cmdGrabar.Enabled = True
        cmdCancelar.Enabled = True
        cmdEliminar.Enabled = False
        cmdbuscar.Enabled = False
        cmdPrimero.Enabled = False
        cmdAnterior.Enabled = False
        cmdSiguiente.Enabled = False
        cmdUltimo.Enabled = False

    End Sub

    ''' <summary>
    ''' Reloads only when CargarDatos is set, so plain navigation reuses the loaded list. The old
    ''' rows are cleared before the new table replaces dtCodigo, and the binding step then shows the
    ''' current row of the new table.
    ''' </summary>
    Public Sub VerificarDatos()

        If CargarDatos Then
            dtCodigo.Rows.Clear()
            dtCodigo = SentRangoComprobante.DsRecorrerCodigo(EmpCodigo)
            AsignarDataBinds()
            CargarDatos = False
        End If

    End Sub

    ''' <summary>
    ''' Clears the header and range entry boxes, hides TextBox8 and unbinds the grid. TextBox4.Tag
    ''' is not touched, so the branch key survives until Nuevo or a rebind sets it.
    ''' </summary>
    Public Sub Limpiar()

        TextBox1.Text = ""
        TextBox2.Text = ""
        TextBox3.Text = ""
        TextBox4.Text = ""
        TextBox9.Text = ""
        Label5.Text = ""

        TextBox5.Text = ""
        TextBox6.Text = ""
        TextBox7.Text = ""
        ComboBox1.Text = ""
        TextBox8.Text = ""
        TextBox8.Visible = False
        Label13.Text = ""

        dGCotizacion.DataSource = Nothing

    End Sub

    ''' <summary>
    ''' Besides captions and tooltips, this creates the empty dtCodigo and dtDescripcion tables and
    ''' hooks Escape. Only _Load calls it, once, before VerificarDatos needs those tables.
    ''' </summary>
    Public Sub texto()

        dtCodigo = New DataTable("CODIGO")
        dtDescripcion = New DataTable("DESCRIPCION")

        Label1.Text = "Ip/Nro.Máquina"
        Label2.Text = "Nombre"
        Label3.Text = "Descripción"
        Label4.Text = "Sucursal*"
        Label6.Text = "Tipo Comprobante*"
        Label7.Text = "Desde Nro."
        Label10.Text = "Hasta Nro."
        Label12.Text = "Nombre de Impresora"
        Label14.Text = "Ultimo Nro."

        cmdNuevo.Text = "&Nuevo"
        cmdModificar.Text = "&Modificar"
        cmdGrabar.Text = "&Grabar"
        cmdCancelar.Text = "&Cancelar"
        cmdEliminar.Text = "&Eliminar"
        cmdbuscar.Text = "&Buscar"
        cmdPrimero.Text = "&Primero"
        cmdAnterior.Text = "&Anterior"
        cmdSiguiente.Text = "&Siguiente"
        cmdUltimo.Text = "&Ultimo"

        Tool.SetToolTip(cmdNuevo, "Crea un registro nuevo")
        Tool.SetToolTip(cmdModificar, "Modifica un registro")
        Tool.SetToolTip(cmdGrabar, "Graba los datos introducidos")
        Tool.SetToolTip(cmdCancelar, "Cancela la acción actual")
        Tool.SetToolTip(cmdEliminar, "Elimina un registro")
        Tool.SetToolTip(cmdPrimero, "Se ubica en el primer registro")
        Tool.SetToolTip(cmdAnterior, "Se ubica en el registro anterior al actual")
        Tool.SetToolTip(cmdSiguiente, "Se ubica en el siguiente registro al actual")
        Tool.SetToolTip(cmdUltimo, "Se ubica en el último registro")
        Tool.SetToolTip(cmdbuscar, "Busca registros")
        dGCotizacion.CaptionText = "Rango de Comprobantes"

        AddHandler Me.KeyPress, AddressOf Salir

    End Sub

    ''' <summary>
    ''' Order matters here: texto creates the tables that VerificarDatos clears, and Configuraciones
    ''' applies the window state and colours before the first data is bound.
    ''' </summary>
    Private Sub _Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        AsignarEventos(Me)
        Limpiar()
        texto()
        Configuraciones()
        HabilitarBotones()
        VerificarDatos()
        Cargar_Impresora()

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

    Private Sub cmdbuscar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdbuscar.Click

        Buscar()

    End Sub

    ''' <summary>
    ''' Fills ComboBox1 with the names of the installed printers. A name can also be typed, since
    ''' the range is saved from ComboBox1.Text.
    ''' </summary>
    Private Sub Cargar_Impresora()
        Dim posdefault As String
        Dim s As String

        Dim pd As New System.Drawing.Printing.PrintDocument()
        posdefault = pd.PrinterSettings.PrinterName


        For Each s In System.Drawing.Printing.PrinterSettings.InstalledPrinters
            ComboBox1.Items.Add(s)
        Next
    End Sub

    ''' <summary>
    ''' Enters edit mode for a new header, prefilled with the branch in SucCodigo. TextBox4.Tag gets
    ''' the branch key, TextBox4.Text its number and Label5 its description; both are looked up by
    ''' key and company. Any failure shows one generic message.
    ''' </summary>
    Public Sub Nuevo()

        Try

            DeshabilitarBotones()
            Limpiar()
            TextBox4.Tag = SucCodigo
            TextBox4.Text = funcion.Descripcion_Tabla("NUMSUCURSAL", "SUCURSAL", "CODSUCURSAL", SucCodigo, EmpCodigo)
            Label5.Text = funcion.Descripcion_Tabla("DESSUCURSAL", "SUCURSAL", "CODSUCURSAL", SucCodigo, EmpCodigo)

            TextBox4.Focus()

        Catch ex As Exception

            Mensaje("Ha ocurrido un error grave!!")

        Finally

        End Try

    End Sub

    ''' <summary>
    ''' Edit mode for the shown header. TextBox1 (IP) and TextBox4 (branch) are locked because they
    ''' identify the record that is sent to Modificar. Changing the caption to "&amp;Grabar Mod." is
    ''' what makes Grabar and Cancelar treat this as a modification.
    ''' </summary>
    Public Sub Modificar()

        Try

            TextBox1.ReadOnly = True
            TextBox4.ReadOnly = True
            DeshabilitarBotones()
            cmdGrabar.Text = "&Grabar Mod."
            TextBox2.Focus()

        Catch

        Finally

        End Try

    End Sub

    ''' <summary>
    ''' Requires IP, name and branch, and focuses the first one that is empty. The caption of
    ''' cmdGrabar picks insert or modify. Either way the form returns to browse mode with
    ''' CargarDatos set. After an insert the list is reloaded and its last row shown. After a
    ''' modification the boxes keep the typed text, and the reload waits for the next navigation.
    ''' </summary>
    Public Sub Grabar()

        If TextBox1.Text.Trim() = "" Then
            Mensaje("Debe cargar un codigo....")
            TextBox1.Focus()
        Else
            If TextBox2.Text.Trim() = "" Then
                Mensaje("Debe Ingresar el Nombre....")
                TextBox2.Focus()
            Else
                If TextBox4.Text.Trim = "" Then
                    Mensaje("Debe cargar un codigo de Sucursal....")
                    TextBox4.Focus()
                Else
                    If cmdGrabar.Text = "&Grabar" Then
                        If SentRangoComprobante.Insertar(TextBox1.Text, TextBox2.Text, TextBox3.Text, _
                            UsuCodigo, EmpCodigo, TextBox4.Tag) Then
                            Mensaje("Registro guardado correctamente")
                        Else
                            ' A failed insert clears the boxes here, and then the common path
                            ' below clears and reloads again.
                            Mensaje("El registro no se ha guardado")
                            Limpiar()
                        End If
                    End If
                    ' The Enabled test holds in edit mode, because DeshabilitarBotones turned the
                    ' button on.
                    If cmdGrabar.Text = "&Grabar Mod." And cmdGrabar.Enabled = True Then
                        If SentRangoComprobante.Modificar(TextBox1.Text, TextBox2.Text, TextBox3.Text, _
                            UsuCodigo, EmpCodigo, TextBox4.Tag) Then
                            Mensaje("Registro Modificado")
                        Else
                            Mensaje("Registro No se Modifico")
                        End If
                    End If

                    TextBox1.ReadOnly = False
                    TextBox4.ReadOnly = False
                    HabilitarBotones()
                    cmdNuevo.Focus()
                    CargarDatos = True

                    If cmdGrabar.Text = "&Grabar Mod." Then
                        cmdGrabar.Text = "&Grabar"
                    Else
                        Limpiar()
                        VerificarDatos()
                        ' Moves to the last row of the reloaded list; with 5 rows that is position
                        ' 4.
                        Me.BindingContext.Item(dtCodigo).Position = Me.BindingContext.Item(dtCodigo).Count - 1
                        AsignarDataBinds()
                    End If
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Leaves edit mode without saving. After a cancelled modification the boxes keep the edited
    ''' text until the next navigation reloads the list. After a cancelled new record the boxes are
    ''' cleared and the list is reloaded and rebound.
    ''' </summary>
    Public Sub Cancelar()

        TextBox1.ReadOnly = False
        TextBox4.ReadOnly = False
        HabilitarBotones()
        cmdNuevo.Focus()
        CargarDatos = True

        If cmdGrabar.Text = "&Grabar Mod." Then
            cmdGrabar.Text = "&Grabar"
        Else
            Limpiar()
            VerificarDatos()
        End If

    End Sub

    ''' <summary>
    ''' Refuses while the grid shows any range row, so the ranges must be deleted first. It then
    ''' needs a non-empty IP and a Yes in frmMensaje, and deletes by IP and company. On success the
    ''' list is reloaded and rebound, and the grid is reloaded for whatever the boxes now hold.
    ''' </summary>
    Public Sub Eliminar()

        If dGCotizacion.VisibleRowCount > 0 Then
            Mensaje("Elimine primero el Detalle de Comprobantes...")
            Exit Sub
        End If

        If TextBox1.Text.Trim.Length <> 0 Then

            Dim _frmMensaje As New frmMensaje
            _frmMensaje.lblMensaje.Text = "Esta seguro de eliminar la Maquina " & TextBox2.Text.Trim & "?"
            _frmMensaje.ShowDialog()

            If _frmMensaje.DialogResult = Windows.Forms.DialogResult.Yes Then

                If SentRangoComprobante.Eliminar(TextBox1.Text, EmpCodigo) Then
                    Limpiar()
                    CargarDatos = True
                    VerificarDatos()
                    Mensaje("Registro Eliminado...")

                    CargarGrilla()
                Else
                    Mensaje("Registro no fue Eliminado")

                End If

            End If

            _frmMensaje.Dispose()

        End If

        cmdNuevo.Focus()

    End Sub

    ''' <summary>
    ''' Each navigation method first makes sure the list is loaded, then moves the CurrencyManager
    ''' of dtCodigo and rebinds. The manager clamps Position to the range 0 to Count - 1, so
    ''' Anterior on the first row and Siguiente on the last row stay where they are.
    ''' </summary>
    Public Sub Primero()

        VerificarDatos()
        Me.BindingContext.Item(dtCodigo).Position = 0
        AsignarDataBinds()

    End Sub

    Public Sub Anterior()

        VerificarDatos()
        Me.BindingContext.Item(dtCodigo).Position -= 1
        AsignarDataBinds()

    End Sub

    Public Sub Siguiente()

        VerificarDatos()
        Me.BindingContext.Item(dtCodigo).Position += 1
        AsignarDataBinds()

    End Sub


    Public Sub Ultimo()

        VerificarDatos()
        Me.BindingContext.Item(dtCodigo).Position = Me.BindingContext.Item(dtCodigo).Count - 1
        AsignarDataBinds()

    End Sub

    ''' <summary>
    ''' Opens the shared search over PC joined to SUCURSAL, and a Campo_clave_tablas of 0 afterwards
    ''' counts as no choice. Otherwise the IP and branch key are written into the boxes first,
    ''' because AsignarDataBindsBuscar reads TextBox1.Text and TextBox4.Tag rather than the
    ''' navigation list.
    ''' </summary>
    Public Sub Buscar()

        Buscar_Tabla("PC P INNER JOIN SUCURSAL S ON P.CODSUCURSAL = S.CODSUCURSAL", "P.DESCRIPCION", "S.CODSUCURSAL", _
            "RTRIM(P.IP)", "Rango Comprobantes", "P.CODEMPRESA =", "", "", "", "", "", "", "", "", "", "", "")

        If Campo_clave_tablas <> 0 Then
            TextBox1.Text = Campo_numero_tablas
            TextBox4.Tag = Campo_clave_tablas

            AsignarDataBindsBuscar(Campo_clave_tablas, Campo_numero_tablas)
        End If

    End Sub

    ''' <summary>
    ''' Shows the current row of dtCodigo. Existing bindings are cleared first, because adding a
    ''' second binding to the same property raises an exception. The IP and branch key come from
    ''' dtCodigo; the name, description, branch number and branch description come from
    ''' dtDescripcion.
    ''' </summary>
    Private Sub AsignarDataBinds()

        TextBox1.DataBindings.Clear()
        TextBox2.DataBindings.Clear()
        TextBox3.DataBindings.Clear()
        TextBox4.DataBindings.Clear()
        Label5.DataBindings.Clear()

        TextBox1.DataBindings.Add(New Binding("Text", dtCodigo, "IP"))

        TextBox4.DataBindings.Add(New Binding("Tag", dtCodigo, "CODSUCURSAL"))
        dtDescripcion.Rows.Clear()

        ' TextBox4.Tag must already hold the bound branch key, so this call has to follow the
        ' binding above.
        dtDescripcion = SentRangoComprobante.DsRecorrerDescripcion(TextBox4.Tag, TextBox1.Text, EmpCodigo)

        TextBox2.DataBindings.Add(New Binding("Text", dtDescripcion, "NOMBRE"))
        TextBox3.DataBindings.Add(New Binding("Text", dtDescripcion, "DESCRIPCION"))
        TextBox4.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMSUCURSAL"))
        Label5.DataBindings.Add(New Binding("Text", dtDescripcion, "DESSUCURSAL"))

        '' Detalle de Comprobantes ''

        TextBox1.DataBindings.Clear()
        ' Removing the bindings leaves the values already pushed into the boxes, but later edits
        ' no longer flow back into the tables.
        TextBox2.DataBindings.Clear()
        TextBox3.DataBindings.Clear()
        TextBox4.DataBindings.Clear()

        ' Loads the ranges for the IP and branch key just shown, then clears the range entry
        ' boxes.
        CargarGrilla()
        LimpiarDetPc()

    End Sub

    ''' <summary>
    ''' Does what AsignarDataBinds does, for a row picked in Buscar, without moving the navigation
    ''' position. The IP and branch key come from the boxes that Buscar filled, and the range entry
    ''' boxes are left as they were.
    ''' </summary>
    Private Sub AsignarDataBindsBuscar(ByVal sucursal As Long, ByVal ip As String)

        TextBox1.DataBindings.Clear()
        TextBox2.DataBindings.Clear()
        TextBox3.DataBindings.Clear()
        TextBox4.DataBindings.Clear()
        Label5.DataBindings.Clear()

        dtDescripcion.Rows.Clear()

        dtDescripcion = SentRangoComprobante.DsRecorrerDescripcion(TextBox4.Tag, TextBox1.Text, EmpCodigo)

        TextBox2.DataBindings.Add(New Binding("Text", dtDescripcion, "NOMBRE"))
        TextBox3.DataBindings.Add(New Binding("Text", dtDescripcion, "DESCRIPCION"))
        TextBox4.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMSUCURSAL"))
        Label5.DataBindings.Add(New Binding("Text", dtDescripcion, "DESSUCURSAL"))

        '' Detalle de Comprobantes ''

        TextBox1.DataBindings.Clear()
        TextBox2.DataBindings.Clear()
        TextBox3.DataBindings.Clear()
        TextBox4.DataBindings.Clear()

        CargarGrilla()

    End Sub

    ''' <summary>
    ''' Keys not found in StringCadena become 0 and are swallowed. Enter moves focus only if
    ''' StringCadena contains it, since a filtered key can no longer equal Keys.Enter. The other
    ''' header boxes follow the same pattern.
    ''' </summary>
    Private Sub TextBox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox1.KeyPress

        Dim tecla As Short = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(tecla)) = 0 Then tecla = 0
        If tecla = Keys.Enter Then TextBox2.Focus()
        If tecla = 0 Then e.Handled = True
    End Sub

    Private Sub TextBox2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox2.KeyPress

        Dim tecla As Short = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(tecla)) = 0 Then tecla = 0
        If tecla = Keys.Enter Then TextBox3.Focus()
        If tecla = 0 Then e.Handled = True
    End Sub

    Private Sub TextBox3_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox3.KeyPress

        Dim tecla As Short = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(tecla)) = 0 Then tecla = 0
        If tecla = Keys.Enter Then
            If cmdGrabar.Enabled = True Then
                cmdGrabar.Focus()
            Else : cmdNuevo.Focus()
            End If
        End If
        If tecla = 0 Then e.Handled = True
    End Sub

    ''' <summary>
    ''' Code 42 opens the branch search. A chosen branch fills its key, number and description, and
    ''' the key press is marked handled either way, so the asterisk is not typed.
    ''' </summary>
    Private Sub TextBox4_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox4.KeyPress

        Dim tecla As Short = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(tecla)) = 0 Then tecla = 0
        If tecla = Keys.Enter Then TextBox1.Focus()
        If tecla = 42 Then
            Buscar_Tabla("SUCURSAL", "DESSUCURSAL", "CODSUCURSAL", "NUMSUCURSAL", "Sucursal", "", "", "", "", "", "", "", "", "", "", "", "")
            If Campo_clave_tablas <> 0 Then
                TextBox4.Tag = Campo_clave_tablas
                TextBox4.Text = Campo_numero_tablas
                Label5.Text = Campo_descripcion_tablas
            End If
            e.Handled = True
        End If
        If tecla = 0 Then e.Handled = True
    End Sub


    ''' <summary>
    ''' The same search for the voucher type fills TextBox5.Tag with the type key and Label13 with
    ''' its description.
    ''' </summary>
    Private Sub TextBox5_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox5.KeyPress

        Dim tecla As Short = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(tecla)) = 0 Then tecla = 0
        If tecla = Keys.Enter Then TextBox6.Focus()
        If tecla = 42 Then
            Buscar_Tabla("TIPOCOMPROBANTE", "DESCOMPROBANTE", "CODCOMPROBANTE", "NUMTIPOCOMPRO", "Sucursal", "", "", "", "", "", "", "", "", "", "", "", "")
            If Campo_clave_tablas <> 0 Then
                TextBox5.Tag = Campo_clave_tablas
                TextBox5.Text = Campo_numero_tablas
                Label13.Text = Campo_descripcion_tablas
            End If
            e.Handled = True
        End If
        If tecla = 0 Then e.Handled = True
    End Sub

    ''' <summary>
    ''' The range boxes accept only digits, Backspace, Enter and the asterisk. Example: typing "a"
    ''' makes InStr return 0, so tecla becomes 0 and the key is discarded.
    ''' </summary>
    Private Sub TextBox6_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox6.KeyPress

        Dim tecla As Short = Asc(e.KeyChar)
        Dim cadena As Object = "0123456789" + Chr(Keys.Back) + Chr(Keys.Enter) + "*"
        If InStr(cadena, Chr(tecla)) = 0 Then tecla = 0
        If tecla = Keys.Enter Then TextBox7.Focus()
        If tecla = 0 Then e.Handled = True
    End Sub

    Private Sub TextBox7_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox7.KeyPress

        Dim tecla As Short = Asc(e.KeyChar)
        Dim cadena As Object = "0123456789" + Chr(Keys.Back) + Chr(Keys.Enter) + "*"
        If InStr(cadena, Chr(tecla)) = 0 Then tecla = 0
        If tecla = Keys.Enter Then TextBox9.Focus()
        If tecla = 0 Then e.Handled = True
    End Sub

    ''' <summary>
    ''' No filter here: tecla is 0 only for a NUL character.
    ''' </summary>
    Private Sub TextBox8_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox8.KeyPress

        Dim tecla As Short = Asc(e.KeyChar)
        If tecla = Keys.Enter Then cmdGrabarCoti.Focus()
        If tecla = 0 Then e.Handled = True
    End Sub

    Private Sub TextBox9_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox9.KeyPress
        Dim tecla As Short = Asc(e.KeyChar)
        Dim cadena As Object = "0123456789" + Chr(Keys.Back) + Chr(Keys.Enter) + "*"
        If InStr(cadena, Chr(tecla)) = 0 Then tecla = 0
        If tecla = Keys.Enter Then ComboBox1.Focus()
        If tecla = 0 Then e.Handled = True
    End Sub

    ''' <summary>
    ''' Enter in the printer box saves the range under the same checks as cmdGrabarCoti. When the
    ''' checks fail, validacion_numerorecibo supplies the message, clears the last-number box and
    ''' focuses it.
    ''' </summary>
    Private Sub ComboBox1_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles ComboBox1.KeyPress
        Dim tecla As Short = Asc(e.KeyChar)
        If tecla = Keys.Enter Then
            If Me.validacion_numero_recibo Then
                GrabarDetPc()
                Me.TextBox5.Focus()
            Else : Mensaje(validacion_numerorecibo(TextBox6, TextBox7, TextBox9))
            End If
        End If
        If tecla = 0 Then e.Handled = True
    End Sub

    ''' <summary>
    ''' The Up and Down arrows cycle the header boxes in the order TextBox4, TextBox1, TextBox2,
    ''' TextBox3, then on to cmdNuevo; Up from TextBox4 wraps to TextBox3.
    ''' </summary>
    Private Sub TextBox1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox1.KeyDown

        Select Case e.KeyCode

            Case Keys.Up : TextBox4.Focus()
            Case Keys.Down : TextBox2.Focus()

        End Select

    End Sub

    Private Sub TextBox2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox2.KeyDown

        Select Case e.KeyCode

            Case Keys.Up : TextBox1.Focus()
            Case Keys.Down : TextBox3.Focus()

        End Select


    End Sub

    Private Sub TextBox3_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox3.KeyDown

        Select Case e.KeyCode

            Case Keys.Up : TextBox2.Focus()
            Case Keys.Down : cmdNuevo.Focus()

        End Select

    End Sub

    Private Sub TextBox4_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox4.KeyDown

        Select Case e.KeyCode

            Case Keys.Up : TextBox3.Focus()
            Case Keys.Down : TextBox1.Focus()

        End Select

    End Sub

    ''' <summary>
    ''' The range boxes step through TextBox5, TextBox6, TextBox7, TextBox9 and ComboBox1; Up from
    ''' TextBox5 goes to TextBox8, which Limpiar hides.
    ''' </summary>
    Private Sub TextBox5_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox5.KeyDown

        Select Case e.KeyCode

            Case Keys.Up : TextBox8.Focus()
            Case Keys.Down : TextBox6.Focus()

        End Select

    End Sub

    Private Sub TextBox6_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox6.KeyDown

        Select Case e.KeyCode

            Case Keys.Up : TextBox5.Focus()
            Case Keys.Down : TextBox7.Focus()

        End Select

    End Sub

    Private Sub TextBox7_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox7.KeyDown

        Select Case e.KeyCode

            Case Keys.Up : TextBox6.Focus()
            Case Keys.Down : TextBox9.Focus()

        End Select

    End Sub

    Private Sub TextBox8_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox8.KeyDown

        Select Case e.KeyCode

            Case Keys.Up : TextBox7.Focus()
            Case Keys.Down : cmdGrabarCoti.Focus()

        End Select

    End Sub

    Private Sub TextBox9_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox9.KeyDown
        Select Case e.KeyCode
            Case Keys.Up : TextBox7.Focus()
            Case Keys.Down : Me.ComboBox1.Focus()
        End Select
    End Sub

    ''' <summary>
    ''' Checks the typed IP through the shared helper. The last argument is an extra condition built
    ''' from the company and the branch key; for example, company 3 and key 7 give "3 AND
    ''' CODSUCURSAL = 7 ". The returned text is passed to Mensaje.
    ''' </summary>
    Private Sub TextBox1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.Validated

        Mensaje(funcion.crear_validated_codigo(cmdGrabar, TextBox1, TextBox2, "IP", "PC", "IP", EmpCodigo & " AND CODSUCURSAL = " & TextBox4.Tag & " "))

    End Sub

    Private Sub TextBox4_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox4.Validated

        Mensaje(funcion.validacion_codigo_tabla_dependiente(cmdGrabar, TextBox4, Label5, "CODSUCURSAL", "SUCURSAL", "DESSUCURSAL", "NUMSUCURSAL", EmpCodigo))

    End Sub

    ''' <summary>
    ''' Passes a temporary enabled Button instead of cmdGrabar, so whatever the shared helper does
    ''' to its button leaves the form's save button alone. The button is disposed afterwards.
    ''' </summary>
    Private Sub TextBox5_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox5.Validated
        Dim boton As New Button
        boton.Enabled = True
        Mensaje(funcion.validacion_codigo_tabla_dependiente(boton, TextBox5, Label13, "CODCOMPROBANTE", "TIPOCOMPROBANTE", "DESCOMPROBANTE", "NUMTIPOCOMPRO", EmpCodigo))
        boton.Dispose()
    End Sub

#Region " GRILLA DEL DETALLE"

    ''' <summary>
    ''' Always reloads dt for the current IP and branch key, but touches the grid only when it is
    ''' visible and an IP is shown. With rows, the style is reapplied and the last row becomes
    ''' current; for example, 3 rows select cell (2, 0). With no rows, the styles and data source
    ''' are removed.
    ''' </summary>
    Private Sub CargarGrilla()

        dt = SentRangoComprobanteDetalle.CargarDetPc(EmpCodigo, TextBox1.Text, TextBox4.Tag)
        If dGCotizacion.Visible = True And TextBox1.Text <> "" Then
            If dt.Rows.Count <> 0 Then
                DGStyle()
                ' CargarDetPc refills the same table; Mono's DataGrid shows its new rows only when
                ' bound again.
                dGCotizacion.DataSource = Nothing
                dGCotizacion.DataSource = dt
                Dim count As Integer = dt.Rows.Count - 1
                Dim cel As New DataGridCell(count, 0)
                dGCotizacion.CurrentCell = cel
            Else
                dGCotizacion.TableStyles.Clear()
                dGCotizacion.DataSource = Nothing
            End If
        End If

        cmdNuevo.Focus()

    End Sub

    ''' <summary>
    ''' Only ever turns the grid on; a grid that is already visible is left as it is.
    ''' </summary>
    Public Sub Grilla()
        If dGCotizacion.Visible = True Then
        Else : dGCotizacion.Visible = True
        End If
    End Sub

    ''' <summary>
    ''' The style applies to a bound table whose TableName is "Resultado". Column order matters,
    ''' because dGCotizacion_MouseUp reads cells 0 to 5 by position. Codcomprobante has width 0, so
    ''' it is hidden but still column 5, holding the voucher type key. Impresora takes the width
    ''' left over; for example, a 900-pixel form gives 340.
    ''' </summary>
    Private Sub DGStyle()

        Dim ts As New DataGridTableStyle
        ts.MappingName = "Resultado"
        ts.AlternatingBackColor = Color.LightGray

        Dim dgCol As DataGridTextBoxColumn
        dgCol = New DataGridTextBoxColumn
        dgCol.MappingName = "Numtipocompro"
        dgCol.HeaderText = "Comprobante"
        dgCol.Width = 120
        ts.GridColumnStyles.Add(dgCol)

        dgCol = New DataGridTextBoxColumn
        dgCol.MappingName = "Rango1"
        dgCol.HeaderText = "Desde Nro."
        dgCol.Width = 100
        ts.GridColumnStyles.Add(dgCol)

        dgCol = New DataGridTextBoxColumn
        dgCol.MappingName = "Rango2"
        dgCol.HeaderText = "Hasta Nro."
        dgCol.Width = 100
        ts.GridColumnStyles.Add(dgCol)

        dgCol = New DataGridTextBoxColumn
        dgCol.MappingName = "Ultimo"
        dgCol.HeaderText = "Ultimo Nro."
        dgCol.Width = 100
        ts.GridColumnStyles.Add(dgCol)

        dgCol = New DataGridTextBoxColumn
        dgCol.MappingName = "Impresora"
        dgCol.HeaderText = "Impresora"
        dgCol.Width = Me.Width - 560
        ts.GridColumnStyles.Add(dgCol)

        dgCol = New DataGridTextBoxColumn
        dgCol.MappingName = "Codcomprobante"
        dgCol.HeaderText = ""
        dgCol.Width = 0
        ts.GridColumnStyles.Add(dgCol)

        ts.SelectionBackColor = Color.PaleGreen

        dGCotizacion.TableStyles.Clear()
        dGCotizacion.TableStyles.Add(ts)

        dGCotizacion.ReadOnly = True

    End Sub

    ''' <summary>
    ''' Copies the clicked row into the range boxes and looks up the type description from the
    ''' hidden key. A click outside any row gives row -1, so the cell read throws and the empty
    ''' Catch ignores it.
    ''' </summary>
    Private Sub dGCotizacion_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles dGCotizacion.MouseUp
        Try
            Dim myGrid As DataGrid = CType(sender, DataGrid)
            Dim myDataBoxHitInfo As DataGrid.HitTestInfo
            myDataBoxHitInfo = myGrid.HitTest(e.X, e.Y)
            TextBox5.Text = dGCotizacion.Item(myDataBoxHitInfo.Row, 0)
            TextBox6.Text = dGCotizacion.Item(myDataBoxHitInfo.Row, 1)
            TextBox7.Text = dGCotizacion.Item(myDataBoxHitInfo.Row, 2)
            TextBox9.Text = dGCotizacion.Item(myDataBoxHitInfo.Row, 3)
            Me.ComboBox1.Text = dGCotizacion.Item(myDataBoxHitInfo.Row, 4)
            TextBox5.Tag = dGCotizacion.Item(myDataBoxHitInfo.Row, 5)
            Label13.Text = funcion.Descripcion_Tabla("DESCOMPROBANTE", "TIPOCOMPROBANTE", "CODCOMPROBANTE", TextBox5.Tag, EmpCodigo)
            dGCotizacion.Select(myDataBoxHitInfo.Row)
            cmdSiguiente.Enabled = True
            TextBox5.Focus()
        Catch
        Finally
        End Try
    End Sub


    ''' <summary>
    ''' Requires a type and numeric from/to values; the last number and the printer are not checked
    ''' here. If a range already exists for this machine, branch and voucher type, it is updated;
    ''' otherwise a new one is inserted. On success the grid reloads and the boxes are cleared for
    ''' the next entry.
    ''' </summary>
    Public Sub GrabarDetPc()

        If TextBox5.Text.Trim() = "" Then
            Mensaje("No se ha cargado un Tipo de Comprobante valido")
            TextBox5.Focus()
            Exit Sub
        End If

        If Not IsNumeric(TextBox6.Text) Then
            Mensaje("No se ha cargado un Valor de Comprobante valido")
            TextBox6.Focus()
            Exit Sub
        End If

        If Not IsNumeric(TextBox7.Text) Then
            Mensaje("No se ha cargado un Valor de Comprovante valido")
            TextBox7.Focus()
            Exit Sub
        End If
        If SentRangoComprobanteDetalle.ExisteDetPc(TextBox1.Text, TextBox4.Tag, EmpCodigo, _
            TextBox5.Tag) Then
            If SentRangoComprobanteDetalle.Modificar(EmpCodigo, TextBox4.Tag, TextBox1.Text, TextBox5.Tag, TextBox6.Text, TextBox7.Text, _
            Me.TextBox9.Text, Me.ComboBox1.Text, UsuCodigo) Then
                Mensaje("Se ha modificado correctamente")
                CargarGrilla()
                NuevoDetPc()
            Else
                Mensaje("Ha ocurrido un error al tratar de modificar Comprobante")
            End If
        Else

            If SentRangoComprobanteDetalle.Insertar(EmpCodigo, TextBox4.Tag, TextBox1.Text, TextBox5.Tag, TextBox6.Text, TextBox7.Text, _
            Me.TextBox9.Text, Me.ComboBox1.Text, UsuCodigo) Then
                Mensaje("Se ha guardado correctamente el Comprobante")
                CargarGrilla()
                NuevoDetPc()
            Else
                Mensaje("Ha ocurrido un error al tratar de guardar el Comprobante")
            End If

        End If

    End Sub

    Public Sub LimpiarDetPc()

        TextBox5.Text = ""
        TextBox6.Text = ""
        TextBox7.Text = ""
        TextBox8.Text = ""
        TextBox9.Text = ""
        Me.ComboBox1.Text = ""
        Label13.Text = ""

    End Sub

    ''' <summary>
    ''' Needs a branch number in TextBox4; without one nothing happens.
    ''' </summary>
    Public Sub NuevoDetPc()

        If TextBox4.Text = "" Then Exit Sub
        LimpiarDetPc()
        TextBox5.Focus()

    End Sub

    ''' <summary>
    ''' Needs a chosen type and a Yes answer, then an IP, and deletes by company, branch key, IP and
    ''' type key. The confirmation form is disposed on every exit path.
    ''' </summary>
    Public Sub EliminarDetPc()

        If TextBox5.Text = "" Then Exit Sub

        Dim _frmMensaje As New frmMensaje
        _frmMensaje.lblMensaje.Text = "Desea eliminar el rango de Comprobante " & Label13.Text & " ?"

        _frmMensaje.ShowDialog()

        If _frmMensaje.DialogResult = Windows.Forms.DialogResult.Yes Then

            If TextBox5.Text = "" Then
                Mensaje("No ha elegido una comprobante a eliminar")
                _frmMensaje.Dispose()
                Exit Sub
            End If
            If TextBox1.Text = "" Then
                Mensaje("No ha seleccionado una máquina válida")
                _frmMensaje.Dispose()
                Exit Sub
            End If
            If SentRangoComprobanteDetalle.Eliminar(EmpCodigo, TextBox4.Tag, _
                TextBox1.Text, TextBox5.Tag) Then

                Mensaje("El comprobante se ha eliminado")
                CargarGrilla()
                LimpiarDetPc()

            Else
                Mensaje("Ha ocurrido un problema al eliminar el comprobante")
            End If
        End If

        _frmMensaje.Dispose()


    End Sub
#End Region

    Private Sub cmdGrilla_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdGrilla.Click
        Grilla()
    End Sub

    Private Sub cmdNuevoCoti_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNuevoCoti.Click
        NuevoDetPc()
    End Sub

    ''' <summary>
    ''' The decision comes from validacion_numero_recibo and only the message comes from
    ''' validacion_numerorecibo. The range rules therefore live in both functions and must be
    ''' changed together.
    ''' </summary>
    Private Sub cmdGrabarCoti_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdGrabarCoti.Click
        If Me.validacion_numero_recibo Then
            GrabarDetPc()
            Me.TextBox5.Focus()
        Else : Mensaje(validacion_numerorecibo(TextBox6, TextBox7, TextBox9))
        End If

    End Sub

    Private Sub cmdEliminarCoti_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdEliminarCoti.Click
        EliminarDetPc()
    End Sub

    ''' <summary>
    ''' True only when desde - 1 &lt;= último &lt; hasta (último is the last number issued, so the
    ''' next is último + 1). For example, with desde 1 and hasta 500, último may be 0 to 499; 500
    ''' is rejected. If any field is empty it returns Nothing,
    ''' which is False. If any field is non-numeric the range checks are skipped and it returns
    ''' True.
    ''' </summary>
    Private Function validacion_numero_recibo() As Boolean
        If Me.TextBox6.Text.Trim.Length <> 0 And Me.TextBox7.Text.Trim.Length <> 0 And Me.TextBox9.Text.Trim().Trim.Length <> 0 Then
            If IsNumeric(Me.TextBox6.Text) And IsNumeric(Me.TextBox7.Text) And IsNumeric(Me.TextBox9.Text) Then
                ' Example with desde 10: último 9 passes, since nothing has been issued yet, but
                ' último 8 fails.
                If Val(Me.TextBox9.Text.Trim) < Val(Me.TextBox6.Text.Trim) - 1 Then
                    Return False
                End If
                If Val(Me.TextBox7.Text.Trim) = Val(Me.TextBox9.Text.Trim) Then
                    condicion_guardar = False
                    Return False
                End If
                If Val(Me.TextBox7.Text.Trim) < Val(Me.TextBox9.Text.Trim) Then
                    condicion_guardar = False
                    Return False
                End If
            End If
            Return True
        Else : Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Returns "0" when no rule fires, for instance when a field is empty or non-numeric. Example
    ''' with desde 1 and hasta 500: último 500 gives the "equal to HASTA" text, 600 the "greater
    ''' than HASTA" text, and -5 the "less than DESDE" text. Each failing case also clears the
    ''' last-number box and focuses it.
    ''' </summary>
    Public Function validacion_numerorecibo(ByRef textbox_desde As System.Windows.Forms.Control, ByRef textbox_hasta As System.Windows.Forms.Control, _
    ByRef textbox_ultimonumero As System.Windows.Forms.Control) As String
        Dim mensaje As String = "0"
        If textbox_desde.Text.Trim.Length <> 0 And textbox_hasta.Text.Trim.Length <> 0 And textbox_ultimonumero.Text.Trim.Length <> 0 Then
            If IsNumeric(textbox_desde.Text) And IsNumeric(textbox_hasta.Text) And IsNumeric(textbox_ultimonumero.Text) Then
                If Val(textbox_ultimonumero.Text.Trim) < Val(textbox_desde.Text.Trim) - 1 Then
                    mensaje = "El ultimo número no puede ser menor que el [DESDE]. Favor Verifique...."
                    textbox_ultimonumero.Text = ""
                    textbox_ultimonumero.Focus()
                Else
                    If Val(textbox_hasta.Text.Trim) = Val(textbox_ultimonumero.Text.Trim) Then
                        mensaje = "El Ultimo número no puede ser igual a [HASTA]. Favor Verifique...."
                        textbox_ultimonumero.Text = ""
                        textbox_ultimonumero.Focus()
                    ElseIf Val(textbox_hasta.Text.Trim) < Val(textbox_ultimonumero.Text.Trim) Then
                        mensaje = "El Último número no puede ser mayor que el [HASTA]"
                        textbox_ultimonumero.Text = ""
                        textbox_ultimonumero.Focus()
                    End If
                End If
            End If
        Else
        End If
        Return mensaje
    End Function

End Class
