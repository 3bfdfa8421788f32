' Drives a sales-quote form: it creates, saves, cancels, deletes, searches and steps through
' quotes, and loads a chosen quote into the controls. dtCodigo holds the list of quote codes, and
' the BindingContext position on it selects the current quote. AsignarDataBinds reads that code
' from TextBox1 and fills the rest of the form from a per-quote description table. The CargarDatos
' flag marks the list as stale; every navigation call goes through VerificarDatos, which reloads
' the list only when the flag is set. The caption of cmdGrabar records whether the form is in new
' or modify mode, and Grabar, Cancelar and Nuevo branch on it.
Imports System.Drawing.Printing
Imports SentPresupuesto.Presupuesto
Imports SentIva.IVA
Imports SentParametros.Parametros
Imports System.Data.SqlClient
Imports System.Math

Partial Public Class Presupuesto
    Inherits System.Windows.Forms.Form


#Region " Windows Form Designer generated code "

#End Region

    Private Sub IvaPredeterminado()
        Try
            Dim Ds As New DataSet
            Dim dt As New DataTable
            ' Old bindings are removed first so the new ones do not stack on bindings left by an
            ' earlier call.
            TextBox12.DataBindings.Clear()
            TxtMoneda22.DataBindings.Clear()
            TxtMoneda23.DataBindings.Clear()

            Ds = funcion.Predeterminado("CODIVA", "NUMIVA", "DESIVA", "IVA", EmpCodigo, "PRIORIDAD")
            ' The default VAT code has to be in TextBox12.Text before the next line, because Val
            ' of that text selects which VAT row to read.
            TextBox12.DataBindings.Add(New Binding("Text", Ds, "Table.CODIVA"))

            dt = sentIva.DsRecorrerDescripcion(Val(TextBox12.Text), EmpCodigo)
            TxtMoneda22.DataBindings.Add(New Binding("Text", dt, "Table.PORCENTAJEIVA"))
            TxtMoneda23.DataBindings.Add(New Binding("Text", dt, "Table.COHEFICIENTE"))

            ' The bindings only copy the rate and the coefficient into the text boxes. Removing
            ' them keeps the copied values as plain text, and TextoSQL then reformats each one.
            TxtMoneda22.DataBindings.Clear()
            TxtMoneda23.DataBindings.Clear()

            TxtMoneda22.TextoSQL(TxtMoneda22.Text)
            TxtMoneda23.TextoSQL(TxtMoneda23.Text)
        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            ' Finally runs even after the exception message, so an empty rate always produces the
            ' missing-default warning.
            If Me.TxtMoneda22.Text = "" Then
                Mensaje("No existe un IVA predeterminado, por favor ingrese uno")
            End If
        End Try
    End Sub

    Private Sub OrdenPrioridad()
        Try
            Dim dt As New DataTable
            dt = sentPresupuesto.OrdenPrioridad("CODPRIORIDAD", "NUMPRIORIDAD", "DESPRIORIDAD", "PRECIOPRIORIDAD", EmpCodigo)
            ' Only the first row is used. If the call fails or returns no rows, the empty Catch
            ' swallows the error and Tag keeps its earlier value.
            Me.TextBox14.Tag = dt.Rows(0).Item("CODPRIORIDAD")
        Catch
        Finally
            If Me.TextBox14.Tag = 0 Then
                Mensaje("No existe orden en Precio Prioridad, por favor verifique")
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Splits diasVencimiento into a payment frequency and a number of instalments. For 20 days the
    ''' result is Frecuencia 20 and CantidadCuotas 0. For 90 days, 90 / 30 = 3 is whole, so the
    ''' result is Frecuencia 30 and CantidadCuotas 3. When the stored quotient is not whole, the
    ''' full term is kept as a single period with no instalments.
    ''' </summary>
    Private Sub PrimerVencimiento()
        Frecuencia = 0
        CantidadCuotas = 0
        If diasVencimiento <= 30 Then
            Frecuencia = diasVencimiento
            CantidadCuotas = 0
        Else
            CantidadCuotas = diasVencimiento / 30
            If Int(CantidadCuotas) = CantidadCuotas Then
                Frecuencia = 30
                CantidadCuotas = Int(CantidadCuotas)
            Else
                Frecuencia = diasVencimiento
                CantidadCuotas = 0
            End If
        End If
    End Sub

    Private Sub Nuevo()
        limpiar()
        limpiarDetalle()

        ' The branch comes from the session values: Tag holds the code, the text box shows the
        ' branch number and Label31 shows its description.
        Me.TextBox17.Tag = SucCodigo
        Me.TextBox17.Text = funcion.Descripcion_Tabla("NUMSUCURSAL", "SUCURSAL", "CODSUCURSAL", SucCodigo, EmpCodigo)
        Me.Label31.Text = funcion.Descripcion_Tabla("DESSUCURSAL", "SUCURSAL", "CODSUCURSAL", SucCodigo, EmpCodigo)
        Me.Fecha1.Text = Now.ToShortDateString
        MonedaPredeterminada()
        Me.txtFocus.Text = "agregarNuevoDetalle()"
        DeshabilitarBotones()
        HabilitarPaneles()
        ' Grabar inserts only while the button shows this caption, so this line puts the form back
        ' into new mode.
        Me.cmdGrabar.Text = "&Grabar"

        ConfiguracionVenta()

        ' A MODIFICAPRECIO of 0 locks the price field. Any other value unlocks it.
        If MODIFICAPRECIO = 0 Then
            Me.TxtMoneda4.ReadOnly = True
        Else
            Me.TxtMoneda4.ReadOnly = False
        End If

        If CALCIVA = 1 Then
            IvaPredeterminado()
        End If

        ' TxtMoneda17 is the discount percentage, the field that AsignarDataBinds binds to
        ' PORCENTAJEDESCUENTO. It can be edited only when CALCDESC is 1.
        If CALCDESC = 1 Then
            Me.TxtMoneda17.ReadOnly = False
        Else
            Me.TxtMoneda17.ReadOnly = True
        End If

        OrdenPrioridad()
        TextBox3.Focus()
    End Sub

    Private Sub Grabar()

        ' Fields are checked in this order. The first failure shows a message, moves focus to that
        ' field and stops the save, so nothing is sent to the database.
        If Me.TextBox3.Text = "" Then
            Mensaje("Ingrese un Comprobante")
            TextBox3.Focus()
            Exit Sub
        ElseIf Me.TextBox4.Text = "" Then
            Mensaje("Ingrese un Número")
            TextBox4.Focus()
            Exit Sub
        ElseIf Not IsDate(Me.Fecha1.FechaCadena) Then
            Mensaje("Ingrese una fecha")
            Fecha1.Focus()
            Exit Sub
        ElseIf Me.TextBox2.Text = "" Then
            Mensaje("Ingrese un Cliente")
            TextBox2.Focus()
            Exit Sub
        ElseIf Me.TextBox5.Text = "" Then
            Mensaje("Ingrese la validez del prespuesto")
            TextBox5.Focus()
            Exit Sub
        ElseIf Me.TextBox6.Text = "" Then
            Mensaje("Ingrese una Moneda")
            TextBox6.Focus()
            Exit Sub
        ElseIf Me.TxtMoneda1.Text = "" Then
            Mensaje("Ingrese una Cotizacion")
            TxtMoneda1.Focus()
            Exit Sub
        ElseIf Val(Me.TxtMoneda1.Text) = 0 Then
            Mensaje("La cotizacion no puede ser 0")
            TxtMoneda1.Focus()
            Exit Sub
        ElseIf Me.TxtMoneda2.Text = "" Then
            Mensaje("Ingrese una Cotizacion")
            TxtMoneda2.Focus()
            Exit Sub
        ElseIf Val(Me.TxtMoneda2.Text) = 0 Then
            Mensaje("La cotizacion no puede ser 0")
            TxtMoneda2.Focus()
            Exit Sub
        ElseIf Me.TextBox7.Text.Length = 0 Then
            Mensaje("Ingrese un Vendedor")
            TextBox7.Focus()
            Exit Sub
        ElseIf detPresupuesto.Rows.Count = 0 Then
            Mensaje("El comprobante número " + Me.TextBox4.Text + " no contiene lineas de Detalle ")
            TextBox9.Focus()
            Exit Sub
        End If

        ' The value 1 means the RadioButton1 option and 2 means the other one.
        ' VerificaContadoCredito sets these buttons before a save.
        Dim modalidadPago As Integer
        If RadioButton1.Checked = True Then
            modalidadPago = 1
        Else
            modalidadPago = 2
        End If

        If cmdGrabar.Text = "&Grabar" Then
            ' Insertar returns the new quote code, and it is written straight into TextBox1. A
            ' return of "0" means the insert failed.
            Me.TextBox1.Text = sentPresupuesto.Insertar(Me.TextBox6.Tag, UsuCodigo, EmpCodigo, Me.TextBox17.Tag, Sucursal, Me.TextBox2.Tag, Me.TextBox3.Tag, Me.TextBox4.Text, Me.Fecha1.FechaCadena, Me.TxtMoneda1.TxtMonedaBase, Me.TxtMoneda2.TxtMonedaBase, Me.TxtMoneda7.TxtMonedaBase, Me.TxtMoneda8.Tag, Me.TxtMoneda11.Tag, Me.TxtMoneda10.TxtMonedaBase, Me.TxtMoneda17.TxtMonedaBase, Me.TextBox7.Tag, 0, Me.TextBox11.Text, detPresupuesto, modalidadPago, Me.TextBox18.Text, IpMaquina, Me.TextBox21.Tag, Me.lblOrdenTrabajo.Tag, Me.TextBox5.Text)
            If Me.TextBox1.Text = "0" Then
                Mensaje("El registro no se ha grabado, vuelva a intentarlo")
                ' On failure the method stops here, so the form stays in edit mode with its data
                ' intact and the user can retry.
                Exit Sub
            Else
                Mensaje("Registro grabado correctamente")
            End If
        End If

        HabilitarBotones()
        cmdNuevo.Focus()
        ' Marks the code list as stale, so the next VerificarDatos reloads it and picks up the new
        ' quote.
        CargarDatos = True
        Me.TextBox6.ReadOnly = False
        Me.TxtMoneda1.ReadOnly = False

        ' In new mode the caption is still "&Grabar", so the just-saved quote is loaded by its new
        ' code. In modify mode only the caption is reset.
        If cmdGrabar.Text <> "&Grabar Mod." Then
            AsignarDataBindsBuscar(Me.TextBox1.Text)
        Else
            cmdGrabar.Text = "&Grabar"
        End If

        ' Imprimir runs while the saved quote is still on the form. Nuevo then clears the form for
        ' the next entry.
        Imprimir()

        Nuevo()
    End Sub

    Private Sub Cancelar()
        If MsgBox("¿Desea cancelar la operación?", vbQuestion + vbYesNo, "Presupuesto") = vbYes Then
            Mensaje("Operación Cancelada")
            HabilitarBotones()
            cmdNuevo.Focus()
            CargarDatos = True

            ' In modify mode the loaded quote stays on screen. Only the pending detail edit is
            ' dropped: Linea and EstadoDetalle go back to 0 and the grid row is deselected.
            If cmdGrabar.Text = "&Grabar Mod." Then
                cmdGrabar.Text = "&Grabar"
                Linea = 0
                EstadoDetalle = 0
                Try
                    ' Errors are ignored here, for example when the grid has no current row.
                    Me.dgDetalle.UnSelect(Me.dgDetalle.CurrentRowIndex)
                Catch ex As Exception
                End Try
            Else
                limpiar()
                limpiarDetalle()
                ' CargarDatos was just set to True, so this reloads the code list and shows the
                ' current quote again.
                VerificarDatos()
            End If
        End If
    End Sub

    Private Sub Eliminar()
        If Me.TextBox1.Text.Trim.Length = 0 Then
            Exit Sub
        ElseIf funcion.Validar_Tabla("ESTADO", "PRESUPUESTOVENTAS", "CODPRESUPUESTO", Val(Me.TextBox1.Text), EmpCodigo) = 1 Then
            Mensaje("Este Presupuesto está aceptado y no se puede eliminar")
            Exit Sub
        ElseIf funcion.Validar_Tabla_Sin_Empresa("CODVENTA", "VENTASPRESUPUESTO", "CODPRESUPUESTO", Me.TextBox1.Text) > 0 Then
            Mensaje("Este Presupuesto no se puede eliminar por que pertenece a una Venta")
            Exit Sub
        Else
            If MsgBox("¿Está seguro de eliminar este registro?", vbQuestion + vbYesNo, "Presupuesto") = vbYes Then
                ' The header values, the currency quotes and the detail table are all passed
                ' together, so the delete works on the quote exactly as it is displayed.
                If sentPresupuesto.Eliminar(Val(Me.TextBox1.Text), Me.TextBox17.Tag, detPresupuesto, EmpCodigo, Me.TextBox6.Tag, Me.TxtMoneda1.TxtMonedaBase, Me.TxtMoneda2.TxtMonedaBase, Me.TextBox4.Text, Me.TextBox3.Tag, UsuCodigo, Me.Fecha1.FechaCadena, Me.TxtMoneda12.TxtMonedaBase, Me.TextBox2.Tag) = True Then
                    Mensaje("Registro eliminado correctamente")
                    limpiar()
                    CargarDatos = True
                    VerificarDatos()
                    limpiarDetalle()
                Else
                    Mensaje("El registro no se ha eliminado")
                End If
            End If
            cmdNuevo.Focus()
        End If
    End Sub

    Public Sub Primero()
        VerificarDatos()
        ' Each move calls VerificarDatos first, because a reload replaces dtCodigo. The position
        ' must be set on the current table, and the new table starts again at its first row.
        Me.BindingContext(dtCodigo).Position = 0
        AsignarDataBinds()
    End Sub

    Public Sub Siguiente()
        VerificarDatos()
        Me.BindingContext(dtCodigo).Position += 1
        AsignarDataBinds()
    End Sub

    Public Sub Anterior()
        VerificarDatos()
        Me.BindingContext(dtCodigo).Position += -1
        AsignarDataBinds()
    End Sub

    Public Sub Ultimo()
        VerificarDatos()
        ' The last row is Count - 1. For 5 codes the position is 4.
        Me.BindingContext(dtCodigo).Position = Me.BindingContext(dtCodigo).Count - 1
        AsignarDataBinds()
    End Sub

    Public Sub Buscar()
        ' Each search row shows the type number, quote number and client surname and name. The
        ' quote date is shown in dd/mm/yyyy form (SQL Server style 103), and the result is the
        ' quote code.
        Buscar_Tabla("PRESUPUESTOVENTAS PV INNER JOIN TIPOCOMPROBANTE T ON PV.CODCOMPROBANTE = T.CODCOMPROBANTE INNER JOIN CLIENTES CL ON PV.CODCLIENTE = CL.CODCLIENTE", "RTRIM(T.NUMTIPOCOMPRO) + ' ' + RTRIM(PV.NUMPRESUPUESTO) + ' - ' + LTRIM(RTRIM(CL.APELLIDO) + ' ' + RTRIM(CL.NOMBRE))", "PV.CODPRESUPUESTO", "RTRIM(PV.NUMPRESUPUESTO)", "Buscar Presupuesto", "PV.CODEMPRESA =", "", "", "CONVERT(VARCHAR(10), PV.FECHAPRESUPUESTO, 103)", "Fecha", "", "", "", "", "", "", "")
        ' A key equal to vbEmpty means nothing was chosen, so the form is left as it was.
        If Not MdBuscador.Campo_clave_tablas = vbEmpty Then
            Me.TextBox1.Text = MdBuscador.Campo_clave_tablas
            AsignarDataBindsBuscar(Val(Me.TextBox1.Text))
            ' The list is flagged as stale so that the next navigation rebuilds it around the
            ' current data.
            CargarDatos = True
        End If
    End Sub

    Public Sub VerificarDatos()
        If CargarDatos = True Then
            ' The old table is emptied and then replaced. From now on, bindings and the
            ' BindingContext refer to the new table.
            dtCodigo.Rows.Clear()
            dtCodigo = sentPresupuesto.DsRecorrerCodigo(EmpCodigo)

            AsignarDataBinds()
            CargarDatos = False
        End If
    End Sub

    Private Sub VerificaContadoCredito()
        ' A client listed in VENTASCONFIG.CLIENTE cannot get instalments, so RadioButton1 is
        ' forced and the question is skipped.
        If funcion.Validar_Tabla("CLIENTE", "VENTASCONFIG", "CLIENTE", Me.TextBox2.Tag, EmpCodigo) > 0 Then
            Mensaje("No puede generar cuotas para el cliente salon")
            RadioButton1.Checked = True
            cmdGrabar.Focus()
        ElseIf MsgBox("¿Desea Grabar el presupuesto Contado?", vbYesNo + vbQuestion, "Presupuesto") = vbYes Then
            RadioButton1.Checked = True
            cmdGrabar.Focus()
        Else
            ' Choosing No selects RadioButton2, which Grabar saves as modalidadPago 2.
            RadioButton2.Checked = True
            cmdGrabar.Focus()
        End If
    End Sub

    Private Sub AsignarDataBinds()
        LimpiarDatabinds()
        LimpiarDatabindsMoneda()
        ' TextBox1 follows the current row of dtCodigo, so its text is the code of the quote being
        ' shown.
        Me.TextBox1.DataBindings.Add(New Binding("Text", dtCodigo, "CODPRESUPUESTO"))

        ' An empty code means the list has no rows. The other fields were already unbound above.
        If Me.TextBox1.Text.Trim.Length = 0 Then
            Exit Sub
        End If

        dtDescripcion = sentPresupuesto.DsRecorrerDescripcion(Val(Me.TextBox1.Text.Trim))
        If dtDescripcion.Rows.Count <> 0 Then

            Me.TextBox17.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMSUCURSAL"))
            Me.TextBox17.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODSUCURSAL"))
            Me.Label31.DataBindings.Add(New Binding("Text", dtDescripcion, "DESSUCURSAL"))
            Me.TextBox2.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMCLIENTE"))
            Me.TextBox2.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODCLIENTE"))
            Me.Label19.DataBindings.Add(New Binding("Text", dtDescripcion, "NOMBRECLIENTE"))
            Me.TextBox3.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMTIPOCOMPRO"))
            Me.TextBox3.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODCOMPROBANTE"))
            Me.Label20.DataBindings.Add(New Binding("Text", dtDescripcion, "DESCOMPROBANTE"))
            ' The printer lookup builds its condition from the branch and document-type Tags bound
            ' just above, so it has to stay after those bindings.
            nomImpresora = funcion.Descripcion_Tabla("IMPRESORA", "DETPC", "CODSUCURSAL = " & TextBox17.Tag & " AND CODCOMPROBANTE = " & TextBox3.Tag & " AND IP", IpMaquina, EmpCodigo)
            Me.TextBox4.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMPRESUPUESTO"))
            Me.Fecha1.DataBindings.Add(New Binding("Text", dtDescripcion, "FECHAPRESUPUESTO"))
            Me.TextBox7.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODVENDEDOR"))
            Me.TextBox7.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMVENDEDOR"))
            Me.Label29.DataBindings.Add(New Binding("Text", dtDescripcion, "DESVENDEDOR"))
            Me.lblOrdenTrabajo.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODOT"))
            Me.lblOrdenTrabajo.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMOT"))
            Me.TextBox5.DataBindings.Add(New Binding("Text", dtDescripcion, "VALIDEZ"))

            '--TRAE EL ESTADO ACTUAL DEL PRESUPUESTO
            If dtDescripcion.Rows.Count > 0 Then
                Me.CheckBox1.Tag = dtDescripcion.Rows(0).Item("ESTADO")
            End If

            ' State 0 (PENDIENTE) is the only one that allows modification. States 1, 2 and 3 lock
            ' GroupBox1 and cmdModificar, and FACTURADO also shows as accepted.
            Select Case Me.CheckBox1.Tag
                Case 0
                    Me.lblEstadoPresupuesto.Text = "PENDIENTE"
                    Me.rbtAceptado.Checked = False
                    Me.rbtRechazado.Checked = False
                    Me.GroupBox1.Enabled = True
                    Me.cmdModificar.Enabled = True
                Case 1
                    Me.lblEstadoPresupuesto.Text = "ACEPTADO"
                    Me.rbtAceptado.Checked = True
                    Me.rbtRechazado.Checked = False
                    Me.GroupBox1.Enabled = False
                    Me.cmdModificar.Enabled = False
                Case 2
                    Me.lblEstadoPresupuesto.Text = "RECHAZADO"
                    Me.rbtAceptado.Checked = False
                    Me.rbtRechazado.Checked = True
                    Me.GroupBox1.Enabled = False
                    Me.cmdModificar.Enabled = False
                Case 3
                    Me.lblEstadoPresupuesto.Text = "FACTURADO"
                    Me.rbtAceptado.Checked = True
                    Me.rbtRechazado.Checked = False
                    Me.GroupBox1.Enabled = False
                    Me.cmdModificar.Enabled = False
            End Select

            Me.TextBox11.DataBindings.Add(New Binding("Text", dtDescripcion, "TIPOVENTA"))
            Me.TextBox21.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMLISTA"))
            Me.TextBox21.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODLISTA"))
            Me.Label39.DataBindings.Add(New Binding("Text", dtDescripcion, "DESLISTA"))

            Me.RadioButton1.DataBindings.Add(New Binding("Tag", dtDescripcion, "MODALIDADPAGO"))
            ' A stored MODALIDADPAGO of 1 selects RadioButton1. Any other value, including an
            ' empty one, selects RadioButton2.
            If Val(Me.RadioButton1.Tag) = 1 Then
                Me.RadioButton1.Checked = True
            Else
                Me.RadioButton2.Checked = True
            End If

            Me.TextBox6.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMMONEDA"))
            Me.TextBox6.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODMONEDA"))
            ' These run once TextBox6 holds the quote's currency and before the amount fields are
            ' bound.
            DecimalMoneda()
            DecimalCotizacion()

            Me.TxtMoneda1.DataBindings.Add(New Binding("Text", dtDescripcion, "COTIZACION1"))
            Me.TxtMoneda2.DataBindings.Add(New Binding("Text", dtDescripcion, "COTIZACION2"))
            Me.TxtMoneda7.DataBindings.Add(New Binding("Text", dtDescripcion, "TOTALEXENTA"))
            Me.TxtMoneda8.DataBindings.Add(New Binding("Text", dtDescripcion, "TOTALGRAVADA"))
            Me.TxtMoneda10.DataBindings.Add(New Binding("Text", dtDescripcion, "TOTALDESCUENTO"))
            Me.TxtMoneda11.DataBindings.Add(New Binding("Text", dtDescripcion, "TOTALIVA"))
            Me.TxtMoneda17.DataBindings.Add(New Binding("Text", dtDescripcion, "PORCENTAJEDESCUENTO"))
            Me.TextBox18.DataBindings.Add(New Binding("Text", dtDescripcion, "DIRENVIO"))

            ' As in IvaPredeterminado, the bindings only copy values across. After they are
            ' cleared, each amount is reformatted from its plain text.
            LimpiarDatabinds()
            LimpiarDatabindsMoneda()
            Me.TxtMoneda1.TextoSQL(Me.TxtMoneda1.Text)
            Me.TxtMoneda2.TextoSQL(Me.TxtMoneda2.Text)
            Me.TxtMoneda7.TextoSQL(Me.TxtMoneda7.Text)
            Me.TxtMoneda8.TextoSQL(Me.TxtMoneda8.Text)
            Me.TxtMoneda9.TextoSQL(Me.TxtMoneda9.Text)
            Me.TxtMoneda10.TextoSQL(Me.TxtMoneda10.Text)
            Me.TxtMoneda11.TextoSQL(Me.TxtMoneda11.Text)
            Me.TxtMoneda12.TextoSQL(Me.TxtMoneda12.Text)
            Me.TxtMoneda17.TextoSQL(Me.TxtMoneda17.Text)

            ' The details are loaded after the header, while TextBox1 and the header fields hold
            ' this quote.
            CargarDetalle()

            ' A CODVENTAS greater than 0 links the quote to a sale, and that sale's number is
            ' shown on CheckBox2.
            Me.CheckBox2.Tag = dtDescripcion.Rows(0).Item("CODVENTAS")
            If Me.CheckBox2.Tag > 0 Then
                CheckBox2.Checked = True
                CheckBox2.Text = "Venta Nº " + (funcion.Descripcion_Tabla("NUMVENTA", "VENTAS", "CODVENTA", Me.CheckBox2.Tag, EmpCodigo))
            Else
                CheckBox2.Checked = False
                CheckBox2.Text = "Venta"
            End If
        End If
    End Sub
End Class
