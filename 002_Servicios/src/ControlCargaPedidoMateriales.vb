' Collects range filters (branch, voucher type, order number, currency and date) plus a report
' currency and its exchange rate, then builds an SQL condition and opens the matching report in a
' viewer. On load it wires events, clears the fields, sets the captions and restores the window
' state and gradient colours from ElriVo.xml. On close it writes them back to that file. While the
' user types, KeyPress handlers filter characters, move forward on Enter and open a lookup on '*',
' and Validated handlers fill the description labels. The Mostrar button runs Validaciones, then
' ArmarCondicion, then f. These steps share the condiciones and canDecimales fields and the global
' Campo_* values that each lookup leaves behind.
Imports system.Drawing
Imports System.ComponentModel
Imports System.Drawing.Font
Imports System.IO
Imports System.Data
Imports System.Xml

Public Class ControlCargaPedidoMateriales
    ''' <summary>
    ''' Rebuilt from empty on every Mostrar by ArmarCondicion and read by f. Each clause starts with
    ''' AND, so the text is never a complete condition on its own.
    ''' </summary>
    Dim condiciones As String = ""
    ''' <summary>
    ''' Set only by DecimalMoneda, to either 0 or CANDECIMALESIMPORTE, and passed to the report data
    ''' in f.
    ''' </summary>
    Dim canDecimales As Integer
    ''' <summary>
    ''' Filled only by ColorChanged. _Closing writes these fields, not the live colour controls,
    ''' into the settings file.
    ''' </summary>
    Dim Color1 As String
    Dim Color2 As String
    ''' <summary>
    ''' Stores the colour names that _Closing writes to the settings file. Configuraciones reads
    ''' them back with ColorDesdeNombre, so both places must keep using names.
    ''' </summary>
    Private Sub ColorChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TopLeftColor.ColorChanged, BottomRightColor.ColorChanged
        ' Forces a repaint so OnPaintBackground redraws the gradient with the new colours.
        Me.Refresh()
        Color1 = TopLeftColor.Color.Name.ToString
        Color2 = BottomRightColor.Color.Name.ToString
    End Sub


    ''' <summary>
    ''' Replaces the plain background with a diagonal gradient from TopLeftColor to BottomRightColor
    ''' over the whole client area. The brush is disposed in Finally on every path.
    ''' </summary>
    Protected Overrides Sub OnPaintBackground(ByVal e As PaintEventArgs)
        Dim lbg As Drawing.Brush
        Try
            ' ForwardDiagonal runs the blend from the upper-left corner to the lower-right. A
            ' zero-width or zero-height rectangle, as when the form is minimised, makes the
            ' LinearGradientBrush constructor throw, and the empty Catch absorbs that.
            lbg = New Drawing2D.LinearGradientBrush(Me.ClientRectangle, TopLeftColor.Color, BottomRightColor.Color, Drawing2D.LinearGradientMode.ForwardDiagonal)
            e.Graphics.FillRectangle(lbg, Me.ClientRectangle)
        Catch
        Finally
            If Not lbg Is Nothing Then
                lbg.Dispose()
            End If
        End Try
    End Sub
    ''' <summary>
    ''' A gradient depends on the rectangle it fills, so the whole form is repainted on resize and
    ''' the gradient is stretched again to the new size.
    ''' </summary>
    Private Sub _Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        Me.Refresh()
    End Sub
    ''' <summary>
    ''' Reads ElriVo.xml from the folder of the executing assembly. The key equal to the form name
    ''' holds the window state: "1" means maximised, and any other value means normal. The keys form
    ''' name &amp; "Color1" and &amp; "Color2" hold the two colour names. There is no Try, so a
    ''' missing file or section raises an error out of _Load.
    ''' </summary>
    Private Sub Configuraciones()
        ' The settings file is looked up beside the executing assembly, not in the working
        ' directory.
        Dim oAssembly As System.Reflection.Assembly = System.Reflection.Assembly.GetExecutingAssembly()
        Dim lPath As String = oAssembly.Location
        Dim lRootDir As String = lPath
        lRootDir = Path.GetDirectoryName(lPath)
        Dim fileInf As System.IO.FileInfo = New FileInfo(lRootDir & "\ElriVo.xml")
        Dim oXmlDoc As System.Xml.XmlDocument = New XmlDocument
        oXmlDoc.Load(fileInf.FullName)
        Dim oNode As Xml.XmlNode

        ' Walks every child of configuration/Usuario. Only "add" elements are examined, so
        ' comments or other element names inside the section are skipped.
        For Each oNode In oXmlDoc("configuration")("Usuario")
            If oNode.Name = "add" Then
                ' Keys are matched by exact string equality with Me.Name. For a form named X, the
                ' three keys read are "X", "XColor1" and "XColor2". Entries for other forms are
                ' ignored.
                If oNode.Attributes.GetNamedItem("key").Value = Me.Name.ToString Then
                    If oNode.Attributes.GetNamedItem("value").Value = "1" Then
                        Me.WindowState = FormWindowState.Maximized
                    Else
                        Me.WindowState = FormWindowState.Normal
                    End If
                End If
                If oNode.Attributes.GetNamedItem("key").Value = Me.Name.ToString & "Color1" Then
                    TopLeftColor.Color = ColorDesdeNombre(oNode.Attributes.GetNamedItem("value").Value.ToString)
                End If
                If oNode.Attributes.GetNamedItem("key").Value = Me.Name.ToString & "Color2" Then
                    BottomRightColor.Color = ColorDesdeNombre(oNode.Attributes.GetNamedItem("value").Value.ToString)
                End If

            End If
        Next
    End Sub


    ''' <summary>
    ''' Mirrors Configuraciones. It loads the same file, overwrites the value of each matching "add"
    ''' entry and saves. Only keys already in the file are updated and no new entries are created,
    ''' so a form with no entries persists nothing.
    ''' </summary>
    Private Sub _Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Dim oAssembly As System.Reflection.Assembly = System.Reflection.Assembly.GetExecutingAssembly()
        Dim lPath As String = oAssembly.Location
        Dim lRootDir As String = lPath
        lRootDir = Path.GetDirectoryName(lPath)
        Dim fileInf As System.IO.FileInfo = New FileInfo(lRootDir & "\ElriVo.xml")
        Dim oXmlDoc As System.Xml.XmlDocument = New XmlDocument
        oXmlDoc.Load(fileInf.FullName)
        Dim oNode As Xml.XmlNode

        For Each oNode In oXmlDoc("configuration")("Usuario")
            If oNode.Name = "add" Then
                If oNode.Attributes.GetNamedItem("key").Value = Me.Name.ToString Then
                    ' Minimised and normal are both stored as "0", so a form closed while
                    ' minimised reopens in the normal state.
                    If Me.WindowState = FormWindowState.Maximized Then
                        oNode.Attributes.GetNamedItem("value").Value = "1"
                    Else
                        oNode.Attributes.GetNamedItem("value").Value = "0"
                    End If
                End If
                If oNode.Attributes.GetNamedItem("key").Value = Me.Name.ToString & "Color1" Then
                    oNode.Attributes.GetNamedItem("value").Value = Color1
                End If
                If oNode.Attributes.GetNamedItem("key").Value = Me.Name.ToString & "Color2" Then
                    oNode.Attributes.GetNamedItem("value").Value = Color2
                End If
            End If
        Next
        ' Rewrites the whole file. An error while loading or saving escapes the Closing handler,
        ' because there is no Try here.
        oXmlDoc.Save(fileInf.FullName)
    End Sub

    ''' <summary>
    ''' Attached to the form's own KeyPress in texto. Asc of the Escape character is 27, the same
    ''' value as Keys.Escape, so the comparison matches Escape.
    ''' </summary>
    Private Sub Salir(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim tecla As Short
        tecla = Asc(e.KeyChar)
        If tecla = Windows.Forms.Keys.Escape Then
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Resets the screen to its starting state and is called from _Load and cmdLimpiar. The report
    ''' currency (TextBox19, Label12) and the rate (TxtMoneda1) are not blanked here. They are
    ''' refilled by MonedaPredeterminada instead.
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
        ' Both dates are reset and then set to today's short date, so a cleared screen filters by
        ' today unless the user changes the dates.
        Fecha1.ResetText()
        Fecha2.ResetText()
        ' Checked means the report title repeats on every page. f turns this into the flag 1.
        FlatCheckBox1.Checked = True
        Fecha1.Text = Now.ToShortDateString
        Fecha2.Text = Now.ToShortDateString
        ' Clears the lookup result left by the last '*' search, so a stale key cannot be read
        ' after a reset.
        Campo_clave_tablas = 0
        MonedaPredeterminada()
        TextBox1.Focus()
    End Sub
    ''' <summary>
    ''' Sets the Spanish captions and tooltips. It is called once from _Load, and each call adds
    ''' another Salir handler to KeyPress.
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
        ' Hooks Escape-to-close on the form's KeyPress event. It is done here rather than with
        ' Handles.
        AddHandler KeyPress, AddressOf Salir
    End Sub


    ''' <summary>
    ''' Order matters. AsignarEventos runs first. Limpiar then loads the default currency and rate
    ''' and may show messages before the captions are set. Configuraciones comes last and may throw
    ''' if ElriVo.xml is missing, after the fields are already filled.
    ''' </summary>
    Private Sub _Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Call AsignarEventos(Me)
        Limpiar()
        texto()
        Configuraciones()
        cmdMostrar.Focus()
    End Sub

    Private Sub cmdLimpiar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdLimpiar.Click
        Limpiar()
    End Sub

    ''' <summary>
    ''' The report is built only when Validaciones returns True. ArmarCondicion must run before f,
    ''' because f passes condiciones to the report data.
    ''' </summary>
    Private Sub cmdMostrar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdMostrar.Click
        If Validaciones() Then
            ArmarCondicion()
            Me.f()
        End If
    End Sub

    ''' <summary>
    ''' Pattern shared by the range boxes. A character not found in StringCadena sets tecla to 0 and
    ''' is swallowed. Enter moves to the next field. '*' (42) opens a lookup and is then swallowed.
    ''' '*' reaches the lookup only if StringCadena contains it, since the filter runs first.
    ''' </summary>
    Private Sub TextBox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox1.KeyPress
        Dim tecla As Short
        tecla = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(tecla)) = 0 Then
            tecla = 0
        Else
            If tecla = 13 Then
                Me.TextBox2.Focus()
            End If
        End If
        If tecla = 42 Then
            ' The arguments are the table, description column, key column, number column and
            ' dialog title. A nonzero Campo_clave_tablas afterwards is taken as a pick: the key
            ' goes to Tag, the number to Text and the description to the label.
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
    ''' <summary>
    ''' Hasta branch. It is the same as TextBox1 but fills Label30, and Enter moves on to the
    ''' voucher-type range.
    ''' </summary>
    Private Sub TextBox2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox2.KeyPress
        Dim tecla As Short
        tecla = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(tecla)) = 0 Then
            tecla = 0
        Else
            If tecla = 13 Then
                Me.TextBox5.Focus()
            End If
        End If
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

    ''' <summary>
    ''' Desde voucher type. Lookups run on TIPOCOMPROBANTE and fill Label20.
    ''' </summary>
    Private Sub TextBox5_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox5.KeyPress
        Dim tecla As Short
        tecla = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(tecla)) = 0 Then
            tecla = 0
        Else
            If tecla = 13 Then
                Me.TextBox6.Focus()
            End If
        End If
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

    ''' <summary>
    ''' Hasta voucher type. It fills Label32, and Enter moves on to the order-number range.
    ''' </summary>
    Private Sub TextBox6_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox6.KeyPress
        Dim tecla As Short
        tecla = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(tecla)) = 0 Then
            tecla = 0
        Else
            If tecla = 13 Then
                Me.TextBox7.Focus()
            End If
        End If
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

    ''' <summary>
    ''' Desde order number. The lookup joins the order header with voucher type, branch, work order
    ''' and technician, so the dialog can show branch, order and technician columns.
    ''' </summary>
    Private Sub TextBox7_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox7.KeyPress
        Dim tecla As Short
        tecla = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(tecla)) = 0 Then
            tecla = 0
        Else
            If tecla = 13 Then
                Me.TextBox8.Focus()
            End If
        End If
        If tecla = 42 Then
            ' The company filter is passed as the prefix "OT.CODEMPRESA = ". The number slot holds
            ' the movement date in style 103 (dd/mm/yyyy), and the displayed text joins the order
            ' number and the voucher number.
            Call Buscar_Tabla("OTPEDIDOCABECERA OT " & _
                              "INNER JOIN TIPOCOMPROBANTE TC ON OT.CODCOMPROBANTE = TC.CODCOMPROBANTE " & _
                              "INNER JOIN SUCURSAL S ON OT.CODSUCURSAL = S.CODSUCURSAL " & _
                              "INNER JOIN OTCABECERA OTC ON OT.CODOT = OTC.CODOT " & _
                              "INNER JOIN OTTECNICO T ON OT.CODTECNICO = T.CODTECNICO", _
                              "CAST(OT.NUMOTPEDIDO AS VARCHAR)+' / '+TC.NUMTIPOCOMPRO", "CODOTPEDIDO", "CONVERT(VARCHAR(10), OT.FECHAMOV, 103)", _
                              "Buscar Pedido", "OT.CODEMPRESA = ", "", "", "NUMSUCURSAL", "Sucursal", "OTC.NUMOT", "Orden Nº", "T.DESTECNICO", "Técnico", "", "", "")
            If Campo_clave_tablas <> 0 Then
                TextBox7.Tag = Campo_clave_tablas
                ' After a pick, the box text is read back as NUMOTPEDIDO through the chosen key,
                ' because the lookup's number slot held the date expression, not the order number.
                TextBox7.Text = funcion.Descripcion_Tabla("NUMOTPEDIDO", "OTPEDIDOCABECERA", "CODOTPEDIDO", Campo_clave_tablas, EmpCodigo)
                ' TextBox7_Validated later fills this same label from FECHAMOV in style 103.
                Label16.Text = Campo_numero_tablas
            End If
            tecla = 0
        End If
        If tecla = 0 Then e.Handled = True
    End Sub

    ''' <summary>
    ''' Hasta order number. It runs the same joined lookup as TextBox7 and fills Label15.
    ''' </summary>
    Private Sub TextBox8_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox8.KeyPress
        Dim tecla As Short
        tecla = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(tecla)) = 0 Then
            tecla = 0
        Else
            If tecla = 13 Then
                Me.TextBox9.Focus()
            End If
        End If
        If tecla = 42 Then
            Call Buscar_Tabla("OTPEDIDOCABECERA OT " & _
                             "INNER JOIN TIPOCOMPROBANTE TC ON OT.CODCOMPROBANTE = TC.CODCOMPROBANTE " & _
                             "INNER JOIN SUCURSAL S ON OT.CODSUCURSAL = S.CODSUCURSAL " & _
                             "INNER JOIN OTCABECERA OTC ON OT.CODOT = OTC.CODOT " & _
                             "INNER JOIN OTTECNICO T ON OT.CODTECNICO = T.CODTECNICO", _
                             "CAST(OT.NUMOTPEDIDO AS VARCHAR)+' / '+TC.NUMTIPOCOMPRO", "CODOTPEDIDO", "CONVERT(VARCHAR(10), OT.FECHAMOV, 103)", _
                             "Buscar Pedido", "OT.CODEMPRESA = ", "", "", "NUMSUCURSAL", "Sucursal", "OTC.NUMOT", "Orden Nº", "T.DESTECNICO", "Técnico", "", "", "")
            If Campo_clave_tablas <> 0 Then
                TextBox8.Tag = Campo_clave_tablas
                TextBox8.Text = funcion.Descripcion_Tabla("NUMOTPEDIDO", "OTPEDIDOCABECERA", "CODOTPEDIDO", Campo_clave_tablas, EmpCodigo)
                Label15.Text = Campo_numero_tablas
            End If
            tecla = 0
        End If
        If tecla = 0 Then e.Handled = True
    End Sub

    ''' <summary>
    ''' Desde currency for the filter range. This is separate from the report currency in TextBox19.
    ''' </summary>
    Private Sub TextBox9_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox9.KeyPress
        Dim tecla As Short
        tecla = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(tecla)) = 0 Then
            tecla = 0
        Else
            If tecla = 13 Then
                TextBox10.Focus()
            End If
        End If
        If tecla = 42 Then
            Call Buscar_Tabla("MONEDA", "DESMONEDA", "CODMONEDA", "NUMMONEDA", "Buscar Moneda", "", "", "", "", "", "", "", "", "", "", "", "")
            If Campo_clave_tablas <> 0 Then
                TextBox9.Tag = Campo_clave_tablas
                TextBox9.Text = Campo_numero_tablas
                Label22.Text = Campo_descripcion_tablas
            End If
            tecla = 0
        End If
        If tecla = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Hasta currency. Enter leaves the range boxes and moves to the first date.
    ''' </summary>
    Private Sub TextBox10_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox10.KeyPress
        Dim tecla As Short
        tecla = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(tecla)) = 0 Then
            tecla = 0
        Else
            If tecla = 13 Then
                Fecha1.Focus()
            End If
        End If
        If tecla = 42 Then
            Call Buscar_Tabla("MONEDA", "DESMONEDA", "CODMONEDA", "NUMMONEDA", "Buscar Moneda", "", "", "", "", "", "", "", "", "", "", "", "")
            If Campo_clave_tablas <> 0 Then
                TextBox10.Tag = Campo_clave_tablas
                TextBox10.Text = Campo_numero_tablas
                Label34.Text = Campo_descripcion_tablas
            End If
            tecla = 0
        End If
        If tecla = 0 Then
            e.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' The date boxes do no character filtering, and nothing is marked handled. Enter moves on, and
    ''' '*' shows the control's own Mensaje text.
    ''' </summary>
    Private Sub fecha1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Fecha1.KeyPress
        Dim tecla As Short
        tecla = Asc(e.KeyChar)
        If tecla = 13 Then
            Fecha2.Focus()
        End If
        If tecla = 42 Then
            Mensaje(Fecha1.Mensaje)
        End If
    End Sub
    Private Sub fecha2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Fecha2.KeyPress
        Dim tecla As Short
        tecla = Asc(e.KeyChar)
        If tecla = 13 Then
            ' Enter on the Hasta date moves to the report currency.
            TextBox19.Focus()
        End If
        If tecla = 42 Then
            Mensaje(Fecha2.Mensaje)
        End If
    End Sub
    ''' <summary>
    ''' The report currency. A lookup pick fills Tag, Text and Label12. The decimals and rate are
    ''' recomputed only when the box is validated on leaving it.
    ''' </summary>
    Private Sub TextBox19_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox19.KeyPress
        Dim tecla As Short
        tecla = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(tecla)) = 0 Then
            tecla = 0
        Else
            If tecla = 13 Then
                TxtMoneda1.Focus()
            End If
        End If
        If tecla = 42 Then
            Call Buscar_Tabla("MONEDA", "DESMONEDA", "CODMONEDA", "NUMMONEDA", "Buscar Moneda", "", "", "", "", "", "", "", "", "", "", "", "")
            If Campo_clave_tablas <> 0 Then
                TextBox19.Tag = Campo_clave_tablas
                TextBox19.Text = Campo_numero_tablas
                Label12.Text = Campo_descripcion_tablas
            End If
            tecla = 0
        End If
        If tecla = 0 Then
            e.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' The rate box has no lookup. It only filters characters, and Enter moves to the Mostrar
    ''' button.
    ''' </summary>
    Private Sub TxtMoneda1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda1.KeyPress

        Dim tecla As Short
        tecla = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(tecla)) = 0 Then
            tecla = 0
        Else
            If tecla = 13 Then
                cmdMostrar.Focus()
            End If
        End If
        If tecla = 0 Then
            e.Handled = True
        End If

    End Sub
  
    ''' <summary>
    ''' The Up and Down arrows cycle through the fields in Enter order and wrap from TxtMoneda1
    ''' back to TextBox1. Enter on TxtMoneda1 goes to cmdMostrar instead.
    ''' </summary>
    Private Sub TextBox1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox1.KeyDown
        ' Setting e.Handled keeps the arrow key from also reaching the box's own handling after
        ' focus has moved.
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
    ''' On leaving a range field, the box and its label are passed to funcion.descripcion_rango with
    ''' the number, table and description columns and the company code. Any text it returns is shown
    ''' through Mensaje.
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
        ' For order numbers, the description column is the movement date in style 103, so Label16
        ' shows a date.
        Mensaje(funcion.descripcion_rango(TextBox7, Label16, "NUMOTPEDIDO", "OTPEDIDOCABECERA", "CONVERT(VARCHAR(10),FECHAMOV,103)", EmpCodigo))
    End Sub
    Private Sub TextBox8_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox8.Validated
        Mensaje(funcion.descripcion_rango(TextBox8, Label15, "NUMOTPEDIDO", "OTPEDIDOCABECERA", "CONVERT(VARCHAR(10),FECHAMOV,103)", EmpCodigo))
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
    Private Sub Fecha2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Fecha2.Validated
        Mensaje(Fecha2.Mensaje)
        ' A blank Hasta date is put back to today. MonedaCotizacion looks up the rate for Fecha2's
        ' date.
        If Fecha2.FechaCadena = "" Then Fecha2.Text = Now.ToShortDateString
    End Sub
    Private Sub TextBox19_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox19.Validated
        ' The report currency uses a different check that also gets cmdMostrar and the CODMONEDA
        ' key column.
        Mensaje(funcion.validacion_codigo_tabla_dependiente(cmdMostrar, TextBox19, Label12, "CODMONEDA", "MONEDA", "DESMONEDA", "NUMMONEDA", EmpCodigo))
        ' Emptying the field brings back the default currency. Otherwise the decimals are set
        ' before the rate, so TxtMoneda1 already has its decimal count when the rate is written
        ' into it.
        If TextBox19.Text = "" Then
            MonedaPredeterminada()
        Else
            DecimalMoneda()
            MonedaCotizacion()
        End If
    End Sub

    ''' <summary>
    ''' Returns False at the first failed rule, after showing a message and focusing the field to
    ''' correct. Ranges are checked only when both ends are filled. Only the branch, voucher-type
    ''' and currency pairs are compared here.
    ''' </summary>
    Function Validaciones() As Boolean
        If TextBox1.Text.Trim.Length <> 0 And TextBox2.Text.Trim.Length <> 0 Then
            ' The comparison is between strings, character by character. For example, Desde "002"
            ' and Hasta "010" pass because "0" equals "0" and "0" is less than "1".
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

        ' The report currency and the rate are both mandatory. The date order is checked only when
        ' both dates are filled.
        If TextBox19.Text.Trim = "" Then
            Mensaje("Debe ingresar una moneda para el informe")
            TextBox19.Focus()
            Return False
        ElseIf TxtMoneda1.Text.Trim = "" Then
            Mensaje("Debe ingresar una cotizacion")
            TxtMoneda1.Focus()
            Return False
        Else
            If Not Fecha1.FechaCadena = "" And Not Fecha2.FechaCadena = "" Then
                ' The comparison uses FechaDate, so real dates are compared, not text. Equal dates
                ' are accepted.
                If Fecha2.FechaDate < Fecha1.FechaDate Then
                    Mensaje("La fecha desde debe ser Menor")
                    Fecha2.Focus()
                    Return False
                End If
            End If
        End If
        Return True
    End Function

    ''' <summary>
    ''' Doubles each single quote so a typed value stays inside its quoted SQL literal. For example,
    ''' 1'2 becomes 1''2.
    ''' </summary>
    Private Function SinComillas(ByVal valor As String) As String
        Return Replace(valor, "'", "''")
    End Function

    ''' <summary>
    ''' For each pair, exactly one of three shapes is added. Both ends filled gives &gt;= and &lt;=,
    ''' only Desde gives &gt;=, and only Hasta gives &lt;=. With Desde "1" and Hasta empty, the
    ''' branch part is "AND S.NUMSUCURSAL &gt;= '1'". The aliases S, PM, T and M must match the
    ''' query that consumes condiciones.
    ''' </summary>
    Private Sub ArmarCondicion()
        condiciones = ""
        If TextBox1.Text.Length <> 0 And TextBox2.Text.Length <> 0 Then
            condiciones = condiciones & "AND S.NUMSUCURSAL >= '" & SinComillas(TextBox1.Text) & "' AND S.NUMSUCURSAL <= '" & SinComillas(TextBox2.Text) & "' "
        End If
        If TextBox1.Text.Length <> 0 And TextBox2.Text.Length = 0 Then
            condiciones = condiciones & "AND S.NUMSUCURSAL >= '" & SinComillas(TextBox1.Text) & "'"
        End If
        If TextBox1.Text.Length = 0 And TextBox2.Text.Length <> 0 Then
            condiciones = condiciones & "AND S.NUMSUCURSAL <= '" & SinComillas(TextBox2.Text) & "' "
        End If

        ' The order numbers are compared as quoted text, like the other range values.
        If TextBox7.Text.Length <> 0 And TextBox8.Text.Length <> 0 Then
            condiciones = condiciones & "AND PM.NUMOTPEDIDO >= '" & SinComillas(TextBox7.Text) & "' AND PM.NUMOTPEDIDO <= '" & SinComillas(TextBox8.Text) & "' "
        End If
        If TextBox7.Text.Length <> 0 And TextBox8.Text.Length = 0 Then
            condiciones = condiciones & "AND PM.NUMOTPEDIDO >= '" & SinComillas(TextBox7.Text) & "'"
        End If
        If TextBox7.Text.Length = 0 And TextBox8.Text.Length <> 0 Then
            condiciones = condiciones & "AND PM.NUMOTPEDIDO <= '" & SinComillas(TextBox8.Text) & "' "
        End If

        If TextBox5.Text.Length <> 0 And TextBox6.Text.Length <> 0 Then
            condiciones = condiciones & "AND T.NUMTIPOCOMPRO >= '" & SinComillas(TextBox5.Text) & "' AND T.NUMTIPOCOMPRO <= '" & SinComillas(TextBox6.Text) & "' "
        End If
        If TextBox5.Text.Length <> 0 And TextBox6.Text.Length = 0 Then
            condiciones = condiciones & "AND T.NUMTIPOCOMPRO >= '" & SinComillas(TextBox5.Text) & "'"
        End If
        If TextBox5.Text.Length = 0 And TextBox6.Text.Length <> 0 Then
            condiciones = condiciones & "AND T.NUMTIPOCOMPRO <= '" & SinComillas(TextBox6.Text) & "' "
        End If

        If TextBox9.Text.Length <> 0 And TextBox10.Text.Length <> 0 Then
            condiciones = condiciones & "AND M.NUMMONEDA >= '" & SinComillas(TextBox9.Text) & "' AND M.NUMMONEDA <= '" & SinComillas(TextBox10.Text) & "' "
        End If
        If TextBox9.Text.Length <> 0 And TextBox10.Text.Length = 0 Then
            condiciones = condiciones & "AND M.NUMMONEDA >= '" & SinComillas(TextBox9.Text) & "'"
        End If
        If TextBox9.Text.Length = 0 And TextBox10.Text.Length <> 0 Then
            condiciones = condiciones & "AND M.NUMMONEDA <= '" & SinComillas(TextBox10.Text) & "' "
        End If

        ' BETWEEN includes both ends. The date text is cast to DATETIME on the server, so its
        ' reading depends on the server's date format settings.
        If Fecha1.FechaCadena <> "" And Fecha2.FechaCadena <> "" Then
            condiciones = condiciones & " AND PM.FECHAMOV BETWEEN CAST('" & SinComillas(Fecha1.FechaCadena) & "' AS DATETIME ) AND CAST('" & SinComillas(Fecha2.FechaCadena) & "' AS DATETIME ) "
        End If
        If Fecha1.FechaCadena <> "" And Fecha2.FechaCadena = "" Then
            condiciones = condiciones & " AND  PM.FECHAMOV  >= CAST('" & SinComillas(Fecha1.FechaCadena) & "' AS DATETIME ) "
        End If
        If Fecha1.FechaCadena = "" And Fecha2.FechaCadena <> "" Then
            condiciones = condiciones & " AND PM.FECHAMOV   <= CAST('" & SinComillas(Fecha2.FechaCadena) & "' AS DATETIME ) "
        End If
    End Sub

    ''' <summary>
    ''' Builds and shows the report. t carries the "title on every page" checkbox as 1 or 0. A new
    ''' viewer and a new report object are created on each call, and Show is modeless, so several
    ''' reports can be open at once.
    ''' </summary>
    Sub f()
        Dim t As Byte
        If Me.FlatCheckBox1.Checked = True Then t = 1 Else t = 0
        Ver = New VerInformes
        reporte = New Reportes.infControlCargaPedidoMateriales
        ' The currency is passed as its key (TextBox19.Tag), and the rate as the raw text of
        ' TxtMoneda1. The range values are passed both as box texts and as label descriptions,
        ' together with the dates, condiciones and t.
        reporte.SetDataSource(informe.infControlCargaPedidoMateriales(Me.TextBox19.Tag, Me.Label12.Text, Me.TxtMoneda1.Text, canDecimales, Me.TextBox1.Text, Me.Label18.Text, Me.TextBox2.Text, Me.Label30.Text, Me.TextBox5.Text, Me.Label20.Text, Me.TextBox6.Text, Me.Label32.Text, Me.TextBox7.Text, Me.TextBox8.Text, Me.TextBox9.Text, Me.Label22.Text, Me.TextBox10.Text, Me.Label34.Text, Fecha1.FechaCadena, Fecha2.FechaCadena, condiciones, t))
        ' Hides the group tree and assigns the filled report before the viewer is shown maximised.
        Ver.MyCrystalReportViewer1.DisplayGroupTree = False
        Ver.MyCrystalReportViewer1.ReportSource = reporte
        Ver.WindowState = FormWindowState.Maximized
        Ver.Show()
    End Sub

    ''' <summary>
    ''' Takes the first row that funcion.Predeterminado returns for MONEDA with PRIORIDAD as an
    ''' argument and fills the report currency from it. It then sets the decimals and the rate. If
    ''' no row comes back, Rows(0) throws and is caught.
    ''' </summary>
    Private Sub MonedaPredeterminada()
        Try
            Dim rs As New DataTable
            rs = funcion.Predeterminado("CODMONEDA", "NUMMONEDA", "DESMONEDA", "MONEDA", EmpCodigo, "PRIORIDAD").Tables("Table")
            TextBox19.Tag = rs.Rows(0)("CODMONEDA")
            TextBox19.Text = rs.Rows(0)("NUMMONEDA")
            Label12.Text = rs.Rows(0)("DESMONEDA")
            DecimalMoneda()
            MonedaCotizacion()
        Catch
        Finally
            ' Finally also runs on success, so the message appears only when TextBox19 is still
            ' empty. If the field already held a currency, a failed lookup leaves that currency in
            ' place and shows no message.
            If TextBox19.Text = "" Then
                Mensaje("No existe una moneda predeterminada, por favor ingrese una")
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Reads the rate for the company, the report currency key and the Hasta date. The first row's
    ''' COTIZACION1VENTA is written into TxtMoneda1.
    ''' </summary>
    Private Sub MonedaCotizacion()
        Try
            Dim rs As New DataTable
            rs = funcion.Moneda_Cotizacion(EmpCodigo, TextBox19.Tag, Fecha2.FechaCadena).Tables("Table")
            TxtMoneda1.TextoSQL(rs.Rows(0)("COTIZACION1VENTA"))
        Catch ex As Exception
            TxtMoneda1.Text = ""
        Finally
            ' A failed lookup empties the rate. A missing or zero rate is reported here, and the user
            ' is left to type one.
            If TxtMoneda1.Text = "" OrElse TxtMoneda1.Text = 0 Then Mensaje("No existe una cotización cargada para la fecha " & Fecha2.FechaCadena & " , por favor ingrese una")
        End Try
    End Sub

    ''' <summary>
    ''' Sets two separate decimal counts. The rate box uses 0 or CANDECIMALESIMPORTE, following the
    ''' company-level DecimalPrincipal. canDecimales for the report follows the currency's DECIMALES
    ''' column.
    ''' </summary>
    Private Sub DecimalMoneda()
        If Not funcion.DecimalPrincipal(EmpCodigo) Then
            TxtMoneda1.TxtMonedaDecimales = 0
        Else
            TxtMoneda1.TxtMonedaDecimales = CANDECIMALESIMPORTE
        End If
        ' Only the exact text "0" gives 0 decimals. Any other value, for example "2", gives
        ' CANDECIMALESIMPORTE, not 2.
        If funcion.Descripcion_Tabla("DECIMALES", "MONEDA", "CODMONEDA", TextBox19.Tag, EmpCodigo) = "0" Then
            canDecimales = 0
        Else
            canDecimales = CANDECIMALESIMPORTE
        End If
    End Sub

End Class
