' Drives a work-order solution screen: on load it builds the detail and lookup tables, looks up
' the default tax and currency codes, clears the fields, applies the saved window state and
' gradient colours from ElriVo.xml, and then loads the list of work-order codes. Toolbar clicks go
' to private methods that move the form between browse mode (HabilitarBotones) and edit mode
' (DeshabilitarBotones). The CargarDatos flag is shared state: setting it True makes the next
' VerificarDatos refetch dtCodigo before rebinding. The caption of cmdGrabar ("&Grabar" or
' "&Grabar Mod.") also marks edit mode, and Grabar reads it. On close, the window state and colour
' names are written back into the same XML file.
Imports System.Windows.Forms
Imports CrystalDecisions.Shared
Imports System.Drawing

Partial Public Class OrdenTrabajoSolucion
    Inherits System.Windows.Forms.Form

#Region " Metodos "

    ''' <summary>
    ''' One handler serves both colour pickers. It repaints the gradient and stores each colour's
    ''' Name in Color1/Color2, which _Closing writes to ElriVo.xml. For a colour with no known name,
    ''' Color.Name is its hex ARGB string, and ColorDesdeNombre later receives that string back.
    ''' </summary>
    Private Sub ColorChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles BottomRightColor.ColorChanged, _
            TopLeftColor.ColorChanged
        Me.Refresh()
        Color1 = TopLeftColor.Color.Name.ToString()
        Color2 = BottomRightColor.Color.Name.ToString()
    End Sub

    ''' <summary>
    ''' The base method is not called, so this gradient is the whole background. ForwardDiagonal
    ''' blends from TopLeftColor at the top-left corner to BottomRightColor at the bottom-right.
    ''' </summary>
    Protected Overrides Sub OnPaintBackground(ByVal e As System.Windows.Forms.PaintEventArgs)
        Dim gradientbrush As System.Drawing.Brush = Nothing
        ' LinearGradientBrush throws for an empty rectangle, such as a zero-size client area. The
        ' empty Catch then skips painting for that cycle, and Finally still releases any brush
        ' that was created.
        Try
            gradientbrush = New System.Drawing.Drawing2D.LinearGradientBrush(Me.ClientRectangle, TopLeftColor.Color, BottomRightColor.Color, System.Drawing.Drawing2D.LinearGradientMode.ForwardDiagonal)
            e.Graphics.FillRectangle(gradientbrush, Me.ClientRectangle)
        Catch
        Finally
            If gradientbrush IsNot Nothing Then gradientbrush.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Calls MostrarDatagrid(0) and ignores any failure, so a resize that happens before the data
    ''' is ready does not stop the form. Refresh then repaints the gradient at the new size.
    ''' </summary>
    Private Sub _Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        Try
            MostrarDatagrid(0)
        Catch ex As Exception
        End Try
        Me.Refresh()
    End Sub

    ''' <summary>
    ''' Reads ElriVo.xml from the folder of the executing assembly. Under configuration/Usuario, an
    ''' add entry keyed by the form name sets the window state ("1" maximized, anything else
    ''' normal). Keys Name &amp; "Color1" and Name &amp; "Color2" give the gradient colours by name.
    ''' Absent keys leave the designer defaults.
    ''' </summary>
    Private Sub Configuraciones()
        Dim ensamblado As Reflection.Assembly
        Dim Ruta As String
        Dim Act As String
        ensamblado = Reflection.Assembly.GetExecutingAssembly
        Ruta = ensamblado.Location
        Act = IO.Path.GetDirectoryName(Ruta)
        ' The file path is the assembly folder joined with a backslash. Doc.Load throws if the
        ' file is missing, and nothing here catches it, so the exception reaches _Load.
        Dim FInfo As New IO.FileInfo(Act & "\ElriVo.xml")
        Dim Doc As New Xml.XmlDocument
        Doc.Load(FInfo.FullName)
        Dim nodo As Xml.XmlNode
        ' Item returns the first child element with that name. The file must contain
        ' configuration/Usuario, or the loop fails on Nothing.
        For Each nodo In Doc.Item("configuration").Item("Usuario")
            ' Only "add" elements are read. Comments and other elements under Usuario are skipped.
            ' Every add element needs key and value attributes.
            If nodo.Name = "add" Then
                If nodo.Attributes.GetNamedItem("key").Value = Me.Name.ToString() Then
                    If nodo.Attributes.GetNamedItem("value").Value = "1" Then
                        Me.WindowState = FormWindowState.Maximized
                    Else
                        Me.WindowState = FormWindowState.Normal
                    End If
                End If
                ' The three key tests are independent. For a form named "F", the keys "F",
                ' "FColor1" and "FColor2" never match the same node. If a key appears twice, the
                ' later node wins.
                If nodo.Attributes.GetNamedItem("key").Value = Me.Name.ToString & "Color1" Then
                    TopLeftColor.Color = ColorDesdeNombre(nodo.Attributes.GetNamedItem("value").Value.ToString())
                End If
                If nodo.Attributes.GetNamedItem("key").Value = Me.Name.ToString & "Color2" Then
                    BottomRightColor.Color = ColorDesdeNombre(nodo.Attributes.GetNamedItem("value").Value.ToString())
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' The string "0" means "no message" and is silently ignored. Any other text goes into
    ''' WinPopup1 with the ElriVo title, auto-show and auto-hide.
    ''' </summary>
    Public Sub Mensaje(ByVal mensaje_desplegar As String)
        If mensaje_desplegar <> "0" Then
            WinPopup1.WinPopupTitulo = "ElriVo"
            WinPopup1.WinPopupMensaje = mensaje_desplegar
            WinPopup1.WinPopupAutoHide = True
            WinPopup1.WinPopupGosthSpeed = 25
            WinPopup1.WinPopupAutoShow = True
            WinPopup1.WinPopupGosth = True
        End If
    End Sub

    ''' <summary>
    ''' Mirrors Configuraciones but writes instead of reads. It only changes add entries that
    ''' already exist. A key missing from the file is never created, so that setting is not saved.
    ''' </summary>
    Private Sub _Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        Dim ensamblado As Reflection.Assembly
        Dim Ruta As String
        Dim Act As String
        ensamblado = Reflection.Assembly.GetExecutingAssembly
        Ruta = ensamblado.Location
        Act = IO.Path.GetDirectoryName(Ruta)
        Dim FInfo As New IO.FileInfo(Act & "\ElriVo.xml")
        Dim Doc As New Xml.XmlDocument
        Doc.Load(FInfo.FullName)
        Dim nodo As Xml.XmlNode
        For Each nodo In Doc.Item("configuration").Item("Usuario")
            If nodo.Name = "add" Then
                If nodo.Attributes.GetNamedItem("key").Value = Me.Name.ToString() Then
                    ' Only Maximized is stored as "1". Normal and Minimized are both stored as
                    ' "0", so a minimized form reopens in normal state.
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
            End If
        Next
        ' Saves the whole document over the original file. A failure here is not caught and
        ' surfaces while the form is closing.
        Doc.Save(FInfo.FullName)
    End Sub

    ''' <summary>
    ''' Attached by AddHandler in Texto rather than a Handles clause. Asc(Chr(27)) is 27, the same
    ''' value as Keys.Escape, so Escape closes the form.
    ''' </summary>
    Private Sub Salir(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim Key As Short
        Key = Asc(e.KeyChar)
        If Key = Keys.Escape Then Me.Close()
    End Sub

    ''' <summary>
    ''' Browse mode: navigation, search, edit and delete are enabled, save and cancel are disabled,
    ''' and the four detail buttons are hidden.
    ''' </summary>
    Private Sub HabilitarBotones()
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
    ''' Edit mode is the exact inverse of HabilitarBotones. Navigation and search are off, so the
    ''' bound position cannot move while edits are unsaved.
    ''' </summary>
    Private Sub DeshabilitarBotones()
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
    ''' Refetches only when CargarDatos is True, then clears the flag, so later navigation reuses
    ''' the same table. Callers set the flag to force a reload after a save, cancel or delete.
    ''' </summary>
    Private Sub VerificarDatos()
        If CargarDatos = True Then
            ' The old rows are cleared before dtCodigo is replaced by the table that
            ' DsRecorrerCodigo returns. AsignarDataBinds is then called on the new table.
            dtCodigo.Rows.Clear()
            dtCodigo = sentOrdenTrabajo.DsRecorrerCodigo(EmpCodigo)
            AsignarDataBinds()
            CargarDatos = False
        End If
    End Sub

    ''' <summary>
    ''' Resets the form to "no work order". Me.Tag = 0 is the value that Grabar and Eliminar check
    ''' through Val(Me.Tag). The textbox Tags hold the codes passed to the save calls, so they are
    ''' reset to 0 along with their text.
    ''' </summary>
    Private Sub Limpiar()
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
        TextBox8.Text = ""
        TextBox9.Text = ""
        TextBox10.Text = ""
        TextBox11.Text = ""
        TextBox12.Text = ""
        TextBox13.Tag = 0
        TextBox13.Text = ""
        TextBox14.Text = ""
        TextBox15.Tag = 0
        TextBox15.Text = ""
        TextBox16.Text = ""
        TextBox17.Text = ""
        TxtMoneda1.Text = ""
        TxtMoneda2.Text = ""
        TxtMoneda3.Visible = False
        TxtMoneda3.Text = ""
        Label2.Text = ""
        Label11.Text = ""
        Label13.Text = ""
        Label15.Text = ""
        Label16.Text = ""
        Label18.Text = ""
        Label26.Text = ""
        Label30.Text = ""
        Label36.Text = ""
        CheckBox1.Checked = False
        Fecha1.ResetText()
        Fecha2.ResetText()
        Fecha3.ResetText()
        Fecha4.ResetText()
        Fecha5.ResetText()
        ' Clears both detail tables and detaches the grid. These tables must already exist, which
        ' is why Texto runs before Limpiar in _Load.
        dtDetalleProblema.Rows.Clear()
        dtDetalleSolucion.Rows.Clear()
        dgDetalle.DataSource = Nothing
        dgDetalle.TableStyles.Clear()
        linea = 0
        estadoDetalle = 0
        ' The grid has just been emptied, so any error from UnSelect is ignored.
        Try
            dgDetalle.UnSelect(dgDetalle.CurrentRowIndex)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Creates the working tables, the default lookups, the captions and the tooltips. It runs once
    ''' per load, so Salir is attached only once.
    ''' </summary>
    Private Sub Texto()
        dtCodigo = New DataTable("CODIGO")
        dtDescripcion = New DataTable("DESCRIPCION")
        MakeTableDetalleProblema()
        MakeTableDetalleSolucion()
        ' The default IVA and currency are the rows whose PRIORIDAD is '1' for the company. The
        ' IVA description is formatted in SQL: with CANDECIMALESCANTIDAD = 2 and a rate of 12, STR
        ' gives "    12.00" and LTRIM leaves "12.00".
        CodIVA = sentFuncion.Validar_Tabla("CODIVA", "IVA", "PRIORIDAD", "1", EmpCodigo)
        DesIVA = sentFuncion.Descripcion_Tabla("LTRIM(STR(PORCENTAJEIVA, 9, " & CANDECIMALESCANTIDAD & "))", "IVA", "CODIVA", CodIVA, EmpCodigo)
        CodMoneda = sentFuncion.Validar_Tabla("CODMONEDA", "MONEDA", "PRIORIDAD", "1", EmpCodigo)
        DesMoneda = sentFuncion.Descripcion_Tabla("NUMMONEDA", "MONEDA", "CODMONEDA", CodMoneda, EmpCodigo)

        Label1.Text = "Sucursal*"
        Label3.Text = "Tipo de Comprobante*"
        Label4.Text = "Número"
        Label5.Text = "Fecha de Movimiento"
        Label7.Text = "Fecha de Proceso"
        Label8.Text = "Técnico*"
        Label12.Text = "Observación"
        Label14.Text = "Descripción*"
        Label17.Text = "Cliente*"
        Label6.Text = "Marca"
        Label9.Text = "Modelo"
        Label10.Text = "ESN"
        Label19.Text = "Moneda*"
        Label20.Text = "IVA*"
        Label21.Text = "Precio"
        Label23.Text = "Total de la Solución"
        Label24.Text = "Fecha de Recepción"
        Label25.Text = "Hora de Recepción"
        Label27.Text = "Producto"
        Label28.Text = "Fecha Prometida"
        Label29.Text = "Hora Prometida"
        Label31.Text = "Técnico Asignado"
        Label32.Text = "Cantidad"
        Label33.Text = "Fecha Presupuestada"
        Label34.Text = "Estado de la Orden"
        Label35.Text = "Moneda"
        CheckBox1.Text = "Garantía"

        Label4.Font = New Font("Microsoft Sans Serif", 12, System.Drawing.FontStyle.Bold)
        Label16.Font = New Font("Microsoft Sans Serif", 12, System.Drawing.FontStyle.Bold)
        Label16.ForeColor = Color.IndianRed
        Label11.Font = New Font("Microsoft Sans Serif", 8, System.Drawing.FontStyle.Bold)
        Label11.ForeColor = Color.IndianRed
        Label22.Font = New Font("Microsoft Sans Serif", 12, System.Drawing.FontStyle.Bold)
        Label22.ForeColor = Color.IndianRed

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
    ''' The startup order matters. Tables are created before Limpiar clears them, configuration is
    ''' read after the fields are reset, and the form enters browse mode before the records load.
    ''' </summary>
    Private Sub _Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        AsignarEventos(Me)
        Texto()
        Limpiar()
        Configuraciones()
        HabilitarBotones()
        VerificarDatos()
        ' When codOrdenTrabajo is non-zero, the form opens directly on that work order. Its code
        ' goes into Me.Tag before AsignarDataBindsBuscar runs.
        If codOrdenTrabajo <> 0 Then
            Me.Tag = codOrdenTrabajo
            AsignarDataBindsBuscar()
        End If
    End Sub

    Private Sub cmdNuevo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdNuevo.Click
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
        ' The current text of Label22 chooses the argument. "SOLUCIÓN" sends 0 to AgregarDetalle,
        ' and any other text sends 1.
        If Label22.Text = "SOLUCIÓN" Then
            AgregarDetalle(0)
        Else
            AgregarDetalle(1)
        End If
    End Sub

    Private Sub Borrar2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Borrar2.Click
        EliminarDetalle()
    End Sub

    Private Sub Modificar()
        ' A record can be edited only while CODVENTAS on its OTCABECERA row is 0 or NULL; ISNULL
        ' maps NULL to 0. Any other value means it is closed and a message is shown instead.
        If funcion.Descripcion_Tabla("ISNULL(CODVENTAS,0)", "OTCABECERA", "CODOT", Val(Me.Tag), EmpCodigo) = 0 Then
            ' If solution detail rows already exist, the user must confirm first. Without them,
            ' edit mode starts directly and TextBox17 is also unlocked. Either path switches the
            ' caption to "&Grabar Mod.", which Grabar depends on.
            If dtDetalleSolucion.Rows.Count > 0 Then
                Dim mens As frmMensaje
                mens = New frmMensaje
                mens.lblMensaje.Text = "Desea modificar el Comprobante"
                mens.ShowDialog()
                If mens.DialogResult = Windows.Forms.DialogResult.Yes Then
                    DeshabilitarBotones()
                    cmdGrabar.Text = "&Grabar Mod."
                    TextBox16.Focus()
                End If
                mens.Dispose()
            Else
                DeshabilitarBotones()
                cmdGrabar.Text = "&Grabar Mod."
                TextBox17.ReadOnly = False
                TextBox17.Enabled = True
                TextBox16.Focus()
            End If
        Else
            Mensaje("Este registro no puede ser modificado por que está cerrado")
        End If
    End Sub

    ''' <summary>
    ''' Requires a selected work order and at least one problem-detail row. If there are no solution
    ''' rows, InsertarSolucionSinDetalle is used; otherwise InsertarSolucion also receives
    ''' dtDetalleSolucion.
    ''' </summary>
    Private Sub Grabar()
        If Val(Me.Tag) = 0 Then
            Mensaje("Seleccione una Orden de Trabajo")
            cmdModificar.Focus()
            Exit Sub
        End If
        If dtDetalleSolucion.Rows.Count = 0 Then
            If dtDetalleProblema.Rows.Count = 0 Then
                Mensaje("Ingrese el detalle del problema")
                AgregarNuevoDetalle()
                Exit Sub
            End If
            ' The database call happens only while the caption is "&Grabar Mod.". A failed save
            ' shows a message and exits early, leaving the form in edit mode.
            If cmdGrabar.Text = "&Grabar Mod." Then
                If sentOrdenTrabajo.InsertarSolucionSinDetalle(Val(Me.Tag), Label16.Text, Val(TextBox2.Tag), _
                    dtDetalleProblema, Fecha1.FechaCadena, Fecha2.FechaCadena, Val(TextBox7.Tag), Val(TextBox4.Tag), Val(TextBox1.Tag), _
                    UsuCodigo, EmpCodigo, TxtMoneda3.TxtMonedaBase, Fecha5.FechaCadena, TextBox16.Text.Trim, _
                    TextBox15.Tag, TextBox14.Text, Fecha4.FechaCadena) = True Then
                    Mensaje("Registro Modificado")
                Else
                    Mensaje("Registro No se Modifico")
                    Exit Sub
                End If
            End If
        Else
            If dtDetalleProblema.Rows.Count = 0 Then
                Mensaje("Ingrese el detalle del problema")
                AgregarNuevoDetalle()
                Exit Sub
            End If
            If cmdGrabar.Text = "&Grabar Mod." Then
                If sentOrdenTrabajo.InsertarSolucion(Val(Me.Tag), Label16.Text, Val(TextBox2.Tag), _
                    dtDetalleSolucion, dtDetalleProblema, Fecha1.FechaCadena, Fecha2.FechaCadena, Val(TextBox7.Tag), Val(TextBox4.Tag), Val(TextBox1.Tag), _
                    UsuCodigo, EmpCodigo, TxtMoneda3.TxtMonedaBase, Fecha5.FechaCadena, TextBox16.Text.Trim, _
                    TextBox15.Tag, TextBox14.Text, Fecha4.FechaCadena) = True Then
                    Mensaje("Registro Modificado")
                Else
                    Mensaje("Registro No se Modifico")
                    Exit Sub
                End If
            End If
        End If
        ' After a successful pass the form returns to browse mode. CargarDatos is set so the next
        ' VerificarDatos refetches the code list.
        HabilitarBotones()
        cmdModificar.Focus()
        CargarDatos = True
        ' In edit mode only the caption is restored, and the current record stays bound. Otherwise
        ' the form is cleared, reloaded and moved to the last record, for example position 4 when
        ' dtCodigo has 5 rows.
        If cmdGrabar.Text = "&Grabar Mod." Then
            cmdGrabar.Text = "&Grabar"
        Else
            Limpiar()
            ' actualizaDetalle is False only while VerificarDatos runs here, and is set back to
            ' True before the new position is bound.
            actualizaDetalle = False
            VerificarDatos()
            actualizaDetalle = True
            BindingContext(dtCodigo).Position = BindingContext(dtCodigo).Count - 1
            AsignarDataBinds()
        End If
    End Sub

    ''' <summary>
    ''' Discards edits by leaving edit mode, clearing the fields and refetching the code list from
    ''' the database.
    ''' </summary>
    Private Sub Cancelar()
        HabilitarBotones()
        cmdModificar.Focus()
        CargarDatos = True
        Limpiar()
        VerificarDatos()
    End Sub

    Private Sub Eliminar()
        If Val(Me.Tag) <> 0 Then
            ' Deleting is allowed only while FECHACIERRE is NULL. CONVERT style 103 yields
            ' dd/mm/yyyy for a set date, and ISNULL yields '' when the date is NULL. After a
            ' successful delete the form is cleared and reloaded.
            If funcion.Descripcion_Tabla("ISNULL(CONVERT(VARCHAR(10), FECHACIERRE, 103), '')", "OTCABECERA", "CODOT", Val(Me.Tag), EmpCodigo) = "" Then
                Dim mens As frmMensaje
                mens = New frmMensaje
                mens.lblMensaje.Text = "¿Está seguro de eliminar todos los registros?"
                mens.ShowDialog()
                If mens.DialogResult = Windows.Forms.DialogResult.Yes Then
                    If sentOrdenTrabajo.EliminarSolucion(Val(Me.Tag), Label16.Text, Val(TextBox2.Tag), _
                        dtDetalleSolucion, Fecha1.FechaCadena, Fecha2.FechaCadena, Val(TextBox7.Tag), Val(TextBox4.Tag), Val(TextBox1.Tag), _
                        UsuCodigo, EmpCodigo) = True Then
                        Limpiar()
                        CargarDatos = True
                        Call VerificarDatos()
                        Mensaje("Registros Eliminados")
                    Else
                        Mensaje("Registros no fueron Eliminados")
                    End If
                End If
                mens.Dispose()
            Else
                Mensaje("Este registro no puede ser eliminado por que está cerrado")
                ' Leaves before the final focus change when the record is closed. With no work
                ' order selected, only the focus moves.
                Exit Sub
            End If
        End If
        cmdModificar.Focus()
    End Sub

    ''' <summary>
    ''' Each navigation method runs VerificarDatos first, so any pending reload happens before
    ''' moving. The CurrencyManager keeps Position within 0..Count-1, so Anterior at the first row
    ''' and Siguiente at the last row stay in place.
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

    Private Sub Buscar()
        ' Opens the shared search over OTCABECERA, joined to comprobante, sucursal, client,
        ' technician and service type, filtered by company. Each row shows "NUMOT / NUMTIPOCOMPRO"
        ' plus the service type and observation, and CODOT is the key it returns.
        MdBuscador.Buscar_Tabla( _
        "OTCABECERA OT  " & vbCrLf & _
        "INNER JOIN TIPOCOMPROBANTE TC ON OT.CODCOMPROBANTE = TC.CODCOMPROBANTE " & vbCrLf & _
        "INNER JOIN SUCURSAL S ON OT.CODSUCURSAL = S.CODSUCURSAL " & vbCrLf & _
        "INNER JOIN CLIENTES CL ON OT.CODCLIENTE = CL.CODCLIENTE " & vbCrLf & _
        "INNER JOIN OTTECNICO T ON OT.CODTECNICO = T.CODTECNICO" & vbCrLf & _
        "INNER JOIN TIPOSERVICIO TS ON OT.CODTIPOSERVICIO = TS.CODTIPOSERVICIO", _
        vbCrLf & _
        "CAST(OT.NUMOT AS VARCHAR)+' / '+TC.NUMTIPOCOMPRO + " & _
        "RTRIM(TS.DESTIPOSERVICIO)+ ' ' + ISNULL(OT.OBSERVACION, '')", _
        "CODOT", _
        "CONVERT(VARCHAR(10), OT.FECHAMOVIMIENTO, 103)", _
        "Buscar Orden de Trabajo", _
        "OT.CODEMPRESA = ", "", "", _
        "NUMSUCURSAL", "Sucursal", _
        "RTRIM(CL.APELLIDO)+' '+RTRIM(CL.NOMBRE)", "Cliente", _
        "T.DESTECNICO", "Técnico", _
        "", "", "")
        ' Campo_clave_tablas holds the chosen CODOT. Zero means nothing was chosen, and the
        ' current record is kept.
        If Campo_clave_tablas <> 0 Then
            Me.Tag = Campo_clave_tablas
            AsignarDataBindsBuscar()
        End If
    End Sub

    ''' <summary>
    ''' Removes the data bindings from the form and from each bound field. The date controls are
    ''' then refreshed so they show their cleared state.
    ''' </summary>
    Private Sub LimpiarDatabinds()
        Me.DataBindings.Clear()
        TextBox1.DataBindings.Clear()
        TextBox2.DataBindings.Clear()
        TextBox4.DataBindings.Clear()
        TextBox5.DataBindings.Clear()
        TextBox7.DataBindings.Clear()
        TextBox3.DataBindings.Clear()
        TextBox8.DataBindings.Clear()
        TextBox9.DataBindings.Clear()
        TextBox12.DataBindings.Clear()
        TextBox13.DataBindings.Clear()
        TextBox14.DataBindings.Clear()
        TextBox15.DataBindings.Clear()
        TextBox16.DataBindings.Clear()
        TextBox17.DataBindings.Clear()
        CheckBox1.DataBindings.Clear()
        Fecha1.DataBindings.Clear()
        Fecha2.DataBindings.Clear()
        Fecha3.DataBindings.Clear()
        Fecha4.DataBindings.Clear()
        Fecha5.DataBindings.Clear()
        Label2.DataBindings.Clear()
        Label11.DataBindings.Clear()
        Label13.DataBindings.Clear()
        Label15.DataBindings.Clear()
        Label16.DataBindings.Clear()
        Label18.DataBindings.Clear()
        Label26.DataBindings.Clear()
        Label29.DataBindings.Clear()
        Label30.DataBindings.Clear()
        Label36.DataBindings.Clear()
        Fecha1.Refresh()
        Fecha2.Refresh()
        Fecha3.Refresh()
        Fecha4.Refresh()
        Fecha5.Refresh()
    End Sub

#End Region

End Class
