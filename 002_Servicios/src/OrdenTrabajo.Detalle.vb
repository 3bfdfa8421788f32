' Validates the work order form's fields and manages its grid of description lines. Each Validated
' handler checks a typed code with funcion.validacion_codigo_tabla_dependiente, treats a reply of
' "0" as success, and then fills the boxes that depend on it. When a recepción is set in
' TextBox13, it limits which technician, customer and service type are accepted. The fields
' codCliente and codProducto hold the current choices: changing one clears the boxes that depend
' on it, and both gate the warranty dialog. Description lines live in dtDetalle and are edited
' through TextBox6, with linea and estadoDetalle telling MakeDatasetDetalle whether to overwrite a
' line or append one.
Imports System.Windows.Forms
Imports System.Drawing.Printing

Partial Public Class OrdenTrabajo
    Inherits System.Windows.Forms.Form

#Region " Codigo generado por el Diseñador de Windows Forms "
    Private Sub Fecha4_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Fecha4.Validated
        ' The date control's own message is shown first; the count of services promised for that
        ' date is refreshed only when that message is "0".
        Call Mensaje(Fecha4.Mensaje)
        If Fecha4.Mensaje = "0" Then Label25.Text = "Cant. de Servicio para la Fecha Prometida: " & sentOrdenTrabajo.OrdenesPrometidas(Fecha4.FechaCadena)

    End Sub

    Private Sub TextBox7_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox7.Validated
        Dim respuesta As String
        ' The technician lookup adds RECEPCION = 1 to its filter, so only technicians marked that
        ' way pass this box, unlike TextBox12.
        respuesta = funcion.validacion_codigo_tabla_dependiente(cmdGrabar, TextBox7, Label15, "CODTECNICO", "OTTECNICO", "DESTECNICO", "RECEPCION = 1 AND NUMTECNICO", EmpCodigo)
        If respuesta.Trim <> "0" Then
            Call Mensaje(respuesta)
        ElseIf TextBox13.Tag > 0 Then
            ' With a recepción chosen, the technician must also be the one stored on that
            ' recepción; a result of zero or less clears the box and returns focus to it.
            If funcion.Validar_Tabla("CODTECNICO", "OTRECEPCION", "CODRECEPCION = " & TextBox13.Tag & " AND CODTECNICO", TextBox7.Tag, EmpCodigo) <= 0 Then
                Call Mensaje("El técnico no existe en la recepción ingresada, verifique")
                TextBox7.Tag = 0
                TextBox7.Text = ""
                Label15.Text = ""
                TextBox7.Focus()
            End If
        End If
    End Sub

    Private Sub TextBox4_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox4.Validated
        ' Runs only while cmdGrabar is enabled, so browsing a saved order never clears or reloads
        ' customer data.
        If cmdGrabar.Enabled = True Then
            Dim caso As Integer
            Dim respuesta As String
            respuesta = funcion.validacion_codigo_tabla_dependiente(cmdGrabar, TextBox4, Label18, "CODCLIENTE", "CLIENTES", "RTRIM(APELLIDO)+' '+RTRIM(NOMBRE)", "NUMCLIENTE", EmpCodigo)
            If respuesta.Trim <> "0" Then
                Call Mensaje(respuesta)
                TextBox4.Focus()
            Else
                ' A customer that appears as CLIENTE in VENTASCONFIG is refused for work orders,
                ' and codCliente is reset so the warranty button also refuses.
                caso = sentFuncion.Validar_Tabla("CODCONFIG", "VENTASCONFIG", "CLIENTE", TextBox4.Tag, EmpCodigo)
                If caso > 0 Then
                    Call Mensaje("No puede cargar la Orden de Trabajo para este cliente")
                    codCliente = 0
                    TextBox4.Tag = 0
                    TextBox4.Text = ""
                    Label18.Text = ""
                    TextBox4.Focus()
                Else
                    ' DatosCliente can itself clear TextBox4.Tag when the customer is not on the
                    ' recepción. In that case, if codCliente was 5 and the typed customer 8 is
                    ' rejected there, Tag becomes 0, so codCliente becomes 0 and the product boxes
                    ' below are cleared.
                    DatosCliente(TextBox4.Tag)
                    ' A different customer makes the chosen serial and service type meaningless,
                    ' so codProducto, the serial and the service type are reset together.
                    If Not codCliente = TextBox4.Tag Then
                        codCliente = TextBox4.Tag
                        codProducto = 0
                        TextBox9.Tag = ""
                        TextBox9.Text = ""
                        TextBox11.Tag = 0
                        TextBox11.Text = ""
                        Label26.Text = ""
                    End If
                End If
            End If
        End If
    End Sub

    Private Sub TextBox11_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox11.Validated
        Dim respuesta As String
        ' The lookup runs even when cmdGrabar is disabled, but its result is acted on only while
        ' editing.
        respuesta = funcion.validacion_codigo_tabla_dependiente(cmdGrabar, TextBox11, Label26, "CODTIPOSERVICIO", "TIPOSERVICIO", "DESTIPOSERVICIO", "NUMTIPOSERVICIO", EmpCodigo)
        If cmdGrabar.Enabled = True Then
            If respuesta Is "0" Then

                If TextBox11.Text.Trim <> "" Then
                    ' DatosProducto receives the service type code. It checks it against the
                    ' recepción and loads its failure and observation, but it skips the product
                    ' lookup because TextBox11.Tag already equals the code.
                    DatosProducto(TextBox11.Tag)
                    ' A new service type invalidates the serial entered for the previous one, so
                    ' the serial is cleared only when the code changes.
                    If Not codProducto = TextBox11.Tag Then
                        codProducto = TextBox11.Tag
                        TextBox9.Tag = ""
                        TextBox9.Text = ""
                    End If
                End If
            Else
                Call Mensaje(respuesta)
                codProducto = 0
            End If
        End If
    End Sub

    Private Sub TextBox9_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox9.Validated
        Dim fecha As Date
        Dim lbl As New Label
        Dim datos As New DataTable
        ' The warranty table is recreated on every validation, so a previous serial's sale data
        ' never survives into this check.
        dtVentasGarantia = New DataTable("VENTASGARANTIA")
        If cmdGrabar.Enabled = True Then
            ' The expiry check compares against Fecha3 when it has a value, otherwise against
            ' today's date.
            If Fecha3.FechaCadena <> "" Then
                fecha = Date.Parse(Fecha3.FechaCadena)
            Else
                fecha = Now.Date
            End If
            If TextBox9.Text.Trim <> "" Then
                ' An order with no FECHACIERRE and the same ESN means the item is still being
                ' serviced. Single quotes are doubled so the serial can sit inside the SQL
                ' literal.
                datos = sentFuncion.Buscar_Datos("CODOT", "NUMOT", "ESN", "OTCABECERA", "FECHACIERRE IS NULL AND ESN = '" & TextBox9.Text.Trim.Replace("'", "''") & "' AND CODEMPRESA =", EmpCodigo, 0)
                If datos.Rows.Count > 0 Then
                    Call Mensaje("El producto sigue en el taller")
                    TextBox9.Focus()
                    Exit Sub
                End If
                ' The serial is looked up in warranty sales; only the first matching row is used
                ' below.
                dtVentasGarantia = sentVentasGarantia.DsObtenerPorSerie(TextBox9.Text.Trim)
                If dtVentasGarantia.Rows.Count > 0 Then
                    ' codProducto takes the sale's product before any question below. Declining the
                    ' customer question returns it to the product box's value.
                    codProducto = dtVentasGarantia.Rows(0)("CODPRODUCTO")

                    ' The branches are tried in order: no customer yet takes the sold product. A
                    ' customer other than the sale's CODCLIENTEFINAL needs confirmation. No
                    ' service type yet takes the sold product. A different service type needs
                    ' confirmation before it is replaced.
                    If TextBox4.Tag = 0 Then
                        DatosProducto(dtVentasGarantia.Rows(0)("CODPRODUCTO"))
                    ElseIf Not TextBox4.Tag = dtVentasGarantia.Rows(0)("CODCLIENTEFINAL") Then
                        If MsgBox("El cliente no ha llevado ningún producto con este Nro de Serie. Continuar?", MsgBoxStyle.YesNo Or MsgBoxStyle.Information) = MsgBoxResult.Yes Then
                            DatosProducto(dtVentasGarantia.Rows(0)("CODPRODUCTO"))
                        Else
                            ' Val turns an empty or non-numeric Tag into 0, so codProducto falls
                            ' back to 0 when no service type was chosen.
                            codProducto = Val(TextBox11.Tag)
                            TextBox9.Tag = ""
                            TextBox9.Text = ""
                            TextBox9.Focus()
                            Exit Sub
                        End If
                    ElseIf TextBox11.Tag = 0 Then
                        DatosProducto(dtVentasGarantia.Rows(0)("CODPRODUCTO"))
                    ElseIf Not TextBox11.Tag = Val(dtVentasGarantia.Rows(0)("CODPRODUCTO")) Then
                        If MsgBox("El Nro. de Serie no corresponde al producto. Reemplazar?", MsgBoxStyle.YesNo Or MsgBoxStyle.Information) = MsgBoxResult.Yes Then
                            DatosProducto(Val(dtVentasGarantia.Rows(0)("CODPRODUCTO")))
                        Else
                            TextBox9.Tag = ""
                            TextBox9.Text = ""
                            TextBox9.Focus()
                            Exit Sub
                        End If
                    End If
                    ' The Tag keeps the accepted serial, separate from whatever text is typed
                    ' later.
                    TextBox9.Tag = TextBox9.Text
                    ' An empty FECFINGARANTIA means no warranty period. Otherwise an end date
                    ' earlier than the reference date only raises a message: with a reference date
                    ' of 10/05 and an end of 01/05, the expiry warning is shown but the serial
                    ' stays accepted.
                    If Not dtVentasGarantia.Rows(0)("FECFINGARANTIA") = "" Then
                        If fecha > Date.Parse(dtVentasGarantia.Rows(0)("FECFINGARANTIA")) Then
                            Call Mensaje("Ya ha vencido la garantia para este producto")
                        End If
                    Else
                        Call Mensaje("No se ha definido el periodo de garantía para este producto")
                    End If
                Else
                    ' An unknown serial clears both Text and Tag so no stale serial is saved.
                    Call Mensaje("Nro. de Serie No Existe!!!")
                    TextBox9.Tag = ""
                    TextBox9.Text = ""
                    TextBox9.Focus()
                End If
            End If
        End If
    End Sub

    Private Sub TextBox12_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox12.Validated
        Dim respuesta As String
        ' No RECEPCION filter here, so any technician in OTTECNICO is accepted in this box.
        respuesta = funcion.validacion_codigo_tabla_dependiente(cmdGrabar, TextBox12, Label28, "CODTECNICO", "OTTECNICO", "DESTECNICO", " NUMTECNICO", EmpCodigo)
        Call Mensaje(respuesta)
    End Sub

    Private Sub TextBox13_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox13.Validated
        Dim lbl As New Label
        Dim respuesta As String
        ' The lookup needs a label for its description, so a temporary one is passed and disposed
        ' at the end.
        respuesta = funcion.validacion_codigo_tabla_dependiente(cmdGrabar, TextBox13, lbl, "CODRECEPCION", "OTRECEPCION", "NUMRECEPCION", "NUMRECEPCION", EmpCodigo)
        Call Mensaje(respuesta)
        If cmdGrabar.Enabled = True Then
            ' A valid recepción discards the chosen service type before ObtenerDatosRecepcion
            ' loads the recepción's data, so the service type is then checked against that
            ' recepción.
            If TextBox13.Tag > 0 Then
                TextBox11.Tag = 0
                TextBox11.Text = ""
                Label26.Text = ""
                Call ObtenerDatosRecepcion(TextBox13.Tag)
            End If
        End If
        lbl.Dispose()
    End Sub

#End Region

#Region "Metodos"

    'Detalle Cargar
    Private Sub CargarDetalle()
        Dim dt As New DataTable
        ' Loads the stored description lines of the order whose code is in the form's Tag.
        dt = sentOrdenTrabajo.DsRecorrerDetalle(Val(Me.Tag))
        ' Clears TextBox6 before the rows are rebuilt so no typed text leaks into them.
        AgregarNuevoDetalle()
        dtDetalle.Rows.Clear()
        Try
            For c As Integer = 0 To dt.Rows.Count - 1
                ' Each stored description passes through TextBox6 so MakeDatasetDetalle appends it
                ' and numbers LIN the same way a typed line would.
                TextBox6.Text = dt.Rows(c).Item("DESCRIPCION")
                MakeDatasetDetalle()
                AgregarNuevoDetalle()
            Next
        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            dt.Dispose()
            ' The grid is restyled and rebound in Finally, so it shows whatever rows were loaded
            ' even if a row failed.
            MakeStyleDetalle()
            If dtDetalle.Rows.Count <> 0 Then
                dgDetalle.DataSource = dtDetalle
                Dim linea As Integer
                linea = dtDetalle.Rows.Count - 1
                ' The current cell moves to the last row, so the newest line is visible.
                Dim acceso As New DataGridCell(linea, 0)
                dgDetalle.CurrentCell = acceso
            Else
                dgDetalle.TableStyles.Clear()
                dgDetalle.DataSource = Nothing
            End If
            AgregarNuevoDetalle()
        End Try
    End Sub

    'Detalle
    Private Sub MakeTableDetalle()
        Dim Datacolumn As DataColumn
        ' The table name must match the style's MappingName in MakeStyleDetalle, or the grid
        ' ignores the style.
        dtDetalle = New DataTable("dtDetalle")
        dtDetalle.Clear()

        ' LIN holds the 1-based line number shown in the grid and kept consecutive by
        ' EliminarDetalle.
        Datacolumn = New DataColumn("LIN", GetType(Long))
        dtDetalle.Columns.Add(Datacolumn)

        Datacolumn = New DataColumn("DESCRIPCION", GetType(String))
        dtDetalle.Columns.Add(Datacolumn)
    End Sub

    Private Sub MakeDatasetDetalle()

        ' A state of 2 means a grid row was loaded by a click. Its index is in linea, so the row
        ' is overwritten and the state returns to 0, making the next call append.
        If estadoDetalle = 2 Then
            dtDetalle.Rows(linea)("DESCRIPCION") = Me.TextBox6.Text
            Me.linea = 0
            Me.estadoDetalle = 0
        Else
            ' Appending numbers the new row one past the count: with 3 rows it gets LIN 4 and sits
            ' at index 3, where its description is then written.
            i = dtDetalle.Rows.Count + 1
            newRow1 = dtDetalle.NewRow
            newRow1("LIN") = i

            dtDetalle.Rows.Add(newRow1)
            dtDetalle.Rows(i - 1)("DESCRIPCION") = Me.TextBox6.Text
        End If

    End Sub

    Private Sub MakeStyleDetalle()
        Dim ts As New DataGridTableStyle
        ' Binds the style to the table named "dtDetalle" created in MakeTableDetalle.
        ts.MappingName = "dtDetalle"
        ts.AlternatingBackColor = Color.LightGray
        ts.AllowSorting = False
        ts.ReadOnly = True

        Dim c As New DataGridTextBoxColumn
        c.MappingName = "LIN"
        c.HeaderText = "Nº"
        c.Width = 40
        ts.GridColumnStyles.Add(c)

        Dim columnaDescripcion As New DataGridTextMultiColumn
        columnaDescripcion.MappingName = "DESCRIPCION"
        columnaDescripcion.HeaderText = "Descripción"
        ' The description column's width follows the form's width when the style is built, so
        ' resizing the form takes effect only on the next rebuild.
        columnaDescripcion.Width = Me.Width - 200
        ts.GridColumnStyles.Add(columnaDescripcion)

        ts.SelectionBackColor = System.Drawing.Color.PaleGreen
        ts.PreferredRowHeight = 40
        ' The grid is read-only; lines change only through TextBox6 and the add and delete
        ' buttons.
        dgDetalle.ReadOnly = True
        dgDetalle.TableStyles.Clear()
        dgDetalle.TableStyles.Add(ts)
    End Sub

    Private Sub AgregarDetalle()
        ' An empty description is refused before anything is written to dtDetalle.
        If Me.TextBox6.Text = "" Then
            Call Mensaje("Ingrese una Descripción")
            TextBox6.Focus()
        Else
            MakeDatasetDetalle()
            MakeStyleDetalle()

            ' After a change, the grid is rebound and the last row is made current; an empty table
            ' unbinds the grid and drops its styles.
            If dtDetalle.Rows.Count <> 0 Then
                dgDetalle.DataSource = dtDetalle
                Dim linea As Integer
                linea = dtDetalle.Rows.Count - 1
                Dim acceso As New DataGridCell(linea, 0)
                dgDetalle.CurrentCell = acceso

            Else
                dgDetalle.TableStyles.Clear()
                dgDetalle.DataSource = Nothing
            End If

            AgregarNuevoDetalle()
        End If
    End Sub

    Private Sub AgregarNuevoDetalle()
        ' Resets the hover images of the add and delete buttons, clears the input box, and sends
        ' focus to TextBox6 while editing or to cmdNuevo otherwise.
        Volcar1.BringToFront()
        Volcar2.SendToBack()
        Borrar1.BringToFront()
        Borrar2.SendToBack()
        TextBox6.Text = ""
        If cmdGrabar.Enabled = True Then
            TextBox6.Focus()
        Else
            cmdNuevo.Focus()
        End If
    End Sub

    Private Sub CargarLineaDetalle()
        ' Reads the row at the form-level linea, which dgDetalle_MouseUp sets from the clicked
        ' row.
        TextBox6.Text = dtDetalle.Rows(linea)("DESCRIPCION")
    End Sub

    Private Sub EliminarDetalle()
        ' A negative linea skips both the selection and the deletion branches, and goes straight
        ' to rebinding.
        If linea >= 0 Then
            ' An empty TextBox6, or no line picked in the grid, means no line is loaded, so only the
            ' grid selection is dropped.
            If TextBox6.Text = "" OrElse estadoDetalle <> 2 Then
                Try
                    dgDetalle.UnSelect(dgDetalle.CurrentRowIndex)
                Catch ex As Exception

                Finally
                    TextBox1.Focus()
                End Try
                Exit Sub
            Else
                ' Deletion waits for a Yes from the frmMensaje dialog.
                Dim dlgMensaje As New frmMensaje
                dlgMensaje.lblMensaje.Text = "Desea eliminar este detalle?"
                dlgMensaje.ShowDialog()
                If dlgMensaje.DialogResult = Windows.Forms.DialogResult.Yes Then
                    Dim ds As New DataSet
                    Dim i As Integer
                    ' The index is copied and linea reset to 0 before deleting, so no later step
                    ' reuses the deleted row's index.
                    i = linea
                    linea = 0
                    Try
                        dtDetalle.Rows(i).Delete()

                    Catch ex As Exception
                        Call Mensaje("Seleccione una Linea!")
                    End Try
                    ' LIN is renumbered from 1 after a deletion so the numbers shown stay
                    ' consecutive.
                    For i = 0 To dtDetalle.Rows.Count - 1
                        dtDetalle.Rows(i)("Lin") = i + 1
                    Next
                    estadoDetalle = 0
                Else
                    dgDetalle.UnSelect(dgDetalle.CurrentRowIndex)
                End If
                dlgMensaje.Dispose()
            End If
        End If
        ' The linea declared here is local and only picks the grid cell; the form-level linea
        ' keeps the value set above.
        If dtDetalle.Rows.Count <> 0 Then
            dgDetalle.DataSource = dtDetalle
            Dim linea As Integer
            linea = dtDetalle.Rows.Count - 1
            Dim acceso As New DataGridCell(linea, 0)
            dgDetalle.CurrentCell = acceso
        Else
            dgDetalle.TableStyles.Clear()
            dgDetalle.DataSource = Nothing
        End If
        AgregarNuevoDetalle()
    End Sub

    Private Sub dgDetalle_MouseUp(ByVal sender As Object, ByVal e As MouseEventArgs) Handles dgDetalle.MouseUp
        Dim linea2 As Integer
        ' In read-only mode a click only moves focus to cmdNuevo.
        If cmdGrabar.Enabled = False Then
            cmdNuevo.Focus()
        Else
            Dim MiHitTest As System.Windows.Forms.DataGrid.HitTestInfo
            Try
                Dim MiDataGrid As DataGrid = CType(sender, DataGrid)
                ' The hit-test row becomes the line loaded into TextBox6, and estadoDetalle 2
                ' makes the next add overwrite it instead of appending.
                MiHitTest = MiDataGrid.HitTest(e.X, e.Y)
                linea2 = linea
                linea = MiHitTest.Row
                dgDetalle.Select(MiHitTest.Row)
                Me.estadoDetalle = 2
                CargarLineaDetalle()
            Catch ex As Exception
                ' A click that hits no row gives Row -1, so reading that row fails, and the
                ' previous linea is restored here.
                linea = linea2
            Finally
                TextBox6.Focus()
            End Try
        End If
    End Sub

    Private Sub dgDetalle_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgDetalle.Scroll
        ' Scrolling returns focus to the input box while editing, or to cmdNuevo otherwise.
        If cmdGrabar.Enabled = False Then
            cmdNuevo.Focus()
        Else
            TextBox6.Focus()
        End If
    End Sub

    'Boton para Agregar  y Eliminar Detalle
    Private Sub Volcar1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Volcar1.MouseMove
        ' Volcar2 is the hover image shown over Volcar1; leaving it swaps them back.
        Volcar1.Visible = False
        Volcar2.Visible = True
    End Sub

    Private Sub Volcar2_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Volcar2.MouseLeave
        Volcar1.Visible = True
        Volcar2.Visible = False
    End Sub

    Private Sub Borrar1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Borrar1.MouseMove
        ' Borrar1 and Borrar2 swap the same way as the add button's images.
        Borrar1.Visible = False
        Borrar2.Visible = True
    End Sub

    Private Sub Borrar2_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Borrar2.MouseLeave
        Borrar1.Visible = True
        Borrar2.Visible = False
    End Sub

    Private Sub cmdReporte_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdReporte.Click
        infOrdenTrabajo()
    End Sub

    Private Sub cmdGarantia_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdGarantia.Click
        ' The warranty dialog opens only while editing, and only when both a customer and a
        ' product are set.
        If cmdGrabar.Enabled Then
            Dim frmGarantia As New VentaGarantia
            If codCliente = 0 Then
                Mensaje("Primero debe especificar un cliente")
                TextBox4.Focus()
                frmGarantia.Dispose()
                Exit Sub
            End If
            If codProducto = 0 Then
                Mensaje("Primero debe especificar un producto")
                TextBox11.Focus()
                frmGarantia.Dispose()
                Exit Sub
            End If
            ' The customer's code, number, name and the MAYORISTA flag held in Label18.Tag are
            ' handed to the dialog.
            frmGarantia.codCliente = TextBox4.Tag
            frmGarantia.numCliente = TextBox4.Text
            frmGarantia.desCliente = Label18.Text
            frmGarantia.mayorista = Label18.Tag
            frmGarantia.ShowDialog()
            frmGarantia.Dispose()
            ' On OK the chosen serial is written to both TextBox9 Text and Tag.
            If frmGarantia.DialogResult = Windows.Forms.DialogResult.OK Then TextBox9.Text = frmGarantia.serie : TextBox9.Tag = TextBox9.Text
        End If
    End Sub

#End Region

    Private Sub infOrdenTrabajo()

        ' The report is built from informe.ImpOrdenTrabajo for the order in Me.Tag. It is shown
        ' maximized and modeless in the Crystal Reports viewer with the group tree hidden.
        Ver = New VerInformes
        reporte = New Reportes.impOrdenTrabajo
        reporte.SetDataSource(informe.ImpOrdenTrabajo(Val(Me.Tag)))

        Ver.MyCrystalReportViewer1.DisplayGroupTree = False

        Ver.MyCrystalReportViewer1.ReportSource = reporte

        Ver.WindowState = FormWindowState.Maximized
        Ver.Show()

    End Sub
    Private Sub DatosCliente(ByVal codCliente As Long)

        Dim dt As New DataTable
        Dim Cliente As New SentClientes.Clientes
        ' With a recepción set, a customer not on it is rejected here and TextBox4.Tag becomes 0;
        ' TextBox4_Validated relies on that to reset codCliente.
        If TextBox13.Tag > 0 Then
            If funcion.Validar_Tabla("CODCLIENTE", "OTRECEPCION", "CODRECEPCION = " & TextBox13.Tag & " AND CODCLIENTE", TextBox4.Tag, EmpCodigo) <= 0 Then
                Mensaje("El cliente no existe en la recepción ingresada, verifique")
                TextBox4.Tag = 0
                TextBox4.Text = ""
                Label18.Text = ""
                TextBox4.Focus()
                Exit Sub
            End If
        End If

        dt.Clear()
        dt = Cliente.DsRecorrerDescripcion(codCliente)
        If dt.Rows.Count > 0 Then
            ' Tag, number and the MAYORISTA flag are reloaded from the customer row, and the name
            ' comes from CLIENTES as surname plus first name.
            TextBox4.Tag = dt.Rows(0).Item("CODCLIENTE")
            TextBox4.Text = dt.Rows(0).Item("NUMCLIENTE")
            Label18.Tag = dt.Rows(0).Item("MAYORISTA")
            Label18.Text = funcion.Descripcion_Tabla("RTRIM(APELLIDO) +' '+ RTRIM(NOMBRE)", "CLIENTES", "CODCLIENTE", codCliente, EmpCodigo)
        End If
        dt.Clear()
        dt.Dispose()
    End Sub

    Private Sub DatosProducto(ByVal codProducto As Long)

        Dim dt As New DataTable
        Dim Producto As New SentProducto.Producto
        Dim Falla As String = ""
        Dim Observacion As String = ""

        ' With a recepción set, the service type must appear in its detail. Its FALLA fills
        ' TextBox6, the description-line input, and its OBSERVACION fills TextBox5.
        If TextBox13.Tag > 0 Then
            If funcion.Validar_Tabla("RD.CODTIPOSERVICIO", "OTRECEPCIONDETALLE RD INNER JOIN TIPOSERVICIO P ON RD.CODTIPOSERVICIO = P.CODTIPOSERVICIO", "RD.CODTIPOSERVICIO = " & codProducto & " AND RD.CODRECEPCION", TextBox13.Tag, EmpCodigo) <= 0 Then
                Mensaje("El producto ingresado no existe en la recepción, verifique")
                TextBox11.Tag = 0
                TextBox11.Text = ""
                Label26.Text = ""
                TextBox11.Focus()
                Exit Sub
            End If
            Falla = funcion.Descripcion_Tabla("FALLA", "OTRECEPCIONDETALLE D INNER JOIN OTRECEPCION R ON D.CODRECEPCION = R.CODRECEPCION", "D.CODRECEPCION = " & TextBox13.Tag & " AND D.CODTIPOSERVICIO", codProducto, EmpCodigo)
            Observacion = funcion.Descripcion_Tabla("OBSERVACION", "OTRECEPCIONDETALLE D INNER JOIN OTRECEPCION R ON D.CODRECEPCION = R.CODRECEPCION", "D.CODRECEPCION = " & TextBox13.Tag & " AND D.CODTIPOSERVICIO", codProducto, EmpCodigo)
            TextBox5.Text = Observacion
            TextBox6.Text = Falla
        End If
        dt.Rows.Clear()
        ' The service type already validated in TextBox11 is no product code; only the product of
        ' a warranty sale (TextBox9) is looked up.
        If Not TextBox11.Tag = codProducto Then dt = Producto.DsRecorrerDescripcion(codProducto)
        ' The table has rows only when the lookup ran, so the product, brand and warranty flag are
        ' replaced only for a product taken from a warranty sale.
        If dt.Rows.Count > 0 Then
            TextBox11.Tag = dt.Rows(0).Item("CODPRODUCTO")
            TextBox11.Text = dt.Rows(0).Item("CODIGOBARRA")
            Label26.Text = dt.Rows(0).Item("DESPRODUCTO")

            TextBox3.Tag = dt.Rows(0).Item("CODMARCA")
            TextBox3.Text = dt.Rows(0).Item("DESMARCA")
            CheckBox1.Checked = dt.Rows(0).Item("GARANTIA")
        End If
        dt.Clear()
        dt.Dispose()
    End Sub

    Public Sub CargarCliente()
        Dim frmBuscarCliente As New ClienteMostrador
        Dim funcion As New Funcion.Funcion
        ' campo_clave_tablas is reset to 0 before the customer search opens, and the current
        ' customer number is passed in as search text.
        campo_clave_tablas = 0
        frmBuscarCliente.TextBox2.Text = TextBox4.Text
        frmBuscarCliente.TextBox4.Focus()
        frmBuscarCliente.ShowDialog()
        If frmBuscarCliente.DialogResult = Windows.Forms.DialogResult.OK Then
            ' On OK the customer validation runs again over TextBox4, so the rules of
            ' TextBox4_Validated also apply to a customer picked in the search.
            TextBox4_Validated(Me, Nothing)
        Else
            TextBox4.Focus()
        End If
        frmBuscarCliente.Dispose()
    End Sub
End Class
