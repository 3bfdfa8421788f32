' Edits product records on a gradient-backed form. It moves between a browse state and an edit
' state by flipping its command buttons, and Panel0–Panel5 act as tabs that the side buttons show
' one at a time. _Load calls Limpiar, Texto and Configuraciones in that order. The "Ultimo" flag
' restored from ElriVo.xml then decides whether it jumps to the last record or loads the record
' list. Modificar may save the picture to a temp file whose path, direccionTemporal, is later
' deleted by VerificarDatos, Limpiar and _Closing. On closing, the window state, colours and
' "Ultimo" flag are written back to the same XML file.
Imports System.Xml
Partial Public Class Producto
    Inherits System.Windows.Forms.Form
#Region "Varibles Módulo"

#End Region

#Region "Configuraciones"

    Private Sub ColorChanged(ByVal sender As Object, _
            ByVal e As System.EventArgs) Handles TopLeftColor.ColorChanged, _
            BottomRightColor.ColorChanged
        ' Repaints so OnPaintBackground uses the new colour. The colour names are kept for
        ' _Closing to write back, and Configuraciones reads them with ColorDesdeNombre.
        Refresh()
        Color1 = TopLeftColor.Color.Name.ToString
        Color2 = BottomRightColor.Color.Name.ToString

    End Sub

    ''' <summary>
    ''' Fills the whole client area with a diagonal gradient from TopLeftColor to BottomRightColor.
    ''' The base method is never called, so the default background is not drawn first.
    ''' </summary>
    Protected Overrides Sub OnPaintBackground(ByVal e As _
            System.Windows.Forms.PaintEventArgs)
        Dim lgb As Drawing.Drawing2D.LinearGradientBrush = Nothing

        ' The brush constructor throws when the client rectangle has zero width or height, as when
        ' the form is minimised. The empty Catch then leaves the background unpainted for that
        ' pass instead of failing the paint.
        Try
            lgb = New Drawing.Drawing2D.LinearGradientBrush( _
                    ClientRectangle, _
                    TopLeftColor.Color, BottomRightColor.Color, _
                    Drawing.Drawing2D.LinearGradientMode.ForwardDiagonal)

            e.Graphics.FillRectangle(lgb, ClientRectangle)
        Catch
        Finally
            ' Runs in Finally so the GDI brush is released even if FillRectangle throws. The
            ' Nothing check covers a constructor that threw before lgb was assigned.
            If lgb IsNot Nothing Then lgb.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' The gradient is stretched over the current ClientRectangle, so a resize must repaint
    ''' everything. Otherwise only newly exposed strips are painted and the old gradient stays
    ''' visible beside them.
    ''' </summary>
    Private Sub _Resize(ByVal sender As Object, _
            ByVal e As System.EventArgs) Handles Me.Resize
        Refresh()
    End Sub

    ''' <summary>
    ''' Reads this form's settings from ElriVo.xml beside the running assembly. Keys are the form's
    ''' Name plus a suffix, so each form keeps its own entries in the shared Usuario section. A
    ''' missing file, or a missing configuration or Usuario element, throws out of this method
    ''' because nothing here catches it.
    ''' </summary>
    Private Sub Configuraciones()
        ' Obtiene directorio que contiene al proyecto
        Dim thisAssembly As Reflection.Assembly = _
                    Reflection.Assembly.GetExecutingAssembly()
        Dim path As String
        path = thisAssembly.Location
        Dim s As String = path
        ' ElriVo.xml is looked up in the folder of the running assembly, not the working
        ' directory.
        s = System.IO.Path.GetDirectoryName(path)

        ' Abre archivo de configuración 
        Dim configFile As New System.IO.FileInfo(s & "\ElriVo.xml")

        ' Crea documento con formato XML
        Dim xmlDoc As New XmlDocument
        xmlDoc.Load(configFile.FullName)

        ' Recorre los nodos de configuración del usuario
        Dim thisNode As XmlNode
        ' Walks the direct children of configuration/Usuario. Children not named "add" are
        ' skipped, and each add entry is compared against all four keys built from this form's
        ' Name.
        For Each thisNode In _
                xmlDoc.Item("configuration").Item("Usuario")

            If thisNode.Name = "add" Then
                If thisNode.Attributes.GetNamedItem("key").Value = _
                            Name.ToString Then

                    ' Exactly "1" restores a maximised window. Any other value, including "0" or
                    ' an empty string, gives Normal.
                    If thisNode.Attributes.GetNamedItem("value").Value = "1" Then
                        WindowState = FormWindowState.Maximized
                    Else
                        WindowState = FormWindowState.Normal
                    End If
                End If
                If thisNode.Attributes.GetNamedItem("key").Value = _
                          Name.ToString & "Color1" Then
                    TopLeftColor.Color = ColorDesdeNombre( _
                        thisNode.Attributes.GetNamedItem("value").Value _
                        .ToString)
                End If
                If thisNode.Attributes.GetNamedItem("key").Value = _
                          Name.ToString & "Color2" Then
                    BottomRightColor.Color = ColorDesdeNombre( _
                        thisNode.Attributes.GetNamedItem("value").Value _
                        .ToString)
                End If
                If thisNode.Attributes.GetNamedItem("key").Value = _
                                      Name.ToString & "Ultimo" Then
                    ' Val turns the stored text into a number and VB converts it to Boolean: "1"
                    ' checks the box, while "0" or non-numeric text such as "abc" (Val gives 0)
                    ' leaves it unchecked.
                    CheckBox2.Checked = Val(thisNode.Attributes.GetNamedItem("value").Value)
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Mirrors Configuraciones: the file is reloaded, matching add entries are overwritten, and the
    ''' whole document is saved. Only entries already in the file are updated; a missing key is
    ''' never created, so that setting is not persisted. Color1 and Color2 are written as last
    ''' stored by ColorChanged.
    ''' </summary>
    Private Sub _Closing(ByVal sender As Object, _
            ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        ' Obtiene directorio que contiene al proyecto
        Dim thisAssembly As Reflection.Assembly = _
                    Reflection.Assembly.GetExecutingAssembly()
        Dim path As String
        path = thisAssembly.Location
        Dim s As String = path
        s = System.IO.Path.GetDirectoryName(path)

        ' Abre archivo de configuración 
        Dim configFile As New System.IO.FileInfo(s & "\ElriVo.xml")

        ' Crea documento con formato XML
        Dim xmlDoc As New XmlDocument
        xmlDoc.Load(configFile.FullName)

        ' Recorre los nodos de configuración del usuario
        Dim thisNode As XmlNode
        For Each thisNode In _
                xmlDoc.Item("configuration").Item("Usuario")

            If thisNode.Name = "add" Then
                If thisNode.Attributes.GetNamedItem("key").Value = _
                            Name.ToString Then

                    If WindowState = FormWindowState.Maximized Then
                        thisNode.Attributes.GetNamedItem("value").Value = "1"
                    Else
                        thisNode.Attributes.GetNamedItem("value").Value = "0"
                    End If
                End If
                If thisNode.Attributes.GetNamedItem("key").Value = _
                            Name.ToString & "Color1" Then
                    thisNode.Attributes.GetNamedItem("value").Value = _
                        Color1
                End If
                If thisNode.Attributes.GetNamedItem("key").Value = _
                            Name.ToString & "Color2" Then
                    thisNode.Attributes.GetNamedItem("value").Value = _
                    Color2
                End If
                If thisNode.Attributes.GetNamedItem("key").Value = _
                                                        Name.ToString & "Ultimo" Then
                    If CheckBox2.Checked Then
                        thisNode.Attributes.GetNamedItem("value").Value = "1"
                    Else
                        thisNode.Attributes.GetNamedItem("value").Value = "0"
                    End If
                End If
            End If
        Next
        ' Salva documento en disco
        xmlDoc.Save(configFile.FullName)
        ' Cleanup runs after the settings are saved. The empty Catch absorbs a PictureBox with no
        ' image or a failed delete, so closing still proceeds.
        Try
            ' Libera la imagen y borra el archivo temporal
            PictureBox1.Image.Dispose()
            IO.File.Delete(direccionTemporal)
        Catch ex As Exception
        Finally
            ' Detaches the image in Finally so the control never holds or repaints an image that
            ' was just disposed.
            PictureBox1.Image = Nothing
        End Try
    End Sub
#End Region

    ''' <summary>
    ''' Attached to KeyPress by Texto. Character code 27 is Escape, so Escape closes the form, and
    ''' that close goes through _Closing and saves the settings.
    ''' </summary>
    Private Sub Salir(ByVal sender As Object, ByVal e As _
    System.Windows.Forms.KeyPressEventArgs)
        Dim key As Short
        key = Asc(e.KeyChar)
        If key = 27 Then
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Browse state: navigation, new, modify, delete and search are available, and save and cancel
    ''' are not. DeshabilitarBotones sets each of the same ten buttons to the opposite value.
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
    ''' Edit state used by Nuevo and Modificar: only save and cancel stay enabled, so the user
    ''' cannot navigate away from an unsaved record.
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
            dtCodigo.Rows.Clear()
            ' The second argument is the filter combo's index, in the order CargarFiltro adds the
            ' items: 0 blank, 1–3 the PRODUCTO1–PRODUCTO3 captions, 4 category, 5 subcategory, 6
            ' brand. For example, choosing "Filtro por Marca" passes 6.
            dtCodigo = sentProducto.DsRecorrerCodigo(EmpCodigo, FlatComboBox1.SelectedIndex, filtro)
            ' Rebinding is needed because dtCodigo now refers to the table just returned, not the
            ' one the controls were bound to.
            AsignarDataBinds()
            CargarDatos = False
        End If
        ' Any failure of the delete, such as an unset path, is ignored, so cleanup never
        ' interrupts loading.
        Try
            ' Borra archivo de disco
            IO.File.Delete(direccionTemporal)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Returns every input to a blank record: text fields emptied, the Tags that hold lookup codes
    ''' set to 0, and display labels cleared. Only Panel0 is left visible. The picture and its temp
    ''' file are dropped. TxtMoneda6 is made read-only whatever the user level; Texto and Modificar
    ''' reopen it for level 1.
    ''' </summary>
    Private Sub Limpiar()
        direccionImagen = ""
        TextBox1.Tag = 0 'Codigo
        TextBox1.Text = "" 'Codigo
        TextBox2.Text = "" 'Descripcion
        TextBox3.Text = "" 'Codigo Original
        TextBox4.Text = "" 'Codigo Cod1
        TextBox5.Text = "" 'Codigo Cod2
        TextBox6.Text = "" 'Codigo Cod3
        TextBox11.Text = "" 'Codigo Cod5
        TextBox13.Text = "" 'Cod Proveedor
        TextBox14.Text = "" 'Cod Unidad
        TextBox7.Tag = 0 'Codigo Categoria
        TextBox7.Text = "" 'Categoria
        TextBox8.Tag = 0 'Codigo SubCategoria
        TextBox8.Text = "" 'SubCategoria
        TextBox9.Tag = 0 'Codigo MArca
        TextBox9.Text = "" 'Marca
        TextBox10.Tag = 0 'Codigo Estado
        TextBox10.Text = "" 'Estado
        TextBox12.Text = "" 'Moneda
        TextBox17.Text = "" 'Proveedor
        TextBox19.Text = "" 'Cuenta Mercadería
        TextBox25.Text = "" 'Cuenta Venta
        TxtMoneda1.Text = "" 'Costo Anterior
        TxtMoneda2.Text = "" 'Stock Minimo
        TxtMoneda3.Text = "" 'Stock Maximo
        TxtMoneda4.Text = "" 'Ultimo Costo
        TxtMoneda5.Text = "" 'Costo Promedio
        TxtMoneda6.Text = "" 'Porcentaje de Descuento
        TxtMoneda7.Text = ""
        TxtMoneda8.Text = ""
        TxtMoneda9.Text = ""
        TxtMoneda10.Text = ""
        TxtMoneda11.Text = ""
        TxtMoneda12.Text = ""
        TextBox15.Text = "" 'Observacion de Descuento
        TxtConta1.Reset = True 'Cuenta Mercadería
        TxtConta2.Reset = True 'Cuenta Venta
        TxtConta3.Reset = True 'Cuenta Costo
        Fecha1.ResetText() 'Fecha 

        PrecioNeto.Text = ""
        PrecioBruto.Text = ""
        Label8.Text = ""
        Label10.Text = ""
        Label12.Text = ""
        Label14.Text = ""
        Label19.Text = "" 'Codigo
        Label21.Text = "" 'Descripcion
        Label24.Text = "" 'Codigo Original
        Label25.Text = "" 'Codigo Cod1
        Label31.Text = "" 'Codigo Cod2
        Label34.Text = "" 'Codigo Cod3
        Label36.Text = "" 'Codigo Cod5
        Label40.Text = "" 'Cod Unidad
        Label51.Text = "" 'Codigo Categoria
        Label53.Text = "" 'Codigo SubCategoria
        Label55.Text = "" 'Codigo MArca
        Label57.Text = "" 'Codigo Estado
        Label59.Text = "" 'Estado
        Label61.Text = "" 'Si Iva
        Label63.Text = "" 'Tipo Cambio
        Label65.Text = "" 'Costo Anterior
        Label67.Text = "" 'Ultimo Costo
        Label69.Text = "" 'Costo Promedio
        Label71.Text = "" 'Fecha de ingreso
        Label75.Text = "" '% Descuento
        Label31.Text = ""
        Label36.Text = ""
        Label40.Text = ""
        Label74.Text = "" 'Codigo del Proveedor
        Label47.Text = "" 'Proveedor
        Label48.Text = "" 'Cuenta Mercadería
        Label76.Text = "" 'Cuenta Venta
        Label84.Text = "" 'Cuenta Costo
        Label86.Text = "" 'Observacion del Descuento
        Label85.Text = "" 'Moneda
        FlatComboBox1.ResetText()
        Panel0.Visible = True
        Panel1.Visible = False
        Panel2.Visible = False
        Panel3.Visible = False
        Panel4.Visible = False
        Panel5.Visible = False
        Panel6.Visible = False
        CheckBox1.Checked = False
        FlatCheckBox1.Checked = True
        FlatCheckBox2.Checked = False
        ' Keeps the reference before detaching it, so the image is disposed only after the
        ' PictureBox no longer points to it.
        Dim imagen As Drawing.Image = PictureBox1.Image
        PictureBox1.Image = Nothing
        If imagen IsNot Nothing Then imagen.Dispose()
        Try
            ' Borra archivo de disco
            IO.File.Delete(direccionTemporal)
        Catch ex As Exception
        Finally
            ' Cleared in Finally so later deletes do not target this file again, even if this
            ' delete failed.
            direccionTemporal = ""
        End Try
        TxtMoneda6.ReadOnly = True
    End Sub

    ''' <summary>
    ''' Creates the three DataTables that VerificarDatos and the price list use, so it must run
    ''' before any data load. It then sets the captions, decimal places and tooltips, and attaches
    ''' the key handlers.
    ''' </summary>
    Private Sub Texto()
        dtCodigo = New DataTable("CODIGO")
        dtDescripcion = New DataTable("DESCRIPCION")
        dtListaPrecio = New DataTable("LISTAPRECIO")
        MakeTableListaPrecio()
        Me.Label1.Text = "Código de Barra"
        Me.Label2.Text = "Descripción"
        Me.Label3.Text = "Código Original"
        ' The four code-level captions come from Principal.PRODUCTO1–PRODUCTO3 and PRODUCTO5, the
        ' same names CargarFiltro uses for its filter entries.
        Me.Label4.Text = Principal.PRODUCTO1 & "*"
        Me.Label5.Text = Principal.PRODUCTO2 & "*"
        Me.Label6.Text = Principal.PRODUCTO3 & "*"
        Me.Label7.Text = Principal.PRODUCTO5 & "*"
        Me.Label72.Text = "Categoria*"
        Me.Label73.Text = "SubCategoria*"
        Me.Label77.Text = "Marca*"
        Me.Label9.Text = "Unidad*"
        Me.Label11.Text = "Estado*"
        Me.Label13.Text = "IVA*"
        Me.Label15.Text = "Activo"
        Me.Label20.Text = "Moneda*"
        Me.Label22.Text = "Costo Anterior"
        Me.Label26.Text = "Stock Mínimo"
        Me.Label27.Text = "Stock Máximo"
        Me.Label78.Text = "Stock por Paquete"
        Me.Label41.Text = "Peso Mínimo"
        Me.Label42.Text = "Peso Máximo"
        Me.Label28.Text = "Último Costo"
        Me.Label83.Text = "Último Costo + Iva"
        Me.Label30.Text = "Fecha de Ingreso"
        Me.Label33.Text = "% Descuento*"
        Me.Label35.Text = "% Comisión"
        Me.Label37.Text = "Proveedor*"
        Me.Label39.Text = "Costo Promedio"
        Me.Label49.Text = Principal.PRODUCTO4 & "*"
        Me.Label16.Text = "Cuenta Mercadería*"
        Me.Label23.Text = "Cuenta Venta*"
        Me.Label29.Text = "Cuenta Costo*"
        Me.Label50.Text = Principal.PRODUCTO1
        Me.Label52.Text = Principal.PRODUCTO2
        Me.Label54.Text = Principal.PRODUCTO3
        Me.Label56.Text = "Unidad de Medida"
        Me.Label58.Text = "Estado"
        Me.Label60.Text = "Activo"
        Me.Label62.Text = "Iva"
        Me.Label64.Text = "Moneda"
        Me.Label66.Text = "Ultimo Costo"
        Me.Label68.Text = "Costo Promedio"
        Me.Label70.Text = "Fecha de Ingreso"
        Me.Label45.Text = "Cantidad Mayorista"

        FlatCheckBox1.Text = "Actualizar Stock"
        FlatCheckBox2.Text = "Garantía"

        Label79.Text = "Cantidad en Unidades"
        Label81.Text = "Aplicar"
        Label80.Text = "% de Descuento"
        Label82.Text = "Observación"

        CheckBox2.Text = "Último"

        ' Quantity-type fields get the shared quantity precision here. The cost fields get theirs
        ' from the currency in DecimalMoneda.
        TxtMoneda1.TxtMonedaDecimales = Principal.CANDECIMALESCANTIDAD
        TxtMoneda2.TxtMonedaDecimales = Principal.CANDECIMALESCANTIDAD
        TxtMoneda3.TxtMonedaDecimales = Principal.CANDECIMALESCANTIDAD
        TxtMoneda7.TxtMonedaDecimales = Principal.CANDECIMALESCANTIDAD
        TxtMoneda8.TxtMonedaDecimales = Principal.CANDECIMALESCANTIDAD
        TxtMoneda9.TxtMonedaDecimales = Principal.CANDECIMALESCANTIDAD
        TxtMoneda10.TxtMonedaDecimales = Principal.CANDECIMALESCANTIDAD
        TxtMoneda11.TxtMonedaDecimales = Principal.CANDECIMALESCANTIDAD
        TxtMoneda12.TxtMonedaDecimales = Principal.CANDECIMALESCANTIDAD

        Me.cmdNuevo.Text = "&Nuevo"
        Me.cmdModificar.Text = "&Modificar"
        Me.cmdGrabar.Text = "&Grabar"
        Me.cmdCancelar.Text = "&Cancelar"
        Me.cmdEliminar.Text = "&Eliminar"
        Me.cmdBuscar.Text = "&Buscar"
        Me.cmdPrimero.Text = "&Primero"
        Me.cmdAnterior.Text = "&Anterior"
        Me.cmdSiguiente.Text = "&Siguiente"
        Me.cmdUltimo.Text = "&Ultimo"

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

        ' Only users with UsuNivel 1 may edit TxtMoneda6. Modificar repeats this check because
        ' Limpiar locks the field again.
        If UsuNivel = 1 Then
            TxtMoneda6.ReadOnly = False
        Else
            TxtMoneda6.ReadOnly = True
        End If

        ' Texto is called only from _Load here, so each handler is attached once. Another call
        ' would attach it twice.
        AddHandler Me.KeyPress, AddressOf Salir
        AddHandler Me.KeyDown, AddressOf Opciones
    End Sub

    ''' <summary>
    ''' The insertion order fixes the index that VerificarDatos passes as the filter. Adding or
    ''' moving an entry changes the meaning of every index after it.
    ''' </summary>
    Private Sub CargarFiltro()
        FlatComboBox1.Items.Add("")
        FlatComboBox1.Items.Add("Filtro por " & PRODUCTO1)
        FlatComboBox1.Items.Add("Filtro por " & PRODUCTO2)
        FlatComboBox1.Items.Add("Filtro por " & PRODUCTO3)
        FlatComboBox1.Items.Add("Filtro por Categoría")
        FlatComboBox1.Items.Add("Filtro por Sub Categoría ")
        FlatComboBox1.Items.Add("Filtro por Marca")
        ' Starts on the blank first entry, index 0.
        FlatComboBox1.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' Looks up the currency by the number in TextBox12. The result is used only as zero or
    ''' nonzero: zero shows TxtMoneda4 and TxtMoneda5 with no decimals, and any other value, say 3,
    ''' gives CANDECIMALESIMPORTE rather than 3. TxtMoneda6 always gets 5 decimals.
    ''' </summary>
    Private Sub DecimalMoneda()
        Dim cantidad_regs As Integer
        cantidad_regs = funcion.Descripcion_Tabla("DECIMALES", "MONEDA", "NUMMONEDA", TextBox12.Text, EmpCodigo)
        If cantidad_regs = 0 Then
            TxtMoneda4.TxtMonedaDecimales = 0
            TxtMoneda5.TxtMonedaDecimales = 0
        Else
            TxtMoneda4.TxtMonedaDecimales = CANDECIMALESIMPORTE
            TxtMoneda5.TxtMonedaDecimales = CANDECIMALESIMPORTE
        End If
        TxtMoneda6.TxtMonedaDecimales = 5
    End Sub

    ''' <summary>
    ''' Same rule as DecimalMoneda, but the currency is found by its numeric code and applied to the
    ''' price-list fields. The chosen count is also kept in canDecimalesLista for other code.
    ''' </summary>
    Private Sub DecimalMonedaLista(ByVal codMoneda As Long)
        Dim cantidad_regs As Integer
        cantidad_regs = funcion.Descripcion_Tabla("DECIMALES", "MONEDA", "CODMONEDA", codMoneda, EmpCodigo)
        If cantidad_regs = 0 Then
            PrecioNeto.TxtMonedaDecimales = 0
            PrecioBruto.TxtMonedaDecimales = 0
            canDecimalesLista = 0
        Else
            PrecioNeto.TxtMonedaDecimales = CANDECIMALESIMPORTE
            PrecioBruto.TxtMonedaDecimales = CANDECIMALESIMPORTE
            canDecimalesLista = CANDECIMALESIMPORTE
        End If
    End Sub

#Region "Método Load"
    Private Sub _Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Principal.AsignarEventos(Me)
        Principal.AsignarEventos(Panel0)
        Principal.AsignarEventos(Panel1)
        Principal.AsignarEventos(Panel2)
        Principal.AsignarEventos(Panel3)
        Principal.AsignarEventos(Panel4)
        Principal.AsignarEventos(Panel5)
        Principal.AsignarEventos(Panel6)
        ' Limpiar runs first so every field starts blank. Texto then creates the tables, and
        ' Configuraciones restores CheckBox2 before it is read below.
        Me.Limpiar()
        Me.Texto()
        Configuraciones()

        HabilitarBotones()
        ' The filter items must exist before VerificarDatos reads FlatComboBox1.SelectedIndex.
        CargarFiltro()
        ' With "Último" restored as checked, the form opens on the last record instead of going
        ' through VerificarDatos.
        If CheckBox2.Checked Then
            Ultimo()
        Else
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

    Private Sub cmdReporte_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    ''' <summary>
    ''' Each tab handler shows exactly one of Panel0–Panel5. None of them touches Panel6, so it
    ''' keeps whatever visibility it had.
    ''' </summary>
    Private Sub cmdImagen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdVistaPrevia.Click
        Panel0.Visible = True
        Panel1.Visible = False
        Panel2.Visible = False
        Panel3.Visible = False
        Panel4.Visible = False
        Panel5.Visible = False
    End Sub

    Private Sub cmdGenerales_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdGenerales.Click
        Panel0.Visible = False
        Panel1.Visible = True
        Panel2.Visible = False
        Panel3.Visible = False
        Panel4.Visible = False
        Panel5.Visible = False
    End Sub

    Private Sub cmdContables_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdContables.Click
        Panel0.Visible = False
        Panel1.Visible = False
        Panel2.Visible = False
        Panel3.Visible = False
        Panel4.Visible = True
        Panel5.Visible = False
    End Sub

    Private Sub cmdStock_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdStock.Click
        Panel0.Visible = False
        Panel1.Visible = False
        Panel2.Visible = False
        Panel3.Visible = True
        Panel4.Visible = False
        Panel5.Visible = False
    End Sub

    Private Sub cmdEmpresa_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCostos.Click
        Panel0.Visible = False
        Panel1.Visible = False
        Panel2.Visible = True
        Panel3.Visible = False
        Panel4.Visible = False
        Panel5.Visible = False
    End Sub

    Private Sub cmdListaPrecio_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdListaPrecio.Click
        Panel0.Visible = False
        Panel1.Visible = False
        Panel2.Visible = False
        Panel3.Visible = False
        Panel4.Visible = False
        Panel5.Visible = True
    End Sub
    Private Sub cmdReporte_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        If e.Button = Windows.Forms.MouseButtons.Right Then
            Dim Mensaje As String
            Mensaje = InputBox("Ingrese el tipo de reporte" & vbNewLine & "1 Datos principales" & vbNewLine & "2 Todos los datos")
            ' Only the answer "2" selects the full report (tipo = 1). Any other answer gives tipo
            ' = 0, including an empty one from a cancelled prompt.
            If Mensaje = "2" Then
                tipo = 1
            Else
                tipo = 0
            End If
        End If
    End Sub

#End Region

    ''' <summary>
    ''' Enters edit state with a blank record. CheckBox1 starts checked for a new product, although
    ''' Limpiar leaves it unchecked.
    ''' </summary>
    Private Sub Nuevo()
        Me.DeshabilitarBotones()
        Me.Limpiar()
        Panel6.Visible = False
        CheckBox1.Checked = True
        ' The code box is editable only when creating a record. Modificar makes it read-only, so
        ' an existing product's code cannot be changed.
        Me.TextBox1.ReadOnly = False
        Me.TextBox1.Focus()
    End Sub

    ''' <summary>
    ''' Enters edit state on the current record, keeping its code fixed and putting focus on the
    ''' description.
    ''' </summary>
    Private Sub Modificar()
        Me.TextBox1.ReadOnly = True
        Me.DeshabilitarBotones()
        Me.cmdGrabar.Text = "&Grabar Mod."
        Me.TextBox2.Focus()
        Try
            ' Salva la imagen en disco
            direccionImagen = ""
            If PictureBox1.Image IsNot Nothing Then
                ' The file is named after the product code, in the system's temp folder. Its path
                ' is kept in direccionTemporal so _Closing and VerificarDatos can delete it later.
                direccionImagen = IO.Path.GetTempPath() & TextBox1.Text & ".jpg"
                direccionTemporal = direccionImagen
                PictureBox1.Image.Save(direccionImagen)
            End If
        Catch ex As Exception
        End Try
        ' Reapplies the level check because Limpiar may have locked TxtMoneda6 since the form was
        ' loaded.
        If UsuNivel = 1 Then
            TxtMoneda6.ReadOnly = False
        Else
            TxtMoneda6.ReadOnly = True
        End If
    End Sub

End Class
