' Loads a work order into the form, and handles its keys and printing. Siguiente and Ultimo move
' the dtCodigo position, and Buscar sets Me.Tag from a search. Each path then fetches
' dtDescripcion for that order, binds every control to it to copy the row in, and clears all
' bindings again at the end. The loads leave nomImpresora, codCliente and codProducto set as
' fields, and ImprimirComprobante prints with nomImpresora. The KeyPress handlers let Enter walk
' the focus from field to field and '*' open a lookup or a message.
Imports System.Data.SqlClient
Partial Public Class OrdenTrabajo
    Inherits System.Windows.Forms.Form

    Private Sub Siguiente()
        ' VerificarDatos runs before the position changes, so whatever it checks still sees the
        ' record on screen.
        VerificarDatos()
        ' The BindingContext's CurrencyManager clamps Position to Count - 1, so on the last row
        ' this leaves the position where it is and the same order is reloaded.
        Me.BindingContext(dtCodigo).Position += 1
        AsignarDataBinds()
    End Sub
    ''' <summary>
    ''' Jumps to the last row of dtCodigo and loads it the same way Siguiente does.
    ''' </summary>
    Private Sub Ultimo()
        VerificarDatos()
        Me.BindingContext(dtCodigo).Position = Me.BindingContext(dtCodigo).Count - 1
        AsignarDataBinds()
    End Sub
    ''' <summary>
    ''' Opens the shared lookup over work orders joined to comprobante type, branch, client and
    ''' technician. The description column is "NUMOT / NUMTIPOCOMPRO ESN = ...". ISNULL keeps a
    ''' missing ESN from turning the whole text NULL. The date is shown in style 103 (dd/mm/yyyy).
    ''' </summary>
    Private Sub Buscar()
        Buscar_Tabla("OTCABECERA OT INNER JOIN TIPOCOMPROBANTE TC ON OT.CODCOMPROBANTE = TC.CODCOMPROBANTE INNER JOIN SUCURSAL S ON OT.CODSUCURSAL = S.CODSUCURSAL INNER JOIN CLIENTES CL ON OT.CODCLIENTE = CL.CODCLIENTE INNER JOIN OTTECNICO T ON OT.CODTECNICO = T.CODTECNICO", "CAST(OT.NUMOT AS VARCHAR)+' / '+TC.NUMTIPOCOMPRO +' ESN = ' + ISNULL(OT.ESN, '')", "CODOT", "CONVERT(VARCHAR(10), OT.FECHAMOVIMIENTO, 103)", _
        "Buscar Orden de Trabajo", "OT.CODEMPRESA = ", "", "", "NUMSUCURSAL", "Sucursal", "RTRIM(CL.APELLIDO)+' '+RTRIM(CL.NOMBRE)", _
        "Cliente", "T.DESTECNICO", "Técnico", "", "", "")
        ' The shown code treats a Campo_clave_tablas of zero as no choice, and then the form keeps
        ' the order it already had.
        If Campo_clave_tablas <> 0 Then
            Me.Tag = Campo_clave_tablas
            AsignarDataBindsBuscar()
        End If
    End Sub
    ''' <summary>
    ''' Drops every binding this file adds, so the controls keep their last values but no longer
    ''' follow or write to dtDescripcion. Fecha1 to Fecha4 are refreshed so their display matches
    ''' the unbound state.
    ''' </summary>
    Private Sub LimpiarDatabinds()
        Me.DataBindings.Clear()
        TextBox1.DataBindings.Clear() : TextBox2.DataBindings.Clear() : TextBox4.DataBindings.Clear() : TextBox5.DataBindings.Clear() : TextBox7.DataBindings.Clear() : TextBox3.DataBindings.Clear() : TextBox8.DataBindings.Clear() : TextBox9.DataBindings.Clear()
        TextBox11.DataBindings.Clear() : TextBox12.DataBindings.Clear() : TextBox13.DataBindings.Clear()
        TextBox21.DataBindings.Clear() : TextBox20.DataBindings.Clear() : TextBox19.DataBindings.Clear() : TextBox18.DataBindings.Clear() : TextBox17.DataBindings.Clear() : TextBox16.DataBindings.Clear() : TextBox15.DataBindings.Clear() : TextBox14.DataBindings.Clear()
        CheckBox1.DataBindings.Clear()
        Fecha1.DataBindings.Clear() : Fecha2.DataBindings.Clear() : Fecha3.DataBindings.Clear() : Fecha4.DataBindings.Clear()
        DateTimePicker1.DataBindings.Clear() : DateTimePicker2.DataBindings.Clear()
        ' Label13, Label15 and the others bound in the load methods are among these, and Label11
        ' is cleared here even though the load methods also clear it after each use.
        Label2.DataBindings.Clear() : Label11.DataBindings.Clear() : Label13.DataBindings.Clear() : Label15.DataBindings.Clear() : TextBoxNum16.DataBindings.Clear() : Label18.DataBindings.Clear() : Label26.DataBindings.Clear() : Label28.DataBindings.Clear() : Label31.DataBindings.Clear() : Label33.DataBindings.Clear()
        Fecha1.Refresh() : Fecha2.Refresh() : Fecha3.Refresh() : Fecha4.Refresh()
    End Sub
    ''' <summary>
    ''' Loads the order under the current dtCodigo row. Me.Tag is bound to CODOT only long enough to
    ''' read the key, and it keeps that value after the final LimpiarDatabinds.
    ''' </summary>
    Private Sub AsignarDataBinds()
        LimpiarDatabinds()
        Me.DataBindings.Add(New Binding("Tag", dtCodigo, "CODOT"))
        ' The old table is emptied before the reference is replaced by the freshly fetched one, so
        ' it can no longer feed any binding.
        dtDescripcion.Rows.Clear()
        dtDescripcion = sentOrdenTrabajo.DsRecorrerDescripcion(Val(Me.Tag))
        ' A Tag of zero, from an empty dtCodigo or a zero CODOT, skips all binding, and the form
        ' is left cleared by the LimpiarDatabinds at the start.
        If Val(Me.Tag) <> 0 Then
            TextBox1.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODSUCURSAL")) : TextBox1.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMSUCURSAL")) : Label13.DataBindings.Add(New Binding("Text", dtDescripcion, "DESSUCURSAL"))
            TextBox2.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODCOMPROBANTE")) : TextBox2.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMCOMPROBANTE")) : Label2.DataBindings.Add(New Binding("Text", dtDescripcion, "TIPOCOMPROBANTE"))
            ' The printer lookup needs TextBox1.Tag and TextBox2.Tag to already hold the bound
            ' codes, so it must stay after the two lines above. With codes 3 and 7 the condition
            ' text is "CODSUCURSAL = 3 AND CODCOMPROBANTE = 7 AND IP", and IpMaquina is passed as
            ' a separate argument.
            nomImpresora = funcion.Descripcion_Tabla("IMPRESORA", "DETPC", "CODSUCURSAL = " & TextBox1.Tag & " AND " & "CODCOMPROBANTE = " & TextBox2.Tag & " AND " & "IP", IpMaquina, EmpCodigo)
            ' Label25 is filled from Fecha4.FechaCadena right after Fecha4 is bound, so it uses
            ' the promised date of the order just loaded.
            TextBoxNum16.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMERO")) : Fecha1.DataBindings.Add(New Binding("Text", dtDescripcion, "FECHAMOVIMIENTO")) : Fecha2.DataBindings.Add(New Binding("Text", dtDescripcion, "FECHAPROCESO")) : Fecha3.DataBindings.Add(New Binding("Text", dtDescripcion, "FECHARECEPCION")) : Fecha4.DataBindings.Add(New Binding("Text", dtDescripcion, "FECHAPROMETIDO")) : Label25.Text = "Cant. de Servicio para la Fecha Prometida: " & sentOrdenTrabajo.OrdenesPrometidas(Fecha4.FechaCadena)
            DateTimePicker1.DataBindings.Add(New Binding("Text", dtDescripcion, "HORARECEPCION")) : DateTimePicker2.DataBindings.Add(New Binding("Text", dtDescripcion, "HORAPROMETIDO"))
            TextBox7.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODTECNICO")) : TextBox7.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMTECNICO")) : Label15.DataBindings.Add(New Binding("Text", dtDescripcion, "DESTECNICO"))
            ' codCliente is copied while TextBox4.Tag is still bound, so the field keeps the
            ' client code after the bindings are cleared.
            TextBox4.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODCLIENTE")) : TextBox4.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMCLIENTE")) : Label18.DataBindings.Add(New Binding("Tag", dtDescripcion, "MAYORISTA")) : Label18.DataBindings.Add(New Binding("Text", dtDescripcion, "DESCLIENTE")) : Label31.DataBindings.Add(New Binding("Text", dtDescripcion, "TELEFONO")) : Label33.DataBindings.Add(New Binding("Text", dtDescripcion, "CONTACTO")) : codCliente = TextBox4.Tag
            ' codProducto takes the service type code from TextBox11.Tag, for the same reason as
            ' codCliente.
            TextBox11.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODTIPOSERVICIO")) : TextBox11.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMTIPOSERVICIO")) : Label26.DataBindings.Add(New Binding("Text", dtDescripcion, "DESTIPOSERVICIO")) : codProducto = TextBox11.Tag
            TextBox3.DataBindings.Add(New Binding("Text", dtDescripcion, "MARCA")) : TextBox8.DataBindings.Add(New Binding("Text", dtDescripcion, "MODELO")) : TextBox9.DataBindings.Add(New Binding("Tag", dtDescripcion, "ESN")) : TextBox9.DataBindings.Add(New Binding("Text", dtDescripcion, "ESN")) : TextBox13.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODRECEPCION")) : TextBox13.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMRECEPCION")) : CheckBox1.DataBindings.Add(New Binding("Checked", dtDescripcion, "GARANTIA"))
            ' Reads the first row directly rather than through a binding, so dtDescripcion must
            ' hold at least one row whenever Tag is nonzero.
            Dim avisado As Short = dtDescripcion.Rows(0)("AVISADO")
            ' AVISADO 0 selects the not-notified button, and any other value selects the notified
            ' one. Both buttons are set explicitly because they are not bound.
            If avisado = 0 Then rbnAvisado.Checked = False : rbnNoAvisado.Checked = True Else rbnAvisado.Checked = True : rbnNoAvisado.Checked = False
            TextBox12.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODTECNICOASIGNADO")) : TextBox12.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMTECNICOASIGNADO")) : Label28.DataBindings.Add(New Binding("Text", dtDescripcion, "DESTECNICOASIGNADO"))
            TextBox5.DataBindings.Add(New Binding("Text", dtDescripcion, "OBSERVACION"))
            TextBox21.DataBindings.Add(New Binding("Text", dtDescripcion, "TOTAL")) : TextBox20.DataBindings.Add(New Binding("Text", dtDescripcion, "NROCHAPA")) : TextBox19.DataBindings.Add(New Binding("Text", dtDescripcion, "MARCAVEHICULO")) : TextBox18.DataBindings.Add(New Binding("Text", dtDescripcion, "TIPOVEHICULO")) : TextBox17.DataBindings.Add(New Binding("Text", dtDescripcion, "NROINYECTOR")) : TextBox16.DataBindings.Add(New Binding("Text", dtDescripcion, "NROTURBO")) : TextBox14.DataBindings.Add(New Binding("Text", dtDescripcion, "NROBOMBA")) : TextBox15.DataBindings.Add(New Binding("Text", dtDescripcion, "CHOFER"))
            Dim prese As String = "Presupuestado: "
            Dim autor As String = "Autorizado: "
            Dim fin As String = "Finalizado: "
            Dim cerr As String = "Cerrado: "
            Dim rech As String = "Rechazado: "
            ' Label11.Tag serves as a scratch target. Each date column is bound, read into its
            ' string as soon as the binding pushes the value, and unbound before the next one.
            ' This leaves the five dates joined into one line on Label11.
            Label11.DataBindings.Add(New Binding("Tag", dtDescripcion, "FECHASOLUCION"))
            prese &= Label11.Tag
            Label11.DataBindings.Clear()
            Label11.DataBindings.Add(New Binding("Tag", dtDescripcion, "FECHAAUTORIZACION"))
            autor &= Label11.Tag
            Label11.DataBindings.Clear()
            Label11.DataBindings.Add(New Binding("Tag", dtDescripcion, "FECHAFIN"))
            fin &= Label11.Tag
            Label11.DataBindings.Clear()
            Label11.DataBindings.Add(New Binding("Tag", dtDescripcion, "FECHACIERRE"))
            cerr &= Label11.Tag
            Label11.DataBindings.Clear()
            Label11.DataBindings.Add(New Binding("Tag", dtDescripcion, "FECHARECHAZADO"))
            rech &= Label11.Tag
            Label11.DataBindings.Clear()
            ' Builds the form "Presupuestado: x      -----      Autorizado: y ..." in the fixed
            ' order solución, autorización, fin, cierre, rechazo.
            Label11.Text = prese & "      -----      " & autor & "      -----      " & fin & "      -----      " & cerr & "      -----      " & rech
            ' On the navigation path the detail is reloaded only when actualizaDetalle is True.
            If actualizaDetalle = True Then CargarDetalle()
        End If
        ' The second clear turns every bound value into a static copy, so edits in the controls do
        ' not flow back into dtDescripcion.
        LimpiarDatabinds()
    End Sub
    ''' <summary>
    ''' Same load as AsignarDataBinds, but Me.Tag comes from the search and not from dtCodigo. The
    ''' vehicle fields TextBox14 to TextBox21 are bound too, and the detail is always reloaded.
    ''' </summary>
    Private Sub AsignarDataBindsBuscar()
        ' Unlike AsignarDataBinds, it does not bind Me.Tag, so the caller must set Me.Tag to the
        ' order key first, as Buscar does.
        LimpiarDatabinds()
        dtDescripcion.Rows.Clear()
        dtDescripcion = sentOrdenTrabajo.DsRecorrerDescripcion(Val(Me.Tag))
        If Val(Me.Tag) <> 0 Then
            TextBox1.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODSUCURSAL")) : TextBox1.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMSUCURSAL")) : Label13.DataBindings.Add(New Binding("Text", dtDescripcion, "DESSUCURSAL"))
            TextBox2.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODCOMPROBANTE")) : TextBox2.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMCOMPROBANTE")) : Label2.DataBindings.Add(New Binding("Text", dtDescripcion, "TIPOCOMPROBANTE"))
            ' The same printer lookup as in AsignarDataBinds, and it likewise depends on
            ' TextBox1.Tag and TextBox2.Tag being bound just above.
            nomImpresora = funcion.Descripcion_Tabla("IMPRESORA", "DETPC", "CODSUCURSAL = " & TextBox1.Tag & " AND " & "CODCOMPROBANTE = " & TextBox2.Tag & " AND " & "IP", IpMaquina, EmpCodigo)
            TextBoxNum16.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMERO")) : Fecha1.DataBindings.Add(New Binding("Text", dtDescripcion, "FECHAMOVIMIENTO")) : Fecha2.DataBindings.Add(New Binding("Text", dtDescripcion, "FECHAPROCESO")) : Fecha3.DataBindings.Add(New Binding("Text", dtDescripcion, "FECHARECEPCION")) : Fecha4.DataBindings.Add(New Binding("Text", dtDescripcion, "FECHAPROMETIDO")) : Label25.Text = "Cant. de Servicio para la Fecha Prometida: " & sentOrdenTrabajo.OrdenesPrometidas(Fecha4.FechaCadena)
            DateTimePicker1.DataBindings.Add(New Binding("Text", dtDescripcion, "HORARECEPCION")) : DateTimePicker2.DataBindings.Add(New Binding("Text", dtDescripcion, "HORAPROMETIDO"))
            TextBox7.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODTECNICO")) : TextBox7.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMTECNICO")) : Label15.DataBindings.Add(New Binding("Text", dtDescripcion, "DESTECNICO"))
            TextBox4.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODCLIENTE")) : TextBox4.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMCLIENTE")) : Label18.DataBindings.Add(New Binding("Tag", dtDescripcion, "MAYORISTA")) : Label18.DataBindings.Add(New Binding("Text", dtDescripcion, "DESCLIENTE")) : Label31.DataBindings.Add(New Binding("Text", dtDescripcion, "TELEFONO")) : Label33.DataBindings.Add(New Binding("Text", dtDescripcion, "CONTACTO")) : codCliente = TextBox4.Tag
            TextBox11.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODTIPOSERVICIO")) : TextBox11.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMTIPOSERVICIO")) : Label26.DataBindings.Add(New Binding("Text", dtDescripcion, "DESTIPOSERVICIO")) : codProducto = TextBox11.Tag
            TextBox3.DataBindings.Add(New Binding("Text", dtDescripcion, "MARCA")) : TextBox8.DataBindings.Add(New Binding("Text", dtDescripcion, "MODELO")) : TextBox9.DataBindings.Add(New Binding("Tag", dtDescripcion, "ESN")) : TextBox9.DataBindings.Add(New Binding("Text", dtDescripcion, "ESN")) : TextBox13.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODRECEPCION")) : TextBox13.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMRECEPCION")) : CheckBox1.DataBindings.Add(New Binding("Checked", dtDescripcion, "GARANTIA"))
            ' As on the navigation path, row 0 must exist whenever Tag is nonzero.
            Dim avisado As Short = dtDescripcion.Rows(0)("AVISADO")
            If avisado = 0 Then rbnAvisado.Checked = False : rbnNoAvisado.Checked = True Else rbnAvisado.Checked = True : rbnNoAvisado.Checked = False
            TextBox12.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODTECNICOASIGNADO")) : TextBox12.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMTECNICOASIGNADO")) : Label28.DataBindings.Add(New Binding("Text", dtDescripcion, "DESTECNICOASIGNADO"))
            TextBox5.DataBindings.Add(New Binding("Text", dtDescripcion, "OBSERVACION"))
            TextBox21.DataBindings.Add(New Binding("Text", dtDescripcion, "TOTAL")) : TextBox20.DataBindings.Add(New Binding("Text", dtDescripcion, "NROCHAPA")) : TextBox19.DataBindings.Add(New Binding("Text", dtDescripcion, "MARCAVEHICULO")) : TextBox18.DataBindings.Add(New Binding("Text", dtDescripcion, "TIPOVEHICULO")) : TextBox17.DataBindings.Add(New Binding("Text", dtDescripcion, "NROINYECTOR")) : TextBox16.DataBindings.Add(New Binding("Text", dtDescripcion, "NROTURBO")) : TextBox14.DataBindings.Add(New Binding("Text", dtDescripcion, "NROBOMBA")) : TextBox15.DataBindings.Add(New Binding("Text", dtDescripcion, "CHOFER"))
            Dim prese As String = "Presupuestado: "
            Dim autor As String = "Autorizado: "
            Dim fin As String = "Finalizado: "
            Dim cerr As String = "Cerrado: "
            Dim rech As String = "Rechazado: "
            Label11.DataBindings.Add(New Binding("Tag", dtDescripcion, "FECHASOLUCION"))
            prese &= Label11.Tag
            Label11.DataBindings.Clear()
            Label11.DataBindings.Add(New Binding("Tag", dtDescripcion, "FECHAAUTORIZACION"))
            autor &= Label11.Tag
            Label11.DataBindings.Clear()
            Label11.DataBindings.Add(New Binding("Tag", dtDescripcion, "FECHAFIN"))
            fin &= Label11.Tag
            Label11.DataBindings.Clear()
            Label11.DataBindings.Add(New Binding("Tag", dtDescripcion, "FECHACIERRE"))
            cerr &= Label11.Tag
            Label11.DataBindings.Clear()
            Label11.DataBindings.Add(New Binding("Tag", dtDescripcion, "FECHARECHAZADO"))
            rech &= Label11.Tag
            Label11.DataBindings.Clear()
            Label11.Text = prese & "      -----      " & autor & "      -----      " & fin & "      -----      " & cerr & "      -----      " & rech
            ' CargarDetalle is called here without the actualizaDetalle check.
            CargarDetalle()
        End If
        LimpiarDatabinds()
    End Sub
    ''' <summary>
    ''' Asks for confirmation, then makes sure nomImpresora names a printer before printing one copy
    ''' of the order in Me.Tag.
    ''' </summary>
    Private Sub ImprimirComprobante()
        Dim frm As New frmMensaje
        frm.lblMensaje.Text = "Desea imprimir este Comprobante"
        frm.ShowDialog()
        If frm.DialogResult = Windows.Forms.DialogResult.Yes Then
            ' The loop repeats until a printer name passes the check or the user cancels. An
            ' invalid name is reset to empty, and that is what keeps the loop going.
            While nomImpresora = ""
                Mensaje("No ha seleccionado una impresora")
                If MsgBox("Ingrese un nombre de impresora... Seleccione OK para imprimir", vbOKCancel + vbCritical, "Impresión de Comprobante") = vbOK Then
                    ' The lookup runs again with the same branch, comprobante and IP values that
                    ' the load methods used.
                    nomImpresora = funcion.Descripcion_Tabla("IMPRESORA", "DETPC", "CODSUCURSAL = " & TextBox1.Tag & " AND " & "CODCOMPROBANTE = " & TextBox2.Tag & " AND " & "IP", IpMaquina, EmpCodigo)
                    Dim comprobar_impresora As New System.Drawing.Printing.PrintDocument
                    comprobar_impresora.PrinterSettings.PrinterName = nomImpresora
                    ' PrinterSettings.IsValid is False when PrinterName does not match an
                    ' installed printer, so only a name the system knows can leave the loop.
                    If Not comprobar_impresora.PrinterSettings.IsValid Then
                        Mensaje("La impresora especificada no es válida")
                        nomImpresora = ""
                    End If
                    comprobar_impresora.Dispose()
                Else
                    ' Cancel leaves nomImpresora empty, which the check below reports as not
                    ' printed.
                    Exit While
                End If
            End While
            If nomImpresora = "" Then
                Mensaje("Comprobante no impreso")
            Else
                Mensaje("Imprimiendo Comprobante")
                Ver = New VerInformes
                reporte = New Reportes.impOrdenTrabajo
                ' The report data is fetched for Val(Me.Tag), the order last loaded by
                ' AsignarDataBinds or AsignarDataBindsBuscar.
                reporte.SetDataSource(informe.ImpOrdenTrabajo(Val(Me.Tag)))
                reporte.PrintOptions.PrinterName = nomImpresora
                ' Sends one uncollated copy to the printer that was checked above.
                reporte.PrintToPrinter(1, False, 0, 0)
                reporte.Dispose()
                Ver.Dispose()
            End If
        Else
            Mensaje("Comprobante no impreso")
        End If
        frm.Dispose()
    End Sub
    Private Sub TextBox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox1.KeyPress
        ' Shared pattern of the text-box key handlers: a key not found in StringCadena is set to 0
        ' and swallowed. Enter (13) and '*' (42) therefore act only if StringCadena contains them.
        Dim numkey As Short = Microsoft.VisualBasic.Asc(e.KeyChar)
        If InStr(StringCadena, Microsoft.VisualBasic.Chr(numkey)) = 0 Then numkey = 0 : GoTo salir
        ' Enter moves the focus to TextBox2, the next field in the entry order.
        If numkey = 13 Then TextBox2.Focus()
        ' '*' opens the branch lookup only while the box is editable. The key is always swallowed
        ' afterwards, so the asterisk never reaches the text.
        If numkey = 42 And TextBox1.ReadOnly = False Then
            Buscar_Tabla("SUCURSAL", "DESSUCURSAL", "CODSUCURSAL", "NUMSUCURSAL", "Buscar Sucursal", "", "", "", "", "", "", "", "", "", "", "", "")
            If Campo_clave_tablas <> 0 Then
                ' The chosen branch fills the code into Tag, the number into Text and the name
                ' into Label13, the same three places the load methods bind.
                TextBox1.Tag = Campo_clave_tablas
                TextBox1.Text = Campo_numero_tablas
                Label13.Text = Campo_descripcion_tablas
            End If
            numkey = 0
        End If
salir:
        ' Setting Handled stops the character from being added to the text box.
        If numkey = 0 Then e.Handled = True
    End Sub
    Private Sub TextBox2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox2.KeyPress
        Dim numkey As Short = Microsoft.VisualBasic.Asc(e.KeyChar)
        If InStr(StringCadena, Microsoft.VisualBasic.Chr(numkey)) = 0 Then numkey = 0 : GoTo salir
        ' Enter moves the focus on to Fecha1.
        If numkey = 13 Then Fecha1.Focus()
        ' '*' opens the comprobante-type lookup, which fills TextBox2 and Label2 the same way the
        ' branch lookup fills TextBox1.
        If numkey = 42 And TextBox2.ReadOnly = False Then
            Buscar_Tabla("TIPOCOMPROBANTE", "DESCOMPROBANTE", "CODCOMPROBANTE", "NUMTIPOCOMPRO", "Buscar Tipo de Comprobante", "", "", "", "", "", "", "", "", "", "", "", "")
            If Campo_clave_tablas <> 0 Then
                TextBox2.Tag = Campo_clave_tablas
                TextBox2.Text = Campo_numero_tablas
                Label2.Text = Campo_descripcion_tablas
            End If
            numkey = 0
        End If
salir:
        If numkey = 0 Then e.Handled = True
    End Sub
    Private Sub Fecha1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Fecha1.KeyPress
        ' The date handlers skip the StringCadena filter. Enter moves the focus to the next field,
        ' and '*' shows the control's own Mensaje text, but the key is not swallowed.
        Dim numkey As Short = Microsoft.VisualBasic.Asc(e.KeyChar)
        If numkey = 13 Then Fecha2.Focus()
        If numkey = 42 Then Mensaje(Fecha1.Mensaje)
    End Sub
    Private Sub Fecha2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Fecha2.KeyPress
        Dim numkey As Short = Microsoft.VisualBasic.Asc(e.KeyChar)
        ' After Fecha2, Enter jumps to TextBox13 rather than to Fecha3.
        If numkey = 13 Then TextBox13.Focus()
        If numkey = 42 Then Mensaje(Fecha2.Mensaje)
    End Sub
    Private Sub Fecha3_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Fecha3.KeyPress
        Dim numkey As Short = Microsoft.VisualBasic.Asc(e.KeyChar)
        ' Enter on Fecha3 moves to its time picker, DateTimePicker1, and Enter on Fecha4 moves to
        ' DateTimePicker2 in the same way.
        If numkey = 13 Then DateTimePicker1.Focus()
        If numkey = 42 Then Mensaje(Fecha3.Mensaje)
    End Sub
    Private Sub Fecha4_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Fecha4.KeyPress
        Dim numkey As Short = Microsoft.VisualBasic.Asc(e.KeyChar)
        If numkey = 13 Then DateTimePicker2.Focus()
        If numkey = 42 Then Mensaje(Fecha4.Mensaje)
    End Sub
End Class
