Imports Xunit
Imports Servicios

''' <summary>
''' Lo que usan las pruebas de Producto, VentaGarantia y Texto: escribir en un control, borrar el
''' aviso de Principal.Mensaje, valores únicos y la fila que se elige en una búsqueda.
''' </summary>
Friend Module PruebaProducto

    ''' <summary>Escribe el texto y deja el control, como al pasar al siguiente.</summary>
    Public Sub Poner(ByVal control As Control, ByVal texto As String)
        control.Text = texto
        Validar(control)
    End Sub

    ''' <summary>Borra el último aviso de Principal.Mensaje (Aviso) antes de actuar.</summary>
    Public Sub LimpiarAviso()
        MDI.WinPopup1.WinPopupMensaje = ""
    End Sub

    Public Function Unico(ByVal prefijo As String) As String
        Return prefijo & DateTime.Now.Ticks.ToString().Substring(6)
    End Function

    ''' <summary>En una búsqueda, busca por código el número dado, elige su fila y acepta.</summary>
    Public Sub ElegirFila(ByVal b As BuscadoresGrilla, ByVal numero As String)
        b.opCodigo.Checked = True
        b.TxtBuscar.Text = numero
        For Each fila As DataGridViewRow In b.dgBuscar.Rows
            If CStr(fila.Cells("NUMERO").Value).Trim = numero Then b.dgBuscar.CurrentCell = fila.Cells("NUMERO")
        Next
        b.cmdAceptar.PerformClick()
    End Sub

End Module

Public Class ProductoTest

    Private Shared Function Abrir() As Producto
        Using c As New Contestador()
            Return Sesion.Abrir(Of Producto)()
        End Using
    End Function

    ''' <summary>Llena los datos obligatorios de un producto nuevo escribiendo los códigos.</summary>
    Private Shared Sub LlenarObligatorios(ByVal f As Producto, ByVal barra As String)
        Poner(f.TextBox1, barra)
        Poner(f.TextBox2, "PRODUCTO " & barra)
        Poner(f.TextBox19, "1")
        Poner(f.TextBox4, "1")
        Poner(f.TextBox5, "1")
        Poner(f.TextBox6, "1")
        Poner(f.TextBox11, "1")
        Poner(f.TextBox13, "1")
        Poner(f.TextBox14, "1")
        Poner(f.TextBox8, "UN")
        Poner(f.TextBox9, "1")
        Poner(f.TextBox10, "10")
        Poner(f.Fecha1, "01/12/2026")
        Poner(f.TextBox17, "0")
        Poner(f.TextBox12, "GS")
    End Sub

    Private Shared Function ImagenDePrueba() As String
        Dim ruta As String = IO.Path.Combine(IO.Path.GetTempPath(), Unico("img") & ".png")
        Using b As New Bitmap(16, 16)
            Using g As Graphics = Graphics.FromImage(b)
                g.Clear(Color.White)
                g.FillRectangle(Brushes.Red, 4, 4, 8, 8)
            End Using
            b.Save(ruta, Imaging.ImageFormat.Png)
        End Using
        Return ruta
    End Function

    ''' <summary>Crea un producto desde el formulario, con o sin imagen; devuelve su CODPRODUCTO.</summary>
    Private Shared Function Crear(ByVal f As Producto, ByVal barra As String, ByVal conImagen As Boolean) As Long
        f.cmdNuevo.PerformClick()
        LlenarObligatorios(f, barra)
        If conImagen Then
            Dim ruta As String = ImagenDePrueba()
            Using c As Contestador = (New Contestador()).Al(Of Imagen)(Sub(v) EditarImagen(v, ruta))
                Cliquear(f.PictureBox1)
            End Using
        End If
        Using c As New Contestador()
            f.cmdGrabar.PerformClick()
        End Using
        Return CLng(Sql("SELECT CODPRODUCTO FROM PRODUCTOS WHERE CODIGOBARRA = @P0", barra))
    End Function

    Private Shared Function TieneImagen(ByVal cod As Long) As Boolean
        Return Not IsDBNull(Sql("SELECT IMAGEN FROM PRODUCTOS WHERE CODPRODUCTO = @P0", cod))
    End Function

    ''' <summary>En el visor: abre el archivo (lo que hace Abrir con lo elegido en su diálogo), le sube el
    ''' brillo, le marca el contorno y acepta.</summary>
    Private Shared Sub EditarImagen(ByVal v As Imagen, ByVal ruta As String)
        v.PictureBox1.Image = Image.FromFile(ruta)
        v.direccionImagen = ruta
        Imagenes.iAnterior = v.PictureBox1.Image
        v.TrackBar1.Value = 5
        Soltar(v.TrackBar1, Keys.Right)
        v.cmdContorno.PerformClick()
        v.cmdAceptar.PerformClick()
    End Sub

    <Fact>
    Public Sub CreaUnProductoConBusquedasEImagen()
        Dim f As Producto = Abrir()
        Dim barra As String = Unico("PA")
        f.cmdNuevo.PerformClick()
        LlenarObligatorios(f, barra)
        ' Proveedor y marca con la búsqueda del asterisco.
        f.TextBox19.Text = ""
        f.TextBox14.Text = ""
        Using c As Contestador = (New Contestador()).Al(Of BuscadoresGrilla)(Sub(b) ElegirFila(b, "1")).Al(Of BuscadoresGrilla)(Sub(b) ElegirFila(b, "1"))
            Teclear(f.TextBox19, "*"c)
            Teclear(f.TextBox14, "*"c)
            Assert.Equal({"Buscar Proveedor", "Buscar Marca "}, c.Textos.ToArray())
        End Using
        Assert.Equal("1", f.TextBox19.Text)
        Assert.Equal("PROVEEDOR GENERAL", f.Label74.Text)
        Assert.Equal("GENERICA", f.Label76.Text)
        ' Stock y costos.
        f.cmdStock.PerformClick()
        Poner(f.TxtMoneda1, "5")
        Poner(f.TxtMoneda2, "50")
        f.cmdCostos.PerformClick()
        Poner(f.TxtMoneda4, "1234")
        ' La imagen, con el visor.
        Dim ruta As String = ImagenDePrueba()
        Using c As Contestador = (New Contestador()).Al(Of Imagen)(Sub(v) EditarImagen(v, ruta))
            Cliquear(f.PictureBox1)
        End Using
        Assert.NotNull(f.PictureBox1.Image)
        LimpiarAviso()
        Using c As New Contestador()
            f.cmdGrabar.PerformClick()
            Assert.Equal("", c.Ultimo)
        End Using
        Assert.Equal("Registro guardado correctamente", Aviso())
        Dim cod As Object = Sql("SELECT CODPRODUCTO FROM PRODUCTOS WHERE CODIGOBARRA = @P0", barra)
        Assert.NotNull(cod)
        Assert.Equal(IO.File.ReadAllBytes(ruta), CType(Sql("SELECT IMAGEN FROM PRODUCTOS WHERE CODPRODUCTO = @P0", cod), Byte()))
        Assert.Equal(1234D, CDec(Sql("SELECT ULTIMOCOSTO FROM PRODUCTOS WHERE CODPRODUCTO = @P0", cod)))
        Assert.Equal(50D, CDec(Sql("SELECT STOCKMAXIMO FROM PRODUCTOS WHERE CODPRODUCTO = @P0", cod)))
        ' La lista vuelve a cargarse y queda en el producto nuevo, con su imagen.
        Assert.Equal(barra, f.TextBox1.Text)
        Assert.NotNull(f.PictureBox1.Image)
        f.Close()
    End Sub

    <Fact>
    Public Sub ModificaUnProductoCargadoPorSuCodigoDeBarra()
        Dim f As Producto = Abrir()
        Dim conImagen As String = Unico("PB"), sinImagen As String = Unico("PC")
        Dim a As Long = Crear(f, conImagen, True), b As Long = Crear(f, sinImagen, False)
        ' Escribir el código de barra en la consulta carga ese producto.
        Poner(f.TextBox1, conImagen)
        Assert.Equal(a, CLng(f.TextBox1.Tag))
        Assert.Equal("PRODUCTO " & conImagen, f.TextBox2.Text)
        f.cmdModificar.PerformClick()
        Assert.True(f.TextBox1.ReadOnly)
        Assert.False(f.TxtMoneda6.ReadOnly)
        f.TextBox2.Text = "MODIFICADO " & conImagen
        LimpiarAviso()
        Using c As New Contestador()
            f.cmdGrabar.PerformClick()
            Assert.Equal("", c.Ultimo)
        End Using
        Assert.Equal("Registro Modificado", Aviso())
        Assert.Equal("MODIFICADO " & conImagen, Sql("SELECT DESPRODUCTO FROM PRODUCTOS WHERE CODPRODUCTO = @P0", a))
        ' La imagen que tenía se vuelve a grabar.
        Assert.True(TieneImagen(a))
        ' Modificar después otro producto sin imagen no le pasa la del anterior.
        Poner(f.TextBox1, sinImagen)
        Assert.Equal(b, CLng(f.TextBox1.Tag))
        f.cmdModificar.PerformClick()
        LimpiarAviso()
        Using c As New Contestador()
            f.cmdGrabar.PerformClick()
            Assert.Equal("", c.Ultimo)
        End Using
        Assert.Equal("Registro Modificado", Aviso())
        Assert.False(TieneImagen(b))
        ' Sin nivel 1 el descuento no se edita.
        f.cmdCancelar.PerformClick()
        UsuNivel = 2
        Try
            f.cmdModificar.PerformClick()
            Assert.True(f.TxtMoneda6.ReadOnly)
        Finally
            UsuNivel = 1
            f.cmdCancelar.PerformClick()
        End Try
        f.Close()
    End Sub

    <Fact>
    Public Sub EliminaUnProductoYLaBaseRechazaUnoEnUso()
        Dim f As Producto = Abrir()
        Dim barra As String = Unico("PD")
        Dim cod As Long = Crear(f, barra, False)
        Poner(f.TextBox1, barra)
        LimpiarAviso()
        Using c As New Contestador(DialogResult.Yes)
            f.cmdEliminar.PerformClick()
            Assert.Equal("¿Está seguro de eliminar este registro?", c.Ultimo)
        End Using
        Assert.Equal("Registro Eliminado", Aviso())
        Assert.Null(Sql("SELECT CODPRODUCTO FROM PRODUCTOS WHERE CODPRODUCTO = @P0", cod))
        ' La auditoría nombra cada dato con su rótulo.
        Dim ultima As String = "(SELECT MAX(CODAUDITORIA) FROM AUDITORIA WHERE MODULO = 'Producto' AND BAJA = 1)"
        Assert.Equal("Codigo de Barra = " & barra & " Codigo Original =  ", Sql("SELECT COMPROBANTE FROM AUDITORIA WHERE CODAUDITORIA = " & ultima))
        Assert.EndsWith("Descripcion =  PRODUCTO " & barra & " ", CStr(Sql("SELECT OBSERVACION FROM AUDITORIA WHERE CODAUDITORIA = " & ultima)))
        ' REP001 tiene stock en la sucursal: la base no deja borrarlo. Con No no se intenta.
        Poner(f.TextBox1, "REP001")
        LimpiarAviso()
        Using c As New Contestador(DialogResult.No)
            f.cmdEliminar.PerformClick()
        End Using
        Assert.Equal("", Aviso())
        Using c As New Contestador(DialogResult.Yes)
            f.cmdEliminar.PerformClick()
        End Using
        Assert.Equal("Registro no fue Eliminado", Aviso())
        Assert.NotNull(Sql("SELECT CODPRODUCTO FROM PRODUCTOS WHERE CODIGOBARRA = 'REP001'"))
        f.Close()
    End Sub

    ''' <summary>Agrega una fila a una tabla de clasificación y devuelve su número.</summary>
    Private Shared Function NuevaClase(ByVal tabla As String, ByVal campo As String) As String
        Dim cod As Long = CLng(Sql("SELECT ISNULL(MAX(COD" & campo & "), 0) + 1 FROM " & tabla))
        Dim num As String = Unico("C")
        Sql("INSERT INTO " & tabla & " (COD" & campo & ", CODEMPRESA, NUM" & campo & ", DES" & campo & ") VALUES (@P0, 1, @P1, @P2)", cod, num, "CLASE " & num)
        Return num
    End Function

    <Fact>
    Public Sub RecorreFiltraYBuscaProductos()
        Dim f As Producto = Abrir()
        Dim categoria As String = NuevaClase("CATEGORIAPRODUCTO", "CATEGORIA")
        Dim subcategoria As String = NuevaClase("SUBCATEGORIAPRODUCTO", "SUBCATEGORIA")
        Dim marca As String = NuevaClase("MARCA", "MARCA")
        Dim barras() As String = {Unico("PE"), Unico("PF")}
        For Each barra As String In barras
            f.cmdNuevo.PerformClick()
            LlenarObligatorios(f, barra)
            Poner(f.TextBox11, categoria)
            Poner(f.TextBox13, subcategoria)
            Poner(f.TextBox14, marca)
            Using c As New Contestador()
                f.cmdGrabar.PerformClick()
            End Using
        Next
        ' Filtro por categoría, subcategoría y marca: la lista son los dos productos nuevos.
        For Each filtro As Object() In {New Object() {4, categoria}, New Object() {5, subcategoria}, New Object() {6, marca}}
            Using c As Contestador = (New Contestador()).Al(Of BuscadoresGrilla)(Sub(b) ElegirFila(b, CStr(filtro(1)))).Al(Of BuscadoresGrilla)(Sub(b) ElegirFila(b, barras(1)))
                f.FlatComboBox1.SelectedIndex = CInt(filtro(0))
                Assert.Equal(barras(0), f.TextBox1.Text)
                f.cmdSiguiente.PerformClick()
                Assert.Equal(barras(1), f.TextBox1.Text)
                f.cmdAnterior.PerformClick()
                Assert.Equal(barras(0), f.TextBox1.Text)
                f.cmdUltimo.PerformClick()
                f.cmdSiguiente.PerformClick()
                Assert.Equal(barras(1), f.TextBox1.Text)
                f.cmdPrimero.PerformClick()
                Assert.Equal(barras(0), f.TextBox1.Text)
                ' Buscar ofrece los productos del filtro y carga el elegido.
                f.cmdBuscar.PerformClick()
                Assert.Equal(2, c.Textos.Count)
                Assert.Equal(barras(1), f.TextBox1.Text)
                Assert.Equal("PRODUCTO " & barras(1), f.TextBox2.Text)
            End Using
        Next
        f.Close()
    End Sub

    <Fact>
    Public Sub F9BuscaProductosConStockYDescuento()
        Dim f As Producto = Abrir()
        Dim columnas As New List(Of String)
        Dim elegir = Sub(b As BuscadorF9)
                         columnas.AddRange(From c As DataGridViewColumn In b.dgBuscar.Columns Where c.Visible Select c.HeaderText)
                         ElegirFila(b, "REP001")
                     End Sub
        Using c As Contestador = (New Contestador()).Al(Of BuscadorF9)(elegir)
            Pulsar(f, Keys.F9)
            Assert.Equal({"Buscar Productos"}, c.Textos.ToArray())
        End Using
        Assert.Equal({"Código", "Descripción", "S. Paquete", "Cant. p/Desc.", " %Desc. "}, columnas.ToArray())
        Assert.Equal("2", Campo_clave_tablas)
        Assert.Equal("REPUESTO GENERAL", Campo_descripcion_tablas)
        f.Close()
    End Sub

    <Fact>
    Public Sub MuestraLasListasDePrecioDelProducto()
        Dim f As Producto = Abrir()
        Poner(f.TextBox1, "REP001")
        f.cmdListaPrecio.PerformClick()
        Assert.True(f.Panel5.Visible)
        Dim t As DataTable = CType(f.dglistaprecio.DataSource, DataTable)
        Assert.Equal(1, t.Rows.Count)
        Assert.Equal("LISTA GENERAL", t.Rows(0)("LISTAPRECIO"))
        Assert.Equal("GUARANIES", t.Rows(0)("MONEDA"))
        Assert.Equal("PRECIO NORMAL", t.Rows(0)("PRIORIDAD"))
        Assert.Equal("50000", t.Rows(0)("PRECIONETO"))
        Assert.Equal("55000", t.Rows(0)("PRECIOBRUTO"))
        f.Close()
    End Sub

    <Fact>
    Public Sub ValidaLosDatosAntesDeGrabar()
        Dim f As Producto = Abrir()
        ' Un MsgBox inesperado no deja la prueba esperando.
        Using respuestas As New Contestador()
            Dim barra As String = Unico("PG")
            f.cmdNuevo.PerformClick()
            ' Cada dato que falta, en el orden en que se revisan.
            Dim campos() As Control = {f.TextBox1, f.TextBox2, f.TextBox19, f.TextBox4, f.TextBox5, f.TextBox6, f.TextBox11, f.TextBox13, f.TextBox14, f.TextBox8, f.TextBox9, f.TextBox10, f.Fecha1, f.TextBox17, f.TextBox12}
            Dim valores() As String = {barra, "PRODUCTO " & barra, "1", "1", "1", "1", "1", "1", "1", "UN", "1", "10", "01/12/2026", "0", "GS"}
            Dim mensajes() As String = {"Ingrese un código", "Ingrese una Descripción", "Ingrese un Proveedor", "Ingrese " & PRODUCTO1, "Ingrese " & PRODUCTO2, "Ingrese " & PRODUCTO3, "Ingrese la Categoría en que se encuentra el Producto", "Ingrese la Sub Categoría en que se encuentra el Producto", "Ingrese la Marca del Producto", "Ingrese una Unidad de Medida", "Ingrese un Estado del Producto", "Ingrese un IVA", "Ingrese una Fecha de Ingreso", "Ingrese un Descuento", "Ingrese una Moneda"}
            For i As Integer = 0 To campos.Length - 1
                LimpiarAviso()
                f.cmdGrabar.PerformClick()
                Assert.Equal(mensajes(i), Aviso())
                Poner(campos(i), valores(i))
            Next
            ' Un código que no existe se borra.
            LimpiarAviso()
            Poner(f.TextBox9, "NOEXISTE")
            Assert.Equal("Código no existe", Aviso())
            Assert.Equal("", f.TextBox9.Text)
            Poner(f.TextBox9, "1")
            ' El peso mínimo no puede pasar al máximo.
            Poner(f.TxtMoneda7, "3")
            Poner(f.TxtMoneda8, "2")
            LimpiarAviso()
            f.cmdGrabar.PerformClick()
            Assert.Equal("El Peso mínimo debe ser menor", Aviso())
            Assert.True(f.Panel3.Visible)
            Poner(f.TxtMoneda8, "3")
            ' Un código de barra que ya existe.
            f.TextBox1.Text = "SERVT"
            LimpiarAviso()
            f.cmdGrabar.PerformClick()
            Assert.Equal("Verifique... Codigo ya Existe", Aviso())
            Assert.Null(Sql("SELECT CODPRODUCTO FROM PRODUCTOS WHERE CODIGOBARRA = @P0", barra))
            f.cmdCancelar.PerformClick()
            f.Close()
        End Using
    End Sub

    ''' <summary>Un clic del ratón en el botón: se presiona y se suelta, como llega de la pantalla.</summary>
    Private Shared Sub ClicDeRaton(ByVal boton As Button)
        Dim wndProc As Reflection.MethodInfo = GetType(Control).GetMethod("WndProc", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        wndProc.Invoke(boton, New Object() {Message.Create(boton.Handle, &H201, New IntPtr(1), New IntPtr(&H50005))})
        wndProc.Invoke(boton, New Object() {Message.Create(boton.Handle, &H202, IntPtr.Zero, New IntPtr(&H50005))})
        Application.DoEvents()
    End Sub

    <Fact>
    Public Sub EnterPasaPorComisionYElRatonGraba()
        Dim f As Producto = Abrir()
        Dim barra As String = Unico("PH")
        f.cmdNuevo.PerformClick()
        LlenarObligatorios(f, barra)
        ' Enter sigue la cadena de Costos: % Comisión, Costo Promedio, Moneda, Costo Anterior.
        f.cmdCostos.PerformClick()
        f.TxtMoneda3.Focus()
        Digitar(f.TxtMoneda3, "5")
        For Each c As Control In {f.TxtMoneda3, f.TxtMoneda6, f.TextBox12}
            Teclear(c, ChrW(13))
        Next
        Assert.True(f.TxtMoneda5.Focused)
        ' Con el foco en una caja vacía del panel, un clic en Grabar graba.
        Using c As New Contestador()
            ClicDeRaton(f.cmdGrabar)
        End Using
        Assert.Equal(5D, CDec(Sql("SELECT PORCENCOMI FROM PRODUCTOS WHERE CODIGOBARRA = @P0", barra)))
        f.Close()
    End Sub

End Class
