Imports Xunit
Imports Servicios
Imports System.Data.SqlClient
Imports System.Reflection

''' <summary>
''' La ficha de clientes abierta como la abre el menú: alta por los seis paneles con las búsquedas
''' "*", consulta por número, recorrido y búsqueda, modificación, baja y la marca de mayorista.
''' </summary>
Public Class ClienteTest

#Region "Ayudas"

    Private Shared Sub Levantar(ByVal control As Control, ByVal metodo As String, ByVal e As EventArgs)
        control.GetType().GetMethod(metodo, BindingFlags.NonPublic Or BindingFlags.Instance, Nothing, New Type() {e.GetType()}, Nothing).Invoke(control, New Object() {e})
        Application.DoEvents()
    End Sub

    ''' <summary>Escribe el texto y deja el control, como al pasar al siguiente.</summary>
    Private Shared Sub Escribir(ByVal control As Control, ByVal texto As String)
        control.Text = texto
        Levantar(control, "OnValidated", EventArgs.Empty)
    End Sub

    Private Shared Sub Tecla(ByVal control As Control, ByVal c As Char)
        Levantar(control, "OnKeyPress", New KeyPressEventArgs(c))
    End Sub

    ''' <summary>"*" en la caja: en la búsqueda que se abre se elige la fila del número dado.</summary>
    Private Shared Sub Buscar(ByVal el As Elector, ByVal control As Control, ByVal numero As String)
        el.Numero = numero
        Tecla(control, "*"c)
    End Sub

    Private Shared Function Escalar(ByVal sql As String, ByVal ParamArray valores() As Object) As Object
        Dim ser As New BD.ABD
        Dim cn As SqlConnection = ser.Abrir()
        Try
            Dim cmd As New SqlCommand(sql, cn)
            For i As Integer = 0 To valores.Length - 1
                cmd.Parameters.AddWithValue("@P" & i, valores(i))
            Next
            Return cmd.ExecuteScalar()
        Finally
            ser.Cerrar(cn)
        End Try
    End Function

    Private Shared Function Aviso() As String
        Return MDI.WinPopup1.WinPopupMensaje
    End Function

    Private Shared Function Unico() As String
        Return "C" & DateTime.Now.Ticks.ToString().Substring(9)
    End Function

    ''' <summary>Alta de un cliente con lo mínimo, tecleado en la ficha.</summary>
    Private Shared Function Alta(ByVal f As Cliente, ByVal apellido As String) As String
        Dim numero As String = Unico()
        f.cmdNuevo.PerformClick()
        Escribir(f.TextBox1, numero)
        f.TextBox2.Text = apellido
        Escribir(f.TextBox19, "1")
        Escribir(f.TextBox6, "1")
        f.Fecha1.Text = "01/02/2020"
        f.cmdGrabar.PerformClick()
        Return numero
    End Function

    ''' <summary>
    ''' Mientras dura, contesta las ventanas modales: en una búsqueda (BuscadoresGrilla) elige la fila
    ''' de Numero; cualquier otra ventana la acepta.
    ''' </summary>
    Private Class Elector
        Implements IDisposable
        Public Numero As String
        Private WithEvents reloj As New Timer With {.Interval = 30}

        Public Sub New()
            reloj.Start()
        End Sub

        Private Sub reloj_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles reloj.Tick
            For Each f As Form In Application.OpenForms.Cast(Of Form).ToArray()
                If f.Modal AndAlso f.Visible AndAlso TypeOf f Is BuscadoresGrilla Then
                    Dim b As BuscadoresGrilla = CType(f, BuscadoresGrilla)
                    For Each fila As DataGridViewRow In b.dgBuscar.Rows
                        If CStr(fila.Cells("NUMERO").Value) = Numero Then
                            b.dgBuscar.CurrentCell = fila.Cells("NUMERO")
                            b.cmdAceptar.PerformClick()
                            Exit Sub
                        End If
                    Next
                    b.DialogResult = DialogResult.Cancel
                ElseIf f.Modal AndAlso f.Visible Then
                    f.DialogResult = DialogResult.OK
                End If
            Next
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            reloj.Stop()
            reloj.Dispose()
        End Sub
    End Class

#End Region

    <Fact>
    Public Sub CreaUnClienteEnLosSeisPaneles()
        Dim f As Cliente = Sesion.Abrir(Of Cliente)()
        Dim numero As String = Unico()
        Using el As New Elector()
            f.cmdNuevo.PerformClick()
            Escribir(f.TextBox1, numero)
            f.TextBox2.Text = "GONZALEZ"
            f.TextBox3.Text = "ANA"
            Buscar(el, f.TextBox19, "1")
            Buscar(el, f.TextBox6, "1")
            Buscar(el, f.TextBox25, "1")

            f.cmdIdentificacion.PerformClick()
            Assert.True(f.Panel1.Visible)
            Tecla(f.Fecha1, "*"c)
            Escribir(f.Fecha2, "15/03/1980")
            f.TextBox4.Text = "80012345-6"
            f.TextBox5.Text = "2345678"
            f.CheckBox3.Checked = True

            f.cmdUbicacion.PerformClick()
            f.TextBox17.Text = "AVDA. ESPAÑA 123"
            f.FlatComboBox1.SelectedValue = 1D
            Buscar(el, f.TextBox22, "1")
            f.TextBox12.Text = "021 555 555"
            f.TextBox10.Text = "ana@correo.example"

            f.cmdVentas.PerformClick()
            Buscar(el, f.TextBox13, "1")
            Escribir(f.TextBox14, "1")
            Buscar(el, f.TextBox23, "1")
            f.TextBox18.Text = "30"
            Buscar(el, f.TextBox24, "1")
            Escribir(f.TxtMoneda1, "1500000")
            Buscar(el, f.TxtConta1, "1010201")
            Levantar(f.TxtConta1, "OnValidated", EventArgs.Empty)
            Buscar(el, f.TextBox21, "1")

            f.cmdObservacion.PerformClick()
            f.TextBox20.Text = "CLIENTE DE PRUEBA"
            f.cmddatosctacte.PerformClick()
            Assert.True(f.Panel5.Visible)

            f.cmdGrabar.PerformClick()
        End Using

        Assert.Equal("Registro guardado correctamente", Aviso())
        Dim codigo As Object = Escalar("SELECT CODCLIENTE FROM CLIENTES WHERE NUMCLIENTE = @P0", numero)
        Assert.NotNull(codigo)
        Assert.Equal("GONZALEZ|ANA|1|1|1|1980-03-15|80012345-6|2345678|1|1|0|0|1|1|1|1|1|30|1|1500000|4|1|CLIENTE DE PRUEBA|" & Format(Today, "yyyy-MM-dd"), _
            Escalar("SELECT RTRIM(APELLIDO)+'|'+RTRIM(NOMBRE)+'|'+STR(CODTIPOCLIENTE,1)+'|'+STR(CODLISTA,1)+'|'+STR(CODRUBROCLIENTE,1)+'|'" & _
                    "+CONVERT(VARCHAR(10),FECHANACIMIENTO,120)+'|'+RUC+'|'+NUMCEDULA+'|'+STR(CLIENTEACTIVO,1)+'|'+STR(CLIENTEEXENTO,1)+'|'" & _
                    "+STR(CONTROLLIMITE,1)+'|'+STR(MAYORISTA,1)+'|'+STR(CODZONA,1)+'|'+STR(CODZONAREPARTO,1)+'|'+STR(CODCOBRADOR,1)+'|'" & _
                    "+STR(CODVENDEDOR,1)+'|'+STR(CODCHOFER,1)+'|'+STR(DIASVENCIMIENTO,2)+'|'+STR(CODRUTA,1)+'|'+LTRIM(STR(LIMCREDITO,10))+'|'" & _
                    "+STR(CODPLANCUENTA,1)+'|'+STR(CODSUCURSAL,1)+'|'+OBSERVACION+'|'+CONVERT(VARCHAR(10),FECHAINGRESO,120) FROM CLIENTES WHERE CODCLIENTE = @P0", codigo))
        ' Después del alta la ficha muestra el cliente nuevo, con su resumen.
        Assert.Equal(numero, f.TextBox1.Text)
        Assert.Equal("DEUDORES POR VENTAS", f.Label31.Text)
        Assert.Equal("MINORISTA", f.Label51.Text)
        Assert.True(f.cmdNuevo.Enabled And Not f.cmdGrabar.Enabled)
        f.Close()
    End Sub

    <Fact>
    Public Sub AbreRecorreYBuscaClientesConSusContactosYCuentas()
        Escalar("INSERT INTO CLIENTESCTABANCARIA (CODCTABANCARIA, CODEMPRESA, CODCLIENTE, BANCO, TITULAR, CUENTA) " & _
                "SELECT ISNULL(MAX(CODCTABANCARIA), 0) + 1, 1, 2, 'BANCO UNO', 'JUAN PEREZ', @P0 FROM CLIENTESCTABANCARIA", Unico())
        Dim f As Cliente = Sesion.Abrir(Of Cliente)()
        Using el As New Elector()
            f.cmdPrimero.PerformClick()
            Assert.Equal("1", f.TextBox1.Text)
            f.cmdSiguiente.PerformClick()
            Assert.Equal("2", f.TextBox1.Text)
            Assert.Equal("PEREZ", f.TextBox2.Text)
            Assert.Equal("JUAN", f.TextBox3.Text)
            Assert.Equal("MINORISTA", f.Label74.Text)
            Dim contactos As DataTable = CType(f.dgcontacto.DataSource, DataTable)
            Assert.Equal("CONTACTO", contactos.TableName)
            Assert.Equal("MARIA GOMEZ", contactos.Rows(0)("Nombre"))
            Assert.Equal("COMPRAS", contactos.Rows(0)("Cargo"))
            Dim cuentas As DataTable = CType(f.dgdatos.DataSource, DataTable)
            Assert.Equal("DATOS", cuentas.TableName)
            Assert.Equal("BANCO UNO", cuentas.Rows(0)("BANCO"))
            f.cmdAnterior.PerformClick()
            Assert.Equal("1", f.TextBox1.Text)
            Assert.Equal(0, CType(f.dgcontacto.DataSource, DataTable).Rows.Count)

            ' Buscar
            el.Numero = "2"
            f.cmdBuscar.PerformClick()
            Assert.Equal("PEREZ", f.TextBox2.Text)

            ' Un número que ya existe, tecleado en un alta, abre ese cliente.
            f.cmdUltimo.PerformClick()
            f.cmdNuevo.PerformClick()
            Assert.Equal("", f.TextBox2.Text)
            Escribir(f.TextBox1, "2")
            Assert.Equal("Código ya existe", Aviso())
            Assert.Equal("PEREZ", f.TextBox2.Text)
            Assert.Equal(2D, CDec(f.TextBox1.Tag))
            Assert.False(f.cmdGrabar.Enabled)
            f.cmdCancelar.PerformClick()
        End Using
        f.Close()
    End Sub

    <Fact>
    Public Sub ModificaYEliminaUnCliente()
        Dim f As Cliente = Sesion.Abrir(Of Cliente)()
        Using c As New Contestador(DialogResult.No, DialogResult.Yes)
            Dim numero As String = Alta(f, "ROMERO")
            Dim codigo As Object = Escalar("SELECT CODCLIENTE FROM CLIENTES WHERE NUMCLIENTE = @P0", numero)

            f.cmdModificar.PerformClick()
            Assert.True(f.TextBox1.ReadOnly)
            f.TextBox3.Text = "LUIS"
            f.TextBox20.Text = "MODIFICADO"
            f.cmdGrabar.PerformClick()
            Assert.Equal("Registro Modificado", Aviso())
            Assert.Equal("LUIS|MODIFICADO", Escalar("SELECT RTRIM(NOMBRE)+'|'+OBSERVACION FROM CLIENTES WHERE CODCLIENTE = @P0", codigo))
            Assert.Equal("&Grabar", f.cmdGrabar.Text)

            ' "No" en la confirmación no borra; "Sí" borra.
            f.cmdEliminar.PerformClick()
            Assert.Equal("¿Está seguro de eliminar este registro?", c.Ultimo)
            Assert.Equal(1, CInt(Escalar("SELECT COUNT(*) FROM CLIENTES WHERE CODCLIENTE = @P0", codigo)))
            f.cmdEliminar.PerformClick()
            Assert.Equal("Registro Eliminado", Aviso())
            Assert.Equal(0, CInt(Escalar("SELECT COUNT(*) FROM CLIENTES WHERE CODCLIENTE = @P0", codigo)))
        End Using
        f.Close()
    End Sub

    <Fact>
    Public Sub ElClienteDeMostradorNoPuedeSerMayorista()
        Dim f As Cliente = Sesion.Abrir(Of Cliente)()
        Using New Contestador(DialogResult.OK)
            f.cmdPrimero.PerformClick()
            f.cmdModificar.PerformClick()
            Levantar(f.CheckBox5, "OnClick", EventArgs.Empty)
            Assert.Equal("No puede establecer este cliente como MAYORISTA", Aviso())
            Assert.False(f.CheckBox5.Checked)
            f.cmdCancelar.PerformClick()

            Dim numero As String = Alta(f, "MAYORISTA SA")
            f.cmdModificar.PerformClick()
            Levantar(f.CheckBox5, "OnClick", EventArgs.Empty)
            Assert.True(f.CheckBox5.Checked)
            f.cmdGrabar.PerformClick()
            Assert.Equal(1, CInt(Escalar("SELECT MAYORISTA FROM CLIENTES WHERE NUMCLIENTE = @P0", numero)))
        End Using
        f.Close()
    End Sub

    <Fact>
    Public Sub ValidacionesDeLaFicha()
        Dim f As Cliente = Sesion.Abrir(Of Cliente)()
        Using New Contestador(DialogResult.OK)
            f.cmdNuevo.PerformClick()
            f.cmdGrabar.PerformClick()
            Assert.Equal("Ingrese un código", Aviso())
            f.TextBox1.Text = Unico()
            f.cmdGrabar.PerformClick()
            Assert.Equal("Ingrese un Apellido", Aviso())
            f.TextBox2.Text = "X"
            f.cmdGrabar.PerformClick()
            Assert.Equal("Ingrese un Tipo de Cliente", Aviso())
            Escribir(f.TextBox19, "999")
            Assert.Equal("Código no existe", Aviso())
            Escribir(f.TextBox19, "1")
            f.cmdGrabar.PerformClick()
            Assert.Equal("Ingrese una Lista de Precios", Aviso())
            Escribir(f.TextBox6, "1")
            f.cmdGrabar.PerformClick()
            Assert.Equal("Ingrese una Fecha de Ingreso", Aviso())
            Assert.True(f.Panel1.Visible)
            f.Fecha1.Text = "01/01/2021"
            ' Un número existente que no pasó por su validación lo detiene Grabar.
            f.TextBox1.Text = "2"
            f.cmdGrabar.PerformClick()
            Assert.Equal("Verifique... Codigo ya Existe", Aviso())

            ' La cuenta contable tecleada se busca en el plan de cuentas.
            Escribir(f.TxtConta1, "9999999")
            Assert.Equal("Código no existe", Aviso())
            Assert.Equal("", f.TxtConta1.Text)
            Escribir(f.TxtConta1, "1010201")
            Assert.Equal("DEUDORES POR VENTAS", f.Label31.Text)

            ' Cada fecha da su propio aviso.
            MDI.WinPopup1.WinPopupMensaje = ""
            Escribir(f.Fecha2, "31/02/1980")
            Assert.Equal("Fecha no valida", Aviso())
            Tecla(f.Fecha2, "*"c)
            Assert.Equal("Fecha actual", Aviso())
            f.cmdCancelar.PerformClick()
        End Using
        f.Close()
    End Sub

End Class
