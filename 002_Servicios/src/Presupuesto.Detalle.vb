' Manages the detail lines of a budget (presupuesto) form and handles its printing, report view,
' email and field events. The entered lines live in the shared DataTable detPresupuesto, which
' feeds the grid dgDetalle. Linea holds the selected line as a 1-based position, with 0 meaning no
' line is selected. EstadoDetalle records the entry mode: 2 after CargarLinea loads a line, 0
' after a delete. agregarDetalle checks the entry fields, calls MakeDataSet and MakeDataStyle,
' then rebinds the grid. Loading a work order replays the same path: CargarSolucion fills the
' entry fields, runs their Validated handlers and calls agregarDetalle once for each solution row.
Imports System.Data.SqlClient
Imports System.Drawing.Color
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared

Partial Public Class Presupuesto
    Inherits System.Windows.Forms.Form

#Region "DETALLE"


    ''' <summary>
    ''' Builds the only table style of the grid, with seven columns in a fixed order. The
    ''' description column takes the form width minus 720, so a form 1200 pixels wide gives it 480,
    ''' while every other column has a fixed width.
    ''' </summary>
    Private Sub MakeDataStyle()
        Dim TableStyle As New DataGridTableStyle
        ' The style applies only if this name matches the TableName of the bound DataTable; if it
        ' doesn't, the grid falls back to its default columns.
        TableStyle.MappingName = "detPresupuesto"
        TableStyle.AlternatingBackColor = System.Drawing.Color.LightGray
        TableStyle.AllowSorting = False

        Dim Column As System.Windows.Forms.DataGridTextBoxColumn

        Column = New DataGridTextBoxColumn
        Column.MappingName = "Lin"
        Column.HeaderText = "N°"
        Column.Width = 50
        TableStyle.GridColumnStyles.Add(Column)

        Column = New DataGridTextBoxColumn
        Column.MappingName = "CodigoBarra"
        Column.HeaderText = "Producto"
        Column.Width = 150
        TableStyle.GridColumnStyles.Add(Column)

        Column = New DataGridTextBoxColumn
        Column.MappingName = "Descripcion"
        Column.HeaderText = ""
        Column.Width = Width - 720
        TableStyle.GridColumnStyles.Add(Column)

        Column = New DataGridTextBoxColumn
        Column.MappingName = "Cantidad"
        Column.HeaderText = "Cantidad"
        Column.Width = 100
        Column.Alignment = HorizontalAlignment.Right
        TableStyle.GridColumnStyles.Add(Column)

        Column = New DataGridTextBoxColumn
        Column.MappingName = "Precioventabruto"
        Column.HeaderText = "Precio"
        Column.Width = 100
        Column.Alignment = HorizontalAlignment.Right
        TableStyle.GridColumnStyles.Add(Column)

        Column = New DataGridTextBoxColumn
        Column.MappingName = "Exenta"
        Column.HeaderText = "Exenta"
        Column.Width = 100
        Column.Alignment = HorizontalAlignment.Right
        TableStyle.GridColumnStyles.Add(Column)

        Column = New DataGridTextBoxColumn
        Column.MappingName = "Gravada"
        Column.HeaderText = "Gravada"
        Column.Width = 100
        Column.Alignment = HorizontalAlignment.Right
        TableStyle.GridColumnStyles.Add(Column)

        ' Clearing before Add matters because this runs on every agregarDetalle call, and the
        ' TableStyles collection throws when a second style with the same MappingName is added.
        TableStyle.SelectionBackColor = PaleGreen
        dgDetalle.ReadOnly = True
        dgDetalle.TableStyles.Clear()
        dgDetalle.TableStyles.Add(TableStyle)
    End Sub

    ''' <summary>
    ''' Resets the entry fields and returns focus to the product code box, ready for the next line.
    ''' </summary>
    Public Sub agregarNuevoDetalle()
        Call limpiarDetalle()
        TextBox9.Focus()
    End Sub

    Private Sub limpiarDetalle()
        ' When MODIFICAPRECIO is 0 the price field is locked, so the price can't be typed in; any
        ' other value lets the user edit it.
        If MODIFICAPRECIO = 0 Then
            TxtMoneda4.ReadOnly = True
        Else
            TxtMoneda4.ReadOnly = False
        End If

        Volcar1.BringToFront()
        Volcar2.SendToBack()

        TextBox9.Text = ""
        TextBox10.Text = ""
        TxtMoneda3.Text = ""
        TxtMoneda4.Text = ""
        TxtMoneda5.Text = ""
        TxtMoneda6.Text = ""
    End Sub

    ''' <summary>
    ''' Copies line Linea of detPresupuesto into the entry fields, reading row Linea - 1 (Linea 3
    ''' reads Rows(2)), so Linea must be between 1 and the row count. The product key goes into
    ''' TextBox9.Tag while the barcode is shown as its text. Numbers pass through Decimal and then
    ''' String before TextoSQL.
    ''' </summary>
    Private Sub CargarLinea()
        TextBox9.Tag = detPresupuesto.Rows(Linea - 1)("CodProducto")
        TextBox9.Text = detPresupuesto.Rows(Linea - 1)("CodigoBarra")
        TextBox10.Text = detPresupuesto.Rows(Linea - 1)("Descripcion")
        Dim cant As Decimal = CType(detPresupuesto.Rows(Linea - 1)("Cantidad"), Decimal)
        Dim precio As Decimal = CType(detPresupuesto.Rows(Linea - 1)("Precioventabruto"), Decimal)
        Dim exenta As Decimal = CType(detPresupuesto.Rows(Linea - 1)("Exenta"), Decimal)
        Dim gravada As Decimal = CType(detPresupuesto.Rows(Linea - 1)("Gravada"), Decimal)
        TxtMoneda3.TextoSQL(CType(cant, String))
        TxtMoneda4.TextoSQL(CType(precio, String))
        TxtMoneda5.TextoSQL(CType(exenta, String))
        TxtMoneda6.TextoSQL(CType(gravada, String))
        TextBox9.Focus()
        ' Marks the entry as editing an existing line.
        EstadoDetalle = 2
    End Sub

    ''' <summary>
    ''' Rejects the line unless a product code is present, the quantity is above 0 and the price is
    ''' not 0. Each failure shows a message, moves focus and leaves the table unchanged.
    ''' </summary>
    Public Sub agregarDetalle()
        If TextBox9.Text = "" Then
            Mensaje("Ingrese el Producto")
            TextBox9.Focus()
        Else
            ' Blank amounts become 0 so the Decimal conversions below don't fail on empty text;
            ' they are then caught by the checks.
            If TxtMoneda3.Text = "" Then TxtMoneda3.Text = 0
            If TxtMoneda4.Text = "" Then TxtMoneda4.Text = 0

            ' A quantity of "0" or "-2" stops here with a message. txtFocus gets "nolimpia" before
            ' it takes focus.
            If CType(TxtMoneda3.Text, Decimal) <= 0 Then
                Mensaje("Ingrese la cantidad")
                txtFocus.Text = "nolimpia"
                txtFocus.Focus()
                Exit Sub
            End If

            ' Only a price of exactly zero is refused; a negative price passes this check.
            If CType(TxtMoneda4.Text, Decimal) = 0 Then
                Mensaje("Ingrese el Precio")
                txtFocus.Text = "nolimpia"
                TxtMoneda4.Focus()
                Exit Sub
            End If

            Call MakeDataSet()
            Call MakeDataStyle()

            ' The grid is rebound after MakeDataStyle so the new table style is the one used.
            dgDetalle.DataSource = detPresupuesto
            Call limpiarDetalle()

            ' Puts the cursor on the first cell of the last row: with 4 rows that is
            ' DataGridCell(3, 0). Once any line exists, TextBox6 and TxtMoneda1 become read-only;
            ' EliminarDetalle unlocks them again when the table empties.
            If detPresupuesto.Rows.Count > 0 Then
                Dim Total As Integer = detPresupuesto.Rows.Count
                Dim currentCell As DataGridCell = New DataGridCell((Total - 1), 0)
                dgDetalle.CurrentCell = currentCell

                TextBox6.ReadOnly = True
                TxtMoneda1.ReadOnly = True
            Else
                ' With no rows the grid is unbound and left without columns.
                dgDetalle.TableStyles.Clear()
                dgDetalle.DataSource = Nothing
            End If

        End If
    End Sub

    ''' <summary>
    ''' Works in two modes. With a line selected (Linea not 0) it asks to delete that one row. With
    ''' no selection it asks to clear the whole detail.
    ''' </summary>
    Private Sub EliminarDetalle()
        If Linea <> 0 Then
            If MsgBox("¿Desea eliminar este detalle?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo, "Venta") = MsgBoxResult.Yes Then
                Dim Fila As Integer
                Dim dsDelete As New DataSet
                ' Linea is reset before the delete so the selection no longer points at the
                ' removed row.
                Fila = Linea - 1
                Linea = 0
                Try
                    detPresupuesto.Rows(Fila).Delete()
                Catch er As Exception
                    ' Any error from the delete is shown as raw exception text, followed by a
                    ' prompt to select a line.
                    MsgBox(er.ToString)
                    Mensaje("Seleccione una linea!")
                End Try

                For Fila = 0 To detPresupuesto.Rows.Count - 1
                    detPresupuesto.Rows(Fila)("Lin") = Fila + 1
                Next

                EstadoDetalle = 0
                Call MakeTotales()

                ' The header fields are unlocked only when no lines remain; otherwise TextBox6 is
                ' disabled.
                If detPresupuesto.Rows.Count = 0 Then
                    TextBox6.Enabled = True
                    TextBox6.ReadOnly = False
                    TxtMoneda1.ReadOnly = False
                Else
                    TextBox6.Enabled = False
                End If

            Else
                ' On "No" the grid selection is dropped and focus returns to the product code.
                dgDetalle.UnSelect(dgDetalle.CurrentRowIndex)
                TextBox9.Focus()
            End If
            ' Both answers end with the entry fields cleared.
            agregarNuevoDetalle()
        Else
            ' The clear-all path unbinds the grid, recalculates totals and returns early with
            ' focus on TextBox2, skipping the rebinding below. If the user answers "No", nothing
            ' is cleared and the code falls through to the rebinding.
            If MsgBox("¿Desea eliminar todo el detalle?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo, "Venta") = MsgBoxResult.Yes Then
                detPresupuesto.Rows.Clear()
                Call MakeTotales()
                TextBox6.Enabled = True
                TextBox6.ReadOnly = False
                TxtMoneda1.ReadOnly = False
                dgDetalle.TableStyles.Clear()
                dgDetalle.DataSource = Nothing
                TextBox2.Focus()
                Exit Sub
            End If
        End If

        ' Rebinds and moves to the last row, as agregarDetalle does, or unbinds when the table is
        ' empty.
        If detPresupuesto.Rows.Count <> 0 Then
            dgDetalle.DataSource = detPresupuesto

            Dim Total As Integer = detPresupuesto.Rows.Count
            Dim currentCell As DataGridCell = New DataGridCell((Total - 1), 0)
            dgDetalle.CurrentCell = currentCell
        Else
            dgDetalle.TableStyles.Clear()
            dgDetalle.DataSource = Nothing
        End If

        TextBox9.Focus()


    End Sub

#End Region

#Region "IMPRESION"

    ''' <summary>
    ''' Asks for confirmation and then makes sure nomImpresora holds a valid printer before printing
    ''' one copy. If a name is already set, the loop body does nothing and the loop ends at once.
    ''' </summary>
    Private Sub Imprimir()
        Dim Fila As Integer
        Dim existe As Boolean
        Dim ip As String

        If MsgBox("¿Desea Imprimir el Comprobante?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "Presupuesto") = MsgBoxResult.Yes Then

            Do
                If nomImpresora = "" Then
                    Mensaje("No ha seleccionado una impresora")
                    If MsgBox("Ingrese un nombre de impresora... Seleccione OK para imprimir", MsgBoxStyle.OkCancel Or MsgBoxStyle.Critical, "Impresión de Comprobante") = MsgBoxResult.Ok Then
                        ' The name is read from the printer table for this branch (TextBox17.Tag),
                        ' this voucher type (TextBox3.Tag) and this machine's IP.
                        nomImpresora = funcion.Descripcion_Tabla("IMPRESORA", "DETPC", "CODSUCURSAL = " & TextBox17.Tag & " AND CODCOMPROBANTE = " & TextBox3.Tag & " AND IP", IpMaquina, EmpCodigo)
                        Dim PrintDoc As New System.Drawing.Printing.PrintDocument
                        PrintDoc.PrinterSettings.PrinterName = nomImpresora
                        ' A printer that the system doesn't recognise blanks the name again, so
                        ' the loop asks once more. Cancel leaves the loop with the name still
                        ' empty.
                        If PrintDoc.PrinterSettings.IsValid = False Then
                            Mensaje("La impresora especificada no es válida")
                            nomImpresora = ""
                        End If
                        PrintDoc.Dispose()
                    Else
                        Exit Do
                    End If
                End If
            Loop Until nomImpresora <> ""


            ' An empty name here means the user cancelled, so nothing is printed.
            If nomImpresora = "" Then
                Mensaje("Comprobante no impreso")
            Else
                Mensaje("Imprimiendo comprobante")
                reporte = New Reportes.impPresupuesto
                ' The report data comes from informe.ImpPresupuesto, using the budget number in
                ' TextBox1 and canDecimales.
                reporte.SetDataSource(informe.ImpPresupuesto(TextBox1.Text, canDecimales))

                reporte.PrintOptions.PrinterName = nomImpresora

                ' When predeterminado is 0, margins built from l, t, r and b replace the report's
                ' own margins; any other value keeps the report's margins.
                If predeterminado = 0 Then
                    Dim margenes As New PageMargins(l, t, r, b)
                    reporte.PrintOptions.ApplyPageMargins(margenes)
                End If


                ' One copy, not collated; a start and end page of 0, 0 prints every page. The
                ' report is disposed right after.
                reporte.PrintToPrinter(1, False, 0, 0)
                reporte.Dispose()
            End If
        End If
    End Sub

#End Region

#Region "Eventos"



    Private Sub TextBox9_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox9.TextChanged

    End Sub

    ''' <summary>
    ''' Runs only while cmdGrabar is enabled. It checks the typed price list number against the
    ''' price list table; Validar_Tabla returning 0 means no match, which keeps focus in the field.
    ''' A match fills Label39 with the list description and stores the code in listaprecio.
    ''' </summary>
    Private Sub TextBox21_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox21.Validated
        If cmdGrabar.Enabled = True Then
            Label39.Text = ""

            TextBox21.Tag = funcion.Validar_Tabla("CODLISTA", "TIPOLISTA", "NUMLISTA", TextBox21.Text, EmpCodigo)
            If TextBox21.Tag = 0 Then
                Mensaje("Codigo no existe...Verifique!!!")
                TextBox21.Focus()
                Exit Sub
            End If

            Label39.Text = funcion.Descripcion_Tabla("DESLISTA", "TIPOLISTA", "NUMLISTA", TextBox21.Text, EmpCodigo)
            listaprecio = TextBox21.Tag
        End If
    End Sub

    ''' <summary>
    ''' Enter (13) moves on to TextBox18. "*" (42) opens the price list search: a picked key fills
    ''' the tag and number, while a search that returns 0 clears both. The "*" itself is not typed
    ''' into the box.
    ''' </summary>
    Private Sub TextBox21_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox21.KeyPress
        Dim Tecla As Short
        Tecla = Asc(e.KeyChar)
        If Tecla = 13 Then TextBox18.Focus()

        If Tecla = 42 Then
            Call MdBuscador.Buscar_Tabla("TIPOLISTA", "DESLISTA", "CODLISTA", "NUMLISTA", "", "", "", "", "", "", "", "", "", "", "", "", "")

            If MdBuscador.Campo_clave_tablas = 0 Then
                TextBox21.Tag = 0
                TextBox21.Text = ""
            Else
                TextBox21.Tag = MdBuscador.Campo_clave_tablas
                TextBox21.Text = funcion.Descripcion_Tabla("NUMLISTA", "TIPOLISTA", "CODLISTA", MdBuscador.Campo_clave_tablas, EmpCodigo)
            End If
            e.Handled = True
        End If

        If Tecla = 0 Then e.Handled = True

    End Sub

    ''' <summary>
    ''' The Up and Down arrows move between the neighbouring header fields.
    ''' </summary>
    Private Sub TextBox21_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox21.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox7.Focus()
            Case Keys.Down
                TextBox18.Focus()
        End Select
    End Sub

    Private Sub Presupuesto_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        Dim Actualizar As Integer = 0
    End Sub


    ''' <summary>
    ''' Changes only the state of a saved budget. A state button must be checked, the budget must
    ''' not have ESTADO 1 (treated as annulled) and it must not be linked to a sale. Accepted maps
    ''' to 1 and rejected to 2. The header values and the whole detPresupuesto table are then passed
    ''' to sentPresupuesto.Modificar.
    ''' </summary>
    Private Sub cmdModificar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdModificar.Click
        If rbtAceptado.Checked = False And rbtRechazado.Checked = False Then
            Mensaje("Seleccione un estado para el Presupuesto")
            Exit Sub
        Else
            ' Val returns 0 for non-numeric text in TextBox1.
            If funcion.Validar_Tabla("ESTADO", "PRESUPUESTOVENTAS", "CODPRESUPUESTO", Val(TextBox1.Text), EmpCodigo) = 1 Then
                Mensaje("Este Presupuesto está anulado y no se puede modificar")
                Exit Sub
            End If

            If funcion.Validar_Tabla_Sin_Empresa("CODVENTA", "VENTASPRESUPUESTO", "CODPRESUPUESTO", TextBox1.Text) > 0 Then
                Mensaje("Este Presupuesto no se puede modificar por que pertenece a una Venta")
                Exit Sub
            End If

            Dim est As Byte

            If rbtAceptado.Checked = True Then
                est = 1
            Else
                est = 2
            End If

            If MsgBox("¿Está seguro de modificar el estado de este registro?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "Presupuesto") = MsgBoxResult.Yes Then
                If sentPresupuesto.Modificar(Val(TextBox1.Text), TextBox17.Tag, detPresupuesto, EmpCodigo, TextBox6.Tag, TxtMoneda1.TxtMonedaBase, TxtMoneda2.TxtMonedaBase, TextBox4.Text, TextBox3.Tag, UsuCodigo, Fecha1.FechaCadena, TxtMoneda12.TxtMonedaBase, TextBox2.Tag, est) = True Then
                    Mensaje("Registro modificado correctamente")
                    AsignarDataBinds()
                    limpiarDetalle()
                Else
                    Mensaje("El registro no se ha modificado")
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Lets the user pick a work order that has no budget or sale yet, is authorised and is not
    ''' closed. The key is set to 0 first, so a cancelled search isn't mistaken for an earlier
    ''' choice. After a pick, the client and branch are locked, and the order header is loaded
    ''' before its solution lines.
    ''' </summary>
    Private Sub CargarOrdenTrabajo()
        MdBuscador.Campo_clave_tablas = 0
        Call MdBuscador.Buscar_Tabla("OTCABECERA OT INNER JOIN TIPOCOMPROBANTE TC ON OT.CODCOMPROBANTE = TC.CODCOMPROBANTE INNER JOIN SUCURSAL S ON OT.CODSUCURSAL = S.CODSUCURSAL INNER JOIN CLIENTES CL ON OT.CODCLIENTE = CL.CODCLIENTE INNER JOIN OTTECNICO T ON OT.CODTECNICO = T.CODTECNICO", "CAST(OT.NUMOT AS VARCHAR)+' / '+TC.NUMTIPOCOMPRO +' ESN = ' + ISNULL(OT.ESN, '')", "CODOT", "CONVERT(VARCHAR(10) , OT.FECHAMOVIMIENTO , 103)", "Buscar Orden de Trabajo", "OT.CODPRESUPUESTO IS NULL AND OT.CODVENTAS IS NULL AND OT.FECHAAUTORI IS NOT NULL AND OT.FECHACIERRE IS NULL AND OT.CODEMPRESA = ", "", "", "NUMSUCURSAL", "Sucursal", "RTRIM(CL.APELLIDO)+' '+RTRIM(CL.NOMBRE)", "Cliente", "T.DESTECNICO", "Recepción", "", "", "")
        If MdBuscador.Campo_clave_tablas = 0 Then Exit Sub

        TextBox2.ReadOnly = True
        TextBox17.ReadOnly = True

        Call CargarOrden(MdBuscador.Campo_clave_tablas)

        Call CargarSolucion(MdBuscador.Campo_clave_tablas)

        cmdGrabar.Focus()
    End Sub

    ''' <summary>
    ''' Fills the branch and client from the first returned row, then runs TextBox2_Validated as if
    ''' the user had left the client field. Nothing changes when the order returns no rows.
    ''' </summary>
    Private Sub CargarOrden(ByVal codOrden As Long)
        Dim dt As New DataTable("ORDEN")
        dt = sentOrdenTrabajo.DsRecorrerDescripcion(codOrden)

        If dt.Rows.Count = 0 Then Exit Sub

        lblOrdenTrabajo.Tag = codOrden
        lblOrdenTrabajo.Text = "ORDEN " & dt.Rows(0)("NUMCOMPROBANTE") & " - Nº " & dt.Rows(0)("NUMERO")
        TextBox17.Tag = dt.Rows(0)("CODSUCURSAL")
        TextBox17.Text = dt.Rows(0)("NUMSUCURSAL")
        Label31.Text = dt.Rows(0)("DESSUCURSAL")
        TextBox2.Text = dt.Rows(0)("NUMCLIENTE")
        TextBox2_Validated(Nothing, Nothing)

        dt.Dispose()
    End Sub

    ''' <summary>
    ''' Adds one detail line for each solution row of the order by filling the entry fields and
    ''' calling agregarDetalle. Rows with a product and a barcode go through the currency, product
    ''' and quantity validation. Rows with a product but no barcode are entered under the code
    ''' "SERVT", with the description taken from the row. Rows with product 0 only validate the code
    ''' and skip the currency and quantity handlers.
    ''' </summary>
    Private Sub CargarSolucion(ByVal codOrden As Long)
        Dim dt As New DataTable("SOLUCION")
        dt = sentOrdenTrabajo.DsRecorrerSolucion(codOrden)

        If dt.Rows.Count = 0 Then
            Mensaje("No se ha definido la solución para esta orden de trabajo")
            Exit Sub
        End If

        Dim x As Integer

        For x = 0 To dt.Rows.Count - 1
            If Not (dt.Rows(x)("CODPRODUCTO") = 0) Then
                If dt.Rows(x)("CODIGOBARRA") <> "" Then
                    TextBox6.Text = dt.Rows(x)("MONEDA")
                    TextBox6_Validated(Nothing, Nothing)
                    TextBox9.Text = dt.Rows(x)("CODIGOBARRA")
                    TextBox9_Validated(Nothing, Nothing)
                    TxtMoneda3.Text = dt.Rows(x)("CANTIDAD")
                    TxtMoneda3_Validated(Nothing, Nothing)
                    TxtMoneda4.TextoSQL(dt.Rows(x)("PRECIO"))
                    ' agregarDetalle applies its own checks, so a row with zero quantity or zero
                    ' price shows a message and is skipped while the loop moves on.
                    Call agregarDetalle()
                Else
                    TextBox6.Text = dt.Rows(x)("MONEDA")
                    TextBox6_Validated(Nothing, Nothing)
                    TextBox9.Text = dt.Rows(x)("CODIGOBARRA")
                    TextBox9.Text = "SERVT"
                    TextBox9_Validated(Nothing, Nothing)
                    TxtMoneda3.Text = dt.Rows(x)("CANTIDAD")
                    TxtMoneda3_Validated(Nothing, Nothing)
                    TxtMoneda4.TextoSQL(dt.Rows(x)("PRECIO"))
                    TextBox10.Text = dt.Rows(x)("DESCRIPCION")
                    Call agregarDetalle()
                End If

            Else
                TextBox9.Text = dt.Rows(x)("CODIGOBARRA")
                TextBox9_Validated(Nothing, Nothing)
                TextBox10.Text = dt.Rows(x)("DESCRIPCION")
                TextBox6.Text = dt.Rows(x)("MONEDA")
                TxtMoneda3.Text = dt.Rows(x)("CANTIDAD")
                TxtMoneda4.TextoSQL(dt.Rows(x)("PRECIO"))
                Call agregarDetalle()
            End If
        Next
    End Sub

    Private Sub TextBox2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox2.TextChanged

    End Sub

    Private Sub TextBox7_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox7.TextChanged

    End Sub

    Private Sub TextBox18_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox18.TextChanged

    End Sub

    Private Sub TextBox5_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox5.TextChanged

    End Sub

    ''' <summary>
    ''' Enter moves focus to the client field; a null character is swallowed.
    ''' </summary>
    Private Sub TextBox5_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox5.KeyPress
        Dim Tecla As Short
        Tecla = Asc(e.KeyChar)
        If Tecla = 13 Then TextBox2.Focus()

        If Tecla = 0 Then e.Handled = True

    End Sub

    Private Sub Fecha1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Fecha1.TextChanged

    End Sub

    Private Sub TextBox5_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox5.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox2.Focus()
            Case Keys.Down
                TextBox21.Focus()
        End Select
    End Sub

    Private Sub TextBox3_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox3.TextChanged

    End Sub

    Private Sub TextBox4_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox4.Click

    End Sub

    ''' <summary>
    ''' Shows the same report that Imprimir prints, but in a maximised viewer window instead of on a
    ''' printer.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdReporte.Click
        Ver = New VerInformes
        reporte = New Reportes.impPresupuesto
        reporte.SetDataSource(informe.ImpPresupuesto(TextBox1.Text, canDecimales))
        Ver.MyCrystalReportViewer1.DisplayGroupTree = False
        Ver.MyCrystalReportViewer1.ReportSource = reporte
        Ver.WindowState = FormWindowState.Maximized
        Ver.Show()
    End Sub

    ''' <summary>
    ''' Opens the email form with the recipient taken from the client key in TextBox2.Tag, and the
    ''' sender address and password taken from the company settings. Focus goes to the attach button
    ''' so the user can attach the report.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdEmail.Click
        Dim f As New frmEmail
        f.TextBoxDESTINO.Text = sentPresupuesto.DescripcionEmail(TextBox2.Tag, EmpCodigo)
        f.TextBoxORIGEN.Text = sentPresupuesto.EmpresaEmail(EmpCodigo)
        f.TextBoxCONTRASEÑA.Text = sentPresupuesto.ContraseñaEmail(EmpCodigo)
        f.TextBoxCUERPO.Text = "Adjunto Presupuesto Solicitado.Buen Resto de Jornada."
        f.TextBoxASUNTO.Text = "PRESUPUESTO SOLICITADO ALRAVEL"
        f.Show()
        f.ButtonADJUNTAR.Focus()
    End Sub

    Private Sub TxtMoneda8_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub TxtMoneda10_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub TxtMoneda12_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub TxtMoneda11_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub TxtMoneda9_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub TxtMoneda7_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub TxtMoneda8_TextChanged_1(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub TxtMoneda7_TextChanged_1(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub Label14_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub TxtMoneda10_TextChanged_1(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub TxtMoneda11_TextChanged_1(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub TxtMoneda9_TextChanged_1(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub TxtMoneda8_TextChanged_2(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub TxtMoneda7_TextChanged_2(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub dgDetalle_Navigate(ByVal sender As Object, ByVal ne As System.Windows.Forms.NavigateEventArgs) Handles dgDetalle.Navigate

    End Sub

#End Region

End Class
