Imports System.Data.SqlClient
Imports System.Data

''' <summary>
''' Datos de los informes. Cada función devuelve el DataSet que recibe su informe de Reportes:
''' una tabla con el nombre del informe, una fila por línea, con el nombre de la empresa y los
''' criterios pedidos como columnas. La condición que arman los formularios ("AND S.NUMSUCURSAL
''' >= '..' ...") se agrega tal cual, por eso cada consulta usa los alias que esa condición nombra.
''' </summary>
Public Class Informes

    '--------------------------------------------------------------------------------------------------
    '				    VARIABLES
    '--------------------------------------------------------------------------------------------------

    '-- Empresa del usuario (la asigna Principal al ingresar) --
    Public empCodigo As Long
    Public empDescripcion As String

    '-- Variables de conexión --
    Dim ser As New BD.ABD
    ''' <summary>
    ''' One connection serves the whole instance; it is handed to ser.Abrir and ser.Cerrar around
    ''' each fill in Cargar.
    ''' </summary>
    Dim sqlc As New SqlConnection
    ''' <summary>
    ''' Shared command: a public function sets sql, adds its parameters here and then calls Cargar,
    ''' which runs the command and clears the parameters in its Finally. Parameters therefore last
    ''' for a single report. Two reports must not be prepared on the same instance at the same time,
    ''' or both sets of parameters would end up on this one command.
    ''' </summary>
    Dim cmd As New SqlCommand
    ''' <summary>
    ''' A new adapter is built over the shared command in each Cargar.
    ''' </summary>
    Dim da As SqlDataAdapter
    ''' <summary>
    ''' Query text of the report being prepared, read by Cargar.
    ''' </summary>
    Dim sql As String

    '-- Cabecera común de la orden de trabajo (alias OT) --
    Const columnasOT As String = " SELECT OT.CODOT, RTRIM(S.NUMSUCURSAL) AS NUMSUCURSAL, RTRIM(S.DESSUCURSAL) AS DESSUCURSAL, " & _
          " RTRIM(TC.NUMTIPOCOMPRO) AS NUMTIPOCOMPRO, RTRIM(TC.DESCOMPROBANTE) AS DESCOMPROBANTE, OT.NUMOT, " & _
          " CONVERT(VARCHAR(10), OT.FECHAMOVIMIENTO, 103) AS FECHAMOVIMIENTO, " & _
          " RTRIM(CL.NUMCLIENTE) AS NUMCLIENTE, RTRIM(CL.APELLIDO) + ' ' + RTRIM(CL.NOMBRE) AS DESCLIENTE, " & _
          " RTRIM(CL.TELEFONO) AS TELEFONO, RTRIM(T.NUMTECNICO) AS NUMTECNICO, RTRIM(T.DESTECNICO) AS DESTECNICO, " & _
          " ISNULL(RTRIM(TS.DESTIPOSERVICIO), '') AS DESTIPOSERVICIO, OT.MARCA, OT.MODELO, OT.ESN, " & _
          " ISNULL(OT.ESTADO, 0) AS GARANTIA, RTRIM(OT.OBSERVACION) AS OBSERVACION, ISNULL(OT.TOTALOT, 0) AS TOTALOT, " & _
          " ISNULL(CONVERT(VARCHAR(10), OT.FECHARECEPCION, 103), '') AS FECHARECEPCION, " & _
          " ISNULL(OT.HORARECEPCION, '00:00:00') AS HORARECEPCION, " & _
          " ISNULL(CONVERT(VARCHAR(10), OT.FECHAPROMETIDO, 103), '') AS FECHAPROMETIDO, " & _
          " ISNULL(OT.HORAPROMETIDO, '00:00:00') AS HORAPROMETIDO "
    ''' <summary>
    ''' Joins used by columnasOT. Sucursal, comprobante, cliente and técnico are inner joins, so an
    ''' order whose code has no match in any of those tables returns no rows. The tipo de servicio
    ''' is optional and its description comes out empty. The three ImpOrdenTrabajo functions append
    ''' their own columns after columnasOT and their own joins after this text, in that order,
    ''' because the extra columns must come before FROM.
    ''' </summary>
    Const tablasOT As String = " FROM OTCABECERA OT INNER JOIN SUCURSAL S ON OT.CODSUCURSAL = S.CODSUCURSAL " & _
          " INNER JOIN TIPOCOMPROBANTE TC ON OT.CODCOMPROBANTE = TC.CODCOMPROBANTE " & _
          " INNER JOIN CLIENTES CL ON OT.CODCLIENTE = CL.CODCLIENTE " & _
          " INNER JOIN OTTECNICO T ON OT.CODTECNICO = T.CODTECNICO " & _
          " LEFT OUTER JOIN TIPOSERVICIO TS ON OT.CODTIPOSERVICIO = TS.CODTIPOSERVICIO "

    '********************************************************************************************************
    '	Rutina:		ImpOrdenTrabajo (orden de trabajo con sus problemas; también los rótulos)
    '********************************************************************************************************
    Public Function ImpOrdenTrabajo(ByVal codOT As Long) As DataSet
        ' Header columns come from columnasOT, with dates as text in style 103 (dd/mm/yyyy) and an
        ' empty text or 00:00:00 when a date or hour is NULL. The problem detail is a left join,
        ' so the header repeats on each problem line, and an order with no problems still gives
        ' one row with PROBLEMA empty.
        sql = columnasOT & ", ISNULL(RTRIM(OTPD.DESCRIPCION), '') AS PROBLEMA " & _
              tablasOT & _
              " LEFT OUTER JOIN OTPROBLEMADETALLE OTPD ON OTPD.CODOT = OT.CODOT " & _
              " WHERE OT.CODOT = @CODOT " & _
              " ORDER BY OTPD.CODDETALLE"
        ' Only @CODOT is needed; this query has no company filter, so the code alone picks the
        ' order.
        cmd.Parameters.AddWithValue("@CODOT", codOT)
        ' No criteria are passed, so Cargar adds only the EMPRESA column.
        Return Cargar("impOrdenTrabajo")
    End Function

    '********************************************************************************************************
    '	Rutina:		ImpOrdenTrabajoSolucion (orden de trabajo con la solución: repuestos y servicios)
    '********************************************************************************************************
    Public Function ImpOrdenTrabajoSolucion(ByVal codOT As Long) As DataSet
        ' Same header, with one row per solution line. IMPORTE is CANTIDAD * PRECIO for each line
        ' and becomes 0 when either is NULL; for example, 3 units at 12.50 give 37.50. Moneda and
        ' producto come through left joins, so a line without them keeps its row with empty texts.
        sql = columnasOT & ", ISNULL(RTRIM(PRO.CODIGOBARRA), '') AS CODIGOBARRA, ISNULL(RTRIM(OTPS.DESCRIPCION), '') AS SOLUCION, " & _
              " ISNULL(OTPS.CANTIDAD, 0) AS CANTIDAD, ISNULL(OTPS.PRECIO, 0) AS PRECIO, ISNULL(OTPS.PORCENTAJEIVA, 0) AS PORCENTAJEIVA, " & _
              " ISNULL(OTPS.CANTIDAD * OTPS.PRECIO, 0) AS IMPORTE, " & _
              " ISNULL(RTRIM(M.NUMMONEDA), '') AS NUMMONEDA, ISNULL(RTRIM(M.DESMONEDA), '') AS DESMONEDA " & _
              tablasOT & _
              " LEFT OUTER JOIN OTPROBLEMASOLUCION OTPS ON OTPS.CODOT = OT.CODOT " & _
              " LEFT OUTER JOIN MONEDA M ON OTPS.CODMONEDA = M.CODMONEDA " & _
              " LEFT OUTER JOIN PRODUCTOS PRO ON PRO.CODPRODUCTO = OTPS.CODPRODUCTO " & _
              " WHERE OT.CODOT = @CODOT " & _
              " ORDER BY OTPS.CODDETALLE"
        cmd.Parameters.AddWithValue("@CODOT", codOT)
        ' No conversion or rounding is applied here; each line shows the moneda stored with it.
        Return Cargar("impOrdenTrabajoSolucion")
    End Function

    '********************************************************************************************************
    '	Rutina:		ImpOrdenTrabajoManoObra (orden de trabajo con la mano de obra por técnico)
    '********************************************************************************************************
    Public Function ImpOrdenTrabajoManoObra(ByVal codOT As Long) As DataSet
        ' Labour lines, each with the técnico who did the work (alias TM, shown as NUMTECNICOMO
        ' and DESTECNICOMO) next to the order's own técnico from the header (alias T). Hours and
        ' importe fall back to 0 when NULL.
        sql = columnasOT & ", ISNULL(RTRIM(TM.NUMTECNICO), '') AS NUMTECNICOMO, ISNULL(RTRIM(TM.DESTECNICO), '') AS DESTECNICOMO, " & _
              " ISNULL(RTRIM(OTMO.DESCRIPCION), '') AS MANOOBRA, ISNULL(CONVERT(VARCHAR(10), OTMO.FECHAMOV, 103), '') AS FECHAMOV, " & _
              " ISNULL(OTMO.HORASTRAB, 0) AS HORASTRAB, ISNULL(OTMO.IMPORTE, 0) AS IMPORTE " & _
              tablasOT & _
              " LEFT OUTER JOIN OTMANOOBRA OTMO ON OTMO.CODOT = OT.CODOT " & _
              " LEFT OUTER JOIN OTTECNICO TM ON OTMO.CODTECNICO = TM.CODTECNICO " & _
              " WHERE OT.CODOT = @CODOT " & _
              " ORDER BY OTMO.CODDETALLE"
        cmd.Parameters.AddWithValue("@CODOT", codOT)
        Return Cargar("impOrdenTrabajoManoObra")
    End Function

    '********************************************************************************************************
    '	Rutina:		ImpRecepcion (recepción de equipos con su detalle)
    '********************************************************************************************************
    Public Function ImpRecepcion(ByVal codRecepcion As Long) As DataSet
        ' Stand-alone query for a reception. The header joins are inner; the detail and its tipo
        ' de servicio are left joins, so a reception without lines still gives one row with
        ' CANTIDAD 0 and empty texts. Rows follow RD.LINEA.
        sql = " SELECT R.CODRECEPCION, R.NUMRECEPCION, RTRIM(S.NUMSUCURSAL) AS NUMSUCURSAL, RTRIM(S.DESSUCURSAL) AS DESSUCURSAL, " & _
              " RTRIM(TC.NUMTIPOCOMPRO) AS NUMTIPOCOMPRO, RTRIM(TC.DESCOMPROBANTE) AS DESCOMPROBANTE, " & _
              " CONVERT(VARCHAR(10), R.FECHARECEPCION, 103) AS FECHARECEPCION, " & _
              " RTRIM(CL.NUMCLIENTE) AS NUMCLIENTE, RTRIM(CL.APELLIDO) + ' ' + RTRIM(CL.NOMBRE) AS DESCLIENTE, " & _
              " RTRIM(CL.TELEFONO) AS TELEFONO, ISNULL(RTRIM(R.CONTACTO), '') AS CONTACTO, " & _
              " RTRIM(T.NUMTECNICO) AS NUMTECNICO, RTRIM(T.DESTECNICO) AS DESTECNICO, " & _
              " ISNULL(R.NROCHAPA, '') AS NROCHAPA, ISNULL(R.MARCAVEHICULO, '') AS MARCAVEHICULO, " & _
              " ISNULL(R.TIPOVEHICULO, '') AS TIPOVEHICULO, ISNULL(R.NROINYECTOR, '') AS NROINYECTOR, " & _
              " ISNULL(R.NROTURBO, '') AS NROTURBO, ISNULL(R.CHOFER, '') AS CHOFER, ISNULL(R.NROBOMBA, '') AS NROBOMBA, " & _
              " ISNULL(RTRIM(TS.NUMTIPOSERVICIO), '') AS NUMTIPOSERVICIO, ISNULL(RTRIM(TS.DESTIPOSERVICIO), '') AS DESTIPOSERVICIO, " & _
              " ISNULL(RD.CANTIDAD, 0) AS CANTIDAD, ISNULL(RD.FALLA, '') AS FALLA, ISNULL(RD.OBSERVACION, '') AS OBSERVACION " & _
              " FROM OTRECEPCION R INNER JOIN SUCURSAL S ON R.CODSUCURSAL = S.CODSUCURSAL " & _
              " INNER JOIN TIPOCOMPROBANTE TC ON R.CODCOMPROBANTE = TC.CODCOMPROBANTE " & _
              " INNER JOIN CLIENTES CL ON R.CODCLIENTE = CL.CODCLIENTE " & _
              " INNER JOIN OTTECNICO T ON R.CODTECNICO = T.CODTECNICO " & _
              " LEFT OUTER JOIN OTRECEPCIONDETALLE RD ON RD.CODRECEPCION = R.CODRECEPCION " & _
              " LEFT OUTER JOIN TIPOSERVICIO TS ON RD.CODTIPOSERVICIO = TS.CODTIPOSERVICIO " & _
              " WHERE R.CODRECEPCION = @CODRECEPCION " & _
              " ORDER BY RD.LINEA"
        ' The reception code is the only parameter; as in the other Imp functions, no company
        ' filter is applied.
        cmd.Parameters.AddWithValue("@CODRECEPCION", codRecepcion)
        Return Cargar("impRecepcion")
    End Function

    '********************************************************************************************************
    '	Rutina:		ImpPresupuesto (presupuesto con su detalle; importes con canDecimales decimales)
    '********************************************************************************************************
    Public Function ImpPresupuesto(ByVal presupuesto As String, ByVal canDecimales As Integer) As DataSet
        ' Totals, price and importe are rounded on the server to @DECIMALES places. IMPORTE rounds
        ' the unrounded product: with 0 decimals, a price of 10.4 shows as 10, but 3 units give
        ' ROUND(31.2, 0) = 31, not 30. The detail and product are left joins, so a budget with no
        ' lines still returns its header once.
        sql = " SELECT PV.CODPRESUPUESTO, PV.NUMPRESUPUESTO, CONVERT(VARCHAR(10), PV.FECHAPRESUPUESTO, 103) AS FECHAPRESUPUESTO, " & _
              " PV.VALIDEZ, PV.MODALIDADPAGO, PV.TIPOVENTA, ISNULL(RTRIM(PV.DIRENVIO), '') AS DIRENVIO, " & _
              " RTRIM(S.NUMSUCURSAL) AS NUMSUCURSAL, RTRIM(S.DESSUCURSAL) AS DESSUCURSAL, " & _
              " RTRIM(TC.NUMTIPOCOMPRO) AS NUMTIPOCOMPRO, RTRIM(TC.DESCOMPROBANTE) AS DESCOMPROBANTE, " & _
              " RTRIM(CL.NUMCLIENTE) AS NUMCLIENTE, RTRIM(CL.APELLIDO) + ' ' + RTRIM(CL.NOMBRE) AS DESCLIENTE, " & _
              " ISNULL(RTRIM(CL.RUC), '') AS RUC, ISNULL(RTRIM(CL.TELEFONO), '') AS TELEFONO, " & _
              " ISNULL(RTRIM(VE.NUMVENDEDOR), '') AS NUMVENDEDOR, ISNULL(RTRIM(VE.DESVENDEDOR), '') AS DESVENDEDOR, " & _
              " RTRIM(M.NUMMONEDA) AS NUMMONEDA, RTRIM(M.DESMONEDA) AS DESMONEDA, " & _
              " ROUND(PV.TOTALEXENTA, @DECIMALES) AS TOTALEXENTA, ROUND(PV.TOTALGRAVADA, @DECIMALES) AS TOTALGRAVADA, " & _
              " ROUND(PV.TOTALIVA, @DECIMALES) AS TOTALIVA, ROUND(PV.TOTALDESCUENTO, @DECIMALES) AS TOTALDESCUENTO, " & _
              " PD.LINEANUMERO, RTRIM(P.CODIGOBARRA) AS CODIGOBARRA, RTRIM(P.DESPRODUCTO) AS DESPRODUCTO, " & _
              " ISNULL(PD.OBSERVACION, '') AS OBSERVACION, PD.CANTIDAD, ROUND(PD.PRECIOVENTANETO, @DECIMALES) AS PRECIO, " & _
              " PD.DESCUENTO, PD.IVA, ROUND(PD.CANTIDAD * PD.PRECIOVENTANETO, @DECIMALES) AS IMPORTE " & _
              " FROM PRESUPUESTOVENTAS PV INNER JOIN SUCURSAL S ON PV.CODSUCURSAL = S.CODSUCURSAL " & _
              " INNER JOIN TIPOCOMPROBANTE TC ON PV.CODCOMPROBANTE = TC.CODCOMPROBANTE " & _
              " INNER JOIN CLIENTES CL ON PV.CODCLIENTE = CL.CODCLIENTE " & _
              " INNER JOIN MONEDA M ON PV.CODMONEDA = M.CODMONEDA " & _
              " LEFT OUTER JOIN VENDEDOR VE ON PV.CODVENDEDOR = VE.CODVENDEDOR " & _
              " LEFT OUTER JOIN PRESUPUESTOVENTASDETALLE PD ON PD.CODPRESUPUESTO = PV.CODPRESUPUESTO " & _
              " LEFT OUTER JOIN PRODUCTOS P ON PD.CODPRODUCTO = P.CODPRODUCTO " & _
              " WHERE PV.CODPRESUPUESTO = @CODPRESUPUESTO " & _
              " ORDER BY PD.LINEANUMERO"
        ' The number arrives as text. Val reads its leading digits, so 152 gives 152, and text
        ' without leading digits gives 0, which matches no budget. CLng rounds away any decimal
        ' part.
        cmd.Parameters.AddWithValue("@CODPRESUPUESTO", CLng(Val(presupuesto)))
        cmd.Parameters.AddWithValue("@DECIMALES", canDecimales)
        ' DECIMALES is bound for ROUND and also copied into a column for the report.
        Return Cargar("impPresupuesto", "DECIMALES", canDecimales)
    End Function

    '********************************************************************************************************
    '	Rutina:		impPedidoMateriales (pedido de materiales con su detalle)
    '********************************************************************************************************
    Public Function impPedidoMateriales(ByVal codPedido As Long, ByVal desMoneda As String, ByVal canDecimales As Integer, _
                                        ByVal cotizacion As String) As DataSet
        ' One row per requested material, with price and importe rounded to @DECIMALES. NUMOT is 0
        ' when the request is not tied to an order, through the left join to OTCABECERA.
        sql = " SELECT PM.CODOTPEDIDO, PM.NUMOTPEDIDO, CONVERT(VARCHAR(10), PM.FECHAMOV, 103) AS FECHAMOV, " & _
              " RTRIM(S.NUMSUCURSAL) AS NUMSUCURSAL, RTRIM(S.DESSUCURSAL) AS DESSUCURSAL, " & _
              " RTRIM(T.NUMTIPOCOMPRO) AS NUMTIPOCOMPRO, RTRIM(T.DESCOMPROBANTE) AS DESCOMPROBANTE, " & _
              " RTRIM(TE.NUMTECNICO) AS NUMTECNICO, RTRIM(TE.DESTECNICO) AS DESTECNICO, ISNULL(OT.NUMOT, 0) AS NUMOT, " & _
              " RTRIM(P.CODIGOBARRA) AS CODIGOBARRA, RTRIM(P.DESPRODUCTO) AS DESPRODUCTO, PD.CANTIDAD, " & _
              " ROUND(PD.PRECIO, @DECIMALES) AS PRECIO, ROUND(PD.CANTIDAD * PD.PRECIO, @DECIMALES) AS IMPORTE " & _
              " FROM OTPEDIDOCABECERA PM INNER JOIN SUCURSAL S ON PM.CODSUCURSAL = S.CODSUCURSAL " & _
              " INNER JOIN TIPOCOMPROBANTE T ON PM.CODCOMPROBANTE = T.CODCOMPROBANTE " & _
              " INNER JOIN OTTECNICO TE ON PM.CODTECNICO = TE.CODTECNICO " & _
              " LEFT OUTER JOIN OTCABECERA OT ON PM.CODOT = OT.CODOT " & _
              " LEFT OUTER JOIN OTPEDIDODETALLE PD ON PD.CODOTPEDIDO = PM.CODOTPEDIDO " & _
              " LEFT OUTER JOIN PRODUCTOS P ON PD.CODPRODUCTO = P.CODPRODUCTO " & _
              " WHERE PM.CODOTPEDIDO = @CODOTPEDIDO " & _
              " ORDER BY PD.CODDETALLE"
        ' @DECIMALES drives both ROUND calls; the same value is also copied into a column below.
        cmd.Parameters.AddWithValue("@CODOTPEDIDO", codPedido)
        cmd.Parameters.AddWithValue("@DECIMALES", canDecimales)
        ' Moneda and cotización are only shown on the report; unlike the list reports, this query
        ' does no conversion.
        Return Cargar("impPedidoMateriales", "MONEDA", desMoneda, "COTIZACION", cotizacion, "DECIMALES", canDecimales)
    End Function

    '********************************************************************************************************
    '	Rutina:		InfMovimientoPresupuesto (líneas de presupuestos por sucursal, cliente, vendedor,
    '				producto y fecha; condiciones sobre S., CL., VE., P. y PV.)
    '********************************************************************************************************
    Public Function InfMovimientoPresupuesto(ByVal codMoneda As Long, ByVal desMoneda As String, ByVal cotizacion As String, _
                                             ByVal canDecimales As Integer, _
                                             ByVal sucursalDesde As String, ByVal desSucursalDesde As String, _
                                             ByVal sucursalHasta As String, ByVal desSucursalHasta As String, _
                                             ByVal clienteDesde As String, ByVal desClienteDesde As String, _
                                             ByVal clienteHasta As String, ByVal desClienteHasta As String, _
                                             ByVal vendedorDesde As String, ByVal desVendedorDesde As String, _
                                             ByVal vendedorHasta As String, ByVal desVendedorHasta As String, _
                                             ByVal productoDesde As String, ByVal desProductoDesde As String, _
                                             ByVal productoHasta As String, ByVal desProductoHasta As String, _
                                             ByVal fecha1 As String, ByVal fecha2 As String, ByVal condiciones As String, _
                                             ByVal titulo As Byte) As DataSet
        ' The detail is an inner join here, so budgets without lines do not appear. Prices go
        ' through EnMoneda, which converts them to the chosen currency and rounds them.
        ' condiciones is added right after the company filter, so it must be empty or start with
        ' AND, and it must use the aliases S, CL, VE, P and PV. A condition on VE columns also
        ' drops budgets without a vendedor, even though the join to VENDEDOR is outer.
        sql = " SELECT RTRIM(S.NUMSUCURSAL) AS NUMSUCURSAL, RTRIM(S.DESSUCURSAL) AS DESSUCURSAL, PV.NUMPRESUPUESTO, " & _
              " CONVERT(VARCHAR(10), PV.FECHAPRESUPUESTO, 103) AS FECHAPRESUPUESTO, " & _
              " RTRIM(CL.NUMCLIENTE) AS NUMCLIENTE, RTRIM(CL.APELLIDO) + ' ' + RTRIM(CL.NOMBRE) AS DESCLIENTE, " & _
              " ISNULL(RTRIM(VE.NUMVENDEDOR), '') AS NUMVENDEDOR, ISNULL(RTRIM(VE.DESVENDEDOR), '') AS DESVENDEDOR, " & _
              " RTRIM(P.CODIGOBARRA) AS CODIGOBARRA, RTRIM(P.DESPRODUCTO) AS DESPRODUCTO, PD.CANTIDAD, " & _
              EnMoneda("PV", "PD.PRECIOVENTANETO") & " AS PRECIO, " & _
              EnMoneda("PV", "PD.CANTIDAD * PD.PRECIOVENTANETO") & " AS IMPORTE " & _
              " FROM PRESUPUESTOVENTAS PV INNER JOIN PRESUPUESTOVENTASDETALLE PD ON PD.CODPRESUPUESTO = PV.CODPRESUPUESTO " & _
              " INNER JOIN SUCURSAL S ON PV.CODSUCURSAL = S.CODSUCURSAL " & _
              " INNER JOIN CLIENTES CL ON PV.CODCLIENTE = CL.CODCLIENTE " & _
              " LEFT OUTER JOIN VENDEDOR VE ON PV.CODVENDEDOR = VE.CODVENDEDOR " & _
              " INNER JOIN PRODUCTOS P ON PD.CODPRODUCTO = P.CODPRODUCTO " & _
              " WHERE PV.CODEMPRESA = @EMPRESA " & condiciones & " " & _
              " ORDER BY S.NUMSUCURSAL, PV.FECHAPRESUPUESTO, PV.NUMPRESUPUESTO, PD.LINEANUMERO"
        ' Binds @EMPRESA, @CODMONEDA, @COTIZACION and @DECIMALES, which the WHERE clause and the
        ' EnMoneda text refer to; this must happen before Cargar runs the command.
        ParametrosMoneda(codMoneda, cotizacion, canDecimales)
        ' Each criterion goes in as a name and value pair and becomes a column repeated on every
        ' row. TITULO travels as a Byte column.
        Return Cargar("infMovimientoPresupuesto", "MONEDA", desMoneda, "COTIZACION", cotizacion, "DECIMALES", canDecimales, _
                      "SUCURSALDESDE", sucursalDesde, "DESSUCURSALDESDE", desSucursalDesde, _
                      "SUCURSALHASTA", sucursalHasta, "DESSUCURSALHASTA", desSucursalHasta, _
                      "CLIENTEDESDE", clienteDesde, "DESCLIENTEDESDE", desClienteDesde, _
                      "CLIENTEHASTA", clienteHasta, "DESCLIENTEHASTA", desClienteHasta, _
                      "VENDEDORDESDE", vendedorDesde, "DESVENDEDORDESDE", desVendedorDesde, _
                      "VENDEDORHASTA", vendedorHasta, "DESVENDEDORHASTA", desVendedorHasta, _
                      "PRODUCTODESDE", productoDesde, "DESPRODUCTODESDE", desProductoDesde, _
                      "PRODUCTOHASTA", productoHasta, "DESPRODUCTOHASTA", desProductoHasta, _
                      "FECHADESDE", fecha1, "FECHAHASTA", fecha2, "TITULO", titulo)
    End Function

    '********************************************************************************************************
    '	Rutina:		InfMovimientoPedidoMateriales (líneas de pedidos por sucursal, producto y fecha;
    '				condiciones sobre S., P. y PM.)
    '********************************************************************************************************
    Public Function InfMovimientoPedidoMateriales(ByVal codMoneda As Long, ByVal desMoneda As String, ByVal cotizacion As String, _
                                                  ByVal canDecimales As Integer, _
                                                  ByVal sucursalDesde As String, ByVal desSucursalDesde As String, _
                                                  ByVal sucursalHasta As String, ByVal desSucursalHasta As String, _
                                                  ByVal productoDesde As String, ByVal desProductoDesde As String, _
                                                  ByVal productoHasta As String, ByVal desProductoHasta As String, _
                                                  ByVal fecha1 As String, ByVal fecha2 As String, ByVal condiciones As String, _
                                                  ByVal titulo As Byte) As DataSet
        ' Same pattern for material requests: an inner join to the lines, an optional link to an
        ' order (NUMOT is 0 without one), and conversion through EnMoneda on the header alias PM.
        sql = " SELECT RTRIM(S.NUMSUCURSAL) AS NUMSUCURSAL, RTRIM(S.DESSUCURSAL) AS DESSUCURSAL, PM.NUMOTPEDIDO, " & _
              " CONVERT(VARCHAR(10), PM.FECHAMOV, 103) AS FECHAMOV, ISNULL(OT.NUMOT, 0) AS NUMOT, " & _
              " RTRIM(P.CODIGOBARRA) AS CODIGOBARRA, RTRIM(P.DESPRODUCTO) AS DESPRODUCTO, PD.CANTIDAD, " & _
              EnMoneda("PM", "PD.PRECIO") & " AS PRECIO, " & _
              EnMoneda("PM", "PD.CANTIDAD * PD.PRECIO") & " AS IMPORTE " & _
              " FROM OTPEDIDOCABECERA PM INNER JOIN OTPEDIDODETALLE PD ON PD.CODOTPEDIDO = PM.CODOTPEDIDO " & _
              " INNER JOIN SUCURSAL S ON PM.CODSUCURSAL = S.CODSUCURSAL " & _
              " INNER JOIN PRODUCTOS P ON PD.CODPRODUCTO = P.CODPRODUCTO " & _
              " LEFT OUTER JOIN OTCABECERA OT ON PM.CODOT = OT.CODOT " & _
              " WHERE PM.CODEMPRESA = @EMPRESA " & condiciones & " " & _
              " ORDER BY S.NUMSUCURSAL, PM.FECHAMOV, PM.NUMOTPEDIDO, PD.CODDETALLE"
        ParametrosMoneda(codMoneda, cotizacion, canDecimales)
        Return Cargar("infMovimientoPedidoMateriales", "MONEDA", desMoneda, "COTIZACION", cotizacion, "DECIMALES", canDecimales, _
                      "SUCURSALDESDE", sucursalDesde, "DESSUCURSALDESDE", desSucursalDesde, _
                      "SUCURSALHASTA", sucursalHasta, "DESSUCURSALHASTA", desSucursalHasta, _
                      "PRODUCTODESDE", productoDesde, "DESPRODUCTODESDE", desProductoDesde, _
                      "PRODUCTOHASTA", productoHasta, "DESPRODUCTOHASTA", desProductoHasta, _
                      "FECHADESDE", fecha1, "FECHAHASTA", fecha2, "TITULO", titulo)
    End Function

    '********************************************************************************************************
    '	Rutina:		InfMovimientoDevolucionMateriales (líneas de devoluciones por sucursal, producto y
    '				fecha; condiciones sobre S., P. y DM.; importe al último costo)
    '********************************************************************************************************
    Public Function InfMovimientoDevolucionMateriales(ByVal codMoneda As Long, ByVal desMoneda As String, ByVal cotizacion As String, _
                                                      ByVal canDecimales As Integer, _
                                                      ByVal sucursalDesde As String, ByVal desSucursalDesde As String, _
                                                      ByVal sucursalHasta As String, ByVal desSucursalHasta As String, _
                                                      ByVal productoDesde As String, ByVal desProductoDesde As String, _
                                                      ByVal productoHasta As String, ByVal desProductoHasta As String, _
                                                      ByVal fecha1 As String, ByVal fecha2 As String, ByVal condiciones As String, _
                                                      ByVal titulo As Byte) As DataSet
        ' Returns are valued at the COSTOULTIMO stored on each line, not at a sale price.
        ' NUMOTPEDIDO is 0 when the return is not linked to a request.
        sql = " SELECT RTRIM(S.NUMSUCURSAL) AS NUMSUCURSAL, RTRIM(S.DESSUCURSAL) AS DESSUCURSAL, DM.NUMOTDEVOLUCION, " & _
              " CONVERT(VARCHAR(10), DM.FECHAMOVIMIENTO, 103) AS FECHAMOVIMIENTO, ISNULL(PM.NUMOTPEDIDO, 0) AS NUMOTPEDIDO, " & _
              " RTRIM(P.CODIGOBARRA) AS CODIGOBARRA, RTRIM(P.DESPRODUCTO) AS DESPRODUCTO, DD.CANTIDAD, " & _
              EnMoneda("DM", "DD.COSTOULTIMO") & " AS COSTO, " & _
              EnMoneda("DM", "DD.CANTIDAD * DD.COSTOULTIMO") & " AS IMPORTE " & _
              " FROM OTDEVOLUCIONCABECERA DM INNER JOIN OTDEVOLUCIONDETALLE DD ON DD.CODOTDEVOLUCION = DM.CODOTDEVOLUCION " & _
              " INNER JOIN SUCURSAL S ON DM.CODSUCURSAL = S.CODSUCURSAL " & _
              " INNER JOIN PRODUCTOS P ON DD.CODPRODUCTO = P.CODPRODUCTO " & _
              " LEFT OUTER JOIN OTPEDIDOCABECERA PM ON DM.CODOTPEDIDO = PM.CODOTPEDIDO " & _
              " WHERE DM.CODEMPRESA = @EMPRESA " & condiciones & " " & _
              " ORDER BY S.NUMSUCURSAL, DM.FECHAMOVIMIENTO, DM.NUMOTDEVOLUCION, DD.CODDETALLE"
        ' Binds the same four parameters as the other list reports; here EnMoneda reads
        ' DM.CODMONEDA and DM.COTIZACION1.
        ParametrosMoneda(codMoneda, cotizacion, canDecimales)
        Return Cargar("infMovimientoDevolucionMateriales", "MONEDA", desMoneda, "COTIZACION", cotizacion, "DECIMALES", canDecimales, _
                      "SUCURSALDESDE", sucursalDesde, "DESSUCURSALDESDE", desSucursalDesde, _
                      "SUCURSALHASTA", sucursalHasta, "DESSUCURSALHASTA", desSucursalHasta, _
                      "PRODUCTODESDE", productoDesde, "DESPRODUCTODESDE", desProductoDesde, _
                      "PRODUCTOHASTA", productoHasta, "DESPRODUCTOHASTA", desProductoHasta, _
                      "FECHADESDE", fecha1, "FECHAHASTA", fecha2, "TITULO", titulo)
    End Function

    '********************************************************************************************************
    '	Rutina:		infControlCargaPedidoMateriales (un renglón por pedido con su total; condiciones
    '				sobre S., T., PM. y M.)
    '********************************************************************************************************
    Public Function infControlCargaPedidoMateriales(ByVal codMoneda As Long, ByVal desMoneda As String, ByVal cotizacion As String, _
                                                    ByVal canDecimales As Integer, _
                                                    ByVal sucursalDesde As String, ByVal desSucursalDesde As String, _
                                                    ByVal sucursalHasta As String, ByVal desSucursalHasta As String, _
                                                    ByVal comprobanteDesde As String, ByVal desComprobanteDesde As String, _
                                                    ByVal comprobanteHasta As String, ByVal desComprobanteHasta As String, _
                                                    ByVal numeroDesde As String, ByVal numeroHasta As String, _
                                                    ByVal monedaDesde As String, ByVal desMonedaDesde As String, _
                                                    ByVal monedaHasta As String, ByVal desMonedaHasta As String, _
                                                    ByVal fecha1 As String, ByVal fecha2 As String, ByVal condiciones As String, _
                                                    ByVal titulo As Byte) As DataSet
        ' One row per request. The correlated subquery adds up CANTIDAD * PRECIO over its lines
        ' and gives 0 when there are none, so requests without lines still appear with TOTAL 0.
        ' The sum is converted as a whole: lines of 2 x 5 and 1 x 10 give 20, and then 20 *
        ' COTIZACION1 / @COTIZACION when the currency differs.
        sql = " SELECT RTRIM(S.NUMSUCURSAL) AS NUMSUCURSAL, RTRIM(S.DESSUCURSAL) AS DESSUCURSAL, " & _
              " RTRIM(T.NUMTIPOCOMPRO) AS NUMTIPOCOMPRO, RTRIM(T.DESCOMPROBANTE) AS DESCOMPROBANTE, PM.NUMOTPEDIDO, " & _
              " CONVERT(VARCHAR(10), PM.FECHAMOV, 103) AS FECHAMOV, RTRIM(M.NUMMONEDA) AS NUMMONEDA, PM.COTIZACION1, " & _
              " RTRIM(TE.DESTECNICO) AS DESTECNICO, ISNULL(OT.NUMOT, 0) AS NUMOT, " & _
              EnMoneda("PM", "(SELECT ISNULL(SUM(PD.CANTIDAD * PD.PRECIO), 0) FROM OTPEDIDODETALLE PD WHERE PD.CODOTPEDIDO = PM.CODOTPEDIDO)") & " AS TOTAL " & _
              " FROM OTPEDIDOCABECERA PM INNER JOIN SUCURSAL S ON PM.CODSUCURSAL = S.CODSUCURSAL " & _
              " INNER JOIN TIPOCOMPROBANTE T ON PM.CODCOMPROBANTE = T.CODCOMPROBANTE " & _
              " INNER JOIN MONEDA M ON PM.CODMONEDA = M.CODMONEDA " & _
              " INNER JOIN OTTECNICO TE ON PM.CODTECNICO = TE.CODTECNICO " & _
              " LEFT OUTER JOIN OTCABECERA OT ON PM.CODOT = OT.CODOT " & _
              " WHERE PM.CODEMPRESA = @EMPRESA " & condiciones & " " & _
              " ORDER BY S.NUMSUCURSAL, T.NUMTIPOCOMPRO, PM.NUMOTPEDIDO"
        ParametrosMoneda(codMoneda, cotizacion, canDecimales)
        ' The número and moneda ranges are copied as columns; the filtering itself only comes
        ' through condiciones.
        Return Cargar("infControlCargaPedidoMateriales", "MONEDA", desMoneda, "COTIZACION", cotizacion, "DECIMALES", canDecimales, _
                      "SUCURSALDESDE", sucursalDesde, "DESSUCURSALDESDE", desSucursalDesde, _
                      "SUCURSALHASTA", sucursalHasta, "DESSUCURSALHASTA", desSucursalHasta, _
                      "COMPROBANTEDESDE", comprobanteDesde, "DESCOMPROBANTEDESDE", desComprobanteDesde, _
                      "COMPROBANTEHASTA", comprobanteHasta, "DESCOMPROBANTEHASTA", desComprobanteHasta, _
                      "NUMERODESDE", numeroDesde, "NUMEROHASTA", numeroHasta, _
                      "MONEDADESDE", monedaDesde, "DESMONEDADESDE", desMonedaDesde, _
                      "MONEDAHASTA", monedaHasta, "DESMONEDAHASTA", desMonedaHasta, _
                      "FECHADESDE", fecha1, "FECHAHASTA", fecha2, "TITULO", titulo)
    End Function

    '********************************************************************************************************
    '	Rutina:		infControlCargaDevolucionMateriales (un renglón por devolución con su total al
    '				último costo; condiciones sobre S., T., DM. y M.)
    '********************************************************************************************************
    Public Function infControlCargaDevolucionMateriales(ByVal codMoneda As Long, ByVal desMoneda As String, ByVal cotizacion As String, _
                                                        ByVal canDecimales As Integer, _
                                                        ByVal sucursalDesde As String, ByVal desSucursalDesde As String, _
                                                        ByVal sucursalHasta As String, ByVal desSucursalHasta As String, _
                                                        ByVal comprobanteDesde As String, ByVal desComprobanteDesde As String, _
                                                        ByVal comprobanteHasta As String, ByVal desComprobanteHasta As String, _
                                                        ByVal numeroDesde As String, ByVal numeroHasta As String, _
                                                        ByVal monedaDesde As String, ByVal desMonedaDesde As String, _
                                                        ByVal monedaHasta As String, ByVal desMonedaHasta As String, _
                                                        ByVal fecha1 As String, ByVal fecha2 As String, ByVal condiciones As String, _
                                                        ByVal titulo As Byte) As DataSet
        ' Same kind of total per return, built on the last cost of its lines and converted with
        ' the return's own COTIZACION1.
        sql = " SELECT RTRIM(S.NUMSUCURSAL) AS NUMSUCURSAL, RTRIM(S.DESSUCURSAL) AS DESSUCURSAL, " & _
              " RTRIM(T.NUMTIPOCOMPRO) AS NUMTIPOCOMPRO, RTRIM(T.DESCOMPROBANTE) AS DESCOMPROBANTE, DM.NUMOTDEVOLUCION, " & _
              " CONVERT(VARCHAR(10), DM.FECHAMOVIMIENTO, 103) AS FECHAMOVIMIENTO, RTRIM(M.NUMMONEDA) AS NUMMONEDA, DM.COTIZACION1, " & _
              " ISNULL(PM.NUMOTPEDIDO, 0) AS NUMOTPEDIDO, " & _
              EnMoneda("DM", "(SELECT ISNULL(SUM(DD.CANTIDAD * DD.COSTOULTIMO), 0) FROM OTDEVOLUCIONDETALLE DD WHERE DD.CODOTDEVOLUCION = DM.CODOTDEVOLUCION)") & " AS TOTAL " & _
              " FROM OTDEVOLUCIONCABECERA DM INNER JOIN SUCURSAL S ON DM.CODSUCURSAL = S.CODSUCURSAL " & _
              " INNER JOIN TIPOCOMPROBANTE T ON DM.CODCOMPROBANTE = T.CODCOMPROBANTE " & _
              " INNER JOIN MONEDA M ON DM.CODMONEDA = M.CODMONEDA " & _
              " LEFT OUTER JOIN OTPEDIDOCABECERA PM ON DM.CODOTPEDIDO = PM.CODOTPEDIDO " & _
              " WHERE DM.CODEMPRESA = @EMPRESA " & condiciones & " " & _
              " ORDER BY S.NUMSUCURSAL, T.NUMTIPOCOMPRO, DM.NUMOTDEVOLUCION"
        ' Alias M in condiciones is the return's own currency, joined from MONEDA, not the
        ' currency requested for the amounts.
        ParametrosMoneda(codMoneda, cotizacion, canDecimales)
        Return Cargar("infControlCargaDevolucionMateriales", "MONEDA", desMoneda, "COTIZACION", cotizacion, "DECIMALES", canDecimales, _
                      "SUCURSALDESDE", sucursalDesde, "DESSUCURSALDESDE", desSucursalDesde, _
                      "SUCURSALHASTA", sucursalHasta, "DESSUCURSALHASTA", desSucursalHasta, _
                      "COMPROBANTEDESDE", comprobanteDesde, "DESCOMPROBANTEDESDE", desComprobanteDesde, _
                      "COMPROBANTEHASTA", comprobanteHasta, "DESCOMPROBANTEHASTA", desComprobanteHasta, _
                      "NUMERODESDE", numeroDesde, "NUMEROHASTA", numeroHasta, _
                      "MONEDADESDE", monedaDesde, "DESMONEDADESDE", desMonedaDesde, _
                      "MONEDAHASTA", monedaHasta, "DESMONEDAHASTA", desMonedaHasta, _
                      "FECHADESDE", fecha1, "FECHAHASTA", fecha2, "TITULO", titulo)
    End Function

    '********************************************************************************************************
    '	Rutina:		infOrdenTrabajoEquiposTaller (órdenes de trabajo de los equipos en taller;
    '				condición sobre SUC., PRO. y OTC.; ordenar 0 fecha prometida, 1 fecha de
    '				recepción, 2 número de orden)
    '********************************************************************************************************
    Public Function infOrdenTrabajoEquiposTaller(ByVal desSucursalDesde As String, ByVal desSucursalHasta As String, _
                                                 ByVal desProductoDesde As String, ByVal desProductoHasta As String, _
                                                 ByVal criterio1 As String, ByVal criterio2 As String, ByVal criterio3 As String, _
                                                 ByVal criterio4 As String, ByVal criterio5 As String, ByVal criterio6 As String, _
                                                 ByVal fecha1 As String, ByVal fecha2 As String, ByVal ordenar As Object, _
                                                 ByVal fecha As Byte, ByVal estado As Byte, ByVal condicion As String, _
                                                 ByVal todaPagina As Byte) As DataSet
        ' ordenar arrives as Object and goes through CInt, so both 1 and the text 1 sort by
        ' reception date and hour. Any value other than 0 or 1 sorts by order number. A value CInt
        ' cannot convert throws before any parameter is added.
        Dim orden As String
        Select Case CInt(ordenar)
            Case 0
                orden = "OTC.FECHAPROMETIDO, OTC.HORAPROMETIDO"
            Case 1
                orden = "OTC.FECHARECEPCION, OTC.HORARECEPCION"
            Case Else
                orden = "OTC.NUMOT"
        End Select
        ' SITUACION is ABIERTO while CODVENTAS is NULL or 0, and CERRADO once it holds a value.
        ' The product is a left join, so an order without a product keeps its row with an empty
        ' code and description.
        sql = " SELECT RTRIM(SUC.NUMSUCURSAL) AS NUMSUCURSAL, RTRIM(SUC.DESSUCURSAL) AS DESSUCURSAL, " & _
              " RTRIM(TC.NUMTIPOCOMPRO) AS NUMTIPOCOMPRO, OTC.NUMOT, " & _
              " ISNULL(CONVERT(VARCHAR(10), OTC.FECHARECEPCION, 103), '') AS FECHARECEPCION, " & _
              " ISNULL(OTC.HORARECEPCION, '00:00:00') AS HORARECEPCION, " & _
              " ISNULL(CONVERT(VARCHAR(10), OTC.FECHAPROMETIDO, 103), '') AS FECHAPROMETIDO, " & _
              " ISNULL(OTC.HORAPROMETIDO, '00:00:00') AS HORAPROMETIDO, " & _
              " RTRIM(CL.NUMCLIENTE) AS NUMCLIENTE, RTRIM(CL.APELLIDO) + ' ' + RTRIM(CL.NOMBRE) AS DESCLIENTE, " & _
              " RTRIM(T.DESTECNICO) AS DESTECNICO, OTC.MARCA, OTC.MODELO, OTC.ESN, " & _
              " ISNULL(RTRIM(PRO.CODIGOBARRA), '') AS CODIGOBARRA, ISNULL(RTRIM(PRO.DESPRODUCTO), '') AS DESPRODUCTO, " & _
              " CASE WHEN ISNULL(OTC.CODVENTAS, 0) = 0 THEN 'ABIERTO' ELSE 'CERRADO' END AS SITUACION " & _
              " FROM OTCABECERA OTC INNER JOIN SUCURSAL SUC ON OTC.CODSUCURSAL = SUC.CODSUCURSAL " & _
              " INNER JOIN TIPOCOMPROBANTE TC ON OTC.CODCOMPROBANTE = TC.CODCOMPROBANTE " & _
              " INNER JOIN CLIENTES CL ON OTC.CODCLIENTE = CL.CODCLIENTE " & _
              " INNER JOIN OTTECNICO T ON OTC.CODTECNICO = T.CODTECNICO " & _
              " LEFT OUTER JOIN PRODUCTOS PRO ON OTC.CODPRODUCTO = PRO.CODPRODUCTO " & _
              " WHERE OTC.CODEMPRESA = @EMPRESA " & condicion & " " & _
              " ORDER BY " & orden
        ' Only the company is bound. fecha and estado never reach the query and are only copied to
        ' the report as columns; the real filters come in condicion.
        cmd.Parameters.AddWithValue("@EMPRESA", empCodigo)
        ' todaPagina is stored under the column name TITULO, and ORDENAR holds the Integer that
        ' CInt produced.
        Return Cargar("infOrdenTrabajoEquiposTaller", _
                      "DESSUCURSALDESDE", desSucursalDesde, "DESSUCURSALHASTA", desSucursalHasta, _
                      "DESPRODUCTODESDE", desProductoDesde, "DESPRODUCTOHASTA", desProductoHasta, _
                      "CRITERIO1", criterio1, "CRITERIO2", criterio2, "CRITERIO3", criterio3, _
                      "CRITERIO4", criterio4, "CRITERIO5", criterio5, "CRITERIO6", criterio6, _
                      "FECHADESDE", fecha1, "FECHAHASTA", fecha2, "ORDENAR", CInt(ordenar), _
                      "FECHA", fecha, "ESTADO", estado, "TITULO", todaPagina)
    End Function

    '********************************************************************************************************
    '	Rutina:		infRangoComprobante (rangos de comprobantes de cada PC; condición sobre S. y PC.)
    '********************************************************************************************************
    Public Function infRangoComprobante(ByVal desSucursalDesde As String, ByVal desSucursalHasta As String, _
                                        ByVal desPcDesde As String, ByVal desPcHasta As String, _
                                        ByVal condicion As String) As DataSet
        ' Each PC joins its rows in DETPC on IP, sucursal and empresa together, giving one row per
        ' PC and comprobante type. ULTIMO comes out as 0 when NULL.
        sql = " SELECT RTRIM(S.NUMSUCURSAL) AS NUMSUCURSAL, RTRIM(S.DESSUCURSAL) AS DESSUCURSAL, " & _
              " RTRIM(PC.IP) AS IP, RTRIM(PC.NOMBRE) AS NOMBRE, RTRIM(PC.DESCRIPCION) AS DESCRIPCION, " & _
              " RTRIM(TC.NUMTIPOCOMPRO) AS NUMTIPOCOMPRO, RTRIM(TC.DESCOMPROBANTE) AS DESCOMPROBANTE, " & _
              " D.RANGO1, D.RANGO2, ISNULL(D.ULTIMO, 0) AS ULTIMO, ISNULL(RTRIM(D.IMPRESORA), '') AS IMPRESORA, D.ACTIVO " & _
              " FROM PC PC INNER JOIN SUCURSAL S ON PC.CODSUCURSAL = S.CODSUCURSAL " & _
              " INNER JOIN DETPC D ON D.IP = PC.IP AND D.CODSUCURSAL = PC.CODSUCURSAL AND D.CODEMPRESA = PC.CODEMPRESA " & _
              " INNER JOIN TIPOCOMPROBANTE TC ON D.CODCOMPROBANTE = TC.CODCOMPROBANTE " & _
              " WHERE PC.CODEMPRESA = @EMPRESA " & condicion & " " & _
              " ORDER BY S.NUMSUCURSAL, PC.IP, TC.NUMTIPOCOMPRO"
        ' Only @EMPRESA is bound; the sucursal and PC ranges arrive in condicion with the aliases
        ' S and PC.
        cmd.Parameters.AddWithValue("@EMPRESA", empCodigo)
        Return Cargar("infRangoComprobante", _
                      "DESSUCURSALDESDE", desSucursalDesde, "DESSUCURSALHASTA", desSucursalHasta, _
                      "DESPCDESDE", desPcDesde, "DESPCHASTA", desPcHasta)
    End Function

    '********************************************************************************************************
    '	Rutina:		infPais (países; tipo 0 orden alfabético, 1 orden numérico)
    '********************************************************************************************************
    Public Function infPais(ByVal tipo As Integer) As DataSet
        ' tipo 1 sorts by number; 0 or any other value sorts by description.
        sql = " SELECT RTRIM(NUMPAIS) AS NUMPAIS, RTRIM(DESPAIS) AS DESPAIS " & _
              " FROM PAIS WHERE CODEMPRESA = @EMPRESA " & _
              " ORDER BY " & If(tipo = 1, "NUMPAIS", "DESPAIS")
        cmd.Parameters.AddWithValue("@EMPRESA", empCodigo)
        ' TIPO goes to the report as an Integer column.
        Return Cargar("infPais", "TIPO", tipo)
    End Function

    '********************************************************************************************************
    '	Rutina:		EnMoneda (importe de un comprobante expresado en la moneda pedida)
    '********************************************************************************************************
    ' El comprobante guarda su moneda y COTIZACION1, su cambio a la moneda principal; la cotización
    ' pedida es la de la moneda elegida contra esa misma moneda principal.
    Private Function EnMoneda(ByVal tabla As String, ByVal importe As String) As String
        ' Builds SQL text, not a value; the tabla alias decides whose CODMONEDA and COTIZACION1
        ' are used. A row already in the requested currency keeps its importe; otherwise the
        ' result is importe * COTIZACION1 / @COTIZACION, so 50 with COTIZACION1 4 and a requested
        ' cotización of 2 gives 100. Both branches are rounded to @DECIMALES, so ParametrosMoneda
        ' must bind all three parameters.
        Return "ROUND(CASE WHEN " & tabla & ".CODMONEDA = @CODMONEDA THEN " & importe & _
               " ELSE " & importe & " * " & tabla & ".COTIZACION1 / @COTIZACION END, @DECIMALES)"
    End Function

    Private Sub ParametrosMoneda(ByVal codMoneda As Long, ByVal cotizacion As String, ByVal canDecimales As Integer)
        ' The cotización is converted first, with the current culture as CDec uses it, so text
        ' that is not a number throws while the command still has no parameters.
        Dim cot As Decimal = CDec(cotizacion)
        cmd.Parameters.AddWithValue("@EMPRESA", empCodigo)
        cmd.Parameters.AddWithValue("@CODMONEDA", codMoneda)
        cmd.Parameters.AddWithValue("@COTIZACION", cot)
        cmd.Parameters.AddWithValue("@DECIMALES", canDecimales)
    End Sub

    '********************************************************************************************************
    '	Rutina:		Cargar (ejecuta sql en una tabla nueva y agrega empresa y criterios como columnas)
    '********************************************************************************************************
    Private Function Cargar(ByVal nombre As String, ByVal ParamArray criterios() As Object) As DataSet
        ' A new DataSet per call, with one table named after the report.
        Dim ds As New DataSet
        Dim dt As DataTable = ds.Tables.Add(nombre)

        ' The shared connection is handed to ser.Abrir before the Try and to ser.Cerrar in its
        ' Finally.
        ser.Abrir(sqlc)
        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            ' Fill creates the table's columns from the query and adds one row per result row.
            da = New SqlDataAdapter(cmd)
            da.Fill(dt)
        Catch ex As Exception
            ' A failing query is shown to the user and not rethrown, so the caller still gets the
            ' DataSet, with a table that may have no rows.
            MsgBox(ex.ToString)
        Finally
            ' Parameters are cleared here whatever happened, which leaves the shared command ready
            ' for the next report.
            cmd.Parameters.Clear()
            ser.Cerrar(sqlc)
        End Try

        ' The criteria are copied and EMPRESA is put first, so the list always reads name, value,
        ' name, value. For example, infPais passing TIPO and 1 becomes EMPRESA, description, TIPO,
        ' 1, which gives two columns.
        Dim valores As New List(Of Object)(criterios)
        valores.InsertRange(0, New Object() {"EMPRESA", empDescripcion})
        For i As Integer = 0 To valores.Count - 1 Step 2
            ' Nothing becomes an empty string, and the column type is taken from the value itself:
            ' a String gives a text column, a Byte title a Byte column, an Integer an Int32
            ' column.
            Dim valor As Object = If(valores(i + 1), "")
            ' Names must differ from the query's own columns and from each other, because the
            ' column collection rejects a name that already exists.
            dt.Columns.Add(CStr(valores(i)), valor.GetType())
            For Each fila As DataRow In dt.Rows
                ' The same value is written into every row; on an empty result the columns still
                ' exist but hold no values.
                fila(CStr(valores(i))) = valor
            Next
        Next
        Return ds
    End Function

End Class
