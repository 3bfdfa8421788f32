' Keyboard handling for the work-order detail entry. KeyPress handlers drop any character not
' found in StringCadena, use Enter (code 13) to move focus along the fields, and use '*' (code 42)
' to open lookup dialogs; the chosen record comes back through the shared Campo_clave_tablas,
' Campo_numero_tablas and Campo_descripcion_tablas values. The detail fields behave in one of two
' modes, chosen by whether Label22 reads "SOLUCIÓN", and Enter on quantity or price adds the line
' through AgregarDetalle(0) or AgregarDetalle(1). KeyDown handlers give Up/Down arrow movement
' between the fields. The remaining routines build the problem-detail table and its grid style,
' and reload saved problem and solution lines by placing each row into the entry controls and then
' calling the same row builders used for typed entry.
Imports System.Data
Imports System.Windows.Forms
Partial Public Class OrdenTrabajoSolucion
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Product or description field. In "SOLUCIÓN" mode, '*' looks up a product and fills the whole
    ''' line from it. In both modes, Enter on an empty box goes to cmdGrabar, or to cmdModificar
    ''' when cmdGrabar is disabled, because an empty box means no more lines will be entered. Enter
    ''' on a filled box goes to TextBox10 in "SOLUCIÓN" mode and to TxtMoneda1 otherwise.
    ''' </summary>
    Private Sub TextBox6_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox6.KeyPress
        Dim car As Short
        ' Asc gives the character code. The handlers test 13 for Enter and 42 for '*'.
        car = Asc(e.KeyChar)
        If Label22.Text = "SOLUCIÓN" Then
            If car = 42 Then
                ' The search lists active products of the company by description, code and
                ' barcode. It also shows a "Cantidad" column that sums PRODUCTOSUCURSAL quantities
                ' for branch SucCodigo, shown as 0 when no stock rows exist, and an original-code
                ' column.
                Buscar_Tabla_Productos("PRODUCTOS PRO", "MAX(PRO.DESPRODUCTO)", "MAX(PRO.CODPRODUCTO)", "MAX(PRO.CODIGOBARRA)", "Buscar Producto", "PRODUCTOACTIVO = 1 AND PRO.CODEMPRESA = ", "PRO.CODPRODUCTO", "", "ISNULL((SELECT STR(SUM(PS.CANTIDAD),18,0) FROM PRODUCTOSUCURSAL PS WHERE PRO.CODPRODUCTO = PS.CODPRODUCTO AND PS.CODSUCURSAL = " & SucCodigo & "),0)", "Cantidad", "ISNULL(MAX(PRO.CODIGOORIGINAL),'')", "CODIGO INTERNO", "", "", "", "")
                ' A zero key leaves every field untouched, so the box keeps its previous product.
                If Campo_clave_tablas <> 0 Then
                    ' TextBox4 holds the client: its Tag is matched as CODCLIENTE and its Text as
                    ' NUMCLIENTE to read the client's price list.
                    tipocliente = funcion.Validar_Tabla("CODTIPOCLIENTE", "CLIENTES", "CODCLIENTE", TextBox4.Tag, EmpCodigo)
                    listaprecio = sentFuncion.Validar_Tabla("CODLISTA", "CLIENTES", "NUMCLIENTE", TextBox4.Text, EmpCodigo)
                    ' The product's family code is resolved to a description so that "INTERNOS"
                    ' products can be told apart.
                    CODFAMILIA = funcion.Validar_Tabla("CODFAMILIA", "PRODUCTOS", "CODPRODUCTO", Campo_clave_tablas, EmpCodigo)
                    DESFAMILIA = funcion.Descripcion_Tabla("DESFAMILIA", "FAMILIA", "CODFAMILIA", CStr(CODFAMILIA), EmpCodigo)
                    TextBox6.Tag = Campo_clave_tablas
                    TextBox6.Text = Campo_descripcion_tablas
                    ' For the "INTERNOS" family, cargarprecio is skipped, so the price field keeps
                    ' whatever value it already held.
                    If DESFAMILIA <> "INTERNOS" Then
                        cargarprecio(listaprecio, Campo_clave_tablas)
                    End If
                    ' The line's currency is copied from TextBox17, both the code in Tag and the
                    ' displayed text.
                    TextBox10.Tag = TextBox17.Tag
                    TextBox10.Text = TextBox17.Text
                    ' Tag keeps the product's CODIVA, and the text shows that rate's percentage as the
                    ' IVA lookup does.
                    TextBox11.Tag = funcion.Descripcion_Tabla("CODIVA", "PRODUCTOS", "CODPRODUCTO", Campo_clave_tablas, EmpCodigo)
                    TextBox11.Text = funcion.Descripcion_Tabla("LTRIM(STR(PORCENTAJEIVA, 9, " & CANDECIMALESCANTIDAD & "))", "IVA", "CODIVA", TextBox11.Tag, EmpCodigo)
                    ' Quantity starts at 1, and focus moves there so the user can confirm or
                    ' change it.
                    TxtMoneda4.Text = 1
                    TxtMoneda4.Focus()

                End If
                ' Zeroing car makes the final check swallow the '*', so it never appears in the
                ' box.
                car = 0
            End If

            ' Characters missing from StringCadena get car = 0 and are swallowed at the end of the
            ' handler.
            If InStr(StringCadena, Chr(car)) = 0 Then
                car = 0
            Else
                If car = 13 Then
                    If TextBox6.Text = "" Then
                        If cmdGrabar.Enabled = True Then
                            cmdGrabar.Focus()
                        Else
                            cmdModificar.Focus()
                        End If
                    Else
                        TextBox10.Focus()
                    End If
                    ' Marking Enter handled keeps the box from processing the key after focus has
                    ' already moved.
                    e.Handled = True
                End If
            End If
        Else
            ' In the other mode the box is plain description text with no lookup, and Enter goes
            ' straight to the price field.
            If InStr(StringCadena, Chr(car)) = 0 Then
                car = 0
            Else
                If car = 13 Then
                    If TextBox6.Text = "" Then
                        If cmdGrabar.Enabled = True Then
                            cmdGrabar.Focus()
                        Else
                            cmdModificar.Focus()
                        End If
                    Else
                        TxtMoneda1.Focus()
                    End If
                    e.Handled = True
                End If
            End If
        End If

        ' Shared exit for every branch: any rejected or consumed character ends with car = 0 and
        ' is discarded here.
        If car = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Currency field. Enter moves to the IVA field without marking the key handled. '*' opens the
    ''' MONEDA lookup and stores the currency code in Tag and its number in Text.
    ''' </summary>
    Private Sub TextBox10_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox10.KeyPress
        Dim car As Short
        car = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(car)) = 0 Then
            car = 0
        Else
            If car = 13 Then
                TextBox11.Focus()
            End If
            If car = 42 Then
                Buscar_Tabla("MONEDA", "DESMONEDA", "CODMONEDA", "NUMMONEDA", "Buscar Moneda", "", "", "", "", "", "", "", "", "", "", "", "")
                If Campo_clave_tablas <> 0 Then
                    TextBox10.Tag = Campo_clave_tablas
                    TextBox10.Text = Campo_numero_tablas
                End If
                car = 0
            End If
        End If

        If car = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' IVA field. On Enter, a price entered in another currency is first converted to GS, then
    ''' focus moves to quantity. '*' opens the IVA lookup, whose number column is the percentage
    ''' formatted with CANDECIMALESCANTIDAD decimals.
    ''' </summary>
    Private Sub TextBox11_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox11.KeyPress
        Dim car As Short
        car = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(car)) = 0 Then
            car = 0
        Else
            If car = 13 Then
                ' A currency already shown as "GS" needs no conversion.
                If TextBox10.Text = "GS" Then
                Else
                    ' The currency's latest FACTORVENTA up to today. For example, a price of 2.5
                    ' with a factor of 4000 becomes 10000 in GS.
                    cotizacion_moneda = funcion.ExecuteScalar("select top 1 factorventa from cotizacion where codmoneda = " & TextBox10.Tag & " and fecha <= getdate() order by fecha desc")
                    ' Switching the line to GS (Tag "1") makes the next Enter take the empty
                    ' branch above, so the price is converted only once.
                    TextBox10.Text = "GS"
                    TextBox10.Tag = "1"
                    TxtMoneda1.Text = CDbl(TxtMoneda1.Text) * cotizacion_moneda

                End If
                ' Focus moves to quantity whether or not a conversion took place.
                TxtMoneda4.Focus()
            End If
            If car = 42 Then
                Buscar_Tabla("IVA", "DESIVA", "CODIVA", "LTRIM(STR(PORCENTAJEIVA, 9, " & CANDECIMALESCANTIDAD & "))", "Buscar IVA", "", "", "", "", "", "", "", "", "", "", "", "")
                If Campo_clave_tablas <> 0 Then
                    TextBox11.Tag = Campo_clave_tablas
                    TextBox11.Text = Campo_numero_tablas
                End If
                car = 0
            End If
        End If
        If car = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub TxtMoneda1_ContextMenuStripChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtMoneda1.ContextMenuStripChanged

    End Sub

    ''' <summary>
    ''' Price field, the last step of line entry. While cmdGrabar is enabled, Enter adds the line in
    ''' the mode given by Label22. Otherwise Enter only moves to cmdModificar.
    ''' </summary>
    Private Sub TxtMoneda1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda1.KeyPress
        Dim car As Short
        car = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(car)) = 0 Then
            car = 0
        Else
            If car = 13 Then
                If cmdGrabar.Enabled = True Then
                    If Label22.Text = "SOLUCIÓN" Then
                        AgregarDetalle(0)
                    Else
                        AgregarDetalle(1)
                    End If
                Else
                    cmdModificar.Focus()
                End If
            End If

        End If
        If car = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Date and header fields only chain focus on Enter: Fecha3 to TextBox12 to TextBox4, TextBox13
    ''' to TextBox3, and Fecha4 to TextBox14 to TextBox15. These handlers neither filter nor mark
    ''' keys handled.
    ''' </summary>
    Private Sub Fecha3_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Fecha3.KeyPress
        Dim car As Short
        car = Asc(e.KeyChar)
        If car = 13 Then
            TextBox12.Focus()
        End If
    End Sub

    Private Sub TextBox12_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox12.KeyPress
        Dim car As Short
        car = Asc(e.KeyChar)
        If car = 13 Then
            TextBox4.Focus()
        End If
    End Sub

    Private Sub TextBox13_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox13.KeyPress
        Dim car As Short
        car = Asc(e.KeyChar)
        If car = 13 Then
            TextBox3.Focus()
        End If
    End Sub

    Private Sub Fecha4_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Fecha4.KeyPress
        Dim car As Short
        car = Asc(e.KeyChar)
        If car = 13 Then
            TextBox14.Focus()
        End If
    End Sub

    Private Sub TextBox14_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox14.KeyPress
        Dim car As Short
        car = Asc(e.KeyChar)
        If car = 13 Then
            TextBox15.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Technician field. '*' looks up OTTECNICO for the company, storing the code in Tag and the
    ''' number in Text, and shows the description in Label30.
    ''' </summary>
    Private Sub TextBox15_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox15.KeyPress
        Dim car As Short
        car = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(car)) = 0 Then
            car = 0
        Else
            If car = 13 Then
                TextBox5.Focus()
                ' Clearing car here also makes the final check mark the Enter key handled.
                car = 0
            End If
            If car = 42 Then
                Buscar_Tabla("OTTECNICO", "DESTECNICO", "CODTECNICO", "NUMTECNICO", "Buscar Tecnico", "CODEMPRESA = ", "", "", "", "", "", "", "", "", "", "", "")
                If Campo_clave_tablas <> 0 Then
                    TextBox15.Tag = Campo_clave_tablas
                    TextBox15.Text = Campo_numero_tablas
                    Label30.Text = Campo_descripcion_tablas
                End If
                car = 0
            End If
        End If
        If car = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Quantity field. Enter adds the line directly only when TextBox6.Tag holds a key above zero,
    ''' meaning a product was picked. Without one, focus goes to the price field instead.
    ''' </summary>
    Private Sub TxtMoneda4_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda4.KeyPress
        Dim car As Short
        car = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(car)) = 0 Then
            car = 0
        Else

            If car = 13 Then
                If cmdGrabar.Enabled = True Then
                    If TextBox6.Tag > 0 Then
                        If Label22.Text = "SOLUCIÓN" Then
                            AgregarDetalle(0)
                        Else
                            AgregarDetalle(1)
                        End If
                    Else
                        TxtMoneda1.Focus()
                    End If
                Else
                    cmdModificar.Focus()
                End If
            End If

        End If
        If car = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Enter continues to the detail entry at TextBox6. '*' shows the date control's own Mensaje
    ''' text through Mensaje.
    ''' </summary>
    Private Sub Fecha5_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Fecha5.KeyPress
        Dim car As Short
        car = Asc(e.KeyChar)
        If car = 13 Then
            TextBox6.Focus()
        End If
        If car = 42 Then
            Mensaje(Fecha5.Mensaje)
        End If
    End Sub

    ''' <summary>
    ''' Unlike the other date chains, this one marks Enter handled, so the key is not processed
    ''' further by the box.
    ''' </summary>
    Private Sub TextBox16_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox16.KeyPress
        Dim car As Short
        car = Asc(e.KeyChar)
        If car = 13 Then
            Fecha5.Focus()
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Arrow keys walk a fixed order: TextBox1, TextBox2, Fecha1, Fecha2, TextBox7, Fecha3,
    ''' TextBox12, TextBox4, TextBox13, TextBox3, TextBox8, TextBox9, Fecha4, TextBox14, TextBox15,
    ''' TextBox5, Fecha5, TextBox6. Each handler sets e.Handled, so the control does not also act on
    ''' the arrow. Up from TextBox1 goes to TxtMoneda1.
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
                Fecha1.Focus()
                e.Handled = True
        End Select
    End Sub

    Private Sub Fecha1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Fecha1.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox2.Focus()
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
                TextBox7.Focus()
                e.Handled = True
        End Select
    End Sub

    Private Sub TextBox7_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox7.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                Fecha2.Focus()
                e.Handled = True
            Case Keys.Down
                Fecha3.Focus()
                e.Handled = True
        End Select
    End Sub

    Private Sub TextBox4_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox4.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox12.Focus()
                e.Handled = True
            Case Keys.Down
                TextBox13.Focus()
                e.Handled = True
        End Select
    End Sub

    Private Sub TextBox3_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox3.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox13.Focus()
                e.Handled = True
            Case Keys.Down
                TextBox8.Focus()
                e.Handled = True
        End Select
    End Sub

    Private Sub TextBox8_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox8.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox3.Focus()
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
                Fecha4.Focus()
                e.Handled = True
        End Select
    End Sub

    Private Sub TextBox5_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox5.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox15.Focus()
                e.Handled = True
            Case Keys.Down
                Fecha5.Focus()
                e.Handled = True
        End Select
    End Sub

    ''' <summary>
    ''' Down from the product box goes back to TextBox1 rather than into the currency, IVA, quantity
    ''' and price fields.
    ''' </summary>
    Private Sub Textbox6_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox6.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                Fecha5.Focus()
                e.Handled = True
            Case Keys.Down
                TextBox1.Focus()
                e.Handled = True
        End Select
    End Sub

    ''' <summary>
    ''' The detail fields have their own arrow order: TextBox10, TextBox11, TxtMoneda4, TxtMoneda1.
    ''' Up from TextBox10 leaves that order for TextBox5.
    ''' </summary>
    Private Sub Textbox10_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox10.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox5.Focus()
                e.Handled = True
            Case Keys.Down
                TextBox11.Focus()
                e.Handled = True
        End Select
    End Sub

    Private Sub Textbox11_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox11.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox10.Focus()
                e.Handled = True
            Case Keys.Down
                TxtMoneda4.Focus()
                e.Handled = True
        End Select
    End Sub

    ''' <summary>
    ''' Down from the price field goes to TextBox1.
    ''' </summary>
    Private Sub TxtMoneda1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtMoneda1.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TxtMoneda4.Focus()
                e.Handled = True
            Case Keys.Down
                TextBox1.Focus()
                e.Handled = True
        End Select
    End Sub

    Private Sub Fecha3_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Fecha3.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox7.Focus()
                e.Handled = True
            Case Keys.Down
                TextBox12.Focus()
                e.Handled = True
        End Select
    End Sub

    Private Sub TextBox12_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox12.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                Fecha3.Focus()
                e.Handled = True
            Case Keys.Down
                TextBox4.Focus()
                e.Handled = True
        End Select
    End Sub

    Private Sub TextBox13_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox13.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox4.Focus()
                e.Handled = True
            Case Keys.Down
                TextBox3.Focus()
                e.Handled = True
        End Select
    End Sub

    Private Sub Fecha4_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Fecha4.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox9.Focus()
                e.Handled = True
            Case Keys.Down
                TextBox14.Focus()
                e.Handled = True
        End Select
    End Sub

    Private Sub TextBox14_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox14.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                Fecha4.Focus()
                e.Handled = True
            Case Keys.Down
                TextBox15.Focus()
                e.Handled = True
        End Select
    End Sub

    Private Sub TextBox15_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox15.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox14.Focus()
                e.Handled = True
            Case Keys.Down
                TextBox5.Focus()
                e.Handled = True
        End Select
    End Sub

    Private Sub TxtMoneda4_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtMoneda4.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox11.Focus()
                e.Handled = True
            Case Keys.Down
                TxtMoneda1.Focus()
                e.Handled = True
        End Select
    End Sub

    Private Sub Fecha5_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Fecha5.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox5.Focus()
                e.Handled = True
            Case Keys.Down
                TextBox6.Focus()
                e.Handled = True
        End Select
    End Sub

    ''' <summary>
    ''' TextBox16 sits between TxtMoneda1 (Up) and Fecha5 (Down), although no handler here moves
    ''' into TextBox16 by arrow.
    ''' </summary>
    Private Sub TextBox16_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox16.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TxtMoneda1.Focus()
                e.Handled = True
            Case Keys.Down
                Fecha5.Focus()
                e.Handled = True
        End Select
    End Sub

    ''' <summary>
    ''' Runs after focus leaves the currency field. The code is checked against MONEDA, and the text
    ''' returned by the check is shown through Mensaje. The Label passed in is created here and
    ''' never added to the form. DecimalMoneda runs only when a currency is present.
    ''' </summary>
    Private Sub TextBox10_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox10.Validated
        Dim alerta As New Label
        Mensaje(funcion.validacion_codigo_tabla_dependiente(cmdGrabar, TextBox10, alerta, "CODMONEDA", "MONEDA", "DESMONEDA", "NUMMONEDA", EmpCodigo))
        If TextBox10.Text <> "" Then DecimalMoneda()
    End Sub

    ''' <summary>
    ''' Same check for the IVA field against the IVA table, with no decimal adjustment afterward.
    ''' </summary>
    Private Sub TextBox11_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox11.Validated
        Dim alerta As New Label
        Mensaje(funcion.validacion_codigo_tabla_dependiente(cmdGrabar, TextBox11, alerta, "CODIVA", "IVA", "DESIVA", "PORCENTAJEIVA", EmpCodigo))
    End Sub

    ''' <summary>
    ''' Reloads the saved problem lines of the order whose key is Val(Me.Tag). Each DESCRIPCION is
    ''' placed in TextBox6 and then appended by MakeDatasetDetalleProblema, which reads TextBox6.
    ''' The loop relies on estadoDetalle not being 2; otherwise each row would overwrite row linea
    ''' instead of being appended. An exception shows its text and stops loading the remaining rows,
    ''' but Finally still disposes the source table and resets the entry fields.
    ''' </summary>
    Private Sub CargarDetalleProblema()
        Dim dsrecorrer As New DataTable
        dsrecorrer = sentOrdenTrabajo.DsRecorrerDetalle(Val(Me.Tag))
        AgregarNuevoDetalle()
        ' Clearing the table before the loop keeps reloaded lines from being added after lines
        ' already shown.
        dtDetalleProblema.Rows.Clear()
        Try
            Dim recorrer As Integer
            For recorrer = 0 To dsrecorrer.Rows.Count - 1
                TextBox6.Text = dsrecorrer.Rows(recorrer)("DESCRIPCION")
                MakeDatasetDetalleProblema()
                AgregarNuevoDetalle()
            Next
        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            dsrecorrer.Dispose()
            AgregarNuevoDetalle()
        End Try
    End Sub

    ''' <summary>
    ''' The table name "dtDetalle" must match the MappingName set in MakeStyleDetalleProblema, or
    ''' the grid will not apply the style.
    ''' </summary>
    Private Sub MakeTableDetalleProblema()
        dtDetalleProblema = New DataTable("dtDetalle")
        dtDetalleProblema.Clear()
        Dim column As DataColumn = New DataColumn("LIN", GetType(Int64))
        Dim column1 As DataColumn = New DataColumn("DESCRIPCION", GetType(String))
        dtDetalleProblema.Columns.Add(column)
        dtDetalleProblema.Columns.Add(column1)
    End Sub

    ''' <summary>
    ''' estadoDetalle = 2 means row index linea is being edited: the text is written back and both
    ''' values return to 0, so the next call appends. Otherwise a row is appended whose LIN is the
    ''' row count plus one. For example, with 3 rows present, i = 4, and the new row at index 3 gets
    ''' LIN 4 and the description.
    ''' </summary>
    Private Sub MakeDatasetDetalleProblema()
        If estadoDetalle = 2 Then
            dtDetalleProblema.Rows(linea)("DESCRIPCION") = TextBox6.Text
            linea = 0
            estadoDetalle = 0
        Else
            i = dtDetalleProblema.Rows.Count + 1
            'Nuevo registro
            newRow1 = dtDetalleProblema.NewRow()
            newRow1("LIN") = i
            dtDetalleProblema.Rows.Add(newRow1)
            dtDetalleProblema.Rows(i - 1)("DESCRIPCION") = TextBox6.Text

        End If

    End Sub

    ''' <summary>
    ''' Builds a read-only, unsortable grid style with a narrow "Nº" column and a wide description
    ''' column. The description width is computed once from the form's width at the time this runs.
    ''' </summary>
    Private Sub MakeStyleDetalleProblema()
        Dim CsDetalle As DataGridTableStyle = New DataGridTableStyle
        CsDetalle.MappingName = "dtDetalle"
        CsDetalle.AlternatingBackColor = Color.LightGray
        CsDetalle.AllowSorting = False
        CsDetalle.ReadOnly = True
        Dim column As DataGridTextBoxColumn = New DataGridTextBoxColumn
        column.MappingName = "LIN"
        column.HeaderText = "Nº"
        column.Width = 40
        CsDetalle.GridColumnStyles.Add(column)
        Dim column1 As DataGridTextMultiColumn = New DataGridTextMultiColumn
        column1.MappingName = "DESCRIPCION"
        column1.HeaderText = "Descripción"
        column1.Width = Me.Width - 200
        CsDetalle.GridColumnStyles.Add(column1)

        CsDetalle.SelectionBackColor = Color.PaleGreen
        CsDetalle.PreferredRowHeight = 20
        dgDetalle.ReadOnly = True
        ' Clearing the old styles first means repeated calls replace the style instead of adding a
        ' second one.
        dgDetalle.TableStyles.Clear()
        dgDetalle.TableStyles.Add(CsDetalle)
    End Sub

    ''' <summary>
    ''' Reloads the saved solution lines of the order in Val(Me.Tag) the same way: each row's
    ''' product, currency, IVA, price and quantity are written into the entry controls, and then
    ''' MakeDatasetDetalleSolucion builds the grid row from them. As with the problem lines, an
    ''' exception stops the loop, and Finally still disposes the source and resets the entry fields.
    ''' </summary>
    Private Sub CargarDetalleSolucion()
        Dim dsrecorrer As New DataTable
        dsrecorrer = sentOrdenTrabajo.DsRecorrerSolucion(Val(Me.Tag))
        AgregarNuevoDetalle()
        dtDetalleSolucion.Rows.Clear()
        Try
            Dim recorrer As Integer
            Dim precio, cantidad As Decimal
            Dim codigobarra As String
            For recorrer = 0 To dsrecorrer.Rows.Count - 1
                TextBox6.Tag = dsrecorrer.Rows(recorrer)("CODPRODUCTO")
                TextBox6.Text = dsrecorrer.Rows(recorrer)("DESCRIPCION")
                TextBox10.Tag = dsrecorrer.Rows(recorrer)("CODMONEDA")
                TextBox10.Text = dsrecorrer.Rows(recorrer)("MONEDA")
                codigobarra = dsrecorrer.Rows(recorrer)("CODIGOBARRA")
                ' The IVA percentage is rounded to CANDECIMALESCANTIDAD decimals using Decimal's
                ' default to-even rounding. For example, 5.25 with 1 decimal becomes 5.2.
                TextBox11.Text = Math.Round(CDec(dsrecorrer.Rows(recorrer)("PORCENTAJEIVA")), CInt(CANDECIMALESCANTIDAD))
                precio = CDec(dsrecorrer.Rows(recorrer)("PRECIO"))
                cantidad = CDec(dsrecorrer.Rows(recorrer)("CANTIDAD"))
                ' DecimalMoneda runs once this row's currency is in TextBox10, before the price
                ' and quantity are written.
                DecimalMoneda()
                TxtMoneda1.TextoSQL(precio)
                TxtMoneda4.TextoSQL(cantidad)
                MakeDatasetDetalleSolucion()
                AgregarNuevoDetalle()
            Next
        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            dsrecorrer.Dispose()
            AgregarNuevoDetalle()
        End Try
    End Sub
End Class
