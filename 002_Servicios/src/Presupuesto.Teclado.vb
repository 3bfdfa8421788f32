Imports System.Drawing.Printing

Partial Public Class Presupuesto
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Pressing the asterisk key (character 42) opens the product search grid instead of typing a
    ''' star. The grid lists active products of the current company and shows the original code and
    ''' the entry date. When the search leaves a nonzero key in campo_clave_tablas, that key goes
    ''' into the Tag and the number the search returned goes into the text.
    ''' </summary>
    Private Sub TextBox9_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox9.KeyPress
        Select Case Asc(e.KeyChar)
            Case 42
                Buscar_Tabla("PRODUCTOS",
                "DESPRODUCTO",
                "CODPRODUCTO",
                "CODIGOBARRA",
                "Buscar Productos", "PRODUCTOACTIVO = 1 AND CODEMPRESA = ", "", "", _
                "CODIGOORIGINAL", _
                "Código Original", _
                "CONVERT(VARCHAR, FECHAINGRESO, 103)", _
                "Ingreso", "", "", "", "", "")
                ' A zero key means nothing was chosen, so the box keeps its previous Tag and text.
                If campo_clave_tablas <> 0 Then
                    TextBox9.Tag = campo_clave_tablas
                    TextBox9.Text = campo_numero_tablas
                End If
                ' Marking the key handled keeps the asterisk itself out of the product box.
                e.Handled = True
            ' Asc of the Enter key press is 13, the same value as Keys.Enter, so the Select can
            ' compare the character with the key code.
            Case Keys.Enter
                ' An empty product box on Enter closes line entry. The pending detail fields are
                ' cleared first. With no rows in the grid, focus goes to the cancel button;
                ' otherwise VerificaContadoCredito runs. With a product entered, focus goes to the
                ' quantity box, and leaving this box fires TextBox9_Validated.
                If TextBox9.Text = "" Then
                    limpiarDetalle()
                    If detPresupuesto.Rows.Count = 0 Then
                        cmdCancelar.Focus()
                    Else
                        VerificaContadoCredito()
                    End If
                Else
                    txtMoneda3.Focus()
                End If

        End Select

        ' A NUL character (code 0) is swallowed here and in every KeyPress handler below, so it
        ' never reaches the text box.
        If Asc(e.KeyChar) = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Enter in the quantity box moves on to the unit price box.
    ''' </summary>
    Private Sub txtmoneda3_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda3.KeyPress
        Select Case Asc(e.KeyChar)
            Case Keys.Enter
                txtMoneda4.Focus()
        End Select
        If Asc(e.KeyChar) = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' A read-only price box is skipped. The marker text "linea" is written into txtFocus before
    ''' txtFocus takes focus, so the text is already in place when focus arrives. An editable price
    ''' box sends focus on to txtMoneda5 instead.
    ''' </summary>
    Private Sub txtmoneda4_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda4.KeyPress
        Select Case Asc(e.KeyChar)
            Case Keys.Enter
                If txtMoneda4.ReadOnly Then
                    txtFocus.Text = "linea"
                    txtFocus.Focus()
                Else
                    txtMoneda5.Focus()
                End If
        End Select
        If Asc(e.KeyChar) = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Enter on the txtMoneda5 amount box ends the line the same way a read-only price does:
    ''' txtFocus gets "linea" and then takes focus.
    ''' </summary>
    Private Sub txtmoneda5_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda5.KeyPress
        Select Case Asc(e.KeyChar)
            Case Keys.Enter
                txtFocus.Text = "linea"
                txtFocus.Focus()
        End Select
        If Asc(e.KeyChar) = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' This handler has no Handles clause, so it runs only when it is attached to an event
    ''' somewhere else; it moves focus from txtMoneda10 to txtMoneda11 on Enter.
    ''' </summary>
    Private Sub txtmoneda10_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Select Case Asc(e.KeyChar)
            Case Keys.Enter
                txtMoneda11.Focus()
        End Select
        If Asc(e.KeyChar) = 0 Then
            e.Handled = True
        End If

    End Sub

    Private Sub TextBox10_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox10.KeyPress
        Select Case Asc(e.KeyChar)
            Case Keys.Enter
        End Select
        If Asc(e.KeyChar) = 0 Then
            e.Handled = True
        End If
    End Sub

    ' KEYDOWN DETALLE

    Private Sub TextBox17_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox17.KeyDown
        ' The Up and Down arrows walk a closed ring of fields: TextBox17, TextBox3, Fecha1,
        ' TextBox2, TextBox7, TextBox18, TextBox6, TxtMoneda1, TxtMoneda17, TextBox9, TxtMoneda3,
        ' TxtMoneda4, TxtMoneda5 and back to TextBox17. Each handler below names its two
        ' neighbours, so adding a field means changing both neighbours' handlers.
        Select Case e.KeyCode
            Case Keys.Up
                txtMoneda5.Focus()
            Case Keys.Down
                TextBox3.Focus()
        End Select
    End Sub

    Private Sub TextBox3_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox3.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox17.Focus()
            Case Keys.Down
                Fecha1.Focus()
            ' F10 in the voucher-type box is marked handled before CargarOrdenTrabajo runs, so the
            ' key does nothing else in the text box.
            Case Keys.F10
                e.Handled = True
                CargarOrdenTrabajo()
        End Select
    End Sub

    Private Sub Fecha1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Fecha1.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox3.Focus()
            Case Keys.Down
                TextBox2.Focus()
        End Select
    End Sub

    Private Sub TextBox2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox2.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                Fecha1.Focus()
            Case Keys.Down
                TextBox7.Focus()
        End Select
    End Sub

    Private Sub TextBox7_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox7.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox2.Focus()
            Case Keys.Down
                TextBox18.Focus()
        End Select
    End Sub

    Private Sub TextBox18_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox18.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox7.Focus()
            Case Keys.Down
                TextBox6.Focus()
        End Select
    End Sub

    Private Sub TextBox6_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox6.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox18.Focus()
            Case Keys.Down
                TxtMoneda1.Focus()
        End Select
    End Sub

    Private Sub txtCotizacion1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtMoneda1.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox6.Focus()
            Case Keys.Down
                TxtMoneda17.Focus()
        End Select
    End Sub

    Private Sub TxtMoneda17_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtMoneda17.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TxtMoneda1.Focus()
            Case Keys.Down
                TextBox9.Focus()
        End Select
    End Sub

    Private Sub TextBox9_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox9.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TxtMoneda17.Focus()
            Case Keys.Down
                TxtMoneda3.Focus()
        End Select
    End Sub

    Private Sub txtmoneda3_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtMoneda3.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox9.Focus()
            Case Keys.Down
                TxtMoneda4.Focus()
        End Select
    End Sub

    Private Sub txtmoneda4_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtMoneda4.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TxtMoneda3.Focus()
            Case Keys.Down
                TxtMoneda5.Focus()
        End Select
    End Sub

    ''' <summary>
    ''' Down from TxtMoneda5 wraps to the top of the ring, and Up from TextBox17 comes back here.
    ''' </summary>
    Private Sub TxtMoneda5_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtMoneda5.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TxtMoneda4.Focus()
            Case Keys.Down
                TextBox17.Focus()
        End Select
    End Sub

    ''' <summary>
    ''' TxtMoneda2, TextBox4 and TxtMoneda6 can arrow into the ring, but no field in the ring points
    ''' back to them.
    ''' </summary>
    Private Sub TxtCotizacion2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtMoneda2.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TxtMoneda1.Focus()
            Case Keys.Down
                TextBox2.Focus()
        End Select
    End Sub

    Private Sub TextBox4_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox4.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox3.Focus()
            Case Keys.Down
                Fecha1.Focus()
        End Select
    End Sub

    Private Sub TextBox10_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox10.KeyDown
        Select Case e.KeyCode
            Case Keys.Up

            Case Keys.Down

        End Select
    End Sub

    Private Sub txtmoneda6_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtMoneda6.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TxtMoneda5.Focus()
            Case Keys.Down
                TextBox9.Focus()
        End Select
    End Sub

    ''' <summary>
    ''' The branch code entered here also fills TextBox17.Tag, and TextBox3_Validated reads that Tag
    ''' in its lookup filters.
    ''' </summary>
    Private Sub TextBox17_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox17.Validated
        Mensaje(funcion.validacion_codigo_tabla_dependiente(cmdGrabar, TextBox17, Label31, "CODSUCURSAL", "SUCURSAL", "DESSUCURSAL", "NUMSUCURSAL", EmpCodigo))
    End Sub

    ''' <summary>
    ''' After the voucher type is checked, this looks up the printer and the next voucher number for
    ''' this machine. The lookup row in DETPC is matched by branch Tag, voucher-type Tag and
    ''' IpMaquina.
    ''' </summary>
    Private Sub TextBox3_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox3.Validated
        Mensaje(funcion.validacion_codigo_tabla_dependiente(cmdGrabar, TextBox3, Label20, "CODCOMPROBANTE", "TIPOCOMPROBANTE", "DESCOMPROBANTE", "NUMTIPOCOMPRO", EmpCodigo))
        ' The lookups run only while saving is enabled and the voucher type can still be edited.
        If cmdGrabar.Enabled And TextBox3.ReadOnly = False Then
            If Not TextBox3.Tag = 0 Then
                nomImpresora = ""
                Try
                    ' Each filter string ends in "AND IP", and the lookup helpers pair it with
                    ' IpMaquina. The printer name and the last number are therefore specific to
                    ' the workstation.
                    nomImpresora = funcion.Descripcion_Tabla("IMPRESORA", "DETPC", "CODSUCURSAL = " & TextBox17.Tag & " AND CODCOMPROBANTE = " & TextBox3.Tag & " AND IP", IpMaquina, EmpCodigo)
                    If funcion.Validar_Tabla_cod_string("ULTIMO", "DETPC", "CODSUCURSAL = " & TextBox17.Tag & " AND CODCOMPROBANTE = " & TextBox3.Tag & " AND IP", IpMaquina, EmpCodigo) = True Then
                        TextBox4.Text = funcion.Descripcion_Tabla("ULTIMO", "DETPC", "CODSUCURSAL = " & TextBox17.Tag & " AND CODCOMPROBANTE = " & TextBox3.Tag & " AND IP", IpMaquina, EmpCodigo)
                    Else
                        TextBox4.Text = ""
                    End If
                    ' The suggested number is the last one plus one, kept only while it does not
                    ' pass RANGO2. For example, ULTIMO 120 with RANGO2 120 gives 121 > 120, so the
                    ' number box is left blank.
                    If TextBox4.Text <> "" Then
                        TextBox4.Text = Val(TextBox4.Text) + 1
                        If Val(TextBox4.Text) > funcion.Validar_Tabla("RANGO2", "DETPC", "CODSUCURSAL = " & TextBox17.Tag & " AND CODCOMPROBANTE = " & TextBox3.Tag & " AND IP", IpMaquina, EmpCodigo) Then
                            TextBox4.Text = ""
                        End If
                    End If
                Catch
                    ' Any lookup failure clears the whole voucher selection, so the user has to
                    ' pick the voucher type again.
                    Mensaje("A ocurrido un error con el nombre de impresora y el último número de comprobante")
                    nomImpresora = ""
                    TextBox3.Tag = 0
                    TextBox3.Text = ""
                    Label20.Text = ""
                    TextBox4.Text = ""
                Finally
                    ' Finally runs after the Catch as well. After a failure, nomImpresora is
                    ' already empty, so the missing-printer message also appears.
                    If nomImpresora = "" Or nomImpresora = "0" Then
                        Mensaje("Esta maquina no tiene definida una impresora válida")
                    Else
                        Dim pdoc As New PrintDocument
                        pdoc.PrinterSettings.PrinterName = nomImpresora
                        ' The name counts only if PrinterSettings.IsValid reports an installed
                        ' printer by that name; otherwise nomImpresora is blanked. The
                        ' PrintDocument is disposed in both cases.
                        If pdoc.PrinterSettings.IsValid = True Then
                        Else
                            Mensaje("La impresora especificada no es válida")
                            nomImpresora = ""
                        End If
                        pdoc.Dispose()
                    End If
                End Try
            Else
                nomImpresora = ""
                TextBox4.Text = ""
            End If
        End If
    End Sub

    Private Sub Fecha1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Fecha1.Validated
        Mensaje(Fecha1.Mensaje)
        ' An invalid date sends focus back, so the user cannot leave the date field with an
        ' unparseable value.
        If IsDate(Fecha1.FechaCadena) = False Then
            Fecha1.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Choosing a client fills the client-dependent fields: customer type, credit limit, due days,
    ''' shipping address, exemption flag, salesperson and price list.
    ''' </summary>
    Private Sub TextBox2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox2.Validated
        Mensaje(funcion.validacion_codigo_tabla_dependiente(cmdGrabar, TextBox2, Label19, "CODCLIENTE", "CLIENTES", "RTRIM(APELLIDO)+' '+RTRIM(NOMBRE)", "NUMCLIENTE", EmpCodigo))
        If cmdGrabar.Enabled Then
            If TextBox2.Text <> "" Then
                TextBox11.Text = funcion.Validar_Tabla("CODTIPOCLIENTE", "CLIENTES", "NUMCLIENTE", TextBox2.Text.Trim, EmpCodigo)
                LimiteCredito = funcion.Descripcion_Tabla("'') AS NADA,ISNULL(LIMCREDITO,0", "CLIENTES", "NUMCLIENTE", TextBox2.Text.Trim, EmpCodigo)
                diasVencimiento = Val(funcion.Validar_Tabla("DIASVENCIMIENTO", "CLIENTES", "NUMCLIENTE", TextBox2.Text.Trim, EmpCodigo))
                ' A client with no due days, or a zero value, is given 30 days.
                If diasVencimiento = 0 Then
                    diasVencimiento = 30
                End If
                ' PrimerVencimiento is called only after diasVencimiento has its final value,
                ' including the 30-day default.
                PrimerVencimiento()
                TextBox18.Text = funcion.Descripcion_Tabla("DIRENVIO", "CLIENTES", "NUMCLIENTE", TextBox2.Text, EmpCodigo)
                ' ClienteExento = 1 later makes TextBox9_Validated skip the price coefficient and
                ' put every amount in txtMoneda5.
                ClienteExento = Val(funcion.Descripcion_Tabla("CLIENTEEXENTO", "CLIENTES", "NUMCLIENTE", TextBox2.Text.Trim, EmpCodigo))

                ' The salesperson is resolved in a chain: the code is taken from the client, the
                ' number from that code, and the description from that number. The order of the
                ' three lines matters.
                TextBox7.Tag = funcion.Validar_Tabla("CODVENDEDOR", "CLIENTES", "NUMCLIENTE", TextBox2.Text.Trim, EmpCodigo)
                TextBox7.Text = funcion.Descripcion_Tabla("NUMVENDEDOR", "VENDEDOR", "CODVENDEDOR", TextBox7.Tag, EmpCodigo)
                Label29.Text = funcion.Descripcion_Tabla("DESVENDEDOR", "VENDEDOR", "NUMVENDEDOR", TextBox7.Text.Trim, EmpCodigo)

                ' The price list Tag filled here is the list SugerirPrecio uses when a product is
                ' entered.
                TextBox21.Tag = funcion.Validar_Tabla("CODLISTA", "CLIENTES", "NUMCLIENTE", TextBox2.Text.Trim, EmpCodigo)
                TextBox21.Text = funcion.Descripcion_Tabla("NUMLISTA", "TIPOLISTA", "CODLISTA", TextBox21.Tag, EmpCodigo)
                Label39.Text = funcion.Descripcion_Tabla("DESLISTA", "TIPOLISTA", "CODLISTA", TextBox21.Tag, EmpCodigo)
            End If

        End If
    End Sub

    Private Sub TextBox7_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox7.Validated
        Mensaje(funcion.validacion_codigo_tabla_dependiente(cmdGrabar, TextBox7, Label29, "CODVENDEDOR", "VENDEDOR", "DESVENDEDOR", "NUMVENDEDOR", EmpCodigo))
    End Sub

    Private Sub TextBox6_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox6.Validated
        ' The currency has no description label on the form, so a throwaway Label satisfies the
        ' helper's parameter.
        Dim label As New Label
        Mensaje(funcion.validacion_codigo_tabla_dependiente(cmdGrabar, TextBox6, label, "CODMONEDA", "MONEDA", "DESMONEDA", "NUMMONEDA", EmpCodigo))
        ' A zero Tag means the code did not resolve, and the default currency is restored.
        ' Otherwise, the currency's decimals are loaded before its exchange rate.
        If TextBox6.Tag = 0 Then
            MonedaPredeterminada()
        Else
            DecimalMoneda()
            MonedaCotizacion()
        End If
    End Sub

    Private Sub TextBox9_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox9.Validated
        ' The price box is unlocked again for every product, whatever the previous line left.
        txtMoneda4.ReadOnly = False
        If TextBox9.Text <> "" Then
            ' The detail grid holds at most 15 rows while EstadoDetalle is 0, so a 16th product is
            ' refused and the line is cleared.
            If detPresupuesto.Rows.Count = 15 And EstadoDetalle = 0 Then
                MsgBox("Ha llegado al Límite de Productos en el Detalle", MsgBoxStyle.Information, "Venta")
                limpiarDetalle()
                TextBox9.Focus()
                Exit Sub
            End If
            ' The text is looked up as a barcode among active products, and the product's internal
            ' code is stored in the Tag. A Tag of 0 means no match and goes to the error branch at
            ' the end.
            TextBox9.Tag = funcion.Validar_Tabla("CODPRODUCTO", "PRODUCTOS", "CODIGOBARRA", TextBox9.Text, EmpCodigo & "AND PRODUCTOACTIVO = 1")
            ' A product listed as PRODUCTODESCUENTO in VENTASCONFIG sets productoDescuento, which
            ' decides the pricing branch below.
            If Val(TextBox9.Tag) <> 0 Then
                ' verificar si el producto tiene descuento or familia
                If funcion.Validar_Tabla("CODCONFIG", "VENTASCONFIG", "PRODUCTODESCUENTO", Val(TextBox9.Tag), EmpCodigo) > 0 Then
                    productoDescuento = True
                    txtMoneda4.ReadOnly = False
                Else
                    productoDescuento = False
                End If

                ' Row 0 of the returned table is read without a count check, so ProductoDatos has
                ' to return a row for every code that passed the barcode lookup.
                dtDatos.Rows.Clear()
                dtDatos = sentPresupuesto.ProductoDatos(CType(TextBox9.Tag, Long))

                TextBox10.Text = Me.dtDatos.Rows(0)("DESPRODUCTO")
                TextBox10.Tag = Me.dtDatos.Rows(0)("CODMONEDA")

                ' The product's decimals and exchange rate are loaded after TextBox10.Tag has the
                ' product currency, because that Tag is set just above.
                DecimalProducto()
                CotizacionMonedaProducto()

                txtMoneda18.Text = CType(Me.dtDatos.Rows(0)("ULTIMOCOSTO"), Decimal)

                TxtMoneda31.Text = CType(Me.dtDatos.Rows(0)("COSTOPP"), Decimal)

                TxtMoneda21.Text = CType(Me.dtDatos.Rows(0)("PORCENTAJEDESCUENTO"), Decimal)

                txtMoneda19.Text = CType(Me.dtDatos.Rows(0)("PORCENTAJEIVA"), Decimal)

                txtMoneda20.Text = CType(Me.dtDatos.Rows(0)("COHEFICIENTE"), Decimal)

                txtMoneda18.TextoSQL(txtMoneda18.Text)
                TxtMoneda31.TextoSQL(TxtMoneda31.Text)
                txtMoneda21.TextoSQL(txtMoneda21.Text)
                txtMoneda19.TextoSQL(txtMoneda19.Text)
                txtMoneda20.TextoSQL(txtMoneda20.Text)
                ' An ordinary product gets a suggested price from the client's price list. A zero
                ' price with no allowed override and no priority stops the line with "Producto no
                ' tiene precio".
                If productoDescuento = False Then

                    SugerirPrecio(CType(TextBox9.Tag, Long), CType(TextBox21.Tag, Long))
                    ' verificar si el producto tiene precio de lista definido
                    If MODIFICAPRECIO = False And txtMoneda4.Text = "0" And RetornarPrioridad = 0 Then
                        SugerirPrecio(CType(TextBox9.Tag, Long), CType(TextBox21.Tag, Long))
                        If txtMoneda4.Text = "0" Then
                            Mensaje("Producto no tiene precio")
                            limpiarDetalle()
                            TextBox9.Focus()
                            Exit Sub
                        End If
                    End If
                    ' PrecioSinIva keeps the list price before the coefficient is applied.
                    PrecioSinIva = txtMoneda4.Text

                    precioventalista = txtMoneda4.Text

                    ' An exempt client keeps the bare list price. Other clients pay the list price
                    ' times COHEFICIENTE, rounded to canDecimales. A zero coefficient is turned
                    ' into 1 so the price is not wiped out. For example, 100 × 1.5 with 2 decimals
                    ' gives 150.00.
                    If ClienteExento = 1 Then
                        txtMoneda4.TextoSQL(precioventalista)
                    Else
                        If CDec(txtMoneda20.Text) = 0 Then
                            txtMoneda20.Text = 1
                        End If
                        txtMoneda4.TextoSQL(Math.Round(precioventalista * CDec(txtMoneda20.Text), canDecimales))
                    End If
                    ' precioventalista is reloaded so that it holds the adjusted price, which is
                    ' the floor the MODIFICAPRECIO = 2 check compares against.
                    precioventalista = txtMoneda4.Text
                Else
                    ' A discount product is entered at price 0, with a quantity of 1 if none was
                    ' typed.
                    If txtMoneda3.Text = "" Then
                        txtMoneda3.TextoSQL(1)
                    End If
                    txtMoneda4.TextoSQL(0)
                End If
                If cmdGrabar.Enabled And txtMoneda3.Text <> "" Then

                    Dim cant As Decimal = txtMoneda3.Text
                    Dim price As Decimal = txtMoneda4.Text
                    ' verificar si el precio del producto va a ser modificado
                    ' modifica precio en caso de que precio sea menor al de la lista
                    If MODIFICAPRECIO = 2 Then
                        ' With MODIFICAPRECIO = 2, a price below the adjusted list price is pushed
                        ' back up to it, and focus returns to the price box.
                        If price < precioventalista Then
                            Mensaje("El precio ingresado no puede ser menor al precio de lista")
                            txtMoneda4.TextoSQL(precioventalista)
                            price = precioventalista
                            txtMoneda4.Focus()
                        End If
                    End If
                    ' The line amount is quantity × price, rounded to canDecimales. Decimal
                    ' Math.Round rounds a midpoint to the even digit, so 2.5 × 1.25 = 3.125
                    ' becomes 3.12. A non-exempt product with 0 in the PORCENTAJEIVA box puts the
                    ' amount in txtMoneda5. Any other percentage puts it in txtMoneda6, and the
                    ' other box is set to 0.
                    If ClienteExento <> 1 Then
                        If txtMoneda19.Text = 0 Then
                            txtMoneda5.TextoSQL(Math.Round(cant * price, canDecimales))
                            txtMoneda6.Text = 0
                        Else
                            txtMoneda5.Text = 0
                            txtMoneda6.TextoSQL(Math.Round(cant * price, canDecimales))
                        End If
                    Else
                        ' For exempt clients, the amount always goes to txtMoneda5, whatever the
                        ' product's percentage.
                        txtMoneda5.TextoSQL(Math.Round(cant * price, canDecimales))
                        txtMoneda6.Text = 0
                    End If

                End If
            Else
                ' An unknown or inactive barcode clears the pending line and keeps focus in the
                ' product box.
                Mensaje("El codigo de producto no existe")
                limpiarDetalle()
                TextBox9.Focus()
                Exit Sub
            End If
        End If
    End Sub
End Class
