Imports Xunit
Imports Servicios

''' <summary>
''' Los diálogos compartidos, cada uno desde un formulario que lo abre como lo abre el programa:
''' la búsqueda "*", la confirmación frmMensaje, el cliente de mostrador y el rápido, la
''' autorización del administrador y la imagen del producto.
''' </summary>
Public Class DialogosTest

    ''' <summary>
    ''' The last 8 digits of the current tick count, zero-padded. For example, ticks ending in
    ''' 0123456789 give "23456789". The digits make each run's client numbers and surnames distinct.
    ''' </summary>
    Private Shared Function Unico() As String
        Return (DateTime.Now.Ticks Mod 100000000L).ToString("D8")
    End Function

    Private Shared Function NuevoCliente(ByVal empresa As Integer, ByVal numero As String, ByVal apellido As String) As Decimal
        ' CODCLIENTE is computed as MAX + 1 inside the same INSERT ... SELECT, and ISNULL gives 1
        ' on an empty table. The values bind in order to @p0, @p1 and @p2.
        Sql("INSERT INTO CLIENTES (CODCLIENTE, CODEMPRESA, NUMCLIENTE, APELLIDO, NOMBRE) " & _
            "SELECT ISNULL(MAX(CODCLIENTE), 0) + 1, @p0, @p1, @p2, 'PRUEBA' FROM CLIENTES", empresa, numero, apellido)
        ' The new code is read back by number and company, since the insert does not return it.
        Return CDec(Sql("SELECT CODCLIENTE FROM CLIENTES WHERE NUMCLIENTE = @p0 AND CODEMPRESA = @p1", numero, empresa))
    End Function

    <Fact>
    Public Sub AsteriscoBuscaEnLaGrillaYDevuelveElElegido()
        Dim u As String = Unico()
        Dim apellido As String = "BUSCA" & u
        ' Two clients share the surname prefix in company 1 and a third has it in company 2. The
        ' filter below must count only the first two.
        Dim elegido As Decimal = NuevoCliente(1, "B" & u, apellido & "B")
        NuevoCliente(1, "A" & u, apellido & "A")
        NuevoCliente(2, "C" & u, apellido & "C")
        Dim f As MovimientoPresupuesto = Sesion.Abrir(Of MovimientoPresupuesto)()
        Try
            ' Escape cierra la grilla sin elegir: el campo sigue vacío.
            Dim filasAlAbrir As Integer
            ' Al runs the lambda against the BuscadoresGrilla that the "*" key opens. The row
            ' count is taken before Escape closes it unchanged.
            Using d As Contestador = (New Contestador()).Al(Of BuscadoresGrilla)(Sub(g)
                                                                                 filasAlAbrir = g.dgBuscar.Rows.Count
                                                                                 Pulsar(g, Keys.Escape)
                                                                             End Sub)
                Teclear(f.TextBox3, "*"c)
                ' The only text recorded is the grid's title, so "*" opened the client search and
                ' nothing else.
                Assert.Equal({"Buscar Clientes"}, d.Textos)
            End Using
            Assert.True(filasAlAbrir >= 3)
            Assert.Equal("", f.TextBox3.Text)
            Assert.Equal("", f.Label7.Text)

            ' Lo escrito achica la lista (sólo filas de la empresa); Aceptar devuelve la fila elegida.
            Dim filas As New List(Of Integer)
            Using d As Contestador = (New Contestador()).Al(Of BuscadoresGrilla)(Sub(g)
                                                                                 ' The lowercase text matches both company-1 rows, so
                                                                                 ' filtering ignores case. Adding "B" narrows the
                                                                                 ' list to one row. This gives {2, 1}, and the
                                                                                 ' company-2 row never counts.
                                                                                 g.TxtBuscar.Text = apellido.ToLower()
                                                                                 filas.Add(g.dgBuscar.Rows.Count)
                                                                                 g.TxtBuscar.Text = apellido & "B"
                                                                                 filas.Add(g.dgBuscar.Rows.Count)
                                                                                 g.cmdAceptar.PerformClick()
                                                                             End Sub)
                Teclear(f.TextBox3, "*"c)
            End Using
            Assert.Equal({2, 1}, filas)
            ' Accepting fills the number box, keeps CODCLIENTE in its Tag and shows the surname in
            ' Label7.
            Assert.Equal("B" & u, f.TextBox3.Text)
            Assert.Equal(elegido, CDec(f.TextBox3.Tag))
            Assert.Equal(apellido & "B", f.Label7.Text)
        Finally
            f.Close()
        End Try
    End Sub

    ''' <summary>La búsqueda en dos pasos (Buscar_Tabla_Complejo): FiltroGarteRo filtra y la grilla elige.</summary>
    <Fact>
    Public Sub LaBusquedaComplejaFiltraAntesDeLaGrilla()
        ' The search is called directly rather than from a form opened with Sesion.Abrir, so the
        ' session is started here.
        Sesion.Iniciar()
        Dim u As String = Unico()
        NuevoCliente(1, "F" & u, "FILTRO" & u & "X")
        NuevoCliente(1, "G" & u, "FILTRO" & u & "Y")
        Dim aviso As String = Nothing
        Dim filas As Integer
        ' The filter dialog is accepted first with no text, which raises the popup that is
        ' captured. It is then accepted with a lowercase text that matches only the Y client. The
        ' chained Al then handles the grid that follows, where one row remains.
        Using d As Contestador = (New Contestador()).Al(Of FiltroGarteRo)(Sub(fg)
                                                                       fg.opDescripcion.Checked = True
                                                                       fg.cmdAceptar.PerformClick()
                                                                       aviso = MDI.WinPopup1.WinPopupMensaje
                                                                       fg.TxtBuscar.Text = "filtro" & u & "y"
                                                                       fg.cmdAceptar.PerformClick()
                                                                   End Sub).Al(Of BuscadoresGrilla)(Sub(g)
                                                                                                        filas = g.dgBuscar.Rows.Count
                                                                                                        g.cmdAceptar.PerformClick()
                                                                                                    End Sub)
            Buscar_Tabla_Complejo("CLIENTES", "APELLIDO", "CODCLIENTE", "NUMCLIENTE", "Buscar Clientes")
        End Using
        Assert.Equal("Ingrese Primeras Letras de Búsqueda", aviso)
        Assert.Equal(1, filas)
        ' Buscar_Tabla_Complejo hands back the choice through Campo_numero_tablas and
        ' Campo_descripcion_tablas rather than a return value.
        Assert.Equal("G" & u, Campo_numero_tablas)
        Assert.Equal("FILTRO" & u & "Y", Campo_descripcion_tablas)
    End Sub

    ''' <summary>La búsqueda de productos de la solución agrupa por producto: lo escrito también la achica.</summary>
    <Fact>
    Public Sub LaBusquedaAgrupadaTambienSeAchica()
        Dim f As OrdenTrabajoSolucion
        Using c As New Contestador()
            ' Opening the form happens inside a Contestador so that any dialog raised while
            ' opening is handled.
            f = Sesion.Abrir(Of OrdenTrabajoSolucion)()
        End Using
        Try
            Dim avisos As New List(Of String)
            Dim productos As New List(Of String)
            Using d As Contestador = (New Contestador()).Al(Of BuscadoresGrilla)(Sub(g)
                                                                                 ' An inner Contestador collects any notice raised by
                                                                                 ' typing the filter, and none is expected.
                                                                                 Using c As New Contestador()
                                                                                     g.TxtBuscar.Text = "repu"
                                                                                     avisos.AddRange(c.Textos)
                                                                                 End Using
                                                                                 ' The NUMERO values are collected in grid order, so
                                                                                 ' an index in the list is also a row index in
                                                                                 ' dgBuscar.
                                                                                 productos.AddRange(g.dgBuscar.Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells("NUMERO").Value)))
                                                                                 g.dgBuscar.CurrentCell = g.dgBuscar.Rows(productos.IndexOf("REP001")).Cells("NUMERO")
                                                                                 g.cmdAceptar.PerformClick()
                                                                             End Sub)
                f.cmdMostrar.PerformClick()
            End Using
            Assert.Empty(avisos)
            ' Solo quedan los repuestos (otras pruebas agregan los suyos), no el servicio SERVT.
            Assert.Contains("REP001", productos)
            Assert.DoesNotContain("SERVT", productos)
            ' Choosing REP001 leaves its product code in TextBox6.Tag.
            Assert.Equal("2", CStr(f.TextBox6.Tag))
        Finally
            Using c As New Contestador(DialogResult.No)
                f.Close()
            End Using
        End Try
    End Sub

    <Fact>
    Public Sub FrmMensajeConfirmaONoLaEliminacion()
        Dim ip As String = "10.9." & Unico().Substring(0, 3) & "." & Unico().Substring(5, 2)
        Sql("INSERT INTO PC (IP, NOMBRE, DESCRIPCION, CODSUCURSAL, CODEMPRESA) VALUES (@p0, 'CAJA PRUEBA', 'PRUEBA', 1, 1)", ip)
        Dim f As RangodeComprobantes
        Using c As New Contestador()
            f = Sesion.Abrir(Of RangodeComprobantes)()
        End Using
        Try
            Dim pregunta As String = Nothing
            ' No comes first. If Sí went first, the row would already be gone when No is tested.
            ' After No the count stays 1, and after Sí it drops to 0.
            For Each boton As String In {"No", "Sí"}
                ' The fields are set again on every pass so that Eliminar acts on the same machine
                ' each time.
                f.TextBox1.Text = ip
                f.TextBox2.Text = "CAJA PRUEBA"
                Using d As Contestador = (New Contestador()).Al(Of frmMensaje)(Sub(m)
                                                                            pregunta = m.lblMensaje.Text
                                                                            If boton = "No" Then m.cmdNo.PerformClick() Else m.cmdSi.PerformClick()
                                                                        End Sub)
                    f.Eliminar()
                End Using
                Assert.Equal("Esta seguro de eliminar la Maquina CAJA PRUEBA?", pregunta)
                Assert.Equal(If(boton = "No", 1, 0), CInt(Sql("SELECT COUNT(*) FROM PC WHERE IP = @p0", ip)))
            Next
        Finally
            f.Close()
        End Try
    End Sub

    ''' <summary>"+" en el cliente de la Recepción y de la Orden de Trabajo: alta de mostrador.</summary>
    <Fact>
    Public Sub MasCreaUnClienteDeMostrador()
        Dim u As String = Unico()
        Dim recepcion As Recepcion
        Dim orden As OrdenTrabajo
        Using c As New Contestador()
            recepcion = Sesion.Abrir(Of Recepcion)()
            orden = Sesion.Abrir(Of OrdenTrabajo)()
        End Using
        Try
            ' The same steps run for both forms. Different prefixes, M and N, keep the two new
            ' client numbers apart.
            For Each caso In {New With {.Form = CType(recepcion, Form), .Caja = recepcion.txtCliente, .Nuevo = recepcion.cmdNuevo, .Numero = "M" & u},
                              New With {.Form = CType(orden, Form), .Caja = orden.TextBox4, .Nuevo = orden.cmdNuevo, .Numero = "N" & u}}
                Using c As New Contestador()
                    caso.Nuevo.PerformClick()
                End Using
                ' The number is typed before "+", and the dialog proposes it in TextBox2, which is
                ' checked through propuesto.
                caso.Caja.Text = caso.Numero
                Dim propuesto As String = Nothing
                Dim repetidoAceptado As Boolean
                ' Un número repetido se rechaza en el diálogo, que sigue abierto.
                Using d As Contestador = (New Contestador()).Al(Of ClienteMostrador)(Sub(m)
                                                                                  propuesto = m.TextBox2.Text
                                                                                  ' "1" is tried first as an already used number. It
                                                                                  ' must not close the dialog with OK. The proposed
                                                                                  ' number is then restored and accepted.
                                                                                  m.TextBox2.Text = "1"
                                                                                  m.TextBox4.Text = "MOSTRADOR"
                                                                                  m.TextBox5.Text = "ANA"
                                                                                  m.cmdAceptar.PerformClick()
                                                                                  repetidoAceptado = (m.DialogResult = DialogResult.OK)
                                                                                  m.TextBox2.Text = propuesto
                                                                                  m.cmdAceptar.PerformClick()
                                                                              End Sub)
                    Teclear(caso.Caja, "+"c)
                End Using
                Assert.Equal(caso.Numero, propuesto)
                Assert.False(repetidoAceptado)
                ' The client is stored in company 1, and its CODCLIENTE ends up in the box's Tag.
                Assert.Equal("MOSTRADOR", CStr(Sql("SELECT APELLIDO FROM CLIENTES WHERE NUMCLIENTE = @p0 AND CODEMPRESA = 1", caso.Numero)))
                Assert.Equal(CDec(Sql("SELECT CODCLIENTE FROM CLIENTES WHERE NUMCLIENTE = @p0", caso.Numero)), CDec(caso.Caja.Tag))
            Next
            ' The label shows surname and first name joined by a space.
            Assert.Equal("MOSTRADOR ANA", orden.Label18.Text)
            Assert.Equal("MOSTRADOR ANA", recepcion.lblCliente.Text)
        Finally
            Using c As New Contestador(DialogResult.No)
                recepcion.Close()
                orden.Close()
            End Using
        End Try
    End Sub

    ''' <summary>"+" en el cliente del Presupuesto: alta rápida con el número siguiente.</summary>
    <Fact>
    Public Sub MasEnElPresupuestoCreaUnClienteRapido()
        Dim f As Presupuesto
        Using c As New Contestador()
            f = Sesion.Abrir(Of Presupuesto)()
        End Using
        Try
            Dim numero As String = Nothing
            ' ClienteRapido proposes the next number in TextBox1. The test only requires it to be
            ' positive and then finds the client by it.
            Using d As Contestador = (New Contestador()).Al(Of ClienteRapido)(Sub(r)
                                                                           numero = r.TextBox1.Text
                                                                           r.TextBox3.Text = "RAPIDO"
                                                                           r.TextBox2.Text = "LUIS"
                                                                           r.cmdAceptar.PerformClick()
                                                                       End Sub)
                Teclear(f.TextBox2, "+"c)
            End Using
            Assert.True(CLng(numero) > 0)
            Assert.Equal("RAPIDO", CStr(Sql("SELECT APELLIDO FROM CLIENTES WHERE NUMCLIENTE = @p0 AND CODEMPRESA = 1", numero)))
            Assert.Equal(numero, f.TextBox2.Text)
            Assert.Equal("RAPIDO LUIS", f.Label19.Text)
        Finally
            Using c As New Contestador(DialogResult.No)
                f.Close()
            End Using
        End Try
    End Sub

    ''' <summary>
    ''' Un precio negativo en el Presupuesto pide la autorización del administrador (AccesoAdministrador):
    ''' una clave errada se rechaza y el descuento se cancela (la clave del administrador lo concede:
    ''' PresupuestoTest.UnDescuentoNecesitaAlAdministrador).
    ''' </summary>
    <Fact>
    Public Sub UnaClaveErradaNoAutorizaElDescuento()
        Dim f As Presupuesto = Nothing
        ' The setting is changed for this test and set back to 0 in Finally, even if an assertion
        ' fails.
        Sql("UPDATE VENTASCONFIG SET PRODUCTODESCUENTO = 2 WHERE CODEMPRESA = 1")
        Try
            Using c As New Contestador()
                f = Sesion.Abrir(Of Presupuesto)()
                f.cmdNuevo.PerformClick()
            End Using
            Dim rechazo As String = Nothing
            Using c As New Contestador()
                ' REP001 is validated inside its own Contestador before any price is set.
                f.TextBox9.Text = "REP001"
                Validar(f.TextBox9)
            End Using
            f.TxtMoneda3.Text = "1"
            ' A negative price on the line is what asks for administrator approval when Validar
            ' runs.
            f.TxtMoneda4.Text = "-100"
            ' OK answers the authorization question. The AccesoAdministrador lambda types a wrong
            ' password, and an inner Contestador captures the rejection notice.
            Using d As Contestador = (New Contestador(DialogResult.OK)).Al(Of AccesoAdministrador)(Sub(a)
                                                                                                a.TextBox1.Text = "ADMIN"
                                                                                                a.TextBox2.Text = "otra"
                                                                                                Using c As New Contestador()
                                                                                                    a.cmdAceptar.PerformClick()
                                                                                                    If c.Textos.Count > 0 Then rechazo = c.Textos(0)
                                                                                                End Using
                                                                                            End Sub)
                Validar(f.TxtMoneda4)
                ' The first recorded text is the question, so approval was asked before the
                ' administrator dialog opened.
                Assert.Equal("Para ingresar un Descuento necesita autorización del Administrador", d.Textos.First())
            End Using
            ' After the refusal, the form reports the cancelled discount through its own popup.
            Assert.Equal("Descuento cancelado", f.WinPopup1.WinPopupMensaje)
            Assert.Equal("Usuario o clave de administrador no válidos", rechazo)
        Finally
            Sql("UPDATE VENTASCONFIG SET PRODUCTODESCUENTO = 0 WHERE CODEMPRESA = 1")
            If Not f Is Nothing Then
                Using c As New Contestador(DialogResult.No)
                    f.Close()
                End Using
            End If
        End Try
    End Sub

    ''' <summary>
    ''' La imagen del producto (clic en su imagen): se abre un archivo, se cambia el brillo, se sacan
    ''' los contornos y se vuelve al original; el producto se queda con la imagen y su camino.
    ''' </summary>
    <Fact>
    Public Sub LaImagenDelProductoSeAbreYSeRetoca()
        Dim archivo As String = IO.Path.Combine(IO.Path.GetTempPath(), "servicios-imagen.png")
        ' A 4x4 image: columns 0 and 1 are grey 100, and columns 2 and 3 are grey 200. This puts
        ' an edge between columns 1 and 2.
        Using bmp As New Bitmap(4, 4)
            For x As Integer = 0 To 3
                For y As Integer = 0 To 3
                    bmp.SetPixel(x, y, If(x < 2, Color.FromArgb(100, 100, 100), Color.FromArgb(200, 200, 200)))
                Next
            Next
            bmp.Save(archivo, Imaging.ImageFormat.Png)
        End Using
        Dim f As Producto
        Using c As New Contestador()
            f = Sesion.Abrir(Of Producto)()
        End Using
        Try
            f.TextBox1.Text = "IMG1"
            Dim titulos As String = Nothing
            Dim brillo, contorno, original As Color
            Using d As Contestador = (New Contestador()).Al(Of Imagen)(Sub(im)
                                                                    titulos = im.Label1.Text & "/" & im.Label2.Text & "/" & im.TextBox1.Text
                                                                    ' Contestador.Escribir answers the open-file dialog
                                                                    ' with the temporary file's path.
                                                                    Using c As Contestador = (New Contestador()).Escribir(archivo)
                                                                        im.cmdAbrir.PerformClick()
                                                                    End Using
                                                                    im.TrackBar1.Value = 30
                                                                    ' After the trackbar change, pixel (0,1) in the dark
                                                                    ' half goes from 100 to 130 in each channel, which
                                                                    ' is checked below.
                                                                    Soltar(im.TrackBar1, Keys.Right)
                                                                    brillo = CType(im.PictureBox1.Image, Bitmap).GetPixel(0, 1)
                                                                    im.cmdContorno.PerformClick()
                                                                    ' Pixel (2,1) is the first light column on the edge,
                                                                    ' and the contour makes it black. Original then
                                                                    ' restores it to 200.
                                                                    contorno = CType(im.PictureBox1.Image, Bitmap).GetPixel(2, 1)
                                                                    im.cmdOriginal.PerformClick()
                                                                    original = CType(im.PictureBox1.Image, Bitmap).GetPixel(2, 1)
                                                                    im.cmdAceptar.PerformClick()
                                                                End Sub)
                Cliquear(f.PictureBox1)
            End Using
            Assert.Equal("Código/Descripción/IMG1", titulos)
            Assert.Equal(Color.FromArgb(130, 130, 130).ToArgb(), brillo.ToArgb())
            ' El borde entre el gris oscuro y el claro queda negro.
            Assert.Equal(Color.Black.ToArgb(), contorno.ToArgb())
            Assert.Equal(Color.FromArgb(200, 200, 200).ToArgb(), original.ToArgb())
            ' El camino queda en el campo privado que Producto graba con el producto.
            Assert.Equal(archivo, GetType(Producto).GetField("direccionImagen", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(f))
            ' The product keeps the original image, not the retouched one, and the path sits in
            ' the private direccionImagen field.
            Assert.Equal(Color.FromArgb(200, 200, 200).ToArgb(), CType(f.PictureBox1.Image, Bitmap).GetPixel(2, 1).ToArgb())
        Finally
            Using c As New Contestador(DialogResult.No)
                f.Close()
            End Using
        End Try
    End Sub

End Class
