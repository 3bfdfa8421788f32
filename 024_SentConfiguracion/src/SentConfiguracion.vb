Imports System.Data.SqlClient

''' <summary>
''' Configuración general y de ventas de la empresa. Los lectores se devuelven abiertos: al
''' cerrarlos quien los lee se cierra también la conexión.
''' </summary>
Public Class Configuracion

#Region "Atributos"
    ''' <summary>
    ''' Each search passes this object's Abrir the shared connection before running its query, and
    ''' the class itself never closes that connection afterwards.
    ''' </summary>
    Private ser As New BD.ABD
    Private sqlc As New SqlConnection
    ''' <summary>
    ''' Both searches reuse this one command, so each call resets its Connection, CommandText and
    ''' Parameters before executing.
    ''' </summary>
    Private cmd As New SqlCommand
    Private sql As String
    ''' <summary>
    ''' Holds only the reader from the most recent search; the caller that receives it owns it and
    ''' must close it.
    ''' </summary>
    Private dr As SqlDataReader
#End Region

#Region "BuscarConfiguracion"
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    'Configuracion general: monedas, decimales, formato de fecha,
    'colores, tamaños de letra, conceptos y cuentas de diferencia de
    'cambio. Los valores se cargan en variables String, por eso
    'ningun campo se devuelve nulo.
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Public Function BuscarConfiguracion(ByVal codEmpresa As Long) As SqlDataReader

        ' The connection opened here stays open after the method returns, and it stays open if the
        ' caller never closes the returned reader.
        ser.Abrir(sqlc)

        sql = ""
        ' Every column is wrapped in ISNULL, so text columns come back as '' after RTRIM and
        ' numeric ones as 0. The two LEFT OUTER JOINs look up PLANCUENTAS once per
        ' exchange-difference account, under the aliases CP and CC. If CUEDIFCAMPAGO matches no
        ' CODPLANCUENTA, the configuration row is still returned, with NUMDIFCAMPAGO and
        ' DESDIFCAMPAGO as ''. If the company has no CONFIGURACION row, the reader has no rows and
        ' the caller's first Read returns False.
        sql = "SELECT ISNULL(RTRIM(C.MONEDA1), '') AS MONEDA1, ISNULL(RTRIM(C.MONEDA2), '') AS MONEDA2, " & _
              "ISNULL(C.CANDECIMALESIMPORTE, 0) AS CANDECIMALESIMPORTE, ISNULL(C.CANDECIMALESCANTIDAD, 0) AS CANDECIMALESCANTIDAD, " & _
              "ISNULL(RTRIM(C.FORMATOFECHA), '') AS FORMATOFECHA, " & _
              "ISNULL(RTRIM(C.PRODUCTO1), '') AS PRODUCTO1, ISNULL(RTRIM(C.PRODUCTO2), '') AS PRODUCTO2, ISNULL(RTRIM(C.PRODUCTO3), '') AS PRODUCTO3, " & _
              "ISNULL(RTRIM(C.PRODUCTO4), '') AS PRODUCTO4, ISNULL(RTRIM(C.PRODUCTO5), '') AS PRODUCTO5, " & _
              "ISNULL(C.CALCIVA, 0) AS CALCIVA, ISNULL(C.CALCDESC, 0) AS CALCDESC, ISNULL(C.COSTOPP, 0) AS COSTOPP, " & _
              "ISNULL(RTRIM(C.COLOR1), '') AS COLOR1, ISNULL(RTRIM(C.COLOR2), '') AS COLOR2, ISNULL(RTRIM(C.COLOR3), '') AS COLOR3, " & _
              "ISNULL(RTRIM(C.COLOR4), '') AS COLOR4, ISNULL(RTRIM(C.COLOR5), '') AS COLOR5, ISNULL(RTRIM(C.COLOR6), '') AS COLOR6, " & _
              "ISNULL(RTRIM(C.COLOR7), '') AS COLOR7, ISNULL(RTRIM(C.COLOR8), '') AS COLOR8, ISNULL(RTRIM(C.COLOR9), '') AS COLOR9, " & _
              "ISNULL(RTRIM(C.COLOR10), '') AS COLOR10, " & _
              "ISNULL(C.TAMANO1, 0) AS TAMANO1, ISNULL(C.TAMANO2, 0) AS TAMANO2, ISNULL(C.TAMANO3, 0) AS TAMANO3, " & _
              "ISNULL(C.TAMANO4, 0) AS TAMANO4, ISNULL(C.TAMANO5, 0) AS TAMANO5, ISNULL(C.TAMANO6, 0) AS TAMANO6, " & _
              "ISNULL(C.CONCOMPRAS, 0) AS CONCOMPRAS, ISNULL(C.CONVENTAS, 0) AS CONVENTAS, ISNULL(C.CONCAJA, 0) AS CONCAJA, " & _
              "ISNULL(C.CONCOBROS, 0) AS CONCOBROS, ISNULL(C.CONPAGOS, 0) AS CONPAGOS, ISNULL(C.CONBANCOS, 0) AS CONBANCOS, " & _
              "ISNULL(C.CONDEVO, 0) AS CONDEVO, ISNULL(C.CONTRANSFER, 0) AS CONTRANSFER, ISNULL(C.CONAJUSTE, 0) AS CONAJUSTE, " & _
              "ISNULL(C.CONTARJE, 0) AS CONTARJE, ISNULL(C.CONNDEBITO, 0) AS CONNDEBITO, ISNULL(C.CONNCREDITO, 0) AS CONNCREDITO, " & _
              "ISNULL(C.CONRETENPRO, 0) AS CONRETENPRO, ISNULL(C.CONRETENCLI, 0) AS CONRETENCLI, " & _
              "ISNULL(C.CUEDIFCAMPAGO, 0) AS CUEDIFCAMPAGO, ISNULL(C.CUEDIFCAMCOBRO, 0) AS CUEDIFCAMCOBRO, " & _
              "ISNULL(RTRIM(CP.NUMPLANCUENTA), '') AS NUMDIFCAMPAGO, ISNULL(RTRIM(CC.NUMPLANCUENTA), '') AS NUMDIFCAMCOBRO, " & _
              "ISNULL(RTRIM(CP.DESPLANCUENTA), '') AS DESDIFCAMPAGO, ISNULL(RTRIM(CC.DESPLANCUENTA), '') AS DESDIFCAMCOBRO " & _
              "FROM CONFIGURACION C " & _
              "LEFT OUTER JOIN PLANCUENTAS CP ON C.CUEDIFCAMPAGO = CP.CODPLANCUENTA " & _
              "LEFT OUTER JOIN PLANCUENTAS CC ON C.CUEDIFCAMCOBRO = CC.CODPLANCUENTA " & _
              "WHERE C.CODEMPRESA = @CODEMPRESA"

        cmd.Connection = sqlc
        cmd.CommandText = sql
        ' Clearing is needed because the command is shared; without it, a second call would add
        ' another @CODEMPRESA beside the one left from the previous search.
        cmd.Parameters.Clear()
        cmd.Parameters.AddWithValue("@CODEMPRESA", codEmpresa)
        ' Al cerrar el lector se cierra la conexion.
        dr = cmd.ExecuteReader(CommandBehavior.CloseConnection)
        ' The reader is returned before its first row, so the caller must call Read before reading
        ' any column.
        Return dr

    End Function
#End Region

#Region "BuscarConfiguracionStock"
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    'Configuracion de ventas y stock de la empresa (VENTASCONFIG).
    'El cliente general se guarda en CLIENTE y se lee como CLIENTES.
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Public Function BuscarConfiguracionStock(ByVal codEmpresa As Long) As SqlDataReader

        ' Opens the same shared connection as BuscarConfiguracion, so the reader from that search
        ' should be closed before this one is requested.
        ser.Abrir(sqlc)

        sql = ""
        ' Callers must read the columns by these aliases, which mix upper and lower case. Each
        ' flag or number missing in VENTASCONFIG comes back as 0, and a company without a row
        ' yields an empty reader.
        sql = "SELECT ISNULL(V.PORCIENTODESCUENTO, 0) AS PorcientoDescuento, ISNULL(V.CONTROLLIMITE, 0) AS ControlLimite, " & _
              "ISNULL(V.MODIFICAPRECIO, 0) AS ModificaPrecio, ISNULL(V.STOCKNEGATIVO, 0) AS StockNegativo, " & _
              "ISNULL(V.MAYORISTA, 0) AS MAYORISTA, ISNULL(V.MINORISTA, 0) AS MINORISTA, ISNULL(V.CLIENTE, 0) AS CLIENTES, " & _
              "ISNULL(V.RANGOCOMPROBANTE, 0) AS RANGOCOMPROBANTE, ISNULL(V.RANGOTICKET, 0) AS RANGOTICKET, " & _
              "ISNULL(V.PRODUCTODESCUENTO, 0) AS PRODUCTODESCUENTO, ISNULL(V.VENCIMIENTOFACTURA, 0) AS VencimientoFactura " & _
              "FROM VENTASCONFIG V WHERE V.CODEMPRESA = @CODEMPRESA"

        cmd.Connection = sqlc
        cmd.CommandText = sql
        cmd.Parameters.Clear()
        ' The company code is the only parameter; it replaces whatever the previous search left on
        ' the shared command.
        cmd.Parameters.AddWithValue("@CODEMPRESA", codEmpresa)
        ' With CloseConnection, closing this reader also closes sqlc, so it is ready for the next
        ' call to open it again.
        dr = cmd.ExecuteReader(CommandBehavior.CloseConnection)
        Return dr

    End Function
#End Region

End Class
