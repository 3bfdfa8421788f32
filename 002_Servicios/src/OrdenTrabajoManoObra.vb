' Drives a Windows Forms screen for recording the labour (mano de obra) lines of an existing work
' order, with a toolbar-style browse/edit cycle. On load it builds the detail tables, clears the
' fields, reads window and gradient settings from an XML file beside the assembly, and fills the
' list of order codes used for first/previous/next/last navigation. Me.Tag carries the key of the
' order on screen, and Modificar, Grabar and Eliminar all act on it. Modificar switches to edit
' mode by changing the save button's caption, and Grabar reads that caption to decide whether to
' send the labour detail to the data layer. Closing the form writes the window state and colours
' back to the same XML file.
#Region "Imports"
Imports System.Xml
Imports System.IO
Imports System.Reflection
Imports SentOrdenTrabajo

#End Region
Partial Public Class OrdenTrabajoManoObra

    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Key of the order to open at load. A caller sets it before showing the form, and _Load jumps
    ''' straight to that order when it is non-zero.
    ''' </summary>
    Public codOrdenTrabajo As Long

    ''' <summary>
    ''' Data-layer object that every query, insert and delete on this screen goes through.
    ''' </summary>
    Private sentOrdenTrabajo As New SentOrdenTrabajo.OrdenTrabajo

    'Para Cargar los Datos cuando se actualizan

    Private CargarDatos As Boolean = True

    ''' <summary>
    ''' Order codes for the current company. Navigation moves the BindingContext position over this
    ''' table.
    ''' </summary>
    Private dtCodigo As DataTable
    Private dtDescripcion As DataTable

    ''' <summary>
    ''' Detail tables built by MakeTableDetalleSolucion and MakeTableDetalleManoObra in Texto. They
    ''' must exist before Limpiar runs, because Limpiar clears their rows.
    ''' </summary>
    Private dtDetalleSolucion As DataTable
    Private dtDetalleManoObra As DataTable

    ''' <summary>
    ''' Reset to 0 by Limpiar whenever the screen is cleared.
    ''' </summary>
    Private estadoDetalle As Integer
    Private linea As Integer
    ''' <summary>
    ''' Set True by Limpiar. Grabar holds it False only while VerificarDatos reloads the list after
    ''' a save.
    ''' </summary>
    Private actualizaDetalle As Boolean

    Private Sub ColorChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TopLeftColor.ColorChanged, BottomRightColor.ColorChanged
        ' Refresh repaints the gradient at once. The colour names kept here are what _Closing
        ' writes back to ElriVo.xml.
        Me.Refresh()
        ' The colours are stored by name so that Configuraciones can rebuild them from the XML
        ' text.
        Color1 = TopLeftColor.Color.Name.ToString
        Color2 = BottomRightColor.Color.Name.ToString
    End Sub

    Private Color1 As String
    Private Color2 As String

    ''' <summary>
    ''' Paints the whole client area with a diagonal gradient that runs from the top-left picker
    ''' colour to the bottom-right one.
    ''' </summary>
    Protected Overrides Sub OnPaintBackground(ByVal e As System.Windows.Forms.PaintEventArgs)

        ' Any drawing error is swallowed, so a failed paint leaves the background undrawn instead
        ' of raising.
        Try
            Using myBrush As New System.Drawing.Drawing2D.LinearGradientBrush(Me.ClientRectangle, TopLeftColor.Color, BottomRightColor.Color, Drawing.Drawing2D.LinearGradientMode.ForwardDiagonal)
                e.Graphics.FillRectangle(myBrush, Me.ClientRectangle)
            End Using
        Catch
        End Try

    End Sub

    ''' <summary>
    ''' Lays the detail grid out again for the new size and then repaints the gradient. Errors from
    ''' the grid layout are discarded so that the repaint still runs.
    ''' </summary>
    Private Sub _Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        Try
            Call MostrarDatagrid(0)
        Catch ex As Exception

        End Try
        Me.Refresh()
    End Sub

    ''' <summary>
    ''' Reads per-user settings from ElriVo.xml in the folder of the running assembly. The key
    ''' equal to the form name holds "1" for maximized and any other value for normal. The Color1
    ''' and Color2 keys hold colour names for the gradient pickers.
    ''' </summary>
    Private Sub Configuraciones()

        ' Every key is looked up under configuration/Usuario, prefixed by this form's Name. For a
        ' form named X the keys are X, XColor1 and XColor2.
        Dim MiAssembly As [Assembly] = [Assembly].GetExecutingAssembly()
        Dim NombreAssembly As String
        Dim RutaAssembly As String

        NombreAssembly = MiAssembly.Location
        RutaAssembly = Path.GetDirectoryName(NombreAssembly)
        Dim fi As New FileInfo(RutaAssembly & "\ElriVo.xml")
        Dim xmldoc As New XmlDocument()
        xmldoc.Load(fi.FullName)
        Dim myXmlNode As XmlNode
        ' Settings that are not found in the file are left at their designer values. Load throws
        ' if the file is missing.
        For Each myXmlNode In xmldoc("configuration")("Usuario")
            If myXmlNode.Name = "add" Then
                If myXmlNode.Attributes.GetNamedItem("key").Value = Me.Name.ToString Then
                    If myXmlNode.Attributes.GetNamedItem("value").Value = "1" Then
                        Me.WindowState = FormWindowState.Maximized
                    Else
                        Me.WindowState = FormWindowState.Normal
                    End If
                End If
                If myXmlNode.Attributes.GetNamedItem("key").Value = Me.Name.ToString & "Color1" Then
                    TopLeftColor.Color = ColorDesdeNombre(myXmlNode.Attributes.GetNamedItem("value").Value.ToString)
                End If
                If myXmlNode.Attributes.GetNamedItem("key").Value = Me.Name.ToString & "Color2" Then
                    BottomRightColor.Color = ColorDesdeNombre(myXmlNode.Attributes.GetNamedItem("value").Value.ToString)
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' The argument "0" means that there is nothing to show. Any other text is set as the popup
    ''' message, titled with the application name, and made to auto-hide with a fading effect.
    ''' </summary>
    Public Sub Mensaje(ByVal mensaje_desplegar As String)

        If Not mensaje_desplegar = "0" Then
            WinPopup1.WinPopupTitulo = "ElriVo"
            WinPopup1.WinPopupMensaje = mensaje_desplegar
            WinPopup1.WinPopupAutoHide = True
            WinPopup1.WinPopupGosthSpeed = 25
            WinPopup1.WinPopupAutoShow = True
            WinPopup1.WinPopupGosth = True

        End If

    End Sub


    ''' <summary>
    ''' Mirrors Configuraciones. It overwrites the value of each existing key for this form and
    ''' saves the file, but keys absent from the file are not added.
    ''' </summary>
    Private Sub _Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing

        Dim MiAssembly As [Assembly] = [Assembly].GetExecutingAssembly()
        Dim NombreAssembly As String
        Dim RutaAssembly As String

        NombreAssembly = MiAssembly.Location
        RutaAssembly = Path.GetDirectoryName(NombreAssembly)
        Dim fi As New FileInfo(RutaAssembly & "\ElriVo.xml")
        Dim xmldoc As New XmlDocument()
        xmldoc.Load(fi.FullName)
        Dim myXmlNode As XmlNode
        For Each myXmlNode In xmldoc("configuration")("Usuario")
            If myXmlNode.Name = "add" Then
                If myXmlNode.Attributes.GetNamedItem("key").Value = Me.Name.ToString Then
                    ' Stores "1" for maximized and "0" otherwise, which is the same encoding
                    ' Configuraciones reads back.
                    If Me.WindowState = FormWindowState.Maximized Then
                        myXmlNode.Attributes.GetNamedItem("value").Value = "1"
                    Else
                        myXmlNode.Attributes.GetNamedItem("value").Value = "0"
                    End If
                End If

                If myXmlNode.Attributes.GetNamedItem("key").Value = Me.Name.ToString & "Color1" Then
                    myXmlNode.Attributes.GetNamedItem("value").Value = Color1
                End If
                If myXmlNode.Attributes.GetNamedItem("key").Value = Me.Name.ToString & "Color2" Then
                    myXmlNode.Attributes.GetNamedItem("value").Value = Color2
                End If

            End If
        Next
        xmldoc.Save(fi.FullName)
    End Sub

    ''' <summary>
    ''' Key code 27 is Escape, so pressing Escape closes the form. Texto attaches this handler to
    ''' the form's KeyPress.
    ''' </summary>
    Private Sub Salir(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If KeyAscii = 27 Then
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Browse mode: record commands and navigation are on, while save, cancel and the detail
    ''' add/remove icons are off. DeshabilitarBotones sets exactly the opposite state.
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
    ''' Reloads the code list only when CargarDatos asks for it, then rebinds and clears the flag.
    ''' Navigation calls it first so that it always moves over current rows.
    ''' </summary>
    Private Sub VerificarDatos()
        If CargarDatos Then
            dtCodigo.Rows.Clear()
            dtCodigo = sentOrdenTrabajo.DsRecorrerCodigo(Principal.EmpCodigo)
            AsignarDataBinds()
            CargarDatos = False
        End If
    End Sub

    ''' <summary>
    ''' Returns the form to an empty state: no order selected (Tag 0), key Tags zeroed, detail
    ''' tables emptied and the grid unbound. Both counters go back to 0.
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
        TextBox5.Tag = 0
        TextBox5.Text = ""
        TextBox6.Text = ""
        TextBox7.Tag = 0
        TextBox7.Text = ""
        TextBox3.Text = ""
        TextBox8.Text = ""
        TextBox9.Text = ""
        TextBox10.Tag = 0
        TextBox10.Text = ""
        TextBox11.Tag = 0
        TextBox11.Text = ""
        TextBox15.Text = ""

        TxtMoneda1.Text = ""
        TxtMoneda2.Text = ""
        TxtMoneda3.Text = ""
        TxtMoneda4.Text = ""

        Label2.Text = ""
        Label11.Text = ""
        Label13.Text = ""
        Label15.Text = ""
        Label16.Text = ""
        Label18.Text = ""
        CheckBox1.Checked = False
        CheckBox2.Checked = False

        Label25.Visible = False
        TxtMoneda4.Visible = False

        Fecha1.ResetText()
        Fecha2.ResetText()
        Fecha3.ResetText()

        dtDetalleSolucion.Rows.Clear()
        dtDetalleManoObra.Rows.Clear()

        dgDetalle.DataSource = Nothing
        dgDetalle.TableStyles.Clear()
        linea = 0
        estadoDetalle = 0

        ' UnSelect can throw when the grid has no current row, such as after the DataSource reset
        ' above. That exception is ignored.
        Try
            dgDetalle.UnSelect(dgDetalle.CurrentRowIndex)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' One-time setup called first from _Load. It creates the tables the other routines rely on,
    ''' then sets captions, fonts, tooltips and the Escape handler.
    ''' </summary>
    Private Sub Texto()

        dtCodigo = New DataTable("CODIGO")
        dtDescripcion = New DataTable("DESCRIPCION")
        MakeTableDetalleSolucion()
        MakeTableDetalleManoObra()

        Label1.Text = "Sucursal*"
        Label3.Text = "Tipo de Comprobante*"
        Label4.Text = "Número"
        Label5.Text = "Fecha de Movimiento"
        Label7.Text = "Fecha de Proceso"
        Label8.Text = "Técnico"
        Label12.Text = "Técnico Asignado"
        Label17.Text = "Cliente"

        Label6.Text = "Marca"
        Label9.Text = "Modelo"
        Label10.Text = "ESN"

        Label19.Text = "Fecha"
        Label20.Text = "Horas"
        Label21.Text = "Importe"
        Label24.Text = "Total Mano de Obra"
        Label25.Text = "Total Solucion"

        CheckBox1.Text = "Garantía"
        CheckBox2.Text = "Garantía"

        Label14.Text = "Descripción"
        Label26.Text = "Fecha de Recepción"
        Label27.Text = "Hora de Recepción"
        Label28.Text = "Producto"
        Label30.Text = "Fecha Prometida"
        Label31.Text = "Hora Prometida"
        Label32.Text = "Observación"

        Label4.Font = New Font("Microsoft Sans Serif", 12, FontStyle.Bold)

        Label16.Font = New Font("Microsoft Sans Serif", 12, FontStyle.Bold)
        Label16.ForeColor = Color.IndianRed

        Label11.Font = New Font("Microsoft Sans Serif", 8, FontStyle.Bold)
        Label11.ForeColor = Color.IndianRed

        Label22.Font = New Font("Microsoft Sans Serif", 12, FontStyle.Bold)
        Label22.ForeColor = Color.IndianRed

        ' The hours field uses the quantity decimal setting rather than the currency one.
        TxtMoneda2.TxtMonedaDecimales = Principal.CANDECIMALESCANTIDAD
        DecimalMoneda()

        cmdGrabar.Text = "&Grabar"

        Tool1.SetToolTip(cmdEliminar, "Elimina un registro")
        Tool1.SetToolTip(cmdPrimero, "Se ubica en el primer registro")
        Tool1.SetToolTip(cmdAnterior, "Se ubica en el registro anterior al actual")
        Tool1.SetToolTip(cmdSiguiente, "Se ubica en el siguiente registro al actual")
        Tool1.SetToolTip(cmdUltimo, "Se ubica en el último registro")
        Tool1.SetToolTip(cmdBuscar, "Busca registros")

        AddHandler KeyPress, AddressOf Me.Salir

    End Sub


    ''' <summary>
    ''' The order matters. Texto must create the tables before Limpiar clears them, and
    ''' VerificarDatos runs last, with CargarDatos still True from its initial value, so the code
    ''' list loads once.
    ''' </summary>
    Private Sub _Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Call Principal.AsignarEventos(Me)
        Call Texto()
        Call Limpiar()
        Call HabilitarBotones()
        Call Configuraciones()
        Call VerificarDatos()
        ' A non-zero codOrdenTrabajo opens that order directly, bypassing the search dialog.
        If CType(codOrdenTrabajo, Double) <> 0 Then
            Me.Tag = codOrdenTrabajo
            Call AsignarDataBindsBuscar()
        End If
    End Sub

#Region "Funciones Estandares Implementadas"
    Private Sub cmdNuevo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNuevo.Click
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

#End Region

#Region "Funcionamiento del Detalle"

    Private Sub Volcar2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Volcar2.Click
        AgregarDetalle()
    End Sub


    Private Sub Borrar2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Borrar2.Click
        EliminarDetalle()
    End Sub

#End Region

#Region "Funcion Modificar del Formulario"
    ''' <summary>
    ''' Refuses edits when the order has a closing date or an authorization date. CONVERT style 103
    ''' yields a dd/mm/yyyy string, and ISNULL turns a missing date into '', so any non-empty result
    ''' means the date is set.
    ''' </summary>
    Private Sub Modificar()
        If CStr(Principal.funcion.Descripcion_Tabla("ISNULL(CONVERT(VARCHAR(10), FECHACIERRE, 103), '')", "OTCABECERA", "CODOT", CStr(Val(Me.Tag)), Principal.EmpCodigo)) <> "" Then
            Mensaje("Este registro no puede ser modificado por que está cerrado")
        Else

            If CStr(Principal.funcion.Descripcion_Tabla("ISNULL(CONVERT(VARCHAR(10), FECHAAUTORI, 103), '')", "OTCABECERA", "CODOT", CStr(Val(Me.Tag)), Principal.EmpCodigo)) <> "" Then
                Mensaje("Este registro no puede ser modificado por que está autorizado")
            Else
                ' Confirmation is asked only when labour lines are already loaded. Both paths
                ' enter edit mode the same way.
                If dtDetalleManoObra.Rows.Count > 0 Then
                    Dim men As New frmMensaje
                    men.lblMensaje.Text = "Desea modificar el Comprobante"
                    men.ShowDialog()
                    If men.DialogResult = DialogResult.Yes Then
                        Call DeshabilitarBotones()
                        ' The caption "&Grabar Mod." is the mode flag that Grabar tests, so it
                        ' must match exactly in both places.
                        cmdGrabar.Text = "&Grabar Mod."
                        Call AgregarNuevoDetalle()
                    End If
                    men.Dispose()
                Else
                    Call DeshabilitarBotones()
                    cmdGrabar.Text = "&Grabar Mod."
                    Call AgregarNuevoDetalle()
                End If
            End If
        End If
    End Sub
#End Region

#Region "Funcion Grabar del Formulario"
    ''' <summary>
    ''' Requires a selected order and at least one labour line. With none, it prompts the user and
    ''' reopens a new detail line instead of saving.
    ''' </summary>
    Private Sub Grabar()
        If Val(Me.Tag) = 0 Then
            Mensaje("Seleccione una Orden de Trabajo")
            cmdModificar.Focus()
        Else
            If dtDetalleManoObra.Rows.Count = 0 Then
                Mensaje("Ingrese el detalle de la Mano de Obra")
                Call AgregarNuevoDetalle()
            Else
                ' Only in modification mode is the labour detail sent to InsertarManoObra. The
                ' keys come from the text boxes' Tags, and a failed insert stops here without
                ' printing or leaving edit mode.
                If cmdGrabar.Text = "&Grabar Mod." Then
                    If sentOrdenTrabajo.InsertarManoObra(CLng(Val(Me.Tag)), dtDetalleManoObra, Label16.Text, CLng(Val(TextBox2.Tag)), Fecha1.FechaCadena, Fecha2.FechaCadena, CLng(Val(TextBox5.Tag)), CLng(Val(TextBox1.Tag)), Principal.UsuCodigo, Principal.EmpCodigo) Then
                        Call Mensaje("Registro Modificado")
                    Else
                        Call Mensaje("Registro No se Modifico")
                        Exit Sub
                    End If
                End If
                Call ImprimirComprobante()
                Call HabilitarBotones()
                cmdModificar.Focus()
                ' Forces the next navigation to reload the code list so that it reflects the save.
                CargarDatos = True
                If cmdGrabar.Text = "&Grabar Mod." Then
                    cmdGrabar.Text = "&Grabar"
                Else
                    Call Limpiar()
                    actualizaDetalle = False
                    Call VerificarDatos()
                    actualizaDetalle = True
                    ' In the non-modification path the list is reloaded and the view jumps to the
                    ' last code. For example, with 5 codes Count - 1 sets position 4.
                    Me.BindingContext(dtCodigo).Position = Me.BindingContext(dtCodigo).Count - 1
                    Call AsignarDataBinds()
                End If
            End If
        End If
    End Sub
#End Region

#Region "Funcion Cancelar del Formulario"
    ''' <summary>
    ''' Discards edits by leaving edit mode, clearing the screen and reloading the code list.
    ''' </summary>
    Private Sub Cancelar()
        Call HabilitarBotones()
        cmdModificar.Focus()
        CargarDatos = True
        Call Limpiar()
        Call VerificarDatos()
    End Sub
#End Region

#Region "Funcion Eliminar del Formulario"
    ''' <summary>
    ''' Works only with an order selected and not yet closed. It then asks for a technician through
    ''' the search dialog before confirming.
    ''' </summary>
    Private Sub Eliminar()

        If Val(Me.Tag) <> 0 Then
            If CStr(Principal.funcion.Descripcion_Tabla("ISNULL(CONVERT(VARCHAR(10), FECHACIERRE, 103), '')", "OTCABECERA", "CODOT", CStr(Val(Me.Tag)), Principal.EmpCodigo)) <> "" Then
                Mensaje("Este registro no puede ser eliminado por que está cerrado")
                Exit Sub
            Else

                MdBuscador.Buscar_Tabla("OTTECNICO", "DESTECNICO", "CODTECNICO", "NUMTECNICO", "Buscar Técnico", "RECEPCION = 0 AND CODEMPRESA = ", "", "", "", "", "", "", "", "", "", "", "")
                ' The search helper leaves Campo_clave_tablas at 0 when nothing is chosen, which
                ' aborts with a message.
                If MdBuscador.Campo_clave_tablas <> 0 Then
                    TextBox5.Tag = MdBuscador.Campo_clave_tablas
                    TextBox5.Text = MdBuscador.Campo_numero_tablas
                    Label23.Text = MdBuscador.Campo_descripcion_tablas

                    Dim men As New frmMensaje
                    men.lblMensaje.Text = "¿Está seguro de eliminar todos los registros?"
                    men.ShowDialog()
                    If men.DialogResult = DialogResult.Yes Then
                        ' The technician key just picked is passed together with the order's other
                        ' keys and the solution detail table. On success the screen is cleared and
                        ' the list reloaded.
                        If sentOrdenTrabajo.EliminarManoObra(CLng(Val(Me.Tag)), CLng(MdBuscador.Campo_clave_tablas), Label16.Text, CLng(Val(TextBox2.Tag)), dtDetalleSolucion, Fecha1.FechaCadena, Fecha2.FechaCadena, CLng(Val(TextBox1.Tag)), Principal.UsuCodigo, Principal.EmpCodigo) Then
                            Call Limpiar()
                            CargarDatos = True
                            Call VerificarDatos()
                            Call Mensaje("Registros Eliminados")
                        Else
                            Call Mensaje("Registros no fueron Eliminados")
                        End If
                    End If
                    men.Dispose()
                Else
                    Mensaje("Debe ingresar un Técnico")
                End If
            End If
        End If
        cmdModificar.Focus()
    End Sub
#End Region

#Region "Funcion Primero del Formulario"
    Private Sub Primero()
        Call VerificarDatos()
        ' Position is clamped by the currency manager, so Anterior at the first row and Siguiente
        ' at the last row leave the position unchanged.
        Me.BindingContext(dtCodigo).Position = 0
        Call AsignarDataBinds()
    End Sub
#End Region

#Region "Funcion Anterior del Formulario"
    Private Sub Anterior()
        Call VerificarDatos()
        Me.BindingContext(dtCodigo).Position -= 1
        Call AsignarDataBinds()
    End Sub
#End Region

#Region "Funcion Siguiente del Formulario"
    Private Sub Siguiente()
        Call VerificarDatos()
        Me.BindingContext(dtCodigo).Position += 1
        Call AsignarDataBinds()
    End Sub
#End Region

#Region "Funcion Ultimo del Formulario"
    Private Sub Ultimo()
        Call VerificarDatos()
        Me.BindingContext(dtCodigo).Position = Me.BindingContext(dtCodigo).Count - 1
        Call AsignarDataBinds()
    End Sub
#End Region

#Region "Funcion Buscar del Formulario"
    ''' <summary>
    ''' Opens the shared search dialog over order headers joined with voucher type, branch, client
    ''' and technician, filtered by company. A chosen key becomes the current order and is bound
    ''' through AsignarDataBindsBuscar.
    ''' </summary>
    Private Sub Buscar()
        MdBuscador.Buscar_Tabla("OTCABECERA OT INNER JOIN TIPOCOMPROBANTE TC ON OT.CODCOMPROBANTE = TC.CODCOMPROBANTE INNER JOIN SUCURSAL S ON OT.CODSUCURSAL = S.CODSUCURSAL INNER JOIN CLIENTES CL ON OT.CODCLIENTE = CL.CODCLIENTE INNER JOIN OTTECNICO T ON OT.CODTECNICO = T.CODTECNICO", "CAST(OT.NUMOT AS VARCHAR)+' / '+TC.NUMTIPOCOMPRO +' ESN = ' + ISNULL(OT.ESN, '')", "CODOT", "CONVERT(VARCHAR(10), OT.FECHAMOVIMIENTO, 103)", "Buscar Orden de Trabajo", "OT.CODEMPRESA = ", "", "", "NUMSUCURSAL", "Sucursal", "RTRIM(CL.APELLIDO)+' '+RTRIM(CL.NOMBRE)", "Cliente", "T.DESTECNICO", "Técnico", "", "", "")

        If MdBuscador.Campo_clave_tablas <> 0 Then
            Me.Tag = MdBuscador.Campo_clave_tablas
            Call AsignarDataBindsBuscar()
        End If
    End Sub
#End Region

#Region "Funcion LimpiarDatabinds sobre los Textos del Formulario"
    ''' <summary>
    ''' Removes every binding from the header controls so that binding them again does not add a
    ''' second binding to the same property, which Windows Forms rejects.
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

        CheckBox1.DataBindings.Clear()
        Fecha1.DataBindings.Clear()
        Fecha2.DataBindings.Clear()
        Fecha4.DataBindings.Clear()
        Fecha5.DataBindings.Clear()

        Label2.DataBindings.Clear()
        Label11.DataBindings.Clear()
        Label13.DataBindings.Clear()
        Label15.DataBindings.Clear()
        Label16.DataBindings.Clear()
        Label18.DataBindings.Clear()

        Label23.DataBindings.Clear()


        Label29.DataBindings.Clear()


        ' The date controls are refreshed so that they stop showing values from the removed
        ' bindings.
        Fecha1.Refresh()
        Fecha2.Refresh()
        Fecha4.Refresh()
        Fecha5.Refresh()

    End Sub
#End Region

    ''' <summary>
    ''' Declared WithEvents so that the Handles clauses above can attach to their events.
    ''' </summary>
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents TxtMoneda1 As TxtMoneda.TxtMoneda
    Friend WithEvents cmdEliminar As System.Windows.Forms.Button
    Friend WithEvents cmdCancelar As System.Windows.Forms.Button
    Friend WithEvents cmdGrabar As System.Windows.Forms.Button
    Friend WithEvents cmdModificar As System.Windows.Forms.Button
    Friend WithEvents cmdPrimero As System.Windows.Forms.Button
    Friend WithEvents cmdBuscar As System.Windows.Forms.Button
    Friend WithEvents cmdUltimo As System.Windows.Forms.Button
    Friend WithEvents cmdSiguiente As System.Windows.Forms.Button
    Friend WithEvents cmdAnterior As System.Windows.Forms.Button
    Friend WithEvents TextBox9 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox8 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox3 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox7 As System.Windows.Forms.TextBox
    Friend WithEvents Fecha2 As Fecha.Fecha
    Friend WithEvents Fecha1 As Fecha.Fecha
    Friend WithEvents TextBox4 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox6 As System.Windows.Forms.TextBox
    Friend WithEvents Tool1 As System.Windows.Forms.ToolTip
    Friend WithEvents Volcar2 As System.Windows.Forms.PictureBox
    Friend WithEvents Borrar2 As System.Windows.Forms.PictureBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents TextBox5 As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents BottomRightColor As LaMarvin.Windows.Forms.ColorPicker
    Friend WithEvents TopLeftColor As LaMarvin.Windows.Forms.ColorPicker
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Volcar1 As System.Windows.Forms.PictureBox
    Friend WithEvents Borrar1 As System.Windows.Forms.PictureBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents dgDetalle As System.Windows.Forms.DataGrid
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents CheckBox1 As vbWindowsUI.FlatCheckBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents Fecha3 As Fecha.Fecha

End Class
