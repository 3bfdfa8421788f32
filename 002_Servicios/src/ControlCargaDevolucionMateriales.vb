Imports Reportes
''' <summary>
''' Form that collects optional from/to bounds for branch, voucher type, return number, currency and
''' date, plus a report currency and exchange rate. Clicking Mostrar validates the bounds, turns
''' them into a SQL condition string and opens the report in a new viewer. Window state and the two
''' gradient colors are read from and written back to an XML file stored beside the executing
''' assembly.
''' </summary>
Public Class ControlCargaDevolucionMateriales
    ''' <summary>
    ''' SQL fragment that ArmarCondicion rebuilds from scratch on each Mostrar click and d passes to
    ''' the report data call. It is empty when no bound is filled.
    ''' </summary>
    Dim condiciones As String = ""
    'configuracion de la mezcla de color
    Dim canDecimales As Integer
    ''' <summary>
    ''' Color1 and Color2 hold the names of the gradient colors. They are set only in ColorChanged
    ''' and are what _Closing writes back to the XML file, so a color changed some other way is not
    ''' saved unless that change also raises ColorChanged.
    ''' </summary>
    Dim Color1 As String
    Dim Color2 As String

    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Repaints so the background gradient shows the new colors at once. It then keeps the color
    ''' names for saving. Color.Name is the known-color name for named colors and a hex ARGB string
    ''' for the rest, and ColorDesdeNombre receives that same text on the next load.
    ''' </summary>
    Private Sub ColorChanged(ByVal sender As Object, ByVal e As EventArgs) Handles TopLeftColor.ColorChanged, BottomRightColor.ColorChanged
        Me.Refresh()
        Color1 = TopLeftColor.Color.Name.ToString
        Color2 = BottomRightColor.Color.Name.ToString
    End Sub
    ''' <summary>
    ''' Paints the whole client area with a diagonal gradient running from TopLeftColor to
    ''' BottomRightColor instead of a flat back color. The empty Catch drops painting errors; for
    ''' example, a zero-size client rectangle, as when the form is minimized, makes the gradient
    ''' brush constructor throw. The Finally still disposes any brush that was created.
    ''' </summary>
    Protected Overrides Sub OnPaintBackground(ByVal e As PaintEventArgs)
        Dim oBrush As Brush = Nothing
        Try
            oBrush = New Drawing2D.LinearGradientBrush(Me.ClientRectangle, TopLeftColor.Color, BottomRightColor.Color, Drawing2D.LinearGradientMode.ForwardDiagonal)
            e.Graphics.FillRectangle(oBrush, Me.ClientRectangle)
        Catch
        Finally
            If oBrush IsNot Nothing Then
                oBrush.Dispose()
            End If
        End Try
    End Sub
    ''' <summary>
    ''' The gradient is stretched to ClientRectangle, so a resize must trigger a full repaint, or
    ''' the old gradient would stay on the newly exposed area.
    ''' </summary>
    Private Sub _Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        Me.Refresh()
    End Sub
    ''' <summary>
    ''' Reads ElriVo.xml from the folder of the executing assembly and scans the add nodes under
    ''' configuration/Usuario. A node whose key equals the form's Name sets the window state ("1"
    ''' means maximized, anything else means normal). Keys of Name &amp; "Color1" and Name &amp;
    ''' "Color2" restore the two gradient colors. Keys that match nothing are ignored, and a missing
    ''' key leaves the designer value in place.
    ''' </summary>
    Private Sub Configuraciones()
        Dim Actual As System.Reflection.Assembly
        Actual = System.Reflection.Assembly.GetExecutingAssembly
        Dim tmp As String = Actual.Location
        Dim dir As String = tmp
        dir = System.IO.Path.GetDirectoryName(tmp)
        Dim archivo As System.IO.FileInfo
        archivo = New System.IO.FileInfo(dir & "\ElriVo.xml")
        Dim xmlDoc As New System.Xml.XmlDocument
        xmlDoc.Load(archivo.FullName)
        Dim miNodo As System.Xml.XmlNode
        ' Every add node here is expected to carry both key and value attributes, because
        ' GetNamedItem(...).Value is read without a Nothing check.
        For Each miNodo In xmlDoc("configuration").Item("Usuario")
            If miNodo.Name = "add" Then
                If miNodo.Attributes.GetNamedItem("key").Value = Me.Name.ToString Then
                    If miNodo.Attributes.GetNamedItem("value").Value = "1" Then
                        WindowState = FormWindowState.Maximized
                    Else
                        WindowState = FormWindowState.Normal
                    End If
                End If
                If miNodo.Attributes.GetNamedItem("key").Value = Me.Name.ToString & "Color1" Then
                    TopLeftColor.Color = ColorDesdeNombre(miNodo.Attributes.GetNamedItem("value").Value.ToString)
                End If
                If miNodo.Attributes.GetNamedItem("key").Value = Me.Name.ToString & "Color2" Then
                    BottomRightColor.Color = ColorDesdeNombre(miNodo.Attributes.GetNamedItem("value").Value.ToString)
                End If
            End If
        Next
    End Sub
    ''' <summary>
    ''' Mirrors Configuraciones on close. It walks the same nodes, overwrites the value of the keys
    ''' for this form's window state and colors, and saves the whole document. Only keys already in
    ''' the file are updated, and no node is added, so a form with no entries keeps nothing.
    ''' Example: closing while maximized writes "1" to the node whose key is the form's Name.
    ''' </summary>
    Private Sub _Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Dim Actual As System.Reflection.Assembly
        Actual = System.Reflection.Assembly.GetExecutingAssembly
        Dim tmp As String = Actual.Location
        Dim dir As String = tmp
        dir = System.IO.Path.GetDirectoryName(tmp)
        Dim archivo As System.IO.FileInfo
        archivo = New System.IO.FileInfo(dir & "\ElriVo.xml")
        Dim xmlDoc As New System.Xml.XmlDocument
        xmlDoc.Load(archivo.FullName)
        Dim miNodo As System.Xml.XmlNode
        For Each miNodo In xmlDoc("configuration").Item("Usuario")
            If miNodo.Name = "add" Then
                If miNodo.Attributes.GetNamedItem("key").Value = Me.Name.ToString Then
                    If WindowState = FormWindowState.Maximized Then
                        miNodo.Attributes.GetNamedItem("value").Value = "1"
                    Else
                        miNodo.Attributes.GetNamedItem("value").Value = "0"
                    End If
                End If
                If miNodo.Attributes.GetNamedItem("key").Value = Me.Name.ToString & "Color1" Then
                    miNodo.Attributes.GetNamedItem("value").Value = Color1
                End If
                If miNodo.Attributes.GetNamedItem("key").Value = Me.Name.ToString & "Color2" Then
                    miNodo.Attributes.GetNamedItem("value").Value = Color2
                End If

            End If
        Next
        ' Saves to the same path that was loaded, so every other node in the file is written back
        ' unchanged.
        xmlDoc.Save(archivo.FullName)
    End Sub

    ''' <summary>
    ''' Closes the form when Esc (character 27) is typed. It is attached to the form's KeyPress by
    ''' AddHandler in texto, not by a Handles clause.
    ''' </summary>
    Private Sub Salir(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim tecla As Short
        tecla = Asc(e.KeyChar)
        If tecla = 27 Then Me.Close()
    End Sub

    ''' <summary>
    ''' Resets every filter box and description label and sets both dates to today. It checks the
    ''' title option and zeroes the shared search key, then refills the report currency and rate
    ''' through MonedaPredeterminada. TextBox19 and TxtMoneda1 are not blanked here because
    ''' MonedaPredeterminada overwrites them.
    ''' </summary>
    Sub Limpiar()
        TextBox1.Text = ""
        TextBox2.Text = ""
        TextBox5.Text = ""
        TextBox6.Text = ""
        TextBox7.Text = ""
        TextBox8.Text = ""
        TextBox9.Text = ""
        TextBox10.Text = ""
        Label15.Text = ""
        Label16.Text = ""
        Label18.Text = ""
        Label20.Text = ""
        Label22.Text = ""
        Label30.Text = ""
        Label32.Text = ""
        Label34.Text = ""
        Fecha1.ResetText()
        Fecha2.ResetText()
        FlatCheckBox1.Checked = True
        Fecha1.Text = Now.ToShortDateString
        Fecha2.Text = Now.ToShortDateString
        ' Clears the key left by an earlier search. The KeyPress handlers copy a result only when
        ' Campo_clave_tablas is nonzero.
        MdBuscador.Campo_clave_tablas = 0
        MonedaPredeterminada()
        TextBox1.Focus()
    End Sub
    ''' <summary>
    ''' Sets captions and tooltips in code and hooks the Esc handler. It is called once from _Load;
    ''' a second call would attach Salir again, and Esc would then run Close twice.
    ''' </summary>
    Sub texto()
        Label1.Text = "Desde Sucursal"
        Label4.Text = "Hasta Sucursal"
        Label3.Text = "Desde Comprobante"
        Label10.Text = "Hasta Comprobante"
        Label17.Text = "Desde Número"
        Label14.Text = "Hasta Número"
        Label5.Text = "Desde Moneda"
        Label11.Text = "Hasta Moneda"
        Label8.Text = "Desde Fecha"
        Label13.Text = "Hasta Fecha"
        Label38.Text = "Moneda Informe"
        Label39.Text = "Cotizacion"
        FlatCheckBox1.Text = "Título en Todas las Páginas"
        cmdMostrar.Text = "&Mostrar"
        Tool.SetToolTip(cmdMostrar, "Muestra el Informe")
        cmdLimpiar.Text = "&Limpiar"
        Tool.SetToolTip(cmdLimpiar, "Limpia todos los criterios de seleccion")
        AddHandler Me.KeyPress, AddressOf Me.Salir
    End Sub

    ''' <summary>
    ''' Order matters. Limpiar fills defaults, including the currency and rate lookups. texto then
    ''' sets captions and the Esc handler, and Configuraciones applies the saved window state and
    ''' colors last, so they override designer values.
    ''' </summary>
    Private Sub _Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        Call AsignarEventos(Me)
        Limpiar()
        Call texto()
        Call Configuraciones()
        cmdMostrar.Focus()
    End Sub
    Private Sub cmdLimpiar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdLimpiar.Click
        Call Limpiar()
    End Sub

    ''' <summary>
    ''' Builds the condition and the report only after every check in Validaciones passes. A failed
    ''' check has already shown its message and moved focus.
    ''' </summary>
    Private Sub cmdMostrar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdMostrar.Click
        If Validaciones() = True Then
            Call ArmarCondicion()
            Call d()
        End If

    End Sub
    ''' <summary>
    ''' Key filter and lookup pattern shared by the boxes below. Any character not found in
    ''' StringCadena becomes 0 and is swallowed before the other tests run, so Enter and * act only
    ''' if StringCadena contains them. Enter (13) moves to the next field. The * key (42) opens
    ''' Buscar_Tabla and copies the chosen key into Tag, the number into the box and the description
    ''' into the label, but only when a nonzero key came back. The asterisk itself is never typed,
    ''' because tecla is reset to 0.
    ''' </summary>
    Private Sub TextBox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox1.KeyPress
        Dim tecla As Short
        tecla = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(tecla)) = 0 Then tecla = 0
        If tecla = 13 Then TextBox2.Focus()
        If tecla = 42 Then
            ' The lookup result arrives through the shared Campo_clave_tablas, Campo_numero_tablas
            ' and Campo_descripcion_tablas values, not a return value, so they are read
            ' immediately after the call.
            Call Buscar_Tabla("SUCURSAL", "DESSUCURSAL", "CODSUCURSAL", "NUMSUCURSAL", "Buscar Sucursal", "", "", "", "", "", "", "", "", "", "", "", "")
            If Campo_clave_tablas <> 0 Then
                TextBox1.Tag = Campo_clave_tablas
                TextBox1.Text = Campo_numero_tablas
                Label18.Text = Campo_descripcion_tablas
            End If
            tecla = 0
        End If
        If tecla = 0 Then e.Handled = True
    End Sub
    Private Sub TextBox2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox2.KeyPress
        Dim tecla As Short
        tecla = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(tecla)) = 0 Then tecla = 0
        If tecla = 13 Then TextBox5.Focus()
        If tecla = 42 Then
            Call Buscar_Tabla("SUCURSAL", "DESSUCURSAL", "CODSUCURSAL", "NUMSUCURSAL", "Buscar Sucursal", "", "", "", "", "", "", "", "", "", "", "", "")
            If Campo_clave_tablas <> 0 Then
                TextBox2.Tag = Campo_clave_tablas
                TextBox2.Text = Campo_numero_tablas
                Label30.Text = Campo_descripcion_tablas
            End If
            tecla = 0
        End If
        If tecla = 0 Then e.Handled = True
    End Sub
    Private Sub TextBox5_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox5.KeyPress
        Dim tecla As Short
        tecla = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(tecla)) = 0 Then tecla = 0
        If tecla = 13 Then TextBox6.Focus()
        If tecla = 42 Then
            Call Buscar_Tabla("TIPOCOMPROBANTE", "DESCOMPROBANTE", "CODCOMPROBANTE", "NUMTIPOCOMPRO", "Buscar Comprobantes", "", "", "", "", "", "", "", "", "", "", "", "")
            If Campo_clave_tablas <> 0 Then
                TextBox5.Tag = Campo_clave_tablas
                TextBox5.Text = Campo_numero_tablas
                Label20.Text = Campo_descripcion_tablas
            End If
            tecla = 0
        End If
        If tecla = 0 Then e.Handled = True
    End Sub
    Private Sub TextBox6_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox6.KeyPress
        Dim tecla As Short
        tecla = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(tecla)) = 0 Then tecla = 0
        If tecla = 13 Then TextBox7.Focus()
        If tecla = 42 Then
            Call Buscar_Tabla("TIPOCOMPROBANTE", "DESCOMPROBANTE", "CODCOMPROBANTE", "NUMTIPOCOMPRO", "Buscar Comprobantes", "", "", "", "", "", "", "", "", "", "", "", "")
            If Campo_clave_tablas <> 0 Then
                TextBox6.Tag = Campo_clave_tablas
                TextBox6.Text = Campo_numero_tablas
                Label32.Text = Campo_descripcion_tablas
            End If
            tecla = 0
        End If
        If tecla = 0 Then e.Handled = True
    End Sub
    Private Sub TextBox7_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox7.KeyPress
        Dim tecla As Short
        tecla = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(tecla)) = 0 Then tecla = 0
        If tecla = 13 Then TextBox8.Focus()
        If tecla = 42 Then
            ' Searches devolution headers joined to voucher type, branch, order request and order,
            ' listing branch, order number and request number as extra columns. Unlike the simple
            ' lookups, the box text is read again by key through Descripcion_Tabla as
            ' NUMOTDEVOLUCION, while the label gets Campo_numero_tablas. The Validated handler for
            ' this box likewise shows FECHAMOVIMIENTO in dd/mm/yyyy form (style 103) in the same
            ' label.
            Call Buscar_Tabla("OTDEVOLUCIONCABECERA OT INNER JOIN TIPOCOMPROBANTE TC ON OT.CODCOMPROBANTE = TC.CODCOMPROBANTE INNER JOIN SUCURSAL S ON OT.CODSUCURSAL = S.CODSUCURSAL INNER JOIN OTPEDIDOCABECERA OTPD ON OT.CODOTPEDIDO = OTPD.CODOTPEDIDO INNER JOIN OTCABECERA OTC ON OTPD.CODOT = OTC.CODOT ", "CAST(OT.NUMOTDEVOLUCION AS VARCHAR)+' / '+TC.NUMTIPOCOMPRO", "CODOTDEVOLUCION", "CONVERT(VARCHAR(10), OT.FECHAMOVIMIENTO, 103)", "Buscar Devolucion", "OT.CODEMPRESA = ", "", "", "NUMSUCURSAL", "Sucursal", "OTC.NUMOT", "Orden Nº", "OTPD.NUMOTPEDIDO", "Pedido Nº", "", "", "")
            If Campo_clave_tablas <> 0 Then
                TextBox7.Tag = Campo_clave_tablas
                TextBox7.Text = funcion.Descripcion_Tabla("NUMOTDEVOLUCION", "OTDEVOLUCIONCABECERA", "CODOTDEVOLUCION", Campo_clave_tablas, EmpCodigo)
                Label16.Text = Campo_numero_tablas
            End If
            tecla = 0
        End If
        If tecla = 0 Then e.Handled = True
    End Sub
    Private Sub TextBox8_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox8.KeyPress
        Dim tecla As Short
        tecla = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(tecla)) = 0 Then tecla = 0
        If tecla = 13 Then TextBox9.Focus()
        If tecla = 42 Then
            ' Same devolution search as TextBox7, filling the upper-bound box and Label15.
            Call Buscar_Tabla("OTDEVOLUCIONCABECERA OT INNER JOIN TIPOCOMPROBANTE TC ON OT.CODCOMPROBANTE = TC.CODCOMPROBANTE INNER JOIN SUCURSAL S ON OT.CODSUCURSAL = S.CODSUCURSAL INNER JOIN OTPEDIDOCABECERA OTPD ON OT.CODOTPEDIDO = OTPD.CODOTPEDIDO INNER JOIN OTCABECERA OTC ON OTPD.CODOT = OTC.CODOT ", "CAST(OT.NUMOTDEVOLUCION AS VARCHAR)+' / '+TC.NUMTIPOCOMPRO", "CODOTDEVOLUCION", "CONVERT(VARCHAR(10), OT.FECHAMOVIMIENTO, 103)", "Buscar Devolucion", "OT.CODEMPRESA = ", "", "", "NUMSUCURSAL", "Sucursal", "OTC.NUMOT", "Orden Nº", "OTPD.NUMOTPEDIDO", "Pedido Nº", "", "", "")
            If Campo_clave_tablas <> 0 Then
                TextBox8.Tag = Campo_clave_tablas
                TextBox8.Text = funcion.Descripcion_Tabla("NUMOTDEVOLUCION", "OTDEVOLUCIONCABECERA", "CODOTDEVOLUCION", Campo_clave_tablas, EmpCodigo)
                Label15.Text = Campo_numero_tablas
            End If
            tecla = 0
        End If
        If tecla = 0 Then e.Handled = True
    End Sub
    Private Sub TextBox9_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox9.KeyPress
        Dim tecla As Short
        tecla = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(tecla)) = 0 Then tecla = 0
        If tecla = 13 Then TextBox10.Focus()
        If tecla = 42 Then
            Call Buscar_Tabla("MONEDA", "DESMONEDA", "CODMONEDA", "NUMMONEDA", "Buscar Moneda", "", "", "", "", "", "", "", "", "", "", "", "")
            If Campo_clave_tablas <> 0 Then
                TextBox9.Tag = Campo_clave_tablas
                TextBox9.Text = Campo_numero_tablas
                Label22.Text = Campo_descripcion_tablas
            End If
            tecla = 0
        End If
        If tecla = 0 Then e.Handled = True
    End Sub
    Private Sub TextBox10_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox10.KeyPress
        Dim tecla As Short
        tecla = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(tecla)) = 0 Then tecla = 0
        If tecla = 13 Then Fecha1.Focus()
        If tecla = 42 Then
            Call Buscar_Tabla("MONEDA", "DESMONEDA", "CODMONEDA", "NUMMONEDA", "Buscar Moneda", "", "", "", "", "", "", "", "", "", "", "", "")
            If Campo_clave_tablas <> 0 Then
                TextBox10.Tag = Campo_clave_tablas
                TextBox10.Text = Campo_numero_tablas
                Label34.Text = Campo_descripcion_tablas
            End If
            tecla = 0
        End If
        If tecla = 0 Then e.Handled = True
    End Sub
    ''' <summary>
    ''' Date boxes skip the StringCadena filter, so all typed characters reach the control. The *
    ''' key shows the control's own Mensaje text instead of opening a search.
    ''' </summary>
    Private Sub fecha1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Fecha1.KeyPress
        Dim tecla As Short
        tecla = Asc(e.KeyChar)
        If tecla = 13 Then Fecha2.Focus()
        If tecla = 42 Then Mensaje(Fecha1.Mensaje)
    End Sub
    Private Sub fecha2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Fecha2.KeyPress
        Dim tecla As Short
        tecla = Asc(e.KeyChar)
        If tecla = 13 Then TextBox19.Focus()
        If tecla = 42 Then Mensaje(Fecha2.Mensaje)
    End Sub
    ''' <summary>
    ''' Selects the report currency. Unlike the range boxes it has no partner bound; its Tag carries
    ''' the currency code that d passes to the report.
    ''' </summary>
    Private Sub TextBox19_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox19.KeyPress
        Dim tecla As Short
        tecla = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(tecla)) = 0 Then tecla = 0
        If tecla = 13 Then TxtMoneda1.Focus()
        If tecla = 42 Then
            Call Buscar_Tabla("MONEDA", "DESMONEDA", "CODMONEDA", "NUMMONEDA", "Buscar Moneda", "", "", "", "", "", "", "", "", "", "", "", "")
            If Campo_clave_tablas <> 0 Then
                TextBox19.Tag = Campo_clave_tablas
                TextBox19.Text = Campo_numero_tablas
                Label12.Text = Campo_descripcion_tablas
            End If
            tecla = 0
        End If
        If tecla = 0 Then e.Handled = True
    End Sub
    ''' <summary>
    ''' Rate box: filtered like the others but with no lookup, and Enter jumps straight to the
    ''' Mostrar button.
    ''' </summary>
    Private Sub TxtMoneda1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda1.KeyPress
        Dim tecla As Short
        tecla = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(tecla)) = 0 Then tecla = 0
        If tecla = 13 Then cmdMostrar.Focus()
        If tecla = 0 Then e.Handled = True
    End Sub

    ''' <summary>
    ''' The arrow-key handlers form a ring over the fields in this order: TextBox1, 2, 5, 6, 7, 8,
    ''' 9, 10, Fecha1, Fecha2, TextBox19, TxtMoneda1, and then back to TextBox1. Up on TextBox1
    ''' wraps to TxtMoneda1, and Down on TxtMoneda1 wraps to TextBox1. Setting Handled keeps the
    ''' arrow from also reaching the control.
    ''' </summary>
    Private Sub TextBox1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox1.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TxtMoneda1.Focus()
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
                TextBox5.Focus()
                e.Handled = True
        End Select
    End Sub
    Private Sub TextBox5_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox5.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox2.Focus()
                e.Handled = True
            Case Keys.Down
                TextBox6.Focus()
                e.Handled = True
        End Select
    End Sub
    Private Sub TextBox6_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox6.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox5.Focus()
                e.Handled = True
            Case Keys.Down
                TextBox7.Focus()
                e.Handled = True
        End Select
    End Sub
    Private Sub TextBox7_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox7.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox6.Focus()
                e.Handled = True
            Case Keys.Down
                TextBox8.Focus()
                e.Handled = True
        End Select
    End Sub
    Private Sub TextBox8_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox8.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox7.Focus()
                e.Handled = True
            Case Keys.Down
                TextBox9.Focus()
                e.Handled = True
        End Select
    End Sub
    Private Sub TextBox9_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox9.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox8.Focus()
                e.Handled = True
            Case Keys.Down
                TextBox10.Focus()
                e.Handled = True
        End Select
    End Sub
    Private Sub TextBox10_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox10.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox9.Focus()
                e.Handled = True
            Case Keys.Down
                Fecha1.Focus()
                e.Handled = True
        End Select
    End Sub
    Private Sub Fecha1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Fecha1.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox10.Focus()
                e.Handled = True
            Case Keys.Down
                Fecha2.Focus()
                e.Handled = True
        End Select
    End Sub
    Private Sub Fecha2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Fecha2.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                Fecha1.Focus()
                e.Handled = True
            Case Keys.Down
                TextBox19.Focus()
                e.Handled = True
        End Select
    End Sub
    Private Sub TextBox19_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox19.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                Fecha2.Focus()
                e.Handled = True
            Case Keys.Down
                TxtMoneda1.Focus()
                e.Handled = True
        End Select
    End Sub
    Private Sub TxtMoneda1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtMoneda1.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox19.Focus()
                e.Handled = True
            Case Keys.Down
                TextBox1.Focus()
                e.Handled = True
        End Select
    End Sub

    ''' <summary>
    ''' On leaving each range box, descripcion_rango gets the box, its label and the number, table
    ''' and description columns, and any text it returns is shown through Mensaje.
    ''' </summary>
    Private Sub TextBox1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.Validated
        Mensaje(funcion.descripcion_rango(TextBox1, Label18, "NUMSUCURSAL", "SUCURSAL", "DESSUCURSAL", EmpCodigo))
    End Sub
    Private Sub TextBox2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox2.Validated
        Mensaje(funcion.descripcion_rango(TextBox2, Label30, "NUMSUCURSAL", "SUCURSAL", "DESSUCURSAL", EmpCodigo))
    End Sub
    Private Sub TextBox5_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox5.Validated
        Mensaje(funcion.descripcion_rango(TextBox5, Label20, "NUMTIPOCOMPRO", "TIPOCOMPROBANTE", "DESCOMPROBANTE", EmpCodigo))
    End Sub
    Private Sub TextBox6_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox6.Validated
        Mensaje(funcion.descripcion_rango(TextBox6, Label32, "NUMTIPOCOMPRO", "TIPOCOMPROBANTE", "DESCOMPROBANTE", EmpCodigo))
    End Sub
    Private Sub TextBox7_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox7.Validated
        Mensaje(funcion.descripcion_rango(TextBox7, Label16, "NUMOTDEVOLUCION", "OTDEVOLUCIONCABECERA", "CONVERT(VARCHAR(10),FECHAMOVIMIENTO,103)", EmpCodigo))
    End Sub
    Private Sub TextBox8_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox8.Validated
        Mensaje(funcion.descripcion_rango(TextBox8, Label15, "NUMOTDEVOLUCION", "OTDEVOLUCIONCABECERA", "CONVERT(VARCHAR(10),FECHAMOVIMIENTO,103)", EmpCodigo))
    End Sub
    Private Sub TextBox9_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox9.Validated
        Mensaje(funcion.descripcion_rango(TextBox9, Label22, "NUMMONEDA", "MONEDA", "DESMONEDA", EmpCodigo))
    End Sub
    Private Sub TextBox10_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox10.Validated
        Mensaje(funcion.descripcion_rango(TextBox10, Label34, "NUMMONEDA", "MONEDA", "DESMONEDA", EmpCodigo))
    End Sub
    Private Sub Fecha1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Fecha1.Validated
        Mensaje(Fecha1.Mensaje)
    End Sub

    ''' <summary>
    ''' An empty upper date is replaced by today. MonedaCotizacion looks up the rate for
    ''' Fecha2.FechaCadena, so this keeps that lookup on a concrete date.
    ''' </summary>
    Private Sub Fecha2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Fecha2.Validated
        Mensaje(Fecha2.Mensaje)
        If Fecha2.FechaCadena = "" Then
            Fecha2.Text = Now.ToShortDateString
        End If
    End Sub
    ''' <summary>
    ''' An empty currency restores the default currency together with its decimals and rate. Any
    ''' other value recomputes decimals and rate for the code now in Tag.
    ''' </summary>
    Private Sub TextBox19_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox19.Validated
        Mensaje(funcion.validacion_codigo_tabla_dependiente(cmdMostrar, TextBox19, Label12, "CODMONEDA", "MONEDA", "DESMONEDA", "NUMMONEDA", EmpCodigo))
        If TextBox19.Text = "" Then
            MonedaPredeterminada()
        Else
            DecimalMoneda()
            MonedaCotizacion()
        End If
    End Sub


    ''' <summary>
    ''' Returns False at the first failed check, after showing a message and focusing the box to
    ''' fix. Ranges are checked only when both ends are filled. The comparisons are of strings,
    ''' character by character: "10" &gt; "9" is False, because "1" sorts before "9", so From 10 To
    ''' 9 passes. The devolution range (TextBox7/8) is not compared here. A report currency and a
    ''' rate are always required, and the dates are compared as dates.
    ''' </summary>
    Function Validaciones() As Boolean
        If TextBox1.Text.Trim.Length <> 0 And TextBox2.Text.Trim.Length <> 0 Then
            If TextBox1.Text > TextBox2.Text Then
                Mensaje("El Hasta no puede ser menor al desde. Favor Verifique....")
                TextBox2.Focus()
                Return False
            End If
        End If
        If TextBox5.Text.Trim.Length <> 0 And TextBox6.Text.Trim.Length <> 0 Then
            If TextBox5.Text > TextBox6.Text Then
                Mensaje("El Hasta no puede ser menor al desde. Favor Verifique....")
                TextBox6.Focus()
                Return False
            End If
        End If
        If TextBox9.Text.Trim.Length <> 0 And TextBox10.Text.Trim.Length <> 0 Then
            If TextBox9.Text > TextBox10.Text Then
                Mensaje("El Hasta no puede ser menor al desde. Favor Verifique....")
                TextBox10.Focus()
                Return False
            End If
        End If
        If TextBox19.Text.Trim = "" Then
            Mensaje("Debe ingresar una moneda para el informe")
            TextBox19.Focus()
            Return False
        End If
        If TxtMoneda1.Text.Trim = "" Then
            Mensaje("Debe ingresar una cotizacion")
            TxtMoneda1.Focus()
            Return False
        End If
        If Fecha1.FechaCadena <> "" And Fecha2.FechaCadena <> "" Then
            If Fecha2.FechaDate < Fecha1.FechaDate Then
                Mensaje("La fecha desde debe ser Menor")
                Fecha2.Focus()
                Return False
            End If
        End If
        Return True
    End Function

    ''' <summary>
    ''' Doubles each single quote so that a value stays inside its quoted SQL literal. For example,
    ''' O'Neil becomes O''Neil.
    ''' </summary>
    Private Function EscaparTexto(ByVal valor As String) As String
        Return Replace(valor, "'", "''")
    End Function

    ''' <summary>
    ''' Each filled bound adds a fragment that begins with AND, so the result only fits after an
    ''' existing condition. It stays empty when nothing is filled. Both ends give a &gt;= and &lt;=
    ''' pair, and one end gives a single comparison. Example: From branch "2" with no To branch
    ''' gives AND S.NUMSUCURSAL &gt;= '2'. The prefixes S, DM, T and M name tables of the query that
    ''' receives this string, and values are compared as quoted text.
    ''' </summary>
    Private Sub ArmarCondicion()
        condiciones = ""
        If TextBox1.Text.Length <> 0 And TextBox2.Text.Length <> 0 Then condiciones = condiciones + "AND S.NUMSUCURSAL >= '" + EscaparTexto(TextBox1.Text) + "' AND S.NUMSUCURSAL <= '" + EscaparTexto(TextBox2.Text) + "' "
        If TextBox1.Text.Length <> 0 And TextBox2.Text.Length = 0 Then condiciones = condiciones + "AND S.NUMSUCURSAL >= '" + EscaparTexto(TextBox1.Text) + "'"
        If TextBox1.Text.Length = 0 And TextBox2.Text.Length <> 0 Then condiciones = condiciones + "AND S.NUMSUCURSAL <= '" + EscaparTexto(TextBox2.Text) + "' "

        If TextBox7.Text.Length <> 0 And TextBox8.Text.Length <> 0 Then condiciones = condiciones + "AND DM.NUMOTDEVOLUCION >= '" + EscaparTexto(TextBox7.Text) + "' AND DM.NUMOTDEVOLUCION <= '" + EscaparTexto(TextBox8.Text) + "' "
        If TextBox7.Text.Length <> 0 And TextBox8.Text.Length = 0 Then condiciones = condiciones + "AND DM.NUMOTDEVOLUCION >= '" + EscaparTexto(TextBox7.Text) + "'"
        If TextBox7.Text.Length = 0 And TextBox8.Text.Length <> 0 Then condiciones = condiciones + "AND DM.NUMOTDEVOLUCION <= '" + EscaparTexto(TextBox8.Text) + "' "

        If TextBox5.Text.Length <> 0 And TextBox6.Text.Length <> 0 Then condiciones = condiciones + "AND T.NUMTIPOCOMPRO >= '" + EscaparTexto(TextBox5.Text) + "' AND T.NUMTIPOCOMPRO <= '" + EscaparTexto(TextBox6.Text) + "' "
        If TextBox5.Text.Length <> 0 And TextBox6.Text.Length = 0 Then condiciones = condiciones + "AND T.NUMTIPOCOMPRO >= '" + EscaparTexto(TextBox5.Text) + "'"
        If TextBox5.Text.Length = 0 And TextBox6.Text.Length <> 0 Then condiciones = condiciones + "AND T.NUMTIPOCOMPRO <= '" + EscaparTexto(TextBox6.Text) + "' "

        If TextBox9.Text.Length <> 0 And TextBox10.Text.Length <> 0 Then condiciones = condiciones + "AND M.NUMMONEDA >= '" + EscaparTexto(TextBox9.Text) + "' AND M.NUMMONEDA <= '" + EscaparTexto(TextBox10.Text) + "' "
        If TextBox9.Text.Length <> 0 And TextBox10.Text.Length = 0 Then condiciones = condiciones + "AND M.NUMMONEDA >= '" + EscaparTexto(TextBox9.Text) + "'"
        If TextBox9.Text.Length = 0 And TextBox10.Text.Length <> 0 Then condiciones = condiciones + "AND M.NUMMONEDA <= '" + EscaparTexto(TextBox10.Text) + "' "

        ' Both dates give BETWEEN, which includes both ends. The FechaCadena text is cast to
        ' DATETIME on the server, so its format must be one that the server can read.
        If Fecha1.FechaCadena <> "" And Fecha2.FechaCadena <> "" Then condiciones = condiciones + " AND DM.FECHAMOVIMIENTO BETWEEN CAST('" + EscaparTexto(Fecha1.FechaCadena) + "' AS DATETIME ) AND CAST('" + EscaparTexto(Fecha2.FechaCadena) + "' AS DATETIME ) "
        If Fecha1.FechaCadena <> "" And Fecha2.FechaCadena = "" Then condiciones = condiciones + " AND  DM.FECHAMOVIMIENTO  >= CAST('" + EscaparTexto(Fecha1.FechaCadena) + "' AS DATETIME ) "
        If Fecha1.FechaCadena = "" And Fecha2.FechaCadena <> "" Then condiciones = condiciones + " AND DM.FECHAMOVIMIENTO   <= CAST('" + EscaparTexto(Fecha2.FechaCadena) + "' AS DATETIME ) "
    End Sub

    ''' <summary>
    ''' Builds and shows the report in a new maximized viewer, so each click opens another window.
    ''' Titulo is 1 when the title should repeat on every page and 0 otherwise. The call passes the
    ''' raw box and label texts for the report header, together with the condition from
    ''' ArmarCondicion, the currency code from TextBox19.Tag, the rate text and canDecimales from
    ''' DecimalMoneda.
    ''' </summary>
    Sub d()
        Dim Titulo As Byte
        If FlatCheckBox1.Checked = True Then
            Titulo = 1
        Else
            Titulo = 0
        End If
        Ver = New VerInformes

        reporte = New infControlCargaDevolucionMateriales
        reporte.SetDataSource(informe.infControlCargaDevolucionMateriales(TextBox19.Tag, Label12.Text, TxtMoneda1.Text, canDecimales, TextBox1.Text, Label18.Text, TextBox2.Text, Label30.Text, TextBox5.Text, Label20.Text, TextBox6.Text, Label32.Text, TextBox7.Text, TextBox8.Text, TextBox9.Text, Label22.Text, TextBox10.Text, Label34.Text, Fecha1.FechaCadena, Fecha2.FechaCadena, condiciones, Titulo))
        Ver.MyCrystalReportViewer1.DisplayGroupTree = False
        Ver.MyCrystalReportViewer1.ReportSource = reporte
        Ver.WindowState = FormWindowState.Maximized
        Ver.Show()
    End Sub

    ''' <summary>
    ''' Loads the default currency (Predeterminado is given PRIORIDAD as its last argument) and
    ''' takes the first row. If there is no row, Rows(0) throws, the empty Catch ignores it, and
    ''' DecimalMoneda and MonedaCotizacion are skipped. The Finally warns only if TextBox19 is still
    ''' empty, so a currency already in the box suppresses the message.
    ''' </summary>
    Private Sub MonedaPredeterminada()
        Dim dt As New DataTable
        Try
            dt = funcion.Predeterminado("CODMONEDA", "NUMMONEDA", "DESMONEDA", "MONEDA", EmpCodigo, "PRIORIDAD").Tables("Table")
            TextBox19.Tag = (dt.Rows(0).Item("CODMONEDA"))
            TextBox19.Text = dt.Rows(0).Item("NUMMONEDA")
            Label12.Text = dt.Rows(0).Item("DESMONEDA")
            DecimalMoneda()
            MonedaCotizacion()

        Catch
        Finally
            If TextBox19.Text = "" Then Mensaje("No existe una moneda predeterminada, por favor ingrese una")
        End Try
    End Sub

    ''' <summary>
    ''' Fetches the rates for the current currency code and the Fecha2 date and puts the
    ''' COTIZACION1VENTA value of the first row into TxtMoneda1 through TextoSQL. Any failure,
    ''' including no rows, blanks the box. The Finally then warns when the box is empty or its text
    ''' converts to zero. OrElse keeps an empty string from reaching the numeric test.
    ''' </summary>
    Private Sub MonedaCotizacion()
        Dim dt As New DataTable
        Try
            dt = funcion.Moneda_Cotizacion(EmpCodigo, TextBox19.Tag, Fecha2.FechaCadena).Tables("Table")
            TxtMoneda1.TextoSQL(dt.Rows(0).Item("COTIZACION1VENTA"))
        Catch ex As Exception
            TxtMoneda1.Text = ""

        Finally
            If TxtMoneda1.Text = "" OrElse TxtMoneda1.Text = 0 Then Mensaje("No existe una cotización cargada para la fecha " & Fecha2.FechaCadena & " , por favor ingrese una")

        End Try
    End Sub
    ''' <summary>
    ''' Sets two separate precisions. The decimals shown in the rate box depend on the company's
    ''' DecimalPrincipal flag: 0 when it is False, otherwise CANDECIMALESIMPORTE. canDecimales,
    ''' which d sends to the report, depends on the currency's own DECIMALES column: "0" gives 0 and
    ''' any other value gives CANDECIMALESIMPORTE.
    ''' </summary>
    Private Sub DecimalMoneda()
        If funcion.DecimalPrincipal(EmpCodigo) = False Then TxtMoneda1.TxtMonedaDecimales = 0 Else TxtMoneda1.TxtMonedaDecimales = CANDECIMALESIMPORTE
        If funcion.Descripcion_Tabla("DECIMALES", "MONEDA", "CODMONEDA", TextBox19.Tag, EmpCodigo) = "0" Then
            canDecimales = 0
        Else : canDecimales = CANDECIMALESIMPORTE
        End If
    End Sub

End Class
