Imports Xunit
Imports System.Data.SqlClient

' Reglas de rango y filtro de los datos de informes (SentInformes.Informes) contra el SQL Server de
' prueba con el esquema del producto. Las condiciones son las que arman los formularios. Datos
' propios: sucursales 'I1', 'I2', 'I3' de la empresa 1 y 'I9' de la empresa 2 (códigos 922xx).
Public Class InformesTest

    Private ReadOnly informe As New SentInformes.Informes

    Public Sub New()
        informe.empCodigo = 1
        informe.empDescripcion = "Empresa de prueba"
        Sql("DELETE FROM DETPC WHERE CODSUCURSAL BETWEEN 92201 AND 92209; " & _
                 "DELETE FROM PC WHERE CODSUCURSAL BETWEEN 92201 AND 92209; " & _
                 "DELETE FROM OTPEDIDODETALLE WHERE CODOTPEDIDO IN (SELECT CODOTPEDIDO FROM OTPEDIDOCABECERA WHERE CODSUCURSAL = 92201); " & _
                 "DELETE FROM OTPEDIDOCABECERA WHERE CODSUCURSAL = 92201; " & _
                 "DELETE FROM PRODUCTOSUCURSAL WHERE CODPRODUCTO = 92201; " & _
                 "DELETE FROM PRODUCTOS WHERE CODPRODUCTO = 92201; " & _
                 "DELETE FROM SUCURSAL WHERE CODSUCURSAL BETWEEN 92201 AND 92209; " & _
                 "DELETE FROM TIPOCOMPROBANTE WHERE CODCOMPROBANTE = 92201; " & _
                 "DELETE FROM MONEDA WHERE CODMONEDA IN (92201, 92202); " & _
                 "DELETE FROM OTTECNICO WHERE CODTECNICO = 92201")
        Sql("INSERT INTO SUCURSAL (CODSUCURSAL, NUMSUCURSAL, DESSUCURSAL, CODEMPRESA) VALUES (92201, 'I1', 'Informe Uno', 1); " & _
                 "INSERT INTO SUCURSAL (CODSUCURSAL, NUMSUCURSAL, DESSUCURSAL, CODEMPRESA) VALUES (92202, 'I2', 'Informe Dos', 1); " & _
                 "INSERT INTO SUCURSAL (CODSUCURSAL, NUMSUCURSAL, DESSUCURSAL, CODEMPRESA) VALUES (92203, 'I3', 'Informe Tres', 1); " & _
                 "INSERT INTO SUCURSAL (CODSUCURSAL, NUMSUCURSAL, DESSUCURSAL, CODEMPRESA) VALUES (92209, 'I9', 'Informe Otra', 2)")
    End Sub

    ' Una PC por sucursal, con un rango del comprobante 92201.
    Private Sub CargarPcs()
        Sql("INSERT INTO TIPOCOMPROBANTE (CODCOMPROBANTE, NUMTIPOCOMPRO, DESCOMPROBANTE, CODEMPRESA) VALUES (92201, 'IPR', 'Informe Prueba', 1)")
        For Each s As Integer In New Integer() {1, 2, 3, 9}
            Dim empresa As Integer = If(s = 9, 2, 1)
            Sql("INSERT INTO PC (IP, NOMBRE, DESCRIPCION, CODSUCURSAL, CODEMPRESA) VALUES ('10.22.0." & s & "', 'PC" & s & "', 'Caja', 9220" & s & ", " & empresa & "); " & _
                     "INSERT INTO DETPC (CODEMPRESA, CODSUCURSAL, IP, CODCOMPROBANTE, RANGO1, RANGO2, ULTIMO, IMPRESORA, ACTIVO) " & _
                     "VALUES (" & empresa & ", 9220" & s & ", '10.22.0." & s & "', 92201, 1, 100, 0, 'PDF', 1)")
        Next
    End Sub

    Private Shared Function Columna(ByVal ds As DataSet, ByVal nombre As String) As List(Of String)
        Dim lista As New List(Of String)
        For Each fila As DataRow In ds.Tables(0).Rows
            lista.Add(CStr(fila(nombre)))
        Next
        Return lista
    End Function

    ' Solo las filas propias de la prueba (otras pruebas cargan sus sucursales en la misma base).
    Private Shared Function Propias(ByVal lista As List(Of String)) As List(Of String)
        Return lista.FindAll(Function(v) v.StartsWith("10.22.0."))
    End Function

    <Theory>
    <InlineData("", "10.22.0.1 10.22.0.2 10.22.0.3")>
    <InlineData("AND S.NUMSUCURSAL >= 'I1' AND S.NUMSUCURSAL <= 'I3' AND PC.IP >= '10.22.0.2' AND PC.IP <= '10.22.0.2' ", "10.22.0.2")>
    Public Sub RangoVacioEsTodoYElRangoVaDesdeHasta(ByVal condicion As String, ByVal esperadas As String)
        CargarPcs()
        Dim ds As DataSet = informe.infRangoComprobante("desde", "hasta", "", "", condicion)

        ' Solo la empresa del usuario: la PC de la sucursal 'I9' (empresa 2) nunca aparece.
        Assert.Equal(esperadas, String.Join(" ", Propias(Columna(ds, "IP")).ToArray()))
        Dim t As DataTable = ds.Tables("infRangoComprobante")
        Assert.Equal("Empresa de prueba", t.Rows(0)("EMPRESA"))
        Assert.Equal("desde", t.Rows(0)("DESSUCURSALDESDE"))
    End Sub

    ' Pedidos de la sucursal 'I1' en las fechas dadas, grabados por el propio PedidoMateriales, en
    ' la moneda 92202 a 5.000 por unidad de la principal (92201); cada uno con 2 unidades a 10.
    Private Sub CargarPedidos(ByVal ParamArray fechas() As String)
        Sql("INSERT INTO MONEDA (CODMONEDA, NUMMONEDA, DESMONEDA, DECIMALES, PRIORIDAD, CODEMPRESA) VALUES (92201, 'IP', 'Principal', 0, 0, 1); " & _
                 "INSERT INTO MONEDA (CODMONEDA, NUMMONEDA, DESMONEDA, DECIMALES, PRIORIDAD, CODEMPRESA) VALUES (92202, 'IE', 'Extranjera', 2, 0, 1); " & _
                 "INSERT INTO TIPOCOMPROBANTE (CODCOMPROBANTE, NUMTIPOCOMPRO, DESCOMPROBANTE, CODEMPRESA) VALUES (92201, 'IPR', 'Informe Prueba', 1); " & _
                 "INSERT INTO OTTECNICO (CODTECNICO, NUMTECNICO, DESTECNICO, RECEPCION, CODEMPRESA) VALUES (92201, 'IT', 'Tecnico Informe', 0, 1); " & _
                 "INSERT INTO PRODUCTOS (CODPRODUCTO, CODIGOBARRA, DESPRODUCTO, CODEMPRESA) VALUES (92201, 'IPROD', 'Producto Informe', 1); " & _
                 "INSERT INTO DETPC (CODEMPRESA, CODSUCURSAL, IP, CODCOMPROBANTE, RANGO1, RANGO2, ULTIMO, ACTIVO) VALUES (1, 92201, '10.22.0.1', 92201, 1, 100, 0, 1)")
        Dim detalle As New DataTable
        For Each c As String In New String() {"CODPRODUCTO", "CANTIDAD", "PRECIO", "COSTOULTIMO", "COSTOPP", "PORCENTAJEIVA", "ESTADO", "CODMONEDA"}
            detalle.Columns.Add(c)
        Next
        detalle.Rows.Add("92201", "2", "10", "0", "0", "10", "1", "92202")
        For Each fecha As String In fechas
            Assert.True(New SentPedidoMateriales.PedidoMateriales().Insertar(fecha, 92201, 0, 92202, "5000", "1", detalle, "10.22.0.1", 92201, 92201, 1, 1))
        Next
    End Sub

    Private Function ControlCarga(ByVal codMoneda As Long, ByVal cotizacion As String, ByVal condiciones As String) As DataTable
        Return informe.infControlCargaPedidoMateriales(codMoneda, "", cotizacion, 2, "I1", "", "I1", "", "", "", "", "", "", "", "", "", "", "", _
                                                       "", "", "AND S.NUMSUCURSAL >= 'I1' AND S.NUMSUCURSAL <= 'I1' " & condiciones, 0).Tables(0)
    End Function

    <Fact>
    Public Sub LasFechasIncluyenAmbosExtremos()
        CargarPedidos("29/02/2024", "01/03/2024", "31/03/2024", "01/04/2024")

        ' Como ControlCargaPedidoMateriales: BETWEEN de las dos fechas.
        Dim t As DataTable = ControlCarga(92202, "1", " AND PM.FECHAMOV BETWEEN CAST('01/03/2024' AS DATETIME ) AND CAST('31/03/2024' AS DATETIME ) ")
        Assert.Equal("01/03/2024 31/03/2024", String.Join(" ", Columna(t.DataSet, "FECHAMOV").ToArray()))

        ' Solo desde: sin límite hacia adelante.
        t = ControlCarga(92202, "1", " AND  PM.FECHAMOV  >= CAST('31/03/2024' AS DATETIME ) ")
        Assert.Equal("31/03/2024 01/04/2024", String.Join(" ", Columna(t.DataSet, "FECHAMOV").ToArray()))
    End Sub

    <Fact>
    Public Sub ElTotalSeExpresaEnLaMonedaPedida()
        CargarPedidos("01/03/2024")

        ' En la moneda del pedido, tal cual: 2 x 10.
        Assert.Equal(20D, CDec(ControlCarga(92202, "1", "").Rows(0)("TOTAL")))
        ' En la principal, a la cotización del pedido.
        Assert.Equal(100000D, CDec(ControlCarga(92201, "1", "").Rows(0)("TOTAL")))
        ' En otra moneda, dividido por la cotización pedida (texto como lo muestra TxtMoneda).
        Assert.Equal(12.5D, CDec(ControlCarga(92203, "8.000,00", "").Rows(0)("TOTAL")))
    End Sub

End Class
