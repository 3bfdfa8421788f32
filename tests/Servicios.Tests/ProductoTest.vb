Imports Xunit
Imports Servicios
Imports System.Data.SqlClient
Imports System.Reflection

''' <summary>
''' Lo que usan las pruebas de Producto, VentaGarantia y Texto: teclas y validaciones como las
''' produce el usuario, consultas a la base, y quien elige en las búsquedas y en el visor de imagen.
''' </summary>
Friend Module PruebaProducto

    ''' <summary>Levanta un evento protegido del control (OnKeyPress, OnValidated, ...).</summary>
    Public Sub Levantar(ByVal control As Control, ByVal metodo As String, ByVal e As EventArgs)
        control.GetType().GetMethod(metodo, BindingFlags.NonPublic Or BindingFlags.Instance, Nothing, New Type() {e.GetType()}, Nothing).Invoke(control, New Object() {e})
        Application.DoEvents()
    End Sub

    Public Sub Tecla(ByVal control As Control, ByVal c As Char)
        Levantar(control, "OnKeyPress", New KeyPressEventArgs(c))
    End Sub

    ''' <summary>Escribe el texto y deja el control, como al pasar al siguiente.</summary>
    Public Sub Escribir(ByVal control As Control, ByVal texto As String)
        control.Text = texto
        Levantar(control, "OnValidated", EventArgs.Empty)
    End Sub

    Public Function Escalar(ByVal sql As String, ByVal ParamArray valores() As Object) As Object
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

    ''' <summary>El último aviso de Principal.Mensaje; LimpiarAviso lo borra antes de actuar.</summary>
    Public Function Aviso() As String
        Return MDI.WinPopup1.WinPopupMensaje
    End Function

    Public Sub LimpiarAviso()
        MDI.WinPopup1.WinPopupMensaje = ""
    End Sub

    Public Function Unico(ByVal prefijo As String) As String
        Return prefijo & DateTime.Now.Ticks.ToString().Substring(6)
    End Function

End Module

''' <summary>
''' Mientras dura, contesta las ventanas modales: en una búsqueda (BuscadoresGrilla, BuscadorF9)
''' elige la fila del número que sigue en la cola; en el visor Imagen abre el archivo Archivo,
''' le aplica Brillo y Contorno y acepta; en el diálogo de archivos Dialogo elige Archivo con el filtro
''' Filtro; cualquier otra ventana se cierra con la respuesta dada.
''' </summary>
Friend Class ElectorBusqueda
    Implements IDisposable

    Public ReadOnly Titulos As New List(Of String)
    Public ReadOnly Columnas As New List(Of String)
    Public Archivo As String
    Public Dialogo As FileDialog
    Public Filtro As Integer = 1
    Private ReadOnly numeros As New Queue(Of String)
    Private ReadOnly respuesta As DialogResult
    Private WithEvents reloj As New Timer With {.Interval = 30}

    Public Sub New(ByVal respuesta As DialogResult, ByVal ParamArray numeros() As String)
        Me.respuesta = respuesta
        For Each n As String In numeros
            Me.numeros.Enqueue(n)
        Next
        reloj.Start()
    End Sub

    Private Sub reloj_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles reloj.Tick
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToArray()
            ' El formulario de un diálogo de archivos se vuelve a usar y guarda la respuesta anterior.
            If f.Modal AndAlso f.Visible AndAlso (f.DialogResult = DialogResult.None OrElse f.GetType().Name = "DialogForm") Then
                Titulos.Add(f.Text)
                If TypeOf f Is BuscadoresGrilla Then
                    Dim b As BuscadoresGrilla = DirectCast(f, BuscadoresGrilla)
                    Columnas.Clear()
                    For Each c As DataGridViewColumn In b.dgBuscar.Columns
                        If c.Visible Then Columnas.Add(c.HeaderText)
                    Next
                    Dim numero As String = If(numeros.Count > 0, numeros.Dequeue(), "")
                    b.opCodigo.Checked = True
                    b.TxtBuscar.Text = numero
                    For Each fila As DataGridViewRow In b.dgBuscar.Rows
                        If CStr(fila.Cells("NUMERO").Value).Trim = numero Then b.dgBuscar.CurrentCell = fila.Cells("NUMERO")
                    Next
                    b.cmdAceptar.PerformClick()
                    If b.DialogResult = DialogResult.None Then b.DialogResult = DialogResult.Cancel
                ElseIf TypeOf f Is Imagen Then
                    ' Lo que hace Abrir con el archivo elegido en su diálogo.
                    Dim v As Imagen = DirectCast(f, Imagen)
                    v.PictureBox1.Image = Image.FromFile(Archivo)
                    v.direccionImagen = Archivo
                    Imagenes.iAnterior = v.PictureBox1.Image
                    v.TrackBar1.Value = 5
                    Levantar(v.TrackBar1, "OnMouseUp", New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0))
                    v.cmdContorno.PerformClick()
                    v.cmdAceptar.PerformClick()
                ElseIf Dialogo IsNot Nothing AndAlso f.GetType().Name = "DialogForm" Then
                    ' El diálogo de archivos de Mono: el archivo y el tipo elegidos y la respuesta (sin
                    ' la marca, al cerrarse sin su botón la volvería Cancel).
                    Dialogo.FileName = Archivo
                    Dialogo.FilterIndex = Filtro
                    GetType(FileDialog).GetField("disable_form_closed_event", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(Dialogo, True)
                    f.DialogResult = respuesta
                Else
                    f.DialogResult = respuesta
                End If
                Exit For
            End If
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        reloj.Stop()
        reloj.Dispose()
    End Sub

End Class

Public Class ProductoTest

    Private Shared Function Abrir() As Producto
        Using c As New Contestador()
            Return Sesion.Abrir(Of Producto)()
        End Using
    End Function

    ''' <summary>Llena los datos obligatorios de un producto nuevo escribiendo los códigos.</summary>
    Private Shared Sub LlenarObligatorios(ByVal f As Producto, ByVal barra As String)
        Escribir(f.TextBox1, barra)
        Escribir(f.TextBox2, "PRODUCTO " & barra)
        Escribir(f.TextBox19, "1")
        Escribir(f.TextBox4, "1")
        Escribir(f.TextBox5, "1")
        Escribir(f.TextBox6, "1")
        Escribir(f.TextBox11, "1")
        Escribir(f.TextBox13, "1")
        Escribir(f.TextBox14, "1")
        Escribir(f.TextBox8, "UN")
        Escribir(f.TextBox9, "1")
        Escribir(f.TextBox10, "IVA10")
        Escribir(f.Fecha1, "01/12/2026")
        Escribir(f.TextBox17, "0")
        Escribir(f.TextBox12, "GS")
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
            Using b As New ElectorBusqueda(DialogResult.OK) With {.Archivo = ImagenDePrueba()}
                Levantar(f.PictureBox1, "OnClick", EventArgs.Empty)
            End Using
        End If
        Using c As New Contestador()
            f.cmdGrabar.PerformClick()
        End Using
        Return CLng(Escalar("SELECT CODPRODUCTO FROM PRODUCTOS WHERE CODIGOBARRA = @P0", barra))
    End Function

    Private Shared Function TieneImagen(ByVal cod As Long) As Boolean
        Return Not IsDBNull(Escalar("SELECT IMAGEN FROM PRODUCTOS WHERE CODPRODUCTO = @P0", cod))
    End Function

    <Fact>
    Public Sub CreaUnProductoConBusquedasEImagen()
        Dim f As Producto = Abrir()
        Dim barra As String = Unico("PA")
        f.cmdNuevo.PerformClick()
        LlenarObligatorios(f, barra)
        ' Proveedor y marca con la búsqueda del asterisco.
        f.TextBox19.Text = ""
        f.TextBox14.Text = ""
        Using b As New ElectorBusqueda(DialogResult.OK, "1", "1")
            Tecla(f.TextBox19, "*"c)
            Tecla(f.TextBox14, "*"c)
            Assert.Equal({"Buscar Proveedor", "Buscar Marca "}, b.Titulos.ToArray())
        End Using
        Assert.Equal("1", f.TextBox19.Text)
        Assert.Equal("PROVEEDOR GENERAL", f.Label74.Text)
        Assert.Equal("GENERICA", f.Label76.Text)
        ' Stock y costos.
        f.cmdStock.PerformClick()
        Escribir(f.TxtMoneda1, "5")
        Escribir(f.TxtMoneda2, "50")
        f.cmdCostos.PerformClick()
        Escribir(f.TxtMoneda4, "1234")
        ' La imagen, con el visor.
        Dim ruta As String = ImagenDePrueba()
        Using b As New ElectorBusqueda(DialogResult.OK) With {.Archivo = ruta}
            Levantar(f.PictureBox1, "OnClick", EventArgs.Empty)
        End Using
        Assert.NotNull(f.PictureBox1.Image)
        LimpiarAviso()
        Using c As New Contestador()
            f.cmdGrabar.PerformClick()
            Assert.Equal("", c.Ultimo)
        End Using
        Assert.Equal("Registro guardado correctamente", Aviso())
        Dim cod As Object = Escalar("SELECT CODPRODUCTO FROM PRODUCTOS WHERE CODIGOBARRA = @P0", barra)
        Assert.NotNull(cod)
        Assert.Equal(IO.File.ReadAllBytes(ruta), CType(Escalar("SELECT IMAGEN FROM PRODUCTOS WHERE CODPRODUCTO = @P0", cod), Byte()))
        Assert.Equal(1234D, CDec(Escalar("SELECT ULTIMOCOSTO FROM PRODUCTOS WHERE CODPRODUCTO = @P0", cod)))
        Assert.Equal(50D, CDec(Escalar("SELECT STOCKMAXIMO FROM PRODUCTOS WHERE CODPRODUCTO = @P0", cod)))
        f.Close()
    End Sub

    <Fact>
    Public Sub ModificaUnProductoCargadoPorSuCodigoDeBarra()
        Dim f As Producto = Abrir()
        Dim conImagen As String = Unico("PB"), sinImagen As String = Unico("PC")
        Dim a As Long = Crear(f, conImagen, True), b As Long = Crear(f, sinImagen, False)
        ' Escribir el código de barra en la consulta carga ese producto.
        Escribir(f.TextBox1, conImagen)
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
        Assert.Equal("MODIFICADO " & conImagen, Escalar("SELECT DESPRODUCTO FROM PRODUCTOS WHERE CODPRODUCTO = @P0", a))
        ' La imagen que tenía se vuelve a grabar.
        Assert.True(TieneImagen(a))
        ' Modificar después otro producto sin imagen no le pasa la del anterior.
        Escribir(f.TextBox1, sinImagen)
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
        Escribir(f.TextBox1, barra)
        LimpiarAviso()
        Using c As New Contestador(DialogResult.Yes)
            f.cmdEliminar.PerformClick()
            Assert.Equal("¿Está seguro de eliminar este registro?", c.Ultimo)
        End Using
        Assert.Equal("Registro Eliminado", Aviso())
        Assert.Null(Escalar("SELECT CODPRODUCTO FROM PRODUCTOS WHERE CODPRODUCTO = @P0", cod))
        ' La auditoría nombra cada dato con su rótulo.
        Dim ultima As String = "(SELECT MAX(CODAUDITORIA) FROM AUDITORIA WHERE MODULO = 'Producto' AND BAJA = 1)"
        Assert.Equal("Codigo de Barra = " & barra & " Codigo Original =  ", Escalar("SELECT COMPROBANTE FROM AUDITORIA WHERE CODAUDITORIA = " & ultima))
        Assert.EndsWith("Descripcion =  PRODUCTO " & barra & " ", CStr(Escalar("SELECT OBSERVACION FROM AUDITORIA WHERE CODAUDITORIA = " & ultima)))
        ' REP001 tiene stock en la sucursal: la base no deja borrarlo. Con No no se intenta.
        Escribir(f.TextBox1, "REP001")
        LimpiarAviso()
        Using c As New Contestador(DialogResult.No)
            f.cmdEliminar.PerformClick()
        End Using
        Assert.Equal("", Aviso())
        Using c As New Contestador(DialogResult.Yes)
            f.cmdEliminar.PerformClick()
        End Using
        Assert.Equal("Registro no fue Eliminado", Aviso())
        Assert.NotNull(Escalar("SELECT CODPRODUCTO FROM PRODUCTOS WHERE CODIGOBARRA = 'REP001'"))
        f.Close()
    End Sub

    ''' <summary>Agrega una fila a una tabla de clasificación y devuelve su número.</summary>
    Private Shared Function NuevaClase(ByVal tabla As String, ByVal campo As String) As String
        Dim cod As Long = CLng(Escalar("SELECT ISNULL(MAX(COD" & campo & "), 0) + 1 FROM " & tabla))
        Dim num As String = Unico("C")
        Escalar("INSERT INTO " & tabla & " (COD" & campo & ", CODEMPRESA, NUM" & campo & ", DES" & campo & ") VALUES (@P0, 1, @P1, @P2)", cod, num, "CLASE " & num)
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
            Escribir(f.TextBox11, categoria)
            Escribir(f.TextBox13, subcategoria)
            Escribir(f.TextBox14, marca)
            Using c As New Contestador()
                f.cmdGrabar.PerformClick()
            End Using
        Next
        ' Filtro por categoría, subcategoría y marca: la lista son los dos productos nuevos.
        For Each filtro As Object() In {New Object() {4, categoria}, New Object() {5, subcategoria}, New Object() {6, marca}}
            Using b As New ElectorBusqueda(DialogResult.OK, CStr(filtro(1)), barras(1))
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
                Assert.Equal(2, b.Titulos.Count)
                Assert.Equal(barras(1), f.TextBox1.Text)
                Assert.Equal("PRODUCTO " & barras(1), f.TextBox2.Text)
            End Using
        Next
        f.Close()
    End Sub

    <Fact>
    Public Sub F9BuscaProductosConStockYDescuento()
        Dim f As Producto = Abrir()
        Using b As New ElectorBusqueda(DialogResult.OK, "REP001")
            Levantar(f, "OnKeyDown", New KeyEventArgs(Keys.F9))
            Assert.Equal({"Buscar Productos"}, b.Titulos.ToArray())
            Assert.Equal({"Código", "Descripción", "S. Paquete", "Cant. p/Desc.", " %Desc. "}, b.Columnas.ToArray())
        End Using
        Assert.Equal("2", Campo_clave_tablas)
        Assert.Equal("REPUESTO GENERAL", Campo_descripcion_tablas)
        f.Close()
    End Sub

    <Fact>
    Public Sub MuestraLasListasDePrecioDelProducto()
        Dim f As Producto = Abrir()
        Escribir(f.TextBox1, "REP001")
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
        Dim barra As String = Unico("PG")
        f.cmdNuevo.PerformClick()
        ' Cada dato que falta, en el orden en que se revisan.
        Dim campos() As Control = {f.TextBox1, f.TextBox2, f.TextBox19, f.TextBox4, f.TextBox5, f.TextBox6, f.TextBox11, f.TextBox13, f.TextBox14, f.TextBox8, f.TextBox9, f.TextBox10, f.Fecha1, f.TextBox17, f.TextBox12}
        Dim valores() As String = {barra, "PRODUCTO " & barra, "1", "1", "1", "1", "1", "1", "1", "UN", "1", "IVA10", "01/12/2026", "0", "GS"}
        Dim mensajes() As String = {"Ingrese un código", "Ingrese una Descripción", "Ingrese un Proveedor", "Ingrese " & PRODUCTO1, "Ingrese " & PRODUCTO2, "Ingrese " & PRODUCTO3, "Ingrese la Categoría en que se encuentra el Producto", "Ingrese la Sub Categoría en que se encuentra el Producto", "Ingrese la Marca del Producto", "Ingrese una Unidad de Medida", "Ingrese un Estado del Producto", "Ingrese un IVA", "Ingrese una Fecha de Ingreso", "Ingrese un Descuento", "Ingrese una Moneda"}
        For i As Integer = 0 To campos.Length - 1
            LimpiarAviso()
            f.cmdGrabar.PerformClick()
            Assert.Equal(mensajes(i), Aviso())
            Escribir(campos(i), valores(i))
        Next
        ' Un código que no existe se borra.
        LimpiarAviso()
        Escribir(f.TextBox9, "NOEXISTE")
        Assert.Equal("Código no existe", Aviso())
        Assert.Equal("", f.TextBox9.Text)
        Escribir(f.TextBox9, "1")
        ' El peso mínimo no puede pasar al máximo.
        Escribir(f.TxtMoneda7, "3")
        Escribir(f.TxtMoneda8, "2")
        LimpiarAviso()
        f.cmdGrabar.PerformClick()
        Assert.Equal("El Peso mínimo debe ser menor", Aviso())
        Assert.True(f.Panel3.Visible)
        Escribir(f.TxtMoneda8, "3")
        ' Un código de barra que ya existe.
        f.TextBox1.Text = "SERVT"
        LimpiarAviso()
        f.cmdGrabar.PerformClick()
        Assert.Equal("Verifique... Codigo ya Existe", Aviso())
        Assert.Null(Escalar("SELECT CODPRODUCTO FROM PRODUCTOS WHERE CODIGOBARRA = @P0", barra))
        f.cmdCancelar.PerformClick()
        f.Close()
    End Sub

End Class
