''' <summary>
''' A report-criteria form for workshop equipment work orders, with ranges of branch, product, date
''' and state, painted with a diagonal two-colour gradient. On load it resets the fields to
''' defaults, labels the controls and restores window state and colours from ElriVo.xml, and on
''' closing it writes them back to the same file. Show validates the ranges, builds the SQL filter
''' into condicion and passes it with the other options to informe.infOrdenTrabajoEquiposTaller,
''' whose result feeds a report shown in a new VerInformes window. Enter, '*' and the arrow keys
''' move focus or open lookups from field to field.
''' </summary>
Public Class RangoOrdenTrabajoEquiposTaller
    ''' <summary>
    ''' Holds the SQL filter text built by ArmarCondicion; it is either empty or a run of clauses
    ''' that each begin with "AND ". Limpiar clears it, and infOrdenTrabajoCliente reads it, so
    ''' ArmarCondicion must run between the two.
    ''' </summary>
    Dim condicion As String
    ''' <summary>
    ''' Color1 and Color2 hold the colour names last stored by ColorChanged; _Closing writes them
    ''' into the Color1 and Color2 entries of ElriVo.xml.
    ''' </summary>
    Private Color1 As String
    Private Color2 As String
    Private Sub ColorChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TopLeftColor.ColorChanged, BottomRightColor.ColorChanged
        ' Repaints so OnPaintBackground draws the gradient with the new colours; the names are
        ' stored as Color.Name, the form ColorDesdeNombre receives when they are loaded back.
        Me.Refresh()
        Color1 = TopLeftColor.Color.Name.ToString
        Color2 = BottomRightColor.Color.Name.ToString

    End Sub

    ''' <summary>
    ''' Fills the whole client area with a gradient from TopLeftColor to BottomRightColor along the
    ''' top-left to bottom-right diagonal. LinearGradientBrush throws when the rectangle has zero
    ''' width or height, for example when the form is minimized; the empty Catch skips painting in
    ''' that case.
    ''' </summary>
    Protected Overrides Sub OnPaintBackground(ByVal e As System.Windows.Forms.PaintEventArgs)
        Try
            Using br As System.Drawing.Brush = _
             New System.Drawing.Drawing2D.LinearGradientBrush( _
             Me.ClientRectangle, TopLeftColor.Color,
             BottomRightColor.Color, _
             System.Drawing.Drawing2D.LinearGradientMode.ForwardDiagonal)
                e.Graphics.FillRectangle(br, Me.ClientRectangle)
            End Using
        Catch
            ' do nothing...
        End Try
    End Sub

    ''' <summary>
    ''' The gradient is sized to the client rectangle, so a resize forces a full repaint to stretch
    ''' it over the new area.
    ''' </summary>
    Private Sub _Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        Me.Refresh()
    End Sub

    ''' <summary>
    ''' Reads ElriVo.xml next to the executing assembly. The file must exist and must have a
    ''' configuration/Usuario element whose "add" children each carry both key and value attributes.
    ''' Otherwise Load, the For Each or GetNamedItem throws here.
    ''' </summary>
    Private Sub Configuraciones()
        Dim Conf As System.Reflection.Assembly = System.Reflection.Assembly.GetExecutingAssembly
        Dim Path As String = Conf.Location
        Dim Dir As String = Path
        Dir = System.IO.Path.GetDirectoryName(Path)
        Dim f As System.IO.FileInfo = New System.IO.FileInfo(Dir + "\ElriVo.xml")
        Dim doc As New System.Xml.XmlDocument()
        Dim cNode As System.Xml.XmlNode
        doc.Load(f.FullName)
        For Each cNode In doc("configuration")("Usuario")
            If cNode.Name = "add" Then
                ' A key equal to the form's Name holds the window state: "1" means maximized, and
                ' any other value means normal.
                If cNode.Attributes.GetNamedItem("key").Value = Me.Name.ToString Then
                    If cNode.Attributes.GetNamedItem("value").Value = "1" Then
                        Me.WindowState = FormWindowState.Maximized
                    Else : Me.WindowState = FormWindowState.Normal
                    End If
                End If
                ' When the form's Name is "Frm", the colour keys are "FrmColor1" and "FrmColor2".
                If cNode.Attributes.GetNamedItem("key").Value = Me.Name.ToString + "Color1" Then
                    TopLeftColor.Color = ColorDesdeNombre(cNode.Attributes.GetNamedItem("value").Value.ToString)
                End If
                If cNode.Attributes.GetNamedItem("key").Value = Me.Name.ToString + "Color2" Then
                    BottomRightColor.Color = ColorDesdeNombre(cNode.Attributes.GetNamedItem("value").Value.ToString)
                End If

            End If
        Next
    End Sub

    ''' <summary>
    ''' Mirrors Configuraciones on the same file: it rewrites only "add" entries that already exist
    ''' for this form and adds none. A missing file or a missing configuration/Usuario element makes
    ''' it throw while the form is closing.
    ''' </summary>
    Private Sub _Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        Dim Conf As System.Reflection.Assembly = System.Reflection.Assembly.GetExecutingAssembly
        Dim Path As String = Conf.Location
        Dim Dir As String = Path
        Dir = System.IO.Path.GetDirectoryName(Path)
        Dim f As System.IO.FileInfo = New System.IO.FileInfo(Dir + "\ElriVo.xml")
        Dim doc As New System.Xml.XmlDocument()
        doc.Load(f.FullName)
        Dim cNode As System.Xml.XmlNode
        For Each cNode In doc("configuration")("Usuario")
            If cNode.Name = "add" Then
                If cNode.Attributes.GetNamedItem("key").Value = Me.Name.ToString Then
                    ' Stores "1" for maximized and "0" for any other state, matching the test in
                    ' Configuraciones.
                    If Me.WindowState = FormWindowState.Maximized Then
                        cNode.Attributes.GetNamedItem("value").Value = "1"
                    Else : cNode.Attributes.GetNamedItem("value").Value = "0"
                    End If
                End If
                If cNode.Attributes.GetNamedItem("key").Value = Me.Name.ToString + "Color1" Then
                    ' Color1 and Color2 are set only in ColorChanged, so they hold whatever that
                    ' handler last stored.
                    cNode.Attributes.GetNamedItem("value").Value = Color1
                End If
                If cNode.Attributes.GetNamedItem("key").Value = Me.Name.ToString + "Color2" Then
                    cNode.Attributes.GetNamedItem("value").Value = Color2
                End If
            End If
        Next
        ' Saves the whole document back over ElriVo.xml, so the entries of other forms are written
        ' back as they were loaded.
        doc.Save(f.FullName)
    End Sub

    ''' <summary>
    ''' Attached to the form's KeyPress in Texto. The Escape character has code 27, which is also
    ''' the value of Keys.Escape, so the comparison matches that key.
    ''' </summary>
    Private Sub Salir(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim key As Short = Asc(e.KeyChar)
        If key = System.Windows.Forms.Keys.Escape Then
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Resets every criterion. Both branch bounds are set to the current SucCodigo, each box
    ''' keeping the key in Tag, the number in Text and the description in its label. Both dates are
    ''' set to today, the reception date is selected, RadioButton3 gives order 0, and ComboBox1
    ''' index 0 adds no state clause.
    ''' </summary>
    Private Sub Limpiar()
        condicion = ""
        TextBox1.Text = ""
        TextBox2.Text = ""
        TextBox3.Text = ""
        TextBox4.Text = ""
        Fecha1.ResetText()
        Fecha2.ResetText()
        Label2.Text = ""
        Label4.Text = ""
        Label6.Text = ""
        Label8.Text = ""
        RadioButton1.Checked = True
        RadioButton3.Checked = True
        ComboBox1.SelectedIndex = 0
        TextBox1.Tag = SucCodigo
        ' Text is filled after the blanking above, so the "from" and "to" branch start out equal
        ' and pass the range check in Validaciones.
        TextBox1.Text = funcion.Descripcion_Tabla("NUMSUCURSAL", "SUCURSAL", "CODSUCURSAL", SucCodigo, EmpCodigo)
        Label2.Text = funcion.Descripcion_Tabla("DESSUCURSAL", "SUCURSAL", "CODSUCURSAL", SucCodigo, EmpCodigo)
        TextBox2.Tag = SucCodigo
        TextBox2.Text = funcion.Descripcion_Tabla("NUMSUCURSAL", "SUCURSAL", "CODSUCURSAL", SucCodigo, EmpCodigo)
        Label4.Text = funcion.Descripcion_Tabla("DESSUCURSAL", "SUCURSAL", "CODSUCURSAL", SucCodigo, EmpCodigo)
        Fecha1.Text = Now.ToShortDateString
        Fecha2.Text = Now.ToShortDateString
        FlatCheckBox1.Checked = True
        ' Leaves the caret in the first field of the Enter and arrow-key chain.
        TextBox1.Focus()
    End Sub

    Private Sub Texto()
        Label1.Text = "Desde Sucursal"
        Label3.Text = "Hasta Sucursal"
        Label5.Text = "Desde Producto"
        Label7.Text = "Hasta Producto"
        Label19.Text = "Desde Fecha"
        Label20.Text = "Hasta Fecha"
        Label21.Text = "Estado"
        GroupBox1.Text = "Fecha"
        RadioButton1.Text = "Ingreso a Taller"
        RadioButton2.Text = "De Prometido"
        FlatCheckBox1.Text = "Título en Todas las Páginas"
        cmdMostrar.Text = "&Mostrar"
        cmdLimpiar.Text = "&Limpiar"
        Tool1.SetToolTip(cmdMostrar, "Muestra el informe")
        Tool1.SetToolTip(cmdLimpiar, "Limpia los criterios del informe")
        ' Texto runs once from _Load; calling it again would attach Salir a second time.
        AddHandler KeyPress, AddressOf Salir
    End Sub

    Private Sub _Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Order matters: Limpiar sets the default values, Texto sets the captions and the Escape
        ' handler, and Configuraciones runs last so the saved window state and colours override
        ' the defaults.
        AsignarEventos(Me)
        Limpiar()
        Texto()
        ' Configuraciones throws if ElriVo.xml is missing or malformed, so Load fails in that
        ' case.
        Configuraciones()
    End Sub

    Private Sub cmdMostrar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdMostrar.Click
        ' ArmarCondicion must come before infOrdenTrabajoCliente because the report call reads
        ' condicion; a failed check stops both.
        If Validaciones() Then
            ArmarCondicion()
            infOrdenTrabajoCliente()
        End If
    End Sub

    Private Sub cmdLimpiar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdLimpiar.Click
        Limpiar()
    End Sub

    Private Sub TextBox1_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox1.KeyPress
        Dim key As Short = Asc(e.KeyChar)

        ' A character not found in StringCadena sets key to 0 and is discarded. Enter (13) and '*'
        ' (42) reach their branches only when StringCadena contains them.
        If InStr(StringCadena, Chr(key)) = 0 Then
            key = 0
        Else
            If key = 13 Then
                TextBox2.Focus()
            End If
            ' '*' opens the branch lookup. A non-zero Campo_clave_tablas fills Tag, Text and
            ' Label2 from the Campo_*_tablas values, and zero leaves the fields untouched. key is
            ' then set to 0 so the asterisk is not typed into the box.
            If key = 42 Then
                Buscar_Tabla("SUCURSAL", "DESSUCURSAL", "CODSUCURSAL", "NUMSUCURSAL", "Buscar Sucursal", "", "", "", "", "", "", "", "", "", "", "", "")
                If Not Campo_clave_tablas = 0 Then
                    TextBox1.Tag = Campo_clave_tablas
                    TextBox1.Text = Campo_numero_tablas
                    Label2.Text = Campo_descripcion_tablas
                End If
                key = 0
            End If
        End If
        ' Setting Handled suppresses the character. Enter is not suppressed, so it moves focus and
        ' is still delivered to the box.
        If key = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub TextBox2_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox2.KeyPress
        Dim key As Short = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(key)) = 0 Then
            key = 0
        Else
            If key = 13 Then
                TextBox3.Focus()
            End If
            If key = 42 Then
                Buscar_Tabla("SUCURSAL", "DESSUCURSAL", "CODSUCURSAL", "NUMSUCURSAL", "Buscar Sucursal", "", "", "", "", "", "", "", "", "", "", "", "")
                If Not Campo_clave_tablas = 0 Then
                    TextBox2.Tag = Campo_clave_tablas
                    TextBox2.Text = Campo_numero_tablas
                    Label4.Text = Campo_descripcion_tablas
                End If
                key = 0
            End If
        End If
        If key = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub TextBox3_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox3.KeyPress
        Dim key As Short = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(key)) = 0 Then
            key = 0
        Else
            If key = 13 Then
                TextBox4.Focus()
            End If
            If key = 42 Then
                ' Same pattern as the branch boxes, but the lookup runs over PRODUCTOS, and the
                ' fields are filled from whatever Campo_numero_tablas and Campo_descripcion_tablas
                ' hold after the call.
                Buscar_Tabla("PRODUCTOS", "DESPRODUCTO", "CODPRODUCTO", "CODIGOBARRA", "Buscar Productos", "", "", "", "", "", "", "", "", "", "", "", "")
                If Not Campo_clave_tablas = 0 Then
                    TextBox3.Tag = Campo_clave_tablas
                    TextBox3.Text = Campo_numero_tablas
                    Label6.Text = Campo_descripcion_tablas
                End If
                key = 0
            End If
        End If
        If key = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub TextBox4_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox4.KeyPress
        Dim key As Short = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(key)) = 0 Then
            key = 0
        Else
            If key = 13 Then
                Fecha1.Focus()
            End If
            If key = 42 Then
                Buscar_Tabla("PRODUCTOS", "DESPRODUCTO", "CODPRODUCTO", "CODIGOBARRA", "Buscar Productos", "", "", "", "", "", "", "", "", "", "", "", "")
                If Not Campo_clave_tablas = 0 Then
                    TextBox4.Tag = Campo_clave_tablas
                    TextBox4.Text = Campo_numero_tablas
                    Label8.Text = Campo_descripcion_tablas
                End If
                key = 0
            End If
        End If
        If key = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' The date boxes accept every character. Enter moves to Fecha2, and '*' writes today's short
    ''' date.
    ''' </summary>
    Private Sub Fecha1_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Fecha1.KeyPress
        Dim key As Short = Asc(e.KeyChar)
        If key = 13 Then
            Fecha2.Focus()
        End If
        If key = 42 Then
            Fecha1.Text = Now.ToShortDateString
        End If
    End Sub

    Private Sub Fecha2_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Fecha2.KeyPress
        Dim key As Short = Asc(e.KeyChar)
        If key = 13 Then
            ' The combo box ends the Enter chain by moving focus to the Show button.
            ComboBox1.Focus()
        End If
        If key = 42 Then
            Fecha2.Text = Now.ToShortDateString
        End If
    End Sub

    Private Sub ComboBox1_KeyPress(sender As System.Object, e As System.Windows.Forms.KeyPressEventArgs) Handles ComboBox1.KeyPress
        Dim key As Short = Asc(e.KeyChar)
        If key = 13 Then
            cmdMostrar.Focus()
        End If
    End Sub

    ''' <summary>
    ''' The Up and Down arrows cycle TextBox1, TextBox2, TextBox3, TextBox4, Fecha1, Fecha2 and back
    ''' to TextBox1; ComboBox1 is not part of this cycle. Handled = True stops the control's own
    ''' arrow handling.
    ''' </summary>
    Private Sub TextBox1_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox1.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                Fecha2.Focus()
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
                Fecha1.Focus()
                e.Handled = True
        End Select
    End Sub

    Private Sub Fecha1_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Fecha1.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox4.Focus()
                e.Handled = True
            Case Keys.Down
                Fecha2.Focus()
                e.Handled = True
        End Select
    End Sub

    Private Sub Fecha2_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Fecha2.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                Fecha1.Focus()
                e.Handled = True
            Case Keys.Down
                TextBox1.Focus()
                e.Handled = True
        End Select
    End Sub

    Private Sub TextBox1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.Validated
        Dim Mensajes As String
        ' funcion.descripcion_rango receives the box, its label, the column searched, the table,
        ' the description column and EmpCodigo, and the text it returns is handed to Mensaje.
        Mensajes = funcion.descripcion_rango(TextBox1, Label2, "NUMSUCURSAL", "SUCURSAL", "DESSUCURSAL", EmpCodigo)
        Mensaje(Mensajes)
    End Sub

    Private Sub TextBox2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox2.Validated
        Dim Mensajes As String
        Mensajes = funcion.descripcion_rango(TextBox2, Label4, "NUMSUCURSAL", "SUCURSAL", "DESSUCURSAL", EmpCodigo)
        Mensaje(Mensajes)
    End Sub

    Private Sub TextBox3_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox3.Validated
        Dim Mensajes As String
        Mensajes = funcion.descripcion_rango(TextBox3, Label6, "CODIGOBARRA", "PRODUCTOS", "DESPRODUCTO", EmpCodigo)
        Mensaje(Mensajes)
    End Sub

    Private Sub TextBox4_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox4.Validated
        Dim Mensajes As String
        Mensajes = funcion.descripcion_rango(TextBox4, Label8, "CODIGOBARRA", "PRODUCTOS", "DESPRODUCTO", EmpCodigo)
        Mensaje(Mensajes)
    End Sub

    Private Sub Fecha1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Fecha1.Validated
        ' Each date control supplies its own Mensaje text, which is passed on as is.
        Mensaje(Fecha1.Mensaje)
    End Sub

    Private Sub Fecha2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Fecha2.Validated
        Mensaje(Fecha2.Mensaje)
    End Sub

    Private Sub infOrdenTrabajoCliente()
        Dim Fecha As Byte
        Dim Ordenar As Object
        Dim TodaPagina As Byte
        Dim Estado As Byte

        Dim dsDatos As New DataSet

        ' The date kind sent to the report is 0 for the reception date and 1 for the promised
        ' date, the same choice ArmarCondicion uses for the date column.
        If RadioButton1.Checked Then Fecha = 0 Else Fecha = 1

        ' The sort order is 0 for RadioButton3, 1 for RadioButton4, and 2 when neither is checked.
        If RadioButton3.Checked Then
            Ordenar = 0
        ElseIf RadioButton4.Checked Then
            Ordenar = 1
        Else
            Ordenar = 2
        End If

        ' The state passes the raw combo index, so index 0 sends 0 together with no state clause
        ' in condicion.
        Estado = ComboBox1.SelectedIndex

        If FlatCheckBox1.Checked = True Then TodaPagina = 1 Else TodaPagina = 0

        Ver = New VerInformes
        reporte = New Reportes.infOrdenTrabajoEquiposTaller

        ' The range bounds are sent as the label descriptions rather than the codes, followed by
        ' six empty strings, the two dates in FechaCadena form, and the numeric options and the
        ' filter.
        reporte.SetDataSource(informe.infOrdenTrabajoEquiposTaller(Label2.Text, Label4.Text, Label6.Text, Label8.Text, "", "", "", "", "", "", Fecha1.FechaCadena, Fecha2.FechaCadena,
                                                    Ordenar, Fecha, Estado, condicion, TodaPagina))
        Ver.MyCrystalReportViewer1.DisplayGroupTree = False
        Ver.MyCrystalReportViewer1.ReportSource = reporte
        Ver.WindowState = FormWindowState.Maximized
        ' Show is not modal, so each press of Show opens a further maximized viewer with its own
        ' report instance.
        Ver.Show()
    End Sub

    ''' <summary>
    ''' Rejects a range only when both of its ends are filled. Branch and product bounds are
    ''' compared as strings, and dates through FechaDate. On failure it shows a message, focuses the
    ''' "to" field and returns False at the first problem found.
    ''' </summary>
    Function Validaciones() As Boolean
        If TextBox1.Text.Length <> 0 And TextBox2.Text.Length <> 0 Then
            If TextBox2.Text < TextBox1.Text Then
                Mensaje("El Hasta no puede ser menor al desde. Favor Verifique....")
                TextBox2.Focus()
                Return (False)
            End If
        End If
        If TextBox3.Text.Length <> 0 And TextBox4.Text.Length <> 0 Then
            If TextBox4.Text < TextBox3.Text Then
                Mensaje("El Hasta no puede ser menor al desde. Favor Verifique....")
                TextBox4.Focus()
                Return (False)
            End If
        End If
        If Fecha1.FechaCadena <> "" And Fecha2.FechaCadena <> "" Then
            If Fecha2.FechaDate < Fecha1.FechaDate Then
                Mensaje("La fecha desde debe ser Menor")
                Fecha2.Focus()
                Return (False)
            End If
        End If

        Return (True)
    End Function

    Private Sub TextBox3_TextChanged(sender As System.Object, e As System.EventArgs) Handles TextBox3.TextChanged

    End Sub

    ''' <summary>
    ''' Rebuilds condicion from scratch. Single quotes in the text are doubled so that they stay
    ''' inside the SQL literals. For example, TextBox1 = "001" with TextBox2 empty gives "AND
    ''' SUC.NUMSUCURSAL &gt;= '001'", and when both are filled it gives a &gt;= clause and a &lt;=
    ''' clause.
    ''' </summary>
    Private Sub ArmarCondicion()
        condicion = ""
        If TextBox1.Text.Length <> 0 And TextBox2.Text.Length <> 0 Then condicion = condicion & "AND SUC.NUMSUCURSAL >= '" & Replace(TextBox1.Text, "'", "''") & "' " _
                                                                    & "AND SUC.NUMSUCURSAL <= '" & Replace(TextBox2.Text, "'", "''") & "' "
        If TextBox1.Text.Length <> 0 And TextBox2.Text.Length = 0 Then condicion = condicion & "AND SUC.NUMSUCURSAL >= '" & Replace(TextBox1.Text, "'", "''") & "'"
        If TextBox1.Text.Length = 0 And TextBox2.Text.Length <> 0 Then condicion = condicion & "AND SUC.NUMSUCURSAL <= '" & Replace(TextBox2.Text, "'", "''") & "' "

        ' Product bounds filter PRO.CODIGOBARRA, the column that the product lookup and the
        ' Validated handlers use for TextBox3 and TextBox4.
        If TextBox3.Text.Length <> 0 And TextBox4.Text.Length <> 0 Then condicion = condicion & "AND PRO.CODIGOBARRA >= '" & Replace(TextBox3.Text, "'", "''") & "' " _
                                                                    & "AND PRO.CODIGOBARRA <= '" & Replace(TextBox4.Text, "'", "''") & "' "
        If TextBox3.Text.Length <> 0 And TextBox4.Text.Length = 0 Then condicion = condicion & "AND PRO.CODIGOBARRA >= '" & Replace(TextBox3.Text, "'", "''") & "'"
        If TextBox3.Text.Length = 0 And TextBox4.Text.Length <> 0 Then condicion = condicion & "AND PRO.CODIGOBARRA <= '" & Replace(TextBox4.Text, "'", "''") & "' "

        Dim ColorFecha As String
        ' RadioButton1 filters on the reception date and any other choice filters on the promised
        ' date. The dates are inserted as FechaCadena text inside CAST(... AS DATETIME).
        If RadioButton1.Checked Then ColorFecha = "OTC.FECHARECEPCION" Else ColorFecha = "OTC.FECHAPROMETIDO"
        If Fecha1.FechaCadena <> "" And Fecha2.FechaCadena <> "" Then condicion = condicion & "AND " & ColorFecha & " >= CAST('" & Fecha1.FechaCadena & "' AS DATETIME) " _
                                                                        & "AND " & ColorFecha & " <= CAST('" & Fecha2.FechaCadena & "' AS DATETIME) "
        If Fecha1.FechaCadena <> "" And Fecha2.FechaCadena = "" Then condicion = condicion & "AND " & ColorFecha & " >= CAST('" & Fecha1.FechaCadena & "' AS DATETIME) "
        If Fecha1.FechaCadena = "" And Fecha2.FechaCadena <> "" Then condicion = condicion & "AND " & ColorFecha & " <= CAST('" & Fecha2.FechaCadena & "' AS DATETIME) "

        Dim condEstado As String
        ' Index 1 keeps orders whose CODVENTAS is null or 0, and index 2 keeps those above 0.
        ' Index 0, or any other index, adds no state clause.
        Select Case ComboBox1.SelectedIndex
            Case 1 ' abierto
                condEstado = "ISNULL(OTC.CODVENTAS,0) = 0 "
            Case 2 ' cerrado
                condEstado = "ISNULL(OTC.CODVENTAS, 0) >0 "
            Case Else
                condEstado = ""
        End Select
        If Not condEstado = "" Then condicion = condicion & "AND " & condEstado
    End Sub
End Class
