' Manages the line items of a budget form. One line at a time is entered in fields, priced, and
' then committed to the in-memory detPresupuesto table that MakeTable builds and the grid shows.
' The quantity and price handlers put the line amount in TxtMoneda5 when the line is exempt and in
' TxtMoneda6 when it is taxed, choosing by the line's IVA percentage and whether the client is
' exempt. MakeDataSet later reads whether TxtMoneda6 is "0" to choose the tax treatment, so the
' two fields must stay in step. MakeDataSet overwrites row Linea when EstadoDetalle is 2 and
' otherwise appends a row, then calls MakeTotales. CargarDetalle replays stored lines through
' these same fields, and the header discount handler rewrites every row in place.
Option Strict Off
Option Explicit On 
Imports CrystalDecisions.Windows.Forms
Imports CrystalDecisions.Shared
Imports System.Runtime.InteropServices


Partial Public Class Presupuesto
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Runs when the quantity field loses focus. It recomputes the line amount only while cmdGrabar
    ''' is enabled, and it needs a price in TxtMoneda4 first. For example, with quantity 3, price
    ''' 12.50 and canDecimales 2, the amount is 37.50. That amount goes to TxtMoneda5 when
    ''' TxtMoneda19 is 0 or the client is exempt, and to TxtMoneda6 otherwise.
    ''' </summary>
    Private Sub TxtMoneda3_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtMoneda3.Validated
        Dim canti As Decimal
        Dim preciov As Decimal
        Dim exenta As Decimal
        Dim gravada As Decimal
        Dim CostoProm As Decimal

        ' A blank quantity becomes 1 before CDec runs, so the conversion below does not fail on an
        ' empty string.
        If TxtMoneda3.Text = "" Then
            TxtMoneda3.TextoSQL(1)
        End If
        If TxtMoneda4.Text = "" Then
            Exit Sub
        End If
        canti = CDec(TxtMoneda3.Text)
        TxtMoneda3.TextoSQL(canti)
        If cmdGrabar.Enabled Then
            CostoProm = sentPresupuesto.ProductoSucursal(TextBox9.Tag, TextBox17.Tag)
            preciov = CDec(TxtMoneda4.Text)
            ' The other amount field is set to 0 because MakeDataSet tests TxtMoneda6 for the text
            ' "0" to decide whether the line is exempt.
            If ClienteExento <> 1 Then
                If CDbl(TxtMoneda19.Text) = 0 Then
                    TxtMoneda5.TextoSQL(System.Math.Round(canti * preciov, canDecimales))
                    TxtMoneda6.Text = 0
                Else
                    TxtMoneda5.Text = 0
                    TxtMoneda6.TextoSQL(System.Math.Round(canti * preciov, canDecimales))
                End If
            Else
                TxtMoneda5.TextoSQL(System.Math.Round(canti * preciov, canDecimales))
                TxtMoneda6.Text = 0
            End If
        End If
    End Sub
    ''' <summary>
    ''' Runs when the price field loses focus. A negative price is treated as a discount line, and a
    ''' price below the list price can be refused when MODIFICAPRECIO is 2. Afterwards the amount is
    ''' recomputed and routed with the same exempt/taxed split as the quantity handler.
    ''' </summary>
    Private Sub txtmoneda4_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtMoneda4.Validated
        Dim canti As Decimal
        Dim prven As Decimal
        Dim exenta As Decimal
        Dim gravada As Decimal

        If TxtMoneda3.Text = "" Then
            Exit Sub
        End If
        If TxtMoneda4.Text = "" Then
            Exit Sub
        End If
        If cmdGrabar.Enabled Then
            canti = CDec(TxtMoneda3.Text)
            prven = CDec(TxtMoneda4.Text)
            If CDec(TxtMoneda4.Text) < 0 Then
                ' A negative price is accepted only for a product flagged as a discount
                ' (productoDescuento) and only after administrator approval. Each refusal path
                ' clears the entry fields and returns focus to the product code box.
                If productoDescuento = False Then
                    Mensaje("Este producto no está configurado como descuento")
                    limpiarDetalle()
                    TextBox9.Focus()
                    Exit Sub
                End If
                If MsgBox("Para ingresar un Descuento necesita autorización del Administrador", _
                    MsgBoxStyle.OkCancel + MsgBoxStyle.Information, "Venta") = MsgBoxResult.Ok Then
                    Dim acc As New AccesoAdministrador
                    acc.ShowDialog()
                    ' Approval counts only when the dialog returns level 1. Cancelling the dialog,
                    ' or any other level, discards the line.
                    If acc.NivelDevuelto = 1 Then
                        Mensaje("Descuento concedido")
                    Else
                        Mensaje("Descuento cancelado")
                        limpiarDetalle()
                        TextBox9.Focus()
                        Exit Sub
                    End If
                Else
                    Mensaje("Descuento cancelado")
                    limpiarDetalle()
                    TextBox9.Focus()
                    Exit Sub
                End If
            Else
                ' When the price is too low, the line is still priced below, using
                ' precioventalista instead of the typed value. For example, a typed 80 against a
                ' list price of 100 gives an amount of quantity × 100.
                If MODIFICAPRECIO = 2 Then
                    If prven < precioventalista Then
                        Mensaje("El precio ingresado no puede ser menor al precio de lista")
                        TxtMoneda4.TextoSQL(precioventalista)
                        prven = precioventalista
                        TxtMoneda4.Focus()
                    End If
                End If
            End If
            If ClienteExento <> 1 Then
                If CDbl(TxtMoneda19.Text) = 0 Then
                    TxtMoneda5.TextoSQL(System.Math.Round(canti * prven, canDecimales))
                    TxtMoneda6.Text = 0
                Else
                    TxtMoneda5.Text = 0
                    TxtMoneda6.TextoSQL(System.Math.Round(canti * prven, canDecimales))
                End If
            Else
                TxtMoneda5.TextoSQL(System.Math.Round(canti * prven, canDecimales))
                TxtMoneda6.Text = 0
            End If
        End If
    End Sub

    Private Sub txtmoneda10_Validated(ByVal sender As Object, ByVal e As System.EventArgs)
        MakeTotales()
    End Sub
    ''' <summary>
    ''' Before a new voucher number is accepted, it is checked against Presupuesto rows for the same
    ''' company and voucher type (TextBox3.Tag). A result greater than zero counts as a duplicate,
    ''' and the number is cleared.
    ''' </summary>
    Private Sub TextBox4_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox4.Validated
        If cmdGrabar.Enabled = False Then Exit Sub
        If Not TextBox4.Text = "" Then
            If funcion.Validar_Tabla("CODVENTA", "Presupuesto", "NUMVENTA", TextBox4.Text, _
            EmpCodigo & " AND CODCOMPROBANTE = " & TextBox3.Tag & " ") > 0 Then
                Mensaje("Número de Comprobante ya Existe.!!!")
                TextBox4.Text = ""
                TextBox4.Focus()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Runs when the header discount percentage loses focus. The percentage is first capped at
    ''' PORCIENTODESCUENTO. Only when CALCDESC is 1 does it then rewrite the discount, net price and
    ''' IVA of every row already in the grid. Otherwise MakeDataSet applies each line's own discount
    ''' from TxtMoneda21.
    ''' </summary>
    Private Sub TxtMoneda17_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtMoneda17.Validated
        Dim ddesc As Decimal
        Dim x As Integer
        Dim cantidad, precioventabruto, Descuento, ivaneto, Iva As Decimal

        If TxtMoneda17.Text = "" Then
            TxtMoneda17.TextoSQL(0)
        End If
        If Not cmdGrabar.Enabled Then Exit Sub
        If CDec(TxtMoneda17.Text) > PORCIENTODESCUENTO Then
            MsgBox("El Porcentaje de Descuento no puede ser mayor a " & PORCIENTODESCUENTO.ToString & vbCrLf & "Consulte " & _
                   "con el Administrador", MsgBoxStyle.Information, "Venta")
            TxtMoneda17.TextoSQL(PORCIENTODESCUENTO)
            TxtMoneda17.Focus()
            Exit Sub
        End If
        If CALCDESC = 1 Then
            If Not IsNumeric(TxtMoneda17.Text) Then Exit Sub
            If detPresupuesto.Rows.Count = 0 Then Exit Sub
            ' Worked example: quantity 2, gross price 100, discount 10% and PorIva 10. Per-unit
            ' discount ddesc is 10 and line Descuento is 20. The net before tax is 90, and
            ' dividing by 1.1 gives 81.82. Iva is 2 × 81.82 × 10 / 100 = 16.364, which is left
            ' unrounded.
            For x = 0 To detPresupuesto.Rows.Count - 1
                ' Row values are stored as strings because MakeTable types these columns as
                ' String, so they are converted back with CDec.
                cantidad = CDec(detPresupuesto.Rows(x).Item("cantidad"))
                precioventabruto = CDec(detPresupuesto.Rows(x).Item("precioventabruto"))
                ddesc = (precioventabruto * CDec(TxtMoneda17.Text)) / 100
                ddesc = System.Math.Round(ddesc, canDecimales)
                Descuento = (cantidad * precioventabruto * CDec(TxtMoneda17.Text)) / 100
                Descuento = System.Math.Round(Descuento, canDecimales)
                detPresupuesto.Rows(x).Item("PorDesc") = TxtMoneda17.Text
                detPresupuesto.Rows(x).Item("Descuento") = Descuento
                detPresupuesto.Rows(x).Item("precioventaneto") = precioventabruto - ddesc
                ivaneto = CDec(detPresupuesto.Rows(x).Item("PrecioVentaBruto")) - _
                System.Math.Round(CDec(detPresupuesto.Rows(x).Item("PrecioVentaBruto")) * CDec(TxtMoneda17.Text) / 100, canDecimales)
                ' For a row with PorIva 0, Iva keeps its previous value. PrecioVentaNeto still
                ' becomes the discounted gross price.
                If CDec(detPresupuesto.Rows(x).Item("PorIva")) > 0 Then
                    ivaneto = System.Math.Round(ivaneto / (1 + CDec(detPresupuesto.Rows(x).Item("PorIva")) / 100), canDecimales)
                    Iva = cantidad * ivaneto * CDec(detPresupuesto.Rows(x).Item("poriva")) / 100
                    detPresupuesto.Rows(x).Item("iva") = Iva
                End If
                ' This replaces the precioventaneto written above. The stored net price is
                ' therefore the value with tax removed whenever PorIva is above zero.
                detPresupuesto.Rows(x).Item("PrecioVentaNeto") = ivaneto
            Next
            MakeTotales()
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the grid from the stored lines of the budget whose number is in TextBox1. Each
    ''' stored line is loaded into the same entry fields a user would fill in, and MakeDataSet turns
    ''' it into a grid row. Because those fields are shared, limpiarDetalle must run after every
    ''' row, before the next one loads.
    ''' </summary>
    Public Sub CargarDetalle()
        Dim detPres As DataTable
        Dim cantidad As Decimal
        Dim precioventabruto As Decimal

        ' The fields and the grid table are emptied first, so rows are never duplicated on reload.
        ' limpiar zeroes the default IVA that MakeDataSet divides by when CALCIVA = 1.
        limpiarDetalle()
        If CALCIVA = 1 Then IvaPredeterminado()
        detPres = sentPresupuesto.DsRecorrerDetalle(Val(TextBox1.Text))
        detPresupuesto.Rows.Clear()
        Try
            Dim x As Integer
            ' ClienteExento, precioventalista, the currency tag and the decimals are set per row.
            ' MakeDataSet reads them as form state, so they must be set before it is called.
            For x = 0 To detPres.Rows.Count - 1
                TextBox9.Tag = detPres.Rows(x).Item("CODPRODUCTO")
                TextBox9.Text = CStr(detPres.Rows(x).Item("CODIGOBARRA"))
                TextBox10.Text = CStr(detPres.Rows(x).Item("OBSERVACION"))
                TextBox10.Tag = detPres.Rows(x).Item("CODMONEDA")
                ClienteExento = CInt(detPres.Rows(x).Item("CLIENTEEXENTO"))
                DecimalProducto()
                CotizacionMonedaProducto()
                TxtMoneda19.TextoSQL(CDec(detPres.Rows(x).Item("IVA")))
                TxtMoneda20.TextoSQL(CDec(detPres.Rows(x).Item("COHEFICIENTE")))
                cantidad = CDec(detPres.Rows(x).Item("CANTIDAD"))
                TxtMoneda3.TextoSQL(cantidad)
                precioventabruto = CDec(detPres.Rows(x).Item("PRECIOVENTABRUTO"))
                TxtMoneda4.TextoSQL(precioventabruto)
                TxtMoneda18.TextoSQL(CDec(detPres.Rows(x).Item("COSTOULTIMO")))
                TxtMoneda21.TextoSQL(CDec(detPres.Rows(x).Item("DESCUENTO")))
                precioventalista = CDec(detPres.Rows(x).Item("PRECIOVENTALISTA"))
                TxtMoneda31.TextoSQL(CDec(detPres.Rows(x).Item("COSTOPROMEDIO")))
                If ClienteExento <> 1 Then
                    ' The exempt/taxed split is based on the stored IVA value, mirroring the
                    ' Validated handlers, since those handlers do not fire when fields are set in
                    ' code.
                    If detPres.Rows(x).Item("IVA") = 0 Then
                        TxtMoneda5.TextoSQL(System.Math.Round(precioventabruto * cantidad, canDecimales))
                        TxtMoneda6.Text = 0
                    Else
                        TxtMoneda5.Text = 0
                        TxtMoneda6.TextoSQL(System.Math.Round(precioventabruto * cantidad, canDecimales))
                    End If
                Else
                    TxtMoneda5.TextoSQL(System.Math.Round(precioventabruto * cantidad, canDecimales))
                    TxtMoneda6.Text = 0
                End If
                MakeDataSet()
                limpiarDetalle()
            Next
        Finally
            detPres.Rows.Clear()
            MakeDataStyle()
            Try
                If detPresupuesto.Rows.Count <> 0 Then
                    dgDetalle.DataSource = detPresupuesto
                    Dim rows As Integer = detPresupuesto.Rows.Count - 1
                    Dim TheCell As DataGridCell = New DataGridCell(rows, 0)
                    dgDetalle.CurrentCell = TheCell
                Else
                    dgDetalle.TableStyles.Clear()
                    dgDetalle.DataSource = Nothing
                End If
            Catch e As Exception
                MsgBox(e.ToString)
            End Try
        End Try
        cmdNuevo.Focus()
    End Sub


    ''' <summary>
    ''' Creates the detPresupuesto table that every other method in the partial reads and writes.
    ''' Lin is Long, and every other column holds text, so numeric cells must be converted with CDec
    ''' before any arithmetic.
    ''' </summary>
    Private Sub MakeTable()
        Dim Lin As New DataColumn("Lin", GetType(Long))
        Dim CodProducto As New DataColumn("CodProducto", GetType(System.String))
        Dim CodigoBarra As New DataColumn("CodigoBarra", GetType(System.String))
        Dim Descripcion As New DataColumn("Descripcion", GetType(System.String))
        Dim CodMonedaProducto As New DataColumn("CodMonedaProducto", GetType(System.String))
        Dim Cantidad As New DataColumn("Cantidad", GetType(System.String))
        Dim precioventabruto As New DataColumn("Precioventabruto", GetType(System.String))
        Dim precioventaneto As New DataColumn("Precioventaneto", GetType(System.String))
        Dim Precioventalista As New DataColumn("Precioventalista", GetType(System.String))
        Dim CostoPromedio As New DataColumn("Costopromedio", GetType(System.String))
        Dim Ultimocosto As New DataColumn("UltimoCosto", GetType(System.String))
        Dim PorcenIva As New DataColumn("PorIva", GetType(System.String))
        Dim PorcenDescuento As New DataColumn("PorDesc", GetType(System.String))
        Dim PorcenComision As New DataColumn("Porcencomi", GetType(System.String))
        Dim Descuento As New DataColumn("Descuento", GetType(System.String))
        Dim Exenta As New DataColumn("Exenta", GetType(System.String))
        Dim Gravada As New DataColumn("Gravada", GetType(System.String))
        Dim Iva As New DataColumn("Iva", GetType(System.String))

        detPresupuesto = New DataTable("detPresupuesto")
        detPresupuesto.Columns.Add(Lin)
        detPresupuesto.Columns.Add(CodProducto)
        detPresupuesto.Columns.Add(CodigoBarra)
        detPresupuesto.Columns.Add(Descripcion)
        detPresupuesto.Columns.Add(CodMonedaProducto)
        detPresupuesto.Columns.Add(Cantidad)
        detPresupuesto.Columns.Add(precioventabruto)
        detPresupuesto.Columns.Add(precioventaneto)
        detPresupuesto.Columns.Add(Precioventalista)
        detPresupuesto.Columns.Add(CostoPromedio)
        detPresupuesto.Columns.Add(Ultimocosto)
        detPresupuesto.Columns.Add(PorcenIva)
        detPresupuesto.Columns.Add(PorcenDescuento)
        detPresupuesto.Columns.Add(PorcenComision)
        detPresupuesto.Columns.Add(Descuento)
        detPresupuesto.Columns.Add(Exenta)
        detPresupuesto.Columns.Add(Gravada)
        detPresupuesto.Columns.Add(Iva)
    End Sub


    ''' <summary>
    ''' Commits the line currently in the entry fields to detPresupuesto. It computes the discount,
    ''' net price, exempt or taxed amount and IVA, converts costs into the sale currency when
    ''' needed, and then refreshes totals. It relies on TxtMoneda6 already holding "0" for exempt
    ''' lines.
    ''' </summary>
    Private Sub MakeDataSet()
        Dim cantidad As Decimal = CDec(TxtMoneda3.Text)
        Dim precioventabruto As Decimal = CDec(TxtMoneda4.Text)

        Dim exenta, gravada, ivaneto, iva, descuento, precioventaneto, preciolistaneto As Decimal
        Dim PorIva As Decimal = CDec(TxtMoneda19.Text)
        Dim PorcentLista As Decimal = CDec(TxtMoneda22.Text)
        Dim CohefIva As Decimal = CDec(TxtMoneda20.Text)
        Dim Cohefdescuento As Decimal = CDec(TxtMoneda23.Text)
        Dim porcentDescuento As Decimal = CDec(TxtMoneda17.Text)
        Dim listadescuento As Decimal = CDec(TxtMoneda21.Text)
        Dim CohefIv, Cohefdes As Decimal
        Dim PorcenDescuento As Decimal
        Dim ultimocosto, costopromedio As Decimal

        ' Cohefdes divides the net price and CohefIv is the IVA percentage. For a taxed line with
        ' CALCIVA 1, they come from TxtMoneda23 and TxtMoneda22 instead of TxtMoneda20 and
        ' TxtMoneda19. For an exempt client, both are 0.
        If ClienteExento <> 1 Then
            If CALCIVA = 1 Then
                If TxtMoneda6.Text = "0" Then
                    Cohefdes = CohefIva
                    CohefIv = PorIva
                Else
                    Cohefdes = Cohefdescuento
                    CohefIv = PorcentLista
                End If
            Else
                Cohefdes = CohefIva
                CohefIv = PorIva
            End If
        Else
            Cohefdes = 0
            CohefIv = 0
        End If
        ' With CALCDESC 1 the header percentage in TxtMoneda17 applies. Otherwise the line's own
        ' value in TxtMoneda21 applies.
        If CALCDESC = 1 Then
            PorcenDescuento = porcentDescuento
        Else
            PorcenDescuento = listadescuento
        End If

        ' preciolistaneto holds the per-unit discount amount. For example, a price of 50 with a
        ' 10% discount gives 5, so precioventaneto becomes 45.
        preciolistaneto = (precioventabruto * PorcenDescuento) / 100
        Descuento = System.Math.Round((cantidad * precioventabruto * PorcenDescuento) / 100, canDecimales)

        precioventaneto = precioventabruto - preciolistaneto
        ' Worked example for a taxed line: quantity 2, price 110, no discount and Cohefdes 1.1.
        ' Gravada is 220, the net price is 100, and iva is 2 × 100 × 10 / 100 = 20 when CohefIv is
        ' 10.
        If TxtMoneda6.Text = "0" Then
            exenta = System.Math.Round(cantidad * precioventabruto, canDecimales)
            gravada = 0
            iva = 0
        Else
            exenta = 0
            gravada = System.Math.Round(cantidad * precioventabruto, canDecimales)
            ' The division is skipped for an exempt client because Cohefdes is 0 in that case.
            ' This keeps the division from failing, and iva still comes out 0.
            If ClienteExento <> 1 Then
                precioventaneto = precioventaneto / Cohefdes
            End If
            iva = cantidad * precioventaneto * CohefIv / 100
        End If
        precioventaneto = System.Math.Round(precioventaneto, canDecimales)
        ' Blank cost fields are set to "0" so CDec does not fail on empty text.
        If TxtMoneda18.Text = "" Then
            TxtMoneda18.Text = "0"
        End If
        If TxtMoneda31.Text = "" Then
            TxtMoneda31.Text = "0"
        End If
        ultimocosto = CDec(TxtMoneda18.Text)
        costopromedio = CDec(TxtMoneda31.Text)
        ' When the product currency differs from TextBox6.Tag, both costs are converted as cost ×
        ' CotizVenta / CotizCosto. For example, a cost of 10 with rates 5 and 2 becomes 25. The
        ' converted values are written back so the row stores them.
        If TextBox10.Tag <> TextBox6.Tag Then
            Dim CotizVenta As Decimal = CDec(TxtMoneda15.Text)
            Dim CotizCosto As Decimal = CDec(TxtMoneda1.Text)
            TxtMoneda18.TextoSQL(System.Math.Round((ultimocosto * CotizVenta) / CotizCosto, canDecimales))
            TxtMoneda31.TextoSQL(System.Math.Round((costopromedio * CotizVenta) / CotizCosto, canDecimales))
        End If
        ' The amount fields are rewritten with the computed values, because the row's Exenta and
        ' Gravada columns are copied from this text.
        TxtMoneda5.TextoSQL(exenta)
        TxtMoneda6.TextoSQL(gravada)

        ' In edit mode, Linea is the 1-based grid line being replaced. Linea and EstadoDetalle are
        ' reset afterwards so the next commit appends a new row.
        If EstadoDetalle = 2 Then
            detPresupuesto.Rows(Linea - 1).Item("CodProducto") = TextBox9.Tag
            detPresupuesto.Rows(Linea - 1).Item("CodigoBarra") = TextBox9.Text
            detPresupuesto.Rows(Linea - 1).Item("Descripcion") = TextBox10.Text
            detPresupuesto.Rows(Linea - 1).Item("CodMonedaProducto") = TextBox10.Tag
            detPresupuesto.Rows(Linea - 1).Item("Cantidad") = TxtMoneda3.Text
            detPresupuesto.Rows(Linea - 1).Item("precioventabruto") = TxtMoneda4.Text
            detPresupuesto.Rows(Linea - 1).Item("precioventaneto") = precioventaneto
            detPresupuesto.Rows(Linea - 1).Item("precioventalista") = precioventalista
            detPresupuesto.Rows(Linea - 1).Item("Costopromedio") = TxtMoneda31.Text
            detPresupuesto.Rows(Linea - 1).Item("UltimoCosto") = TxtMoneda18.Text
            detPresupuesto.Rows(Linea - 1).Item("PorIva") = CohefIv
            detPresupuesto.Rows(Linea - 1).Item("PorDesc") = PorcenDescuento
            ' The product's commission percentage is looked up each time a line is committed, for
            ' the product in TextBox9.Tag.
            detPresupuesto.Rows(Linea - 1).Item("Porcencomi") = funcion.Validar_Tabla("PORCENCOMI", "PRODUCTOS", _
            "CODPRODUCTO", TextBox9.Tag, EmpCodigo)
            detPresupuesto.Rows(Linea - 1).Item("Descuento") = Descuento
            detPresupuesto.Rows(Linea - 1).Item("Exenta") = TxtMoneda5.Text
            detPresupuesto.Rows(Linea - 1).Item("Gravada") = TxtMoneda6.Text
            detPresupuesto.Rows(Linea - 1).Item("Iva") = iva
            Linea = 0
            EstadoDetalle = 0
        Else
            ' New lines are numbered one past the current count. For example, with 3 rows the new
            ' row gets Lin 4 and is then filled at index 3.
            Dim NumLin As Integer = detPresupuesto.Rows.Count + 1
            Dim dRow As DataRow
            dRow = detPresupuesto.NewRow()
            dRow.Item("Lin") = NumLin
            detPresupuesto.Rows.Add(dRow)
            detPresupuesto.Rows(NumLin - 1).Item("CodProducto") = TextBox9.Tag
            detPresupuesto.Rows(NumLin - 1).Item("CodigoBarra") = TextBox9.Text
            detPresupuesto.Rows(NumLin - 1).Item("Descripcion") = TextBox10.Text
            detPresupuesto.Rows(NumLin - 1).Item("CodMonedaProducto") = TextBox10.Tag
            detPresupuesto.Rows(NumLin - 1).Item("Cantidad") = TxtMoneda3.Text
            detPresupuesto.Rows(NumLin - 1).Item("precioventabruto") = TxtMoneda4.Text
            detPresupuesto.Rows(NumLin - 1).Item("precioventaneto") = precioventaneto
            detPresupuesto.Rows(NumLin - 1).Item("precioventalista") = precioventalista
            detPresupuesto.Rows(NumLin - 1).Item("Costopromedio") = TxtMoneda31.Text
            detPresupuesto.Rows(NumLin - 1).Item("UltimoCosto") = TxtMoneda18.Text
            detPresupuesto.Rows(NumLin - 1).Item("PorIva") = CohefIv
            detPresupuesto.Rows(NumLin - 1).Item("PorDesc") = PorcenDescuento
            detPresupuesto.Rows(NumLin - 1).Item("Porcencomi") = funcion.Validar_Tabla("PORCENCOMI", "PRODUCTOS", _
            "CODPRODUCTO", TextBox9.Tag, EmpCodigo)
            detPresupuesto.Rows(NumLin - 1).Item("Descuento") = Descuento
            detPresupuesto.Rows(NumLin - 1).Item("Exenta") = TxtMoneda5.Text
            detPresupuesto.Rows(NumLin - 1).Item("Gravada") = TxtMoneda6.Text
            detPresupuesto.Rows(NumLin - 1).Item("Iva") = iva
        End If
        MakeTotales()
    End Sub
End Class
