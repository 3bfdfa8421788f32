' Collects the criteria for a material-order movement report and opens it as a Crystal report in a
' VerInformes window. The criteria are branch and product code ranges, a date range, a currency
' and its rate. Keyboard handlers filter input, move focus on Enter and the arrow keys, and open
' lookups on '*', putting the picked key in Tag, the code in Text and the description in a label.
' Choosing a currency loads its decimal settings and the rate for Fecha2's date, and clearing the
' currency reloads the default one. A cmdMostrar click runs Validaciones, then ArmarCondicion,
' which fills the condiciones field that Mostrar passes with the other values to
' informe.InfMovimientoPedidoMateriales. Window state and gradient colours are read from
' ElriVo.xml on load and written back on closing.
Imports System.ComponentModel
Imports System.Windows.Forms
Imports System.IO
Imports System.Drawing.Color
Imports System.Drawing.Imaging
Imports System.Drawing.Drawing2D
Imports System.Drawing
Imports System.Data.SqlClient
Imports CrystalDecisions.Shared
Imports System.Xml
Imports System.Reflection
''' <summary>
''' Paints its own gradient background and keeps per-form settings in ElriVo.xml beside the
''' assembly, keyed by the form's Name.
''' </summary>
Public Class MovimientoPedidoMateriales
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Colour names cached by ColorChanged and written to ElriVo.xml by _Closing.
    ''' </summary>
    Dim Color1, Color2 As String
    ''' <summary>
    ''' SQL filter fragment rebuilt by ArmarCondicion on each Mostrar click and passed to the report
    ''' query; an empty string means no extra filter.
    ''' </summary>
    Dim condiciones As String = ""
    ''' <summary>
    ''' Decimal count for report amounts, set by DecimalMoneda to 0 or CANDECIMALESIMPORTE whenever
    ''' a currency is loaded.
    ''' </summary>
    Dim canDecimales As Integer
 
    ''' <summary>
    ''' Caches the colour names that _Closing saves. Color.Name is used so ColorDesdeNombre can read
    ''' them back on the next load.
    ''' </summary>
    Private Sub ColorChanged(ByVal sender As Object, ByVal e As EventArgs) Handles TopLeftColor.ColorChanged, BottomRightColor.ColorChanged
        ' Repaints first so the background gradient shows the new colour at once.
        Me.Refresh()
        Color1 = TopLeftColor.Color.Name.ToString
        Color2 = BottomRightColor.Color.Name.ToString
    End Sub

    ''' <summary>
    ''' Fills the whole client area with a diagonal gradient from TopLeftColor at the top-left
    ''' corner to BottomRightColor at the bottom-right. Each paint creates a new brush, so Finally
    ''' disposes it.
    ''' </summary>
    Protected Overrides Sub OnPaintBackground(ByVal e As PaintEventArgs)
        Dim brush As Brush
        Try
            brush = New LinearGradientBrush(Me.ClientRectangle, TopLeftColor.Color, BottomRightColor.Color, LinearGradientMode.ForwardDiagonal)
            e.Graphics.FillRectangle(brush, Me.ClientRectangle)
        Catch
        Finally
            If Not brush Is Nothing Then brush.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' A resize changes ClientRectangle, so the form repaints to stretch the gradient over the new
    ''' size.
    ''' </summary>
    Private Sub _Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        Refresh()
    End Sub
    ''' <summary>
    ''' Reads ElriVo.xml from the assembly's folder. Entries under configuration/Usuario keyed by
    ''' the form name set the window state, where "1" means maximized and any other value normal.
    ''' Keys with the name plus "Color1" or "Color2" set the gradient colours through
    ''' ColorDesdeNombre. Only existing entries are applied.
    ''' </summary>
    Private Sub Configuraciones()
        Dim rutaEnsamblado As [Assembly] = [Assembly].GetExecutingAssembly()
        Dim sFileName As String = rutaEnsamblado.Location
        Dim sdirectoryName As String = sFileName
        sdirectoryName = Path.GetDirectoryName(sFileName)
        Dim Archivo As New FileInfo(sdirectoryName & "\ElriVo.xml")
        Dim documento As New XmlDocument()
        ' There is no Catch here, so a missing ElriVo.xml raises the error out of _Load. So does a
        ' missing configuration or Usuario element, because Item then returns Nothing.
        documento.Load(Archivo.FullName)
        For Each n As XmlNode In documento.Item("configuration").Item("Usuario")
            If n.Name = "add" Then
                If n.Attributes.GetNamedItem("key").Value = Me.Name.ToString Then
                    If n.Attributes.GetNamedItem("value").Value = "1" Then Me.WindowState = FormWindowState.Maximized Else Me.WindowState = FormWindowState.Normal
                End If

                If n.Attributes.GetNamedItem("key").Value = Me.Name.ToString & "Color1" Then TopLeftColor.Color = ColorDesdeNombre(n.Attributes.GetNamedItem("value").Value.ToString)
                If n.Attributes.GetNamedItem("key").Value = Me.Name.ToString & "Color2" Then BottomRightColor.Color = ColorDesdeNombre(n.Attributes.GetNamedItem("value").Value.ToString)
            End If
        Next
    End Sub
    ''' <summary>
    ''' Writes the current settings back into the same ElriVo.xml on closing. The window-state entry
    ''' becomes "1" when maximized and "0" otherwise, and the Color1 and Color2 entries take the
    ''' names cached by ColorChanged. Only entries that already exist are updated and none are
    ''' added, yet the file is saved even when no key matched.
    ''' </summary>
    Private Sub _Closing(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing

        Dim rutaEnsamblado As [Assembly] = [Assembly].GetExecutingAssembly()

        Dim sFileName As String = rutaEnsamblado.Location
        Dim sdirectoryName As String = sFileName
        sdirectoryName = Path.GetDirectoryName(sFileName)
        Dim Archivo As New FileInfo(sdirectoryName & "\ElriVo.xml")
        Dim documento As New XmlDocument()
        documento.Load(Archivo.FullName)

        For Each n As XmlNode In documento.Item("configuration").Item("Usuario")
            If n.Name = "add" Then
                If n.Attributes.GetNamedItem("key").Value = Me.Name.ToString Then
                    If Me.WindowState = FormWindowState.Maximized Then n.Attributes.GetNamedItem("value").Value = "1" Else n.Attributes.GetNamedItem("value").Value = "0"
                End If
                If n.Attributes.GetNamedItem("key").Value = Me.Name.ToString & "Color1" Then n.Attributes.GetNamedItem("value").Value = Color1
                If n.Attributes.GetNamedItem("key").Value = Me.Name.ToString & "Color2" Then n.Attributes.GetNamedItem("value").Value = Color2
            End If
        Next

        documento.Save(Archivo.FullName)
    End Sub
    ''' <summary>
    ''' Closes the form on Escape (ASCII 27); Texto attaches it to the form's own KeyPress event.
    ''' </summary>
    Private Sub Salir(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If KeyAscii = 27 Then Close()
    End Sub
    ''' <summary>
    ''' Returns every criterion to its starting state. The ranges and their description labels are
    ''' emptied, both dates are set to today, title on every page is checked, and the default
    ''' currency and its rate are reloaded.
    ''' </summary>
    Sub Limpiar()

        TextBox1.Text = ""
        TextBox2.Text = ""
        TextBox7.Text = ""
        TextBox8.Text = ""
        Fecha1.Text = ""
        Fecha2.Text = ""
        Label18.Text = ""
        Label21.Text = ""
        Label30.Text = ""
        Label33.Text = ""
        Fecha1.ResetText()
        Fecha2.ResetText()
        FlatCheckBox1.Checked = True
        ' Both dates end as today's date, so a cleared form still filters the report to the
        ' current day.
        Fecha1.Text = Now.ToShortDateString
        Fecha2.Text = Now.ToShortDateString
        ' Clears the shared lookup key that the '*' handlers test after Buscar_Tabla.
        Campo_clave_tablas = 0
        ' Runs after the dates are set because MonedaCotizacion reads Fecha2 to pick the rate
        ' date.
        MonedaPredeterminada()
        TextBox1.Focus()


    End Sub
    ''' <summary>
    ''' Sets captions and tooltips in code and wires the Escape handler; _Load calls it once, so the
    ''' AddHandler is not repeated.
    ''' </summary>
    Sub Texto()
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
    ''' Order matters here. Limpiar fills the dates before the currency rate is loaded, and
    ''' Configuraciones runs last so the saved window state and colours override the designer
    ''' defaults.
    ''' </summary>
    Private Sub _Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        AsignarEventos(Me)
        Call Limpiar()
        Call Texto()
        Call Configuraciones()

    End Sub

    ''' <summary>
    ''' Keys not found in StringCadena become 0 and are swallowed, and Enter moves to TextBox2. '*'
    ''' (42) opens the branch lookup; a non-zero key puts the key in Tag, the branch number in Text
    ''' and the description in Label18. The lookup can run only when '*' is in StringCadena, because
    ''' a filtered key is already 0 at that test.
    ''' </summary>
    Private Sub TextBox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox1.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If InStr(StringCadena, CStr(Chr(KeyAscii))) = 0 Then
            KeyAscii = 0
        Else
            Select Case KeyAscii
                Case 13
                    TextBox2.Focus()
            End Select
        End If

        If KeyAscii = 42 Then
            Call Buscar_Tabla("SUCURSAL", "DESSUCURSAL", "CODSUCURSAL", "NUMSUCURSAL", "Buscar Sucursal", "", "", "", "", "", "", "", "", "", "", "", "")
            If Campo_clave_tablas <> 0 Then
                TextBox1.Tag = Campo_clave_tablas
                TextBox1.Text = Campo_numero_tablas
                Label18.Text = Campo_descripcion_tablas
            End If
            KeyAscii = 0
        End If
        If KeyAscii = 0 Then e.Handled = True
    End Sub
    ''' <summary>
    ''' Same pattern as TextBox1_KeyPress for the upper branch bound: Enter moves to TextBox7 and
    ''' the lookup fills Label30.
    ''' </summary>
    Private Sub TextBox2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox2.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If InStr(StringCadena, CStr(Chr(KeyAscii))) = 0 Then
            KeyAscii = 0
        Else
            Select Case KeyAscii
                Case 13
                    TextBox7.Focus()
            End Select
        End If

        If KeyAscii = 42 Then
            Call Buscar_Tabla("SUCURSAL", "DESSUCURSAL", "CODSUCURSAL", "NUMSUCURSAL", "Buscar Sucursal", "", "", "", "", "", "", "", "", "", "", "", "")
            If Campo_clave_tablas <> 0 Then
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
    ''' Product lower bound, same pattern: Enter moves to TextBox8. '*' searches PRODUCTOS by bar
    ''' code, shows the original code and the entry date (CONVERT style 103) as extra columns, and
    ''' fills Label21.
    ''' </summary>
    Private Sub TextBox7_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox7.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If InStr(StringCadena, CStr(Chr(KeyAscii))) = 0 Then
            KeyAscii = 0
        Else
            Select Case KeyAscii
                Case 13
                    TextBox8.Focus()
            End Select
        End If

        If KeyAscii = 42 Then
            Call Buscar_Tabla("PRODUCTOS", "DESPRODUCTO", "CODPRODUCTO", "CODIGOBARRA", "Buscar Productos", "", "", "", "CODIGOORIGINAL", "Código Original", _
            "CONVERT(VARCHAR, FECHAINGRESO, 103)", "Ingreso", "", "", "", "", "")
            If Campo_clave_tablas <> 0 Then
                TextBox7.Tag = Campo_clave_tablas
                TextBox7.Text = Campo_numero_tablas
                Label21.Text = Campo_descripcion_tablas
            End If
            KeyAscii = 0
        End If
        If KeyAscii = 0 Then e.Handled = True
    End Sub
    ''' <summary>
    ''' Product upper bound: Enter moves to Fecha1 and the lookup fills Label33.
    ''' </summary>
    Private Sub TextBox8_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox8.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If InStr(StringCadena, CStr(Chr(KeyAscii))) = 0 Then
            KeyAscii = 0
        Else
            Select Case KeyAscii
                Case 13
                    Fecha1.Focus()
            End Select
        End If

        If KeyAscii = 42 Then
            Call Buscar_Tabla("PRODUCTOS", "DESPRODUCTO", "CODPRODUCTO", "CODIGOBARRA", "Buscar Productos", "", "", "", "CODIGOORIGINAL", "Código Original", _
            "CONVERT(VARCHAR, FECHAINGRESO, 103)", "Ingreso", "", "", "", "", "")
            If Campo_clave_tablas <> 0 Then
                TextBox8.Tag = Campo_clave_tablas
                TextBox8.Text = Campo_numero_tablas
                Label33.Text = Campo_descripcion_tablas
            End If
            KeyAscii = 0
        End If
        If KeyAscii = 0 Then e.Handled = True
    End Sub
   
    ''' <summary>
    ''' Enter moves to Fecha2 and '*' shows the date control's own Mensaje text. Neither key is
    ''' marked handled, so both still reach the control.
    ''' </summary>
    Private Sub Fecha1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Fecha1.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If KeyAscii = 13 Then
            Fecha2.Focus()
        End If

        If KeyAscii = 42 Then Mensaje(Fecha1.Mensaje)
    End Sub

    ''' <summary>
    ''' Enter moves on to TextBox19, the currency field.
    ''' </summary>
    Private Sub Fecha2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Fecha2.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If KeyAscii = 13 Then
            TextBox19.Focus()
        End If

        If KeyAscii = 42 Then Mensaje(Fecha2.Mensaje)
    End Sub

    ''' <summary>
    ''' Currency code, filtered like the range fields, with Enter moving to the rate. '*' searches
    ''' MONEDA, puts the currency key in Tag and the description in Label12; Mostrar and
    ''' MonedaCotizacion read that key through CLng(TextBox19.Tag).
    ''' </summary>
    Private Sub TextBox19_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox19.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If InStr(StringCadena, CStr(Chr(KeyAscii))) = 0 Then
            KeyAscii = 0
        Else
            Select Case KeyAscii
                Case 13
                    TxtMoneda1.Focus()
            End Select
        End If

        If KeyAscii = 42 Then
            Call Buscar_Tabla("MONEDA", "DESMONEDA", "CODMONEDA", "NUMMONEDA", "Buscar Moneda", "", "", "", "", "", "", "", "", "", "", "", "")
            If Campo_clave_tablas <> 0 Then
                TextBox19.Tag = Campo_clave_tablas
                TextBox19.Text = Campo_numero_tablas
                Label12.Text = Campo_descripcion_tablas
            End If
            KeyAscii = 0
        End If
        If KeyAscii = 0 Then e.Handled = True
    End Sub

    ''' <summary>
    ''' Rate field: it only filters keys and sends Enter to cmdMostrar, which ends the Enter chain;
    ''' it has no lookup.
    ''' </summary>
    Private Sub TxtMoneda1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda1.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If InStr(StringCadena, CStr(Chr(KeyAscii))) = 0 Then
            KeyAscii = 0
        Else
            Select Case KeyAscii
                Case 13
                    cmdMostrar.Focus()
            End Select
        End If

        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' Up and Down walk a ring of the eight criteria fields: TextBox1, TextBox2, TextBox7,
    ''' TextBox8, Fecha1, Fecha2, TextBox19, TxtMoneda1 and back to TextBox1. Up from TextBox1 wraps
    ''' to TxtMoneda1, and Handled stops the arrow from reaching the control.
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
    ''' <summary>
    ''' Down from the last field wraps to TextBox1, closing the ring.
    ''' </summary>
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
    Private Sub cmdLimpiar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdLimpiar.Click
        Call Limpiar()
    End Sub
    ''' <summary>
    ''' Validaciones must pass before ArmarCondicion runs, and ArmarCondicion must run before
    ''' Mostrar, since Mostrar reads the condiciones field it fills.
    ''' </summary>
    Private Sub cmdMostrar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdMostrar.Click
        If Validaciones() = True Then
            Call ArmarCondicion()
            Call Mostrar()

        End If
    End Sub
    ''' <summary>
    ''' The title checkbox goes to the report as a byte flag, 1 when checked and 0 when not. Codes
    ''' and labels are passed as display text, while the row filter itself arrives in condiciones.
    ''' The report opens maximized in a new VerInformes window with the group tree hidden, so each
    ''' click opens another window.
    ''' </summary>
    Public Sub Mostrar()
        Dim flatcheck As Byte
        If FlatCheckBox1.Checked = True Then flatcheck = 1 Else flatcheck = 0
        Ver = New VerInformes
        reporte = New Reportes.infMovimientoPedidoMateriales
        reporte.SetDataSource(informe.InfMovimientoPedidoMateriales(CLng(TextBox19.Tag), Label12.Text, TxtMoneda1.Text, canDecimales, TextBox1.Text, Label18.Text, TextBox2.Text, Label30.Text, TextBox7.Text, Label21.Text, TextBox8.Text, Label33.Text, Fecha1.FechaCadena, Fecha2.FechaCadena, condiciones, flatcheck))
        Ver.MyCrystalReportViewer1.DisplayGroupTree = False
        Ver.MyCrystalReportViewer1.ReportSource = reporte
        Ver.WindowState = FormWindowState.Maximized
        Ver.Show()
    End Sub
    ''' <summary>
    ''' Builds the filter as a chain of clauses, each starting with AND and ending with a space so
    ''' they join directly. For each range, two bounds give &gt;= and &lt;=, one bound gives only
    ''' that side, and none adds nothing; single quotes in codes are doubled. Example: TextBox1 "01"
    ''' with TextBox2 and both product fields empty adds only "AND S.NUMSUCURSAL &gt;= '01' " before
    ''' the date clauses.
    ''' </summary>
    Private Sub ArmarCondicion()
        condiciones = ""
        If TextBox1.Text.Trim.Length <> 0 And TextBox2.Text.Trim.Length <> 0 Then
            condiciones = condiciones & "AND S.NUMSUCURSAL >= '" & TextBox1.Text.Trim.Replace("'", "''") & "' AND S.NUMSUCURSAL <= '" & TextBox2.Text.Trim.Replace("'", "''") & "' "
        End If

        If TextBox1.Text.Trim.Length <> 0 And TextBox2.Text.Trim.Length = 0 Then
            condiciones = condiciones & "AND S.NUMSUCURSAL >= '" & TextBox1.Text.Trim.Replace("'", "''") & "' "
        End If
        If TextBox1.Text.Trim.Length = 0 And TextBox2.Text.Trim.Length <> 0 Then
            condiciones = condiciones & "AND S.NUMSUCURSAL <= '" & TextBox2.Text.Trim.Replace("'", "''") & "' "
        End If
        If TextBox7.Text.Trim.Length <> 0 And TextBox8.Text.Trim.Length <> 0 Then
            condiciones = condiciones & "AND P.CODIGOBARRA >= '" & TextBox7.Text.Trim.Replace("'", "''") & "' AND P.CODIGOBARRA <= '" & TextBox8.Text.Trim.Replace("'", "''") & "' "
        End If

        If TextBox7.Text.Trim.Length <> 0 And TextBox8.Text.Trim.Length = 0 Then
            condiciones = condiciones & "AND P.CODIGOBARRA >= '" & TextBox7.Text.Trim.Replace("'", "''") & "' "
        End If
        If TextBox7.Text.Trim.Length = 0 And TextBox8.Text.Trim.Length <> 0 Then
            condiciones = condiciones & "AND P.CODIGOBARRA <= '" & TextBox8.Text.Trim.Replace("'", "''") & "' "
        End If
        ' Whether a date is present is tested on Text, but the value comes from FechaCadena, which
        ' is inserted as is and cast to DATETIME on the server.
        If Fecha1.Text.Trim.Length <> 0 And Fecha2.Text.Trim.Length <> 0 Then
            condiciones = condiciones & "AND PM.FECHAMOV >= CAST('" & Fecha1.FechaCadena & "' AS DATETIME) AND PM.FECHAMOV <= CAST('" & Fecha2.FechaCadena & "' AS DATETIME) "
        End If

        If Fecha1.Text.Trim.Length <> 0 And Fecha2.Text.Trim.Length = 0 Then
            condiciones = condiciones & "AND PM.FECHAMOV >= CAST('" & Fecha1.FechaCadena & "' AS DATETIME) "
        End If
        If Fecha1.Text.Trim.Length = 0 And Fecha2.Text.Trim.Length <> 0 Then
            condiciones = condiciones & "AND PM.FECHAMOV <= CAST('" & Fecha2.FechaCadena & "' AS DATETIME) "
        End If
    End Sub

    ''' <summary>
    ''' Checks run in order and stop at the first failure, which shows a message, focuses the field
    ''' to correct and returns False. Range bounds are compared as strings, and only when both are
    ''' filled. A currency and a rate are required. Equal dates pass; only an end date before the
    ''' start date is rejected.
    ''' </summary>
    Function Validaciones() As Boolean
        If TextBox1.Text.Trim.Length <> 0 And TextBox2.Text.Trim.Length <> 0 Then
            If TextBox1.Text > TextBox2.Text Then
                Mensaje("El Hasta no puede ser menor al desde. Favor Verifique....")
                TextBox2.Focus()
                Return False
            End If
        End If
        If TextBox7.Text.Trim.Length <> 0 And TextBox8.Text.Trim.Length <> 0 Then
            If TextBox7.Text > TextBox8.Text Then
                Mensaje("El Hasta no puede ser menor al desde. Favor Verifique....")
                TextBox8.Focus()
                Return False
            End If
        End If

        ' Only the text is checked here, while Mostrar later converts TextBox19.Tag with CLng.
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
    ''' On leaving each range field, descripcion_rango looks up the typed code and fills the
    ''' matching label; Mensaje shows what it returns.
    ''' </summary>
    Private Sub TextBox1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.Validated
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
    ''' <summary>
    ''' Shows the date control's own message after validation.
    ''' </summary>
    Private Sub Fecha1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Fecha1.Validated
        Mensaje(Fecha1.Mensaje)
    End Sub
    Private Sub Fecha2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Fecha2.Validated
        Mensaje(Fecha2.Mensaje)
    End Sub

    ''' <summary>
    ''' Checks the typed currency code and sets Label12. An empty field falls back to the default
    ''' currency. Otherwise DecimalMoneda sets TxtMoneda1's decimals before MonedaCotizacion writes
    ''' the rate into it.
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
    ''' Takes the first row of funcion.Predeterminado for MONEDA, with PRIORIDAD passed as its last
    ''' argument, as the currency. Any error, including an empty result at Rows(0), is caught
    ''' silently, and fields assigned before the error keep their values. Finally then asks for a
    ''' currency if TextBox19 is still empty.
    ''' </summary>
    Private Sub MonedaPredeterminada()
        Try
            Dim tabla As New DataTable

            tabla = funcion.Predeterminado("CODMONEDA", "NUMMONEDA", "DESMONEDA", "MONEDA", EmpCodigo, "PRIORIDAD").Tables("Table")
            TextBox19.Tag = tabla.Rows(0).Item("CODMONEDA")
            TextBox19.Text = tabla.Rows(0).Item("NUMMONEDA")
            Label12.Text = tabla.Rows(0).Item("DESMONEDA")
            DecimalMoneda()
            MonedaCotizacion()
        Catch
        Finally
            If TextBox19.Text = "" Then
                Mensaje("No existe una moneda predeterminada, por favor ingrese una")
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Loads the selling rate for Fecha2's date into TxtMoneda1. An error empties the rate, and the
    ''' message asks for a rate when none was loaded.
    ''' </summary>
    Private Sub MonedaCotizacion()
        Try
            Dim tabla As New DataTable
            ' The rate date is Fecha2 at the time of the call. Fecha2_Validated does not call
            ' this, so changing the end date later leaves the loaded rate unchanged.
            tabla = funcion.Moneda_Cotizacion(EmpCodigo, CLng(TextBox19.Tag), Fecha2.FechaCadena).Tables("Table")
            TxtMoneda1.TextoSQL(CStr(tabla.Rows(0).Item("COTIZACION1VENTA")))
        Catch ex As Exception
            TxtMoneda1.Text = ""
        Finally
            If TxtMoneda1.Text = "" OrElse TxtMoneda1.Text = 0 Then
                Mensaje("No existe una cotización cargada para la fecha " & Fecha2.FechaCadena & " , por favor ingrese una")
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Sets two separate decimal counts, each either 0 or CANDECIMALESIMPORTE. TxtMoneda1's input
    ''' decimals follow the company-wide setting. canDecimales, which goes to the report, follows
    ''' the DECIMALES column of the currency in TextBox19.Tag.
    ''' </summary>
    Private Sub DecimalMoneda()
        'vemos si usamos decimales
        If funcion.DecimalPrincipal(EmpCodigo) = False Then
            TxtMoneda1.TxtMonedaDecimales = 0
        Else
            TxtMoneda1.TxtMonedaDecimales = CANDECIMALESIMPORTE
        End If
        'vemos la cantidad de decimales de la moneda
        If funcion.Descripcion_Tabla("DECIMALES", "MONEDA", "CODMONEDA", TextBox19.Tag, EmpCodigo) = "0" Then
            canDecimales = 0
        Else
            canDecimales = CInt(CANDECIMALESIMPORTE)
        End If
    End Sub
End Class
