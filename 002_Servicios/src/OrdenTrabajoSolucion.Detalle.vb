' Manages the solution and problem detail lines of a work-order form. The entry fields build a
' line, which is appended to or overwrites a row of an in-memory DataTable, shown in the dgDetalle
' grid with a per-table style, and summed into two total boxes. Shared form fields tie the steps
' together: linea holds the grid row being worked on, estadoDetalle = 2 marks that a row was
' loaded for editing, and Label22 records which table (SOLUCIÓN or PROBLEMA) the grid shows. A
' grid click loads a row into the fields, AgregarDetalle validates and saves it, EliminarDetalle
' deletes it after confirmation and renumbers LIN, and AgregarNuevoDetalle resets the fields for
' the next line. Product search fills the fields from the database and converts prices in other
' currencies into GS with the latest selling rate.
Partial Public Class OrdenTrabajoSolucion
    Inherits System.Windows.Forms.Form
#Region " Windows Form Designer generated code "

#Region "Variable Globales"

#End Region

#Region "Variables Detalle de Orden de Trabajo"


#End Region

#Region "Ventas"

#End Region

#End Region

#Region "Detalle Orden de Trabajo"

#Region " Make's"

#Region " DETALLE SOLUCION"

    ''' <summary>
    ''' Builds an empty table named dtSolucion; the name must match the MappingName in
    ''' MakeStyleDetalleSolucion or the grid falls back to its default layout. Calling it again
    ''' discards every existing solution line.
    ''' </summary>
    Private Sub MakeTableDetalleSolucion()
        dtDetalleSolucion = New DataTable("dtSolucion")
        dtDetalleSolucion.Clear()

        ' Crea un DataColumn object and set properties.
        Dim LIN As New DataColumn("LIN", GetType(System.Int64))
        Dim CODPRODUCTO As New DataColumn("CODPRODUCTO", GetType(System.String))
        Dim CODIGOBARRA As New DataColumn("CODIGOBARRA", GetType(System.String))
        Dim DESCRIPCION As New DataColumn("DESCRIPCION", GetType(System.String))
        ' Currency and IVA codes are Int32 columns, so the Tag values written into them must
        ' convert to integers.
        Dim COLCODMONEDA As New DataColumn("CODMONEDA", GetType(System.Int32))
        Dim MONEDA As New DataColumn("MONEDA", GetType(System.String))
        Dim COLCODIVA As New DataColumn("CODIVA", GetType(System.Int32))
        Dim PORCENTAJEIVA As New DataColumn("PORCENTAJEIVA", GetType(System.String))
        ' CANTIDAD and PRECIO are text columns; maketotales converts them with CDec, so each
        ' stored value must be numeric text, and empty input is stored as 0.
        Dim CANTIDAD As New DataColumn("CANTIDAD", GetType(System.String))
        Dim PRECIO As New DataColumn("PRECIO", GetType(System.String))

        ' Add the Columns to the DataTable.
        dtDetalleSolucion.Columns.Add(LIN)
        dtDetalleSolucion.Columns.Add(CODPRODUCTO)
        dtDetalleSolucion.Columns.Add(CODIGOBARRA)
        dtDetalleSolucion.Columns.Add(DESCRIPCION)
        dtDetalleSolucion.Columns.Add(COLCODMONEDA)
        dtDetalleSolucion.Columns.Add(MONEDA)
        dtDetalleSolucion.Columns.Add(COLCODIVA)
        dtDetalleSolucion.Columns.Add(PORCENTAJEIVA)
        dtDetalleSolucion.Columns.Add(CANTIDAD)
        dtDetalleSolucion.Columns.Add(PRECIO)

    End Sub

    ''' <summary>
    ''' Copies the entry fields into the solution table: when estadoDetalle is 2 it overwrites row
    ''' linea (loaded by a grid click), otherwise it appends a new row numbered after the last one.
    ''' </summary>
    Private Sub MakeDatasetDetalleSolucion()

        If estadoDetalle = 2 Then
            'Modifica los datos de la tabla 
            dtDetalleSolucion.Rows(linea).Item("CODPRODUCTO") = TextBox6.Tag
            ' The bar code is read from PRODUCTOS by the product code in TextBox6.Tag; Val turns a
            ' missing or non-numeric tag into 0.
            dtDetalleSolucion.Rows(linea).Item("CODIGOBARRA") = sentFuncion.ExecuteScalar("SELECT RTRIM(LTRIM(CODIGOBARRA)) AS CODIGOBARRA FROM PRODUCTOS WHERE CODPRODUCTO = " & Val(TextBox6.Tag) & "")
            dtDetalleSolucion.Rows(linea).Item("DESCRIPCION") = TextBox6.Text
            dtDetalleSolucion.Rows(linea).Item("CODMONEDA") = TextBox10.Tag
            dtDetalleSolucion.Rows(linea).Item("MONEDA") = TextBox10.Text
            dtDetalleSolucion.Rows(linea).Item("CODIVA") = TextBox11.Tag
            ' Blank IVA, price and quantity are stored as 0 so maketotales can still convert them.
            dtDetalleSolucion.Rows(linea).Item("PORCENTAJEIVA") = IIf(TextBox11.Text.Trim = "", 0, TextBox11.Text.Trim)
            dtDetalleSolucion.Rows(linea).Item("PRECIO") = IIf(TxtMoneda1.Text.Trim = "", 0, TxtMoneda1.Text.Trim)
            dtDetalleSolucion.Rows(linea).Item("CANTIDAD") = IIf(TxtMoneda4.Text.Trim = "", 0, TxtMoneda4.Text.Trim)

            ' Leaving edit mode here makes the next save append rather than overwrite the same row
            ' again.
            linea = 0
            estadoDetalle = 0
        Else
            'Agrega un registro a la tabla
            i = dtDetalleSolucion.Rows.Count + 1
            ' LIN is the 1-based position: with 3 rows the new one gets 4 and is reached as
            ' Rows(3) once added, so the added row is taken to be the last one.
            newRow1 = dtDetalleSolucion.NewRow
            newRow1.Item("LIN") = i
            dtDetalleSolucion.Rows.Add(newRow1)
            dtDetalleSolucion.Rows(i - 1).Item("CODPRODUCTO") = TextBox6.Tag
            dtDetalleSolucion.Rows(i - 1).Item("CODIGOBARRA") = sentFuncion.ExecuteScalar("SELECT RTRIM(LTRIM(CODIGOBARRA)) AS CODIGOBARRA FROM PRODUCTOS WHERE CODPRODUCTO = " & Val(TextBox6.Tag) & "")
            dtDetalleSolucion.Rows(i - 1).Item("DESCRIPCION") = TextBox6.Text
            dtDetalleSolucion.Rows(i - 1).Item("CODMONEDA") = TextBox10.Tag
            dtDetalleSolucion.Rows(i - 1).Item("MONEDA") = TextBox10.Text
            dtDetalleSolucion.Rows(i - 1).Item("CODIVA") = TextBox11.Tag
            dtDetalleSolucion.Rows(i - 1).Item("PORCENTAJEIVA") = IIf(TextBox11.Text.Trim = "", 0, TextBox11.Text.Trim)
            dtDetalleSolucion.Rows(i - 1).Item("PRECIO") = IIf(TxtMoneda1.Text.Trim = "", 0, TxtMoneda1.Text.Trim)
            dtDetalleSolucion.Rows(i - 1).Item("CANTIDAD") = IIf(TxtMoneda4.Text.Trim = "", 0, TxtMoneda4.Text.Trim)
        End If
        ' Totals are recomputed from the whole table after both the edit and the append.
        maketotales()
    End Sub

    ''' <summary>
    ''' Sums PRECIO times CANTIDAD over every solution row; rows (1500, 2) and (300, 1) give 3300,
    ''' and an empty table gives 0. The same total goes into both TxtMoneda3 and TxtMoneda2.
    ''' </summary>
    Private Sub maketotales()
        Dim i As Integer
        Dim filas As Integer
        Dim Precio As Decimal
        Dim Cantidad As Decimal
        Dim Total As Decimal

        filas = dtDetalleSolucion.Rows.Count
        For i = 1 To filas
            ' CDec parses the text with the current culture, so a non-numeric value here throws.
            Precio = CDec(dtDetalleSolucion.Rows(i - 1).Item("PRECIO"))
            Cantidad = CDec(dtDetalleSolucion.Rows(i - 1).Item("CANTIDAD"))
            Total = Total + (Precio * Cantidad)
        Next

        TxtMoneda3.Text = Total
        TxtMoneda3.TextoSQL(TxtMoneda3.Text)

        TxtMoneda2.Text = Total
        TxtMoneda2.TextoSQL(TxtMoneda2.Text)

    End Sub

#End Region

#End Region

#Region " Make's Style"

    ''' <summary>
    ''' Defines the read-only grid layout for the solution table; CODPRODUCTO, CODMONEDA and CODIVA
    ''' stay in the table but get no column style, so the grid does not show them.
    ''' </summary>
    Private Sub MakeStyleDetalleSolucion()

        ' Create the table style. 
        Dim MyTableStyle As New DataGridTableStyle

        ' Map this table style to a DataTable.
        MyTableStyle.MappingName = "dtSolucion"

        ' Set the other properties.
        MyTableStyle.AlternatingBackColor = Color.LightGray
        ' With sorting off, the grid row index stays equal to the table row index, which MouseUp
        ' stores in linea and the edit and delete code use directly.
        MyTableStyle.AllowSorting = False  ' No permite ordenar
        MyTableStyle.ReadOnly = True        ' Sólo sirve para mostrar datos, no permite cambiarlos


        Dim MyColumnStyle As DataGridTextBoxColumn

        ' Establecer el estilo para cada columna de la tabla
        'Linea 
        MyColumnStyle = New DataGridTextBoxColumn
        ' Crea una nueva columna del DataGrid  
        ' Tiene que coincidir con el nombre de la Columna de la DataSource
        MyColumnStyle.MappingName = "LIN"
        MyColumnStyle.HeaderText = "Nº"
        ' Establece el ancho de la columna (se mide en píxeles).
        MyColumnStyle.Width = 20
        MyTableStyle.GridColumnStyles.Add(MyColumnStyle)

        'Codigo de Barra
        MyColumnStyle = New DataGridTextBoxColumn
        MyColumnStyle.MappingName = "CODIGOBARRA"
        MyColumnStyle.HeaderText = "CodigoBarra"
        MyColumnStyle.Width = 120
        MyTableStyle.GridColumnStyles.Add(MyColumnStyle)

        'Descripcion
        Dim descripcion As New DataGridTextMultiColumn
        descripcion.MappingName = "DESCRIPCION"
        descripcion.HeaderText = "Descripción"
        ' Description takes the form width minus 520 pixels, e.g. 480 on a 1000-pixel form.
        descripcion.Width = Me.Width - 200 - 80 - 80 - 80 - 80
        MyTableStyle.GridColumnStyles.Add(descripcion)

        'Moneda
        MyColumnStyle = New DataGridTextBoxColumn
        MyColumnStyle.MappingName = "MONEDA"
        MyColumnStyle.HeaderText = "Moneda"
        MyColumnStyle.Width = 60
        MyTableStyle.GridColumnStyles.Add(MyColumnStyle)

        'Iva
        MyColumnStyle = New DataGridTextBoxColumn
        MyColumnStyle.MappingName = "PORCENTAJEIVA"
        MyColumnStyle.HeaderText = "IVA"
        MyColumnStyle.Width = 40
        MyTableStyle.GridColumnStyles.Add(MyColumnStyle)

        'Cantidad
        MyColumnStyle = New DataGridTextBoxColumn
        MyColumnStyle.MappingName = "CANTIDAD"
        MyColumnStyle.HeaderText = "Cantidad"
        MyColumnStyle.Width = 80
        MyTableStyle.GridColumnStyles.Add(MyColumnStyle)

        'Precio
        MyColumnStyle = New DataGridTextBoxColumn
        MyColumnStyle.MappingName = "PRECIO"
        MyColumnStyle.HeaderText = "Precio"
        MyColumnStyle.Width = 80
        MyTableStyle.GridColumnStyles.Add(MyColumnStyle)


        ' Establece el color de celdas seleccionadas
        MyTableStyle.SelectionBackColor = Color.PaleGreen
        ' Alto de las filas
        MyTableStyle.PreferredRowHeight = 20

        'Limpio la Grilla antes de Agregar un Nuevo Style 

        dgDetalle.ReadOnly = True
        ' Clearing first keeps a single style on the grid, since MostrarDatagrid rebuilds it on
        ' every switch between tables.
        dgDetalle.TableStyles.Clear()
        dgDetalle.TableStyles.Add(MyTableStyle)

    End Sub

#End Region

#Region " Agregar "

    ''' <summary>
    ''' Validates and saves the entry fields: tipo 0 saves a solution line, any other value a
    ''' problem line; after a save the fields are reset for the next line.
    ''' </summary>
    Private Sub AgregarDetalle(ByVal tipo As Byte)

        'Agrega una línea al detalle
        'Realiza todas las comprobaciones del ingreso
        If TextBox6.Text = "" Then
            ' A description is required for both kinds of line.
            Mensaje("Ingrese una Descripción")
            TextBox6.Focus()
            Exit Sub
        Else
            If tipo = 0 Then
                ' The currency, IVA, price and quantity checks apply only when a product was
                ' picked (Tag not 0); a free-text line with Tag 0 can be saved without them.
                If TextBox10.Text = "" And Not TextBox6.Tag = 0 Then
                    Mensaje("Ingrese una Moneda")
                    TextBox10.Focus()
                    Exit Sub
                End If
                If TextBox11.Text = "" And Not TextBox6.Tag = 0 Then
                    Mensaje("Ingrese un porcentaje de IVA")
                    TextBox11.Focus()
                    Exit Sub
                End If
                ' OrElse keeps Decimal.Parse from running on non-numeric text; a price of 0 is
                ' rejected just like a missing one.
                If (Not IsNumeric(TxtMoneda1.Text) OrElse Decimal.Parse(TxtMoneda1.Text) = 0) And Not TextBox6.Tag = 0 Then
                    Mensaje("Ingrese un precio")
                    TxtMoneda1.Focus()
                    Exit Sub
                End If
                If (Not IsNumeric(TxtMoneda4.Text) OrElse Decimal.Parse(TxtMoneda4.Text) = 0) And Not TextBox6.Tag = 0 Then
                    Mensaje("Ingrese una cantidad")
                    TxtMoneda4.Focus()
                    Exit Sub
                End If
                ' MakeDatasetDetalleSolucion relies on linea and estadoDetalle from a prior grid
                ' click to choose between overwrite and append.
                MakeDatasetDetalleSolucion()
                MakeStyleDetalleSolucion()
                MostrarDatagrid()
            Else
                ' Problem lines go to dtDetalleProblema and the grid is switched to it with
                ' MostrarDatagrid(1).
                MakeDatasetDetalleProblema()
                MakeStyleDetalleProblema()
                MostrarDatagrid(1)
            End If
            AgregarNuevoDetalle()
        End If
    End Sub

    ''' <summary>
    ''' Resets the entry fields to a blank line with the form's default currency and IVA and a
    ''' quantity of 1, and clears estadoDetalle so the next save appends.
    ''' </summary>
    Private Sub AgregarNuevoDetalle()
        ' Puts the normal image of each hover button pair back in front.
        Volcar1.BringToFront()
        Volcar2.SendToBack()
        Borrar1.BringToFront()
        Borrar2.SendToBack()
        TextBox6.Tag = 0
        TextBox6.Text = ""
        estadoDetalle = 0

        TextBox10.Tag = Me.CodMoneda
        TextBox10.Text = Me.DesMoneda

        TextBox11.Tag = Me.CodIVA
        TextBox11.Text = Me.DesIVA

        TxtMoneda1.Text = ""
        TxtMoneda4.Text = "1"
        Me.CODFAMILIA = 0
        Me.DESFAMILIA = ""

        ' Focus goes to the description only while cmdGrabar is enabled; the grid handlers follow
        ' the same rule.
        If cmdGrabar.Enabled Then
            TextBox6.Focus()
        Else
            cmdModificar.Focus()
        End If
    End Sub

#End Region

#Region " Cargar - Eliminar"

    ''' <summary>
    ''' Fills the entry fields from row linea of the table named by Label22, as set by
    ''' MostrarDatagrid; for problem lines only the description is loaded.
    ''' </summary>
    Private Sub CargarLineaDetalle()

        If Label22.Text = "SOLUCIÓN" Then
            TextBox6.Tag = dtDetalleSolucion.Rows(linea).Item("CODPRODUCTO")
            TextBox6.Text = dtDetalleSolucion.Rows(linea).Item("DESCRIPCION")

            TextBox10.Tag = dtDetalleSolucion.Rows(linea).Item("CODMONEDA")
            TextBox10.Text = dtDetalleSolucion.Rows(linea).Item("MONEDA")

            TextBox11.Tag = dtDetalleSolucion.Rows(linea).Item("CODIVA")
            TextBox11.Text = dtDetalleSolucion.Rows(linea).Item("PORCENTAJEIVA")

            TxtMoneda4.Text = dtDetalleSolucion.Rows(linea).Item("CANTIDAD")
            TxtMoneda1.Text = dtDetalleSolucion.Rows(linea).Item("PRECIO")

            maketotales()
        Else
            TextBox6.Text = dtDetalleProblema.Rows(linea).Item("DESCRIPCION")
        End If
    End Sub

    ''' <summary>
    ''' Deletes row linea of the shown table after a Yes in frmMensaje, renumbers LIN, recomputes
    ''' totals, then redraws the grid and resets the fields.
    ''' </summary>
    Private Sub EliminarDetalle()
        If Label22.Text = "SOLUCIÓN" Then
            ' A negative linea skips the deletion but still redraws the grid and resets the
            ' fields.
            If linea >= 0 Then
                ' An empty description, or no line picked in the grid, means no line is loaded, so
                ' the handler only clears the grid selection.
                If TextBox6.Text = "" OrElse estadoDetalle <> 2 Then
                    Try
                        dgDetalle.UnSelect(dgDetalle.CurrentRowIndex)
                    Catch ex As Exception
                    Finally
                        TextBox1.Focus()
                    End Try
                    Exit Sub
                Else
                    Dim frm3 As New frmMensaje
                    frm3.lblMensaje.Text = "Desea eliminar este detalle?"
                    frm3.ShowDialog()

                    If frm3.DialogResult = DialogResult.Yes Then
                        Dim ds As New DataSet
                        Dim i As Integer
                        Dim j As Integer
                        ' linea is copied and then set to 0 so it no longer points at the deleted
                        ' row.
                        i = linea
                        linea = 0

                        'ELIMINAR DETALLE
                        Try
                            ' If the index is out of range, the message is shown and the loop
                            ' below still renumbers.
                            dtDetalleSolucion.Rows(i).Delete()
                        Catch ex As Exception
                            Mensaje("Seleccione una Linea!")
                        End Try

                        'REENUMERA LA LINEA DE DETALLE
                        For j = 0 To dtDetalleSolucion.Rows.Count - 1
                            dtDetalleSolucion.Rows(j)("Lin") = j + 1
                        Next
                        estadoDetalle = 0
                        maketotales()
                    Else
                        ' Answering No only clears the grid selection; the line stays.
                        dgDetalle.UnSelect(dgDetalle.CurrentRowIndex)
                    End If
                    frm3.Dispose()
                End If
            End If
            MostrarDatagrid()
        Else
            If linea >= 0 Then
                ' Same rules as the solution branch, applied to dtDetalleProblema.
                If TextBox6.Text = "" OrElse estadoDetalle <> 2 Then
                    Try
                        dgDetalle.UnSelect(dgDetalle.CurrentRowIndex)
                    Catch ex As Exception
                    Finally
                        TextBox1.Focus()
                    End Try
                    Exit Sub
                Else
                    Dim frm3 As New frmMensaje
                    frm3.lblMensaje.Text = "Desea eliminar este detalle?"
                    frm3.ShowDialog()

                    If frm3.DialogResult = DialogResult.Yes Then
                        Dim ds As New DataSet
                        Dim i As Integer
                        Dim j As Integer
                        i = linea
                        linea = 0

                        'ELIMINAR DETALLE
                        Try
                            dtDetalleProblema.Rows(i).Delete()
                        Catch ex As Exception
                            Mensaje("Seleccione una Linea!")
                        End Try

                        'REENUMERA LA LINEA DE DETALLE
                        For j = 0 To dtDetalleProblema.Rows.Count - 1
                            dtDetalleProblema.Rows(j)("Lin") = j + 1
                        Next
                        estadoDetalle = 0
                        ' Totals come only from the solution table, so deleting a problem line
                        ' leaves them unchanged.
                        maketotales()
                    Else
                        dgDetalle.UnSelect(dgDetalle.CurrentRowIndex)
                    End If
                    frm3.Dispose()
                End If
            End If
            MostrarDatagrid(1)
        End If
        ' Reached only when no early Exit Sub ran, after the delete or the cancel.
        AgregarNuevoDetalle()
    End Sub

    ''' <summary>
    ''' Shows the solution table when tipo is 0 and the problem table otherwise; Nothing for a Byte
    ''' is 0, so MostrarDatagrid() and MostrarDatagrid(0) are the same call.
    ''' </summary>
    Private Sub MostrarDatagrid(Optional ByVal tipo As Byte = Nothing)

        Dim Fila As Integer
        Dim Colum As Integer
        Dim gridcelda As DataGridCell

        If tipo = Nothing Then
            'Muestra la Grilla de Detalle de Producto
            MakeStyleDetalleSolucion()
            If dtDetalleSolucion.Rows.Count <> 0 Then
                dgDetalle.DataSource = dtDetalleSolucion
                ' The current cell is put on the last row, column 0, e.g. row 4 of a 5-row table.
                Fila = dtDetalleSolucion.Rows.Count - 1
                Colum = 0

                gridcelda = New DataGridCell(Fila, Colum)
                dgDetalle.CurrentCell = gridcelda

            Else
                ' An empty table detaches the grid and drops its styles instead of binding zero
                ' rows.
                dgDetalle.TableStyles.Clear()
                dgDetalle.DataSource = Nothing
            End If
            ' CargarLineaDetalle and EliminarDetalle test this label text to pick the table.
            Label22.Text = "SOLUCIÓN"
        Else
            MakeStyleDetalleProblema()
            If dtDetalleProblema.Rows.Count <> 0 Then
                dgDetalle.DataSource = dtDetalleProblema
                Fila = dtDetalleProblema.Rows.Count - 1

                Colum = 0
                gridcelda = New DataGridCell(Fila, Colum)
                dgDetalle.CurrentCell = gridcelda

            Else
                dgDetalle.TableStyles.Clear()
                dgDetalle.DataSource = Nothing
            End If
            Label22.Text = "PROBLEMA"
        End If
        AgregarNuevoDetalle()
    End Sub

#End Region

#Region "Decimales Moneda"

    ''' <summary>
    ''' Sets the price box's decimals from the DECIMALES column of the MONEDA row whose NUMMONEDA is
    ''' the currency text: 0 means whole amounts, any other value uses
    ''' Principal.CANDECIMALESIMPORTE.
    ''' </summary>
    Private Sub DecimalMoneda()
        Dim Deci As Integer
        Deci = Principal.funcion.Descripcion_Tabla("DECIMALES", "MONEDA", "NUMMONEDA", TextBox10.Text, Principal.EmpCodigo)
        If Deci = 0 Then
            TxtMoneda1.TxtMonedaDecimales = 0
        Else
            TxtMoneda1.TxtMonedaDecimales = Principal.CANDECIMALESIMPORTE
        End If
    End Sub

#End Region

#Region "MouseUp"

    ''' <summary>
    ''' A click selects the grid row under the pointer as linea and loads it for editing; while
    ''' cmdGrabar is disabled the click only moves focus.
    ''' </summary>
    Private Sub dgDetalle_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles dgDetalle.MouseUp
        Dim lineaAux As Integer

        If Not cmdGrabar.Enabled Then
            cmdModificar.Focus()
        Else
            Try
                Dim grilla As DataGrid = CType(sender, DataGrid)
                ' HitTest turns the click position into a grid row index, which is used directly
                ' as the DataTable row index.
                Dim hti As DataGrid.HitTestInfo = grilla.HitTest(e.X, e.Y)
                lineaAux = linea
                linea = hti.Row
                dgDetalle.Select(hti.Row)
                ' estadoDetalle 2 makes the next save overwrite this row and lets EliminarDetalle
                ' delete it.
                estadoDetalle = 2
                CargarLineaDetalle()
            Catch ex As Exception
                ' On any failure, such as a click outside the rows, linea returns to its previous
                ' value.
                linea = lineaAux
            Finally
                TextBox6.Focus()
            End Try
        End If
    End Sub

#End Region

#Region "Scroll y OnClick"


    ''' <summary>
    ''' Scrolling moves focus off the grid, to the same target a click would choose.
    ''' </summary>
    Private Sub dgDetalle_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgDetalle.Scroll
        If Not cmdGrabar.Enabled Then
            cmdModificar.Focus()
        Else
            TextBox6.Focus()
        End If
    End Sub


#End Region

#Region "Mouse Move"

    ''' <summary>
    ''' Volcar1 and Volcar2 form a hover pair: moving over the first swaps in the second, and
    ''' leaving the second swaps back; Borrar1 and Borrar2 work the same way.
    ''' </summary>
    Private Sub Volcar1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Volcar1.MouseMove
        Volcar1.Visible = False
        Volcar2.Visible = True
    End Sub

    Private Sub Volcar2_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Volcar2.MouseLeave
        Volcar1.Visible = True
        Volcar2.Visible = False
    End Sub

    Private Sub Borrar1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Borrar1.MouseMove
        Borrar1.Visible = False
        Borrar2.Visible = True
    End Sub

    Private Sub Borrar2_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Borrar2.MouseLeave
        Borrar1.Visible = True
        Borrar2.Visible = False
    End Sub

#End Region

#Region "Click"

    ''' <summary>
    ''' Switch the grid between the solution and problem tables.
    ''' </summary>
    Private Sub cmdSolucion_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSolucion.Click
        MostrarDatagrid()
    End Sub

    Private Sub cmdProblema_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdProblema.Click
        MostrarDatagrid(1)
    End Sub

#End Region

#Region "MdBuscador"

    ''' <summary>
    ''' Opens the product search and, when a product is chosen, fills description, price, currency,
    ''' IVA and a quantity of 1, converting the price into GS when needed.
    ''' </summary>
    Private Sub cmdMostrar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdMostrar.Click
        ' The search lists active products of the company, with their summed stock at branch
        ' Principal.SucCodigo and their original code as extra columns.
        MdBuscador.Buscar_Tabla_Productos("PRODUCTOS PRO", "MAX(PRO.DESPRODUCTO)", "MAX(PRO.CODPRODUCTO)", "MAX(PRO.CODIGOBARRA)", "Buscar Producto",
                                          "PRODUCTOACTIVO = 1 AND PRO.CODEMPRESA = ",
                                          "PRO.CODPRODUCTO", "", "ISNULL((SELECT STR(SUM(PS.CANTIDAD),18,0) FROM PRODUCTOSUCURSAL PS WHERE PRO.CODPRODUCTO = PS.CODPRODUCTO AND PS.CODSUCURSAL = " & Principal.SucCodigo & "),0)", "Cantidad", "ISNULL(MAX(PRO.CODIGOORIGINAL),'')", "CODIGO INTERNO", "", "", "", "")
        ' A key of 0 means no product was chosen, and the fields stay unchanged.
        If MdBuscador.Campo_clave_tablas <> 0 Then
            ' The customer's type and price list are read here; the price list is passed to
            ' cargarprecio below.
            tipocliente = Principal.funcion.Validar_Tabla("CODTIPOCLIENTE", "CLIENTES", "CODCLIENTE", TextBox4.Tag, Principal.EmpCodigo)
            listaprecio = sentFuncion.Validar_Tabla("CODLISTA", "CLIENTES", "NUMCLIENTE", TextBox4.Text, Principal.EmpCodigo)

            CODFAMILIA = Principal.funcion.Validar_Tabla("CODFAMILIA", "PRODUCTOS", "CODPRODUCTO", MdBuscador.Campo_clave_tablas, Principal.EmpCodigo)
            DESFAMILIA = Principal.funcion.Descripcion_Tabla("DESFAMILIA", "FAMILIA", "CODFAMILIA", CODFAMILIA, Principal.EmpCodigo)

            TextBox6.Tag = MdBuscador.Campo_clave_tablas
            TextBox6.Text = MdBuscador.Campo_descripcion_tablas

            ' Products of family INTERNOS get no price from the list, so TxtMoneda1 keeps its
            ' current text.
            If DESFAMILIA <> "INTERNOS" Then
                cargarprecio(listaprecio, MdBuscador.Campo_clave_tablas)
            End If

            ' The currency comes from the product's PRECIO row, and the shown text is that
            ' currency's NUMMONEDA.
            TextBox10.Tag = Principal.funcion.Descripcion_Tabla("CODMONEDA", "PRECIO", "CODPRODUCTO", MdBuscador.Campo_clave_tablas, Principal.EmpCodigo)
            TextBox10.Text = Principal.funcion.Descripcion_Tabla("NUMMONEDA", "MONEDA", "CODMONEDA", TextBox10.Tag, Principal.EmpCodigo)

            TextBox11.Tag = Principal.funcion.Descripcion_Tabla("CODIVA", "PRODUCTOS", "CODPRODUCTO", MdBuscador.Campo_clave_tablas, Principal.EmpCodigo)
            ' The IVA percentage is formatted with Principal.CANDECIMALESCANTIDAD decimals.
            TextBox11.Text = Principal.funcion.Descripcion_Tabla("LTRIM(STR(PORCENTAJEIVA, 9, " & Principal.CANDECIMALESCANTIDAD & "))", "IVA", "CODIVA", TextBox11.Tag, Principal.EmpCodigo)

            TxtMoneda4.Text = 1

            ' Prices in any currency other than GS are converted to GS.
            If TextBox10.Text <> "GS" Then
                ' Read the rate while TextBox10.Tag still holds the product's own currency code,
                ' because the next two lines overwrite it with GS and 1: the latest factorventa
                ' stored for that currency up to today.
                cotizacion_moneda = Principal.funcion.ExecuteScalar("select top 1 factorventa from cotizacion where codmoneda = " & Val(TextBox10.Tag) & " and fecha <= getdate() order by fecha desc")
                TextBox10.Text = "GS"
                TextBox10.Tag = "1"
                ' A String compared to Nothing is compared to an empty string, so a blank price
                ' skips the conversion.
                If TxtMoneda1.Text <> Nothing Then
                    ' Price times rate is rounded to whole units, midpoints to even: price 10 at
                    ' rate 7000.25 gives 70002.5, which rounds to 70002.
                    TxtMoneda1.Text = Math.Round(TxtMoneda1.Text * cotizacion_moneda)
                    TxtMoneda1.TextoSQL(TxtMoneda1.Text)
                End If
            End If
            ' Focus lands on the quantity, which starts at 1.
            TxtMoneda4.Focus()
        End If
    End Sub

#End Region

#End Region

End Class
