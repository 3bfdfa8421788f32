Imports System.Xml
Imports Xunit
Imports Servicios

''' <summary>
''' El arranque de Principal.Main: la verificación de versión y el acceso (Acceso) hasta la ventana
''' principal. Acceso se muestra sin esperar (Main lo muestra modal) y se maneja como el usuario:
''' las listas, las cajas y el botón Aceptar. Los caminos que terminan el programa (End: el tercer
''' intento fallido, Cancelar, Escape) no se recorren aquí.
''' </summary>
Public Class AccesoTest

    ''' <summary>Acceso con las teclas del formulario a mano (Ctrl+Alt+S, B, G).</summary>
    Private Class AccesoPrueba
        Inherits Acceso
        Public Sub Tecla(ByVal tecla As Keys)
            OnKeyDown(New KeyEventArgs(tecla))
        End Sub
    End Class

    Private Shared Function Abrir() As AccesoPrueba
        Dim a As New AccesoPrueba
        a.Show()
        Application.DoEvents()
        Return a
    End Function

    ''' <summary>Lo que Acceso deja en la sesión se devuelve a lo que Sesion arma.</summary>
    Private Shared Sub RestaurarSesion()
        UsuCodigo = 1 : UsuDescripcion = "ADMIN" : UsuNivel = 1 : UsuPassword = "admin"
        EmpCodigo = 1 : EmpDescripcion = "EMPRESA UNO"
        SucCodigo = 1 : SucDescripcion = "CASA CENTRAL" : SucCodigoPertenece = "NULL"
        Entrar = 1
    End Sub

    <Fact>
    Public Sub ConLaVersionInstaladaElAccesoSigue()
        NumSistemas = 10
        Try
            ' La fila entregada no tiene fecha: no se pregunta nada.
            Using c As New Contestador()
                VerificaVersion()
                Assert.Empty(c.Textos)
            End Using
            Assert.True(Verifica)

            ' Con otra fecha se ofrece la actualización: Aceptar la pide (Main llama al actualizador),
            ' Cancelar sigue al acceso.
            Sql("UPDATE SISTEMAS SET FECHAACTUALIZACION = @p0 WHERE NUMSISTEMAS = '10'", "01/01/2001 0:00:00")
            Using c As New Contestador(DialogResult.OK)
                VerificaVersion()
                Assert.StartsWith("Existe una actualización disponible del sistema.", c.Textos.Single())
            End Using
            Assert.False(Verifica)
            Using c As New Contestador(DialogResult.Cancel)
                VerificaVersion()
            End Using
            Assert.True(Verifica)

            ' La fecha del ejecutable es la instalada.
            Dim exe As String = GetType(Acceso).Assembly.Location
            Sql("UPDATE SISTEMAS SET FECHAACTUALIZACION = @p0 WHERE NUMSISTEMAS = '10'", CStr(IO.File.GetLastWriteTime(exe)))
            Using c As New Contestador()
                VerificaVersion()
                Assert.Empty(c.Textos)
            End Using
            Assert.True(Verifica)
        Finally
            Sql("UPDATE SISTEMAS SET FECHAACTUALIZACION = '' WHERE NUMSISTEMAS = '10'")
            EmpCodigo = 1
        End Try
    End Sub

    <Fact>
    Public Sub ElUsuarioConSuClaveEntraALaVentanaPrincipal()
        Dim mdi As MDIServicios = Nothing
        Try
            Dim a As AccesoPrueba = Abrir()
            ' Las listas vienen de la base, con la empresa 1 y su sucursal elegidas.
            Assert.Equal("EMPRESA UNO", a.cbNombreEmpresa.Text)
            Assert.Equal(1D, a.cbNombreEmpresa.SelectedValue)
            Assert.Equal("CASA CENTRAL", a.cbSucursal.Text)

            a.TextBox1.Text = "ADMIN"
            a.TextBox2.Text = "admin"
            Using c As New Contestador()
                a.btnAceptar.PerformClick()
                Assert.Empty(c.Textos)
            End Using
            Assert.True(a.IsDisposed OrElse Not a.Visible)
            Assert.Equal(1, Entrar)
            Assert.Equal(1L, UsuCodigo)
            Assert.Equal("ADMIN", UsuDescripcion)
            Assert.Equal(1, UsuNivel)
            Assert.Equal(1L, SucCodigo)

            ' AccesoGuardar deja el usuario en ElriVo.xml.
            Dim xml As New XmlDocument
            xml.Load(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "ElriVo.xml"))
            Assert.Equal("ADMIN", xml.SelectSingleNode("configuration/Usuario/add[@key='UsuDescripcion']/@value").Value)

            ' Lo que sigue en Main: configuraciones y la ventana principal con la empresa y la sucursal.
            Configuraciones()
            CargarConfiguraciones()
            ConfiguracionVenta()
            Assert.Equal("127.0.0.1", IpMaquina)
            mdi = New MDIServicios
            mdi.Show()
            Application.DoEvents()
            Assert.Equal("Empresa: EMPRESA UNO", mdi.lblEmpresa.Text)
            Assert.Equal("Sucursal: CASA CENTRAL", mdi.lblSucursal.Text)
            Assert.Equal("Usuario: ADMIN", mdi.lblUsuario.Text)
        Finally
            If Not mdi Is Nothing Then mdi.Close()
            RestaurarSesion()
        End Try
    End Sub

    <Fact>
    Public Sub UnaClaveErradaOUnaListaSinElegirNoEntran()
        Dim a As AccesoPrueba = Abrir()
        Try
            ' Sin empresa o sin sucursal elegida: su mensaje, y no cuenta como intento.
            a.TextBox1.Text = "ADMIN"
            a.TextBox2.Text = "admin"
            a.cbNombreEmpresa.SelectedIndex = -1
            Using c As New Contestador()
                a.btnAceptar.PerformClick()
                Assert.Equal("Debe seleccionar la empresa", c.Textos.Single())
            End Using
            a.cbNombreEmpresa.SelectedIndex = 0
            a.cbSucursal.SelectedIndex = -1
            Using c As New Contestador()
                a.btnAceptar.PerformClick()
                Assert.Equal("Debe seleccionar una sucursal", c.Textos.Single())
            End Using
            a.cbSucursal.SelectedIndex = 0

            ' Clave errada y usuario desconocido: el mismo aviso y las cajas vacías; el acceso
            ' sigue abierto (dos intentos: el tercero termina el programa).
            For Each usuario As String() In {New String() {"ADMIN", "otra"}, New String() {"NADIE", "admin"}}
                a.TextBox1.Text = usuario(0)
                a.TextBox2.Text = usuario(1)
                Using c As New Contestador()
                    a.btnAceptar.PerformClick()
                    Assert.Equal("Verifique su clave, vuelva a intentarlo", c.Textos.Single())
                End Using
                Assert.Equal("", a.TextBox1.Text)
                Assert.Equal("", a.TextBox2.Text)
                Assert.Equal(0, Entrar)
                Assert.True(a.Visible)
            Next
        Finally
            a.Dispose()
            RestaurarSesion()
        End Try
    End Sub

    <Fact>
    Public Sub CtrlAltCambiaServidorYBaseYCtrlAltGLosGrabaEnTotalXml()
        Dim archivo As String = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Total.xml")
        Dim original As String = IO.File.ReadAllText(archivo)
        Dim a As AccesoPrueba = Abrir()
        Try
            Dim abd As New BD.ABD
            abd.Leer()
            Dim antes As String = abd.Conect
            Using c As Contestador = (New Contestador()).Escribir("127.0.0.1,1", "OTRABASE")
                a.Tecla(Keys.Control Or Keys.Alt Or Keys.S)
                a.Tecla(Keys.Control Or Keys.Alt Or Keys.B)
                Assert.Equal({"Ingrese el Nombre del Servidor", "Ingrese el Nombre de la Base de Datos"}, c.Textos)
            End Using
            ' Hasta grabar, el programa sigue con la conexión de antes.
            abd.Leer()
            Assert.Equal(antes, abd.Conect)

            Using c As New Contestador()
                a.Tecla(Keys.Control Or Keys.Alt Or Keys.G)
                ' La lista de empresas se vuelve a leer con la conexión nueva, que no llega a ningún servidor.
                Assert.StartsWith("No se pudo realizar la Conexión.", c.Textos.Single())
            End Using
            abd.Leer()
            Assert.StartsWith("workstation id=127.0.0.1,1;", abd.Conect)
            Assert.Contains(";data source=127.0.0.1,1;", abd.Conect)
            Assert.EndsWith(";initial catalog=OTRABASE", abd.Conect)
            Assert.Equal(0, a.cbNombreEmpresa.Items.Count)
        Finally
            IO.File.WriteAllText(archivo, original)
            a.Dispose()
        End Try
    End Sub

End Class
