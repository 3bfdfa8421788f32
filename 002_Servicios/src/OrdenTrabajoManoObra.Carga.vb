' Loads one work order's header into the form, prints the order, and drives keyboard movement
' between the entry fields. The loading routines take the order code from the form's Tag and fetch
' its description table through sentOrdenTrabajo. They bind each control to a column of that table
' and then call LimpiarDatabinds at the end. The printer name found while loading is kept in
' nomImpresora for ImprimirComprobante. KeyPress handlers filter typed characters against
' StringCadena and move focus on Enter along a fixed field order, and KeyDown handlers do the same
' for the Up and Down arrows.
Imports System.Math
Imports System.Data.SqlClient
Partial Public Class OrdenTrabajoManoObra
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Takes the order code from the current row of dtCodigo, then fills the header controls, the
    ''' status-date line and, when actualizaDetalle is True, the detail grids and totals.
    ''' </summary>
    Private Sub AsignarDataBinds()
        ' Clears earlier bindings first, so adding a binding for a property that is already bound
        ' does not fail.
        LimpiarDatabinds()

        ' Binding the form's Tag puts CODOT of the current dtCodigo row into Me.Tag, which every
        ' later step reads through Val(Me.Tag).
        Me.DataBindings.Add(New Binding("Tag", dtCodigo, "CODOT"))

        dtDescripcion.Rows.Clear()

        ' dtDescripcion is replaced by the table returned for this order code, so the bindings
        ' below point at the fresh table.
        dtDescripcion = sentOrdenTrabajo.DsRecorrerDescripcion(Val(Me.Tag))


        ' A zero code, for example when the Tag is empty, skips all bindings and detail loading,
        ' and only LimpiarDatabinds runs.
        If Val(Me.Tag) <> 0 Then
            ' Several controls take two bindings: the internal code goes to Tag and the visible
            ' number goes to Text, with the description shown in a nearby label.
            TextBox1.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODSUCURSAL"))
            TextBox1.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMSUCURSAL"))
            Label13.DataBindings.Add(New Binding("Text", dtDescripcion, "DESSUCURSAL"))

            TextBox2.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODCOMPROBANTE"))
            TextBox2.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMCOMPROBANTE"))
            Label2.DataBindings.Add(New Binding("Text", dtDescripcion, "TIPOCOMPROBANTE"))

            ' This must run after the TextBox1 and TextBox2 Tag bindings, because the filter is
            ' built from those codes. The condition ends in the column IP and IpMaquina is passed
            ' as its value, so the printer depends on branch, voucher type and this machine.
            nomImpresora = funcion.Descripcion_Tabla("IMPRESORA", "DETPC", "CODSUCURSAL = " & TextBox1.Tag & " AND CODCOMPROBANTE = " & TextBox2.Tag & " AND IP", IpMaquina, EmpCodigo)

            Label16.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMERO"))
            Fecha1.DataBindings.Add(New Binding("Text", dtDescripcion, "FECHAMOVIMIENTO"))
            Fecha2.DataBindings.Add(New Binding("Text", dtDescripcion, "FECHAPROCESO"))

            Fecha4.DataBindings.Add(New Binding("Text", dtDescripcion, "FECHARECEPCION"))
            Fecha5.DataBindings.Add(New Binding("Text", dtDescripcion, "FECHAPROMETIDO"))
            TextBox12.DataBindings.Add(New Binding("Text", dtDescripcion, "HORARECEPCION"))
            TextBox14.DataBindings.Add(New Binding("Text", dtDescripcion, "HORAPROMETIDO"))

            TextBox13.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODTIPOSERVICIO"))
            TextBox13.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMTIPOSERVICIO"))
            Label29.DataBindings.Add(New Binding("Text", dtDescripcion, "DESTIPOSERVICIO"))
            TextBox7.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODTECNICO"))
            TextBox7.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMTECNICO"))
            Label15.DataBindings.Add(New Binding("Text", dtDescripcion, "DESTECNICO"))

            TextBox4.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODCLIENTE"))
            TextBox4.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMCLIENTE"))
            Label18.DataBindings.Add(New Binding("Text", dtDescripcion, "DESCLIENTE"))
            TextBox3.DataBindings.Add(New Binding("Text", dtDescripcion, "MARCA"))
            TextBox8.DataBindings.Add(New Binding("Text", dtDescripcion, "MODELO"))
            TextBox9.DataBindings.Add(New Binding("Text", dtDescripcion, "ESN"))

            TextBox5.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODTECNICOASIGNADO"))
            TextBox5.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMTECNICOASIGNADO"))
            Label23.DataBindings.Add(New Binding("Text", dtDescripcion, "DESTECNICOASIGNADO"))

            CheckBox1.DataBindings.Add(New Binding("Checked", dtDescripcion, "GARANTIA"))
            TextBox15.DataBindings.Add(New Binding("Text", dtDescripcion, "OBSERVACION"))

            ' Builds one status line from five dates. Each date is read by binding Label11.Tag to
            ' its column, reading the Tag and clearing the binding again.
            Dim presupuestado As String = "Presupuestado: "
            Dim autorizado As String = "Autorizado: "
            Dim finalizado As String = "Finalizado: "
            Dim cerrado As String = "Cerrado: "
            Dim rechazado As String = "Rechazado: "

            ' The value shown after "Presupuestado:" comes from FECHASOLUCION.
            Label11.DataBindings.Add(New Binding("Tag", dtDescripcion, "FECHASOLUCION"))
            presupuestado = presupuestado & Label11.Tag
            ' The binding must be cleared before the next one, since a second binding to the same
            ' Tag property is not allowed.
            Label11.DataBindings.Clear()
            Label11.DataBindings.Add(New Binding("Tag", dtDescripcion, "FECHAAUTORIZACION"))
            autorizado = autorizado & Label11.Tag
            Label11.DataBindings.Clear()
            Label11.DataBindings.Add(New Binding("Tag", dtDescripcion, "FECHAFIN"))
            finalizado = finalizado & Label11.Tag
            Label11.DataBindings.Clear()
            Label11.DataBindings.Add(New Binding("Tag", dtDescripcion, "FECHACIERRE"))
            cerrado = cerrado & Label11.Tag
            Label11.DataBindings.Clear()
            Label11.DataBindings.Add(New Binding("Tag", dtDescripcion, "FECHARECHAZADO"))
            rechazado = rechazado & Label11.Tag
            Label11.DataBindings.Clear()
            ' The result has the form "Presupuestado: d1      -----      Autorizado: d2 ..." and
            ' ends with the "Rechazado:" date. It overwrites whatever the temporary Tag bindings
            ' left on Label11.
            Label11.Text = presupuestado & "      -----      " & autorizado & "      -----      " & finalizado & "      -----      " & cerrado & "      -----      " & rechazado

            ' When actualizaDetalle is False, only the header is refreshed and the grids and
            ' totals keep their current content.
            If actualizaDetalle = True Then
                TxtMoneda3.Text = ""
                TxtMoneda4.Text = ""
                ' Labour lines are loaded before solution lines here. maketotales needs both
                ' loaded before it runs.
                CargarDetalleManoObra()
                CargarDetalleSolucion()
                maketotales()
                MostrarDatagrid(0)
            End If
        End If
        ' Runs whether or not the code was zero, so the form is never left bound to dtDescripcion
        ' after this method.
        LimpiarDatabinds()
    End Sub

    ''' <summary>
    ''' Does the same as AsignarDataBinds, except it uses the order code already placed in Me.Tag by
    ''' the caller instead of binding it from dtCodigo. It also always reloads the details without
    ''' checking actualizaDetalle or clearing TxtMoneda3 and TxtMoneda4.
    ''' </summary>
    Private Sub AsignarDataBindsBuscar()
        LimpiarDatabinds()
        dtDescripcion.Rows.Clear()

        dtDescripcion = sentOrdenTrabajo.DsRecorrerDescripcion(Val(Me.Tag))

        If Val(Me.Tag) <> 0 Then
            TextBox1.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODSUCURSAL"))
            TextBox1.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMSUCURSAL"))
            Label13.DataBindings.Add(New Binding("Text", dtDescripcion, "DESSUCURSAL"))

            TextBox2.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODCOMPROBANTE"))
            TextBox2.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMCOMPROBANTE"))
            Label2.DataBindings.Add(New Binding("Text", dtDescripcion, "TIPOCOMPROBANTE"))

            ' Same printer lookup as in AsignarDataBinds, again relying on the two Tag bindings
            ' just above.
            nomImpresora = funcion.Descripcion_Tabla("IMPRESORA", "DETPC", "CODSUCURSAL = " & TextBox1.Tag & " AND CODCOMPROBANTE = " & TextBox2.Tag & " AND IP", IpMaquina, EmpCodigo)

            Label16.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMERO"))
            Fecha1.DataBindings.Add(New Binding("Text", dtDescripcion, "FECHAMOVIMIENTO"))
            Fecha2.DataBindings.Add(New Binding("Text", dtDescripcion, "FECHAPROCESO"))

            Fecha4.DataBindings.Add(New Binding("Text", dtDescripcion, "FECHARECEPCION"))
            Fecha5.DataBindings.Add(New Binding("Text", dtDescripcion, "FECHAPROMETIDO"))
            TextBox12.DataBindings.Add(New Binding("Text", dtDescripcion, "HORARECEPCION"))
            TextBox14.DataBindings.Add(New Binding("Text", dtDescripcion, "HORAPROMETIDO"))

            TextBox13.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODTIPOSERVICIO"))
            TextBox13.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMTIPOSERVICIO"))
            Label29.DataBindings.Add(New Binding("Text", dtDescripcion, "DESTIPOSERVICIO"))
            TextBox7.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODTECNICO"))
            TextBox7.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMTECNICO"))
            Label15.DataBindings.Add(New Binding("Text", dtDescripcion, "DESTECNICO"))

            TextBox4.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODCLIENTE"))
            TextBox4.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMCLIENTE"))
            Label18.DataBindings.Add(New Binding("Text", dtDescripcion, "DESCLIENTE"))
            TextBox3.DataBindings.Add(New Binding("Text", dtDescripcion, "MARCA"))
            TextBox8.DataBindings.Add(New Binding("Text", dtDescripcion, "MODELO"))
            TextBox9.DataBindings.Add(New Binding("Text", dtDescripcion, "ESN"))

            TextBox5.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODTECNICOASIGNADO"))
            TextBox5.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMTECNICOASIGNADO"))
            Label23.DataBindings.Add(New Binding("Text", dtDescripcion, "DESTECNICOASIGNADO"))


            CheckBox1.DataBindings.Add(New Binding("Checked", dtDescripcion, "GARANTIA"))
            TextBox15.DataBindings.Add(New Binding("Text", dtDescripcion, "OBSERVACION"))

            Dim presupuestado As String = "Presupuestado: "
            Dim autorizado As String = "Autorizado: "
            Dim finalizado As String = "Finalizado: "
            Dim cerrado As String = "Cerrado: "
            Dim rechazado As String = "Rechazado: "

            Label11.DataBindings.Add(New Binding("Tag", dtDescripcion, "FECHASOLUCION"))
            presupuestado = presupuestado & Label11.Tag
            Label11.DataBindings.Clear()
            Label11.DataBindings.Add(New Binding("Tag", dtDescripcion, "FECHAAUTORIZACION"))
            autorizado = autorizado & Label11.Tag
            Label11.DataBindings.Clear()
            Label11.DataBindings.Add(New Binding("Tag", dtDescripcion, "FECHAFIN"))
            finalizado = finalizado & Label11.Tag
            Label11.DataBindings.Clear()
            Label11.DataBindings.Add(New Binding("Tag", dtDescripcion, "FECHACIERRE"))
            cerrado = cerrado & Label11.Tag
            Label11.DataBindings.Clear()
            Label11.DataBindings.Add(New Binding("Tag", dtDescripcion, "FECHARECHAZADO"))
            rechazado = rechazado & Label11.Tag
            Label11.DataBindings.Clear()

            Label11.Text = presupuestado & "      -----      " & autorizado & "      -----      " & finalizado & "      -----      " & cerrado & "      -----      " & rechazado

            ' Here solution lines are loaded before labour lines, the reverse of AsignarDataBinds,
            ' and totals are computed only after both.
            CargarDetalleSolucion()
            CargarDetalleManoObra()
            maketotales()
            MostrarDatagrid(0)

        End If

        LimpiarDatabinds()
    End Sub

    ''' <summary>
    ''' Asks for confirmation, makes sure a printer name is known, and prints one copy of the order
    ''' report for the code in Me.Tag.
    ''' </summary>
    Private Sub ImprimirComprobante()
        '*****************************IMPRESION DEL COMPROBANTE
        Dim x As New frmMensaje

        x.lblMensaje.Text = "Desea imprimir este Comprobante"

        x.ShowDialog()

        ' Any answer other than Yes ends with the "not printed" message.
        If x.DialogResult = Windows.Forms.DialogResult.Yes Then

            ' While no printer is known, the user can press OK to repeat the same lookup after
            ' setting one up, or Cancel to leave the loop with the name still empty.
            Do While nomImpresora = ""
                Mensaje("No ha seleccionado una impresora")

                If MsgBox("Ingrese un nombre de impresora... Seleccione OK para imprimir", MsgBoxStyle.OkCancel + MsgBoxStyle.Critical, "Impresión de Comprobante") = MsgBoxResult.Ok Then
                    nomImpresora = funcion.Descripcion_Tabla("IMPRESORA", "DETPC", "CODSUCURSAL = " & TextBox1.Tag & " AND CODCOMPROBANTE = " & TextBox2.Tag & " AND IP", IpMaquina, EmpCodigo)
                Else
                    Exit Do
                End If
            Loop


            ' An empty name here means the user cancelled the loop above.
            If nomImpresora = "" Then
                Mensaje("Comprobante no impreso")
            Else
                Mensaje("Imprimiendo Comprobante")
                ver = New VerInformes
                reporte = New Reportes.impOrdenTrabajoManoObra

                ' The report data comes from informe for the current order code, so Me.Tag must
                ' still hold the loaded order.
                reporte.SetDataSource(informe.ImpOrdenTrabajoManoObra(Val(Me.Tag)))
                reporte.PrintOptions.PrinterName = nomImpresora
                ' Prints one copy, not collated, with the page range arguments left at 0 and 0.
                reporte.PrintToPrinter(1, False, 0, 0)
                reporte.Dispose()
                ver.Dispose()
            End If
        Else
            Mensaje("Comprobante no impreso")
        End If

        x.Dispose()
    End Sub

    ''' <summary>
    ''' Sets how many decimals TxtMoneda1 accepts, based on the currency in MONEDA1.
    ''' </summary>
    Private Sub DecimalMoneda()
        Dim cantidaddecimales As Integer

        cantidaddecimales = funcion.Descripcion_Tabla("DECIMALES", "MONEDA", "NUMMONEDA", MONEDA1, EmpCodigo)
        ' Only a zero count is used directly. Any other count, for example 2 or 4, gives
        ' CANDECIMALESIMPORTE decimals instead of the looked-up value.
        If cantidaddecimales = 0 Then
            TxtMoneda1.TxtMonedaDecimales = 0
        Else
            TxtMoneda1.TxtMonedaDecimales = CANDECIMALESIMPORTE
        End If
    End Sub

    ''' <summary>
    ''' Each filtered KeyPress handler follows the same pattern: characters missing from
    ''' StringCadena are swallowed, and Enter only moves focus if StringCadena contains Chr(13).
    ''' </summary>
    Private Sub TextBox1_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox1.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            ' Enter is not marked handled here, unlike in the TextBox7 handler, so the text box
            ' still receives it.
            If (KeyAscii = 13) Then TextBox2.Focus()
        End If
        ' Setting Handled stops the rejected character from reaching the control.
        If KeyAscii = 0 Then e.Handled = True
    End Sub

    Private Sub TextBox2_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox2.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If (KeyAscii = 13) Then Fecha1.Focus()
        End If
        If KeyAscii = 0 Then e.Handled = True
    End Sub

    ''' <summary>
    ''' No character filtering on the date field. Enter moves to Fecha2, and "*" (code 42) shows the
    ''' control's Mensaje text.
    ''' </summary>
    Private Sub Fecha1_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Fecha1.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If (KeyAscii = 13) Then Fecha2.Focus()

        If KeyAscii = 42 Then
            Mensaje(Fecha1.Mensaje)
        End If
    End Sub

    Private Sub Fecha2_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Fecha2.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))

        If (KeyAscii = 13) Then TextBox7.Focus()

        If KeyAscii = 42 Then
            Mensaje(Fecha2.Mensaje)
        End If
    End Sub

    ''' <summary>
    ''' Enter moves to Fecha4 and is then swallowed by resetting KeyAscii to 0.
    ''' </summary>
    Private Sub TextBox7_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox7.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                Fecha4.Focus()
                KeyAscii = 0
            End If
        End If
        If KeyAscii = 0 Then e.Handled = True
    End Sub

    ''' <summary>
    ''' Enter goes on to TextBox13 without being swallowed.
    ''' </summary>
    Private Sub TextBox4_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox4.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                TextBox13.Focus()
            End If

        End If
        If KeyAscii = 0 Then e.Handled = True
    End Sub

    Private Sub TextBox3_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox3.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                TextBox8.Focus()
                KeyAscii = 0
            End If
        End If
        If KeyAscii = 0 Then e.Handled = True
    End Sub

    Private Sub TextBox8_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox8.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                TextBox9.Focus()
                KeyAscii = 0
            End If


        End If
        If KeyAscii = 0 Then e.Handled = True
    End Sub

    Private Sub TextBox9_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox9.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                Fecha5.Focus()
                KeyAscii = 0
            End If
        End If
        If KeyAscii = 0 Then e.Handled = True
    End Sub

    Private Sub TextBox5_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox5.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                TextBox15.Focus()
                KeyAscii = 0
            End If
        End If
        If KeyAscii = 0 Then e.Handled = True
    End Sub

    ''' <summary>
    ''' Enter with an empty date skips the two amount fields and goes to a button instead. cmdGrabar
    ''' is chosen when enabled, otherwise cmdModificar.
    ''' </summary>
    Private Sub Fecha3_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Fecha3.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If (KeyAscii = 13) Then
            ' With a date filled in, the order continues through TxtMoneda2, TxtMoneda1 and
            ' TextBox6.
            If Fecha3.FechaCadena = "" Then
                If cmdGrabar.Enabled = True Then
                    cmdGrabar.Focus()
                Else
                    cmdModificar.Focus()
                End If
            Else
                TxtMoneda2.Focus()
            End If
        End If
        If KeyAscii = 42 Then
            Mensaje(Fecha3.Mensaje)
        End If
    End Sub

    Private Sub TxtMoneda2_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda2.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If (KeyAscii = 13) Then TxtMoneda1.Focus()
        End If
        If KeyAscii = 0 Then e.Handled = True
    End Sub

    Private Sub TxtMoneda1_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda1.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If (KeyAscii = 13) Then TextBox6.Focus()
        End If
        If KeyAscii = 0 Then e.Handled = True
    End Sub

    ''' <summary>
    ''' Last field of the entry order. Enter either hands focus to cmdModificar or adds the line
    ''' directly.
    ''' </summary>
    Private Sub TextBox6_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox6.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))

        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                ' An enabled cmdModificar means an existing line is being edited, so Enter waits
                ' for that button instead of calling AgregarDetalle.
                If cmdModificar.Enabled = True Then
                    cmdModificar.Focus()
                Else
                    AgregarDetalle()
                End If
                ' Handled is set on both paths, so the Enter does not reach TextBox6.
                e.Handled = True
            End If
        End If

        If KeyAscii = 0 Then e.Handled = True
    End Sub

    ''' <summary>
    ''' These unfiltered handlers only carry on the Enter order: Fecha4, TextBox12, TextBox4, then
    ''' TextBox13, TextBox3 and so on down to TextBox15 and Fecha3.
    ''' </summary>
    Private Sub Fecha4_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Fecha4.KeyPress
        If Asc(e.KeyChar) = 13 Then TextBox12.Focus()
    End Sub

    Private Sub TextBox12_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox12.KeyPress
        If Asc(e.KeyChar) = 13 Then TextBox4.Focus()
    End Sub

    Private Sub TextBox13_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox13.KeyPress
        If Asc(e.KeyChar) = 13 Then TextBox3.Focus()
    End Sub

    Private Sub Fecha5_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Fecha5.KeyPress
        If Asc(e.KeyChar) = 13 Then TextBox14.Focus()
    End Sub

    Private Sub TextBox14_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox14.KeyPress
        If Asc(e.KeyChar) = 13 Then TextBox5.Focus()
    End Sub

    Private Sub TextBox15_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox15.KeyPress
        If Asc(e.KeyChar) = 13 Then Fecha3.Focus()
    End Sub

    ''' <summary>
    ''' The arrow-key handlers mirror the Enter order for their controls. Up from TextBox1 wraps
    ''' around to TextBox6, the last field.
    ''' </summary>
    Private Sub TextBox1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox1.KeyDown
        Select Case e.KeyCode
            Case Windows.Forms.Keys.Up
                TextBox6.Focus()
                ' Marking the arrow handled keeps the control from also applying its own arrow
                ' behaviour after focus has moved.
                e.Handled = True
            Case Windows.Forms.Keys.Down
                TextBox2.Focus()
                e.Handled = True
        End Select
    End Sub

    Private Sub TextBox2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox2.KeyDown
        Select Case e.KeyCode
            Case Windows.Forms.Keys.Up
                TextBox1.Focus()
                e.Handled = True
            Case Windows.Forms.Keys.Down
                Fecha1.Focus()
                e.Handled = True
        End Select
    End Sub

    Private Sub Fecha1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Fecha1.KeyDown
        Select Case e.KeyCode
            Case Windows.Forms.Keys.Up
                TextBox2.Focus()
                e.Handled = True
            Case Windows.Forms.Keys.Down
                Fecha2.Focus()
                e.Handled = True
        End Select
    End Sub

    Private Sub Fecha2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Fecha2.KeyDown
        Select Case e.KeyCode
            Case Windows.Forms.Keys.Up
                Fecha1.Focus()
                e.Handled = True
            Case Windows.Forms.Keys.Down
                TextBox7.Focus()
                e.Handled = True
        End Select
    End Sub

    Private Sub TextBox7_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox7.KeyDown
        Select Case e.KeyCode
            Case Windows.Forms.Keys.Up
                Fecha2.Focus()
                e.Handled = True
            Case Windows.Forms.Keys.Down
                Fecha4.Focus()
                e.Handled = True
        End Select
    End Sub

    ''' <summary>
    ''' TextBox4 sits between TextBox12 and TextBox13, the same place it holds in the Enter order.
    ''' </summary>
    Private Sub TextBox4_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox4.KeyDown
        Select Case e.KeyCode
            Case Windows.Forms.Keys.Up
                TextBox12.Focus()
                e.Handled = True
            Case Windows.Forms.Keys.Down
                TextBox13.Focus()
                e.Handled = True
        End Select
    End Sub
End Class
