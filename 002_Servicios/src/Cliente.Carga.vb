Partial Public Class Cliente
    Inherits System.Windows.Forms.Form

#Region "Carga"

    ''' <summary>
    ''' Muestra el cliente actual de dtCodigo (la posición la mueven los botones de navegación).
    ''' </summary>
    Private Sub AsignarDataBinds()
        Dim registros As BindingManagerBase = Me.BindingContext(dtCodigo)
        If registros.Count > 0 Then
            TextBox1.Tag = CType(registros.Current, DataRowView).Item("CODCLIENTE")
        End If
        AsignarDataBindsBuscar(Val(TextBox1.Tag))
    End Sub

    ''' <summary>
    ''' Carga en la ficha el cliente de código parametro: cada búsqueda deja el código en Tag, el
    ''' número en Text y la descripción en la etiqueta; luego sus contactos, sus cuentas bancarias y
    ''' el resumen de la vista previa. Un código que no existe deja la ficha como estaba.
    ''' </summary>
    Private Sub AsignarDataBindsBuscar(ByVal parametro As Long)
        dtDescripcion.Rows.Clear()
        dtDescripcion = sentCliente.DsRecorrerDescripcion(parametro)
        If dtDescripcion.Rows.Count = 0 Then Exit Sub

        Dim fila As DataRow = dtDescripcion.Rows(0)
        TextBox1.Tag = fila("CODCLIENTE")
        TextBox1.Text = fila("NUMCLIENTE")
        TextBox2.Text = fila("APELLIDO")
        TextBox3.Text = fila("NOMBRE")
        TextBox19.Tag = fila("CODTIPOCLIENTE")
        TextBox19.Text = fila("NUMTIPOCLIENTE")
        Label74.Text = fila("DESTIPOCLIENTE")
        TextBox6.Tag = fila("CODLISTA")
        TextBox6.Text = fila("NUMLISTA")
        Label24.Text = fila("DESLISTA")
        TextBox25.Tag = fila("CODRUBROCLIENTE")
        TextBox25.Text = fila("NUMRUBROCLIENTE")
        Label49.Text = fila("DESRUBROCLIENTE")

        Fecha1.Text = fila("FECHAINGRESO")
        Fecha2.Text = fila("FECHANACIMIENTO")
        TextBox4.Text = fila("RUC")
        TextBox5.Text = fila("NUMCEDULA")
        CheckBox1.Checked = fila("CLIENTEACTIVO") <> 0
        CheckBox3.Checked = fila("CLIENTEEXENTO") <> 0
        CheckBox4.Checked = fila("CONTROLLIMITE") <> 0
        CheckBox5.Checked = fila("MAYORISTA") <> 0

        TextBox17.Text = fila("DIRECCION")
        TextBox7.Text = fila("DIRENVIO")
        FlatComboBox1.SelectedValue = fila("CODZONA")
        TextBox22.Tag = fila("CODZONAREPARTO")
        TextBox22.Text = fila("NUMZONAREPARTO")
        Label43.Text = fila("DESZONAREPARTO")
        TextBox15.Text = fila("CIUDAD")
        TextBox12.Text = fila("TELEFONO")
        TextBox8.Text = fila("FAX")
        TextBox9.Text = fila("CELULAR")
        TextBox10.Text = fila("EMAIL")
        TextBox11.Text = fila("PAGINAWEB")

        TextBox13.Tag = fila("CODCOBRADOR")
        TextBox13.Text = fila("NUMCOBRADOR")
        Label14.Text = fila("DESCOBRADOR")
        TextBox14.Tag = fila("CODVENDEDOR")
        TextBox14.Text = fila("NUMVENDEDOR")
        Label21.Text = fila("DESVENDEDOR")
        TextBox23.Tag = fila("CODCHOFER")
        TextBox23.Text = fila("NUMCHOFER")
        Label45.Text = fila("DESCHOFER")
        TextBox18.Text = fila("DIASVENCIMIENTO")
        TextBox24.Tag = fila("CODRUTA")
        TextBox24.Text = fila("NUMRUTA")
        Label47.Text = fila("DESRUTA")
        TxtMoneda1.TextoSQL(fila("LIMCREDITO"))
        TxtMoneda2.TextoSQL(fila("PORCDESCUENTO"))
        TxtMoneda3.TextoSQL(fila("PORCINTERES"))
        ' Un Tag en 0 es una cuenta sin asignar y deja la caja vacía.
        TxtConta1.Tag = fila("CODPLANCUENTA")
        If TxtConta1.Tag = 0 Then TxtConta1.Reset = True Else TxtConta1.SetText(fila("NUMPLANCUENTA"))
        Label31.Text = fila("DESPLANCUENTA")
        TextBox16.Text = fila("REFERENCIA")
        TextBox21.Tag = fila("CODSUCURSAL")
        TextBox21.Text = fila("NUMSUCURSAL")
        Label40.Text = fila("DESSUCURSAL")
        TextBox20.Text = fila("OBSERVACION")

        cargadetalle()
        cargardatosctacte()

        ' El resumen copia lo ya cargado arriba.
        Panel6.Visible = True
        Label51.Text = Label74.Text
        Label53.Text = Label24.Text
        Label55.Text = Label49.Text
        Label57.Text = TextBox4.Text
        Label59.Text = TextBox12.Text
        Label61.Text = FlatComboBox1.Text
        Label63.Text = Label21.Text
        Label65.Text = Label14.Text
        Label67.Text = TxtMoneda1.Text
        If CheckBox5.Checked Then Label69.Text = "Si" Else Label69.Text = "No"
        Label71.Text = Fecha1.Text
    End Sub

#End Region

End Class
