' Manages the detail area of a work-order labour form. It holds two in-memory tables, labour lines
' and solution lines, and shows one at a time in the single grid dgDetalle by swapping its table
' style. A labour line is typed into shared entry controls (Fecha3 for the date, TxtMoneda2 for
' hours, TxtMoneda1 for the amount, TextBox6 for the description, CheckBox2 for warranty).
' AgregarDetalle validates it, MakeDatasetDetalleManoObra writes it, maketotales checks the
' totals, MostrarDatagrid redraws the grid, and AgregarNuevoDetalle clears the fields. Stored
' lines are loaded by pushing each row through the same controls and writers. Two form-level
' values, linea (the grid row being edited) and estadoDetalle (2 to overwrite that row, 0 to
' append), link grid clicks to the writers.
Imports System.Drawing.Color

Partial Public Class OrdenTrabajoManoObra
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Up and Down arrows move focus along a fixed vertical order: TextBox7, Fecha4, TextBox12,
    ''' TextBox4, TextBox13, TextBox3, TextBox8, TextBox9, Fecha5, TextBox14, TextBox5, TextBox15,
    ''' Fecha3, TxtMoneda2, TxtMoneda1, TextBox6, TextBox1. Each handler names only its two
    ''' neighbours, so moving or adding a field means editing the handlers on both sides of it.
    ''' </summary>
    Private Sub TextBox3_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox3.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox13.Focus()
                ' Marking the key handled stops the focused control from also acting on the arrow
                ' after focus has moved.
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
                Fecha5.Focus()
                e.Handled = True
        End Select
    End Sub

    Private Sub TextBox5_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox5.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox14.Focus()
                e.Handled = True
            Case Keys.Down
                TextBox15.Focus()
                e.Handled = True
        End Select
    End Sub

    Private Sub Fecha3_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Fecha3.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox15.Focus()
                e.Handled = True
            Case Keys.Down
                TxtMoneda2.Focus()
                e.Handled = True
        End Select
    End Sub

    Private Sub TxtMoneda2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtMoneda2.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                Fecha3.Focus()
                e.Handled = True
            Case Keys.Down
                TxtMoneda1.Focus()
                e.Handled = True
        End Select
    End Sub

    Private Sub TxtMoneda1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtMoneda1.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TxtMoneda2.Focus()
                e.Handled = True
            Case Keys.Down
                TextBox6.Focus()
                e.Handled = True
        End Select

    End Sub

    Private Sub Textbox6_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox6.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TxtMoneda1.Focus()
                e.Handled = True
            Case Keys.Down
                TextBox1.Focus()
                e.Handled = True
        End Select
    End Sub

    ''' <summary>
    ''' These handlers leave e.Handled unset, so the arrow key still goes through the control's own
    ''' default handling.
    ''' </summary>
    Private Sub Fecha4_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Fecha4.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox7.Focus()
            Case Keys.Down
                TextBox12.Focus()
        End Select
    End Sub
    Private Sub TextBox12_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox12.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                Fecha4.Focus()
            Case Keys.Down
                TextBox4.Focus()
        End Select
    End Sub

    Private Sub TextBox13_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox13.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox4.Focus()
            Case Keys.Down
                TextBox3.Focus()
        End Select
    End Sub

    Private Sub Fecha5_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Fecha5.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox9.Focus()
            Case Keys.Down
                TextBox14.Focus()
        End Select
    End Sub
    Private Sub TextBox14_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox14.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                Fecha5.Focus()
            Case Keys.Down
                TextBox5.Focus()
        End Select
    End Sub
    Private Sub TextBox15_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox15.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox5.Focus()
            Case Keys.Down
                Fecha3.Focus()
        End Select
    End Sub

    ''' <summary>
    ''' Reloads the solution lines of the order whose key is Val(Tag), so a non-numeric Tag asks for
    ''' order 0. Each source row is written into the entry controls, and MakeDatasetDetalleSolucion
    ''' then copies those controls into a new table row. The stored values therefore pass through
    ''' the controls' own formatting.
    ''' </summary>
    Private Sub CargarDetalleSolucion()
        Dim dt As New DataTable

        dt = sentOrdenTrabajo.DsRecorrerSolucion(Val(Tag))

        AgregarNuevoDetalle()

        ' Clearing first keeps source row i and table row i at the same index, which the CANTIDAD
        ' assignment below depends on.
        dtDetalleSolucion.Rows.Clear()
        Try
            Dim i As Integer
            Dim precio As Decimal
            For i = 0 To dt.Rows.Count - 1 Step 1
                TextBox6.Text = dt.Rows(i).Item("DESCRIPCION")
                TextBox10.Tag = dt.Rows(i).Item("CODMONEDA")
                TextBox10.Text = dt.Rows(i).Item("MONEDA")
                ' The rate is rounded to CANDECIMALESCANTIDAD places before it is shown; with 2
                ' places, 10.456 becomes 10.46.
                TextBox11.Text = Math.Round(CDec(dt.Rows(i).Item("PORCENTAJEIVA")), CInt(CANDECIMALESCANTIDAD))
                precio = CDec(dt.Rows(i).Item("PRECIO"))
                DecimalMoneda()
                TxtMoneda1.TextoSQL(precio)
                MakeDatasetDetalleSolucion()
                ' MakeDatasetDetalleSolucion does not fill CANTIDAD, so the quantity is copied
                ' straight from the source row onto the row just appended.
                dtDetalleSolucion.Rows(i).Item("CANTIDAD") = dt.Rows(i).Item("CANTIDAD")
                ' Clears the date, hours, amount and description before the next row. TextBox10
                ' and TextBox11 are not cleared here; the next row overwrites them.
                AgregarNuevoDetalle()
            Next
        Catch ex As Exception
            ' A failing conversion, for example CDec on a null column, ends the loop here. Rows
            ' appended before the failure stay in the table.
            MsgBox(ex.ToString)
        Finally
            ' This runs on success and on failure, so the entry fields are always reset after a
            ' load.
            dt.Dispose()
            AgregarNuevoDetalle()
        End Try
    End Sub

    ''' <summary>
    ''' The table name "dtSolucion" must match the MappingName in MakeStyleDetalleSolucion, or the
    ''' grid ignores the style. PORCENTAJEIVA and PRECIO are String columns that hold control text;
    ''' maketotales converts them back with CDec.
    ''' </summary>
    Private Sub MakeTableDetalleSolucion()
        dtDetalleSolucion = New DataTable("dtSolucion")
        dtDetalleSolucion.Clear()

        Dim Lin As New DataColumn("LIN", GetType(Int64))
        Dim Descripcion As New DataColumn("DESCRIPCION", GetType(String))

        Dim Codmoneda As New DataColumn("CODMONEDA", GetType(Integer))
        Dim Moneda As New DataColumn("MONEDA", GetType(String))

        Dim CodIva As New DataColumn("CODIVA", GetType(Integer))
        Dim PorcentajeIva As New DataColumn("PORCENTAJEIVA", GetType(String))

        Dim Precio As New DataColumn("PRECIO", GetType(String))
        Dim Cantidad As New DataColumn("CANTIDAD", GetType(Decimal))

        dtDetalleSolucion.Columns.Add(Lin)
        dtDetalleSolucion.Columns.Add(Descripcion)

        dtDetalleSolucion.Columns.Add(Codmoneda)
        dtDetalleSolucion.Columns.Add(Moneda)

        dtDetalleSolucion.Columns.Add(CodIva)
        dtDetalleSolucion.Columns.Add(PorcentajeIva)

        dtDetalleSolucion.Columns.Add(Precio)
        dtDetalleSolucion.Columns.Add(Cantidad)
    End Sub

    ''' <summary>
    ''' Appends one row through the form-level i and newRow1. With 3 rows already present, the new
    ''' row gets LIN 4 and is filled at index 3, because Rows.Add places it last. In
    ''' CargarDetalleSolucion a local i hides this field, so changing it here does not disturb that
    ''' loop.
    ''' </summary>
    Private Sub MakeDatasetDetalleSolucion()
        i = dtDetalleSolucion.Rows.Count + 1
        newRow1 = dtDetalleSolucion.NewRow()
        newRow1.Item("LIN") = i
        dtDetalleSolucion.Rows.Add(newRow1)

        dtDetalleSolucion.Rows.Item(i - 1).Item("DESCRIPCION") = TextBox6.Text
        dtDetalleSolucion.Rows.Item(i - 1).Item("CODMONEDA") = TextBox10.Tag
        dtDetalleSolucion.Rows.Item(i - 1).Item("MONEDA") = TextBox10.Text
        dtDetalleSolucion.Rows.Item(i - 1).Item("CODIVA") = TextBox11.Tag
        dtDetalleSolucion.Rows.Item(i - 1).Item("PORCENTAJEIVA") = TextBox11.Text
        dtDetalleSolucion.Rows.Item(i - 1).Item("PRECIO") = TxtMoneda1.Text
    End Sub

    ''' <summary>
    ''' Builds a read-only style with five visible columns. CODMONEDA, CODIVA and CANTIDAD stay in
    ''' the table but are not shown.
    ''' </summary>
    Private Sub MakeStyleDetalleSolucion()
        Dim Dgts3 As New DataGridTableStyle()
        Dgts3.MappingName = "dtSolucion"

        Dgts3.AlternatingBackColor = LightGray
        Dgts3.AllowSorting = False
        Dgts3.ReadOnly = True

        Dim TextBox3a As New DataGridTextBoxColumn()
        TextBox3a.MappingName = "LIN"
        TextBox3a.HeaderText = "Nº"
        TextBox3a.Width = 40
        Dgts3.GridColumnStyles.Add(TextBox3a)

        Dim TextBox3b As New DataGridTextMultiColumn()
        TextBox3b.MappingName = "DESCRIPCION"
        TextBox3b.HeaderText = "Descripción"
        ' The description column takes the width the fixed columns leave. A form 1000 pixels wide
        ' gives 1000 − 200 − 240 = 560.
        TextBox3b.Width = Me.Width - 200 - 80 - 80 - 80
        Dgts3.GridColumnStyles.Add(TextBox3b)

        Dim TextBox3c As New DataGridTextBoxColumn()
        TextBox3c.MappingName = "MONEDA"
        TextBox3c.HeaderText = "Moneda"
        TextBox3c.Width = 80
        Dgts3.GridColumnStyles.Add(TextBox3c)

        Dim TextBox3d As New DataGridTextBoxColumn()
        TextBox3d.MappingName = "PORCENTAJEIVA"
        TextBox3d.HeaderText = "IVA"
        TextBox3d.Width = 80
        Dgts3.GridColumnStyles.Add(TextBox3d)

        Dim TextBox3e As New DataGridTextBoxColumn()
        TextBox3e.MappingName = "PRECIO"
        TextBox3e.HeaderText = "Precio"
        TextBox3e.Width = 80
        Dgts3.GridColumnStyles.Add(TextBox3e)

        Dgts3.SelectionBackColor = PaleGreen

        'The Height of the Row

        Dgts3.PreferredRowHeight = 40

        dgDetalle.ReadOnly = True
        ' Clearing first means repeated calls never add a second style with the same mapping name,
        ' which the styles collection rejects.
        dgDetalle.TableStyles.Clear()

        dgDetalle.TableStyles.Add(Dgts3)

    End Sub

    ''' <summary>
    ''' Reloads the labour lines of order Val(Tag) through the entry controls, in the same way as
    ''' CargarDetalleSolucion.
    ''' </summary>
    Private Sub CargarDetalleManoObra()
        Dim dt As New DataTable

        dt = sentOrdenTrabajo.DsRecorrerManoObra(Val(Tag))

        AgregarNuevoDetalle()

        dtDetalleManoObra.Rows.Clear()
        Try
            Dim i As Integer
            Dim precio As Decimal
            Dim Hechas As Decimal
            For i = 0 To dt.Rows.Count - 1 Step 1
                ' Fecha3 is filled from the text of the stored date, and
                ' MakeDatasetDetalleManoObra reads it back through FechaCadena.
                Fecha3.Text = dt.Rows(i).Item("FECHA")
                Hechas = CDec(dt.Rows(i).Item("HORA"))
                precio = CDec(dt.Rows(i).Item("IMPORTE"))
                TextBox6.Text = dt.Rows(i).Item("DESCRIPCION")
                CheckBox2.Checked = CBool(dt.Rows(i).Item("ESTADO"))

                TxtMoneda1.TextoSQL(precio)
                TxtMoneda2.TextoSQL(Hechas)

                ' estadoDetalle is 0 at this point because AgregarNuevoDetalle has just reset it,
                ' so every loaded row is appended and none overwrites row linea.
                MakeDatasetDetalleManoObra()
                ' A stored line keeps its own technician, not the one shown in TextBox5.
                dtDetalleManoObra.Rows(i).Item("CODTECNICO") = dt.Rows(i).Item("CODTECNICO") : dtDetalleManoObra.Rows(i).Item("TECNICO") = dt.Rows(i).Item("DESTECNICO")
                AgregarNuevoDetalle()
            Next
        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            dt.Dispose()
            AgregarNuevoDetalle()
        End Try
    End Sub

    ''' <summary>
    ''' The table name "dtManoObra" matches the MappingName in MakeStyleDetalleManoObra. Every value
    ''' column is a string: HORA and IMPORTE hold control text, and ESTADO holds "Si" or "No".
    ''' </summary>
    Private Sub MakeTableDetalleManoObra()
        dtDetalleManoObra = New DataTable("dtManoObra")
        dtDetalleManoObra.Clear()

        Dim Lin As New DataColumn("LIN", GetType(Int64))
        Dim CodTecnico As New DataColumn("CODTECNICO", GetType(Integer))
        Dim Tecnico As New DataColumn("TECNICO", GetType(String))

        Dim Fecha As New DataColumn("FECHA", GetType(String))
        Dim Hora As New DataColumn("HORA", GetType(String))
        Dim Importe As New DataColumn("IMPORTE", GetType(String))
        Dim Descripcion As New DataColumn("DESCRIPCION", GetType(String))
        Dim Estado As New DataColumn("ESTADO", GetType(String))

        dtDetalleManoObra.Columns.Add(Lin)
        dtDetalleManoObra.Columns.Add(CodTecnico)
        dtDetalleManoObra.Columns.Add(Tecnico)

        dtDetalleManoObra.Columns.Add(Descripcion)
        dtDetalleManoObra.Columns.Add(Fecha)
        dtDetalleManoObra.Columns.Add(Estado)
        dtDetalleManoObra.Columns.Add(Hora)
        dtDetalleManoObra.Columns.Add(Importe)

    End Sub

    ''' <summary>
    ''' Writes the entry controls into the labour table in one of two modes chosen by estadoDetalle.
    ''' The technician always comes from TextBox5.Tag and Label23.
    ''' </summary>
    Private Sub MakeDatasetDetalleManoObra()

        ' Edit mode, set by dgDetalle_MouseUp when a row owned by this technician is clicked. The
        ' row at linea is overwritten and keeps its LIN number.
        If estadoDetalle = 2 Then ' MODIFICAR

            dtDetalleManoObra.Rows.Item(linea).Item("CODTECNICO") = TextBox5.Tag
            dtDetalleManoObra.Rows.Item(linea).Item("TECNICO") = Label23.Text
            dtDetalleManoObra.Rows.Item(linea).Item("FECHA") = Fecha3.FechaCadena
            dtDetalleManoObra.Rows.Item(linea).Item("HORA") = TxtMoneda2.Text
            dtDetalleManoObra.Rows.Item(linea).Item("IMPORTE") = TxtMoneda1.Text
            dtDetalleManoObra.Rows.Item(linea).Item("DESCRIPCION") = TextBox6.Text
            If CheckBox2.Checked = True Then
                dtDetalleManoObra.Rows.Item(linea).Item("ESTADO") = "Si"
            Else
                dtDetalleManoObra.Rows.Item(linea).Item("ESTADO") = "No"
            End If
            ' Resetting both values makes the next call append again, unless another row is picked
            ' first.
            linea = 0
            estadoDetalle = 0

        Else

            ' Append mode, numbered Count + 1 the same way as in MakeDatasetDetalleSolucion.
            i = dtDetalleManoObra.Rows.Count + 1
            newRow1 = dtDetalleManoObra.NewRow()
            newRow1.Item("LIN") = i
            dtDetalleManoObra.Rows.Add(newRow1)

            dtDetalleManoObra.Rows.Item(i - 1).Item("CODTECNICO") = TextBox5.Tag
            dtDetalleManoObra.Rows.Item(i - 1).Item("TECNICO") = Label23.Text
            dtDetalleManoObra.Rows.Item(i - 1).Item("FECHA") = Fecha3.FechaCadena
            dtDetalleManoObra.Rows.Item(i - 1).Item("HORA") = TxtMoneda2.Text
            dtDetalleManoObra.Rows.Item(i - 1).Item("IMPORTE") = TxtMoneda1.Text
            dtDetalleManoObra.Rows.Item(i - 1).Item("DESCRIPCION") = TextBox6.Text
            If CheckBox2.Checked = True Then
                dtDetalleManoObra.Rows.Item(i - 1).Item("ESTADO") = "Si"
            Else
                dtDetalleManoObra.Rows.Item(i - 1).Item("ESTADO") = "No"
            End If

        End If

    End Sub

    ''' <summary>
    ''' Adds up IMPORTE over the labour rows for TxtMoneda3, and PRECIO × CANTIDAD over the solution
    ''' rows for TxtMoneda4. Then, while editing is allowed, it rejects labour that exceeds the
    ''' solution. Because the columns are strings, an empty or non-numeric cell makes CDec throw.
    ''' </summary>
    Private Sub maketotales()
        Dim ResultadoIVASolucion As Decimal
        Dim ResultadoIva5Solucion As Decimal
        Dim ResultadoImponibleSolucion As Decimal
        Dim IvaSolucion As Decimal
        Dim ResultadoManoObra As Decimal
        Dim TotalManoObra As Decimal
        Dim TotalSolucionImponible As Decimal

        Dim cantfilas As Integer = dtDetalleManoObra.Rows.Count
        Dim i As Integer
        For i = 1 To cantfilas
            ResultadoManoObra = CDec(dtDetalleManoObra.Rows.Item(i - 1).Item("IMPORTE"))
            TotalManoObra = TotalManoObra + ResultadoManoObra
            ResultadoManoObra = 0
        Next

        Dim cantfilas2 As Integer = dtDetalleSolucion.Rows.Count
        Dim e As Integer
        For e = 1 To cantfilas2
            ' The rate is added to ResultadoIVASolucion, but the assignment two lines down
            ' replaces it with the row's price × quantity, so only that product reaches the
            ' taxable total. For example, price "50" with quantity 3 adds 150.
            IvaSolucion = CDec(dtDetalleSolucion.Rows.Item(e - 1).Item("PORCENTAJEIVA"))
            ResultadoIVASolucion = ResultadoIVASolucion + IvaSolucion
            ResultadoIva5Solucion = IvaSolucion
            ResultadoIVASolucion = CDec(dtDetalleSolucion.Rows.Item(e - 1).Item("PRECIO")) * dtDetalleSolucion.Rows.Item(e - 1).Item("CANTIDAD")
            TotalSolucionImponible = TotalSolucionImponible + ResultadoIVASolucion
            ' Adds price times rate / 100 to its own running sum. For example, price 200 at rate
            ' 10 adds 20. The taxable total compared below is TotalSolucionImponible, the sum of
            ' PRECIO × CANTIDAD, as in the solution form.
            ResultadoImponibleSolucion = ResultadoImponibleSolucion + (ResultadoIVASolucion * (ResultadoIva5Solucion / 100))
            ResultadoIVASolucion = 0
        Next

        ' The decimal total is shown as text and then passed back through TextoSQL so the control
        ' formats it.
        TxtMoneda3.Text = TotalManoObra
        TxtMoneda3.TextoSQL(TxtMoneda3.Text)
        TxtMoneda4.Text = TotalSolucionImponible
        TxtMoneda4.TextoSQL(TxtMoneda4.Text)

        ' The check runs only while cmdGrabar is enabled. For example, labour rows 100 + 60 = 160
        ' against solution lines (price × quantity) summing to 150 fails. Every labour row is then
        ' removed, not just the last one, and the labour total is blanked.
        If cmdGrabar.Enabled = True Then
            ' Equal totals pass the check; only a labour total strictly greater than the solution
            ' total is rejected.
            If TotalManoObra > TotalSolucionImponible Then
                Mensaje("La mano de obra supera a la solucion propuesta")
                dtDetalleManoObra.Rows.Clear()
                TxtMoneda3.Text = ""
                Fecha3.Focus()
            Else

            End If
        Else

        End If

    End Sub

    ''' <summary>
    ''' Unlike the solution style, read-only is set on each column rather than on the style.
    ''' CODTECNICO and TECNICO are kept in the table but not shown.
    ''' </summary>
    Private Sub MakeStyleDetalleManoObra()
        Dim Dgts3 As New DataGridTableStyle()
        Dgts3.MappingName = "dtManoObra"

        Dgts3.AlternatingBackColor = LightGray
        Dgts3.AllowSorting = False

        Dim TextBox3a As New DataGridTextBoxColumn()
        TextBox3a.MappingName = "LIN"
        TextBox3a.HeaderText = "Nº"
        TextBox3a.Width = 40
        TextBox3a.ReadOnly = True
        Dgts3.GridColumnStyles.Add(TextBox3a)

        Dim TextBox3b As New DataGridTextMultiColumn()
        TextBox3b.MappingName = "DESCRIPCION"
        TextBox3b.HeaderText = "Descripción"
        ' A form 1000 pixels wide leaves 1000 − 300 − 240 − 30 = 430 pixels for the description.
        TextBox3b.Width = Me.Width - 300 - 80 - 80 - 80 - 30
        TextBox3b.ReadOnly = True
        Dgts3.GridColumnStyles.Add(TextBox3b)

        Dim TextBox3c As New DataGridTextBoxColumn()
        TextBox3c.MappingName = "FECHA"
        TextBox3c.HeaderText = "Fecha"
        TextBox3c.Width = 80
        TextBox3c.ReadOnly = True
        Dgts3.GridColumnStyles.Add(TextBox3c)

        Dim TextBox3d As New DataGridTextBoxColumn()
        TextBox3d.MappingName = "HORA"
        TextBox3d.HeaderText = "Horas"
        TextBox3d.Width = 60
        TextBox3d.ReadOnly = True
        Dgts3.GridColumnStyles.Add(TextBox3d)

        Dim TextBox3i As New DataGridTextBoxColumn()
        TextBox3i.MappingName = "ESTADO"
        TextBox3i.HeaderText = "Garantía"
        TextBox3i.Width = 60
        TextBox3i.ReadOnly = True
        Dgts3.GridColumnStyles.Add(TextBox3i)

        Dim TextBox3e As New DataGridTextBoxColumn()
        TextBox3e.MappingName = "IMPORTE"
        TextBox3e.HeaderText = "Importe"
        TextBox3e.Width = 80
        TextBox3e.ReadOnly = True
        Dgts3.GridColumnStyles.Add(TextBox3e)

        Dgts3.SelectionBackColor = PaleGreen

        'The Height of the Row

        Dgts3.PreferredRowHeight = 40

        dgDetalle.TableStyles.Clear()

        dgDetalle.TableStyles.Add(Dgts3)
        dgDetalle.ReadOnly = True
    End Sub

    ''' <summary>
    ''' Checks date, hours, amount and description in that order. The first one missing shows a
    ''' message, takes focus, and nothing is written. Hours and amount only need to pass IsNumeric
    ''' on their text.
    ''' </summary>
    Private Sub AgregarDetalle()

        If Fecha3.FechaCadena = "" Then
            Mensaje("Ingrese una Fecha")
            Fecha3.Focus()

        Else
            If IsNumeric(TxtMoneda2.Text) = False Then
                Mensaje("Ingrese las horas trabajadas")
                TxtMoneda2.Focus()
            Else
                If IsNumeric(TxtMoneda1.Text) = False Then
                    Mensaje("Ingrese un importe")
                    TxtMoneda1.Focus()
                Else

                    If TextBox6.Text = "" Then
                        Mensaje("Ingrese una Descripción")
                        TextBox6.Focus()
                    Else
                        ' The totals run after the write so the new or edited row is counted. If
                        ' the check clears the labour table, MostrarDatagrid then shows an empty
                        ' grid.
                        MakeDatasetDetalleManoObra()
                        MakeStyleDetalleManoObra()
                        maketotales()
                        MostrarDatagrid()
                        AgregarNuevoDetalle()
                    End If
                End If
            End If

        End If

    End Sub

    ''' <summary>
    ''' Returns the entry area to a blank new line: it resets the date, hours, amount, description
    ''' and estadoDetalle, but leaves linea unchanged. It also puts the non-hover images Volcar1 and
    ''' Borrar1 back on top.
    ''' </summary>
    Private Sub AgregarNuevoDetalle()
        Volcar1.BringToFront()
        Volcar2.SendToBack()
        Borrar1.BringToFront()
        Borrar2.SendToBack()

        Fecha3.ResetText()
        TxtMoneda2.Text = ""
        TxtMoneda1.Text = ""
        TextBox6.Text = ""
        estadoDetalle = 0
        ' A new line's warranty box starts with the value of CheckBox1.
        CheckBox2.Checked = CheckBox1.Checked
        ' When cmdGrabar is disabled, focus goes to cmdModificar instead of the date field.
        If cmdGrabar.Enabled = True Then

            Fecha3.Focus()
        Else
            cmdModificar.Focus()

        End If
    End Sub

    ''' <summary>
    ''' Copies the labour row at linea into the entry controls. The caller must set linea and
    ''' estadoDetalle = 2 first, so that saving overwrites this row.
    ''' </summary>
    Private Sub CargarLineaDetalle()

        Fecha3.Text = dtDetalleManoObra.Rows.Item(linea).Item("FECHA")
        TxtMoneda2.Text = dtDetalleManoObra.Rows.Item(linea).Item("HORA")
        TxtMoneda1.Text = dtDetalleManoObra.Rows.Item(linea).Item("IMPORTE")
        TextBox6.Text = dtDetalleManoObra.Rows.Item(linea).Item("DESCRIPCION")
        If dtDetalleManoObra.Rows.Item(linea).Item("ESTADO") = "Si" Then
            CheckBox2.Checked = True
        Else
            CheckBox2.Checked = False
        End If

        ' Recomputing totals here can, while cmdGrabar is enabled, clear the whole labour table if
        ' the stored totals already fail the check.
        maketotales()

    End Sub

    ''' <summary>
    ''' An empty description, or no row picked in the grid, means no row is loaded into the entry
    ''' fields. In that case the selection is dropped and nothing is deleted.
    ''' </summary>
    Private Sub EliminarDetalle()
        If Not linea < 0 Then
            Dim frmMsg As frmMensaje
            ' Deleting requires a row loaded by a grid click (estadoDetalle 2) that has a
            ' description.
            If TextBox6.Text = "" OrElse estadoDetalle <> 2 Then
                Try
                    ' Any exception from UnSelect is ignored, and focus still moves to TextBox1.
                    dgDetalle.UnSelect(dgDetalle.CurrentRowIndex)
                Catch ex As Exception

                Finally
                    TextBox1.Focus()
                End Try
                Exit Sub
            End If
            frmMsg = New frmMensaje
            frmMsg.lblMensaje.Text = "Desea eliminar este detalle?"
            frmMsg.ShowDialog()

            If frmMsg.DialogResult = DialogResult.Yes Then

                Dim bs As New DataSet
                Dim selectedRowIndex As Integer
                selectedRowIndex = linea
                ' linea is reset before the delete, so it no longer points at a row after
                ' renumbering.
                linea = 0
                Try
                    ' A row still in the Added state is removed from Rows by Delete, so the loop
                    ' below sees only the rows left. Deleting row 2 of 4 renumbers the rest 1, 2,
                    ' 3.
                    dtDetalleManoObra.Rows.Item(selectedRowIndex).Delete()
                Catch ex As System.Exception
                    Mensaje("Seleccione una Linea!")
                End Try

                For selectedRowIndex = 0 To dtDetalleManoObra.Rows.Count - 1 Step 1
                    ' "Lin" finds the LIN column because column-name lookup falls back to a
                    ' case-insensitive match.
                    dtDetalleManoObra.Rows(selectedRowIndex).Item("Lin") = selectedRowIndex + 1
                Next

                estadoDetalle = 0
                maketotales()
            Else
                dgDetalle.UnSelect(dgDetalle.CurrentRowIndex)
            End If
            frmMsg.Dispose()
        End If
        ' The grid is redrawn and the fields reset on every path, including when linea is
        ' negative.
        MostrarDatagrid()
        AgregarNuevoDetalle()
    End Sub

    ''' <summary>
    ''' tipo 0 shows the labour table and any other value shows the solution table. The style is
    ''' applied before binding, and an empty table leaves the grid unbound with no styles.
    ''' </summary>
    Private Sub MostrarDatagrid(Optional ByVal tipo As Byte = 0)
        Dim cellCurrent As DataGridCell
        Dim row As Integer

        If tipo = 0 Then
            MakeStyleDetalleManoObra()
            If dtDetalleManoObra.Rows.Count <> 0 Then
                dgDetalle.DataSource = dtDetalleManoObra
                ' Moving the current cell to the last row keeps the newest line in view.
                row = dtDetalleManoObra.Rows.Count - 1
                cellCurrent = New DataGridCell(row, 0)
                dgDetalle.CurrentCell = cellCurrent
            Else
                dgDetalle.TableStyles.Clear()
                dgDetalle.DataSource = Nothing
            End If
            Label22.Text = "MANO DE OBRA"
        Else
            MakeStyleDetalleSolucion()
            If dtDetalleSolucion.Rows.Count <> 0 Then
                dgDetalle.DataSource = dtDetalleSolucion
                row = dtDetalleSolucion.Rows.Count - 1
                cellCurrent = New DataGridCell(row, 0)
                dgDetalle.CurrentCell = cellCurrent
            Else
                dgDetalle.TableStyles.Clear()
                dgDetalle.DataSource = Nothing
            End If
            Label22.Text = "SOLUCIÓN"
        End If
        ' Every redraw clears the entry fields and estadoDetalle, so switching views drops an edit
        ' that was not saved.
        AgregarNuevoDetalle()
    End Sub

    ''' <summary>
    ''' Picks a labour row for editing. A click outside the rows gives HitTest row −1, Rows.Item(−1)
    ''' throws, and the catch restores linea.
    ''' </summary>
    Private Sub dgDetalle_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles dgDetalle.MouseUp
        Dim lineaaux As Integer = linea
        ' While cmdGrabar is disabled, clicks on the grid only move focus and select nothing.
        If cmdGrabar.Enabled = False Then
            cmdModificar.Focus()
            Exit Sub
        End If

        ' Solution lines are never loaded for editing from the grid.
        If dgDetalle.DataSource Is dtDetalleSolucion Then
            If cmdModificar.Enabled = True Then
                cmdModificar.Focus()
            Else
                Fecha3.Focus()
            End If
            Exit Sub
        End If

        Try
            Dim grilla As DataGrid = CType(sender, DataGrid)
            Dim hti As DataGrid.HitTestInfo = grilla.HitTest(e.X, e.Y)


            ' Only rows whose CODTECNICO equals Val(TextBox5.Tag) can be edited. With Tag "7", a
            ' row with CODTECNICO 7 loads and any other code shows the message.
            If dtDetalleManoObra.Rows.Item(hti.Row).Item("CODTECNICO") = Val(TextBox5.Tag) Then
                lineaaux = linea
                linea = hti.Row
                dgDetalle.Select(hti.Row)
                estadoDetalle = 2
                CargarLineaDetalle()
                Fecha3.Focus()
            Else
                Mensaje("Este registro pertenece a otro Técnico")
                AgregarNuevoDetalle()
            End If

        Catch ex As System.Exception
            linea = lineaaux
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' Scrolling sends focus back to the entry date, or to cmdModificar when cmdGrabar is disabled.
    ''' </summary>
    Private Sub dgDetalle_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgDetalle.Scroll
        If cmdGrabar.Enabled = False Then
            cmdModificar.Focus()
            Exit Sub
        End If
        Fecha3.Focus()
    End Sub

    ''' <summary>
    ''' Volcar1 and Volcar2 are two stacked images. Moving over the first shows the second, and
    ''' leaving the second restores the first, which gives a hover effect. Borrar1 and Borrar2 work
    ''' the same way.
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

    ''' <summary>
    ''' Shows the labour total, hides the solution total, and switches the grid to the labour table.
    ''' </summary>
    Private Sub cmdManoObra_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdManoObra.Click
        Label24.Visible = True
        TxtMoneda3.Visible = True

        Label25.Visible = False
        TxtMoneda4.Visible = False

        MostrarDatagrid()

    End Sub

End Class
