Imports System.Data.SqlClient
''' <summary>
''' Data access for the header rows in PRESUPUESTOVENTAS and their line rows in
''' PRESUPUESTOVENTASDETALLE, plus lookups for products, prices and e-mail fields. Most methods
''' share the connection, command and DataTable fields below, so calls on one instance must not
''' overlap.
''' </summary>
Public Class Presupuesto
#Region "Atributos"
    ''' <summary>
    ''' Supplies Descripcion_Tabla, which turns a code into its descriptive text for the audit
    ''' records written after each change.
    ''' </summary>
    Private funcion As New Funcion.Funcion
    ''' <summary>
    ''' Receives an audit entry after every insert, update, delete and annulment, inside the same
    ''' transaction block.
    ''' </summary>
    Private auditoria As New SentAuditoria.Auditoria
    ''' <summary>
    ''' Most methods call ser.Abrir(sqlc) on entry and ser.Cerrar(sqlc) in Finally. The e-mail
    ''' methods replace ser with a new instance and use the overload that returns a connection into
    ''' cnn.
    ''' </summary>
    Dim ser As New BD.ABD
    Dim sqlc As New SqlConnection
    Dim cnn As SqlConnection
    ''' <summary>
    ''' Shared by most methods, so its Connection, Transaction, CommandText and Parameters carry
    ''' over from one call to the next. Each method resets Connection and CommandText before running
    ''' it.
    ''' </summary>
    Dim cmd As New SqlCommand
    ''' <summary>
    ''' Used only by Insertar. Modificar, Eliminar and anular declare a local myTrans that hides
    ''' this field.
    ''' </summary>
    Dim myTrans As SqlTransaction
    Dim sql As String
    Dim dr As SqlDataReader
    Dim da As SqlDataAdapter
    ''' <summary>
    ''' Each lookup method clears and refills its own table and returns that same instance. A
    ''' DataTable a caller kept from an earlier call changes when the method runs again.
    ''' </summary>
    Dim dtCodigo As New DataTable("CODIGO")
    Dim dtDescripcion As New DataTable("DESCRIPCION")
    Dim dtDetalle As New DataTable("DETALLE")
    Dim dtProducto As New DataTable("PRODUCTO")
    Dim dtPrioridad As New DataTable("PRIORIDAD")
    Dim dtPrecio As New DataTable("PRECIO")
    Dim dtFormaCobro As New DataTable("FORMACOBRO")
    Dim dtCheque As New DataTable("CHEQUE")
    Dim dtTarjeta As New DataTable("TARJETA")
    Dim dtNotaCredito As New DataTable("NOTACREDITO")
    Dim dt As New DataTable
    Dim costo_promedio As String

#End Region

#Region "Insertar"
    ''' <summary>
    ''' Runs three steps in one transaction: a batch that allocates the code and number and inserts
    ''' the header, an optional work-order link, then a batch of line inserts. It then writes the
    ''' audit entry. It returns the new CODPRESUPUESTO, or Nothing (0 for Long) on any failure, so 0
    ''' means the insert did not happen.
    ''' </summary>
    Public Function Insertar(ByVal codMoneda As Long, ByVal codUsuario As Long, ByVal codEmpresa As Long, ByVal codSucursal As Integer, ByVal numsucursal As String, ByVal codCliente As Long, ByVal codComprobante As Integer, ByVal numPresupuesto As String, ByVal fechaPresupuesto As Date, ByVal cotizacion1 As String, ByVal cotizacion2 As String, ByVal total_exenta As String, ByVal total_gravada As String, ByVal total_iva As String, ByVal total_descuento As String, ByVal porcendescuento As String, ByVal codvendedor As Integer, ByVal estado As Integer, ByVal tipoPresupuesto As String, ByVal detalles As DataTable, ByVal modalidad As String, ByVal DirEnvio As String, ByVal codigo_ip As String, ByVal codLista As Long, ByVal codOrden As Long, ByVal validez As Integer) As Long
        Dim codPresupuesto As Long
        Dim numero_movimiento As String
        Dim sucursal As String
        ' The connection must be open before BeginTransaction. Every command on it must carry this
        ' transaction, or SqlClient rejects it.
        ser.Abrir(sqlc)
        myTrans = sqlc.BeginTransaction(IsolationLevel.ReadCommitted, "insertarPresupuestos")
        cmd.Connection = sqlc
        cmd.Transaction = myTrans
        Try
            ' cmd keeps parameters from earlier calls, so clearing them here avoids duplicate
            ' names such as @IP.
            cmd.Parameters.Clear()
            ' A parameter whose value is Nothing counts as not supplied and makes the batch fail,
            ' so null strings are sent as empty strings instead.
            cmd.Parameters.AddWithValue("@IP", If(codigo_ip, ""))
            cmd.Parameters.AddWithValue("@MODALIDAD", If(modalidad, ""))
            cmd.Parameters.AddWithValue("@DIRENVIO", If(DirEnvio, ""))
            cmd.Parameters.AddWithValue("@PORCDESC", If(porcendescuento, ""))
            cmd.Parameters.AddWithValue("@TIPOVENTA", If(tipoPresupuesto, ""))
            cmd.Parameters.AddWithValue("@COT1", If(cotizacion1, ""))
            cmd.Parameters.AddWithValue("@COT2", If(cotizacion2, ""))
            cmd.Parameters.AddWithValue("@TEXENTA", If(total_exenta, ""))
            cmd.Parameters.AddWithValue("@TGRAVADA", If(total_gravada, ""))
            cmd.Parameters.AddWithValue("@TIVA", If(total_iva, ""))
            cmd.Parameters.AddWithValue("@TDESC", If(total_descuento, ""))
            cmd.Parameters.AddWithValue("@FECHA", fechaPresupuesto)
            sql = ""
            ' @CODIGO is MAX+1 read under UPDLOCK, HOLDLOCK, so a second concurrent insert waits
            ' on the range until this transaction ends. @NUMORDEN starts at DETPC.ULTIMO+1 for
            ' this company, branch, IP and voucher type, or at 1 if no DETPC row matches. The loop
            ' then skips numbers already used by the same voucher type and branch. Example:
            ' ULTIMO=41 with headers numbered 42 and 43 present gives 42, then 43, then settles on
            ' 44. The header is inserted with 44 and ULTIMO becomes 44. The UPDATE only touches an
            ' existing DETPC row.
            sql = "DECLARE @EXISTE INTEGER, @CONDICION INTEGER, @NUMEROCOMPROBANTE INTEGER, @NUMORDEN INTEGER," & _
            " @CODIGO AS NUMERIC(18) " & _
                "SET @CODIGO = (SELECT ISNULL(MAX(CODPRESUPUESTO), 0) + 1 FROM PRESUPUESTOVENTAS WITH (UPDLOCK, HOLDLOCK)) " & _
                "SET @CONDICION = 10 " & _
                "SET @NUMORDEN = ISNULL((SELECT D.ULTIMO+1 AS ULTIMO FROM DETPC D WHERE D.CODEMPRESA = " & codEmpresa & _
                " AND D.CODSUCURSAL = " & codSucursal & " AND D.IP = @IP" & _
                " AND D.CODCOMPROBANTE = " & codComprobante & "), 1) " & _
                "WHILE @CONDICION = 10 " & _
                "	BEGIN " & _
                "		SELECT @EXISTE=ISNULL(MAX(CODPRESUPUESTO), 0) FROM PRESUPUESTOVENTAS" & _
                "        WHERE NUMPRESUPUESTO = @NUMORDEN AND CODCOMPROBANTE = " & codComprobante & _
                " AND CODSUCURSAL = " & codSucursal & " " & _
                "		IF @EXISTE = 0 " & _
                "			BEGIN " & _
                "				SET @NUMEROCOMPROBANTE = @NUMORDEN " & _
                "				SET @CONDICION=20 " & _
                "			END " & _
                "		ELSE " & _
                "			BEGIN " & _
                "				SET @NUMORDEN=@NUMORDEN + 1 " & _
                "			END " & _
                "		END " & _
                "INSERT INTO PRESUPUESTOVENTAS(CODPRESUPUESTO, CODMONEDA, CODUSUARIO, CODEMPRESA, CODSUCURSAL, " & vbCrLf & _
                "CODCLIENTE, CODCOMPROBANTE, NUMPRESUPUESTO, FECHAPRESUPUESTO, PORCENTAJEDESCUENTO, CODVENDEDOR, TIPOVENTA, " & vbCrLf & _
                "COTIZACION1, COTIZACION2, MODALIDADPAGO, " & vbCrLf & _
                "TOTALEXENTA, TOTALGRAVADA, TOTALIVA, TOTALDESCUENTO, ESTADO, FECGRA, DIRENVIO, CODLISTA,VALIDEZ) " & vbCrLf & _
                "VALUES (@CODIGO," & codMoneda & ", " & codUsuario & ", " & vbCrLf & _
                "" & codEmpresa & ", " & codSucursal & ", " & codCliente & ", " & vbCrLf & _
                "" & codComprobante & ", @NUMEROCOMPROBANTE, @FECHA, " & vbCrLf & _
                "@PORCDESC, " & codvendedor & ", @TIPOVENTA, " & vbCrLf & _
                "@COT1, @COT2, @MODALIDAD, " & vbCrLf & _
                "@TEXENTA, @TGRAVADA, @TIVA, " & vbCrLf & _
                "@TDESC, " & estado & ", GETDATE(), @DIRENVIO, " & codLista & " , " & validez & ") " & vbCrLf & _
                "UPDATE DETPC SET ULTIMO =  @NUMEROCOMPROBANTE " & vbCrLf & _
                "WHERE IP = @IP AND CODEMPRESA = " & codEmpresa & " " & vbCrLf & _
                "AND CODSUCURSAL = " & codSucursal & " AND CODCOMPROBANTE = " & codComprobante & " " & vbCrLf & _
                "SELECT @CODIGO AS CODIGO, @NUMEROCOMPROBANTE AS NUMERO "
            ' The batch ends with a SELECT that returns the new code and number. The loop's SELECT
            ' @EXISTE only assigns a variable and adds no result set.
            cmd.CommandText = sql
            dr = cmd.ExecuteReader()
            ' If no row came back, codPresupuesto stays 0 and the line inserts below would carry
            ' 0.
            If dr.HasRows = True Then
                dr.Read()
                codPresupuesto = dr.Item("CODIGO")
                numero_movimiento = dr.Item("NUMERO")
                ' The reader must be closed before cmd runs another statement on this connection.
                dr.Close()
            End If
            ' Links the work order only when a positive code is given. Because the link runs
            ' inside the transaction, a later failure also undoes it.
            If codOrden > 0 Then
                sql = "UPDATE OTCABECERA SET CODPRESUPUESTO = " & codPresupuesto & vbCrLf & _
                "WHERE CODOT = " & codOrden
                cmd.CommandText = sql
                cmd.ExecuteNonQuery()
            End If

            ' All lines go to the server as one batch. Parameter names get the row index as a
            ' suffix (@CANT0, @CANT1, …) so they stay unique within the batch. With zero rows the
            ' batch holds only the DECLARE and inserts nothing.
            sql = "DECLARE @CODPRODUCTO NUMERIC(18), @CODSUCURSAL NUMERIC(18) " & vbCrLf
            For i As Integer = 0 To detalles.Rows.Count - 1
                Dim cantidad As String
                ' Numeric text must arrive in comma-decimal form. Dots are removed as thousands
                ' separators, then the comma becomes the decimal point: "1.234,50" becomes
                ' "1234.50". A value already written as "1234.50" would become "123450".
                cantidad = detalles.Rows(i).Item("Cantidad")
                cantidad = cantidad.Replace(".", "")
                cantidad = cantidad.Replace(",", ".")
                Dim precio_bruto As String
                precio_bruto = detalles.Rows(i).Item("precioVentaBruto")
                precio_bruto = precio_bruto.Replace(".", "")
                precio_bruto = precio_bruto.Replace(",", ".")
                Dim precio_neto As String
                precio_neto = detalles.Rows(i).Item("precioVentaNeto")
                precio_neto = precio_neto.Replace(".", "")
                precio_neto = precio_neto.Replace(",", ".")
                Dim precio_lista As String
                precio_lista = detalles.Rows(i).Item("precioVentaLista")
                precio_lista = precio_lista.Replace(".", "")
                precio_lista = precio_lista.Replace(",", ".")
                Dim costoPromedio As String
                costoPromedio = detalles.Rows(i).Item("CostoPromedio")
                costoPromedio = costoPromedio.Replace(".", "")
                costoPromedio = costoPromedio.Replace(",", ".")
                Dim UltimoCosto As String
                UltimoCosto = detalles.Rows(i).Item("UltimoCosto")
                UltimoCosto = UltimoCosto.Replace(".", "")
                UltimoCosto = UltimoCosto.Replace(",", ".")
                Dim porIva As String
                porIva = detalles.Rows(i).Item("PorIva")
                porIva = porIva.Replace(".", "")
                porIva = porIva.Replace(",", ".")
                Dim porDesc As String
                porDesc = detalles.Rows(i).Item("PorDesc")
                porDesc = porDesc.Replace(".", "")
                porDesc = porDesc.Replace(",", ".")
                Dim comision As String
                comision = detalles.Rows(i).Item("PorcenComi")
                comision = comision.Replace(".", "")
                comision = comision.Replace(",", ".")
                Dim observacion As String
                observacion = detalles.Rows(i).Item("DESCRIPCION")
                cmd.Parameters.AddWithValue("@OBS" & i, If(observacion, ""))
                ' Passed as the raw cell object, so the parameter type follows the DataTable
                ' column type rather than a string.
                cmd.Parameters.AddWithValue("@CODPROD" & i, detalles.Rows(i).Item("CODPRODUCTO"))
                cmd.Parameters.AddWithValue("@MONPROD" & i, detalles.Rows(i).Item("CODMONEDAPRODUCTO"))
                cmd.Parameters.AddWithValue("@CANT" & i, If(cantidad, ""))
                cmd.Parameters.AddWithValue("@PBRUTO" & i, If(precio_bruto, ""))
                cmd.Parameters.AddWithValue("@PNETO" & i, If(precio_neto, ""))
                cmd.Parameters.AddWithValue("@PLISTA" & i, If(precio_lista, ""))
                cmd.Parameters.AddWithValue("@UCOSTO" & i, If(UltimoCosto, ""))
                cmd.Parameters.AddWithValue("@PIVA" & i, If(porIva, ""))
                cmd.Parameters.AddWithValue("@PDESC" & i, If(porDesc, ""))
                cmd.Parameters.AddWithValue("@COMI" & i, If(comision, ""))
                ' LINEANUMERO is the row index, so lines are numbered from 0 in the order of
                ' detalles. DsRecorrerDetalle returns them in that order.
                sql = sql & "SET @CODPRODUCTO = @CODPROD" & i & " " & vbCrLf & _
                    "SET @CODSUCURSAL = " & codSucursal & " " & vbCrLf & _
                    "INSERT INTO PRESUPUESTOVENTASDETALLE(CODPRODUCTO, CODPRESUPUESTO, CODMONEDA, CANTIDAD, " & _
                    "PRECIOVENTABRUTO, PRECIOVENTANETO, PRECIOVENTALISTA, COSTOULTIMO, " & _
                    "IVA, DESCUENTO, PORCENCOMI, LINEANUMERO,OBSERVACION) " & _
                    "VALUES (@CODPRODUCTO, " & codPresupuesto & ", @MONPROD" & i & ", " & _
                    "@CANT" & i & ", @PBRUTO" & i & ", @PNETO" & i & ", " & _
                    "@PLISTA" & i & ", @UCOSTO" & i & ", " & _
                    "@PIVA" & i & ", @PDESC" & i & ", " & _
                    "@COMI" & i & ", " & i & ", @OBS" & i & ")" & vbCrLf
            Next
            ' The header parameters from the first batch are still in the collection. They are
            ' unused here and do no harm.
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()
            ' Cleared before the audit call, which receives cmd still bound to this connection and
            ' transaction.
            cmd.Parameters.Clear()
            ' The three byte flags mark the kind of change: insert passes 1,0,0, Modificar 0,1,0,
            ' and Eliminar and anular 0,0,1. The number shown is the one chosen by the batch, not
            ' numPresupuesto.
            auditoria.InsertarMovimiento("Presupuestos", funcion.Descripcion_Tabla("DESSUCURSAL", _
                    "SUCURSAL", "CODSUCURSAL", codSucursal, codEmpresa), funcion.Descripcion_Tabla( _
                    "DESCOMPROBANTE", "TIPOCOMPROBANTE", "CODCOMPROBANTE", codComprobante, codEmpresa) + "  ", _
                    numero_movimiento, funcion.Descripcion_Tabla("DESMONEDA", "MONEDA", "CODMONEDA", codMoneda, codEmpresa), _
                    cotizacion1, cotizacion2, fechaPresupuesto, Now.ToShortDateString, "CLIENTE : " & _
                    funcion.Descripcion_Tabla("RTRIM(APELLIDO) + ' ' + RTRIM(NOMBRE)", "CLIENTES", _
                    "CODCLIENTE", codCliente, codEmpresa), sucursal, detalles.Rows.Count, CByte(1), CByte(0), CByte(0), codUsuario, codEmpresa, cmd)
            ' Commit comes only after the header, the link, the lines and the audit entry have all
            ' run.
            myTrans.Commit()
            Return codPresupuesto
        Catch ex As Exception
            ' Unlike the other write methods, this one shows the exception text to the user before
            ' rolling back.
            MsgBox(ex.ToString())
            Try
                ' Rollback by the name given to BeginTransaction undoes every step above.
                myTrans.Rollback("insertarPresupuestos")
            Catch sqlex As SqlException
                If myTrans.Connection IsNot Nothing Then
                    Return Nothing
                End If
            End Try
            Return Nothing
        Finally
            ' Runs after the Return in Try and after the Catch, closing the connection on both
            ' paths.
            ser.Cerrar(sqlc)
        End Try
    End Function
#End Region
#Region "Modificar"
    ''' <summary>
    ''' Only updates status, user, save time and the authorization fields of the header. Lines are
    ''' left alone. detalles supplies just the line count and importes the text for the audit entry.
    ''' Returns False on any failure, with no message shown.
    ''' </summary>
    Public Function Modificar(ByVal cod_Presupuesto As Long, ByVal codigo_sucursal As Long, ByVal detalles As DataTable, ByVal codempresa As Long, ByVal codmoneda As Long, ByVal cotizacion1 As String, ByVal cotizacion2 As String, ByVal numero As String, ByVal codcomprobante As Long, ByVal codusuario As Long, ByVal fecha As String, ByVal importes As String, ByVal codcliente As Long, ByVal estado As Byte) As Boolean
        ser.Abrir(sqlc)
        Dim myTrans As SqlTransaction = sqlc.BeginTransaction(IsolationLevel.ReadCommitted, "ActualizarPresupuestos")
        cmd.Connection = sqlc
        cmd.Transaction = myTrans
        Try
            sql = ""
            ' FECHAAUTORI and USUAUTORI are set to the current server time and the calling user on
            ' every status change made here, whatever the new estado is.
            sql = "UPDATE PRESUPUESTOVENTAS SET ESTADO = " & estado & ", CODUSUARIO = " & codusuario & ", FECGRA = GETDATE(), FECHAAUTORI = GETDATE() , USUAUTORI = " & codusuario & " WHERE CODPRESUPUESTO = " & cod_Presupuesto & ""
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()
            ' Passes cmd with the transaction still attached, so the audit call runs before the
            ' commit.
            auditoria.InsertarMovimiento("Presupuestos", funcion.Descripcion_Tabla("DESSUCURSAL", _
                                "SUCURSAL", "CODSUCURSAL", codigo_sucursal, codempresa), funcion.Descripcion_Tabla( _
                                "DESCOMPROBANTE", "TIPOCOMPROBANTE", "CODCOMPROBANTE", codcomprobante, codempresa) + "  ", _
                                numero, funcion.Descripcion_Tabla("DESMONEDA", "MONEDA", "CODMONEDA", codmoneda, codempresa), _
                                cotizacion1, cotizacion2, fecha, Now.ToShortDateString, "CLIENTE : " & _
                                funcion.Descripcion_Tabla("RTRIM(APELLIDO) + ' ' + RTRIM(NOMBRE)", "CLIENTES", _
                                "CODCLIENTE", codcliente, codempresa), importes, detalles.Rows.Count, CByte(0), CByte(1), CByte(0), codusuario, codempresa, cmd)
            myTrans.Commit()
            Return True
        Catch ex As Exception
            Try
                ' On rollback failure, both paths still end in False.
                myTrans.Rollback("ActualizarPresupuestos")
            Catch sqlEX As SqlException
                If myTrans.Connection IsNot Nothing Then
                    Return False
                End If
            End Try
            Return False
        Finally
            ser.Cerrar(sqlc)
        End Try
    End Function
#End Region

#Region "Eliminar"
    ''' <summary>
    ''' Deletes the lines first and then the header, so no line is left pointing at a removed header
    ''' if the second statement fails partway. Both deletes and the audit entry commit or roll back
    ''' together. Returns False on any failure.
    ''' </summary>
    Public Function Eliminar(ByVal cod_Presupuesto As Long, ByVal codigo_sucursal As Long, ByVal detalles As DataTable, ByVal codempresa As Long, ByVal codmoneda As Long, ByVal cotizacion1 As String, ByVal cotizacion2 As String, ByVal numero As String, ByVal codcomprobante As Long, ByVal codusuario As Long, ByVal fecha As String, ByVal importes As String, ByVal codcliente As Long) As Boolean
        ser.Abrir(sqlc)
        Dim myTrans As SqlTransaction = sqlc.BeginTransaction(IsolationLevel.ReadCommitted, "EliminarPresupuestos")
        cmd.Connection = sqlc
        cmd.Transaction = myTrans
        Try
            sql = ""
            ' Removes every line of the budget. Zero matching rows is not an error, so deleting an
            ' already-empty budget still succeeds.
            sql = "DELETE FROM PRESUPUESTOVENTASDETALLE WHERE CODPRESUPUESTO = " & cod_Presupuesto & ""
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()
            sql = ""
            sql = "DELETE FROM PRESUPUESTOVENTAS WHERE CODPRESUPUESTO = " & cod_Presupuesto & ""
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()
            auditoria.InsertarMovimiento("Presupuestos", funcion.Descripcion_Tabla("DESSUCURSAL", _
                                "SUCURSAL", "CODSUCURSAL", codigo_sucursal, codempresa), funcion.Descripcion_Tabla( _
                                "DESCOMPROBANTE", "TIPOCOMPROBANTE", "CODCOMPROBANTE", codcomprobante, codempresa) + "  ", _
                                numero, funcion.Descripcion_Tabla("DESMONEDA", "MONEDA", "CODMONEDA", codmoneda, codempresa), _
                                cotizacion1, cotizacion2, fecha, Now.ToShortDateString, "CLIENTE : " & _
                                funcion.Descripcion_Tabla("RTRIM(APELLIDO) + ' ' + RTRIM(NOMBRE)", "CLIENTES", _
                                "CODCLIENTE", codcliente, codempresa), importes, detalles.Rows.Count, CByte(0), CByte(0), CByte(1), codusuario, codempresa, cmd)
            myTrans.Commit()
            Return True
        Catch ex As Exception
            Try
                myTrans.Rollback("EliminarPresupuestos")
            Catch sqlEX As SqlException
                If myTrans.Connection IsNot Nothing Then
                    Return False
                End If
            End Try
            Return False
        Finally
            ser.Cerrar(sqlc)
        End Try
    End Function
#End Region

#Region "Buscar"

    ''' <summary>
    ''' Returns every CODPRESUPUESTO of the company. With no ORDER BY, row order is whatever the
    ''' server returns.
    ''' </summary>
    Public Function DsRecorrerCodigo(ByVal codigo_empresa As Long) As DataTable
        ' Rows are cleared before Fill, so the table never mixes results from two calls. The same
        ' applies to every lookup below.
        dtCodigo.Rows.Clear()
        ser.Abrir(sqlc)
        sql = ""
        sql = "SELECT CODPRESUPUESTO AS CODPRESUPUESTO " & _
            "FROM PRESUPUESTOVENTAS WHERE CODEMPRESA = " & codigo_empresa & " "
        Try
            cmd.CommandText = sql
            cmd.Connection = sqlc
            da = New SqlDataAdapter(cmd)
            da.Fill(dtCodigo)
        Catch ex As Exception
            ' On error the user sees the message and the method returns the cleared table, which
            ' is empty.
            MsgBox(ex.ToString)
        Finally
            ser.Cerrar(sqlc)
        End Try
        Return dtCodigo
    End Function

    ''' <summary>
    ''' Returns the header of one budget, with the client, currency, seller, branch, voucher type
    ''' and list descriptions joined in. The date is formatted with style 103 (dd/mm/yyyy). The
    ''' inner joins mean a header whose client, currency, seller, branch, voucher type or user row
    ''' is missing comes back as zero rows.
    ''' </summary>
    Public Function DsRecorrerDescripcion(ByVal codigo_de_busqueda As Long) As DataTable
        ser.Abrir(sqlc)
        dtDescripcion.Rows.Clear()
        sql = ""
        ' NUMOT builds a label from the linked work order, or falls back to 'Sin Orden de Trabajo'
        ' when none is linked. If several OTCABECERA rows point at the same budget, the header
        ' comes back once per row.
        sql = "SELECT PR.CODPRESUPUESTO, PR.CODCLIENTE, PR.CODMONEDA, PR.CODCOMPROBANTE, " & _
        "PR.CODSUCURSAL, PR.VALIDEZ AS VALIDEZ,  CONVERT(VARCHAR(10), PR.FECHAPRESUPUESTO, 103) AS FECHAPRESUPUESTO, PR.TOTALEXENTA, PR.TOTALGRAVADA, PR.TOTALIVA, " & _
        "PR.TOTALDESCUENTO, PR.COTIZACION1, PR.COTIZACION2, PR.NUMPRESUPUESTO, PR.FECGRA, PR.TIPOVENTA, " & _
        "PR.MODALIDADPAGO, PR.CODVENDEDOR, RTRIM(VD.NUMVENDEDOR) AS NUMVENDEDOR, RTRIM(VD.DESVENDEDOR) " & _
        "AS DESVENDEDOR, RTRIM(C.NUMCLIENTE) AS NUMCLIENTE, (RTRIM(C.APELLIDO)+', ' + RTRIM(C.NOMBRE)) " & _
        "AS NOMBRECLIENTE, RTRIM(M.NUMMONEDA) AS NUMMONEDA, RTRIM(M.DESMONEDA) " & _
        "AS DESMONEDA, RTRIM(S.NUMSUCURSAL) AS NUMSUCURSAL, RTRIM(S.DESSUCURSAL) AS DESSUCURSAL, " & _
        "RTRIM(TC.NUMTIPOCOMPRO) AS NUMTIPOCOMPRO, RTRIM(TC.DESCOMPROBANTE) AS DESCOMPROBANTE, " & _
        "PR.PORCENTAJEDESCUENTO, PR.ESTADO, ISNULL(RTRIM(PR.DIRENVIO), '') AS DIRENVIO, " & _
        "ISNULL(PR.CODLISTA,0) AS CODLISTA, ISNULL(RTRIM(TL.NUMLISTA),'') AS NUMLISTA, ISNULL(RTRIM(TL.DESLISTA),'') AS DESLISTA, " & _
        "ISNULL(CODVENTAS,'0') AS CODVENTAS, ISNULL(OT.CODOT, 0) AS CODOT, ISNULL('ORDEN ' + RTRIM(OTC.NUMTIPOCOMPRO) + ' - Nº ' + CAST(OT.NUMOT AS CHAR), 'Sin Orden de Trabajo') AS NUMOT " & _
        "FROM PRESUPUESTOVENTAS PR INNER JOIN CLIENTES C ON PR.CODCLIENTE = C.CODCLIENTE " & _
        "INNER JOIN MONEDA M ON PR.CODMONEDA = M.CODMONEDA " & _
        "INNER JOIN VENDEDOR VD ON PR.CODVENDEDOR = VD.CODVENDEDOR " & _
        "INNER JOIN SUCURSAL S ON PR.CODSUCURSAL = S.CODSUCURSAL " & _
        "INNER JOIN TIPOCOMPROBANTE TC ON PR.CODCOMPROBANTE = TC.CODCOMPROBANTE " & _
        "INNER JOIN USUARIO US ON PR.CODUSUARIO = US.CODUSUARIO " & _
        "LEFT OUTER JOIN TIPOLISTA TL ON TL.CODLISTA = PR.CODLISTA " & _
        "LEFT OUTER JOIN OTCABECERA OT ON OT.CODPRESUPUESTO = PR.CODPRESUPUESTO " & _
        "LEFT OUTER JOIN TIPOCOMPROBANTE OTC ON OTC.CODCOMPROBANTE = OT.CODCOMPROBANTE " & _
            "WHERE PR.CODPRESUPUESTO = " & codigo_de_busqueda & " "
        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            da = New SqlDataAdapter(cmd)
            da.Fill(dtDescripcion)
        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            ser.Cerrar(sqlc)
        End Try
        Return dtDescripcion
    End Function

    ''' <summary>
    ''' Returns the lines of one budget ordered by LINEANUMERO, the row index Insertar stored.
    ''' COSTOPROMEDIO is a constant 0 column, not a stored value. CLIENTEEXENTO falls back to 0 when
    ''' the client flag is null.
    ''' </summary>
    Public Function DsRecorrerDetalle(ByVal codigo_Presupuesto As Long) As DataTable
        ser.Abrir(sqlc)
        dtDetalle.Rows.Clear()
        sql = ""
        ' Joining through PRESUPUESTOVENTAS to CLIENTES repeats the client's exemption flag on
        ' every line. Lines whose product or VAT row is missing drop out.
        sql = "SELECT PR.CODPRESUPUESTO, PR.CODPRODUCTO, PR.CANTIDAD AS CANTIDAD, " & _
        "0 AS COSTOPROMEDIO, PR.PRECIOVENTABRUTO, PR.PRECIOVENTANETO, PR.PRECIOVENTALISTA, " & _
        "PR.COSTOULTIMO, PR.IVA, PR.DESCUENTO, PR.PORCENCOMI, RTRIM(P.CODIGOBARRA) AS CODIGOBARRA, " & _
        "ISNULL(RTRIM(P.DESPRODUCTO),'') AS DESPRODUCTO, P.CODMONEDA, P.CODIVA, I.COHEFICIENTE, " & _
        "ISNULL(CL.CLIENTEEXENTO,0) AS CLIENTEEXENTO, PR.OBSERVACION AS OBSERVACION  " & _
        "FROM PRESUPUESTOVENTASDETALLE PR " & _
        "INNER JOIN PRODUCTOS P ON PR.CODPRODUCTO = P.CODPRODUCTO " & _
        "INNER JOIN IVA I ON P.CODIVA = I.CODIVA " & _
        "INNER JOIN PRESUPUESTOVENTAS PV ON PR.CODPRESUPUESTO = PV.CODPRESUPUESTO " & _
        "INNER JOIN CLIENTES CL ON PV.CODCLIENTE = CL.CODCLIENTE " & _
            "WHERE PR.CODPRESUPUESTO = " & codigo_Presupuesto & " ORDER BY PR.LINEANUMERO"
        Try
            cmd.CommandText = sql
            cmd.Connection = sqlc
            da = New SqlDataAdapter(cmd)
            da.Fill(dtDetalle)
        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            ser.Cerrar(sqlc)
        End Try
        Return dtDetalle
    End Function

    ''' <summary>
    ''' Returns descriptive, cost and VAT data for one product, with COSTOPP defaulting to 0.
    ''' Because of the inner join to DESCUENTOPRODUCTO, a product whose discount code has no row
    ''' yields an empty table.
    ''' </summary>
    Public Function ProductoDatos(ByVal codigoProducto As Long) As DataTable
        ser.Abrir(sqlc)
        dtProducto.Rows.Clear()
        sql = ""
        sql = "SELECT RTRIM(DESPRODUCTO) AS DESPRODUCTO, CODMONEDA, PORCENTAJEDESCUENTO, " & _
    "COSTOANTERIOR, ULTIMOCOSTO, ISNULL(COSTOPP, 0) AS COSTOPP, I.PORCENTAJEIVA, I.COHEFICIENTE " & _
    "FROM PRODUCTOS P " & _
    "INNER JOIN IVA I ON P.CODIVA = I.CODIVA " & _
    "INNER JOIN DESCUENTOPRODUCTO D ON P.CODDESCUENTO = D.CODDESCUENTO " & _
            "WHERE CODPRODUCTO = " & codigoProducto & " "
        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            da = New SqlDataAdapter(cmd)
            da.Fill(dtProducto)
        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            ser.Cerrar(sqlc)
        End Try
        Return dtProducto
    End Function
    ''' <summary>
    ''' Generic lookup of the ORDEN = 1 rows of any table for a company. The column and table names
    ''' are placed into the SQL text as given, so they must be valid identifiers in that table. Each
    ''' trimmed column is aliased back to its own name so callers can read it by that name.
    ''' </summary>
    Public Function OrdenPrioridad(ByVal campo_Cod As String, ByVal campo_Num As String, ByVal campo_Des As String, ByVal nombre_tabla As String, ByVal valor_empresa As Long) As DataTable
        ser.Abrir(sqlc)
        dtPrioridad.Rows.Clear()
        sql = ""
        sql = "SELECT " & campo_Cod & " , RTRIM(" & campo_Num & ") AS " & campo_Num & " , " & _
            "RTRIM(" & campo_Des & ") AS  " & campo_Des & "  FROM " & nombre_tabla & "  " & _
        "WHERE CODEMPRESA = " & valor_empresa & "  AND ORDEN = 1"
        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            da = New SqlDataAdapter(cmd)
            da.Fill(dtPrioridad)
        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            ser.Cerrar(sqlc)
        End Try
        Return dtPrioridad
    End Function

    Public Function ProductoPrecio(ByVal codigo_de_producto As Long, ByVal codigo_empresa As Long, ByVal codigo_sucursal As Long) As DataTable
        ser.Abrir(sqlc)
        dtPrecio.Rows.Clear()
        sql = ""
        If codigo_sucursal <> 0 Then
            sql = "DECLARE @EMPRE NUMERIC(9), @SUCU NUMERIC(9) " & _
                "SET @EMPRE = " & codigo_empresa & " " & _
                "SET @SUCU = " & codigo_sucursal & " " & _
                "SELECT PR.CODPRODUCTO, PR.CODTIPOCLIENTE, PR.CODPRIORIDAD, " & _
                "PR.CODMONEDA, PR.CODLISTA, ISNULL(PR.PRECIOVENTA,0) AS PRECIOVENTA " & _
                "FROM PRECIO PR " & _
                "WHERE PR.CODPRODUCTO = " & codigo_de_producto & " " & _
                "AND PR.CODEMPRESA = @EMPRE "
        Else
            sql = "SELECT PR.CODPRODUCTO, PR.CODTIPOCLIENTE, PR.CODPRIORIDAD, " & _
            "PR.CODMONEDA, PR.CODLISTA, ISNULL(PR.PRECIOVENTA,0) AS PRECIOVENTA " & _
            "FROM PRECIO PR " & _
                "WHERE PR.CODPRODUCTO = " & codigo_de_producto & " " & _
                "AND PR.CODEMPRESA = " & codigo_empresa & " "
        End If

        Try
            cmd.CommandText = sql
            cmd.Connection = sqlc
            da = New SqlDataAdapter(cmd)
            da.Fill(dtPrecio)
        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            ser.Cerrar(sqlc)
        End Try
        Return dtPrecio
    End Function

    ''' <summary>
    ''' Returns CANTIDAD from the first matching row. Both "no row" and any exception return
    ''' Nothing, which becomes 0 as a Decimal, so a caller cannot tell a missing row from a stock of
    ''' zero.
    ''' </summary>
    Public Function ProductoSucursal(ByVal codigoProducto As Long, ByVal codigoSucursal As Long) As Decimal
        ser.Abrir(sqlc)
        sql = ""
        sql = "SELECT PS.CANTIDAD FROM PRODUCTOSUCURSAL PS " & _
        "WHERE PS.CODPRODUCTO = " & codigoProducto & " " & _
        "AND PS.CODSUCURSAL = " & codigoSucursal & " "
        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            dr = cmd.ExecuteReader
            If dr.HasRows = True Then
                dr.Read()
                ' The value is taken before the Finally block closes the reader and the
                ' connection.
                Return dr.Item("CANTIDAD")
            Else
                Return Nothing
            End If
        Catch ex As Exception
            Return Nothing
        Finally
            If dr IsNot Nothing Then dr.Close()
            ser.Cerrar(sqlc)
        End Try
    End Function

#End Region

#Region "Anular"

    ''' <summary>
    ''' Marks the budget with ESTADO = 1 and writes an audit entry with the annulment text, both in
    ''' one transaction. The client text comes from the caller, not from a lookup as in the other
    ''' methods. Returns False on any failure.
    ''' </summary>
    Public Function anular(ByVal cod_presupuesto As Long, ByVal codigo_sucursal As Long, ByVal detalles As DataTable, ByVal codcomprobante As Long, ByVal codempresa As Long, ByVal numero As String, ByVal codmoneda As Long, ByVal cotizacion1 As String, ByVal cotizacion2 As String, ByVal fecha As String, ByVal clientes As String, ByVal importes As String, ByVal codusuario As Long) As Boolean
        ser.Abrir(sqlc)
        Dim myTrans As SqlTransaction = sqlc.BeginTransaction(IsolationLevel.ReadCommitted, "AnularPresupuesto")
        cmd.Connection = sqlc
        cmd.Transaction = myTrans
        Try
            sql = ""
            ' Lines and other header fields are left unchanged. Only the status column is written.
            sql = "UPDATE PRESUPUESTOVENTAS SET ESTADO = 1 WHERE CODPRESUPUESTO = " & cod_presupuesto & " "
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()
            auditoria.InsertarMovimiento("Presupuesto", funcion.Descripcion_Tabla("DESSUCURSAL", "SUCURSAL", "CODSUCURSAL", codigo_sucursal, codempresa), funcion.Descripcion_Tabla("DESCOMPROBANTE", "TIPOCOMPROBANTE", "CODCOMPROBANTE", codcomprobante, codempresa) + " ANULACIÓN DE PRESUPUESTOS. ", numero, funcion.Descripcion_Tabla("DESMONEDA", "MONEDA", "CODMONEDA", codmoneda, codempresa), cotizacion1, cotizacion2, fecha, Now.ToShortDateString, "ANULACIÓN DE PRESUPUESTO DEL CLIENTE : " & clientes, importes, detalles.Rows.Count, CByte(0), CByte(0), CByte(1), codusuario, codempresa, cmd)
            myTrans.Commit()
            Return True
        Catch ex As Exception
            Try
                myTrans.Rollback("AnularPresupuesto")
            Catch sqlEX As SqlException
                If myTrans.Connection IsNot Nothing Then
                    Return False
                End If
            End Try
            Return False
        Finally
            ser.Cerrar(sqlc)
        End Try
    End Function

#End Region

#Region "Envio Correo"

    ''' <summary>
    ''' Returns the EMAIL of the client within the company, read from the first row only. With no
    ''' row or after an error, nothing is assigned, so the result is Nothing. Local cmd and dr hide
    ''' the shared fields, so this call leaves the shared command untouched.
    ''' </summary>
    Public Function DescripcionEmail(ByVal codcliente As Long, ByVal codempresa As Long) As String
        Dim cmd As New SqlCommand
        Dim dr As SqlDataReader
        ser = New BD.ABD
        cnn = New SqlConnection
        ' Uses the overload of Abrir that returns a connection, stored in cnn rather than sqlc.
        cnn = ser.Abrir
        sql = ""
        sql = "SELECT EMAIL FROM CLIENTES WHERE CODCLIENTE = " & codcliente & " " & _
            "AND CODEMPRESA = " & codempresa & " "
        cmd.Connection = cnn
        cmd.CommandText = sql
        Try
            dr = cmd.ExecuteReader
            Do While dr.Read = True
                DescripcionEmail = dr.Item("EMAIL")
                ' Exit Function inside Try still runs the Finally block, so the reader and
                ' connection are closed after the first row.
                Exit Function
            Loop
        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            If dr IsNot Nothing Then dr.Close()
            ser.Cerrar(cnn)
        End Try
    End Function

    ''' <summary>
    ''' Same read-first-row pattern as DescripcionEmail, against EMPRESA. Returns Nothing when the
    ''' company has no row or the query fails.
    ''' </summary>
    Public Function EmpresaEmail(ByVal codempresa As Long) As String
        'Este procedimiento trae los datos de la tabla Empresa.
        Dim cmd As New SqlCommand
        Dim dr As SqlDataReader
        ser = New BD.ABD
        cnn = New SqlConnection
        cnn = ser.Abrir
        sql = ""
        sql = "SELECT EMAIL AS EMAIL FROM EMPRESA WHERE CODEMPRESA = " & codempresa & " "
        cmd.Connection = cnn
        cmd.CommandText = sql
        Try
            dr = cmd.ExecuteReader
            Do While dr.Read = True
                EmpresaEmail = dr.Item("EMAIL")
                Exit Function
            Loop
        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            If dr IsNot Nothing Then dr.Close()
            ser.Cerrar(cnn)
        End Try
    End Function

    ''' <summary>
    ''' Reads the CONTRAEMAIL column of the company row in the same way, returning Nothing when
    ''' there is no row or the query fails.
    ''' </summary>
    Public Function ContraseñaEmail(ByVal codempresa As Long) As String
        'Este procedimiento trae los datos de la tabla Empresa.
        Dim cmd As New SqlCommand
        Dim dr As SqlDataReader
        ser = New BD.ABD
        cnn = New SqlConnection
        cnn = ser.Abrir
        sql = ""
        sql = "SELECT CONTRAEMAIL AS CONTRAEMAIL FROM EMPRESA WHERE CODEMPRESA = " & codempresa & " "
        cmd.Connection = cnn
        cmd.CommandText = sql
        Try
            dr = cmd.ExecuteReader
            Do While dr.Read = True
                ' Assigning to the function name sets the return value that Exit Function hands
                ' back.
                ContraseñaEmail = dr.Item("CONTRAEMAIL")
                Exit Function
            Loop
        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            If dr IsNot Nothing Then dr.Close()
            ser.Cerrar(cnn)
        End Try
    End Function

#End Region

End Class
