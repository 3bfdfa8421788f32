' Presupuesto is the form's background, configuration and setup layer. It paints a diagonal
' gradient from two color pickers, reads those colors from OndaNet.xml in the assembly's folder
' under keys built from the form's Name, and writes them back on closing. It also resets fields
' and data bindings, and switches buttons and inputs between browse and edit modes. It loads the
' default currency, its exchange rates and its decimal settings through funcion, reading them back
' into controls. On Load, Texto runs before Nuevo. MonedaPredeterminada must bind TextBox6 before
' the decimal and exchange-rate methods read its Text and Tag.
Partial Public Class Presupuesto
    Inherits System.Windows.Forms.Form

#Region "Color de Fondo"
    ''' <summary>
    ''' Handles both pickers. Refresh forces OnPaintBackground to repaint with the new gradient. The
    ''' color names saved into Color1 and Color2 are what _Closing later writes to the XML file.
    ''' </summary>
    Private Sub ColorChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TopLeftColor.ColorChanged, BottomRightColor.ColorChanged
        Me.Refresh()
        ' Grabamos copia de seguridad
        Color1 = TopLeftColor.Color.Name.ToString
        Color2 = BottomRightColor.Color.Name.ToString
    End Sub

    ''' <summary>
    ''' Fills the whole client area with the gradient instead of the default solid background. Any
    ''' exception while building or drawing the brush is swallowed, so a bad size or color only
    ''' skips the painting and never reaches the caller.
    ''' </summary>
    Protected Overrides Sub OnPaintBackground(ByVal e As System.Windows.Forms.PaintEventArgs)
        Dim brush As System.Drawing.Brush

        Try
            ' ForwardDiagonal runs the blend from the top-left corner to the bottom-right corner.
            ' LinearGradientBrush throws for a zero-width or zero-height rectangle, and the empty
            ' Catch absorbs that.
            brush = New System.Drawing.Drawing2D.LinearGradientBrush(Me.ClientRectangle, TopLeftColor.Color, BottomRightColor.Color, System.Drawing.Drawing2D.LinearGradientMode.ForwardDiagonal)
            e.Graphics.FillRectangle(brush, Me.ClientRectangle)

        Catch
        Finally
            ' brush stays Nothing if its constructor threw, so it is disposed only when it was
            ' actually created.
            If Not (brush Is Nothing) Then brush.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Errors from MakeDataStyle are ignored so that a resize always ends with Refresh. Refresh
    ''' repaints the gradient over the new client rectangle.
    ''' </summary>
    Private Sub _Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        Try
            MakeDataStyle()
        Catch ex As Exception
        End Try
        Me.Refresh()
    End Sub

    ''' <summary>
    ''' Reads OndaNet.xml from the folder holding the executing assembly. It scans the add elements
    ''' under configuration/Usuario and applies the two that match this form. For example, if Name
    ''' is "Presupuesto", the keys are "PresupuestoColor1" and "PresupuestoColor2". Their value
    ''' strings go through ColorDesdeNombre. A key that is absent leaves its picker unchanged, and a
    ''' missing file makes doc.Load throw to the caller.
    ''' </summary>
    Private Sub Configuraciones()
        ' Obtenemos el restoreLocation 
        Dim currentAssembly As System.Reflection.Assembly
        Dim directory As String
        ' Get the Assembly that is executing:
        currentAssembly = System.Reflection.Assembly.GetExecutingAssembly()
        ' Make a file in the same directory as the Executing Assembly:
        directory = currentAssembly.Location
        Dim restoreLocation As String = directory
        Dim file1 As System.IO.FileInfo
        ' Make a file in the same directory as the Executing Assembly:
        restoreLocation = System.IO.Path.GetDirectoryName(directory)
        file1 = New System.IO.FileInfo(restoreLocation & "\OndaNet.xml")
        ' Cargamos el archivo xml
        Dim doc As New System.Xml.XmlDocument
        doc.Load(file1.FullName)
        ' Obtener nodo raíz
        Dim root As System.Xml.XmlNode = doc("configuration")("Usuario")
        ' Both the configuration and Usuario elements must exist. Child nodes that are not add
        ' elements, such as comments, are skipped by the Name test.
        For Each n As System.Xml.XmlNode In root
            If n.Name = "add" Then
                ' colores predeterminados
                If n.Attributes.GetNamedItem("key").Value = Me.Name.ToString & "Color1" Then
                    TopLeftColor.Color = ColorDesdeNombre(n.Attributes.GetNamedItem("value").Value.ToString)
                End If
                If n.Attributes.GetNamedItem("key").Value = Me.Name.ToString & "Color2" Then
                    BottomRightColor.Color = ColorDesdeNombre(n.Attributes.GetNamedItem("value").Value.ToString)
                End If
            End If
        Next
    End Sub

#End Region


    ''' <summary>
    ''' The string "0" means there is nothing to show: for that value the popup is left untouched.
    ''' Any other text is loaded into WinPopup1 with the OndaNet title and the auto-hide and
    ''' auto-show flags set.
    ''' </summary>
    Public Sub Mensaje(ByVal mensaje_desplegar As String)

        If mensaje_desplegar <> "0" Then
            WinPopup1.WinPopupTitulo = "OndaNet"
            WinPopup1.WinPopupMensaje = mensaje_desplegar 'Mensaje sin "0"
            WinPopup1.WinPopupAutoHide = True
            WinPopup1.WinPopupGosthSpeed = 25
            WinPopup1.WinPopupAutoShow = True
            WinPopup1.WinPopupGosth = True
        End If

    End Sub


    ''' <summary>
    ''' Texto must run first. It creates dtCodigo and dtDescripcion, sets the quantity decimals and
    ''' attaches the Escape key handler before Nuevo runs.
    ''' </summary>
    Private Sub _Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Me.Texto()
        Call Nuevo()

    End Sub

    ''' <summary>
    ''' Mirrors Configuraciones. It reloads the file from disk, so entries written by other forms
    ''' are kept, then overwrites the value of this form's two color keys and saves. Only keys
    ''' already in the file are updated; no add element is created, so a form without entries never
    ''' stores its colors.
    ''' </summary>
    Private Sub _Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        ' Obtenemos el restoreLocation 
        Dim currentAssembly As System.Reflection.Assembly
        Dim directory As String
        ' Get the Assembly that is executing:
        currentAssembly = System.Reflection.Assembly.GetExecutingAssembly()
        ' Make a file in the same directory as the Executing Assembly:
        directory = currentAssembly.Location
        Dim restoreLocation As String = directory
        Dim file1 As System.IO.FileInfo
        ' Make a file in the same directory as the Executing Assembly:
        restoreLocation = System.IO.Path.GetDirectoryName(directory)
        file1 = New System.IO.FileInfo(restoreLocation & "\OndaNet.xml")
        ' Cargamos el archivo xml
        Dim doc As New System.Xml.XmlDocument
        doc.Load(file1.FullName)
        ' Obtener nodo raíz
        Dim root As System.Xml.XmlNode = doc("configuration")("Usuario")
        For Each n As System.Xml.XmlNode In root
            If n.Name = "add" Then
                ' colores 
                If n.Attributes.GetNamedItem("key").Value = Me.Name.ToString & "Color1" Then
                    n.Attributes.GetNamedItem("value").Value = Color1
                End If
                If n.Attributes.GetNamedItem("key").Value = Me.Name.ToString & "Color2" Then
                    n.Attributes.GetNamedItem("value").Value = Color2
                End If
            End If
        Next
        ' Grabamos el xml
        doc.Save(file1.FullName)
    End Sub

    ''' <summary>
    ''' Attached to KeyPress in Texto. Escape (27) cancels the current edit when cmdCancelar is
    ''' enabled, which only happens in edit mode after DeshabilitarBotones. Otherwise it closes the
    ''' form.
    ''' </summary>
    Private Sub Salir(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If KeyAscii = 27 Then
            If cmdCancelar.Enabled = True Then
                Call Cancelar()
            Else : Me.Close()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns the form to an empty entry. The detail lines are cleared first, then every visible
    ''' and hidden field, the grid and the detPresupuesto rows. The payment option goes back to
    ''' Contado and the status and work-order indicators are reset.
    ''' </summary>
    Public Sub limpiar()
        limpiarDetalle()
        actualizaDetalle = True
        TextBox1.Text = ""
        TextBox2.Text = ""
        TextBox3.Text = ""
        TextBox4.Text = ""
        Fecha1.ResetText()
        Fecha1.Refresh()
        TextBox6.Text = ""
        TextBox7.Text = ""
        TextBox9.Text = ""
        TextBox10.Text = ""
        TextBox11.Text = ""
        TextBox12.Text = ""
        TextBox14.Text = ""
        TextBox15.Text = ""
        TextBox16.Text = ""
        TextBox17.Text = ""
        TextBox18.Text = ""
        TextBox21.Text = ""
        TextBox5.Text = ""
        ' The grid loses its table styles and data source before the detPresupuesto rows are
        ' removed, so it is detached from the table while the rows are cleared.
        dgDetalle.TableStyles.Clear()
        dgDetalle.DataSource = Nothing
        detPresupuesto.Rows.Clear()
        TxtMoneda1.Text = ""
        TxtMoneda2.Text = ""
        TxtMoneda3.Text = ""
        TxtMoneda4.Text = ""
        TxtMoneda5.Text = ""
        TxtMoneda6.Text = ""
        TxtMoneda7.Text = ""
        TxtMoneda8.Text = ""
        TxtMoneda9.Text = ""
        TxtMoneda10.Text = ""
        TxtMoneda11.Text = ""
        TxtMoneda12.Text = ""
        TxtMoneda15.Text = ""
        ' TxtMoneda17 and TxtMoneda19 to 23 are reset by passing 0 to TextoSQL rather than by
        ' blanking Text.
        TxtMoneda17.TextoSQL(0)

        TxtMoneda18.Text = ""
        TxtMoneda19.TextoSQL(0)
        TxtMoneda20.TextoSQL(0)
        TxtMoneda21.TextoSQL(0)
        TxtMoneda22.TextoSQL(0)
        TxtMoneda23.TextoSQL(0)
        TxtMoneda31.Text = ""
        TxtMoneda32.Text = ""
        Label19.Text = ""
        Label20.Text = ""
        Label29.Text = ""
        Label31.Text = ""
        Label39.Text = ""
        lblEstadoPresupuesto.Text = ""
        ' RadioButton1 is captioned "Contado" in Texto, so a cleared entry defaults to cash
        ' payment.
        RadioButton1.Checked = True
        cmdGrabar.Text = ""
        TextBox2.ReadOnly = False
        TextBox6.Enabled = True
        TextBox17.ReadOnly = False
        CargarFormaPago = 3
        EstadoDetalle = 0
        EstadoDetalle2 = 0
        EstadoDetalle3 = 0
        EstadoDetalle6 = 0
        EstadoDetalle7 = 0
        CheckBox1.Checked = False
        ' The Tag values of CheckBox1 and lblOrdenTrabajo are reset together with their visible
        ' state, because other code can store data in these controls' Tag values.
        CheckBox1.Tag = 0
        CheckBox2.Checked = False
        CheckBox2.Text = "Venta"
        lblOrdenTrabajo.Tag = 0
        ' Restores the F10 prompt that invites the user to build the estimate from a work order.
        lblOrdenTrabajo.Text = "F10 - PRESUPUESTAR ORDEN DE TRABAJO"
    End Sub


    ''' <summary>
    ''' WinForms throws when a second binding is added to a property that is already bound. These
    ''' bindings must be cleared before the currency controls are bound to a new DataSet. The list
    ''' matches the TxtMoneda controls reset in limpiar.
    ''' </summary>
    Public Sub LimpiarDatabindsMoneda()

        ' 041208
        TxtMoneda1.DataBindings.Clear()
        TxtMoneda2.DataBindings.Clear()
        TxtMoneda3.DataBindings.Clear()
        TxtMoneda4.DataBindings.Clear()
        TxtMoneda5.DataBindings.Clear()
        TxtMoneda6.DataBindings.Clear()
        TxtMoneda7.DataBindings.Clear()
        TxtMoneda8.DataBindings.Clear()
        TxtMoneda9.DataBindings.Clear()
        TxtMoneda10.DataBindings.Clear()
        TxtMoneda11.DataBindings.Clear()
        TxtMoneda12.DataBindings.Clear()
        TxtMoneda15.DataBindings.Clear()
        TxtMoneda17.DataBindings.Clear()
        TxtMoneda18.DataBindings.Clear()
        TxtMoneda19.DataBindings.Clear()
        TxtMoneda20.DataBindings.Clear()
        TxtMoneda21.DataBindings.Clear()
        TxtMoneda22.DataBindings.Clear()
        TxtMoneda23.DataBindings.Clear()
        TxtMoneda31.DataBindings.Clear()
        TxtMoneda32.DataBindings.Clear()

    End Sub

    ''' <summary>
    ''' Same purpose as LimpiarDatabindsMoneda, for the text boxes, date, labels, check boxes, radio
    ''' button and work-order label that records get bound to.
    ''' </summary>
    Public Sub LimpiarDatabinds()
        ' 041208

        TextBox1.DataBindings.Clear()
        TextBox2.DataBindings.Clear()
        TextBox3.DataBindings.Clear()
        TextBox4.DataBindings.Clear()
        Fecha1.DataBindings.Clear()
        Fecha1.Refresh()
        TextBox5.DataBindings.Clear()
        TextBox6.DataBindings.Clear()
        TextBox7.DataBindings.Clear()
        TextBox9.DataBindings.Clear()
        TextBox10.DataBindings.Clear()
        TextBox11.DataBindings.Clear()
        TextBox12.DataBindings.Clear()
        TextBox15.DataBindings.Clear()
        TextBox16.DataBindings.Clear()
        TextBox17.DataBindings.Clear()
        TextBox18.DataBindings.Clear()
        TextBox21.DataBindings.Clear()
        Label19.DataBindings.Clear()
        Label20.DataBindings.Clear()
        Label29.DataBindings.Clear()
        Label31.DataBindings.Clear()
        Label39.DataBindings.Clear()
        CheckBox1.DataBindings.Clear()
        CheckBox2.DataBindings.Clear()
        RadioButton1.DataBindings.Clear()
        lblOrdenTrabajo.DataBindings.Clear()

    End Sub
    ''' <summary>
    ''' One-time setup. It creates the code and description tables, sets the captions (an asterisk
    ''' marks a required field) and applies quantity decimals. It hides helper controls and sets
    ''' bold fonts for totals and status. Because of the AddHandler at the end, calling it twice
    ''' would run Salir twice per key press.
    ''' </summary>
    Private Sub Texto()
        dtCodigo = New DataTable("CODIGO")
        dtDescripcion = New DataTable("DESCRIPCION")
        Label32.Text = "Sucursal*"
        Label2.Text = "Comprobante*"
        Label3.Text = "Numero"
        Label4.Text = "Fecha*"
        Label1.Text = "Cliente*"
        Label28.Text = "Vendedor*"
        Label34.Text = "Envíar a"
        Label5.Text = "Moneda*"
        Label6.Text = "Cotización"
        Label30.Text = "% Descuento"
        Label8.Text = "Producto*"
        Label10.Text = "Cantidad"
        Label11.Text = "Precio"
        Label12.Text = "Exenta"
        Label13.Text = "Gravada"
        Label14.Text = "Total Exenta/Gravada"
        Label15.Text = "Sub Total"
        Label17.Text = "Total Iva"
        Label16.Text = "Total Descuento"
        Label18.Text = "Total Presupuesto"
        Label7.Text = "Validez"
        RadioButton1.Text = "Contado"
        RadioButton2.Text = "Crédito"
        TxtMoneda3.TxtMonedaDecimales = CANDECIMALESCANTIDAD
        TxtMoneda19.TxtMonedaDecimales = CANDECIMALESCANTIDAD
        TxtMoneda20.TxtMonedaDecimales = CANDECIMALESCANTIDAD
        TxtMoneda21.TxtMonedaDecimales = CANDECIMALESCANTIDAD
        TxtMoneda22.TxtMonedaDecimales = CANDECIMALESCANTIDAD
        TxtMoneda23.TxtMonedaDecimales = CANDECIMALESCANTIDAD
        TxtMoneda17.TxtMonedaDecimales = CANDECIMALESCANTIDAD
        ' Hidden controls still carry values used elsewhere. Examples are TxtMoneda2 for the
        ' second rate, the Tag values of TextBox15 and TextBox16 for currency codes, and
        ' TxtMoneda15 and TxtMoneda24 for the product and price rates.
        TextBox1.Visible = False
        TextBox11.Visible = False
        TextBox12.Visible = False
        TextBox14.Visible = False
        TextBox15.Visible = False
        TextBox16.Visible = False
        TxtMoneda2.Visible = False
        TxtMoneda15.Visible = False
        TxtMoneda18.Visible = False
        TxtMoneda19.Visible = False
        TxtMoneda20.Visible = False
        TxtMoneda21.Visible = False
        TxtMoneda22.Visible = False
        TxtMoneda23.Visible = False
        TxtMoneda24.Visible = False
        TxtMoneda31.Visible = False
        TxtMoneda32.Visible = False
        Label3.Font = New Font("Microsoft Sans Serif", 12, FontStyle.Bold)
        TextBox4.Font = New Font("Microsoft Sans Serif", 12, FontStyle.Bold)
        TextBox4.ForeColor = Color.IndianRed
        lblEstadoPresupuesto.Font = New Font("Microsoft Sans Serif", 12, FontStyle.Bold)
        lblEstadoPresupuesto.ForeColor = Color.IndianRed
        lblOrdenTrabajo.Font = New Font("Microsoft Sans Serif", 12, FontStyle.Bold)
        lblOrdenTrabajo.ForeColor = Color.IndianRed
        CheckBox1.Font = New Font("Microsoft Sans Serif", 12, FontStyle.Bold)
        CheckBox2.Font = New Font("Microsoft Sans Serif", 12, FontStyle.Bold)
        GroupBox1.Font = New Font("Microsoft Sans Serif", 12, FontStyle.Bold)
        GroupBox4.Font = New Font("Microsoft Sans Serif", 12, FontStyle.Bold)
        RadioButton1.Font = New Font("Microsoft Sans Serif", 12, FontStyle.Bold)
        RadioButton2.Font = New Font("Microsoft Sans Serif", 12, FontStyle.Bold)
        Label14.Font = New Font("Microsoft Sans Serif", 12, FontStyle.Bold)
        Label15.Font = New Font("Microsoft Sans Serif", 12, FontStyle.Bold)
        Label16.Font = New Font("Microsoft Sans Serif", 12, FontStyle.Bold)
        Label17.Font = New Font("Microsoft Sans Serif", 12, FontStyle.Bold)
        Label18.Font = New Font("Microsoft Sans Serif", 12, FontStyle.Bold)
        TxtMoneda7.Font = New Font("Microsoft Sans Serif", 12, FontStyle.Bold)
        TxtMoneda8.Font = New Font("Microsoft Sans Serif", 12, FontStyle.Bold)
        TxtMoneda9.Font = New Font("Microsoft Sans Serif", 12, FontStyle.Bold)
        TxtMoneda10.Font = New Font("Microsoft Sans Serif", 12, FontStyle.Bold)
        TxtMoneda11.Font = New Font("Microsoft Sans Serif", 12, FontStyle.Bold)
        TxtMoneda12.Font = New Font("Microsoft Sans Serif", 12, FontStyle.Bold)
        cmdImprimir.Font = New Font("Microsoft Sans Serif", 12, FontStyle.Bold)
        AddHandler Me.KeyPress, AddressOf Salir
    End Sub

    ''' <summary>
    ''' Browse mode: new, print, delete, search and record navigation are on, and save and cancel
    ''' are off. cmdModificar and GroupBox1, which DeshabilitarBotones turns off, are not re-enabled
    ''' here.
    ''' </summary>
    Public Sub HabilitarBotones()
        cmdNuevo.Enabled = True
        cmdImprimir.Enabled = True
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
    ''' Edit mode, the inverse of HabilitarBotones. Enabling cmdCancelar is what makes Escape in
    ''' Salir cancel instead of close. Volcar and Borrar become visible only while editing.
    ''' </summary>
    Public Sub DeshabilitarBotones()
        cmdNuevo.Enabled = False
        cmdImprimir.Enabled = False
        cmdGrabar.Enabled = True
        cmdCancelar.Enabled = True
        cmdEliminar.Enabled = False
        cmdBuscar.Enabled = False
        cmdPrimero.Enabled = False
        cmdAnterior.Enabled = False
        cmdSiguiente.Enabled = False
        cmdUltimo.Enabled = False
        cmdModificar.Enabled = False
        GroupBox1.Enabled = False

        Volcar1.Visible = True
        Volcar2.Visible = True
        Borrar1.Visible = True
        Borrar2.Visible = True
    End Sub

    ''' <summary>
    ''' The controls listed here must stay in step with HabilitarPaneles, or a field could remain
    ''' locked or unlocked after a mode change.
    ''' </summary>
    Private Sub DeshabilitarPaneles()
        TextBox17.Enabled = False
        TextBox3.Enabled = False
        TextBox4.Enabled = False
        TextBox6.Enabled = False
        Fecha1.Enabled = False
        TxtMoneda17.Enabled = False
        TextBox2.Enabled = False
        TextBox7.Enabled = False
        TextBox18.Enabled = False
        TextBox10.Enabled = False
        TxtMoneda1.Enabled = False
        TxtMoneda3.Enabled = False
        TxtMoneda4.Enabled = False
        TxtMoneda5.Enabled = False
        TxtMoneda6.Enabled = False
        Panel2.Enabled = False
    End Sub

    Private Sub HabilitarPaneles()
        TextBox17.Enabled = True
        TextBox3.Enabled = True
        TextBox4.Enabled = True
        TextBox6.Enabled = True
        Fecha1.Enabled = True
        TxtMoneda17.Enabled = True
        TextBox2.Enabled = True
        TextBox7.Enabled = True
        TextBox18.Enabled = True
        TextBox10.Enabled = True
        TxtMoneda1.Enabled = True
        TxtMoneda3.Enabled = True
        TxtMoneda4.Enabled = True
        TxtMoneda5.Enabled = True
        TxtMoneda6.Enabled = True
        Panel2.Enabled = True
    End Sub

    ''' <summary>
    ''' txtFocus acts as a command slot: its Text decides what happens when it receives focus. With
    ''' "linea", the text is switched first, so both branches run in one call: agregarDetalle, then
    ''' agregarNuevoDetalle, each followed by focus on TextBox9. "nolimpiar" only moves focus. Any
    ''' other text does nothing.
    ''' </summary>
    Private Sub txtFocus_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtFocus.GotFocus
        If txtFocus.Text = "linea" Then
            txtFocus.Text = "agregarNuevoDetalle()"
            agregarDetalle()
            TextBox9.Focus()
        End If
        If txtFocus.Text = "agregarNuevoDetalle()" Then
            agregarNuevoDetalle()
            TextBox9.Focus()
        End If
        If txtFocus.Text = "nolimpiar" Then
            TextBox9.Focus()
        End If
    End Sub
    ''' <summary>
    ''' Binds TextBox6 to the first row of the default currency, with NUMMONEDA as Text and
    ''' CODMONEDA as Tag, and copies the code into codmoneda. It then runs DecimalMoneda,
    ''' DecimalCotizacion and MonedaCotizacion in this order, because they read TextBox6.
    ''' </summary>
    Private Sub MonedaPredeterminada()
        Try
            Dim dtsMonedaPred As New DataSet
            dtsMonedaPred = funcion.Predeterminado("CODMONEDA", "NUMMONEDA", "DESMONEDA", "MONEDA", EmpCodigo, "PRIORIDAD")
            ' Moneda predeterminada       
            TextBox6.DataBindings.Clear()
            TextBox6.DataBindings.Add(New Binding("Text", dtsMonedaPred, "Table.NUMMONEDA"))
            TextBox6.DataBindings.Add(New Binding("Tag", dtsMonedaPred, "Table.CODMONEDA"))
            codmoneda = CLng(TextBox6.Tag)
            DecimalMoneda()
            DecimalCotizacion()
            MonedaCotizacion()
        Catch
        Finally
            ' Runs whether the lookup failed or returned no currency, so an empty TextBox6 always
            ' produces the warning.
            If TextBox6.Text = "" Then Mensaje("No existe una moneda predeterminada, por favor ingrese una")
        End Try
    End Sub

    Private Sub MonedaCotizacion()
        Try
            ' Cotización 
            Dim dtsCotizacion As New DataSet
            ' The rates are fetched for the currency in TextBox6.Tag on the date in Fecha1.
            dtsCotizacion = funcion.Moneda_Cotizacion(EmpCodigo, CLng(TextBox6.Tag), Fecha1.FechaCadena)
            TxtMoneda1.DataBindings.Clear()
            TxtMoneda2.DataBindings.Clear()
            TextBox15.DataBindings.Clear()
            TextBox16.DataBindings.Clear()
            ' The bindings are only used to pull the first row's rates into Text. They are removed
            ' right away and the text is passed back through TextoSQL, leaving both fields unbound
            ' for editing.
            TxtMoneda1.DataBindings.Add(New Binding("Text", dtsCotizacion, "Table.Cotizacion1Venta"))
            TxtMoneda2.DataBindings.Add(New Binding("Text", dtsCotizacion, "Table.Cotizacion2Venta"))
            TxtMoneda1.DataBindings.Clear()
            TxtMoneda2.DataBindings.Clear()
            TxtMoneda1.TextoSQL(TxtMoneda1.Text)
            TxtMoneda2.TextoSQL(TxtMoneda2.Text)
            ' Unlike the rates, the two currency codes stay bound to the Tag values of TextBox15
            ' and TextBox16.
            TextBox15.DataBindings.Add(New Binding("Tag", dtsCotizacion, "Table.MONEDA1"))
            TextBox16.DataBindings.Add(New Binding("Tag", dtsCotizacion, "Table.MONEDA2"))
        Catch
        Finally
            ' Runs even after a swallowed error. If either rate field is empty, the user is asked
            ' to enter an exchange rate for the selected date.
            If TxtMoneda1.Text.Length = 0 Or TxtMoneda2.Text.Length = 0 Then Mensaje("No existe una cotización cargada para la fecha " & Fecha1.FechaCadena & " , por favor ingrese una")
        End Try
    End Sub

    ''' <summary>
    ''' Uses the same one-shot binding pattern as MonedaCotizacion for any currency code, filling
    ''' only the hidden TxtMoneda24 with the first rate. There is no Try block, so lookup errors
    ''' reach the caller.
    ''' </summary>
    Private Sub CotizacionMonedaPrecio(ByVal moneda As Long)
        ' Cotización 
        Dim dtsCotizacion As New DataSet
        dtsCotizacion = funcion.Moneda_Cotizacion(EmpCodigo, moneda, Fecha1.FechaCadena)
        TxtMoneda24.DataBindings.Clear()
        TxtMoneda24.DataBindings.Add(New Binding("Text", dtsCotizacion, "Table.Cotizacion1Venta"))
        TxtMoneda24.DataBindings.Clear()
        TxtMoneda24.TextoSQL(TxtMoneda24.Text)
    End Sub

    ''' <summary>
    ''' Same one-shot read for the product's currency. TextBox10.Tag must hold a numeric code for
    ''' CLng, and the first rate lands in the hidden TxtMoneda15.
    ''' </summary>
    Public Sub CotizacionMonedaProducto()
        ' Cotización 
        Dim dtsCotizacion As New DataSet
        dtsCotizacion = funcion.Moneda_Cotizacion(EmpCodigo, CLng(TextBox10.Tag), Fecha1.FechaCadena)
        TxtMoneda15.DataBindings.Clear()
        TxtMoneda15.DataBindings.Add(New Binding("Text", dtsCotizacion, "Table.Cotizacion1Venta"))
        TxtMoneda15.DataBindings.Clear()
        TxtMoneda15.TextoSQL(TxtMoneda15.Text)
    End Sub

    ''' <summary>
    ''' Looks up DECIMALES in MONEDA for the NUMMONEDA shown in TextBox6. A result of 0 gives
    ''' whole-number amounts; any other value uses CANDECIMALESIMPORTE. For example, 0 makes
    ''' TxtMoneda4 to 12 and TxtMoneda32 show no decimals.
    ''' </summary>
    Public Sub DecimalMoneda()
        If funcion.Descripcion_Tabla("DECIMALES", "MONEDA", "NUMMONEDA", TextBox6.Text, EmpCodigo) = 0 Then
            canDecimales = 0
        Else
            canDecimales = CANDECIMALESIMPORTE
        End If
        TxtMoneda4.TxtMonedaDecimales = canDecimales
        TxtMoneda5.TxtMonedaDecimales = canDecimales
        TxtMoneda6.TxtMonedaDecimales = canDecimales
        TxtMoneda7.TxtMonedaDecimales = canDecimales
        TxtMoneda8.TxtMonedaDecimales = canDecimales
        TxtMoneda9.TxtMonedaDecimales = canDecimales

        TxtMoneda10.TxtMonedaDecimales = canDecimales
        TxtMoneda11.TxtMonedaDecimales = canDecimales
        TxtMoneda12.TxtMonedaDecimales = canDecimales
        TxtMoneda32.TxtMonedaDecimales = canDecimales
    End Sub
    ''' <summary>
    ''' The decimals of the exchange-rate fields depend on funcion.DecimalPrincipal for the company,
    ''' not on the currency in TextBox6.
    ''' </summary>
    Public Sub DecimalCotizacion()

        If funcion.DecimalPrincipal(EmpCodigo) Then
            ' tiene decimales
            TxtMoneda1.TxtMonedaDecimales = CANDECIMALESIMPORTE
            TxtMoneda2.TxtMonedaDecimales = CANDECIMALESIMPORTE
            TxtMoneda15.TxtMonedaDecimales = CANDECIMALESIMPORTE
        Else
            TxtMoneda1.TxtMonedaDecimales = 0
            TxtMoneda2.TxtMonedaDecimales = 0
            TxtMoneda15.TxtMonedaDecimales = 0
        End If

    End Sub

    ''' <summary>
    ''' The product fields always use five decimals, whatever the currency.
    ''' </summary>
    Public Sub DecimalProducto()
        TxtMoneda18.TxtMonedaDecimales = 5
        TxtMoneda31.TxtMonedaDecimales = 5
    End Sub
    ''' <summary>
    ''' Same decimal rule as DecimalMoneda, but looked up by CODMONEDA for the given code. It sets
    ''' TxtMoneda24, which CotizacionMonedaPrecio fills for a currency code, and txtPrecio.
    ''' </summary>
    Public Sub DecimalPrecio(ByVal moneda As Long)
        If funcion.Descripcion_Tabla("DECIMALES", "MONEDA", "CODMONEDA", moneda, EmpCodigo) = 0 Then
            TxtMoneda24.TxtMonedaDecimales = 0
            txtPrecio.TxtMonedaDecimales = 0
        Else
            TxtMoneda24.TxtMonedaDecimales = CANDECIMALESIMPORTE
            txtPrecio.TxtMonedaDecimales = CANDECIMALESIMPORTE
        End If
    End Sub

End Class
