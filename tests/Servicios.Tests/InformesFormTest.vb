Imports Xunit
Imports Servicios

' Los formularios de informes (menú Informes): criterios, Mostrar, y el informe en VerInformes con
' las filas elegidas. Cada prueba usa sus sucursales 'Ix..' (códigos 9241x-9247x) y sus máquinas
' 10.42.x.1; los comprobantes se graban con las clases de datos del producto.
Public Class InformesFormTest

    ''' <summary>
    ''' Runs before every test and deletes all documents, machines, stock rows and branches with
    ''' codes 92411 to 92479. Detail rows go first, through a subquery on their headers, then the
    ''' headers, and SUCURSAL last, so rows are removed before the ones they refer to. This also
    ''' clears whatever a stopped run left behind.
    ''' </summary>
    Public Sub New()
        Const suc As String = "CODSUCURSAL BETWEEN 92411 AND 92479"
        Sql("DELETE FROM OTPROBLEMADETALLE WHERE CODOT IN (SELECT CODOT FROM OTCABECERA WHERE " & suc & "); DELETE FROM OTCABECERA WHERE " & suc & "; " & _
                 "DELETE FROM PRESUPUESTOVENTASDETALLE WHERE CODPRESUPUESTO IN (SELECT CODPRESUPUESTO FROM PRESUPUESTOVENTAS WHERE " & suc & "); DELETE FROM PRESUPUESTOVENTAS WHERE " & suc & "; " & _
                 "DELETE FROM OTPEDIDODETALLE WHERE CODOTPEDIDO IN (SELECT CODOTPEDIDO FROM OTPEDIDOCABECERA WHERE " & suc & "); DELETE FROM OTPEDIDOCABECERA WHERE " & suc & "; " & _
                 "DELETE FROM OTDEVOLUCIONDETALLE WHERE CODOTDEVOLUCION IN (SELECT CODOTDEVOLUCION FROM OTDEVOLUCIONCABECERA WHERE " & suc & "); DELETE FROM OTDEVOLUCIONCABECERA WHERE " & suc & "; " & _
                 "DELETE FROM PRODUCTOSUCURSAL WHERE " & suc & "; DELETE FROM DETPC WHERE " & suc & "; DELETE FROM PC WHERE " & suc & "; DELETE FROM SUCURSAL WHERE " & suc)
    End Sub

    ' Las sucursales no tienen pantalla en este programa: se cargan directamente.
    Private Shared Sub Sucursal(ByVal codigo As Integer, ByVal numero As String, ByVal descripcion As String)
        ' Every test branch belongs to company 1.
        Sql("INSERT INTO SUCURSAL (CODSUCURSAL, CODEMPRESA, NUMSUCURSAL, DESSUCURSAL) VALUES (" & codigo & ", 1, '" & numero & "', '" & descripcion & "')")
    End Sub

    ' Una máquina de la sucursal con un rango por tipo de comprobante, como en Rango de Comprobantes.
    Private Shared Sub Maquina(ByVal ip As String, ByVal codSucursal As Long, ByVal ParamArray comprobantes() As Long)
        ' Insertar returns a Boolean. Asserting it makes a failed setup stop here, instead of
        ' showing up later as a missing report row.
        Assert.True(New SentRangoComprobante.RangoComprobante().Insertar(ip, "PC " & ip, "Informes", 1, 1, codSucursal))
        For Each c As Long In comprobantes
            Assert.True(New SentRangoComprobanteDetalle.SentRangoComprobanteDetalle().Insertar(1, codSucursal, ip, c, 1, 999999, 0, "PDF", 1))
        Next
    End Sub

    ''' <summary>
    ''' Builds an untyped DataTable. Column names come from the comma list, each row is a String
    ''' array in column order, and every value stays a string.
    ''' </summary>
    Private Shared Function Tabla(ByVal columnas As String, ByVal ParamArray filas()() As String) As DataTable
        Dim t As New DataTable
        For Each c As String In columnas.Split(","c)
            t.Columns.Add(c)
        Next
        For Each f As String() In filas
            ' Rows.Add with an array fills columns by position. An array longer than the column
            ' list raises an error.
            t.Rows.Add(f)
        Next
        Return t
    End Function

    ' Líneas de pedido o devolución: producto, cantidad, precio (costo) en guaraníes.
    Private Shared Function Materiales(ByVal ParamArray lineas()() As String) As DataTable
        Dim t As DataTable = Tabla("CODPRODUCTO,CANTIDAD,PRECIO,COSTOULTIMO,COSTOPP,PORCENTAJEIVA,ESTADO,CODMONEDA")
        For Each l As String() In lineas
            ' The single price goes into PRECIO, COSTOULTIMO and COSTOPP, while VAT 10, ESTADO 1
            ' and currency 1 are fixed. For example, {"2","5","50000"} becomes product 2 with
            ' quantity 5 and 50000 in all three price columns.
            t.Rows.Add(l(0), l(1), l(2), l(2), l(2), "10", "1", "1")
        Next
        Return t
    End Function

    Private Shared Sub Pedido(ByVal suc As Long, ByVal ip As String, ByVal fecha As String, ByVal ParamArray lineas()() As String)
        ' Every pedido gets the same fixed header arguments; only the branch, machine, date and
        ' lines vary.
        Assert.True(New SentPedidoMateriales.PedidoMateriales().Insertar(fecha, 2, 0, 1, "1", "7000", Materiales(lineas), ip, suc, 2, 1, 1))
    End Sub

    Private Shared Sub Devolucion(ByVal suc As Long, ByVal ip As String, ByVal fecha As String, ByVal ParamArray lineas()() As String)
        Assert.True(New sentDevolucionMateriales.DevolucionMateriales().Insertar(fecha, 0, 1, "1", "7000", Materiales(lineas), ip, suc, 3, 1, 1, ""))
    End Sub

    Private Shared Function C(ByVal f As Form, ByVal nombre As String) As Control
        ' Searches nested controls as well and takes the first match. An unknown name gives an
        ' empty array and raises IndexOutOfRangeException.
        Return f.Controls.Find(nombre, True)(0)
    End Function

    Private Shared Sub Escribir(ByVal f As Form, ByVal ParamArray pares() As String)
        For i As Integer = 0 To pares.Length - 1 Step 2
            ' Values come in name/value pairs, and each is typed by Tests.Materiales.Escribir with
            ' cmdMostrar as its third argument. An odd count fails on pares(i + 1).
            Tests.Materiales.Escribir(C(f, pares(i)), pares(i + 1), C(f, "cmdMostrar"))
        Next
    End Sub

    Private Shared Function Popup() As String
        ' The last popup text lives in a shared field, so tests blank it before an action to tell
        ' a new message from an old one.
        Return MDI.WinPopup1.WinPopupMensaje
    End Function

    ''' <summary>Mostrar: la tabla que recibió el visor que se abrió (y lo cierra), o Nothing.</summary>
    Private Shared Function Mostrar(ByVal f As Form) As DataTable
        ' The Contestador covers only the click and is disposed before the viewer is looked up.
        Using New Contestador()
            CType(C(f, "cmdMostrar"), Button).PerformClick()
        End Using
        ' If no VerInformes is open, the form refused to show the report.
        ' LosCriteriosSeValidanAntesDeMostrar asserts exactly that as Nothing.
        Dim v As VerInformes = Application.OpenForms.OfType(Of VerInformes)().FirstOrDefault()
        If v Is Nothing Then Return Nothing
        ' The report data is reached through the viewer's first control. That control is a
        ' TabControl whose first page holds a DataGridView bound to the DataTable.
        Dim pestanas As TabControl = CType(v.MyCrystalReportViewer1.Controls(0), TabControl)
        Dim t As DataTable = CType(CType(pestanas.TabPages(0).Controls(0), DataGridView).DataSource, DataTable)
        ' Closing the viewer here keeps the next Mostrar from picking up this one as the first
        ' open VerInformes.
        v.Close()
        Return t
    End Function

    ''' <summary>
    ''' Decimal cells are formatted with "0.##" in the current culture, so 2,0000 gives "2" and
    ''' 28,571428 gives "28,57". Other types go through Convert.ToString. Columns are joined with
    ''' "|" and rows with a space.
    ''' </summary>
    Private Shared Function Columna(ByVal t As DataTable, ByVal ParamArray nombres() As String) As String
        Dim filas As New List(Of String)
        For Each r As DataRow In t.Rows
            ' Los importes y cantidades como se leen: 2,0000 es "2".
            filas.Add(String.Join("|", nombres.Select(Function(n) If(TypeOf r(n) Is Decimal, CDec(r(n)).ToString("0.##"), Convert.ToString(r(n)))).ToArray()))
        Next
        Return String.Join(" ", filas.ToArray())
    End Function

    ' Empresa y criterios: los mismos en cada fila; se leen de la primera.
    Private Shared Function Cabecera(ByVal t As DataTable, ByVal ParamArray nombres() As String) As String
        ' Only row 0 is read, so an empty table raises an error here.
        Return String.Join("|", nombres.Select(Function(n) Convert.ToString(t.Rows(0)(n))).ToArray())
    End Function

    Private Shared Function Abrir(Of T As {Form, New})() As T
        Using New Contestador()
            ' The form is opened while a Contestador is alive, as Mostrar does for the click.
            Return Sesion.Abrir(Of T)()
        End Using
    End Function

    <Fact>
    Public Sub RangoComprobanteListaLosRangosDeLasSucursalesYMaquinasElegidas()
        Sucursal(92411, "IR1", "Rango Uno") : Sucursal(92412, "IR2", "Rango Dos") : Sucursal(92413, "IR3", "Rango Tres")
        ' IR2 gets two machines: .2 with types 1 and 2, and .4 with type 1.
        Maquina("10.42.1.1", 92411, 1) : Maquina("10.42.1.2", 92412, 1, 2) : Maquina("10.42.1.3", 92413, 1) : Maquina("10.42.1.4", 92412, 1)
        Dim f As RangoComprobante = Abrir(Of RangoComprobante)()
        ' The branch range IR2 to IR3 and the machine range .2 to .3 keep out IR1. They also keep
        ' out machine .4 even though it belongs to IR2. That leaves two rows from .2 plus one from
        ' .3.
        Escribir(f, "TextBox1", "IR2", "TextBox2", "IR3", "TextBox3", "10.42.1.2", "TextBox4", "10.42.1.3")
        ' Validating TextBox1 shows the branch description before Mostrar is clicked.
        Assert.Equal("Rango Dos", f.Label2.Text)
        Dim t As DataTable = Mostrar(f)
        Assert.Equal("IR2|10.42.1.2|PEDM IR2|10.42.1.2|PRE IR3|10.42.1.3|PRE", Columna(t, "NUMSUCURSAL", "IP", "NUMTIPOCOMPRO"))
        Assert.Equal("EMPRESA UNO|Rango Dos|Rango Tres|PC 10.42.1.2|PC 10.42.1.3", Cabecera(t, "EMPRESA", "DESSUCURSALDESDE", "DESSUCURSALHASTA", "DESPCDESDE", "DESPCHASTA"))

        f.cmdLimpiar.PerformClick()
        ' Concatenating the four boxes and two labels checks, in one assert, that Limpiar blanked
        ' all of them.
        Assert.Equal("", f.TextBox1.Text & f.TextBox2.Text & f.TextBox3.Text & f.TextBox4.Text & f.Label2.Text & f.Label8.Text)
        f.Close()
    End Sub

    <Fact>
    Public Sub EquiposEnTallerPorFechaPrometidaProductoYEstado()
        Sucursal(92421, "IT1", "Taller Uno")
        Maquina("10.42.2.1", 92421, 6)
        Dim ot As New SentOrdenTrabajo.OrdenTrabajo
        ' Recepción, prometido y producto de cada orden.
        For Each o As String() In New String()() {New String() {"01/03/2025", "10/03/2025", "2", "A"},
                                                  New String() {"05/03/2025", "06/03/2025", "1", "B"},
                                                  New String() {"10/03/2025", "25/03/2025", "2", "C"}}
            ' Each order's letter goes into both the marca and the ESN, so rows can be told apart
            ' in the report. o(1) is the promised date and o(2) is the product code.
            Assert.True(ot.Insertar(o(0), o(0), 1, 2, "MARCA " & o(3), "MODELO", "ESN" & o(3), 0, "", Tabla("DESCRIPCION", New String() {"NO ENCIENDE"}), "10.42.2.1", 92421, 6, 1, 1,
                                    o(0), "10:00:00", o(1), "18:00:00", CLng(o(2)), 2, 0, "0"))
        Next
        Dim f As RangoOrdenTrabajoEquiposTaller = Abrir(Of RangoOrdenTrabajoEquiposTaller)()
        Escribir(f, "TextBox1", "IT1", "TextBox2", "IT1", "TextBox3", "REP001", "TextBox4", "REP001", "Fecha1", "01/03/2025", "Fecha2", "15/03/2025")
        ' RadioButton2 filters by promised date, and ComboBox1 index 1 gives the rows shown as
        ' ABIERTO.
        f.RadioButton2.Checked = True
        f.ComboBox1.SelectedIndex = 1
        Dim t As DataTable = Mostrar(f)
        ' Solo A: B es otro producto y C se prometió después del 15.
        Assert.Equal("MARCA A|10/03/2025|ABIERTO", Columna(t, "MARCA", "FECHAPROMETIDO", "SITUACION"))
        ' La fecha del informe es la prometida (1), aunque se ordene por fecha prometida.
        Assert.Equal("EMPRESA UNO|Taller Uno|REPUESTO GENERAL|01/03/2025|15/03/2025|0|1|1", Cabecera(t, "EMPRESA", "DESSUCURSALDESDE", "DESPRODUCTODESDE", "FECHADESDE", "FECHAHASTA", "ORDENAR", "FECHA", "ESTADO"))
        ' Por ingreso a taller entra C; cerradas no hay.
        f.RadioButton1.Checked = True
        ' The reception dates 01/03 and 10/03 fall in the range, while B stays out because of its
        ' product.
        Assert.Equal("MARCA A MARCA C", Columna(Mostrar(f), "MARCA"))
        f.ComboBox1.SelectedIndex = 2
        ' Rows.Count is read on a returned table, so the viewer did open, just with no rows.
        Assert.Equal(0, Mostrar(f).Rows.Count)

        f.cmdLimpiar.PerformClick()
        ' Limpiar puts "1" in both branch boxes, blanks the product and sets both dates to today.
        ' It also checks RadioButton1 and RadioButton3 and resets the combo to index 0.
        Assert.Equal("1|1||" & Now.ToString("dd/MM/yyyy") & "|" & Now.ToString("dd/MM/yyyy") & "|True|True|0",
                     String.Join("|", f.TextBox1.Text, f.TextBox2.Text, f.TextBox3.Text, f.Fecha1.Text, f.Fecha2.Text, f.RadioButton1.Checked, f.RadioButton3.Checked, f.ComboBox1.SelectedIndex))
        f.Close()
    End Sub

    <Fact>
    Public Sub MovimientoPresupuestoPorSucursalClienteVendedorProductoYFecha()
        Sucursal(92431, "IV1", "Ventas Uno")
        Maquina("10.42.3.1", 92431, 1)
        Dim p As New SentPresupuesto.Presupuesto
        Dim columnas As String = "CODPRODUCTO,Cantidad,precioVentaBruto,precioVentaNeto,precioVentaLista,CostoPromedio,UltimoCosto,PorIva,PorDesc,PorcenComi,DESCRIPCION,CODMONEDAPRODUCTO"
        ' Each entry is a client, a date and the quantity for the product 2 line. Every
        ' presupuesto also gets one line of product 1 at 100000.
        For Each o As String() In New String()() {New String() {"2", "02/03/2025", "2"}, New String() {"1", "03/03/2025", "1"}, New String() {"2", "20/03/2025", "3"}}
            Dim lineas As DataTable = Tabla(columnas, New String() {"2", o(2), "50000", "50000", "50000", "0", "0", "10", "0", "0", "", "1"},
                                                      New String() {"1", "1", "100000", "100000", "100000", "0", "0", "10", "0", "0", "", "1"})
            ' Insertar returns the new code, and the test treats 0L as a failed save.
            Assert.NotEqual(0L, p.Insertar(1, 1, 1, 92431, "IV1", CLng(o(0)), 1, "", CDate(o(1)), "1", "7000", "0", "200000", "20000", "0", "0", 1, 0, "CONTADO", lineas, "", "", "10.42.3.1", 1, 0, 30))
        Next
        Dim f As MovimientoPresupuesto = Abrir(Of MovimientoPresupuesto)()
        ' Only the 02/03 presupuesto passes: the 03/03 one is client 1 and the 20/03 one is after
        ' Fecha2. Its product 1 line is left out by the product range.
        Escribir(f, "TextBox1", "IV1", "TextBox2", "IV1", "TextBox3", "2", "TextBox4", "2", "TextBox5", "1", "TextBox6", "1",
                 "TextBox7", "REP001", "TextBox8", "REP001", "Fecha1", "01/03/2025", "Fecha2", "15/03/2025")
        ' IMPORTE is the quantity times the price: 2 × 50000 = 100000.
        Dim t As DataTable = Mostrar(f)
        ' La línea REP001 del presupuesto del cliente 2 del día 2, en guaraníes.
        Assert.Equal("02/03/2025|2|REP001|2|50000|100000", Columna(t, "FECHAPRESUPUESTO", "NUMCLIENTE", "CODIGOBARRA", "CANTIDAD", "PRECIO", "IMPORTE"))
        Assert.Equal("EMPRESA UNO|GUARANIES|Ventas Uno|PEREZ  JUAN|VENDEDOR GENERAL|REPUESTO GENERAL|01/03/2025|15/03/2025",
                     Cabecera(t, "EMPRESA", "MONEDA", "DESSUCURSALDESDE", "DESCLIENTEDESDE", "DESVENDEDORDESDE", "DESPRODUCTODESDE", "FECHADESDE", "FECHAHASTA"))

        f.cmdLimpiar.PerformClick()
        ' Limpiar blanks the boxes, sets Fecha2 to today and brings the currency back to GS.
        Assert.Equal("|||" & Now.ToString("dd/MM/yyyy") & "|GS", String.Join("|", f.TextBox1.Text, f.TextBox3.Text, f.TextBox7.Text, f.Fecha2.Text, f.TextBox19.Text))
        f.Close()
    End Sub

    <Fact>
    Public Sub MovimientoPedidoYDevolucionDeMaterialesPorSucursalProductoYFecha()
        Sucursal(92441, "IP1", "Pedidos Uno") : Sucursal(92442, "IP2", "Pedidos Dos")
        Maquina("10.42.4.1", 92441, 2, 3) : Maquina("10.42.4.2", 92442, 2, 3)
        ' Both branches get identical documents, so only the branch filter can keep IP2 out of the
        ' reports.
        For Each suc As Long In New Long() {92441, 92442}
            Dim ip As String = If(suc = 92441, "10.42.4.1", "10.42.4.2")
            Pedido(suc, ip, "02/03/2025", New String() {"2", "2", "50000"}, New String() {"1", "1", "100000"})
            Pedido(suc, ip, "20/03/2025", New String() {"2", "5", "50000"})
            Devolucion(suc, ip, "04/03/2025", New String() {"2", "1", "40000"}, New String() {"1", "1", "90000"})
            Devolucion(suc, ip, "21/03/2025", New String() {"2", "4", "40000"})
        Next

        Dim p As MovimientoPedidoMateriales = Abrir(Of MovimientoPedidoMateriales)()
        Escribir(p, "TextBox1", "IP1", "TextBox2", "IP1", "TextBox7", "REP001", "TextBox8", "REP001", "Fecha1", "01/03/2025", "Fecha2", "15/03/2025")
        Dim t As DataTable = Mostrar(p)
        ' From IP1, only the 02/03 pedido is in range, and only its product 2 line counts: 2 ×
        ' 50000 = 100000.
        Assert.Equal("IP1|02/03/2025|REP001|2|100000", Columna(t, "NUMSUCURSAL", "FECHAMOV", "CODIGOBARRA", "CANTIDAD", "IMPORTE"))
        Assert.Equal("EMPRESA UNO|Pedidos Uno|REPUESTO GENERAL|01/03/2025", Cabecera(t, "EMPRESA", "DESSUCURSALHASTA", "DESPRODUCTOHASTA", "FECHADESDE"))
        p.cmdLimpiar.PerformClick()
        Assert.Equal("||GS", String.Join("|", p.TextBox1.Text, p.TextBox8.Text, p.TextBox19.Text))
        p.Close()

        Dim d As MovimientoDevolucionMateriales = Abrir(Of MovimientoDevolucionMateriales)()
        Assert.Equal("Movimiento de Productos por Devolución de Materiales", d.Text)
        Escribir(d, "TextBox1", "IP1", "TextBox2", "IP1", "TextBox7", "REP001", "TextBox8", "REP001", "Fecha1", "01/03/2025", "Fecha2", "15/03/2025")
        t = Mostrar(d)
        ' This is the 04/03 devolución line of product 2, at 1 × 40000. The 21/03 one falls after
        ' Fecha2.
        Assert.Equal("IP1|04/03/2025|REP001|1|40000", Columna(t, "NUMSUCURSAL", "FECHAMOVIMIENTO", "CODIGOBARRA", "CANTIDAD", "IMPORTE"))
        Assert.Equal("EMPRESA UNO|Pedidos Uno|REPUESTO GENERAL|15/03/2025", Cabecera(t, "EMPRESA", "DESSUCURSALDESDE", "DESPRODUCTODESDE", "FECHAHASTA"))
        d.cmdLimpiar.PerformClick()
        Assert.Equal("||GS", String.Join("|", d.TextBox1.Text, d.TextBox7.Text, d.TextBox19.Text))
        d.Close()
    End Sub

    <Fact>
    Public Sub ControlDeCargaDePedidosYDevolucionesEnOtraMoneda()
        Sucursal(92451, "IC1", "Control Uno")
        Maquina("10.42.5.1", 92451, 2, 3)
        Pedido(92451, "10.42.5.1", "02/03/2025", New String() {"2", "2", "50000"}, New String() {"1", "1", "100000"})
        Pedido(92451, "10.42.5.1", "03/03/2025", New String() {"2", "1", "49000"})
        Pedido(92451, "10.42.5.1", "20/03/2025", New String() {"2", "5", "50000"})
        Devolucion(92451, "10.42.5.1", "04/03/2025", New String() {"2", "1", "70000"})
        Devolucion(92451, "10.42.5.1", "21/03/2025", New String() {"2", "4", "40000"})

        ' En dólares a 7.000: 200.000 / 7.000 = 28,57 y 49.000 / 7.000 = 7.
        Dim p As ControlCargaPedidoMateriales = Abrir(Of ControlCargaPedidoMateriales)()
        ' Only PEDM documents originally in GS are selected, and they are shown in US.
        Escribir(p, "TextBox1", "IC1", "TextBox2", "IC1", "TextBox5", "PEDM", "TextBox6", "PEDM", "TextBox9", "GS", "TextBox10", "GS",
                 "Fecha1", "01/03/2025", "Fecha2", "15/03/2025", "TextBox19", "US")
        ' Choosing US fills TxtMoneda1 with its quote, 7000, which divides every total below.
        Assert.Equal("7000", p.TxtMoneda1.Text)
        Dim t As DataTable = Mostrar(p)
        ' The 02/03 total is 2 × 50000 + 100000 = 200000. The 20/03 pedido falls after Fecha2.
        Assert.Equal("02/03/2025|28,57 03/03/2025|7", Columna(t, "FECHAMOV", "TOTAL"))
        Assert.Equal("EMPRESA UNO|DOLARES|Control Uno|PEDIDO DE MATERIALES|GUARANIES|01/03/2025|15/03/2025",
                     Cabecera(t, "EMPRESA", "MONEDA", "DESSUCURSALDESDE", "DESCOMPROBANTEDESDE", "DESMONEDADESDE", "FECHADESDE", "FECHAHASTA"))
        p.cmdLimpiar.PerformClick()
        Assert.Equal("||GS|" & Now.ToString("dd/MM/yyyy"), String.Join("|", p.TextBox1.Text, p.TextBox5.Text, p.TextBox19.Text, p.Fecha1.Text))
        p.Close()

        Dim d As ControlCargaDevolucionMateriales = Abrir(Of ControlCargaDevolucionMateriales)()
        Escribir(d, "TextBox1", "IC1", "TextBox2", "IC1", "TextBox5", "DEVM", "TextBox6", "DEVM", "Fecha1", "01/03/2025", "Fecha2", "15/03/2025", "TextBox19", "US")
        t = Mostrar(d)
        ' 70000 / 7000 = 10. The 21/03 devolución falls after Fecha2.
        Assert.Equal("04/03/2025|10", Columna(t, "FECHAMOVIMIENTO", "TOTAL"))
        Assert.Equal("EMPRESA UNO|DOLARES|DEVOLUCION DE MATERIALES", Cabecera(t, "EMPRESA", "MONEDA", "DESCOMPROBANTEHASTA"))
        d.cmdLimpiar.PerformClick()
        Assert.Equal("||GS", String.Join("|", d.TextBox1.Text, d.TextBox5.Text, d.TextBox19.Text))
        d.Close()
    End Sub

    ' Rangos al revés, fechas al revés, moneda y cotización: ningún informe se abre y se dice por qué.
    <Fact>
    Public Sub LosCriteriosSeValidanAntesDeMostrar()
        Const hasta As String = "El Hasta no puede ser menor al desde. Favor Verifique...."
        ' All seven forms stay open through the loop and are closed together at the end.
        Dim formularios As Form() = {Abrir(Of RangoComprobante)(), Abrir(Of RangoOrdenTrabajoEquiposTaller)(), Abrir(Of MovimientoPresupuesto)(),
                                     Abrir(Of MovimientoPedidoMateriales)(), Abrir(Of MovimientoDevolucionMateriales)(),
                                     Abrir(Of ControlCargaPedidoMateriales)(), Abrir(Of ControlCargaDevolucionMateriales)()}
        For Each f As Form In formularios
            Dim nombre As String = f.GetType().Name
            ' Cada par desde/hasta del formulario.
            Dim pares As New List(Of String())
            ' Every form has a branch range in TextBox1 and TextBox2. Entering 2 then 1 puts the
            ' hasta below the desde.
            pares.Add(New String() {"TextBox1", "TextBox2", "2", "1"})
            Select Case nombre
                Case "RangoComprobante" : pares.Add(New String() {"TextBox3", "TextBox4", "10.0.0.9", "10.0.0.1"})
                Case "RangoOrdenTrabajoEquiposTaller" : pares.Add(New String() {"TextBox3", "TextBox4", "REP001", "AAA"})
                Case "MovimientoPresupuesto"
                    pares.Add(New String() {"TextBox3", "TextBox4", "2", "1"}) : pares.Add(New String() {"TextBox5", "TextBox6", "2", "1"})
                    pares.Add(New String() {"TextBox7", "TextBox8", "REP001", "AAA"})
                Case "MovimientoPedidoMateriales", "MovimientoDevolucionMateriales" : pares.Add(New String() {"TextBox7", "TextBox8", "REP001", "AAA"})
                ' Else covers the two ControlCarga forms: a comprobante range and a currency
                ' range, each given in reverse text order (PEDM sorts after DEVM).
                Case Else : pares.Add(New String() {"TextBox5", "TextBox6", "PEDM", "DEVM"}) : pares.Add(New String() {"TextBox9", "TextBox10", "US", "GS"})
            End Select
            ' Como quien hace clic en Mostrar: el foco ya no está en las cajas.
            C(f, "cmdMostrar").Focus()
            For Each par As String() In pares
                C(f, par(0)).Text = par(2) : C(f, par(1)).Text = par(3)
                ' Blanking the popup first ensures the message being checked comes from this
                ' Mostrar.
                MDI.WinPopup1.WinPopupMensaje = ""
                Assert.Null(Mostrar(f))
                Assert.True(hasta = Popup(), nombre & " " & par(0) & ": " & Popup())
                ' The pair is emptied so that each later pair is checked on its own.
                C(f, par(0)).Text = "" : C(f, par(1)).Text = ""
            Next
            ' RangoComprobante stops here, so the date checks below apply only to the other forms.
            If nombre = "RangoComprobante" Then Continue For

            C(f, "Fecha1").Text = "02/03/2025" : C(f, "Fecha2").Text = "01/03/2025"
            Assert.Null(Mostrar(f))
            Assert.True("La fecha desde debe ser Menor" = Popup(), nombre & ": " & Popup())
            ' 31/02 is typed rather than assigned, so the date control validates it and reports
            ' the problem.
            Escribir(f, "Fecha1", "31/02/2025")
            Assert.True("Fecha no valida" = Popup(), nombre & ": " & Popup())
            ' The taller form also stops here, so the currency checks apply to the remaining five
            ' forms.
            If nombre = "RangoOrdenTrabajoEquiposTaller" Then Continue For

            ' Sin moneda, o sin cotización, no hay informe.
            Dim moneda As Control = C(f, "TextBox19"), cotizacion As Control = C(f, "TxtMoneda1")
            ' Putting Fecha2 after Fecha1 lets the date check pass, so the currency checks are the
            ' ones reached.
            C(f, "Fecha2").Text = "03/03/2025"
            moneda.Text = ""
            Assert.Null(Mostrar(f))
            Assert.True("Debe ingresar una moneda para el informe" = Popup(), nombre & ": " & Popup())
            moneda.Text = "GS" : cotizacion.Text = ""
            Assert.Null(Mostrar(f))
            Assert.True("Debe ingresar una cotizacion" = Popup(), nombre & ": " & Popup())

            ' Una moneda sin cotización a la fecha hasta lo avisa al elegirla, con la caja de la cotización vacía.
            C(f, "Fecha2").Text = "01/01/1999" : cotizacion.Text = ""
            Escribir(f, "TextBox19", "US")
            ' The message names the hasta date taken from Fecha2.
            Assert.True("No existe una cotización cargada para la fecha 01/01/1999 , por favor ingrese una" = Popup(), nombre & ": " & Popup())
        Next
        For Each f As Form In formularios
            f.Close()
        Next
    End Sub

    <Fact>
    Public Sub SinMonedaPredeterminadaSeAvisaAlAbrir()
        Sesion.Iniciar()
        ' Currency 1 loses priority 1, so no default currency is found while the forms open.
        ' Finally restores it for the other tests.
        Sql("UPDATE MONEDA SET PRIORIDAD = 0 WHERE CODMONEDA = 1")
        Try
            For Each abre As Func(Of Form) In New Func(Of Form)() {Function() Abrir(Of MovimientoPresupuesto)(), Function() Abrir(Of MovimientoPedidoMateriales)(),
                                                                    Function() Abrir(Of MovimientoDevolucionMateriales)(), Function() Abrir(Of ControlCargaPedidoMateriales)(),
                                                                    Function() Abrir(Of ControlCargaDevolucionMateriales)()}
                MDI.WinPopup1.WinPopupMensaje = ""
                Dim f As Form = abre()
                ' The warning appears while the form opens, and TextBox19 is left blank.
                Assert.True("No existe una moneda predeterminada, por favor ingrese una" = Popup(), f.GetType().Name & ": " & Popup())
                Assert.Equal("", C(f, "TextBox19").Text)
                f.Close()
            Next
        Finally
            Sql("UPDATE MONEDA SET PRIORIDAD = 1 WHERE CODMONEDA = 1")
        End Try
    End Sub

    ' El asterisco en una fecha pone la del día y lo dice; en la fecha hasta también.
    <Fact>
    Public Sub AsteriscoEnLaFechaHastaPoneLaFechaDelDia()
        For Each f As Form In New Form() {Abrir(Of ControlCargaPedidoMateriales)(), Abrir(Of ControlCargaDevolucionMateriales)(),
                                          Abrir(Of MovimientoPedidoMateriales)(), Abrir(Of MovimientoPresupuesto)()}
            Dim fecha2 As Control = C(f, "Fecha2")
            fecha2.Text = ""
            MDI.WinPopup1.WinPopupMensaje = ""
            ' Types a single '*' keystroke into the emptied Fecha2.
            Teclear(fecha2, "*"c)
            ' The expected value is Now in dd/MM/yyyy, the format the date control shows.
            Assert.Equal(Now.ToString("dd/MM/yyyy"), fecha2.Text)
            Assert.True("Fecha actual" = Popup(), f.GetType().Name & ": " & Popup())
            f.Close()
        Next
    End Sub

End Class
