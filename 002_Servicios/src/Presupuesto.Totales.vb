' Windows Forms quote screen logic: loads a saved quote into the header controls, sets the status
' controls, totals the detail lines, looks up a suggested price, and handles the buttons, the
' detail grid and keyboard entry on the header fields. AsignarDataBindsBuscar binds each control
' to a column of the quote query, reads the first row, then drops every binding so the loaded
' values stay as plain control text. MakeTotales and SugerirPrecio read and write form fields
' (descuentogra, descuentoexe, precioventalista, canDecimales) and the Tag of several text boxes,
' which hold internal codes while Text holds the visible number. The KeyPress handlers chain focus
' on Enter and open a lookup dialog on "*" that fills a control's Tag, Text and label together.
Imports System.Data
Imports System.Windows.Forms
Partial Public Class Presupuesto
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Loads the quote whose number is in TextBox1 (read with Val, so non-numeric text becomes 0).
    ''' Each control is bound to a column of dtDescripcion and shows the table's current row, then
    ''' all bindings are removed. The status, payment mode, totals, detail lines and linked sale are
    ''' filled last.
    ''' </summary>
    Private Sub AsignarDataBindsBuscar(ByVal parametro_busqueda As Long)

        ' Bindings from a previous load must be removed first; adding a second binding to the same
        ' property of a control throws an ArgumentException in Windows Forms.
        LimpiarDatabinds()
        LimpiarDatabindsMoneda()

        dtDescripcion.Rows.Clear()

        ' This table is the data source for every binding below, so it must be assigned before any
        ' binding is added.
        dtDescripcion = sentPresupuesto.DsRecorrerDescripcion(Val(TextBox1.Text.Trim))

        ' Text holds the number the user sees and Tag holds the internal code; the printer lookup
        ' and the quick-client dialog read the Tag.
        TextBox17.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMSUCURSAL"))
        TextBox17.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODSUCURSAL"))
        Label31.DataBindings.Add(New Binding("Text", dtDescripcion, "DESSUCURSAL"))


        TextBox2.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMCLIENTE"))
        TextBox2.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODCLIENTE"))
        Label19.DataBindings.Add(New Binding("Text", dtDescripcion, "NOMBRECLIENTE"))

        ' Keep the branch and voucher Tag bindings above the printer lookup, whose filter is built
        ' from TextBox17.Tag and TextBox3.Tag.
        TextBox3.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMTIPOCOMPRO"))
        TextBox3.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODCOMPROBANTE"))
        Label20.DataBindings.Add(New Binding("Text", dtDescripcion, "DESCOMPROBANTE"))

        'VERIFICAR SI EXISTE IMPRESORA CONFIGURADA EN EL SISTEMA
        nomImpresora = funcion.Descripcion_Tabla("IMPRESORA", "DETPC", _
        "CODSUCURSAL = " & TextBox17.Tag & " AND CODCOMPROBANTE = " & TextBox3.Tag & " AND IP", IpMaquina, EmpCodigo)

        TextBox4.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMPRESUPUESTO"))

        Fecha1.DataBindings.Add(New Binding("Text", dtDescripcion, "FECHAPRESUPUESTO"))

        TextBox7.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODVENDEDOR"))
        TextBox7.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMVENDEDOR"))
        Label29.DataBindings.Add(New Binding("Text", dtDescripcion, "DESVENDEDOR"))

        ' With no rows, CheckBox1.Tag keeps its previous value, so the Select Case below acts on
        ' the earlier quote's status.
        If dtDescripcion.Rows.Count > 0 Then
            CheckBox1.Tag = dtDescripcion.Rows(0).Item("ESTADO")
        End If
        ' 0 pending keeps the quote editable; 1 accepted, 2 rejected and 3 invoiced lock GroupBox1
        ' and cmdModificar. Any other value leaves the status controls as they were.
        Select Case CheckBox1.Tag
            Case 0
                lblEstadoPresupuesto.Text = "PENDIENTE"
                rbtAceptado.Checked = False
                rbtRechazado.Checked = False
                GroupBox1.Enabled = True

                cmdModificar.Enabled = True

            Case 1
                lblEstadoPresupuesto.Text = "ACEPTADO"
                rbtAceptado.Checked = True
                rbtRechazado.Checked = False
                GroupBox1.Enabled = False

                cmdModificar.Enabled = False

            Case 2
                lblEstadoPresupuesto.Text = "RECHAZADO"
                rbtAceptado.Checked = False
                rbtRechazado.Checked = True
                GroupBox1.Enabled = False

                cmdModificar.Enabled = False

            ' Invoiced leaves rbtAceptado checked, the same as case 1; only the label text
            ' differs.
            Case 3
                lblEstadoPresupuesto.Text = "FACTURADO"
                rbtAceptado.Checked = True
                rbtRechazado.Checked = False
                GroupBox1.Enabled = False
                cmdModificar.Enabled = False
        End Select

        TextBox11.DataBindings.Add(New Binding("Text", dtDescripcion, "TIPOVENTA"))

        TextBox21.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMLISTA"))
        TextBox21.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODLISTA"))
        Label39.DataBindings.Add(New Binding("Text", dtDescripcion, "DESLISTA"))

        ' A payment mode of 1 checks RadioButton1; any other value, 0 included, checks
        ' RadioButton2.
        RadioButton1.DataBindings.Add(New Binding("Tag", dtDescripcion, "MODALIDADPAGO"))

        If Val(RadioButton1.Tag) = 1 Then
            RadioButton1.Checked = True
        Else
            RadioButton2.Checked = True
        End If

        TextBox6.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMMONEDA"))
        TextBox6.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODMONEDA"))

        ' Runs once the loaded currency code is in TextBox6 and before any amount field is bound.
        DecimalMoneda()
        DecimalCotizacion()

        TxtMoneda1.DataBindings.Add(New Binding("Text", dtDescripcion, "COTIZACION1"))
        TxtMoneda2.DataBindings.Add(New Binding("Text", dtDescripcion, "COTIZACION2"))
        TxtMoneda7.DataBindings.Add(New Binding("Text", dtDescripcion, "TOTALEXENTA"))
        TxtMoneda8.DataBindings.Add(New Binding("Text", dtDescripcion, "TOTALGRAVADA"))
        TxtMoneda10.DataBindings.Add(New Binding("Text", dtDescripcion, "TOTALDESCUENTO"))
        TxtMoneda11.DataBindings.Add(New Binding("Text", dtDescripcion, "TOTALIVA"))
        TxtMoneda17.DataBindings.Add(New Binding("Text", dtDescripcion, "PORCENTAJEDESCUENTO"))

        TextBox18.DataBindings.Add(New Binding("Text", dtDescripcion, "DIRENVIO"))

        'Limpiar Databind cargados.
        LimpiarDatabinds()
        ' After the bindings are removed the controls keep the values they showed, so later edits
        ' no longer reach dtDescripcion.
        LimpiarDatabindsMoneda()

        'Cargar Codigos en los Campos de Datos TextBox de la Moneda y TextBox_Iva
        TxtMoneda1.TextoSQL(TxtMoneda1.Text)
        TxtMoneda2.TextoSQL(TxtMoneda2.Text)
        TxtMoneda7.TextoSQL(TxtMoneda7.Text)
        TxtMoneda8.TextoSQL(TxtMoneda8.Text)
        ' TxtMoneda9 and TxtMoneda12 are not bound above, so they are passed whatever text they
        ' already held; MakeTotales writes both.
        TxtMoneda9.TextoSQL(TxtMoneda9.Text)
        TxtMoneda10.TextoSQL(TxtMoneda10.Text)
        TxtMoneda11.TextoSQL(TxtMoneda11.Text)
        TxtMoneda12.TextoSQL(TxtMoneda12.Text)

        TxtMoneda17.TextoSQL(TxtMoneda17.Text)

        CargarDetalle()

        ' Returns the sale code linked to this quote through VENTASPRESUPUESTO; a value above 0
        ' means the quote already has a sale.
        CheckBox2.Tag = funcion.Validar_Tabla_Sin_Empresa("CODVENTA", "VENTASPRESUPUESTO", "CODPRESUPUESTO", TextBox1.Text)

        If CheckBox2.Tag > 0 Then
            CheckBox2.Checked = True
            ' The caption shows the sale number looked up by that code within the current company,
            ' EmpCodigo.
            CheckBox2.Text = "Venta Nº " & funcion.Descripcion_Tabla("NUMVENTA", "VENTAS", "CODVENTA", CheckBox2.Tag, EmpCodigo)
        Else
            CheckBox2.Checked = False
            CheckBox2.Text = "Venta"
        End If
    End Sub

    ''' <summary>
    ''' Sums the Exenta, Gravada, Iva, Descuento and cantidad columns over every detail row and
    ''' writes the totals into the TxtMoneda fields. Gravada is treated as including IVA: the net
    ''' taxed amount is Gravada minus IVA. With no rows every total is 0.
    ''' </summary>
    Private Sub MakeTotales()
        Dim i As Integer
        Dim valorFila As Decimal

        Dim ImporteExenta As Decimal
        Dim ImporteGravada As Decimal
        Dim ImporteGravadaNeta As Decimal
        Dim ImporteIva As Decimal
        Dim ImporteDescuento As Decimal
        Dim ImporteCantidad As Decimal

        Dim importeRetencion As Decimal
        Dim multiplicador As Integer

        Dim strIva, strGravada As String

        ' multiplicador stays 1 for the whole method, so the net taxed amount below always takes
        ' the Gravada minus IVA branch.
        multiplicador = 1

        ' These form fields are reset each call so they hold only this pass's split of the
        ' discount.
        descuentogra = 0
        descuentoexe = 0

        Dim cantidadDetalle As Integer = detPresupuesto.Rows.Count

        ' The counter runs from 1, so each row is read at index i - 1.
        For i = 1 To cantidadDetalle

            valorFila = detPresupuesto.Rows(i - 1)("Exenta")
            ImporteExenta = ImporteExenta + valorFila

            valorFila = detPresupuesto.Rows(i - 1)("Gravada")
            ImporteGravada = ImporteGravada + valorFila

            valorFila = detPresupuesto.Rows(i - 1)("Iva")
            ImporteIva = ImporteIva + valorFila

            ' A line counts as taxed when its IVA is above 0; zero-IVA lines add their discount to
            ' the exempt share instead.
            If detPresupuesto.Rows(i - 1)("Iva") > 0 Then
                descuentogra = descuentogra + CType(detPresupuesto.Rows(i - 1)("Descuento"), Decimal)
            Else
                descuentoexe = descuentoexe + CType(detPresupuesto.Rows(i - 1)("Descuento"), Decimal)
            End If


            valorFila = detPresupuesto.Rows(i - 1)("Descuento")
            ImporteDescuento = ImporteDescuento + valorFila

            valorFila = detPresupuesto.Rows(i - 1)("cantidad")
            ImporteCantidad = ImporteCantidad + valorFila
            valorFila = 0
        Next


        '-------------------------------------------------------------------------
        'Total Descuento
        With TxtMoneda10
            .TextoSQL(CStr(ImporteDescuento))
        End With

        ' Subtotal before discount. Example: exenta 100 and gravada 220 give 320 here; with a
        ' discount of 20, TxtMoneda12 gets 300.
        TxtMoneda9.TextoSQL(CStr(ImporteExenta + ImporteGravada))

        TxtMoneda7.TextoSQL(CStr(ImporteExenta))
        TxtMoneda8.TextoSQL(CStr(ImporteGravada))

        ' IVA is rounded to canDecimales before it is shown and before the net taxed amount is
        ' derived from it.
        ImporteIva = Math.Round(ImporteIva, canDecimales)
        If multiplicador = 0 Then
            TxtMoneda11.Text = CStr(ImporteIva)
            importeRetencion = ImporteIva
        Else
            TxtMoneda11.Text = CStr(ImporteIva)
            importeRetencion = ImporteIva
        End If
        TxtMoneda11.TextoSQL(CStr(importeRetencion))

        ' CStr uses the current culture. With a comma decimal separator, 1234,5 loses no points
        ' and the comma becomes a point, giving "1234.5" in the Tag.
        strIva = CStr(ImporteIva)
        strIva = strIva.Replace(".", "")
        strIva = strIva.Replace(",", ".")
        TxtMoneda11.Tag = strIva

        If multiplicador = 1 Then
            ' Example: gravada 220 with IVA 20 gives a net taxed amount of 200, rounded to
            ' canDecimales and stored in TxtMoneda8.Tag the same way as the IVA.
            ImporteGravadaNeta = ImporteGravada - ImporteIva
        Else
            ImporteGravadaNeta = ImporteGravada
        End If
        ImporteGravadaNeta = Math.Round(ImporteGravadaNeta, canDecimales)
        strGravada = CStr(ImporteGravadaNeta)
        strGravada = strGravada.Replace(".", "")
        strGravada = strGravada.Replace(",", ".")
        TxtMoneda8.Tag = strGravada
        ' Grand total: exempt plus taxed minus the summed line discounts; IVA is not added again
        ' because Gravada already contains it.
        TxtMoneda12.TextoSQL(CStr(ImporteExenta + ImporteGravada - ImporteDescuento))
    End Sub

    ''' <summary>
    ''' Fetches every price row of the product for the company and branch, then picks one using the
    ''' list code, the quote currency (TextBox6.Tag) and the priority (TextBox14.Tag). The chosen
    ''' price goes to precioventalista and TxtMoneda4; if no row matches in any pass, both get 0.
    ''' </summary>
    Public Sub SugerirPrecio(ByVal codigo As Long, ByVal CODIGO_LISTA As Long)
        'obtenemos el precio del producto segun la lista elegida
        Dim i, contador As Integer
        Dim precio, cotizacionListaPrecio, precioventaDolar, cotizacionDocumento As Decimal

        Dim CODIGO_MONEDA_COMPRA As Long
        Dim COD_LISTA_PRECIO As Long

        COD_LISTA_PRECIO = CODIGO_LISTA

        detPrecio = sentPresupuesto.ProductoPrecio(codigo, EmpCodigo, SucCodigo)

        precio = 0
        contador = 1
        ' Up to five passes over the same price rows, each looser than the last: list, currency
        ' and priority; list and currency; list with the currency in TextBox15.Tag; list with the
        ' currency in TextBox16.Tag; list alone. The first match ends the search.
        Do

            ' Each pass walks all rows from the top, so in the worst case the rows are visited
            ' five times.
            For i = 0 To detPrecio.Rows.Count - 1
                CODIGO_MONEDA_COMPRA = detPrecio.Rows(i)("codmoneda")
                'Tomamos decimales de moneda de compra
                DecimalPrecio(CODIGO_MONEDA_COMPRA)
                CotizacionMonedaPrecio(CODIGO_MONEDA_COMPRA)

                txtPrecio.Text = detPrecio.Rows(i)("precioventa")
                ' precioventaDolar keeps this row's price in its own currency for the conversions
                ' in cases 3 to 5.
                precioventaDolar = CDec(txtPrecio.Text)

                Dim codigoListaFila As Decimal = detPrecio.Rows(i)("codlista")

                Select Case contador

                    Case 1  'Lista, moneda y prioridad iguales que el presupuesto
                        ' And, not AndAlso, so all three comparisons are evaluated; the Tags are
                        ' compared late-bound against the row values.
                        If detPrecio.Rows(i).Item("codlista") = COD_LISTA_PRECIO _
                            And detPrecio.Rows(i).Item("codmoneda") = TextBox6.Tag _
                            And detPrecio.Rows(i).Item("codprioridad") = TextBox14.Tag Then
                            txtPrecio.Text = detPrecio.Rows(i).Item("precioventa")
                            precio = CDec(txtPrecio.Text)
                            Exit Do
                        End If

                    Case 2  'Means Lista and Moneda son iguales que el presupuesto
                        If detPrecio.Rows(i).Item("CODLISTA") = COD_LISTA_PRECIO _
                          And detPrecio.Rows(i).Item("codmoneda") = TextBox6.Tag Then
                            txtPrecio.Text = detPrecio.Rows(i).Item("precioventa")
                            precio = CDec(txtPrecio.Text)
                            Exit Do
                        End If

                    Case 3 'Means Lista  iguales y moneda diferente pero tengo la cotizacion de esa moneda
                        If detPrecio.Rows(i).Item("CODLISTA") = COD_LISTA_PRECIO _
                          And detPrecio.Rows(i).Item("codmoneda") = TextBox15.Tag Then

                            ' Converted price is the list price times the list currency's rate
                            ' divided by the document rate, rounded to canDecimales. Example: 10
                            ' at rate 7000 with document rate 1 gives 70000. A document rate of 0
                            ' makes the Decimal division throw DivideByZeroException.
                            cotizacionDocumento = CDec(TxtMoneda1.Text)
                            cotizacionListaPrecio = CDec(TxtMoneda24.Text)
                            txtPrecio.Text = funcion.Ajuste(precioventaDolar * cotizacionListaPrecio / cotizacionDocumento, canDecimales)
                            precio = CDec(txtPrecio.Text)
                            Exit Do
                        End If
                    Case 4 'Means Lista  iguales y moneda diferente pero tengo la cotizacion de esa moneda
                        If detPrecio.Rows(i).Item("CODLISTA") = COD_LISTA_PRECIO _
                          And detPrecio.Rows(i).Item("codmoneda") = TextBox16.Tag Then

                            cotizacionDocumento = CDec(TxtMoneda1.Text)
                            cotizacionListaPrecio = CDec(TxtMoneda24.Text)
                            txtPrecio.Text = funcion.Ajuste(precioventaDolar * cotizacionListaPrecio / cotizacionDocumento, canDecimales)
                            precio = CDec(txtPrecio.Text)
                            Exit Do
                        End If
                    ' Any currency is accepted here; a row already in the document currency would
                    ' have matched in pass 2.
                    Case 5
                        If detPrecio.Rows(i).Item("CODLISTA") = COD_LISTA_PRECIO Then
                            cotizacionDocumento = CDec(TxtMoneda1.Text)
                            cotizacionListaPrecio = CDec(TxtMoneda24.Text)
                            txtPrecio.Text = funcion.Ajuste(precioventaDolar * cotizacionListaPrecio / cotizacionDocumento, canDecimales)
                            precio = CDec(txtPrecio.Text)
                            Exit Do
                        End If
                End Select
            Next

            ' Reached only when a whole pass finds no match; the next pass relaxes the condition.
            contador = contador + 1

        Loop While contador <= 5

        ' precio is still 0 when every pass failed, so a missing price shows as zero.
        precioventalista = precio

        TxtMoneda4.Text = precio

    End Sub

#Region "Botones de Navegacion"

    ''' <summary>
    ''' The toolbar buttons only delegate to form routines of the same name; behaviour changes
    ''' belong in those routines.
    ''' </summary>
    Private Sub cmdNuevo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNuevo.Click
        Nuevo()
    End Sub

    Private Sub cmdImprimir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdImprimir.Click
        Imprimir()
    End Sub

    Private Sub cmdGrabar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdGrabar.Click
        Grabar()
    End Sub

    Private Sub cmdCancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancelar.Click
        Cancelar()
    End Sub

    Private Sub cmdEliminar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdEliminar.Click
        Eliminar()
    End Sub

    Private Sub cmdPrimero_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPrimero.Click
        Primero()
    End Sub

    Private Sub cmdAnterior_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAnterior.Click
        Anterior()
    End Sub

    Private Sub cmdSiguiente_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSiguiente.Click
        Siguiente()
    End Sub

    Private Sub cmdUltimo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdUltimo.Click
        Ultimo()
    End Sub

#End Region

#Region "Detalles"

    ''' <summary>
    ''' Writes the marker "linea" into txtFocus and moves focus there; the click does nothing else.
    ''' </summary>
    Private Sub Volcar2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Volcar2.Click
        txtFocus.Text = "linea"
        txtFocus.Focus()
    End Sub

    Private Sub Borrar2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Borrar2.Click
        EliminarDetalle()
    End Sub

    Private Sub cmdBuscar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBuscar.Click
        Buscar()
    End Sub

#End Region

#Region "Datagrid"

    ''' <summary>
    ''' While editing (cmdGrabar enabled) focus goes to TextBox9; otherwise it goes to cmdNuevo.
    ''' </summary>
    Private Sub dgDetalle_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgDetalle.Scroll
        'Al realizar un Scrool Down, hay que posicionarse en un elemento no visible, y
        'luego a otro que si lo sea, porque por ejemplo Tab, no hace scroll Down 
        If cmdGrabar.Enabled = True Then
            TextBox9.Focus()
        Else
            cmdNuevo.Focus()
        End If
    End Sub

#End Region

#Region "Keys PRESS CABECERA"

    ''' <summary>
    ''' Has no Handles clause, so it runs only if wired up elsewhere; when it runs it discards every
    ''' key typed.
    ''' </summary>
    Private Sub TxtMoneda27_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        e.Handled = True
    End Sub

    ''' <summary>
    ''' Outside edit mode a click only moves focus to cmdNuevo. Otherwise the clicked row's first
    ''' column goes into Linea, the row is selected and CargarLinea loads it into the entry fields.
    ''' </summary>
    Private Sub dgDetalle_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles dgDetalle.MouseUp
        If cmdGrabar.Enabled = False Then
            cmdNuevo.Focus()
            Exit Sub
        End If
        Try

            Dim dg As DataGrid = CType(sender, DataGrid)
            Dim hti As DataGrid.HitTestInfo = dg.HitTest(e.X, e.Y)
            Linea = dgDetalle(hti.Row, 0)
            dgDetalle.Select(hti.Row)
            ' Any exception from the hit test, the cell read or CargarLinea is swallowed; Finally
            ' still moves focus to TextBox9 every time.
            CargarLinea()

        Catch ex As Exception
        Finally
            TextBox9.Focus()
        End Try
    End Sub

#Region "Mueve iconos"

    ''' <summary>
    ''' Hover swap: moving over Volcar1 shows Volcar2 in its place, and leaving Volcar2 restores
    ''' Volcar1; Borrar1 and Borrar2 work the same way.
    ''' </summary>
    Private Sub Volcar1_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Volcar1.MouseMove
        Volcar1.Visible = False
        Volcar2.Visible = True
    End Sub

    Private Sub Volcar2_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Volcar2.MouseLeave
        Volcar1.Visible = True
        Volcar2.Visible = False
    End Sub

    Private Sub Borrar1_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Borrar1.MouseMove
        Borrar1.Visible = False
        Borrar2.Visible = True
    End Sub

    Private Sub Borrar2_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Borrar2.MouseLeave
        Borrar1.Visible = True
        Borrar2.Visible = False
    End Sub

#End Region

#End Region

    ''' <summary>
    ''' Only characters in strCadena pass: letters, Spanish accented letters, digits, "/&amp;#@",
    ''' space, asterisk, backspace (8) and Enter (13). Any other key sets numero to 0 and is
    ''' swallowed at the end.
    ''' </summary>
    Private Sub TextBox17_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox17.KeyPress
        Dim numero As Short
        numero = CShort(Asc(e.KeyChar))

        Dim strCadena As Object = "abcdefghijklmnñopqrstuvwxyzABCDEFGHIJKLMNÑOPQRSTUVWXYZáéíóúÁÉÍÓÚ/&#@0123456789" & Chr(8) & Chr(13) & " *"

        If InStr(strCadena, Chr(numero)) = 0 Then
            numero = 0
        End If

        ' Enter is not marked handled; it only moves focus on to TextBox3.
        If numero = 13 Then
            TextBox3.Focus()
        End If

        If numero = 42 Then 'PRESIONO EL ASTERISCO BUSCAR
            MdBuscador.Buscar_Tabla("SUCURSAL", "DESSUCURSAL", "CODSUCURSAL", "NUMSUCURSAL", "Buscar Sucursal", "", "", "", "", "", "", "", "", "", "", "", "")
            ' A key of "0" means the lookup was closed without a choice, so the branch fields are
            ' left unchanged.
            If MdBuscador.Campo_clave_tablas <> "0" Then
                TextBox17.Tag = Val(MdBuscador.Campo_clave_tablas)
                TextBox17.Text = MdBuscador.Campo_numero_tablas
                Label31.Text = MdBuscador.Campo_descripcion_tablas
            End If

            e.Handled = True ' esto elimina el asterisco mostrado

        End If

        If numero = 0 Then
            e.Handled = True
        End If


    End Sub

    ''' <summary>
    ''' Unlike TextBox17 there is no character filter, so numero is 0 only for a NUL character and
    ''' ordinary keys are typed as usual.
    ''' </summary>
    Private Sub TextBox3_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox3.KeyPress
        Dim numero As Short
        numero = CShort(Asc(e.KeyChar))
        If numero = 13 Then
            TextBox5.Focus()
        End If

        If numero = 42 Then 'PRESIONO EL ASTERISCO BUSCAR
            MdBuscador.Buscar_Tabla("TIPOCOMPROBANTE", "DESCOMPROBANTE", "CODCOMPROBANTE", "NUMTIPOCOMPRO", "Buscar Tipo de Comprobante", "", "", "", "", "", "", "", "", "", "", "", "")
            If MdBuscador.Campo_clave_tablas <> 0 Then
                TextBox3.Tag = Val(MdBuscador.Campo_clave_tablas)
                TextBox3.Text = MdBuscador.Campo_numero_tablas
                Label20.Text = MdBuscador.Campo_descripcion_tablas
            End If
            e.Handled = True ' esto elimina el asterisco mostrado
        End If

        If numero = 0 Then
            e.Handled = True
        End If

    End Sub

    ''' <summary>
    ''' The asterisk shows the date control's own Mensaje text instead of opening a lookup.
    ''' </summary>
    Private Sub Fecha1_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Fecha1.KeyPress
        Dim numero As Short

        numero = CShort(Asc(e.KeyChar))
        If numero = 13 Then
            TextBox5.Focus()
        End If

        If numero = 42 Then 'PRESIONO EL ASTERISCO BUSCAR
            Mensaje(Fecha1.Mensaje)
            e.Handled = True ' esto elimina el asterisco mostrado
        End If

        If numero = 0 Then
            e.Handled = True
        End If
    End Sub


    ''' <summary>
    ''' Keys must be in StringCadena; Enter, "+" and "*" take effect only if StringCadena contains
    ''' them, and anything else is swallowed.
    ''' </summary>
    Private Sub TextBox2_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox2.KeyPress
        Dim numero As Short

        numero = CShort(Asc(e.KeyChar))

        If InStr(StringCadena, Chr(numero)) = 0 Then  'verifica que sea numero con punto
            numero = 0
        Else
            If numero = 13 Then
                TextBox9.Focus()
            End If

            ' "+" opens the quick-client dialog for the branch in TextBox17.Tag. OK copies the new
            ' client's number and name; cancelling clears the client code, number and label.
            If numero = 43 Then
                Mensaje("Ingrese datos del Nuevo Cliente")

                Dim F As New ClienteRapido

                F.codSucursal = TextBox17.Tag
                F.win = WinPopup1

                If F.ShowDialog = Windows.Forms.DialogResult.OK Then

                    TextBox2.Text = F.TextBox1.Text
                    Label19.Text = F.TextBox3.Text + " " + F.TextBox2.Text

                Else
                    TextBox2.Tag = 0
                    TextBox2.Text = ""
                    Label19.Text = ""
                End If
                F.Dispose()
                Me.Enabled = True

                TextBox2.Focus()
                ' Runs the validation handler so the client's data is loaded from the number now
                ' in TextBox2.
                TextBox2_Validated(sender, e) 'para que nos traiga los datos del Cliente
                ' Setting numero to 0 swallows the "+" and also keeps the asterisk branch below
                ' from running.
                numero = 0
            End If


            If numero = 42 Then 'PRESIONO EL ASTERISCO BUSCAR
                ' The lookup shows the trimmed surname and first name as the description, with RUC
                ' and NUMCEDULA as extra search columns.
                MdBuscador.Buscar_Tabla("CLIENTES", "(RTRIM(APELLIDO)+' '+ RTRIM(NOMBRE))", "CODCLIENTE", "NUMCLIENTE", "Buscar Clientes", _
                "", "", "", "RUC", "Ruc", _
                "NUMCEDULA", "Cédula", "", "", "", "", "")
                If MdBuscador.Campo_clave_tablas <> "0" Then
                    TextBox2.Tag = Val(MdBuscador.Campo_clave_tablas)
                    TextBox2.Text = MdBuscador.Campo_numero_tablas
                    Label19.Text = MdBuscador.Campo_descripcion_tablas
                End If
                e.Handled = True
            End If


        End If

        If numero = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Enter moves on to the delivery address TextBox18; "*" opens the salesperson lookup and fills
    ''' its code, number and label.
    ''' </summary>
    Private Sub TextBox7_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox7.KeyPress
        Dim numero As Short
        numero = CShort(Asc(e.KeyChar))
        If numero = 13 Then
            TextBox18.Focus()
        End If

        If numero = 42 Then 'PRESIONO EL ASTERISCO BUSCAR
            MdBuscador.Buscar_Tabla("VENDEDOR", "DESVENDEDOR", "CODVENDEDOR", "NUMVENDEDOR", "Buscar Vendedor", "", "", "", "", "", "", "", "", "", "", "", "")
            If MdBuscador.Campo_clave_tablas <> "0" Then
                TextBox7.Tag = Val(MdBuscador.Campo_clave_tablas)
                TextBox7.Text = MdBuscador.Campo_numero_tablas
                Label29.Text = MdBuscador.Campo_descripcion_tablas
            End If
            e.Handled = True ' esto elimina el asterisco mostrado
        End If

        If numero = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Enter moves on to TextBox9; other keys are typed as usual.
    ''' </summary>
    Private Sub TextBox18_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox18.KeyPress
        Dim numero As Short

        numero = CShort(Asc(e.KeyChar))
        If numero = 13 Then
            TextBox9.Focus()
        End If

        If numero = 0 Then
            e.Handled = True
        End If


    End Sub

    ''' <summary>
    ''' The currency lookup fills only Tag and Text, with no label. TextBox6.Tag is the currency
    ''' SugerirPrecio treats as the quote's own.
    ''' </summary>
    Private Sub TextBox6_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox6.KeyPress
        Dim numero As Short

        numero = CShort(Asc(e.KeyChar))
        If numero = 42 Then
            MdBuscador.Buscar_Tabla("MONEDA", "DESMONEDA", "CODMONEDA", "NUMMONEDA", "Buscar Moneda", "", "", "", "", "", "", "", "", "", "", "", "")
            If MdBuscador.Campo_clave_tablas <> "0" Then
                TextBox6.Tag = Val(MdBuscador.Campo_clave_tablas)
                TextBox6.Text = MdBuscador.Campo_numero_tablas
            End If
            e.Handled = True
        End If

        If numero = 13 Then
            TxtMoneda1.Focus()
        End If

        If numero = 0 Then
            e.Handled = True
        End If

    End Sub

    ''' <summary>
    ''' Handles TxtMoneda1; Enter moves on to the discount percentage TxtMoneda17, which in turn
    ''' passes Enter on to TextBox9.
    ''' </summary>
    Private Sub txtCotizacion1_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda1.KeyPress
        Dim numero As Short

        numero = CShort(Asc(e.KeyChar))

        If numero = 13 Then
            TxtMoneda17.Focus()
        End If

        If numero = 0 Then
            e.Handled = True
        End If
    End Sub


    ''' <summary>
    ''' Last step of the Enter chain from TextBox6 through TxtMoneda1; other keys are typed as
    ''' usual.
    ''' </summary>
    Private Sub TxtMoneda17_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda17.KeyPress
        Dim numero As Short

        numero = CShort(Asc(e.KeyChar))

        If numero = 13 Then
            TextBox9.Focus()
        End If

        If numero = 0 Then
            e.Handled = True
        End If
    End Sub

End Class
