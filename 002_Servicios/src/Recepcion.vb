' Runs a form that records service receptions. Each reception is a header (branch, voucher type,
' number, technician, date, customer, contact and seven extra text boxes) plus detail lines kept
' in the in-memory table dtDetalle. Moving between records goes through VerificarDatos, which
' reloads the key list dtCodigo only when CargarDatos is set, and then AsignarDataBinds, which
' reads the current key into the form's Tag, fetches the header into dtDescripcion, copies it into
' the controls through temporary bindings and calls CargarDetalle. HabilitarBotones and
' DeshabilitarBotones switch between browse and edit mode, and many handlers treat
' cmdGrabar.Enabled as the edit-mode flag; Grabar chooses insert or update from cmdGrabar's
' caption. Detail editing shares linea and estadoDetalle, and window state and gradient colours
' are restored from, and saved back to, an XML file beside the assembly.
Imports Funcion
Imports SentRecepcion
Imports System.Reflection
Imports System.Xml
Imports System.IO
Imports LaMarvin.Windows.Forms

Public Class Recepcion

    ''' <summary>
    ''' Helper used here only for Validar_Tabla and ExecuteScalar; lookups that go through the
    ''' lower-case funcion are a separate object.
    ''' </summary>
    Dim sentFuncion As New Funcion.Funcion
    ''' <summary>
    ''' Data-access object for this form: it supplies the key list, header and detail tables, and it
    ''' performs the insert, update and delete calls.
    ''' </summary>
    Dim sentRecepcion As New SentRecepcion.SentRecepcion
    ''' <summary>
    ''' When True, the next VerificarDatos reloads dtCodigo from the database. It starts True so the
    ''' first navigation loads the list, and Grabar, Cancelar and Eliminar set it again so
    ''' navigation picks up their changes.
    ''' </summary>
    Dim CargarDatos As Boolean = True

    ''' <summary>
    ''' dtCodigo is the list of reception keys walked by BindingContext position, with its
    ''' CODRECEPCION column bound to the form's Tag. dtDescripcion holds the header row for the key
    ''' currently in Tag.
    ''' </summary>
    Dim dtCodigo, dtDescripcion As Data.DataTable
    ''' <summary>
    ''' Detail lines being edited, with the schema built in MakeTableDetalle. The whole table is
    ''' passed to Insertar, Modificar and Eliminar.
    ''' </summary>
    Dim dtDetalle As Data.DataTable
    Dim dtVentasGarantia As Data.DataTable

    ''' <summary>
    ''' Colour names written back to the XML file on closing. Only ColorChanged assigns them.
    ''' </summary>
    Private Color1 As String
    Private Color2 As String

    ''' <summary>
    ''' A value of 2 means the entry controls hold grid row linea and the next MakeDatasetDetalle
    ''' overwrites that row. Any other value means the next call appends a new row. Reset to 0 by
    ''' Limpiar, Cancelar, EliminarDetalle and after an overwrite.
    ''' </summary>
    Dim estadoDetalle As Integer
    ''' <summary>
    ''' Zero-based index into dtDetalle of the line picked in the grid. It is only meaningful while
    ''' estadoDetalle is 2.
    ''' </summary>
    Dim linea As Integer
    Dim newRow1 As DataRow
    ''' <summary>
    ''' One-based line number of the row MakeDatasetDetalle is appending. Its index in dtDetalle is
    ''' i - 1.
    ''' </summary>
    Dim i As Integer
    Dim CodTipoServicio As Integer
    ''' <summary>
    ''' Gates whether AsignarDataBinds and AsignarDataBindsBuscar reload the detail grid. Grabar
    ''' turns it off briefly while rebinding after an insert.
    ''' </summary>
    Dim actualizaDetalle As Boolean
#Region "Manipulacion de la forma"

    ''' <summary>
    ''' Repaints first and then stores the colour names for _Closing to save. Color.Name returns the
    ''' known colour name or, for a custom colour, its ARGB value as hex text; Configuraciones reads
    ''' that text back through ColorDesdeNombre.
    ''' </summary>
    Private Sub ColorChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TopLeftColor.ColorChanged, BottomRightColor.ColorChanged
        Me.Refresh()
        Color1 = TopLeftColor.Color.Name.ToString
        Color2 = BottomRightColor.Color.Name.ToString
    End Sub

    ''' <summary>
    ''' Replaces the default background fill with a diagonal gradient from TopLeftColor to
    ''' BottomRightColor across the client area. Drawing errors are swallowed, and the brush is
    ''' disposed in Finally whether or not the fill succeeded.
    ''' </summary>
    Protected Overrides Sub OnPaintBackground(ByVal e As PaintEventArgs)
        Dim brush As Brush
        Try
            brush = New System.Drawing.Drawing2D.LinearGradientBrush(Me.ClientRectangle, TopLeftColor.Color, BottomRightColor.Color, _
                System.Drawing.Drawing2D.LinearGradientMode.ForwardDiagonal)
            e.Graphics.FillRectangle(brush, Me.ClientRectangle)
        Catch
        Finally
            If Not brush Is Nothing Then
                brush.Dispose()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' The grid style is rebuilt on every resize because the width of the last column is derived
    ''' from the form width in MakeStyleDetalle. Errors are ignored, since resizing can happen
    ''' before the controls are fully set up.
    ''' </summary>
    Private Sub _Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        Try
            MakeStyleDetalle()
        Catch ex As Exception

        End Try

        ' Repaints so the gradient is recomputed for the new client rectangle.
        Me.Refresh()
    End Sub

    ''' <summary>
    ''' Reads the XML file named below from the folder of the running assembly. Under
    ''' configuration/Usuario it applies the add elements whose key is the form's Name (window
    ''' state) or Name plus "Color1" or "Color2" (gradient colours). A missing file or a missing
    ''' configuration/Usuario element raises an exception, which is not caught here or in Load.
    ''' </summary>
    Private Sub Configuraciones()
        Dim asm As Assembly = Assembly.GetExecutingAssembly()
        Dim Source As String = asm.Location
        Dim Result As String = Source
        ' Only the folder is kept; the assembly file name is dropped so the XML file is looked up
        ' beside it.
        Result = Path.GetDirectoryName(Source)
        Dim sFichero As New FileInfo(Result + "\ElriVo.xml")
        Dim xmlDoc As New XmlDocument
        xmlDoc.Load(sFichero.FullName)

        Dim node As XmlNode
        ' Only add elements are used; any other child node, such as an XML comment, is skipped.
        For Each node In xmlDoc("configuration")("Usuario")
            If node.Name = "add" Then
                If node.Attributes.GetNamedItem("key").Value = Me.Name.ToString Then
                    ' Only the exact text "1" maximizes the window; any other stored value
                    ' restores normal state.
                    If node.Attributes.GetNamedItem("value").Value = "1" Then
                        Me.WindowState = FormWindowState.Maximized
                    Else
                        Me.WindowState = FormWindowState.Normal
                    End If
                End If

                If node.Attributes.GetNamedItem("key").Value = Me.Name.ToString & "Color1" Then
                    ' A stored value that ColorDesdeNombre accepts becomes the gradient colour,
                    ' and setting it raises ColorChanged, which in turn records Color1 and Color2.
                    Me.TopLeftColor.Color = ColorDesdeNombre(node.Attributes.GetNamedItem("value").Value.ToString)
                End If
                If node.Attributes.GetNamedItem("key").Value = Me.Name.ToString & "Color2" Then
                    Me.BottomRightColor.Color = ColorDesdeNombre(node.Attributes.GetNamedItem("value").Value.ToString)
                End If

            End If
        Next
    End Sub

    ''' <summary>
    ''' Mirrors Configuraciones in reverse: it writes 1 or 0 for maximized and the current colour
    ''' names into the same add elements, then saves the file. Only keys that already exist are
    ''' updated. If an entry for this form is missing from the file, no add element is created and
    ''' that setting is not saved.
    ''' </summary>
    Private Sub _Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        Dim asm As Assembly = Assembly.GetExecutingAssembly()
        Dim Source As String = asm.Location
        Dim Result As String = Source
        Result = Path.GetDirectoryName(Source)
        Dim sFichero As New FileInfo(Result + "\ElriVo.xml")
        Dim xmlDoc As New XmlDocument
        xmlDoc.Load(sFichero.FullName)
        Dim node As XmlNode
        For Each node In xmlDoc("configuration")("Usuario")
            If node.Name = "add" Then
                If node.Attributes.GetNamedItem("key").Value = Me.Name.ToString Then
                    If Me.WindowState = FormWindowState.Maximized Then
                        node.Attributes.GetNamedItem("value").Value = "1"
                    Else
                        node.Attributes.GetNamedItem("value").Value = "0"
                    End If
                End If
                If node.Attributes.GetNamedItem("key").Value = Me.Name.ToString & "Color1" Then
                    node.Attributes.GetNamedItem("value").Value = Color1
                End If
                If node.Attributes.GetNamedItem("key").Value = Me.Name.ToString & "Color2" Then
                    node.Attributes.GetNamedItem("value").Value = Color2
                End If
            End If
        Next
        ' Rewrites the whole file, keeping the entries for other forms as they were loaded.
        xmlDoc.Save(sFichero.FullName)
    End Sub

    ''' <summary>
    ''' Closes the form on Escape (ASCII 27). It is wired with AddHandler in Texto rather than with
    ''' a Handles clause.
    ''' </summary>
    Private Sub Salir(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If KeyAscii = 27 Then
            Me.Close()
        End If
    End Sub

#End Region

#Region "Inicializa Componentes en la Forma"

    ''' <summary>
    ''' Browse mode: navigation, new, modify, delete and search are enabled, save and cancel are
    ''' disabled, and the detail add and delete icons are hidden. Handlers such as dgDetalle_MouseUp
    ''' and txtCliente_Validated read cmdGrabar.Enabled to tell which mode the form is in.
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
        ' Volcar1/Volcar2 and Borrar1/Borrar2 are pairs of icons that swap on hover; hiding all
        ' four removes detail editing while browsing.
        Volcar1.Visible = False
        Volcar2.Visible = False
        Borrar1.Visible = False
        Borrar2.Visible = False
    End Sub

    ''' <summary>
    ''' Edit mode, the exact inverse of HabilitarBotones: only save and cancel are active, and the
    ''' detail add and delete icons appear.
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
    ''' Reloads the key list only when CargarDatos is set, then binds the current position and
    ''' clears the flag, so repeated navigation reuses the cached list until a save, cancel or
    ''' delete marks it stale.
    ''' </summary>
    Private Sub VerificarDatos()
        If CargarDatos = True Then
            dtCodigo.Rows.Clear()
            dtCodigo = sentRecepcion.DsRecorrerCodigo(Principal.EmpCodigo)
            AsignarDataBinds()
            CargarDatos = False
        End If
    End Sub

    ''' <summary>
    ''' Resets the form to an empty header with no current record. A Tag of 0 is what Eliminar and
    ''' cmdOrden_Click test for "nothing saved or loaded". It also re-enables detail reloading.
    ''' </summary>
    Private Sub Limpiar()
        actualizaDetalle = True
        Me.Tag = 0

        txtSucursal.Tag = 0
        txtSucursal.Text = ""
        txtTipoComprobante.Tag = 0
        txtTipoComprobante.Text = ""

        ' Overrides the blank values set just above, so every cleared form starts with this fixed
        ' voucher type tag and text.
        txtTipoComprobante.Tag = 5
        txtTipoComprobante.Text = "RECP"

        txtTecnico.Tag = 0
        txtTecnico.Text = ""
        txtCliente.Tag = 0
        txtCliente.Text = ""
        txtProducto.Tag = 0
        txtProducto.Text = ""
        txtCantidad.Text = ""
        txtFalla.Text = ""
        txtObservacion.Text = ""

        TextBox1.Text = ""
        TextBox2.Text = ""
        TextBox3.Text = ""
        TextBox4.Text = ""
        TextBox5.Text = ""
        TextBox6.Text = ""
        TextBox7.Text = ""

        lblSucursal.Text = ""
        lblTipoComprobante.Text = ""
        txtNumero.Text = ""
        lblTecnico.Text = ""
        lblCliente.Text = ""
        lblTelefono.Text = ""
        txtContacto.Text = ""
        lblProducto.Text = ""
        txtFechaRecepcion.ResetText()

        ' Clearing the rows keeps the column schema from MakeTableDetalle. Unbinding the grid and
        ' dropping its styles leaves it blank until a line is added.
        dtDetalle.Rows.Clear()
        dgDetalle.DataSource = Nothing
        dgDetalle.TableStyles.Clear()
        ' Puts detail editing back into append mode for the next MakeDatasetDetalle.
        linea = 0
        estadoDetalle = 0
        ' UnSelect errors are swallowed because the grid may have no rows at this point.
        Try
            dgDetalle.UnSelect(dgDetalle.CurrentRowIndex)
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' One-time setup called from Load before Limpiar. It creates the tables that Limpiar,
    ''' VerificarDatos and AsignarDataBinds later clear and replace, sets fonts and tooltips, and
    ''' hooks the Escape handler.
    ''' </summary>
    Private Sub Texto()

        ' Created empty so the first Rows.Clear in VerificarDatos and AsignarDataBinds has a table
        ' to act on.
        dtCodigo = New Data.DataTable("CODIGO")
        dtDescripcion = New Data.DataTable("DESCRIPCION")
        MakeTableDetalle()
        Label4.Font = New Font("Microsoft Sans Serif", 12, FontStyle.Bold)

        txtNumero.Font = New Font("Microsoft Sans Serif", 12, FontStyle.Bold)
        txtNumero.ForeColor = Color.IndianRed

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
        Tool1.SetToolTip(cmdReporte, "Imprime la recepción")

        AddHandler KeyPress, AddressOf Me.Salir
    End Sub

#End Region

#Region "Manipulacion del formulario"

    ''' <summary>
    ''' The order matters. Texto must create dtDetalle before Limpiar clears it, and Configuraciones
    ''' restores window state and colours. HabilitarBotones is then immediately reversed by Nuevo,
    ''' so the form opens in new-record edit mode with today's date.
    ''' </summary>
    Private Sub Recepcion_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        AsignarEventos(Me)
        Texto()
        Limpiar()
        Configuraciones()
        HabilitarBotones()
        Nuevo()
    End Sub

    ''' <summary>
    ''' Fetches the detail rows for the key in Tag and replays each one through the entry controls
    ''' and MakeDatasetDetalle, so the rows are renumbered 1 to n in LINEA. It then binds the grid
    ''' with its last row current and clears the entry controls. The local dtDetalle hides the field
    ''' of the same name; Me.dtDetalle refers to the field.
    ''' </summary>
    Private Sub CargarDetalle()
        Dim dtDetalle As New Data.DataTable
        dtDetalle = sentRecepcion.DsRecorrerDetalle(Val(Me.Tag))

        ' Resets the entry controls before the loop. MakeDatasetDetalle appends only when
        ' estadoDetalle is not 2, so this load expects append mode, or the first fetched row would
        ' overwrite row linea.
        AgregarNuevoDetalle()
        Me.dtDetalle.Rows.Clear()
        Dim p As Integer
        Dim cantidad As Decimal

        Try
            For p = 0 To dtDetalle.Rows.Count - 1
                txtProducto.Tag = dtDetalle.Rows(p).Item("CODTIPOSERVICIO")
                txtProducto.Text = dtDetalle.Rows(p).Item("NUMTIPOSERVICIO")
                lblProducto.Text = dtDetalle.Rows(p).Item("DESTIPOSERVICIO")
                ' The quantity is read as a decimal and handed to the control's TextoSQL before
                ' MakeDatasetDetalle reads the box text back into the string CANTIDAD column.
                cantidad = dtDetalle.Rows(p).Item("CANTIDAD")
                txtCantidad.TextoSQL(cantidad)
                txtFalla.Text = dtDetalle.Rows(p).Item("FALLA")
                txtObservacion.Text = dtDetalle.Rows(p).Item("OBSERVACION")

                ' Appends with LINEA set to the current count plus one; for example, the third
                ' fetched row gets LINEA 3 whatever its number was in the database.
                MakeDatasetDetalle()
                AgregarNuevoDetalle()
            Next
        Catch ex As Exception
            ' Any failure shows the full exception text, but Finally still binds whatever rows
            ' were loaded before the error.
            MsgBox(ex.ToString)
        Finally
            dtDetalle.Dispose()
            MakeStyleDetalle()
            ' With rows, the grid is bound and the current cell moves to column 0 of the last row.
            ' For example, with 4 rows the current row index is 3. Without rows, the grid is
            ' unbound and its style removed.
            If Me.dtDetalle.Rows.Count <> 0 Then
                dgDetalle.DataSource = Me.dtDetalle
                Dim currentRow As Integer
                currentRow = Me.dtDetalle.Rows.Count - 1
                Dim Cell As New DataGridCell(currentRow, 0)
                dgDetalle.CurrentCell = Cell
            Else
                dgDetalle.TableStyles.Clear()
                dgDetalle.DataSource = Nothing
            End If
            ' Leaves the entry controls blank, with quantity 1, ready for a new line.
            AgregarNuevoDetalle()
        End Try
    End Sub

    ''' <summary>
    ''' Builds the detail schema. The table name "dtDetalle" must match the MappingName in
    ''' MakeStyleDetalle or the grid style will not apply. CANTIDAD is a string column that holds
    ''' the quantity box text as typed.
    ''' </summary>
    Private Sub MakeTableDetalle()

        dtDetalle = New DataTable("dtDetalle")
        dtDetalle.Clear()

        Dim Column1 As New DataColumn("LINEA", GetType(System.Int64))
        Dim Column2 As New DataColumn("CODTIPOSERVICIO", GetType(System.Int64))
        Dim Column3 As New DataColumn("NUMTIPOSERVICIO", GetType(System.String))
        Dim Column4 As New DataColumn("DESTIPOSERVICIO", GetType(System.String))
        Dim Column5 As New DataColumn("CANTIDAD", GetType(System.String))
        Dim Column6 As New DataColumn("FALLA", GetType(System.String))
        Dim Column7 As New DataColumn("OBSERVACION", GetType(System.String))

        dtDetalle.Columns.Add(Column1)
        dtDetalle.Columns.Add(Column2)
        dtDetalle.Columns.Add(Column3)
        dtDetalle.Columns.Add(Column4)
        dtDetalle.Columns.Add(Column5)
        dtDetalle.Columns.Add(Column6)
        dtDetalle.Columns.Add(Column7)
    End Sub

    ''' <summary>
    ''' Writes the entry controls into dtDetalle. With estadoDetalle 2 it overwrites row linea and
    ''' returns to append mode. Otherwise it appends a row whose LINEA is the row count plus one.
    ''' For example, with 2 rows i becomes 3, a new row is added at index 2 and LINEA is 3.
    ''' </summary>
    Private Sub MakeDatasetDetalle()

        If estadoDetalle = 2 Then
            dtDetalle.Rows(linea).Item("CODTIPOSERVICIO") = txtProducto.Tag
            dtDetalle.Rows(linea).Item("NUMTIPOSERVICIO") = txtProducto.Text
            dtDetalle.Rows(linea).Item("DESTIPOSERVICIO") = lblProducto.Text
            dtDetalle.Rows(linea).Item("CANTIDAD") = txtCantidad.Text

            dtDetalle.Rows(linea).Item("FALLA") = txtFalla.Text.Trim
            dtDetalle.Rows(linea).Item("OBSERVACION") = txtObservacion.Text.Trim
            ' Once the picked line is overwritten, the next call appends again.
            linea = 0
            estadoDetalle = 0
        Else
            Me.i = dtDetalle.Rows.Count + 1
            newRow1 = dtDetalle.NewRow()
            newRow1("LINEA") = Me.i
            ' The row is added with only LINEA filled; the other columns are set through its index
            ' right after.
            dtDetalle.Rows.Add(newRow1)

            ' i - 1 addresses the row just added, because Rows.Add places it last.
            dtDetalle.Rows(i - 1).Item("CODTIPOSERVICIO") = txtProducto.Tag
            dtDetalle.Rows(i - 1).Item("NUMTIPOSERVICIO") = txtProducto.Text
            dtDetalle.Rows(i - 1).Item("DESTIPOSERVICIO") = lblProducto.Text
            dtDetalle.Rows(i - 1).Item("CANTIDAD") = txtCantidad.Text

            dtDetalle.Rows(i - 1).Item("FALLA") = txtFalla.Text.Trim
            dtDetalle.Rows(i - 1).Item("OBSERVACION") = txtObservacion.Text.Trim

        End If
    End Sub

    ''' <summary>
    ''' Builds a read-only, unsortable grid style mapped to the dtDetalle table and replaces any
    ''' earlier style. All column widths are fixed except the last, which follows the form width;
    ''' that is why _Resize calls this method.
    ''' </summary>
    Private Sub MakeStyleDetalle()
        Dim TableStyle1 As New DataGridTableStyle
        TableStyle1.MappingName = "dtDetalle"
        TableStyle1.AlternatingBackColor = Color.LightGray
        TableStyle1.AllowSorting = False
        TableStyle1.ReadOnly = True

        Dim TextColumn1 As New DataGridTextBoxColumn
        TextColumn1.MappingName = "LINEA"
        TextColumn1.HeaderText = "Nº"
        TextColumn1.Width = 20
        TableStyle1.GridColumnStyles.Add(TextColumn1)

        TextColumn1 = New DataGridTextBoxColumn
        TextColumn1.MappingName = "NUMTIPOSERVICIO"
        TextColumn1.HeaderText = "CODIGO"
        TextColumn1.Width = 80
        TableStyle1.GridColumnStyles.Add(TextColumn1)

        TextColumn1 = New DataGridTextBoxColumn
        TextColumn1.MappingName = "DESTIPOSERVICIO"
        TextColumn1.HeaderText = "Descripción"
        TextColumn1.Width = 255
        TableStyle1.GridColumnStyles.Add(TextColumn1)

        TextColumn1 = New DataGridTextBoxColumn
        TextColumn1.MappingName = "CANTIDAD"
        TextColumn1.HeaderText = "Cantidad"
        TextColumn1.Width = 60
        TableStyle1.GridColumnStyles.Add(TextColumn1)

        Dim TextColumn2 As New DataGridTextMultiColumn
        TextColumn2.MappingName = "FALLA"
        TextColumn2.HeaderText = "Falla Aparente"
        TextColumn2.Width = 175
        TableStyle1.GridColumnStyles.Add(TextColumn2)

        TextColumn2 = New DataGridTextMultiColumn
        TextColumn2.MappingName = "OBSERVACION"
        TextColumn2.HeaderText = "Observación"
        ' The last column takes the width left after the fixed columns. For example, a form 1024
        ' pixels wide gives 1024 - 755 = 269 pixels.
        TextColumn2.Width = Me.Width - 755
        TableStyle1.GridColumnStyles.Add(TextColumn2)

        TableStyle1.SelectionBackColor = Color.PaleGreen
        ' A preferred row height of 40 makes each grid row taller than a single text line.
        TableStyle1.PreferredRowHeight = 40

        dgDetalle.ReadOnly = True
        ' Clearing first keeps exactly one style mapped to dtDetalle.
        dgDetalle.TableStyles.Clear()
        dgDetalle.TableStyles.Add(TableStyle1)
    End Sub
#End Region

#Region "Botones"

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

    Private Sub cmdReporte_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdReporte.Click
        infRecepcion()
    End Sub

    ''' <summary>
    ''' Hover swap: the resting icon Borrar1 hides and the clickable Borrar2 shows. Leaving Borrar2
    ''' swaps them back, so only Borrar2's Click deletes a line.
    ''' </summary>
    Private Sub Borrar1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Borrar1.MouseMove
        Borrar1.Visible = False
        Borrar2.Visible = True
    End Sub

    Private Sub Borrar2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Borrar2.Click
        EliminarDetalle()
    End Sub

    Private Sub Borrar2_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Borrar2.MouseLeave
        Borrar1.Visible = True
        Borrar2.Visible = False
    End Sub

    ''' <summary>
    ''' Same hover swap for the add-line icons; only Volcar2's Click commits a line.
    ''' </summary>
    Private Sub Volcar1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Volcar1.MouseMove
        Volcar1.Visible = False
        Volcar2.Visible = True
    End Sub

    Private Sub Volcar2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Volcar2.Click
        AgregarDetalle()
    End Sub

    Private Sub Volcar2_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Volcar2.MouseLeave
        Volcar1.Visible = True
        Volcar2.Visible = False
    End Sub

    ''' <summary>
    ''' In edit mode, a click on the grid picks a line for editing. The hit-tested row is stored in
    ''' linea, estadoDetalle becomes 2 and the row is copied into the entry controls, so the next
    ''' commit overwrites it. In browse mode the click only moves focus away.
    ''' </summary>
    Private Sub dgDetalle_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles dgDetalle.MouseUp
        If cmdGrabar.Enabled = False Then
            cmdNuevo.Focus()
            Exit Sub
        End If
        Dim Temp As Integer
        Try
            Dim DataGrid As DataGrid = CType(sender, DataGrid)
            Dim HitTestInfo As DataGrid.HitTestInfo = DataGrid.HitTest(e.X, e.Y)

            ' The previous index is saved first so a click outside the rows, where HitTest gives
            ' row -1 and CargarLineaDetalle fails, restores it.
            Temp = linea
            linea = HitTestInfo.Row
            dgDetalle.Select(HitTestInfo.Row)
            estadoDetalle = 2
            CargarLineaDetalle()
        Catch ex As Exception
            linea = Temp
        Finally
            ' Focus always returns to the service box, ready to edit the line just loaded.
            txtProducto.Focus()
        End Try
    End Sub

    ''' <summary>
    ''' Keeps focus out of the grid while scrolling: on the new-record button in browse mode, on the
    ''' service box in edit mode.
    ''' </summary>
    Private Sub dgDetalle_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgDetalle.Scroll
        If cmdGrabar.Enabled = False Then
            cmdNuevo.Focus()
            Exit Sub
        End If
        txtProducto.Focus()
    End Sub

#End Region

#Region "Cajas de Texto Keydown"

    ''' <summary>
    ''' Up and Down arrows move focus through a loop of header and line fields: Sucursal,
    ''' TipoComprobante, Tecnico, FechaRecepcion, Cliente, Contacto, Producto, Cantidad, Falla,
    ''' Observacion and back to Sucursal. Setting Handled stops the arrow key from also acting
    ''' inside the control.
    ''' </summary>
    Private Sub txtSucursal_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtSucursal.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                txtObservacion.Focus()
                e.Handled = True
            Case Keys.Down
                txtTipoComprobante.Focus()
                e.Handled = True
        End Select
    End Sub

    Private Sub txtTipoComprobante_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtTipoComprobante.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                txtSucursal.Focus()
                e.Handled = True
            Case Keys.Down
                txtTecnico.Focus()
                e.Handled = True
        End Select
    End Sub

    Private Sub txtTecnico_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtTecnico.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                txtTipoComprobante.Focus()
                e.Handled = True
            Case Keys.Down
                txtFechaRecepcion.Focus()
                e.Handled = True
        End Select
    End Sub

    Private Sub txtFechaRecepcion_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtFechaRecepcion.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                txtTecnico.Focus()
                e.Handled = True
            Case Keys.Down
                txtCliente.Focus()
                e.Handled = True
        End Select
    End Sub

    Private Sub txtCliente_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtCliente.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                txtFechaRecepcion.Focus()
                e.Handled = True
            Case Keys.Down
                txtContacto.Focus()
                e.Handled = True
        End Select
    End Sub

    Private Sub txtProducto_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtProducto.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                ' Up from the service box skips Contacto and goes back to Cliente, so this step of
                ' the loop is not symmetric.
                txtCliente.Focus()
                e.Handled = True
            Case Keys.Down
                txtCantidad.Focus()
                e.Handled = True
        End Select
    End Sub

    Private Sub txtCantidad_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtCantidad.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                txtProducto.Focus()
                e.Handled = True
            Case Keys.Down
                txtFalla.Focus()
                e.Handled = True
        End Select
    End Sub

    Private Sub txtFalla_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtFalla.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                txtCantidad.Focus()
                e.Handled = True
            Case Keys.Down
                txtObservacion.Focus()
                e.Handled = True
        End Select
    End Sub

    Private Sub txtObservacion_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtObservacion.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                txtFalla.Focus()
                e.Handled = True
            Case Keys.Down
                txtSucursal.Focus()
                e.Handled = True
        End Select
    End Sub

    Private Sub txtContacto_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtContacto.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                txtCliente.Focus()
                e.Handled = True
            Case Keys.Down
                txtProducto.Focus()
                e.Handled = True
        End Select
    End Sub

#End Region

#Region "Cajas de Texto Keypress"

    ''' <summary>
    ''' Shared keyboard pattern for these boxes. Any character that InStr does not find in
    ''' StringCadena is swallowed, Enter (13) moves focus forward, and '*' (42) opens the lookup
    ''' when the box is editable. The lookup result is copied only when Campo_clave_tablas is
    ''' nonzero. Here Enter is not zeroed, so the key is also passed on to the box after focus
    ''' moves.
    ''' </summary>
    Private Sub txtSucursal_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtSucursal.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                txtTipoComprobante.Focus()
            End If
            If KeyAscii = 42 And txtSucursal.ReadOnly = False Then
                Buscar_Tabla("SUCURSAL", "DESSUCURSAL", "CODSUCURSAL", "NUMSUCURSAL", "Buscar Sucursal", "", "", "", "", "", "", "", "", "", "", "", "")
                If Campo_clave_tablas <> 0 Then
                    txtSucursal.Tag = Campo_clave_tablas
                    txtSucursal.Text = Campo_numero_tablas
                    lblSucursal.Text = Campo_descripcion_tablas
                End If
                ' Zeroing the '*' keeps it from being typed into the box; the check below then
                ' marks the key handled.
                KeyAscii = 0
            End If
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub txtTipoComprobante_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtTipoComprobante.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                txtNumero.Focus()
            End If
            ' The '*' lookup is blocked while Modificar has locked the voucher type as read-only.
            If KeyAscii = 42 And txtTipoComprobante.ReadOnly = False Then
                Buscar_Tabla("TIPOCOMPROBANTE", "DESCOMPROBANTE", "CODCOMPROBANTE", "NUMTIPOCOMPRO", "Buscar Tipo de Comprobante", "", "", "", "", "", "", "", "", "", "", "", "")
                If Campo_clave_tablas <> 0 Then
                    txtTipoComprobante.Tag = Campo_clave_tablas
                    txtTipoComprobante.Text = Campo_numero_tablas
                    lblTipoComprobante.Text = Campo_descripcion_tablas
                End If
                KeyAscii = 0
            End If
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub txtTecnico_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtTecnico.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            ' Unlike Sucursal, Enter is consumed here as well as moving focus.
            If KeyAscii = 13 Then
                txtFechaRecepcion.Focus()
                KeyAscii = 0
            End If

            ' The technician lookup has no read-only check, so it works whenever the box receives
            ' keys.
            If KeyAscii = 42 Then

                Buscar_Tabla("OTTECNICO", "DESTECNICO", "CODTECNICO", "NUMTECNICO", "Buscar Recepción", "RECEPCION = 1 AND CODEMPRESA = ", "", "", "", "", "", "", "", "", "", "", "")
                If Campo_clave_tablas <> 0 Then
                    txtTecnico.Tag = Campo_clave_tablas
                    txtTecnico.Text = Campo_numero_tablas
                    lblTecnico.Text = Campo_descripcion_tablas
                End If

                KeyAscii = 0
            End If
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' No character filtering here. Enter moves to the customer box and '*' shows the text from the
    ''' date control's Mensaje property.
    ''' </summary>
    Private Sub txtFechaRecepcion_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtFechaRecepcion.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If KeyAscii = 13 Then
            txtCliente.Focus()
        End If
        If KeyAscii = 42 Then
            Mensaje(txtFechaRecepcion.Mensaje)
        End If
    End Sub

    Private Sub txtCliente_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtCliente.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                txtContacto.Focus()
            End If
            ' Customer lookup. The label is then built as surname plus name through a separate
            ' Descripcion_Tabla call rather than taken from the lookup's description.
            If KeyAscii = 42 Then
                Buscar_Tabla("CLIENTES", "APELLIDO", "CODCLIENTE", "NUMCLIENTE", "Buscar Clientes", "", "", "", "NOMBRE", "Nombre", "NUMCEDULA", "DNI", "RUC", "RUC", "FECHAINGRESO", "Fecha de Ingreso", "")
                If Campo_clave_tablas <> 0 Then
                    txtCliente.Tag = Campo_clave_tablas
                    txtCliente.Text = Campo_numero_tablas
                    lblCliente.Text = funcion.Descripcion_Tabla("RTRIM(APELLIDO) +' '+ RTRIM(NOMBRE)", "CLIENTES", "CODCLIENTE", Campo_clave_tablas, EmpCodigo)
                End If
                KeyAscii = 0
            End If
            ' '+' (43) opens the customer dialog through CargarCliente instead of the table
            ' lookup.
            If KeyAscii = 43 Then
                CargarCliente()
                KeyAscii = 0
            End If
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Service lookup for the current detail line; the selection fills txtProducto's Tag, which
    ''' AgregarDetalle requires to be nonzero.
    ''' </summary>
    Private Sub txtProducto_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtProducto.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                txtCantidad.Focus()
            End If
            If KeyAscii = 42 Then

                Buscar_Tabla("TIPOSERVICIO", "DESTIPOSERVICIO", "CODTIPOSERVICIO", "NUMTIPOSERVICIO", "Buscar Tipo Servicio", "", "", "", "", "", "CONVERT(VARCHAR, FECGRA, 103)", "Ingreso", "", "", "", "", "")
                If Campo_clave_tablas <> 0 Then
                    txtProducto.Tag = Campo_clave_tablas
                    txtProducto.Text = Campo_numero_tablas
                    lblProducto.Text = Campo_descripcion_tablas
                End If

                KeyAscii = 0
            End If
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Enter moves on to the observation box and is consumed.
    ''' </summary>
    Private Sub txtFalla_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtFalla.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                txtObservacion.Focus()
                KeyAscii = 0
            End If
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Enter in the observation box commits the line through AgregarDetalle when the box has text.
    ''' When it is empty, Enter jumps to save in edit mode or to new in browse mode, so a
    ''' keyboard-only line needs an observation; clicking Volcar2 commits without one.
    ''' </summary>
    Private Sub txtObservacion_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtObservacion.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                If txtObservacion.Text = "" Then
                    If cmdGrabar.Enabled = True Then
                        cmdGrabar.Focus()
                    Else
                        cmdNuevo.Focus()
                    End If
                Else
                    AgregarDetalle()
                End If
                KeyAscii = 0
            End If
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Enter in the contact box starts the extra-field chain at TextBox1 instead of going to the
    ''' service box, as the Down arrow does.
    ''' </summary>
    Private Sub txtContacto_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtContacto.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                TextBox1.Focus()
                KeyAscii = 0
            End If
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

#End Region

#Region "Cajas de Texto Validated"

    ''' <summary>
    ''' The shared validator receives the save button, the box and its label, and returns the text
    ''' that Mensaje shows.
    ''' </summary>
    Private Sub txtSucursal_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSucursal.Validated
        Mensaje(funcion.validacion_codigo_tabla_dependiente(cmdGrabar, txtSucursal, lblSucursal, "CODSUCURSAL", "SUCURSAL", "DESSUCURSAL", "NUMSUCURSAL", EmpCodigo))
    End Sub

    ''' <summary>
    ''' In edit mode, with the type editable and set, looks up this branch, type and machine IP to
    ''' find the printer and the last number issued. It proposes that number plus one, and blanks it
    ''' when it exceeds RANGO2. For example, ULTIMO 150 and RANGO2 200 give 151, while ULTIMO 200
    ''' gives 201, which exceeds 200, so the number is blanked. Otherwise the printer name and
    ''' number are simply cleared.
    ''' </summary>
    Private Sub txtTipoComprobante_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtTipoComprobante.Validated
        Mensaje(funcion.validacion_codigo_tabla_dependiente(cmdGrabar, txtTipoComprobante, lblTipoComprobante, "CODCOMPROBANTE", "TIPOCOMPROBANTE", "DESCOMPROBANTE", "NUMTIPOCOMPRO", EmpCodigo))
        If cmdGrabar.Enabled = True And txtTipoComprobante.ReadOnly = False Then
            If Not txtTipoComprobante.Tag = 0 Then
                nomImpresora = ""
                Try
                    nomImpresora = funcion.Descripcion_Tabla("IMPRESORA", "DETPC", "CODSUCURSAL = " & txtSucursal.Tag & " AND CODCOMPROBANTE = " & txtTipoComprobante.Tag & " AND IP", IpMaquina, EmpCodigo)
                    If funcion.Validar_Tabla_cod_string("ULTIMO", "DETPC", "CODSUCURSAL = " & txtSucursal.Tag & " AND CODCOMPROBANTE = " & txtTipoComprobante.Tag & " AND IP", IpMaquina, EmpCodigo) = True Then
                        txtNumero.Text = funcion.Descripcion_Tabla("ULTIMO", "DETPC", "CODSUCURSAL = " & txtSucursal.Tag & " AND CODCOMPROBANTE = " & txtTipoComprobante.Tag & " AND IP", IpMaquina, EmpCodigo)
                    Else
                        txtNumero.Text = ""
                    End If
                    If txtNumero.Text <> "" Then
                        ' Val turns the stored text into a number before adding one; the sum is
                        ' assigned back as text.
                        txtNumero.Text = Val(txtNumero.Text) + 1
                        If Val(txtNumero.Text) > funcion.Validar_Tabla("RANGO2", "DETPC", "CODSUCURSAL = " & txtSucursal.Tag & " AND CODCOMPROBANTE = " & txtTipoComprobante.Tag & " AND IP", IpMaquina, EmpCodigo) Then
                            txtNumero.Text = ""
                        End If
                    End If
                Catch ex As Exception
                    ' Any lookup error clears the type and number. Finally then sees the empty
                    ' number and shows its own message as well.
                    Mensaje("A ocurrido un error con el nombre de impresora y el último número de comprobante")
                    nomImpresora = ""
                    txtTipoComprobante.Tag = 0
                    txtTipoComprobante.Text = ""
                    lblTipoComprobante.Text = ""
                    txtNumero.Text = ""
                Finally
                    ' Finally runs on both success and error. An empty number, whether from a
                    ' missing ULTIMO, an out-of-range value or the Catch, clears the type and
                    ' returns focus to it. A number that is set but paired with a blank printer,
                    ' or the text "0", only produces a warning.
                    If txtNumero.Text = "" Then
                        Mensaje("Este comprobante no tiene un rango de número asignado")
                        nomImpresora = ""
                        txtTipoComprobante.Tag = 0
                        txtTipoComprobante.Text = ""
                        lblTipoComprobante.Text = ""
                        txtNumero.Text = ""
                        txtTipoComprobante.Focus()
                    Else
                        If nomImpresora = "" Or nomImpresora = "0" Then
                            Mensaje("Esta maquina no tiene definida una impresora válida")
                        End If
                    End If
                End Try
            End If
        Else
            nomImpresora = ""
            txtNumero.Text = ""
        End If
    End Sub

    Private Sub txtTecnico_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtTecnico.Validated
        ' The technician check passes the extra condition RECEPCION = 1 along with the number
        ' column, so only technicians with that flag validate.
        Mensaje(funcion.validacion_codigo_tabla_dependiente(cmdGrabar, txtTecnico, lblTecnico, "CODTECNICO", "OTTECNICO", "DESTECNICO", "RECEPCION = 1 AND NUMTECNICO", EmpCodigo))
    End Sub

    ''' <summary>
    ''' Runs only in edit mode. A validator message other than "0" is shown and focus stays on the
    ''' box. After a clean validation, a customer found in VENTASCONFIG's CLIENTE column, with a
    ''' result greater than 0, is refused and the box is cleared.
    ''' </summary>
    Private Sub txtCliente_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCliente.Validated
        If cmdGrabar.Enabled = True Then
            Dim resp As Integer
            Dim Mens As String
            Mens = funcion.validacion_codigo_tabla_dependiente(cmdGrabar, txtCliente, lblCliente, "CODCLIENTE", "CLIENTES", "RTRIM(APELLIDO)+' '+RTRIM(NOMBRE)", "NUMCLIENTE", EmpCodigo)
            If Not Mens.Trim = "0" Then
                Mensaje(Mens)
                txtCliente.Focus()
            Else
                resp = sentFuncion.Validar_Tabla("CODCONFIG", "VENTASCONFIG", "CLIENTE", txtCliente.Tag, EmpCodigo)
                If resp > 0 Then
                    Mensaje("No puede cargar la Recepción para este cliente")
                    txtCliente.Tag = 0
                    txtCliente.Text = ""
                    lblCliente.Text = ""
                    txtCliente.Focus()
                End If
            End If
        End If
    End Sub

    Private Sub txtProducto_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtProducto.Validated
        Mensaje(funcion.validacion_codigo_tabla_dependiente(cmdGrabar, txtProducto, lblProducto, "CODTIPOSERVICIO", "TIPOSERVICIO", "DESTIPOSERVICIO", "NUMTIPOSERVICIO", EmpCodigo))
    End Sub

#End Region

#Region "Funciones de los Botones"

    ''' <summary>
    ''' Starts a new record: branch and type are unlocked, edit mode is turned on and the form is
    ''' cleared. The branch is then preset from SucCodigo, with its number and description looked up
    ''' separately, and the date is set to today as a short date string.
    ''' </summary>
    Private Sub Nuevo()
        txtSucursal.ReadOnly = False
        txtTipoComprobante.ReadOnly = False
        DeshabilitarBotones()
        Limpiar()

        txtSucursal.Tag = SucCodigo
        txtSucursal.Text = funcion.Descripcion_Tabla("NUMSUCURSAL", "SUCURSAL", "CODSUCURSAL", SucCodigo, EmpCodigo)
        lblSucursal.Text = funcion.Descripcion_Tabla("DESSUCURSAL", "SUCURSAL", "CODSUCURSAL", SucCodigo, EmpCodigo)
        txtFechaRecepcion.Text = Now.ToShortDateString
        txtSucursal.Focus()
    End Sub

    ''' <summary>
    ''' After the user confirms, switches to edit mode and sets the caption "&amp;Grabar Mod.",
    ''' which makes Grabar call Modificar instead of Insertar. When detail rows exist, branch and
    ''' type are locked; otherwise the grid is unbound. Focus goes to the technician box whatever
    ''' the answer.
    ''' </summary>
    Private Sub Modificar()
        Dim dialogo As frmMensaje = New frmMensaje
        dialogo.lblMensaje.Text = "Desea modificar el Comprobante"
        dialogo.ShowDialog()
        If dialogo.DialogResult = DialogResult.Yes Then
            DeshabilitarBotones()
            cmdGrabar.Text = "&Grabar Mod."
            If dtDetalle.Rows.Count > 0 Then
                txtSucursal.ReadOnly = True
                txtTipoComprobante.ReadOnly = True

            Else
                dgDetalle.TableStyles.Clear()
                dgDetalle.DataSource = Nothing
            End If
        End If
        dialogo.Dispose()
        txtTecnico.Focus()
    End Sub

    ''' <summary>
    ''' Validates in a fixed order and stops at the first problem, moving focus to the field at
    ''' fault. It then inserts or updates according to the caption. Any failure leaves the form in
    ''' edit mode with the data still in place.
    ''' </summary>
    Private Sub Grabar()
        If txtSucursal.Text.Trim = "" Then
            Mensaje("Ingrese una Sucursal")
            txtSucursal.Focus()
            Exit Sub
        End If

        If txtTipoComprobante.Text.Trim = "" Then
            Mensaje("Ingrese un Tipo de Comprobante")
            txtTipoComprobante.Focus()
            Exit Sub
        End If

        ' An empty number means txtTipoComprobante_Validated found no usable range for this
        ' branch, type and machine.
        If txtNumero.Text = "" Then
            Mensaje("Este comprobante no tiene un rango asignado")
            txtTipoComprobante.Focus()
            Exit Sub
        End If

        If txtFechaRecepcion.FechaCadena = "" Then
            Mensaje("Ingrese una fecha de Recepción")
            txtFechaRecepcion.Focus()
            Exit Sub
        End If

        If txtTecnico.Text = "" Then
            Mensaje("Ingrese un encargado de la recepción")
            txtTecnico.Focus()
            Exit Sub
        End If

        If txtCliente.Text = "" Then
            Mensaje("Ingrese un Cliente")
            txtCliente.Focus()
            Exit Sub
        End If

        If txtContacto.Text = "" Then
            Mensaje("Ingrese un Contacto")
            txtContacto.Focus()
            Exit Sub
        End If

        ' An empty detail only warns and resets the line entry, so focus lands on the service box.
        If dtDetalle.Rows.Count = 0 Then
            Mensaje("Ingrese el detalle de Recepción")
            AgregarNuevoDetalle()
            Exit Sub
        End If

        ' The caption is the only thing that separates insert from update; Modificar sets "&Grabar
        ' Mod." and the steps after a save restore "&Grabar".
        If cmdGrabar.Text = "&Grabar" Then
            If sentRecepcion.Insertar(txtTecnico.Tag, txtNumero.Text, txtCliente.Tag, txtFechaRecepcion.FechaCadena, dtDetalle, IpMaquina, Val(txtSucursal.Tag), Val(txtTipoComprobante.Tag), UsuCodigo, EmpCodigo, txtContacto.Text.Trim, TextBox1.Text, TextBox2.Text, TextBox3.Text, TextBox4.Text, TextBox5.Text, TextBox6.Text, TextBox7.Text) Then
                Mensaje("Registro guardado correctamente")
            Else
                Mensaje("El registro no se ha guardado")
                Exit Sub
            End If
        Else
            ' The update is keyed by the reception in Tag, which was loaded by navigation or
            ' search.
            If sentRecepcion.Modificar(Val(Me.Tag), txtNumero.Text, txtTecnico.Tag, txtCliente.Tag, txtFechaRecepcion.FechaCadena, dtDetalle, IpMaquina, Val(txtSucursal.Tag), Val(txtTipoComprobante.Tag), UsuCodigo, EmpCodigo, txtContacto.Text.Trim, TextBox1.Text, TextBox2.Text, TextBox3.Text, TextBox4.Text, TextBox5.Text, TextBox6.Text, TextBox7.Text) Then
                Mensaje("Registro Modificado")
            Else
                Mensaje("Registro No se Modifico")
                Exit Sub
            End If
        End If

        ' After a successful save the form returns to browse mode, the key list is marked stale,
        ' and branch and type are unlocked.
        HabilitarBotones()
        cmdNuevo.Focus()
        CargarDatos = True
        txtSucursal.ReadOnly = False
        txtTipoComprobante.ReadOnly = False

        ' After an update the record stays on screen and only the caption is reset. After an
        ' insert the form is cleared, the keys are reloaded and the last key is shown.
        If cmdGrabar.Text = "&Grabar Mod." Then
            cmdGrabar.Text = "&Grabar"
        Else
            Limpiar()
            ' With detail loading off, the rebind inside VerificarDatos skips the grid; the
            ' position is moved to the last key and rebound with detail loading back on just
            ' after.
            actualizaDetalle = False
            VerificarDatos()
            actualizaDetalle = True
            ' Moves to the last row of the freshly loaded dtCodigo; for example, 12 keys put the
            ' position at 11.
            Me.BindingContext(dtCodigo).Position = Me.BindingContext(dtCodigo).Count - 1
            AsignarDataBinds()
        End If

    End Sub

    ''' <summary>
    ''' Returns to browse mode with the key list marked stale, and locks branch and type, unlike
    ''' Grabar, which unlocks them. Cancelling a modification keeps the values on screen and only
    ''' drops the picked line. Cancelling a new record clears the form and rebinds through
    ''' VerificarDatos.
    ''' </summary>
    Private Sub Cancelar()
        HabilitarBotones()
        cmdNuevo.Focus()
        CargarDatos = True
        txtSucursal.ReadOnly = True
        txtTipoComprobante.ReadOnly = True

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
    ''' Does nothing without a current record (Tag 0). After confirmation it refuses to delete when
    ''' any OTCABECERA row for this reception has a nonzero CODVENTAS. For example, rows with 0 and
    ''' 37 give a maximum of 37, which blocks deletion, while all zeros allow it.
    ''' </summary>
    Private Sub Eliminar()
        If Val(Me.Tag) = 0 Then
            cmdNuevo.Focus()
            Exit Sub
        End If

        Dim dialogo As frmMensaje = New frmMensaje
        dialogo.lblMensaje.Text = "¿Está seguro de eliminar este registro?"
        dialogo.ShowDialog()
        If dialogo.DialogResult = DialogResult.Yes Then
            Dim cantidadposterior As Double
            ' Val keeps the concatenated key numeric, so only digits from Tag reach the SQL text.
            cantidadposterior = sentFuncion.ExecuteScalar("SELECT MAX(ISNULL(CODVENTAS,0)) FROM OTCABECERA WHERE CODRECEPCION = " & Val(Me.Tag) & " ")
            If Not cantidadposterior = 0 Then
                Mensaje("No puede elimianr esta Recepcion")
                dialogo.Dispose()
                Exit Sub
            End If
            ' On success the form is cleared, the key list is reloaded and the current position is
            ' rebound before the message.
            If sentRecepcion.Eliminar(Val(Me.Tag), txtTecnico.Tag, txtCliente.Tag, txtFechaRecepcion.FechaCadena, dtDetalle, IpMaquina, Val(txtSucursal.Tag), Val(txtTipoComprobante.Tag), UsuCodigo, EmpCodigo) Then
                Limpiar()
                CargarDatos = True
                VerificarDatos()
                Mensaje("Registro Eliminado")
            Else
                Mensaje("Registro no eliminado")
            End If
        End If
        dialogo.Dispose()
        cmdNuevo.Focus()
    End Sub

    ''' <summary>
    ''' Each navigation step first makes sure dtCodigo is loaded, then moves the shared
    ''' BindingContext position. AsignarDataBinds reads the new key through the Tag binding.
    ''' </summary>
    Private Sub Primero()
        VerificarDatos()
        Me.BindingContext(dtCodigo).Position = 0
        AsignarDataBinds()
    End Sub

    Private Sub Anterior()
        VerificarDatos()
        ' The position cannot go outside the list, so Anterior on the first record, or Siguiente
        ' on the last, rebinds the same record.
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
    ''' Opens a lookup over receptions joined to voucher type, branch, customer and technician. A
    ''' nonzero selection becomes the form's Tag and is loaded with AsignarDataBindsBuscar. The
    ''' BindingContext position does not change, so a later Anterior or Siguiente moves from the
    ''' earlier position, not from the found record.
    ''' </summary>
    Private Sub Buscar()
        Buscar_Tabla("OTRECEPCION R INNER JOIN TIPOCOMPROBANTE TC ON R.CODCOMPROBANTE = TC.CODCOMPROBANTE " & _
                     "INNER JOIN SUCURSAL S ON R.CODSUCURSAL = S.CODSUCURSAL " & _
                     "INNER JOIN CLIENTES CL ON R.CODCLIENTE = CL.CODCLIENTE " & _
                     "INNER JOIN OTTECNICO T ON R.CODTECNICO = T.CODTECNICO", _
                     "CAST(R.NUMRECEPCION AS VARCHAR)+' / '+TC.NUMTIPOCOMPRO ", "CODRECEPCION", _
                     "CONVERT(VARCHAR(10), R.FECHARECEPCION, 103)", "Buscar Recepción" _
                     , "R.CODEMPRESA = ", "", "", "NUMSUCURSAL", "Sucursal", _
                     "RTRIM(CL.APELLIDO)+' '+RTRIM(CL.NOMBRE)", "Cliente", "T.DESTECNICO", "Recepción", "", "", "")

        If Campo_clave_tablas <> 0 Then
            Me.Tag = Campo_clave_tablas
            AsignarDataBindsBuscar()
        End If
    End Sub
#End Region

#Region "DATA BINDS"

    ''' <summary>
    ''' Removes every binding on the form and header controls. The values already pushed into them
    ''' stay as plain text.
    ''' </summary>
    Private Sub LimpiarDatabinds()
        Me.DataBindings.Clear()
        txtSucursal.DataBindings.Clear()
        txtTipoComprobante.DataBindings.Clear()
        txtTecnico.DataBindings.Clear()
        txtCliente.DataBindings.Clear()
        txtFechaRecepcion.DataBindings.Clear()
        lblSucursal.DataBindings.Clear()
        lblTipoComprobante.DataBindings.Clear()
        txtNumero.DataBindings.Clear()
        lblTecnico.DataBindings.Clear()
        lblCliente.DataBindings.Clear()
        lblTelefono.DataBindings.Clear()
        txtContacto.DataBindings.Clear()

        TextBox1.DataBindings.Clear()
        TextBox2.DataBindings.Clear()
        TextBox3.DataBindings.Clear()
        TextBox4.DataBindings.Clear()
        TextBox5.DataBindings.Clear()
        TextBox6.DataBindings.Clear()
        TextBox7.DataBindings.Clear()

        txtFechaRecepcion.Refresh()
    End Sub

    ''' <summary>
    ''' Binds Tag to the current dtCodigo row to obtain the key, fetches that header into
    ''' dtDescripcion and binds each control so it takes the header's value. It loads the detail if
    ''' allowed and then removes all bindings, so later typing does not write back into the tables.
    ''' A key of 0 skips everything after the Tag binding.
    ''' </summary>
    Private Sub AsignarDataBinds()

        LimpiarDatabinds()
        Me.DataBindings.Add(New Binding("Tag", dtCodigo, "CODRECEPCION"))
        ' The previous header table is emptied before being replaced with the newly fetched one.
        dtDescripcion.Rows.Clear()
        dtDescripcion = sentRecepcion.DsRecorrerDescripcion(Val(Me.Tag))
        If Not Val(Me.Tag) = 0 Then
            txtSucursal.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODSUCURSAL"))
            txtSucursal.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMSUCURSAL"))
            lblSucursal.DataBindings.Add(New Binding("Text", dtDescripcion, "DESSUCURSAL"))

            txtTipoComprobante.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODCOMPROBANTE"))
            txtTipoComprobante.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMTIPOCOMPRO"))
            lblTipoComprobante.DataBindings.Add(New Binding("Text", dtDescripcion, "DESCOMPROBANTE"))

            TextBox1.DataBindings.Add(New Binding("Text", dtDescripcion, "NROCHAPA"))
            TextBox2.DataBindings.Add(New Binding("Text", dtDescripcion, "MARCAVEHICULO"))
            TextBox3.DataBindings.Add(New Binding("Text", dtDescripcion, "TIPOVEHICULO"))
            TextBox4.DataBindings.Add(New Binding("Text", dtDescripcion, "NROINYECTOR"))
            TextBox5.DataBindings.Add(New Binding("Text", dtDescripcion, "NROTURBO"))
            TextBox6.DataBindings.Add(New Binding("Text", dtDescripcion, "CHOFER"))
            TextBox7.DataBindings.Add(New Binding("Text", dtDescripcion, "NROBOMBA"))

            txtNumero.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMRECEPCION"))
            txtFechaRecepcion.DataBindings.Add(New Binding("Text", dtDescripcion, "FECHARECEPCION"))
            txtTecnico.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODTECNICO"))
            txtTecnico.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMTECNICO"))
            lblTecnico.DataBindings.Add(New Binding("Text", dtDescripcion, "DESTECNICO"))
            txtCliente.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODCLIENTE"))
            txtCliente.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMCLIENTE"))
            lblCliente.DataBindings.Add(New Binding("Text", dtDescripcion, "DESCLIENTE"))
            lblTelefono.DataBindings.Add(New Binding("Text", dtDescripcion, "TELEFONO"))

            txtContacto.DataBindings.Add(New Binding("Text", dtDescripcion, "CONTACTO"))

            If actualizaDetalle = True Then
                CargarDetalle()
            End If
        End If
        ' Unbinding at the end turns the controls into plain editable fields that hold the copied
        ' values.
        LimpiarDatabinds()
    End Sub

    ''' <summary>
    ''' Same copying as AsignarDataBinds, except Tag is not bound to dtCodigo, so the key chosen in
    ''' Buscar is kept.
    ''' </summary>
    Private Sub AsignarDataBindsBuscar()
        LimpiarDatabinds()
        dtDescripcion.Rows.Clear()
        dtDescripcion = sentRecepcion.DsRecorrerDescripcion(Val(Me.Tag))
        If Not Val(Me.Tag) = 0 Then
            txtSucursal.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODSUCURSAL"))
            txtSucursal.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMSUCURSAL"))
            lblSucursal.DataBindings.Add(New Binding("Text", dtDescripcion, "DESSUCURSAL"))
            txtTipoComprobante.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODCOMPROBANTE"))
            txtTipoComprobante.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMTIPOCOMPRO"))
            lblTipoComprobante.DataBindings.Add(New Binding("Text", dtDescripcion, "DESCOMPROBANTE"))
            txtNumero.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMRECEPCION"))
            txtFechaRecepcion.DataBindings.Add(New Binding("Text", dtDescripcion, "FECHARECEPCION"))
            txtTecnico.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODTECNICO"))
            txtTecnico.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMTECNICO"))
            lblTecnico.DataBindings.Add(New Binding("Text", dtDescripcion, "DESTECNICO"))
            txtCliente.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODCLIENTE"))
            txtCliente.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMCLIENTE"))
            lblCliente.DataBindings.Add(New Binding("Text", dtDescripcion, "DESCLIENTE"))
            lblTelefono.DataBindings.Add(New Binding("Text", dtDescripcion, "TELEFONO"))
            txtContacto.DataBindings.Add(New Binding("Text", dtDescripcion, "CONTACTO"))

            TextBox1.DataBindings.Add(New Binding("Text", dtDescripcion, "NROCHAPA"))
            TextBox2.DataBindings.Add(New Binding("Text", dtDescripcion, "MARCAVEHICULO"))
            TextBox3.DataBindings.Add(New Binding("Text", dtDescripcion, "TIPOVEHICULO"))
            TextBox4.DataBindings.Add(New Binding("Text", dtDescripcion, "NROINYECTOR"))
            TextBox5.DataBindings.Add(New Binding("Text", dtDescripcion, "NROTURBO"))
            TextBox6.DataBindings.Add(New Binding("Text", dtDescripcion, "CHOFER"))
            TextBox7.DataBindings.Add(New Binding("Text", dtDescripcion, "NROBOMBA"))

            'DataBinding Detalle
            If actualizaDetalle = True Then
                CargarDetalle()
            End If
        End If
        LimpiarDatabinds()

    End Sub

#End Region

#Region "Funciones Detalle"

    ''' <summary>
    ''' Commits the entry controls as a detail line. A service, a nonzero quantity and a non-blank
    ''' fault are required. The line is then appended or overwrites the picked line, the grid style
    ''' is rebuilt and the grid rebound with its last row current, and the entry controls are reset.
    ''' </summary>
    Private Sub AgregarDetalle()

        If txtProducto.Tag = 0 Then
            Mensaje("Ingrese un Servicio")
            txtProducto.Focus()
            Exit Sub
        End If

        ' The quantity is checked through the control's TxtMonedaBase value, not its text, so a
        ' value of 0 is refused.
        If txtCantidad.TxtMonedaBase = 0 Then
            Mensaje("Ingrese una Cantidad")
            txtCantidad.Focus()
            Exit Sub
        End If

        If txtFalla.Text.Trim() = "" Then
            Mensaje("Ingrese la Falla Aparente")
            txtFalla.Focus()
            Exit Sub
        End If

        MakeDatasetDetalle()
        MakeStyleDetalle()
        If Me.dtDetalle.Rows.Count <> 0 Then
            dgDetalle.DataSource = Me.dtDetalle
            Dim currentRow As Integer
            currentRow = Me.dtDetalle.Rows.Count - 1
            Dim Cell As New DataGridCell(currentRow, 0)
            dgDetalle.CurrentCell = Cell
        Else
            dgDetalle.TableStyles.Clear()
            dgDetalle.DataSource = Nothing
        End If
        AgregarNuevoDetalle()
    End Sub

    ''' <summary>
    ''' Restores the resting add and delete icons to the front and clears the line entry, with the
    ''' quantity defaulting to "1". It does not change estadoDetalle, so a line picked from the grid
    ''' stays marked for overwrite.
    ''' </summary>
    Private Sub AgregarNuevoDetalle()
        Volcar1.BringToFront()
        Volcar2.SendToBack()
        Borrar1.BringToFront()
        Borrar2.SendToBack()

        CodTipoServicio = 0
        txtProducto.Tag = 0
        txtProducto.Text = ""
        lblProducto.Text = ""
        txtCantidad.Text = "1"
        txtFalla.Text = ""
        txtObservacion.Text = ""

        If cmdGrabar.Enabled = True Then
            txtProducto.Focus()
        Else
            cmdNuevo.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Copies dtDetalle row linea into the entry controls. An index outside the rows raises an
    ''' exception, which dgDetalle_MouseUp catches.
    ''' </summary>
    Private Sub CargarLineaDetalle()
        CodTipoServicio = dtDetalle.Rows(linea).Item("CODTIPOSERVICIO")
        txtProducto.Tag = dtDetalle.Rows(linea).Item("CODTIPOSERVICIO")
        txtProducto.Text = dtDetalle.Rows(linea).Item("NUMTIPOSERVICIO")
        lblProducto.Text = dtDetalle.Rows(linea).Item("DESTIPOSERVICIO")
        txtCantidad.Text = dtDetalle.Rows(linea).Item("CANTIDAD")
        txtFalla.Text = dtDetalle.Rows(linea).Item("FALLA")
        txtObservacion.Text = dtDetalle.Rows(linea).Item("OBSERVACION")
    End Sub

    Private Sub EliminarDetalle()
        If linea >= 0 Then

            ' Tag 0, or no grid line picked (estadoDetalle not 2), means no line was loaded from
            ' the grid into the entry controls, so there is nothing to delete.
            If txtProducto.Tag = 0 Or estadoDetalle <> 2 Then
                Try
                    dgDetalle.UnSelect(dgDetalle.CurrentRowIndex)
                Catch ex As Exception
                Finally
                    txtSucursal.Focus()
                End Try
                Exit Sub
            End If

            Dim dialogo As frmMensaje = New frmMensaje
            dialogo.lblMensaje.Text = "Desea eliminar este detalle?"
            dialogo.ShowDialog()
            If dialogo.DialogResult = DialogResult.Yes Then

                Dim newDataSet1 As New DataSet
                Dim Currentrow As Integer
                ' The index is copied and linea reset before deleting, so detail editing no longer
                ' points at the removed row.
                Currentrow = linea
                linea = 0
                Try
                    dtDetalle.Rows(Currentrow).Delete()
                Catch ex As Exception
                    Mensaje("Seleccione una Linea!")
                End Try
                ' Renumbering keeps LINEA equal to position plus one, the same rule
                ' MakeDatasetDetalle uses when appending.
                For Currentrow = 0 To dtDetalle.Rows.Count - 1
                    dtDetalle.Rows(Currentrow).Item("LINEA") = Currentrow + 1
                Next Currentrow
                estadoDetalle = 0
            Else
                dgDetalle.UnSelect(dgDetalle.CurrentRowIndex)
            End If
            dialogo.Dispose()
        End If

        ' Rebinds the grid, or unbinds it when the last line was removed, and clears the entry
        ' controls.
        If dtDetalle.Rows.Count <> 0 Then
            dgDetalle.DataSource = dtDetalle
            Dim currentRow As Integer
            currentRow = dtDetalle.Rows.Count - 1
            Dim Cell As New DataGridCell(currentRow, 0)
            dgDetalle.CurrentCell = Cell
        Else
            dgDetalle.TableStyles.Clear()
            dgDetalle.DataSource = Nothing
        End If
        AgregarNuevoDetalle()

    End Sub

#End Region

#Region "REPORTES"

    ''' <summary>
    ''' Builds the reception report for the key in Tag and shows it in a separate, non-modal,
    ''' maximized viewer with the group tree hidden.
    ''' </summary>
    Private Sub infRecepcion()
        Ver = New VerInformes
        reporte = New Reportes.impRecepcion
        reporte.SetDataSource(informe.ImpRecepcion(Val(Me.Tag)))
        Ver.MyCrystalReportViewer1.DisplayGroupTree = False
        Ver.MyCrystalReportViewer1.ReportSource = reporte
        Ver.WindowState = FormWindowState.Maximized
        Ver.Show()
    End Sub

#End Region

    ''' <summary>
    ''' Opens the customer dialog with the typed customer number prefilled. Campo_clave_tablas is
    ''' zeroed first so an earlier lookup result cannot carry over. On OK the client validation
    ''' handler is run directly; that handler does not use its event argument.
    ''' </summary>
    Sub CargarCliente()
        Dim Cargar As New ClienteMostrador
        Dim objFuncion As New Funcion.Funcion

        Campo_clave_tablas = 0

        Cargar.TextBox2.Text = txtCliente.Text
        Cargar.TextBox4.Focus()
        Cargar.ShowDialog()
        Dim e As System.EventArgs
        If Cargar.DialogResult = DialogResult.OK Then
            txtCliente_Validated(Me, e)
        Else
            txtCliente.Focus()
        End If
        Cargar.Dispose()
    End Sub

    Private Sub txtCliente_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtCliente.TextChanged

    End Sub

    Private Sub Label12_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label12.Click

    End Sub

    Private Sub txtContacto_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtContacto.TextChanged

    End Sub

    Private Sub txtTecnico_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtTecnico.TextChanged

    End Sub

    Private Sub TextBox1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox1.TextChanged

    End Sub

    ''' <summary>
    ''' Same filtering as the other boxes. Enter walks the extra fields in the order TextBox1, 2, 3,
    ''' 4, 5, 7, 6 and then the service box.
    ''' </summary>
    Private Sub TextBox1_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox1.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                TextBox2.Focus()
                KeyAscii = 0
            End If
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub TextBox2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox2.TextChanged

    End Sub

    Private Sub TextBox2_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox2.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                TextBox3.Focus()
                KeyAscii = 0
            End If
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub TextBox3_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox3.TextChanged

    End Sub

    Private Sub TextBox3_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox3.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                TextBox4.Focus()
                KeyAscii = 0
            End If
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub TextBox4_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox4.TextChanged

    End Sub

    Private Sub TextBox4_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox4.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                TextBox5.Focus()
                KeyAscii = 0
            End If
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub TextBox5_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox5.TextChanged

    End Sub

    Private Sub TextBox5_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox5.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                ' TextBox5 moves on to TextBox7, not TextBox6, matching the Down arrow order.
                TextBox7.Focus()
                KeyAscii = 0
            End If
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub TextBox6_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox6.TextChanged

    End Sub

    Private Sub TextBox6_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox6.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                txtProducto.Focus()
                KeyAscii = 0
            End If
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Arrow keys follow the same order as Enter through the extra fields, with Up from TextBox1
    ''' returning to the contact box.
    ''' </summary>
    Private Sub TextBox1_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox1.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                txtContacto.Focus()
                e.Handled = True
            Case Keys.Down
                TextBox2.Focus()
                e.Handled = True
        End Select
    End Sub

    Private Sub TextBox2_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox2.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox1.Focus()
                e.Handled = True
            Case Keys.Down
                TextBox3.Focus()
                e.Handled = True
        End Select
    End Sub

    Private Sub TextBox3_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox3.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox2.Focus()
                e.Handled = True
            Case Keys.Down
                TextBox4.Focus()
                e.Handled = True
        End Select
    End Sub

    Private Sub TextBox4_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox4.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox3.Focus()
                e.Handled = True
            Case Keys.Down
                TextBox5.Focus()
                e.Handled = True
        End Select
    End Sub

    Private Sub TextBox5_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox5.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox4.Focus()
                e.Handled = True
            Case Keys.Down
                TextBox7.Focus()
                e.Handled = True
        End Select
    End Sub

    Private Sub TextBox6_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox6.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox7.Focus()
                e.Handled = True
            Case Keys.Down
                txtProducto.Focus()
                e.Handled = True
        End Select
    End Sub

    Private Sub TextBox7_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox7.TextChanged

    End Sub

    Private Sub TextBox7_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox7.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                TextBox6.Focus()
                KeyAscii = 0
            End If
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub TextBox7_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox7.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox5.Focus()
                e.Handled = True
            Case Keys.Down
                TextBox6.Focus()
                e.Handled = True
        End Select
    End Sub

    ''' <summary>
    ''' Opens the work-order form modally, and only for a record that has a key in Tag.
    ''' MDIServicios.SoltarBindings is called on the new form before it is shown.
    ''' </summary>
    Private Sub cmdOrden_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOrden.Click
        If Not Me.Tag = 0 Then
            Dim Orden As New OrdenTrabajo
            MDIServicios.SoltarBindings(Orden)
            Orden.ShowDialog()
        Else
            Mensaje("Primero debe grabar esta Recepcion")
        End If
    End Sub

    ''' <summary>
    ''' Enter moves to the fault box but is not consumed, so it is also passed on to the quantity
    ''' box.
    ''' </summary>
    Private Sub txtCantidad_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtCantidad.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                txtFalla.Focus()
            End If
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub lblNumero_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    ''' <summary>
    ''' Enter on the number box moves to the technician box and is consumed.
    ''' </summary>
    Private Sub txtNumero_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtNumero.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                txtTecnico.Focus()
                KeyAscii = 0
            End If
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub


    Private Sub txtNumero_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtNumero.TextChanged

    End Sub

    ''' <summary>
    ''' The number is checked by crear_validated_codigo against NUMRECEPCION in OTRECEPCION, and the
    ''' returned text is shown through Mensaje.
    ''' </summary>
    Private Sub txtNumero_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtNumero.Validated
        Mensaje(funcion.crear_validated_codigo(cmdGrabar, txtNumero, txtTecnico, "CODRECEPCION", "OTRECEPCION", "NUMRECEPCION", EmpCodigo))
    End Sub


    Private Sub txtTipoComprobante_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtTipoComprobante.TextChanged

    End Sub

    Private Sub lblTelefono_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblTelefono.Click

    End Sub

End Class
