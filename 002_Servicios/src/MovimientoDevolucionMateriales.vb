' Builds a report of material-return movements filtered by branch range, product barcode range,
' date range and currency, and keeps window state and background colours in ElriVo.xml between
' sessions. On load the form wires shared events and clears the criteria, which also loads the
' default currency, its decimals and its rate for the end date. It then sets captions and restores
' the saved settings; on closing it writes those settings back. Key handlers filter typed
' characters, move focus around a fixed ring of fields, and open lookups whose result comes back
' through the shared Campo_*_tablas variables. Showing the report runs Validaciones, then
' ArmarCondicion to build the extra SQL filter in condiciones, then Mostrar to pass every
' criterion to the report data source.
Imports System.ComponentModel
Imports System.IO
Imports System.Xml
Imports System.Reflection

''' <summary>
''' Paints its own gradient background from the two colour pickers instead of the default
''' background.
''' </summary>
Public Class MovimientoDevolucionMateriales
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' SQL fragment of extra AND clauses, built by ArmarCondicion and read by Mostrar; empty means
    ''' no extra filter.
    ''' </summary>
    Dim condiciones As String = ""
    ''' <summary>
    ''' Decimals for amounts in the report, set by DecimalMoneda: 0 when the chosen currency's
    ''' DECIMALES is "0", otherwise CANDECIMALESIMPORTE.
    ''' </summary>
    Dim canDecimales As Integer

    ''' <summary>
    ''' Colour names from the pickers, set only in ColorChanged and written to ElriVo.xml when the
    ''' form closes.
    ''' </summary>
    Dim Color1 As String
    Dim Color2 As String

    Private Sub ColorChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TopLeftColor.ColorChanged, BottomRightColor.ColorChanged
        ' Forces a repaint so OnPaintBackground redraws the gradient with the new colour.
        Me.Refresh()
        ' Color.Name returns the name that Configuraciones turns back into a colour with
        ' ColorDesdeNombre.
        Color1 = TopLeftColor.Color.Name.ToString()
        Color2 = BottomRightColor.Color.Name.ToString()
    End Sub
    ''' <summary>
    ''' Fills the client area with a diagonal gradient from TopLeftColor at the top-left corner to
    ''' BottomRightColor at the bottom-right; the base method is not called, so nothing else is
    ''' drawn behind it.
    ''' </summary>
    Protected Overrides Sub OnPaintBackground(ByVal e As PaintEventArgs)
        Dim BackBrush As Brush
        Try
            ' LinearGradientBrush throws when the client rectangle has zero width or height, as
            ' when the form is minimised; the empty Catch then skips painting for that pass.
            BackBrush = New Drawing2D.LinearGradientBrush(Me.ClientRectangle, TopLeftColor.Color, BottomRightColor.Color, Drawing2D.LinearGradientMode.ForwardDiagonal)
            e.Graphics.FillRectangle(BackBrush, Me.ClientRectangle)
        Catch
        Finally
            ' BackBrush stays Nothing if the constructor threw, hence the check before Dispose.
            If Not BackBrush Is Nothing Then BackBrush.Dispose()
        End Try
    End Sub
    Private Sub _Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        ' The gradient is stretched over the whole client rectangle, so any size change needs a
        ' full repaint.
        Me.Refresh()
    End Sub

    ''' <summary>
    ''' Restores window state and gradient colours from ElriVo.xml in the assembly's folder,
    ''' reading configuration/Usuario/add entries. Keys absent from the file leave the designer
    ''' defaults. A missing file or missing configuration/Usuario node raises an exception that is
    ''' not caught here.
    ''' </summary>
    Private Sub Configuraciones()
        Dim assembly As Assembly
        ' The settings file is looked up beside the running assembly, not in the current working
        ' directory.
        assembly = Assembly.GetExecutingAssembly()
        Dim strRuta As String
        Dim strFolder As String
        strFolder = assembly.Location
        strRuta = Path.GetDirectoryName(strFolder)
        Dim Archivo As New FileInfo(strRuta & "\ElriVo.xml")
        Dim doc As New XmlDocument
        doc.Load(Archivo.FullName)
        Dim n As XmlNode
        ' Child nodes that are not elements, such as XML comments, have names like "#comment" and
        ' are skipped by the "add" test below.
        For Each n In doc("configuration")("Usuario")
            If n.Name = "add" Then
                ' Keys are derived from the form's Name: with Name X, the file holds X for the
                ' window state and XColor1 and XColor2 for the gradient. Value "1" means
                ' maximised; any other value gives Normal.
                If n.Attributes.GetNamedItem("key").Value = Me.Name.ToString Then
                    If n.Attributes.GetNamedItem("value").Value = "1" Then
                        Me.WindowState = FormWindowState.Maximized
                    Else
                        Me.WindowState = FormWindowState.Normal
                    End If
                End If
                If n.Attributes.GetNamedItem("key").Value = Me.Name.ToString & "Color1" Then
                    ' ColorDesdeNombre turns the stored colour name back into a Color for the
                    ' picker.
                    TopLeftColor.Color = ColorDesdeNombre(n.Attributes.GetNamedItem("value").Value.ToString)
                End If
                If n.Attributes.GetNamedItem("key").Value = Me.Name.ToString & "Color2" Then
                    BottomRightColor.Color = ColorDesdeNombre(n.Attributes.GetNamedItem("value").Value.ToString)
                End If
            End If
        Next
    End Sub
    ''' <summary>
    ''' Writes the current window state and colour names into the same entries Configuraciones
    ''' reads. Only add entries that already exist are updated, none are created, and the file is
    ''' saved even when nothing matched.
    ''' </summary>
    Private Sub _Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Dim assembly As Assembly
        assembly = Assembly.GetExecutingAssembly()
        Dim strRuta As String
        Dim strFolder As String
        strFolder = assembly.Location
        strRuta = Path.GetDirectoryName(strFolder)
        Dim Archivo As New FileInfo(strRuta & "\ElriVo.xml")
        Dim doc As New XmlDocument
        doc.Load(Archivo.FullName)
        Dim n As XmlNode
        For Each n In doc("configuration")("Usuario")
            If n.Name = "add" Then
                If n.Attributes.GetNamedItem("key").Value = Me.Name.ToString Then
                    ' A minimised window counts as not maximised and is saved as "0".
                    If Me.WindowState = FormWindowState.Maximized Then
                        n.Attributes.GetNamedItem("value").Value = "1"
                    Else
                        n.Attributes.GetNamedItem("value").Value = "0"
                    End If
                End If
                If n.Attributes.GetNamedItem("key").Value = Me.Name.ToString & "Color1" Then
                    ' Color1 and Color2 hold what ColorChanged last recorded during this session.
                    n.Attributes.GetNamedItem("value").Value = Color1
                End If
                If n.Attributes.GetNamedItem("key").Value = Me.Name.ToString & "Color2" Then
                    n.Attributes.GetNamedItem("value").Value = Color2
                End If
            End If
        Next
        doc.Save(Archivo.FullName)
    End Sub

    ''' <summary>
    ''' Hooked to the form's KeyPress in Texto; Escape (character 27) closes the form, which raises
    ''' Closing and so saves the settings.
    ''' </summary>
    Private Sub Salir(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If KeyAscii = 27 Then Me.Close()
    End Sub
    ''' <summary>
    ''' Resets every criterion: branch and product boxes and their labels emptied, both dates set to
    ''' today, title-on-every-page checked, lookup key cleared and the default currency reloaded.
    ''' </summary>
    Public Sub Limpiar()
        Me.TextBox1.Text = ""
        Me.TextBox2.Text = ""
        Me.TextBox7.Text = ""
        Me.TextBox8.Text = ""
        Me.Fecha1.Text = ""
        Me.Fecha2.Text = ""
        Me.Label18.Text = ""
        Me.Label21.Text = ""
        Me.Label30.Text = ""
        Me.Label33.Text = ""
        ' Dates are set to today before MonedaPredeterminada because MonedaCotizacion looks up the
        ' rate for Fecha2's date.
        Me.Fecha1.ResetText()
        Me.Fecha2.ResetText()
        Me.FlatCheckBox1.Checked = True
        Me.Fecha1.Text = Now.ToShortDateString
        Me.Fecha2.Text = Now.ToShortDateString
        ' Zero is the "nothing selected" value the KeyPress handlers test after Buscar_Tabla.
        Campo_clave_tablas = 0
        Call MonedaPredeterminada()
        TextBox1.Focus()
    End Sub
    Public Sub Texto()
        Label1.Text = "Desde Sucursal"
        Label6.Text = "Hasta Sucursal"
        Label4.Text = "Desde Producto"
        Label10.Text = "Hasta Producto"
        Label8.Text = "Desde Fecha"
        Label11.Text = "Hasta Fecha"
        Label38.Text = "Moneda"
        Label39.Text = "Cotización"
        FlatCheckBox1.Text = "Título en Todas las Páginas"
        cmdMostrar.Text = "&Mostrar"
        cmdLimpiar.Text = "&Limpiar"
        Tool.SetToolTip(cmdMostrar, "Muestra el Informe")
        Tool.SetToolTip(cmdLimpiar, "Limpia todos los criterios de seleccion")
        AddHandler KeyPress, AddressOf Salir
    End Sub

    ''' <summary>
    ''' Order matters: shared events first, then Limpiar (which loads currency and rate), then
    ''' captions, then the saved window state and colours, which override the designer defaults.
    ''' </summary>
    Private Sub _Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Call AsignarEventos(Me)
        Limpiar()
        Texto()
        Configuraciones()
    End Sub
    ''' <summary>
    ''' Characters not found in the shared StringCadena are swallowed. Enter moves to TextBox2 and
    ''' '*' opens the branch lookup, but only if StringCadena contains those characters, because a
    ''' rejected character is zeroed before either test. A lookup with a non-zero key puts the key
    ''' in Tag, the number in Text and the description in Label18.
    ''' </summary>
    Private Sub TextBox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox1.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                TextBox2.Focus()
            End If
        End If
        If KeyAscii = 42 Then
            Buscar_Tabla("SUCURSAL", "DESSUCURSAL", "CODSUCURSAL", "NUMSUCURSAL", "Buscar Sucursal", "", "", "", "", "", "", "", "", "", "", "", "")
            If Not Campo_clave_tablas = 0 Then
                TextBox1.Tag = Campo_clave_tablas
                TextBox1.Text = Campo_numero_tablas
                Label18.Text = Campo_descripcion_tablas
            End If
            KeyAscii = 0
        End If
        ' KeyAscii is only a local copy, so zeroing it does not suppress the key; setting Handled
        ' is what keeps the character out of the box.
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' Same pattern as TextBox1_KeyPress for the upper branch bound; Enter moves to TextBox7 and a
    ''' lookup fills Label30.
    ''' </summary>
    Private Sub TextBox2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox2.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                TextBox7.Focus()
            End If
        End If
        If KeyAscii = 42 Then
            Buscar_Tabla("SUCURSAL", "DESSUCURSAL", "CODSUCURSAL", "NUMSUCURSAL", "Buscar Sucursal", "", "", "", "", "", "", "", "", "", "", "", "")
            If Not Campo_clave_tablas = 0 Then
                TextBox2.Tag = Campo_clave_tablas
                TextBox2.Text = Campo_numero_tablas
                Label30.Text = Campo_descripcion_tablas
            End If
            KeyAscii = 0
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' Same pattern for the lower product bound. The product lookup passes CODIGOBARRA where the
    ''' branch lookup passes NUMSUCURSAL, matching the column ArmarCondicion compares for products.
    ''' </summary>
    Private Sub TextBox7_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox7.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                TextBox8.Focus()
            End If
        End If
        If KeyAscii = 42 Then
            Buscar_Tabla("PRODUCTOS", "DESPRODUCTO", "CODPRODUCTO", "CODIGOBARRA", "Buscar Productos", "", "", "", "CODIGOORIGINAL", "Código Original", "CONVERT(VARCHAR, FECHAINGRESO, 103)", "Ingreso", "", "", "", "", "")
            If Not Campo_clave_tablas = 0 Then
                TextBox7.Tag = Campo_clave_tablas
                TextBox7.Text = Campo_numero_tablas
                Label21.Text = Campo_descripcion_tablas
            End If
            KeyAscii = 0
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' Upper product bound; Enter moves focus on to the first date.
    ''' </summary>
    Private Sub TextBox8_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox8.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                Fecha1.Focus()
            End If
        End If
        If KeyAscii = 42 Then
            Buscar_Tabla("PRODUCTOS", "DESPRODUCTO", "CODPRODUCTO", "CODIGOBARRA", "Buscar Productos", "", "", "", "CODIGOORIGINAL", "Código Original", "CONVERT(VARCHAR, FECHAINGRESO, 103)", "Ingreso", "", "", "", "", "")
            If Not Campo_clave_tablas = 0 Then
                TextBox8.Tag = Campo_clave_tablas
                TextBox8.Text = Campo_numero_tablas
                Label33.Text = Campo_descripcion_tablas
            End If
            KeyAscii = 0
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' Date boxes filter no characters. Enter advances and '*' shows the control's own Mensaje
    ''' text; the '*' is not marked handled, so it still reaches the control.
    ''' </summary>
    Private Sub Fecha1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Fecha1.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If KeyAscii = 13 Then
            Fecha2.Focus()
        End If
        If KeyAscii = 42 Then
            Mensaje(Fecha1.Mensaje)
        End If
    End Sub
    Private Sub Fecha2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Fecha2.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If KeyAscii = 13 Then
            TextBox19.Focus()
        End If
        If KeyAscii = 42 Then
            Mensaje(Fecha2.Mensaje)
        End If
    End Sub
    ''' <summary>
    ''' Currency box: the lookup puts the currency key in Tag, which DecimalMoneda, MonedaCotizacion
    ''' and Mostrar read. Decimals and rate are only recomputed when TextBox19_Validated fires.
    ''' </summary>
    Private Sub TextBox19_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox19.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                TxtMoneda1.Focus()
            End If
        End If
        If KeyAscii = 42 Then
            Buscar_Tabla("MONEDA", "DESMONEDA", "CODMONEDA", "NUMMONEDA", "Buscar Moneda", "", "", "", "", "", "", "", "", "", "", "", "")
            If Not Campo_clave_tablas = 0 Then
                TextBox19.Tag = Campo_clave_tablas
                TextBox19.Text = Campo_numero_tablas
                Label12.Text = Campo_descripcion_tablas
            End If
            KeyAscii = 0
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' Rate box: filtering only, and Enter moves to cmdMostrar; there is no lookup.
    ''' </summary>
    Private Sub TxtMoneda1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda1.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                cmdMostrar.Focus()
            End If
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' Up and Down move through the same ring as Enter (TextBox1, TextBox2, TextBox7, TextBox8,
    ''' Fecha1, Fecha2, TextBox19, TxtMoneda1), wrapping at both ends; Handled keeps the arrow from
    ''' acting inside the box.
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
                TextBox7.Focus()
                e.Handled = True
        End Select
    End Sub
    Private Sub TextBox7_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox7.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox2.Focus()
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
                Fecha1.Focus()
                e.Handled = True

        End Select
    End Sub
    Private Sub Fecha1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Fecha1.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox8.Focus()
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
                ' Down from the last field wraps to TextBox1, closing the ring.
                TextBox1.Focus()
                e.Handled = True
        End Select
    End Sub

   
    Private Sub cmdLimpiar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdLimpiar.Click
        Limpiar()
    End Sub

    Private Sub cmdMostrar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdMostrar.Click
        ' ArmarCondicion must run before Mostrar, which passes on the condiciones built here; a
        ' failed validation leaves the previous condiciones untouched and shows nothing.
        If Validaciones() = True Then
            ArmarCondicion()
            Mostrar()
        End If
    End Sub
    ''' <summary>
    ''' Each call opens a new maximised viewer. The report receives the currency key and
    ''' description, the rate, the decimal count, each bound with its description, both dates, the
    ''' SQL filter and con. con is 1 when FlatCheckBox1 (title on every page) is checked, else 0.
    ''' </summary>
    Public Sub Mostrar()
        Dim con As Byte
        If Me.FlatCheckBox1.Checked = True Then
            con = 1
        Else
            con = 0
        End If
        Ver = New VerInformes
        reporte = New Reportes.infMovimientoDevolucionMateriales
        reporte.SetDataSource(informe.InfMovimientoDevolucionMateriales(Me.TextBox19.Tag, Me.Label12.Text, Me.TxtMoneda1.Text, canDecimales, Me.TextBox1.Text, Me.Label18.Text, Me.TextBox2.Text, Me.Label30.Text, _
                                                                        Me.TextBox7.Text, Me.Label21.Text, Me.TextBox8.Text, Me.Label33.Text, Me.Fecha1.FechaCadena, Me.Fecha2.FechaCadena, condiciones, con))
        Ver.MyCrystalReportViewer1.DisplayGroupTree = False
        Ver.MyCrystalReportViewer1.ReportSource = reporte
        Ver.WindowState = FormWindowState.Maximized
        Ver.Show()
    End Sub
    ''' <summary>
    ''' Builds condiciones from three pairs of bounds. For each pair, two bounds give a closed
    ''' range, one bound gives a one-sided comparison and no bounds add nothing. Every clause starts
    ''' with AND and ends with a space, so clauses can follow an existing WHERE. Example: TextBox1
    ''' "003" with TextBox2 empty gives AND S.NUMSUCURSAL &gt;= '003' .
    ''' </summary>
    Private Sub ArmarCondicion()
        condiciones = ""
        If Me.TextBox1.Text.Trim.Length <> 0 And Me.TextBox2.Text.Trim.Length <> 0 Then
            ' Single quotes are doubled so a quote typed in the box stays inside the SQL string
            ' literal; NUMSUCURSAL is compared as text.
            condiciones = condiciones & "AND S.NUMSUCURSAL >= '" & Me.TextBox1.Text.Trim.Replace("'", "''") & "' AND S.NUMSUCURSAL <= '" & Me.TextBox2.Text.Trim.Replace("'", "''") & "' "
        End If
        If Me.TextBox1.Text.Trim.Length <> 0 And Me.TextBox2.Text.Trim.Length = 0 Then
            condiciones = condiciones & "AND S.NUMSUCURSAL >= '" & Me.TextBox1.Text.Trim.Replace("'", "''") & "' "
        End If
        If Me.TextBox1.Text.Trim.Length = 0 And Me.TextBox2.Text.Trim.Length <> 0 Then
            condiciones = condiciones & "AND S.NUMSUCURSAL <= '" & Me.TextBox2.Text.Trim.Replace("'", "''") & "' "
        End If

        If Me.TextBox7.Text.Trim.Length <> 0 And Me.TextBox8.Text.Trim.Length <> 0 Then
            condiciones = condiciones & "AND P.CODIGOBARRA >= '" & Me.TextBox7.Text.Trim.Replace("'", "''") & "' AND P.CODIGOBARRA <= '" & Me.TextBox8.Text.Trim.Replace("'", "''") & "' "
        End If
        If Me.TextBox7.Text.Trim.Length <> 0 And Me.TextBox8.Text.Trim.Length = 0 Then
            condiciones = condiciones & "AND P.CODIGOBARRA >= '" & Me.TextBox7.Text.Trim.Replace("'", "''") & "' "
        End If
        If Me.TextBox7.Text.Trim.Length = 0 And Me.TextBox8.Text.Trim.Length <> 0 Then
            condiciones = condiciones & "AND P.CODIGOBARRA <= '" & Me.TextBox8.Text.Trim.Replace("'", "''") & "' "
        End If
        If Me.Fecha1.Text.Trim.Length <> 0 And Me.Fecha2.Text.Trim.Length <> 0 Then
            ' Emptiness is judged on the visible Text, but the value inserted is FechaCadena,
            ' which the server turns into a date through CAST AS DATETIME.
            condiciones = condiciones & "AND DM.FECHAMOVIMIENTO >= CAST('" & Me.Fecha1.FechaCadena & "' AS DATETIME) AND DM.FECHAMOVIMIENTO <= CAST('" & Me.Fecha2.FechaCadena & "' AS DATETIME) "
        End If
        If Me.Fecha1.Text.Trim.Length <> 0 And Me.Fecha2.Text.Trim.Length = 0 Then
            condiciones = condiciones & "AND DM.FECHAMOVIMIENTO >= CAST('" & Me.Fecha1.FechaCadena & "' AS DATETIME) "
        End If
        If Me.Fecha1.Text.Trim.Length = 0 And Me.Fecha2.Text.Trim.Length <> 0 Then
            condiciones = condiciones & "AND DM.FECHAMOVIMIENTO <= CAST('" & Me.Fecha2.FechaCadena & "' AS DATETIME) "
        End If

    End Sub
    ''' <summary>
    ''' Checks run in order; the first failure shows a message, focuses the box to correct and
    ''' returns False. Branch and product bounds are compared as strings, so "9" counts as greater
    ''' than "10". Currency and rate must not be blank. Dates are compared as dates, and only when
    ''' both FechaCadena values are non-empty; from 10/05 to 01/05 fails and focuses Fecha2.
    ''' </summary>
    Public Function Validaciones() As Boolean
        If Me.TextBox1.Text.Trim.Length <> 0 And Me.TextBox2.Text.Trim.Length <> 0 Then
            If Me.TextBox1.Text > Me.TextBox2.Text Then
                Mensaje("El Hasta no puede ser menor al desde. Favor Verifique....")
                Me.TextBox2.Focus()
                Return False
            End If
        End If
        If Me.TextBox7.Text.Trim.Length <> 0 And Me.TextBox8.Text.Trim.Length <> 0 Then
            If Me.TextBox7.Text > Me.TextBox8.Text Then
                Mensaje("El Hasta no puede ser menor al desde. Favor Verifique....")
                Me.TextBox8.Focus()
                Return False
            End If
        End If
        If Me.TextBox19.Text.Trim = "" Then
            Mensaje("Debe ingresar una moneda para el informe")
            Me.TextBox19.Focus()
            Return False
        End If
        If Me.TxtMoneda1.Text.Trim = "" Then
            Mensaje("Debe ingresar una cotizacion")
            Me.TxtMoneda1.Focus()
            Return False
        End If
        If Not Me.Fecha1.FechaCadena = "" And Not Me.Fecha2.FechaCadena = "" Then
            If Fecha2.FechaDate < Fecha1.FechaDate Then
                Mensaje("La fecha desde debe ser Menor")
                Me.Fecha2.Focus()
                Return False
            End If
        End If
        Return True
    End Function
    Private Sub TextBox1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.Validated
        ' On leaving the box, funcion.descripcion_rango receives the box, its label, the branch
        ' table columns and the company code EmpCodigo; whatever message it returns is shown. The
        ' other three range boxes follow the same pattern with their own labels and tables.
        Mensaje(funcion.descripcion_rango(TextBox1, Label18, "NUMSUCURSAL", "SUCURSAL", "DESSUCURSAL", EmpCodigo))
    End Sub
    Private Sub TextBox2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox2.Validated
        Mensaje(funcion.descripcion_rango(TextBox2, Label30, "NUMSUCURSAL", "SUCURSAL", "DESSUCURSAL", EmpCodigo))
    End Sub
    Private Sub TextBox7_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox7.Validated
        Mensaje(funcion.descripcion_rango(TextBox7, Label21, "CODIGOBARRA", "PRODUCTOS", "DESPRODUCTO", EmpCodigo))
    End Sub
    Private Sub TextBox8_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox8.Validated
        Mensaje(funcion.descripcion_rango(TextBox8, Label33, "CODIGOBARRA", "PRODUCTOS", "DESPRODUCTO", EmpCodigo))
    End Sub
    Private Sub Fecha1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Fecha1.Validated
        ' Shows the date control's own Mensaje text when focus leaves.
        Mensaje(Fecha1.Mensaje)
    End Sub
    Private Sub Fecha2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Fecha2.Validated
        Mensaje(Fecha2.Mensaje)
    End Sub

    Private Sub TextBox19_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox19.Validated
        ' Checks the typed currency against MONEDA and shows the resulting message. An emptied box
        ' reloads the default currency; otherwise decimals and rate are recomputed for the key in
        ' TextBox19.Tag.
        Mensaje(funcion.validacion_codigo_tabla_dependiente(cmdMostrar, TextBox19, Label12, "CODMONEDA", "MONEDA", "DESMONEDA", "NUMMONEDA", EmpCodigo))
        If TextBox19.Text = "" Then
            Call MonedaPredeterminada()
        Else
            Call DecimalMoneda()
            Call MonedaCotizacion()
        End If
    End Sub


    ''' <summary>
    ''' Takes the first row funcion.Predeterminado returns for MONEDA. With no rows, Rows(0) throws,
    ''' the empty Catch swallows it and the box keeps its previous text; the Finally warns only if
    ''' TextBox19 is still empty. Decimals and rate are loaded only after Tag holds the new key.
    ''' </summary>
    Private Sub MonedaPredeterminada()
        Try
            Dim Datos As New DataTable
            Datos = funcion.Predeterminado("CODMONEDA", "NUMMONEDA", "DESMONEDA", "MONEDA", EmpCodigo, "PRIORIDAD").Tables("Table")
            TextBox19.Tag = Datos.Rows(0).Item("CODMONEDA")
            TextBox19.Text = Datos.Rows(0).Item("NUMMONEDA")
            Label12.Text = Datos.Rows(0).Item("DESMONEDA")
            Call DecimalMoneda()
            Call MonedaCotizacion()
        Catch
        Finally
            If TextBox19.Text = "" Then
                Mensaje("No existe una moneda predeterminada, por favor ingrese una")
            End If
        End Try
    End Sub

    Private Sub MonedaCotizacion()
        Try
            Dim Datos As New DataTable
            ' Looks up the rate for the currency in TextBox19.Tag on Fecha2's date; with no
            ' matching row, Rows(0) throws and the Catch empties the rate box.
            Datos = funcion.Moneda_Cotizacion(EmpCodigo, TextBox19.Tag, Fecha2.FechaCadena).Tables("Table")
            TxtMoneda1.TextoSQL(Datos.Rows(0).Item("COTIZACION1VENTA"))

        Catch ex As Exception
            TxtMoneda1.Text = ""


        Finally
            ' OrElse is required here: with Or, an empty Text would still be compared with 0, and
            ' converting "" to a number throws inside Finally. A failed lookup empties the box,
            ' so this warning appears whenever no rate was found or the rate found is empty or
            ' zero.
            If TxtMoneda1.Text = "" OrElse TxtMoneda1.Text = 0 Then
                Mensaje("No existe una cotización cargada para la fecha " & Fecha2.FechaCadena & " , por favor ingrese una")
            End If
        End Try

    End Sub
    ''' <summary>
    ''' Sets two separate decimal counts: the input decimals of the rate box from the company-wide
    ''' DecimalPrincipal flag, and canDecimales for the report from the currency's own DECIMALES
    ''' column.
    ''' </summary>
    Private Sub DecimalMoneda()
        If funcion.DecimalPrincipal(EmpCodigo) = False Then
            TxtMoneda1.TxtMonedaDecimales = 0
        Else
            TxtMoneda1.TxtMonedaDecimales = CANDECIMALESIMPORTE
        End If
        ' Only the exact string "0" gives zero decimals; any other value, an empty result
        ' included, gives CANDECIMALESIMPORTE.
        If funcion.Descripcion_Tabla("DECIMALES", "MONEDA", "CODMONEDA", TextBox19.Tag, EmpCodigo) = "0" Then
            canDecimales = 0
        Else
            canDecimales = CANDECIMALESIMPORTE
        End If
    End Sub
End Class
