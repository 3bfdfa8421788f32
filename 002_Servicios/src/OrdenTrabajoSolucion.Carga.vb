' Fills the work-order solution form from the order whose code is in the form's Tag, then prints
' that order or steers keyboard entry between fields. Both loaders fetch one description table
' through sentOrdenTrabajo.DsRecorrerDescripcion(Val(Me.Tag)) and bind each control to a column.
' They read values back from the bound controls at once, and they call LimpiarDatabinds before and
' after each binding pass. The loaders also set nomImpresora and ClienteExento, and
' ImprimirComprobante later reads nomImpresora, so a loader must run before printing. The key
' handlers drop characters missing from StringCadena and move focus along a fixed field order on
' Enter.
Option Strict Off
Option Explicit On

Partial Public Class OrdenTrabajoSolucion
    Inherits System.Windows.Forms.Form

#Region "Procedimientos Seteo"

    ''' <summary>
    ''' Loads the order that is current in dtCodigo; use AsignarDataBindsBuscar instead when Me.Tag
    ''' already holds the order code.
    ''' </summary>
    Private Sub AsignarDataBinds()
        Call LimpiarDatabinds()
        ' Binding Tag to CODOT copies the code of dtCodigo's current row into Me.Tag, and every
        ' later lookup in this method depends on that value.
        Me.DataBindings.Add(New Binding("Tag", dtCodigo, "CODOT"))
        ' Rows are cleared on the previous table object before the variable is pointed at the
        ' freshly fetched table.
        dtDescripcion.Rows.Clear()
        dtDescripcion = sentOrdenTrabajo.DsRecorrerDescripcion(Val(Me.Tag))


        ' Val yields 0 for an empty or non-numeric Tag, so with no current order nothing is bound
        ' and only the final LimpiarDatabinds call runs.
        If Val(Me.Tag) <> 0 Then
            TextBox1.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODSUCURSAL"))
            TextBox1.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMSUCURSAL"))
            Label13.DataBindings.Add(New Binding("Text", dtDescripcion, "DESSUCURSAL"))

            TextBox2.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODCOMPROBANTE"))
            TextBox2.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMCOMPROBANTE"))
            Label2.DataBindings.Add(New Binding("Text", dtDescripcion, "TIPOCOMPROBANTE"))
            ' The condition is built from the TextBox1 and TextBox2 Tag values just bound, so this
            ' line must stay after those bindings; with codes 3 and 7 the text reads "CODSUCURSAL
            ' = 3 AND CODCOMPROBANTE = 7 AND IP", passed together with IpMaquina.
            nomImpresora = funcion.Descripcion_Tabla("IMPRESORA", "DETPC", "CODSUCURSAL = " & TextBox1.Tag & " AND CODCOMPROBANTE = " & TextBox2.Tag & " AND IP", IpMaquina, EmpCodigo)

            Label16.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMERO"))
            Fecha1.DataBindings.Add(New Binding("Text", dtDescripcion, "FECHAMOVIMIENTO"))
            Fecha2.DataBindings.Add(New Binding("Text", dtDescripcion, "FECHAPROCESO"))
            Fecha3.DataBindings.Add(New Binding("Text", dtDescripcion, "FECHARECEPCION"))
            Fecha4.DataBindings.Add(New Binding("Text", dtDescripcion, "FECHAPROMETIDO"))
            Fecha5.DataBindings.Add(New Binding("Text", dtDescripcion, "FECHASOLUCION"))
            TextBox12.DataBindings.Add(New Binding("Text", dtDescripcion, "HORARECEPCION"))
            TextBox14.DataBindings.Add(New Binding("Text", dtDescripcion, "HORAPROMETIDO"))

            TextBox7.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODTECNICO"))
            TextBox7.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMTECNICO"))
            Label15.DataBindings.Add(New Binding("Text", dtDescripcion, "DESTECNICO"))

            TextBox4.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODCLIENTE"))
            TextBox4.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMCLIENTE"))
            Label18.DataBindings.Add(New Binding("Text", dtDescripcion, "DESCLIENTE"))
            ' Reads TextBox4.Text right after its binding filled it with NUMCLIENTE; Val turns an
            ' empty or non-numeric result into 0.
            ClienteExento = Val(funcion.Descripcion_Tabla("CLIENTEEXENTO", "CLIENTES", "NUMCLIENTE", TextBox4.Text.Trim(), EmpCodigo))

            TextBox13.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODTIPOSERVICIO"))
            TextBox13.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMTIPOSERVICIO"))
            Label26.DataBindings.Add(New Binding("Text", dtDescripcion, "DESTIPOSERVICIO"))

            TextBox3.DataBindings.Add(New Binding("Text", dtDescripcion, "MARCA"))
            TextBox8.DataBindings.Add(New Binding("Text", dtDescripcion, "MODELO"))
            TextBox9.DataBindings.Add(New Binding("Text", dtDescripcion, "ESN"))

            ' GARANTIA drives the Checked state, so the column must hold a value convertible to
            ' Boolean.
            CheckBox1.DataBindings.Add(New Binding("Checked", dtDescripcion, "GARANTIA"))

            TextBox15.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODTECNICOASIGNADO"))
            TextBox15.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMTECNICOASIGNADO"))
            Label30.DataBindings.Add(New Binding("Text", dtDescripcion, "DESTECNICOASIGNADO"))

            TextBox5.DataBindings.Add(New Binding("Text", dtDescripcion, "OBSERVACION"))
            TextBox16.DataBindings.Add(New Binding("Text", dtDescripcion, "INFORMECLIENTE"))

            TextBox17.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMMONEDA"))
            TextBox17.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODMONEDA"))
            Label36.DataBindings.Add(New Binding("Text", dtDescripcion, "DESMONEDA"))

            ' Prefixes for the five status dates combined into Label11's text below.
            Dim aux1 As String = "Presupuestado: "
            Dim aux2 As String = "Autorizado: "
            Dim aux3 As String = "Finalizado: "
            Dim aux4 As String = "Cerrado: "
            Dim aux5 As String = "Rechazado: "

            ' Label11.Tag is used as a scratch slot: bind one date column, read the pushed value,
            ' clear the binding, and repeat for the next column; the Presupuestado part takes
            ' FECHASOLUCION, the same column shown in Fecha5.
            Label11.DataBindings.Add(New Binding("Tag", dtDescripcion, "FECHASOLUCION"))
            aux1 &= Label11.Tag
            Label11.DataBindings.Clear()

            Label11.DataBindings.Add(New Binding("Tag", dtDescripcion, "FECHAAUTORIZACION"))
            aux2 &= Label11.Tag
            Label11.DataBindings.Clear()

            Label11.DataBindings.Add(New Binding("Tag", dtDescripcion, "FECHAFIN"))
            aux3 &= Label11.Tag
            Label11.DataBindings.Clear()

            Label11.DataBindings.Add(New Binding("Tag", dtDescripcion, "FECHACIERRE"))
            aux4 &= Label11.Tag
            Label11.DataBindings.Clear()

            Label11.DataBindings.Add(New Binding("Tag", dtDescripcion, "FECHARECHAZADO"))
            aux5 &= Label11.Tag
            Label11.DataBindings.Clear()

            ' Joins the five parts with a spaced dash separator, e.g. "Presupuestado: x      -----
            ' Autorizado: y ... Rechazado: z"; Text is assigned directly, so it stays after the
            ' bindings are cleared.
            Label11.Text = aux1 & "      -----      " & aux2 & "      -----      " & aux3 & "      -----      " & aux4 & "      -----      " & aux5

            ' Detail grids reload only when actualizaDetalle is set; TxtMoneda2 is emptied between
            ' the problem and solution loads, and the grid is shown in mode 1.
            If actualizaDetalle Then
                CargarDetalleProblema()
                TxtMoneda2.Text = ""
                CargarDetalleSolucion()
                MostrarDatagrid(1)
            End If
        End If
        ' Runs on both paths, so any bindings added above are removed before the method returns.
        Call LimpiarDatabinds()
    End Sub

    ''' <summary>
    ''' Same binding pass as AsignarDataBinds, except Me.Tag is not rebound from dtCodigo; the
    ''' caller must set the order code in Tag first.
    ''' </summary>
    Private Sub AsignarDataBindsBuscar()
        Call LimpiarDatabinds()
        dtDescripcion.Rows.Clear()
        ' Rows of the old table are cleared, then the variable takes the table fetched for the
        ' current Tag.
        dtDescripcion = sentOrdenTrabajo.DsRecorrerDescripcion(Val(Me.Tag))

        ' Tag values of "" or "abc" give Val = 0, so nothing is loaded for them.
        If Val(Me.Tag) <> 0 Then
            TextBox1.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODSUCURSAL"))
            TextBox1.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMSUCURSAL"))
            Label13.DataBindings.Add(New Binding("Text", dtDescripcion, "DESSUCURSAL"))

            TextBox2.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODCOMPROBANTE"))
            TextBox2.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMCOMPROBANTE"))
            Label2.DataBindings.Add(New Binding("Text", dtDescripcion, "TIPOCOMPROBANTE"))
            ' Refreshes nomImpresora for the searched order so ImprimirComprobante uses the
            ' printer that matches its branch and voucher codes.
            nomImpresora = funcion.Descripcion_Tabla("IMPRESORA", "DETPC", "CODSUCURSAL = " & TextBox1.Tag & " AND CODCOMPROBANTE = " & TextBox2.Tag & " AND IP", IpMaquina, EmpCodigo)

            Label16.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMERO"))
            Fecha1.DataBindings.Add(New Binding("Text", dtDescripcion, "FECHAMOVIMIENTO"))
            Fecha2.DataBindings.Add(New Binding("Text", dtDescripcion, "FECHAPROCESO"))
            Fecha3.DataBindings.Add(New Binding("Text", dtDescripcion, "FECHARECEPCION"))
            Fecha4.DataBindings.Add(New Binding("Text", dtDescripcion, "FECHAPROMETIDO"))
            Fecha5.DataBindings.Add(New Binding("Text", dtDescripcion, "FECHASOLUCION"))
            TextBox12.DataBindings.Add(New Binding("Text", dtDescripcion, "HORARECEPCION"))
            TextBox14.DataBindings.Add(New Binding("Text", dtDescripcion, "HORAPROMETIDO"))

            TextBox7.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODTECNICO"))
            TextBox7.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMTECNICO"))
            Label15.DataBindings.Add(New Binding("Text", dtDescripcion, "DESTECNICO"))

            TextBox4.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODCLIENTE"))
            TextBox4.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMCLIENTE"))
            Label18.DataBindings.Add(New Binding("Text", dtDescripcion, "DESCLIENTE"))
            ClienteExento = Val(funcion.Descripcion_Tabla("CLIENTEEXENTO", "CLIENTES", "NUMCLIENTE", TextBox4.Text.Trim(), EmpCodigo))

            TextBox13.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODTIPOSERVICIO"))
            TextBox13.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMTIPOSERVICIO"))
            Label26.DataBindings.Add(New Binding("Text", dtDescripcion, "DESTIPOSERVICIO"))

            TextBox3.DataBindings.Add(New Binding("Text", dtDescripcion, "MARCA"))
            TextBox8.DataBindings.Add(New Binding("Text", dtDescripcion, "MODELO"))
            TextBox9.DataBindings.Add(New Binding("Text", dtDescripcion, "ESN"))

            CheckBox1.DataBindings.Add(New Binding("Checked", dtDescripcion, "GARANTIA"))

            TextBox15.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODTECNICOASIGNADO"))
            TextBox15.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMTECNICOASIGNADO"))
            Label30.DataBindings.Add(New Binding("Text", dtDescripcion, "DESTECNICOASIGNADO"))

            TextBox5.DataBindings.Add(New Binding("Text", dtDescripcion, "OBSERVACION"))
            TextBox16.DataBindings.Add(New Binding("Text", dtDescripcion, "INFORMECLIENTE"))

            TextBox17.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMMONEDA"))
            TextBox17.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODMONEDA"))
            Label36.DataBindings.Add(New Binding("Text", dtDescripcion, "DESMONEDA"))

            Dim aux1 As String = "Presupuestado: "
            Dim aux2 As String = "Autorizado: "
            Dim aux3 As String = "Finalizado: "
            Dim aux4 As String = "Cerrado: "
            Dim aux5 As String = "Rechazado: "

            ' The same scratch-binding sequence as in AsignarDataBinds builds the five status
            ' dates into Label11.
            Label11.DataBindings.Add(New Binding("Tag", dtDescripcion, "FECHASOLUCION"))
            aux1 &= Label11.Tag
            Label11.DataBindings.Clear()

            Label11.DataBindings.Add(New Binding("Tag", dtDescripcion, "FECHAAUTORIZACION"))
            aux2 &= Label11.Tag
            Label11.DataBindings.Clear()

            Label11.DataBindings.Add(New Binding("Tag", dtDescripcion, "FECHAFIN"))
            aux3 &= Label11.Tag
            Label11.DataBindings.Clear()

            Label11.DataBindings.Add(New Binding("Tag", dtDescripcion, "FECHACIERRE"))
            aux4 &= Label11.Tag
            Label11.DataBindings.Clear()

            Label11.DataBindings.Add(New Binding("Tag", dtDescripcion, "FECHARECHAZADO"))
            aux5 &= Label11.Tag
            Label11.DataBindings.Clear()

            Label11.Text = aux1 & "      -----      " & aux2 & "      -----      " & aux3 & "      -----      " & aux4 & "      -----      " & aux5

            ' Unlike the other loader, details always reload here, TxtMoneda2 is left unchanged,
            ' and the grid is shown in mode 0.
            CargarDetalleProblema()
            CargarDetalleSolucion()
            MostrarDatagrid(0)
        End If
        Call LimpiarDatabinds()
    End Sub


    ''' <summary>
    ''' Asks for confirmation, makes sure a printer name is known, then prints the report for the
    ''' order in Me.Tag.
    ''' </summary>
    Private Sub ImprimirComprobante()
        Dim frmMsg As New frmMensaje
        frmMsg.lblMensaje.Text = "Desea imprimir este Comprobante"
        frmMsg.ShowDialog()

        ' frmMensaje is modal, so its DialogResult is final by the time it is checked here.
        If frmMsg.DialogResult = DialogResult.Yes Then
            ' Each OK repeats the same lookup the loaders use, and Cancel leaves the loop; the
            ' loop only ends on OK once the lookup returns a non-empty name.
            While nomImpresora = ""
                Call Mensaje("No ha seleccionado una impresora")
                If MsgBox("Ingrese un nombre de impresora... Seleccione OK para imprimir", MsgBoxStyle.Critical + MsgBoxStyle.OkCancel, "Impresión de Comprobante") = MsgBoxResult.Ok Then
                    nomImpresora = funcion.Descripcion_Tabla("IMPRESORA", "DETPC", "CODSUCURSAL = " & TextBox1.Tag & " AND CODCOMPROBANTE = " & TextBox2.Tag & " AND IP", IpMaquina, EmpCodigo)
                Else
                    Exit While
                End If
            End While

            ' Reached with an empty name only after Cancel in the loop above.
            If nomImpresora = "" Then
                Mensaje("Comprobante no impreso")
            Else
                Mensaje("Imprimiendo Comprobante")
                Ver = New VerInformes
                reporte = New Reportes.impOrdenTrabajoSolucion
                ' The report data comes from informe.ImpOrdenTrabajoSolucion for the order in
                ' Me.Tag, not from the controls on the form.
                reporte.SetDataSource(informe.ImpOrdenTrabajoSolucion(Val(Me.Tag)))
                reporte.PrintOptions.PrinterName = nomImpresora
                ' Asks for one uncollated copy, with start and end page 0 selecting every page,
                ' sent to the printer found for this machine.
                reporte.PrintToPrinter(1, False, 0, 0)
                reporte.Dispose()
                Ver.Dispose()
            End If
        Else
            Call Mensaje("Comprobante no impreso")
        End If
        ' Disposed on every path, whether or not anything was printed.
        frmMsg.Dispose()
    End Sub

#End Region

#Region "Controles del Formulario"


    ''' <summary>
    ''' Characters missing from StringCadena are swallowed by setting e.Handled; Enter moves focus
    ''' only when StringCadena contains Chr(13), otherwise it is dropped like any other rejected
    ''' key.
    ''' </summary>
    Private Sub TextBox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox1.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            ' Enter moves focus to TextBox2 but is not marked handled, so the keystroke still
            ' reaches TextBox1.
            If KeyAscii = 13 Then
                TextBox2.Focus()
            End If
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Same filter as TextBox1; Enter continues the entry order to Fecha1.
    ''' </summary>
    Private Sub TextBox2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox2.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                Fecha1.Focus()
            End If
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Date fields are not filtered; Enter moves on to Fecha2, and '*' (code 42) shows the
    ''' control's Mensaje text, with the key left unhandled.
    ''' </summary>
    Private Sub Fecha1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Fecha1.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If KeyAscii = 13 Then
            Fecha2.Focus()
        End If
        If KeyAscii = 42 Then
            Call Mensaje(Fecha1.Mensaje)
        End If
    End Sub

    ''' <summary>
    ''' Enter continues to TextBox7; '*' shows Fecha2's Mensaje.
    ''' </summary>
    Private Sub Fecha2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Fecha2.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If KeyAscii = 13 Then
            TextBox7.Focus()
        End If
        If KeyAscii = 42 Then
            Call Mensaje(Fecha2.Mensaje)
        End If
    End Sub

    ''' <summary>
    ''' After moving focus to Fecha3, KeyAscii is zeroed so Enter itself is also marked handled and
    ''' never reaches TextBox7.
    ''' </summary>
    Private Sub TextBox7_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox7.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                Fecha3.Focus()
                KeyAscii = 0
            End If
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Enter jumps from customer to service type (TextBox13) and is left unhandled, as in TextBox1.
    ''' </summary>
    Private Sub TextBox4_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox4.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                TextBox13.Focus()
            End If
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' TextBox3, TextBox8 and TextBox9 form a chain ending at Fecha4; each consumes Enter after
    ''' moving focus.
    ''' </summary>
    Private Sub TextBox3_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox3.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                TextBox8.Focus()
                KeyAscii = 0
            End If
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Enter moves from TextBox8 to TextBox9 and is consumed.
    ''' </summary>
    Private Sub TextBox8_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox8.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                TextBox9.Focus()
                KeyAscii = 0
            End If
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Enter leaves the last field of the chain for Fecha4 and is consumed.
    ''' </summary>
    Private Sub TextBox9_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox9.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                Fecha4.Focus()
                KeyAscii = 0
            End If
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Enter goes to Fecha5 and is consumed, so it never adds a line break to TextBox5; other
    ''' characters are filtered by StringCadena like the fields above.
    ''' </summary>
    Private Sub TextBox5_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox5.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)

        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                Fecha5.Focus()
                KeyAscii = 0
            End If
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub


#End Region

End Class
