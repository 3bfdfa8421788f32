Partial Public Class Cliente
    Inherits System.Windows.Forms.Form

#Region "MANTENIMIENTO"

#Region "GRABAR"

    ''' <summary>
    ''' Se avisa solo el primer dato que falta, mostrando antes el panel que lo contiene.
    ''' </summary>
    Private Sub Grabar()
        ' The checks run in a fixed order (number, surname, client type, price list, entry date),
        ' and only the first failing one is reported.
        If TextBox1.Text.Trim = "" Then
            Mensaje("Ingrese un código")
            TextBox1.Focus()
        ElseIf TextBox2.Text.Trim = "" Then
            Mensaje("Ingrese un Apellido")
            TextBox2.Focus()
        ElseIf TextBox19.Text.Trim = "" Then
            Mensaje("Ingrese un Tipo de Cliente")
            TextBox19.Focus()
        ElseIf TextBox6.Text.Trim = "" Then
            Mensaje("Ingrese una Lista de Precios")
            TextBox6.Focus()
        ElseIf Fecha1.FechaCadena = "" Then
            Mensaje("Ingrese una Fecha de Ingreso")
            MostrarPanel(Panel1)
            Fecha1.Focus()
        Else
            ' El texto del botón es el modo: "&Grabar" alta, "&Grabar Mod." modificación.
            If cmdGrabar.Text = "&Grabar" Then
                'Verificación de Existencia
                If funcion.Validar_Tabla("CODCLIENTE", "CLIENTES", "NUMCLIENTE", TextBox1.Text.Trim, EmpCodigo) > 0 Then
                    Mensaje("Verifique... Codigo ya Existe")
                    TextBox1.Focus()
                    Exit Sub
                End If
                ' The checkboxes go through CInt, so a checked box is sent as -1 and an unchecked
                ' one as 0. Lookup codes are taken from the Tags through Val, so a box with no
                ' selection sends 0.
                If sentCliente.Insertar(TextBox1.Text.Trim, TextBox2.Text, TextBox3.Text, Val(TextBox19.Tag), Val(TextBox6.Tag), Val(TextBox25.Tag), Fecha1.FechaCadena, Fecha2.FechaCadena, TextBox4.Text, TextBox5.Text, CInt(CheckBox1.Checked), CInt(CheckBox3.Checked), CInt(CheckBox4.Checked), CInt(CheckBox5.Checked), TextBox17.Text, TextBox7.Text, Val(FlatComboBox1.SelectedValue), Val(TextBox22.Tag), TextBox15.Text, TextBox12.Text, TextBox8.Text, TextBox9.Text, TextBox10.Text, TextBox11.Text, Val(TextBox13.Tag), Val(TextBox14.Tag), Val(TextBox23.Tag), TextBox18.Text, Val(TextBox24.Tag), TxtMoneda1.TxtMonedaBase, TxtMoneda2.TxtMonedaBase, TxtMoneda3.TxtMonedaBase, Val(TxtConta1.Tag), TextBox16.Text, Val(TextBox21.Tag), TextBox20.Text, UsuCodigo, EmpCodigo) = True Then
                    Mensaje("Registro guardado correctamente")
                Else
                    Mensaje("El registro no se ha guardado")
                    ' On a failed save the method leaves the form in edit mode, so the user can
                    ' fix the data and press Grabar again.
                    Exit Sub
                End If
            Else
                ' La modificación va por el código guardado en TextBox1.Tag.
                If sentCliente.Modificar(Val(TextBox1.Tag), TextBox1.Text.Trim, TextBox2.Text, TextBox3.Text, Val(TextBox19.Tag), Val(TextBox6.Tag), Val(TextBox25.Tag), Fecha1.FechaCadena, Fecha2.FechaCadena, TextBox4.Text, TextBox5.Text, CInt(CheckBox1.Checked), CInt(CheckBox3.Checked), CInt(CheckBox4.Checked), CInt(CheckBox5.Checked), TextBox17.Text, TextBox7.Text, Val(FlatComboBox1.SelectedValue), Val(TextBox22.Tag), TextBox15.Text, TextBox12.Text, TextBox8.Text, TextBox9.Text, TextBox10.Text, TextBox11.Text, Val(TextBox13.Tag), Val(TextBox14.Tag), Val(TextBox23.Tag), TextBox18.Text, Val(TextBox24.Tag), TxtMoneda1.TxtMonedaBase, TxtMoneda2.TxtMonedaBase, TxtMoneda3.TxtMonedaBase, Val(TxtConta1.Tag), TextBox16.Text, Val(TextBox21.Tag), TextBox20.Text, UsuCodigo, EmpCodigo) = True Then
                    Mensaje("Registro Modificado")
                Else
                    Mensaje("Registro No se Modifico")
                    Exit Sub
                End If
            End If
            ' This is reached only after a successful insert or modification. The form goes back
            ' to browsing mode.
            TextBox1.ReadOnly = False
            HabilitarBotones()
            cmdNuevo.Focus()
            If cmdGrabar.Text = "&Grabar Mod." Then
                cmdGrabar.Text = "&Grabar"
                ' After a modification the caption goes back to insert mode and Panel6 is shown;
                ' the client list is not reloaded.
                Panel6.Visible = True
            Else
                ' Después de un alta se recargan los datos y se muestra el último cliente.
                CargarDatos = True
                Limpiar()
                VerificarDatos()
                ' The reloaded table is moved to its last row, so the form shows the last client
                ' in the order DsRecorrerCodigo returns.
                Me.BindingContext(dtCodigo).Position = Me.BindingContext(dtCodigo).Count - 1
                AsignarDataBinds()
            End If
        End If
    End Sub
#End Region

#Region "CANCELAR"
    Private Sub Cancelar()
        TextBox1.ReadOnly = True
        HabilitarBotones()
        cmdNuevo.Focus()
        ' The flag is set in both branches, so the next navigation reads the client list again
        ' even after a cancelled modification.
        CargarDatos = True
        ' En modificación se vuelve a cargar el cliente; en alta se limpia y se recargan los datos.
        If cmdGrabar.Text = "&Grabar Mod." Then
            cmdGrabar.Text = "&Grabar"
            ' Reloading by the stored code in TextBox1.Tag throws away the unsaved edits and shows
            ' the client as it is stored.
            AsignarDataBindsBuscar(Val(TextBox1.Tag))
        Else
            Limpiar()
            VerificarDatos()
        End If
    End Sub
#End Region

#End Region

#Region "MOVIMIENTOS"

#Region "ELIMINAR"
    Private Sub Eliminar()
        ' Sin cliente cargado (Tag 0) no hace nada.
        If Val(TextBox1.Tag) <> 0 Then
            ' The form is disposed after the question whatever the answer, including when the
            ' delete fails.
            Dim frmMsg As New frmMensaje
            frmMsg.lblMensaje.Text = "¿Está seguro de eliminar este registro?"
            frmMsg.ShowDialog()
            If frmMsg.DialogResult = DialogResult.Yes Then
                If sentCliente.Eliminar(Val(TextBox1.Tag), TextBox1.Text, TextBox2.Text, TextBox3.Text, UsuCodigo, EmpCodigo) = True Then
                    Limpiar()
                    ' After a delete the list is read again, so navigation no longer finds the
                    ' removed client.
                    CargarDatos = True
                    VerificarDatos()
                    Mensaje("Registro Eliminado")
                Else
                    Mensaje("Registro no fue Eliminado")
                End If
            End If
            frmMsg.Dispose()
        End If
        cmdNuevo.Focus()
    End Sub
#End Region

#End Region

#Region "NAVEGAR"

    ''' <summary>
    ''' Cada movimiento llama a VerificarDatos antes de cambiar la posición y a AsignarDataBinds
    ''' después; el administrador de enlaces no pasa del primero ni del último.
    ''' </summary>
    Private Sub Primero()
        VerificarDatos()
        Me.BindingContext(dtCodigo).Position = 0
        AsignarDataBinds()
    End Sub

    Private Sub Anterior()
        VerificarDatos()
        Me.BindingContext(dtCodigo).Position -= 1
        AsignarDataBinds()
    End Sub

    Private Sub Siguiente()
        VerificarDatos()
        Me.BindingContext(dtCodigo).Position += 1
        AsignarDataBinds()
    End Sub

    Private Sub Ultimo()
        VerificarDatos()
        Me.BindingContext(dtCodigo).Position = Me.BindingContext(dtCodigo).Count - 1
        AsignarDataBinds()
    End Sub

#End Region

#Region " BUSCAR "

    Private Sub Buscar()
        ' The search screen shows the clients' surname and name joined, and also their RUC and
        ' phone number.
        MdBuscador.Buscar_Tabla("CLIENTES", "RTRIM(APELLIDO)+' '+RTRIM(NOMBRE)", "CODCLIENTE", "NUMCLIENTE", "Buscar Clientes", "", "", "", "RUC", "R.U.C.", "TELEFONO", "Teléfono", "", "", "", "", "")
        ' Una clave 0 es que no se eligió nada.
        If MdBuscador.Campo_clave_tablas <> 0 Then
            ' The chosen code is stored in TextBox1.Tag first, so a later Modificar, Grabar or
            ' Eliminar works on the client that was found.
            TextBox1.Tag = MdBuscador.Campo_clave_tablas
            AsignarDataBindsBuscar(MdBuscador.Campo_clave_tablas)
        End If
    End Sub

#End Region

End Class
