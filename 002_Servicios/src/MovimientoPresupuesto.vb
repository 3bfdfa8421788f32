' Collects a budget-movement report's filter criteria and shows the resulting report in a separate
' viewer window. The criteria are ranges of branch, product, client and seller, a date range, a
' currency and its rate. Each range box supports a '*' lookup, a description check on leaving the
' box, Enter and arrow-key navigation, and a character filter. On Mostrar, Validaciones must pass
' before ArmarCondicion builds the shared condiciones string, which MovimientoVenta then passes to
' the report. The form's window state and gradient colours are read from ElriVo.xml on load and
' written back to it on closing.
Partial Public Class MovimientoPresupuesto

#Region "Coloreo del Fondo"

    ''' <summary>
    ''' Colour names captured in ColorChanged and written into the XML by _Closing; Configuraciones
    ''' sets the pickers directly and does not assign these fields.
    ''' </summary>
    Dim Color1, Color2 As String

    ''' <summary>
    ''' Shared handler for both colour pickers; Refresh forces OnPaintBackground to repaint the
    ''' gradient with the new colours at once.
    ''' </summary>
    Private Sub ColorChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles BottomRightColor.ColorChanged, TopLeftColor.ColorChanged
        ' Cuando cambia el control LaMarvin.Windows.Forms.ColorPicker debemos volver a colorear el fondo.
        Refresh()
        ' Mantiene el color seleccionado del usuario para mandarlo al archivo de configuración
        Color1 = TopLeftColor.Color.Name.ToString
        ' The colour's Name string is what Configuraciones later passes to ColorDesdeNombre.
        Color2 = BottomRightColor.Color.Name.ToString
    End Sub

    ''' <summary>
    ''' Replaces the default background with a diagonal gradient across the whole client area, from
    ''' TopLeftColor in the top-left corner to BottomRightColor in the bottom-right; MyBase is not
    ''' called, so this fill is the only background drawn.
    ''' </summary>
    Protected Overrides Sub OnPaintBackground(ByVal e As System.Windows.Forms.PaintEventArgs)
        ' Luego de colorear, debemos darle forma a nuestro fondo y elegimos la forma de pintar desde el evento OnPaintBackground
        Dim pincel As Drawing.Brush
        Dim FormRect As Rectangle = Me.ClientRectangle
        ' A zero-sized client area, as when the form is minimized, makes the LinearGradientBrush
        ' constructor throw; the empty Catch just skips painting in that case.
        Try
            ' Pintamos el color de fondo, usando la forma FormRect que es de forma rectangular
            pincel = New Drawing2D.LinearGradientBrush(FormRect, TopLeftColor.Color, BottomRightColor.Color, Drawing2D.LinearGradientMode.ForwardDiagonal)
            e.Graphics.FillRectangle(pincel, FormRect)
        Catch
        Finally
            ' pincel stays Nothing when the brush constructor throws, so it is disposed only when
            ' it was actually created.
            If Not pincel Is Nothing Then
                pincel.Dispose()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' The gradient's geometry depends on ClientRectangle, so after any size change the whole form
    ''' is repainted to stretch the gradient to the new size.
    ''' </summary>
    Private Sub _Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        ' Dado que al maximizar nuestro formulario el color de forma automatica no lo coloreara debemos refrescar la aplicación para que vuelva a fondo
        Refresh()
    End Sub

#End Region

    ''' <summary>
    ''' Reads this form's settings from ElriVo.xml, in the folder of the executing assembly. The
    ''' key equal to the form name gives "1" for maximized and anything else for normal.
    ''' Name+"Color1" and Name+"Color2" give colour names. The file and its configuration/Usuario
    ''' element must exist, because any error here escapes into _Load.
    ''' </summary>
    Private Sub Configuraciones()
        Dim appAssembly As System.Reflection.Assembly = System.Reflection.Assembly.GetExecutingAssembly()
        Dim appPath As String = appAssembly.Location
        Dim strarchconfig As String = appPath

        ' The configuration file is expected in the same folder as the running assembly, not in
        ' the current working directory.
        strarchconfig = System.IO.Path.GetDirectoryName(appPath)

        Dim fi As New System.IO.FileInfo(strarchconfig + "\ElriVo.xml")

        Dim archivoXML As System.Xml.XmlDocument = New System.Xml.XmlDocument
        ' With no resolver, Load does not fetch external DTDs or entities the file may reference.
        archivoXML.XmlResolver = Nothing
        archivoXML.Load(fi.FullName)

        For Each NODO As System.Xml.XmlNode In archivoXML("configuration")("Usuario")
            If NODO.Name = "add" Then
                ' Keys are matched by exact, case-sensitive equality with the form's Name, so
                ' renaming the form detaches it from its saved entries; every add element must
                ' carry both key and value attributes.
                If NODO.Attributes.GetNamedItem("key").Value = Me.Name.ToString Then
                    ' Only the exact text "1" maximizes; "0", an empty value or any other text
                    ' leaves the form Normal.
                    If NODO.Attributes.GetNamedItem("value").Value = "1" Then
                        Me.WindowState = FormWindowState.Maximized
                    Else
                        Me.WindowState = FormWindowState.Normal
                    End If
                End If
                If NODO.Attributes.GetNamedItem("key").Value = Me.Name.ToString + "Color1" Then
                    Me.TopLeftColor.Color = ColorDesdeNombre(NODO.Attributes.GetNamedItem("value").Value.ToString)
                End If
                If NODO.Attributes.GetNamedItem("key").Value = Me.Name.ToString + "Color2" Then
                    Me.BottomRightColor.Color = ColorDesdeNombre(NODO.Attributes.GetNamedItem("value").Value.ToString)
                End If
            End If
        Next
    End Sub
    ''' <summary>
    ''' Persists the form's current window state and chosen colours into ElriVo.xml while the form
    ''' closes, mirroring the keys Configuraciones reads.
    ''' </summary>
    Private Sub _Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        Dim appAssembly As System.Reflection.Assembly = System.Reflection.Assembly.GetExecutingAssembly()
        Dim appPath As String = appAssembly.Location
        Dim strarchconfig As String = appPath
        strarchconfig = System.IO.Path.GetDirectoryName(appPath)

        Dim fi As New System.IO.FileInfo(strarchconfig + "\ElriVo.xml")

        Dim archivoXML As System.Xml.XmlDocument = New System.Xml.XmlDocument
        archivoXML.XmlResolver = Nothing
        ' The file is reloaded from disk instead of reusing an earlier copy, so entries other
        ' forms wrote since startup are kept and only this form's three keys change.
        archivoXML.Load(fi.FullName)

        ' Only add entries that already exist are updated; if a key is missing from the file,
        ' nothing is created for it and the value is simply not saved.
        For Each NODO As System.Xml.XmlNode In archivoXML("configuration")("Usuario")
            If NODO.Name = "add" Then
                If NODO.Attributes.GetNamedItem("key").Value = Me.Name.ToString Then
                    If Me.WindowState = FormWindowState.Maximized Then
                        NODO.Attributes.GetNamedItem("value").Value = "1"
                    Else
                        NODO.Attributes.GetNamedItem("value").Value = "0"
                    End If
                End If
                If NODO.Attributes.GetNamedItem("key").Value = Me.Name.ToString + "Color1" Then
                    NODO.Attributes.GetNamedItem("value").Value = Me.Color1
                End If
                If NODO.Attributes.GetNamedItem("key").Value = Me.Name.ToString + "Color2" Then
                    NODO.Attributes.GetNamedItem("value").Value = Me.Color2
                End If
            End If
        Next
        ' Save rewrites the whole file at the same path.
        archivoXML.Save(fi.FullName)
    End Sub
    ''' <summary>
    ''' Attached to the form's KeyPress in Texto; character 27, the Escape key, closes the form and
    ''' triggers the _Closing save.
    ''' </summary>
    Private Sub Salir(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If KeyAscii = 27 Then
            Me.Close()
        End If
    End Sub
    ''' <summary>
    ''' Resets every criterion to its starting state: range boxes and their description labels
    ''' emptied, both dates set to today, the title option checked and the default currency
    ''' reloaded. Focus then returns to the first branch box.
    ''' </summary>
    Public Sub Limpiar()
        Me.TextBox1.Text = ""
        Me.TextBox2.Text = ""
        Me.TextBox7.Text = ""
        Me.TextBox8.Text = ""
        Me.TextBox3.Text = ""
        Me.TextBox4.Text = ""
        Me.TextBox5.Text = ""
        Me.TextBox6.Text = ""
        Me.Fecha1.Text = ""
        Me.Fecha2.Text = ""
        Me.Label18.Text = ""
        Me.Label21.Text = ""
        Me.Label30.Text = ""
        Me.Label33.Text = ""
        Me.Label5.Text = ""
        Me.Label7.Text = ""
        Me.Label15.Text = ""
        Me.Label14.Text = ""
        ' Fecha1 and Fecha2 are emptied and reset before today's date is written, so they always
        ' end on today's short date.
        Me.Fecha1.ResetText()
        Me.Fecha2.ResetText()

        FlatCheckBox1.Checked = True

        Me.Fecha1.Text = Now.ToShortDateString
        Me.Fecha2.Text = Now.ToShortDateString

        ' Clears the lookup result left by an earlier '*' search, so the next search starts from
        ' 0.
        Campo_clave_tablas = 0

        ' Refills TextBox19, Label12, the decimal settings and the rate in TxtMoneda1.
        Me.MonedaPredeterminada()

        Me.TextBox1.Focus()
    End Sub

    ''' <summary>
    ''' Sets the Spanish captions and tooltips, and hooks Salir so Escape closes the form.
    ''' </summary>
    Public Sub Texto()
        Me.Label1.Text = "Desde Sucursal"
        Me.Label6.Text = "Hasta Sucursal"
        Me.Label4.Text = "Desde Producto"
        Me.Label10.Text = "Hasta Producto"
        Me.Label3.Text = "Desde Cliente"
        Me.Label2.Text = "Hasta Cliente"
        Me.Label13.Text = "Desde Vendedor"
        Me.Label9.Text = "Hasta Vendedor"
        Me.Label8.Text = "Desde Fecha"
        Me.Label11.Text = "Hasta Fecha"
        Me.Label38.Text = "Moneda"
        Me.Label39.Text = "Cotización"
        Me.FlatCheckBox1.Text = "Título en Todas las Páginas"
        Me.cmdMostrar.Text = "&Mostrar"
        Me.cmdLimpiar.Text = "&Limpiar"
        Me.Tool.SetToolTip(Me.cmdMostrar, "Muestra el Informe")
        Me.Tool.SetToolTip(Me.cmdLimpiar, "Limpia todos los criterios de seleccion")

        ' Texto runs once from _Load; each further call would add another Salir handler.
        AddHandler KeyPress, AddressOf Salir
    End Sub

    ''' <summary>
    ''' WHERE fragment rebuilt by ArmarCondicion on each Mostrar click and read by MovimientoVenta;
    ''' empty until the first build.
    ''' </summary>
    Dim condiciones As String = ""
    ''' <summary>
    ''' Limpiar runs before Configuraciones, so the defaults are set first and the saved window
    ''' state and colours are applied last. An error reading ElriVo.xml is raised from this handler.
    ''' </summary>
    Private Sub _Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        AsignarEventos(Me)
        Limpiar()
        Texto()
        Configuraciones()
    End Sub

#Region " Teclas de Funcionalidad" 'SelectNextControl

    ''' <summary>
    ''' Shared pattern for the range boxes: characters missing from StringCadena are dropped, Enter
    ''' moves to the next field, and '*' (42) opens a lookup that fills the box. This box is the
    ''' branch "from" field.
    ''' </summary>
    Private Sub TextBox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox1.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        ' InStr returns 0 when the typed character is not in StringCadena; setting KeyAscii to 0
        ' marks it to be swallowed at the end.
        If InStr(StringCadena, CStr(Chr(KeyAscii))) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                Me.TextBox2.Focus()
            End If
        End If
        ' The '*' lookup can only run if StringCadena contains '*', because the filter above has
        ' already changed any other rejected character to 0.
        If KeyAscii = 42 Then
            Buscar_Tabla("SUCURSAL", "DESSUCURSAL", "CODSUCURSAL", "NUMSUCURSAL", "Buscar Sucursal", _
                                  "", "", "", "", "", _
                                  "", "", "", "", "", _
                                  "", "")
            ' A nonzero Campo_clave_tablas after Buscar_Tabla is taken as a chosen row: its key
            ' goes to Tag, its number to Text and its description to the label beside the box.
            If Campo_clave_tablas <> 0 Then
                Me.TextBox1.Tag = Campo_clave_tablas
                Me.TextBox1.Text = Campo_numero_tablas
                Me.Label18.Text = Campo_descripcion_tablas
            End If
            ' Setting 0 here keeps the '*' itself from being typed into the box.
            KeyAscii = 0
        End If

        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' Branch "to" box; same filter and lookup as TextBox1, with Enter moving on to the product
    ''' "from" box and the description going to Label30.
    ''' </summary>
    Private Sub TextBox2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox2.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If InStr(StringCadena, CStr(Chr(KeyAscii))) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                Me.TextBox7.Focus()
            End If
        End If
        If KeyAscii = 42 Then

            Buscar_Tabla("SUCURSAL", "DESSUCURSAL", "CODSUCURSAL", "NUMSUCURSAL", "Buscar Sucursal", _
                               "", "", "", "", "", _
                               "", "", "", "", "", _
                               "", "")
            If Campo_clave_tablas <> 0 Then
                Me.TextBox2.Tag = Campo_clave_tablas
                Me.TextBox2.Text = Campo_numero_tablas
                Me.Label30.Text = Campo_descripcion_tablas
            End If
            KeyAscii = 0
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' Product "from" box; the lookup returns CODIGOBARRA as the number, the same column
    ''' ArmarCondicion filters on for products.
    ''' </summary>
    Private Sub TextBox7_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox7.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If InStr(StringCadena, CStr(Chr(KeyAscii))) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                Me.TextBox8.Focus()
            End If
        End If
        If KeyAscii = 42 Then

            Buscar_Tabla("PRODUCTOS", "DESPRODUCTO", "CODPRODUCTO", "CODIGOBARRA", "Buscar Productos", _
                               "", "", "", "CODIGOORIGINAL", "Código Original", _
                               "CONVERT(VARCHAR, FECHAINGRESO, 103)", "Ingreso", "", "", "", _
                               "", "")

            If Campo_clave_tablas <> 0 Then
                Me.TextBox7.Tag = Campo_clave_tablas
                Me.TextBox7.Text = Campo_numero_tablas
                Me.Label21.Text = Campo_descripcion_tablas
            End If

            KeyAscii = 0
        End If

        If KeyAscii = 0 Then
            e.Handled = True
        End If

    End Sub

    ''' <summary>
    ''' Product "to" box; same product lookup, with the description shown in Label33 and Enter
    ''' moving to the client "from" box.
    ''' </summary>
    Private Sub TextBox8_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox8.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If InStr(StringCadena, CStr(Chr(KeyAscii))) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                Me.TextBox3.Focus()
            End If
        End If
        If KeyAscii = 42 Then

            Buscar_Tabla("PRODUCTOS", "DESPRODUCTO", "CODPRODUCTO", "CODIGOBARRA", "Buscar Productos", _
                               "", "", "", "CODIGOORIGINAL", "Código Original", _
                               "CONVERT(VARCHAR, FECHAINGRESO, 103)", "Ingreso", "", "", "", _
                               "", "")

            If Campo_clave_tablas <> 0 Then
                Me.TextBox8.Tag = Campo_clave_tablas
                Me.TextBox8.Text = Campo_numero_tablas
                Me.Label33.Text = Campo_descripcion_tablas
            End If
            KeyAscii = 0
        End If

        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' Client "from" box; the lookup shows APELLIDO as the description, and the number goes into
    ''' the box that NUMCLIENTE is filtered on.
    ''' </summary>
    Private Sub TextBox3_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox3.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If InStr(StringCadena, CStr(Chr(KeyAscii))) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                Me.TextBox4.Focus()
            End If
        End If
        If KeyAscii = 42 Then

            Buscar_Tabla("CLIENTES", "APELLIDO", "CODCLIENTE", "NUMCLIENTE", "Buscar Clientes", _
                            "", "", "", "NOMBRE", "Nombre", _
                            "NUMCEDULA", "DNI", "RUC", "RUC", "FECHAINGRESO", _
                            "Fecha de Ingreso", "")

            If Campo_clave_tablas <> 0 Then
                Me.TextBox3.Tag = Campo_clave_tablas
                Me.TextBox3.Text = Campo_numero_tablas
                Me.Label7.Text = Campo_descripcion_tablas
            End If
            KeyAscii = 0
        End If

        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' Client "to" box; same client lookup, with the description in Label5 and Enter moving to the
    ''' seller "from" box.
    ''' </summary>
    Private Sub TextBox4_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox4.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If InStr(StringCadena, CStr(Chr(KeyAscii))) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                Me.TextBox5.Focus()
            End If
        End If
        If KeyAscii = 42 Then

            Buscar_Tabla("CLIENTES", "APELLIDO", "CODCLIENTE", "NUMCLIENTE", "Buscar Clientes", _
                            "", "", "", "NOMBRE", "Nombre", _
                            "NUMCEDULA", "DNI", "RUC", "RUC", "FECHAINGRESO", _
                            "Fecha de Ingreso", "")

            If Campo_clave_tablas <> 0 Then
                Me.TextBox4.Tag = Campo_clave_tablas
                Me.TextBox4.Text = Campo_numero_tablas
                Me.Label5.Text = Campo_descripcion_tablas
            End If
            KeyAscii = 0
        End If

        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Seller "from" box; the VENDEDOR table is aliased V so the extra column's subquery can match
    ''' each seller's USUARIO to USUARIO.CODUSUARIO.
    ''' </summary>
    Private Sub TextBox5_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox5.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If InStr(StringCadena, CStr(Chr(KeyAscii))) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                Me.TextBox6.Focus()
            End If
        End If
        If KeyAscii = 42 Then

            Buscar_Tabla("VENDEDOR V", "V.DESVENDEDOR", "V.CODVENDEDOR", "V.NUMVENDEDOR", "Buscar Vendedor", _
                     "", "", "", "(ISNULL((SELECT DESUSUARIO FROM USUARIO U WHERE U.CODUSUARIO = V.USUARIO), ''))", "Usuario", _
                     "", "", "", "", "", _
                     "", "")

            If Campo_clave_tablas <> 0 Then
                Me.TextBox5.Tag = Campo_clave_tablas
                Me.TextBox5.Text = Campo_numero_tablas
                Me.Label15.Text = Campo_descripcion_tablas
            End If
            KeyAscii = 0
        End If

        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' Seller "to" box; same seller lookup, with Enter moving on to the first date.
    ''' </summary>
    Private Sub TextBox6_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox6.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If InStr(StringCadena, CStr(Chr(KeyAscii))) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                Me.Fecha1.Focus()
            End If
        End If
        If KeyAscii = 42 Then

            Buscar_Tabla("VENDEDOR V", "V.DESVENDEDOR", "V.CODVENDEDOR", "V.NUMVENDEDOR", "Buscar Vendedor", _
                       "", "", "", "(ISNULL((SELECT DESUSUARIO FROM USUARIO U WHERE U.CODUSUARIO = V.USUARIO), ''))", "Usuario", _
                       "", "", "", "", "", _
                       "", "")

            If Campo_clave_tablas <> 0 Then
                Me.TextBox6.Tag = Campo_clave_tablas
                Me.TextBox6.Text = Campo_numero_tablas
                Me.Label14.Text = Campo_descripcion_tablas
            End If
            KeyAscii = 0
        End If

        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' Date fields have no character filter, so every key reaches the control; '*' shows the
    ''' control's own Mensaje without being swallowed.
    ''' </summary>
    Private Sub Fecha1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Fecha1.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If KeyAscii = 13 Then
            Me.Fecha2.Focus()
        End If
        If KeyAscii = 42 Then
            Mensaje(Me.Fecha1.Mensaje)
        End If
    End Sub
    ''' <summary>
    ''' Enter in the "to" date moves to the currency box.
    ''' </summary>
    Private Sub Fecha2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Fecha2.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If KeyAscii = 13 Then
            Me.TextBox19.Focus()
        End If
        If KeyAscii = 42 Then
            Mensaje(Me.Fecha2.Mensaje)
        End If
    End Sub
    ''' <summary>
    ''' Currency box; the lookup sets Tag to CODMONEDA, which MonedaCotizacion and MovimientoVenta
    ''' read as the currency key.
    ''' </summary>
    Private Sub TextBox19_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox19.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If InStr(StringCadena, CStr(Chr(KeyAscii))) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                Me.TxtMoneda1.Focus()
            End If
        End If
        If KeyAscii = 42 Then

            Buscar_Tabla("MONEDA", "DESMONEDA", "CODMONEDA", "NUMMONEDA", "Buscar Moneda", _
                               "", "", "", "", "", _
                               "", "", "", "", "", _
                               "", "")

            If Campo_clave_tablas <> 0 Then
                Me.TextBox19.Tag = Campo_clave_tablas
                Me.TextBox19.Text = Campo_numero_tablas
                Me.Label12.Text = Campo_descripcion_tablas
            End If
            KeyAscii = 0
        End If

        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' Rate box: filtered like the others and with no lookup; Enter moves focus to the Mostrar
    ''' button.
    ''' </summary>
    Private Sub TxtMoneda1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda1.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If InStr(StringCadena, CStr(Chr(KeyAscii))) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                Me.cmdMostrar.Focus()
            End If
        End If

        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub
#End Region

#Region " Teclas de Direccion " 'SelectNextControl

    ''' <summary>
    ''' Up and Down arrows step through the same field order as Enter. The order is TextBox1, 2, 7,
    ''' 8, 3, 4, 5, 6, Fecha1, Fecha2, TextBox19, TxtMoneda1. Up from the first field wraps to the
    ''' rate box.
    ''' </summary>
    Private Sub TextBox1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox1.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                Me.TxtMoneda1.Focus()
                e.Handled = True
            Case Keys.Down
                Me.TextBox2.Focus()
                e.Handled = True
        End Select
    End Sub
    Private Sub TextBox2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox2.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                Me.TextBox1.Focus()
                e.Handled = True
            Case Keys.Down
                Me.TextBox7.Focus()
                e.Handled = True
        End Select
    End Sub
    Private Sub TextBox7_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox7.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                Me.TextBox2.Focus()
                e.Handled = True
            Case Keys.Down
                Me.TextBox8.Focus()
                e.Handled = True
        End Select
    End Sub
    Private Sub TextBox8_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox8.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                Me.TextBox7.Focus()
                e.Handled = True
            Case Keys.Down
                Me.TextBox3.Focus()
                e.Handled = True
        End Select
    End Sub
    Private Sub TextBox3_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox3.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                Me.TextBox8.Focus()
                e.Handled = True
            Case Keys.Down
                Me.TextBox4.Focus()
                e.Handled = True
        End Select
    End Sub
    Private Sub TextBox4_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox4.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                Me.TextBox3.Focus()
                e.Handled = True
            Case Keys.Down
                Me.TextBox5.Focus()
                e.Handled = True
        End Select
    End Sub

    Private Sub TextBox5_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox5.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                Me.TextBox4.Focus()
                e.Handled = True
            Case Keys.Down
                Me.TextBox6.Focus()
                e.Handled = True
        End Select
    End Sub
    Private Sub TextBox6_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox6.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                Me.TextBox5.Focus()
                e.Handled = True
            Case Keys.Down
                Me.Fecha1.Focus()
                e.Handled = True
        End Select
    End Sub
    Private Sub Fecha1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Fecha1.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                Me.TextBox6.Focus()
                e.Handled = True
            Case Keys.Down
                Me.Fecha2.Focus()
                e.Handled = True
        End Select
    End Sub
    Private Sub Fecha2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Fecha2.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                Me.Fecha1.Focus()
                e.Handled = True
            Case Keys.Down
                Me.TextBox19.Focus()
                e.Handled = True
        End Select
    End Sub
    Private Sub TextBox19_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox19.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                Me.Fecha2.Focus()
                e.Handled = True
            Case Keys.Down
                Me.TxtMoneda1.Focus()
                e.Handled = True
        End Select
    End Sub
    ''' <summary>
    ''' Down from the rate box wraps back to the first branch box, closing the arrow-key cycle.
    ''' </summary>
    Private Sub TxtMoneda1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtMoneda1.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                Me.TextBox19.Focus()
                e.Handled = True
            Case Keys.Down
                Me.TextBox1.Focus()
                e.Handled = True
        End Select
    End Sub
#End Region

    ''' <summary>
    ''' Clearing goes through Limpiar, so it also reloads the default currency and rate.
    ''' </summary>
    Private Sub cmdLimpiar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdLimpiar.Click
        Limpiar()
    End Sub

    ''' <summary>
    ''' ArmarCondicion must run before MovimientoVenta, because MovimientoVenta passes the
    ''' condiciones field it builds; if any check fails, nothing is built or shown.
    ''' </summary>
    Private Sub cmdMostrar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdMostrar.Click
        If Validaciones() Then
            ArmarCondicion()
            MovimientoVenta()
        End If
    End Sub

    ''' <summary>
    ''' Decimal count for report amounts, set by DecimalMoneda from the chosen currency and passed
    ''' to the report.
    ''' </summary>
    Dim canDecimales As Integer

    ''' <summary>
    ''' Builds the report data from the current criteria and shows it in a new maximized viewer;
    ''' every click creates a fresh viewer and report object.
    ''' </summary>
    Private Sub MovimientoVenta()
        Dim Descargo As Byte

        ' Descargo is 1 when the title-on-every-page option is checked and 0 otherwise, and is
        ' passed as the last argument.
        If FlatCheckBox1.Checked Then
            Descargo = 1
        Else
            Descargo = 0
        End If

        Ver = New VerInformes : reporte = New Reportes.infMovimientoPresupuesto
        ' Arguments: the currency key, description and rate text with canDecimales, then each
        ' range box with its description label, then both dates as FechaCadena strings,
        ' condiciones, and Descargo.
        reporte.SetDataSource(informe.InfMovimientoPresupuesto(TextBox19.Tag, Me.Label12.Text, Me.TxtMoneda1.Text, canDecimales, TextBox1.Text, Label18.Text, TextBox2.Text, Label30.Text, TextBox3.Text, Label7.Text, TextBox4.Text, Label5.Text, TextBox5.Text, Label15.Text, TextBox6.Text, Label14.Text, TextBox7.Text, Label21.Text, TextBox8.Text, Label33.Text, Fecha1.FechaCadena, Fecha2.FechaCadena, condiciones, Descargo))
        Ver.MyCrystalReportViewer1.DisplayGroupTree = False
        Ver.MyCrystalReportViewer1.ReportSource = reporte
        Ver.WindowState = FormWindowState.Maximized
        Ver.Show()
    End Sub

    ''' <summary>
    ''' Doubles each single quote so the text stays inside one quoted SQL literal; for example
    ''' O'Brien becomes O''Brien, which ArmarCondicion wraps as 'O''Brien'.
    ''' </summary>
    Private Function ValorSQL(ByVal valor As String) As String
        Return valor.Replace("'", "''")
    End Function

    ''' <summary>
    ''' Rebuilds condiciones from scratch. Each range adds a between-style pair when both ends are
    ''' filled, only &gt;= or only &lt;= when one end is filled, and nothing when both are empty.
    ''' Each fragment starts with AND and ends with a space so fragments join directly.
    ''' </summary>
    Private Sub ArmarCondicion()
        ' Resetting first keeps fragments from an earlier click from piling up. For example,
        ' branch from "2" with branch to empty gives "AND S.NUMSUCURSAL >= '2' ".
        condiciones = ""
        '/////////////////////////////// SUCURSAL .//////////////////////////////////////////////////////////
        If TextBox1.Text.Trim.Length <> 0 And TextBox2.Text.Trim.Length <> 0 Then
            condiciones = condiciones & "AND S.NUMSUCURSAL >= '" & ValorSQL(TextBox1.Text.Trim) & "' AND S.NUMSUCURSAL <= '" & ValorSQL(TextBox2.Text.Trim) & "' "
        End If

        ' The three checks per range cover mutually exclusive cases, so at most one of them adds
        ' text.
        If TextBox1.Text.Trim.Length <> 0 And TextBox2.Text.Trim.Length = 0 Then
            condiciones = condiciones & "AND S.NUMSUCURSAL >= '" & ValorSQL(TextBox1.Text.Trim) & "' "
        End If

        If TextBox1.Text.Trim.Length = 0 And TextBox2.Text.Trim.Length <> 0 Then
            condiciones = condiciones & "AND S.NUMSUCURSAL <= '" & ValorSQL(TextBox2.Text.Trim) & "' "
        End If
        '/////////////////////////////// TIPO DE PRODUCTO  ////////////////////////////////////////////////////
        If TextBox7.Text.Trim.Length <> 0 And TextBox8.Text.Trim.Length <> 0 Then
            condiciones = condiciones & "AND P.CODIGOBARRA >= '" & ValorSQL(TextBox7.Text.Trim) & "' AND P.CODIGOBARRA <= '" & ValorSQL(TextBox8.Text.Trim) & "' "
        End If

        If TextBox7.Text.Trim.Length <> 0 And TextBox8.Text.Trim.Length = 0 Then
            condiciones = condiciones & "AND P.CODIGOBARRA >= '" & ValorSQL(TextBox7.Text.Trim) & "' "
        End If

        If TextBox7.Text.Trim.Length = 0 And TextBox8.Text.Trim.Length <> 0 Then
            condiciones = condiciones & "AND P.CODIGOBARRA <= '" & ValorSQL(TextBox8.Text.Trim) & "' "
        End If
        '///////////////////////////// CLIENTE  ////////////////////////////////////////////////////////////
        If TextBox3.Text.Trim.Length <> 0 And TextBox4.Text.Trim.Length <> 0 Then
            condiciones = condiciones & "AND CL.NUMCLIENTE >= '" & ValorSQL(TextBox3.Text.Trim) & "' AND CL.NUMCLIENTE <= '" & ValorSQL(TextBox4.Text.Trim) & "' "
        End If

        If TextBox3.Text.Trim.Length <> 0 And TextBox4.Text.Trim.Length = 0 Then
            condiciones = condiciones & "AND CL.NUMCLIENTE >= '" & ValorSQL(TextBox3.Text.Trim) & "' "
        End If

        If TextBox3.Text.Trim.Length = 0 And TextBox4.Text.Trim.Length <> 0 Then
            condiciones = condiciones & "AND CL.NUMCLIENTE <= '" & ValorSQL(TextBox4.Text.Trim) & "' "
        End If
        '////////////////////////////////  VENDEDOR  ////////////////////////////////////////////////////////
        If TextBox5.Text.Trim.Length <> 0 And TextBox6.Text.Trim.Length <> 0 Then
            condiciones = condiciones & "AND VE.NUMVENDEDOR >= '" & ValorSQL(TextBox5.Text.Trim) & "' AND VE.NUMVENDEDOR <= '" & ValorSQL(TextBox6.Text.Trim) & "' "
        End If

        If TextBox5.Text.Trim.Length <> 0 And TextBox6.Text.Trim.Length = 0 Then
            condiciones = condiciones & "AND VE.NUMVENDEDOR >= '" & ValorSQL(TextBox5.Text.Trim) & "' "
        End If

        If TextBox5.Text.Trim.Length = 0 And TextBox6.Text.Trim.Length <> 0 Then
            condiciones = condiciones & "AND VE.NUMVENDEDOR <= '" & ValorSQL(TextBox6.Text.Trim) & "' "
        End If
        '//////////////////////////////// FECHA ///////////////////////////////////////////////////////////////
        If Fecha1.Text.Trim.Length <> 0 And Fecha2.Text.Trim.Length <> 0 Then
            ' Dates are written from FechaCadena without ValorSQL and cast to DATETIME by the
            ' server. Limpiar fills both dates, so the bounded form is the usual case.
            condiciones = condiciones & "AND PV.FECHAPRESUPUESTO >= CAST('" & Me.Fecha1.FechaCadena & "' AS DATETIME) AND PV.FECHAPRESUPUESTO <= CAST('" & Me.Fecha2.FechaCadena & "' AS DATETIME) "
        End If

        If Fecha1.Text.Trim.Length <> 0 And Fecha2.Text.Trim.Length = 0 Then
            condiciones = condiciones & "AND PV.FECHAPRESUPUESTO >= CAST('" & Me.Fecha1.FechaCadena & "' AS DATETIME) "
        End If

        If Fecha1.Text.Trim.Length = 0 And Fecha2.Text.Trim.Length <> 0 Then
            condiciones = condiciones & "AND PV.FECHAPRESUPUESTO <= CAST('" & Me.Fecha2.FechaCadena & "' AS DATETIME) "
        End If
        '///////////////////////////////////////////////////////////////////////////////////////////////////////
    End Sub

    ''' <summary>
    ''' Checks the criteria in a fixed order and stops at the first failure: it shows a message,
    ''' focuses the field to correct, and returns False. Only when all checks pass does
    ''' cmdMostrar_Click build and show the report.
    ''' </summary>
    Function Validaciones() As Boolean
        If TextBox1.Text.Trim.Length <> 0 And TextBox2.Text.Trim.Length <> 0 Then
            ' Texts are compared as strings, untrimmed, under the project's Option Compare
            ' setting, not as numbers; only pairs with both ends filled are checked.
            If TextBox1.Text > TextBox2.Text Then
                Mensaje("El Hasta no puede ser menor al desde. Favor Verifique....")
                Me.TextBox2.Focus()
                Return False
            End If
        End If

        If TextBox7.Text.Trim.Length <> 0 And TextBox8.Text.Trim.Length <> 0 Then
            If TextBox7.Text > TextBox8.Text Then
                Mensaje("El Hasta no puede ser menor al desde. Favor Verifique....")
                Me.TextBox8.Focus()
                Return False
            End If
        End If

        If TextBox3.Text.Trim.Length <> 0 And TextBox4.Text.Trim.Length <> 0 Then
            If TextBox3.Text > TextBox4.Text Then
                Mensaje("El Hasta no puede ser menor al desde. Favor Verifique....")
                Me.TextBox4.Focus()
                Return False
            End If
        End If

        If TextBox5.Text.Trim.Length <> 0 And TextBox6.Text.Trim.Length <> 0 Then
            If TextBox5.Text > TextBox6.Text Then
                Mensaje("El Hasta no puede ser menor al desde. Favor Verifique....")
                Me.TextBox6.Focus()
                Return False
            End If
        End If

        ' A currency and a rate are required, unlike the ranges, because the report is always
        ' expressed in a currency.
        If TextBox19.Text.Trim = "" Then
            Mensaje("Debe ingresar una moneda para el informe")
            Me.TextBox19.Focus()
            Return False
        End If

        If TxtMoneda1.Text.Trim = "" Then
            Mensaje("Debe ingresar una cotizacion")
            Me.TxtMoneda1.Focus()
            Return False
        End If

        ' Dates are compared as FechaDate values and only when both FechaCadena strings are
        ' filled; the message then focuses the "to" date.
        If Me.Fecha1.FechaCadena <> "" And Me.Fecha2.FechaCadena <> "" Then
            If Me.Fecha2.FechaDate < Me.Fecha1.FechaDate Then
                Mensaje("La fecha desde debe ser Menor")
                Me.Fecha2.Focus()
                Return False
            End If
        End If

        Return True
    End Function

    ''' <summary>
    ''' On leaving each range box, funcion.descripcion_rango receives the box, its description
    ''' label, the number column, the table, the description expression and EmpCodigo; whatever text
    ''' it returns goes to Mensaje.
    ''' </summary>
    Private Sub TextBox1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.Validated

        Mensaje(funcion.descripcion_rango(Me.TextBox1, Me.Label18, "NUMSUCURSAL", "SUCURSAL", "DESSUCURSAL", EmpCodigo))

    End Sub
    Private Sub TextBox2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox2.Validated
        Mensaje(funcion.descripcion_rango(Me.TextBox2, Me.Label30, "NUMSUCURSAL", "SUCURSAL", "DESSUCURSAL", EmpCodigo))
    End Sub

    Private Sub TextBox7_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox7.Validated
        Mensaje(funcion.descripcion_rango(Me.TextBox7, Me.Label21, "CODIGOBARRA", "PRODUCTOS", "DESPRODUCTO", EmpCodigo))
    End Sub
    Private Sub TextBox8_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox8.Validated
        Mensaje(funcion.descripcion_rango(Me.TextBox8, Me.Label33, "CODIGOBARRA", "PRODUCTOS", "DESPRODUCTO", EmpCodigo))
    End Sub

    Private Sub TextBox3_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox3.Validated
        ' For clients, the description expression joins the trimmed APELLIDO and NOMBRE with two
        ' spaces.
        Mensaje(funcion.descripcion_rango(Me.TextBox3, Me.Label7, "NUMCLIENTE", "CLIENTES", "RTRIM(APELLIDO)+ '  '+RTRIM(NOMBRE)", EmpCodigo))
    End Sub
    Private Sub TextBox4_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox4.Validated
        Mensaje(funcion.descripcion_rango(Me.TextBox4, Me.Label5, "NUMCLIENTE", "CLIENTES", "RTRIM(APELLIDO)+ '  '+RTRIM(NOMBRE)", EmpCodigo))
    End Sub

    Private Sub TextBox5_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox5.Validated
        ' This check uses the plain VENDEDOR table; the V alias belongs only to the '*' lookup.
        Mensaje(funcion.descripcion_rango(Me.TextBox5, Me.Label15, "NUMVENDEDOR", "VENDEDOR", "DESVENDEDOR", EmpCodigo))
    End Sub
    Private Sub TextBox6_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox6.Validated
        Mensaje(funcion.descripcion_rango(Me.TextBox6, Me.Label14, "NUMVENDEDOR", "VENDEDOR", "DESVENDEDOR", EmpCodigo))
    End Sub
    ''' <summary>
    ''' Date fields report their own Mensaje when focus leaves them.
    ''' </summary>
    Private Sub Fecha1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Fecha1.Validated
        Mensaje(Fecha1.Mensaje)
    End Sub
    Private Sub Fecha2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Fecha2.Validated
        Mensaje(Fecha2.Mensaje)
    End Sub
    ''' <summary>
    ''' Runs the currency check through validacion_codigo_tabla_dependiente, which also receives
    ''' cmdMostrar, and then reloads the currency's dependent settings.
    ''' </summary>
    Private Sub TextBox19_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox19.Validated
        Mensaje(funcion.validacion_codigo_tabla_dependiente(cmdMostrar, Me.TextBox19, Me.Label12, "CODMONEDA", "MONEDA", "DESMONEDA", "NUMMONEDA", EmpCodigo))
        ' An emptied currency box is refilled with the default currency; otherwise the chosen
        ' currency's decimals are set before its rate is loaded.
        If Me.TextBox19.Text = "" Then
            MonedaPredeterminada()
        Else
            DecimalMoneda()
            MonedaCotizacion()
        End If
    End Sub

    ''' <summary>
    ''' Loads the default currency from funcion.Predeterminado, taking the first row, and then its
    ''' decimals and rate. Any error, such as a result with no rows making Rows(0) throw, is
    ''' swallowed.
    ''' </summary>
    Private Sub MonedaPredeterminada()
        Try
            Dim dtPredeterminado As New DataTable
            dtPredeterminado = funcion.Predeterminado("CODMONEDA", "NUMMONEDA", "DESMONEDA", "MONEDA", EmpCodigo, "PRIORIDAD").Tables("Table")
            Me.TextBox19.Tag = dtPredeterminado.Rows(0).Item("CODMONEDA")
            Me.TextBox19.Text = dtPredeterminado.Rows(0).Item("NUMMONEDA")
            Me.Label12.Text = dtPredeterminado.Rows(0).Item("DESMONEDA")
            DecimalMoneda()
            MonedaCotizacion()
        Catch
        Finally
            ' The warning depends only on TextBox19 being empty afterwards, so a failed lookup
            ' that leaves an earlier currency in the box shows no message.
            If Me.TextBox19.Text = "" Then
                Mensaje("No existe una moneda predeterminada, por favor ingrese una")
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Loads the sale rate (COTIZACION1VENTA) for the currency key in TextBox19.Tag on Fecha2's
    ''' date, taking the first row. Any error, including an empty result, empties the rate, and the
    ''' message below reports the missing rate. The rate is looked up only when the currency is set
    ''' or cleared, so editing Fecha2 afterwards leaves it unchanged.
    ''' </summary>
    Private Sub MonedaCotizacion()
        ' FechaCadena of Fecha2, the "to" date, selects the rate, so the rate follows the end of
        ' the report's period.
        Dim dt As New DataTable
        Try
            dt = funcion.Moneda_Cotizacion(EmpCodigo, TextBox19.Tag, Fecha2.FechaCadena).Tables("Table")
            Me.TxtMoneda1.TextoSQL(dt.Rows(0).Item("COTIZACION1VENTA"))
        Catch ex As Exception
            Me.TxtMoneda1.Text = ""
        Finally
            ' OrElse skips CDbl when the box is empty; a loaded rate of "0" also warns, because
            ' CDbl gives 0.
            If Me.TxtMoneda1.Text = "" OrElse CDbl(Me.TxtMoneda1.Text) = 0 Then
                Mensaje("No existe una cotización cargada para la fecha " & Me.Fecha2.FechaCadena & " , por favor ingrese una")
            End If

        End Try
    End Sub

    ''' <summary>
    ''' Sets two separate decimal counts. The rate box's decimals follow DecimalPrincipal for the
    ''' company, and canDecimales follows the chosen currency's DECIMALES value.
    ''' </summary>
    Private Sub DecimalMoneda()
        If funcion.DecimalPrincipal(EmpCodigo) = False Then
            Me.TxtMoneda1.TxtMonedaDecimales = 0
        Else
            Me.TxtMoneda1.TxtMonedaDecimales = CANDECIMALESIMPORTE
        End If

        ' Only the exact text "0" from DECIMALES gives whole amounts; any other value, such as
        ' "2", sets canDecimales to CANDECIMALESIMPORTE.
        If funcion.Descripcion_Tabla("DECIMALES", "MONEDA", "CODMONEDA", Me.TextBox19.Tag, EmpCodigo) = "0" Then
            canDecimales = 0
        Else
            canDecimales = CANDECIMALESIMPORTE
        End If
    End Sub

End Class
