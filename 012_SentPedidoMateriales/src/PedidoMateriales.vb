' Records material requests against work orders: a header in OTPEDIDOCABECERA, its lines in
' OTPEDIDODETALLE, and the matching stock movements in PRODUCTOSUCURSAL. Insertar, Modificar and
' Eliminar each start a named transaction on the shared connection and run their batches on the
' one shared command. They pass that command to the audit call and then commit, or roll back and
' return False. Modificar and Eliminar first add the stored lines' quantities back to stock before
' deleting those lines. The read functions fill class-level tables or return a reader, and every
' method shares the connection, command, reader and scratch fields, so calls on one instance must
' not overlap.
Imports System.Data.SqlClient

Public Class PedidoMateriales
    Dim funcion As New Funcion.Funcion
    Dim auditoria As New SentAuditoria.Auditoria
    Dim ser As New BD.ABD
    ''' <summary>
    ''' Every method reuses this one connection and one command. Each method sets Connection and
    ''' CommandText itself, and the write methods clear Parameters so that names from an earlier
    ''' batch cannot collide with the next one.
    ''' </summary>
    Dim sqlc As New SqlConnection
    Dim cmd As New SqlCommand
    ''' <summary>
    ''' Holds the transaction of the write call in progress. It is replaced at the start of each
    ''' Insertar, Modificar or Eliminar call.
    ''' </summary>
    Dim myTrans As SqlTransaction
    Dim sql As String
    ''' <summary>
    ''' These tables are returned by the DsRecorrer functions as the same instances each time, so a
    ''' result a caller still holds is cleared and refilled by the next call to that function.
    ''' </summary>
    Dim dtCodigo As New System.Data.DataTable("CODIGO")
    Dim dtDescripcion As New System.Data.DataTable("MOVIMIENTO")
    Dim dtDetalle As New System.Data.DataTable("DETALLE")
    Dim dr As SqlDataReader
    Dim da As SqlDataAdapter
    ''' <summary>
    ''' Shared loop counter of the detail loops. Its value is also the suffix of the per-row
    ''' parameter names.
    ''' </summary>
    Dim i As Int32
    ''' <summary>
    ''' Scratch strings for each detail row's numbers after the comma-decimal conversion. They are
    ''' sent to SQL Server as text.
    ''' </summary>
    Dim cantidad, precio, costoUltimo, costoPP, porcentajeIVA As String
    ''' <summary>
    ''' Creates a request in one transaction: the header with the next free code and number, then
    ''' one line and one stock deduction per detail row, then the audit entry. It returns True only
    ''' after the commit; any exception rolls everything back and returns False.
    ''' </summary>
    Public Function Insertar(ByVal fechaMovimiento As String, ByVal codTecnico As Long, _
                             ByVal codOT As Long, ByVal codMoneda As Long, ByVal cotizacion1 As String, _
                             ByVal cotizacion2 As String, ByVal detalle As DataTable, ByVal ip As String, _
                             ByVal codSucursal As Long, ByVal codComprobante As Long, ByVal codUsuario As Long, _
                             ByVal codEmpresa As Long) As Boolean
        Dim codigo As Long
        Dim num As String
        ' The connection must be open before BeginTransaction. The transaction is named so that
        ' the Catch block can roll it back by that name.
        ser.Abrir(sqlc)
        myTrans = sqlc.BeginTransaction(IsolationLevel.ReadCommitted, "InsertarPedidoMateriales")
        cmd.Connection = sqlc
        ' While a local transaction is pending, SqlClient refuses to run a command that is not
        ' enlisted in it. Every statement below therefore goes through this cmd.
        cmd.Transaction = myTrans
        Try
            sql = ""
            ' @CODIGO is the highest header code plus one. UPDLOCK with HOLDLOCK keeps the range
            ' locked until the outer transaction ends, so two concurrent inserts cannot take the
            ' same code. The number starts at DETPC.ULTIMO+1 (or 1 when ULTIMO is NULL) for this
            ' company, branch, IP and voucher type. The loop then steps past any number already
            ' used by a header of the same voucher type. Example: with ULTIMO 41 and headers 42
            ' and 43 present, it tries 42, then 43, and settles on 44, which is stored and written
            ' back to ULTIMO.
            sql = "DECLARE @EXISTE INTEGER, @CONDICION INTEGER, @NUMEROCOMPROBANTE INTEGER, @NUMORDEN INTEGER, " & _
            "@CODIGO AS NUMERIC(18) " & _
            "SET @CODIGO = (SELECT ISNULL(MAX(CODOTPEDIDO), 0) + 1 FROM OTPEDIDOCABECERA WITH (UPDLOCK, HOLDLOCK)) " & _
            "SET  @CONDICION = 10 " & _
            "SET @NUMORDEN = (SELECT ISNULL(D.ULTIMO+1,1) AS ULTIMO FROM DETPC D WHERE D.CODEMPRESA = " & codEmpresa & " AND D.CODSUCURSAL = " & codSucursal & " AND D.IP = @IP AND D.CODCOMPROBANTE = " & codComprobante & ") " & _
            "WHILE @CONDICION = 10 " & _
            "	BEGIN " & _
            "		SELECT @EXISTE=ISNULL(MAX(CODOTPEDIDO),0) FROM OTPEDIDOCABECERA " & _
            "       WHERE NUMOTPEDIDO = @NUMORDEN AND CODCOMPROBANTE = " & codComprobante & " " & _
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
            "INSERT INTO OTPEDIDOCABECERA(CODOTPEDIDO, CODSUCURSAL, CODCOMPROBANTE, CODTECNICO, CODOT, " & _
            "NUMOTPEDIDO, FECHAMOV, CODMONEDA, COTIZACION1, COTIZACION2, CODUSUARIO, CODEMPRESA, FECGRA) " & _
            "VALUES(@CODIGO, " & codSucursal & ", " & codComprobante & ", " & codTecnico & ", " & codOT & ", @NUMEROCOMPROBANTE, @FECHAMOVIMIENTO, " & codMoneda & ", @COTIZACION1, @COTIZACION2, " & codUsuario & ", " & codEmpresa & ", GETDATE()) " & vbNewLine & "UPDATE DETPC SET ULTIMO =  @NUMEROCOMPROBANTE WHERE IP = @IP AND CODEMPRESA = " & codEmpresa & " AND CODSUCURSAL = " & codSucursal & " AND CODCOMPROBANTE = " & codComprobante & " " & vbNewLine & "SELECT @CODIGO AS CODIGO, @NUMEROCOMPROBANTE AS NUMERO"
            cmd.CommandText = sql
            ' A parameter whose value is Nothing is treated by SqlClient as not supplied and the
            ' batch fails. If() sends an empty string instead.
            cmd.Parameters.AddWithValue("@IP", If(ip, ""))
            cmd.Parameters.AddWithValue("@FECHAMOVIMIENTO", If(fechaMovimiento, ""))
            cmd.Parameters.AddWithValue("@COTIZACION1", cotizacion1)
            cmd.Parameters.AddWithValue("@COTIZACION2", cotizacion2)
            ' The batch ends with a SELECT that returns one row with the new code and number. The
            ' reader has to be closed before the command runs again, because by default a
            ' connection allows only one open reader.
            dr = cmd.ExecuteReader()
            If (dr.HasRows) Then
                dr.Read()
                codigo = dr("CODIGO")
                num = dr("NUMERO")
                dr.Close()
            End If
            ' Clears the header's parameters so that the detail batch starts with an empty
            ' collection.
            cmd.Parameters.Clear()

            sql = ""
            ' Builds a single batch with one block per row. CODDETALLE is i+1, so lines are
            ' numbered 1 to n in table order, the order DsRecorrerDetalle reads them back in.
            For i = 0 To detalle.Rows.Count - 1
                ' Values must use "." for thousands and "," for decimals. Dots are removed first
                ' and then the comma becomes a point: "1.234,50" becomes "1234,50" and then
                ' "1234.50". Doing the steps in the other order would erase the decimal point. A
                ' value written as "2.5" becomes "25". A DBNull cell fails the string conversion
                ' here and rolls back the whole call.
                cantidad = detalle.Rows(i)("CANTIDAD")
                cantidad = cantidad.Replace(".", "")
                cantidad = cantidad.Replace(",", ".")
                precio = detalle.Rows(i)("PRECIO")
                precio = precio.Replace(".", "")
                precio = precio.Replace(",", ".")
                costoUltimo = detalle.Rows(i)("COSTOULTIMO")
                costoUltimo = costoUltimo.Replace(".", "")
                costoUltimo = costoUltimo.Replace(",", ".")
                costoPP = detalle.Rows(i)("COSTOPP")
                costoPP = costoPP.Replace(".", "")
                costoPP = costoPP.Replace(",", ".")
                porcentajeIVA = detalle.Rows(i)("PORCENTAJEIVA")
                porcentajeIVA = porcentajeIVA.Replace(".", "")
                porcentajeIVA = porcentajeIVA.Replace(",", ".")
                ' Each block inserts the line and then takes its quantity off the branch stock. If
                ' the product has no stock row for the branch, a row is created with a negative
                ' quantity. Example: quantity "3,5" turns stock 10 into 6.5; with no stock row the
                ' new row holds -3.5. The parameters arrive as text, which is why the quantity is
                ' CAST to NUMERIC(18,5).
                sql = sql & "INSERT INTO OTPEDIDODETALLE(CODDETALLE, CODOTPEDIDO, CODPRODUCTO, CANTIDAD, PRECIO, COSTOULTIMO, COSTOPP, PORCENTAJEIVA, ESTADO, CODMONEDAPRODUCTO) VALUES(" & i + 1 & ", " & codigo & ", @CODPRODUCTO" & i & ", @CANTIDAD" & i & ", @PRECIO" & i & ", @COSTOULTIMO" & i & ", @COSTOPP" & i & ", @PORCENTAJEIVA" & i & ", @ESTADO" & i & ", @CODMONEDA" & i & ")" & vbNewLine & _
                "IF EXISTS(SELECT CANTIDAD FROM PRODUCTOSUCURSAL " & _
                            "WHERE CODSUCURSAL = " & codSucursal & " " & _
                            "AND CODPRODUCTO = @CODPRODUCTO" & i & ") " & _
                                "BEGIN " & _
                                    "UPDATE PRODUCTOSUCURSAL SET CANTIDAD = CANTIDAD - CAST(@CANTIDAD" & i & " AS NUMERIC(18,5)) " & _
                                    "WHERE CODSUCURSAL = " & codSucursal & " " & _
                                    "AND CODPRODUCTO = @CODPRODUCTO" & i & " " & _
                                "END " & _
                                "ELSE " & _
                                "BEGIN " & _
                                    "INSERT INTO PRODUCTOSUCURSAL(CODPRODUCTO, CODSUCURSAL, CANTIDAD, STOCKINICIAL, " & _
                                    "ULTIMOINVENTARIO, UBICACION, FECGRA) " & _
                                    "VALUES(@CODPRODUCTO" & i & ", " & codSucursal & ", " & _
                                    "- CAST(@CANTIDAD" & i & " AS NUMERIC(18,5)), 0, CONVERT(VARCHAR, GETDATE(), 103), " & _
                                    " '', GETDATE()) " & _
                                "END " & vbNewLine
                ' The index suffix ties each value to its placeholder, so row 0 fills
                ' @CODPRODUCTO0, @CANTIDAD0 and so on. The names stay distinct within the single
                ' batch.
                cmd.Parameters.AddWithValue("@CODPRODUCTO" & i, detalle.Rows(i)("CODPRODUCTO"))
                cmd.Parameters.AddWithValue("@CANTIDAD" & i, cantidad)
                cmd.Parameters.AddWithValue("@PRECIO" & i, precio)
                cmd.Parameters.AddWithValue("@COSTOULTIMO" & i, costoUltimo)
                cmd.Parameters.AddWithValue("@COSTOPP" & i, costoPP)
                cmd.Parameters.AddWithValue("@PORCENTAJEIVA" & i, porcentajeIVA)
                cmd.Parameters.AddWithValue("@ESTADO" & i, detalle.Rows(i)("ESTADO"))
                cmd.Parameters.AddWithValue("@CODMONEDA" & i, detalle.Rows(i)("CODMONEDA"))
            Next

            cmd.CommandText = sql
            ' At least one detail row is required. With none, sql is empty, ExecuteNonQuery throws
            ' because CommandText is not set, and the call rolls back and returns False.
            cmd.ExecuteNonQuery()

            ' The audit call receives cmd, the command enlisted in this transaction. The three
            ' flags after the row count are 1,0,0 here, 0,1,0 in Modificar and 0,0,1 in Eliminar.
            auditoria.InsertarMovimiento("Pedido de Materiales", funcion.Descripcion_Tabla("DESSUCURSAL", "SUCURSAL", "CODSUCURSAL", codSucursal, codEmpresa), funcion.Descripcion_Tabla("DESCOMPROBANTE", "TIPOCOMPROBANTE", "CODCOMPROBANTE", codComprobante, codEmpresa) & " Orden Nº = " & funcion.Descripcion_Tabla("NUMOT", "OTCABECERA", "CODOT", codOT, codEmpresa) & " Técnico = " & funcion.Descripcion_Tabla("DESTECNICO", "OTTECNICO", "CODTECNICO", codTecnico, codEmpresa), num, "", "", "", fechaMovimiento, "", "", "", detalle.Rows.Count, 1, 0, 0, codUsuario, codEmpresa, cmd)

            ' The commit comes only after the audit call, so a failure at any step, the audit
            ' included, leaves no header, line, stock change or counter update behind.
            myTrans.Commit()
            Insertar = True
        Catch e As Exception
            Try
                ' If Rollback itself throws, for example on a broken connection, the inner Catch
                ' swallows it and the result is still False. Insertar is the only write method
                ' that shows the error in a message box.
                myTrans.Rollback("InsertarPedidoMateriales")
                MsgBox(e.ToString)
            Catch ex2 As Exception
                If (Not myTrans.Connection Is Nothing) Then
                    Insertar = False
                End If
            End Try
            Insertar = False
        Finally
            ' Runs after both commit and rollback, so the next call finds an empty parameter
            ' collection and the connection closed.
            cmd.Parameters.Clear()
            ser.Cerrar(sqlc)
        End Try
        Return Insertar
    End Function

    ''' <summary>
    ''' Rewrites a request in one transaction. It updates the header, adds the stored lines'
    ''' quantities back to stock, deletes those lines, and inserts the given rows with fresh stock
    ''' deductions. Example: a stored line of 5 units replaced by one of 8 leaves stock 3 lower
    ''' overall.
    ''' </summary>
    Public Function Modificar(ByVal codigo As Long, _
                              ByVal num As String, _
                              ByVal codComprobante As Long, _
                              ByVal fechaMovimiento As String, _
                              ByVal codTecnico As Long, _
                              ByVal codOT As Long, _
                              ByVal codMoneda As Long, _
                              ByVal cotizacion1 As String, _
                              ByVal cotizacion2 As String, _
                              ByVal detalle As DataTable, _
                              ByVal codSucursal As Long, _
                              ByVal codUsuario As Long, _
                              ByVal codEmpresa As Long) As Boolean
        ser.Abrir(sqlc)
        myTrans = sqlc.BeginTransaction(IsolationLevel.ReadCommitted, "ModificarPedidoMateriales")
        cmd.Connection = sqlc
        cmd.Transaction = myTrans
        Try
            sql = ""
            ' Branch, voucher type and number are left unchanged. The stock reversal reads the
            ' branch from the header while the re-insert uses codSucursal, so the caller must pass
            ' the stored branch for both to hit the same stock rows.
            sql = "UPDATE OTPEDIDOCABECERA SET FECHAMOV = @FECHAMOVIMIENTO, " & _
            "CODMONEDA = " & codMoneda & ", COTIZACION1 = @COTIZACION1, COTIZACION2 = @COTIZACION2, " & _
            "CODOT = " & codOT & ", " & _
            "CODTECNICO = " & codTecnico & ", " & _
            "FECGRA = GETDATE() " & _
            "WHERE CODOTPEDIDO = " & codigo & ""
            cmd.CommandText = sql
            cmd.Parameters.AddWithValue("@FECHAMOVIMIENTO", If(fechaMovimiento, ""))
            cmd.Parameters.AddWithValue("@COTIZACION1", cotizacion1)
            cmd.Parameters.AddWithValue("@COTIZACION2", cotizacion2)
            cmd.ExecuteNonQuery()
            cmd.Parameters.Clear()

            ' A cursor walks the stored lines and adds each quantity back to the header's branch
            ' stock. It inserts a positive stock row if none exists. Inside the outer transaction
            ' the inner BEGIN TRAN and COMMIT only raise and lower @@TRANCOUNT, so these changes
            ' still roll back with the outer transaction.
            sql = " DECLARE @CODIGO AS NUMERIC(18,0) " & _
            " DECLARE @CODPRODUCTO AS NUMERIC(18,0) " & _
            " DECLARE @CODSUCURSAL AS NUMERIC(18, 0) " & _
            " DECLARE @CANTIDAD AS NUMERIC(18,5) " & _
            " SET @CODIGO = " & codigo & " " & _
            " DECLARE CURSOR_DETALLE CURSOR FOR " & _
            " SELECT D.CODPRODUCTO, C.CODSUCURSAL, D.CANTIDAD " & _
            " FROM OTPEDIDOCABECERA C INNER JOIN OTPEDIDODETALLE D ON C.CODOTPEDIDO = D.CODOTPEDIDO " & _
            " WHERE C.CODOTPEDIDO = @CODIGO " & _
            " OPEN CURSOR_DETALLE " & _
            " FETCH NEXT FROM CURSOR_DETALLE INTO @CODPRODUCTO, @CODSUCURSAL, @CANTIDAD " & _
            " WHILE @@FETCH_STATUS = 0 " & _
            " BEGIN " & _
            " IF EXISTS(SELECT CANTIDAD FROM PRODUCTOSUCURSAL " & _
            " WHERE CODSUCURSAL = @CODSUCURSAL " & _
            " AND CODPRODUCTO = @CODPRODUCTO) " & _
            " BEGIN " & _
            " BEGIN TRAN " & _
            " UPDATE PRODUCTOSUCURSAL SET CANTIDAD = CANTIDAD + @CANTIDAD " & _
            " WHERE CODSUCURSAL = @CODSUCURSAL " & _
            " AND CODPRODUCTO = @CODPRODUCTO   " & _
            " IF @@ERROR = 0 " & _
            " BEGIN " & _
            " COMMIT TRAN " & _
            " END " & _
            " ELSE " & _
            " BEGIN " & _
            " ROLLBACK TRAN " & _
            " END " & _
            " END " & _
            " ELSE " & _
            " BEGIN " & _
            " BEGIN TRAN " & _
            " INSERT INTO PRODUCTOSUCURSAL(CODPRODUCTO, CODSUCURSAL, CANTIDAD, STOCKINICIAL, " & _
            " ULTIMOINVENTARIO, UBICACION, FECGRA) " & _
            " VALUES(@CODPRODUCTO, @CODSUCURSAL, @CANTIDAD, 0, CONVERT(VARCHAR, GETDATE(), 103), " & _
            " '', GETDATE())   " & _
            " IF @@ERROR = 0 " & _
            " BEGIN " & _
            " COMMIT TRAN " & _
            " END " & _
            " ELSE " & _
            " BEGIN " & _
            " ROLLBACK TRAN " & _
            " END " & _
            " END " & _
            " FETCH NEXT FROM CURSOR_DETALLE INTO @CODPRODUCTO, @CODSUCURSAL, @CANTIDAD " & _
            " END " & _
            " CLOSE CURSOR_DETALLE " & _
            " DEALLOCATE CURSOR_DETALLE "
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()

            sql = ""
            ' Must run after the reversal, because the cursor reads the very lines deleted here.
            sql = "DELETE FROM OTPEDIDODETALLE WHERE CODOTPEDIDO = " & codigo & ""
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()

            sql = ""
            ' Same conversion and batch as in Insertar. Line numbers start again at 1 because the
            ' old lines are gone.
            For i = 0 To detalle.Rows.Count - 1
                cantidad = detalle.Rows(i)("CANTIDAD")
                cantidad = cantidad.Replace(".", "")
                cantidad = cantidad.Replace(",", ".")
                precio = detalle.Rows(i)("PRECIO")
                precio = precio.Replace(".", "")
                precio = precio.Replace(",", ".")
                costoUltimo = detalle.Rows(i)("COSTOULTIMO")
                costoUltimo = costoUltimo.Replace(".", "")
                costoUltimo = costoUltimo.Replace(",", ".")
                costoPP = detalle.Rows(i)("COSTOPP")
                costoPP = costoPP.Replace(".", "")
                costoPP = costoPP.Replace(",", ".")
                porcentajeIVA = detalle.Rows(i)("PORCENTAJEIVA")
                porcentajeIVA = porcentajeIVA.Replace(".", "")
                porcentajeIVA = porcentajeIVA.Replace(",", ".")
                sql = sql & "INSERT INTO OTPEDIDODETALLE(CODDETALLE, CODOTPEDIDO, CODPRODUCTO, CANTIDAD, PRECIO, COSTOULTIMO, COSTOPP, PORCENTAJEIVA, ESTADO, CODMONEDAPRODUCTO) VALUES(" & i + 1 & ", " & codigo & ", @CODPRODUCTO" & i & ", @CANTIDAD" & i & ", @PRECIO" & i & ", @COSTOULTIMO" & i & ", @COSTOPP" & i & ", @PORCENTAJEIVA" & i & ", @ESTADO" & i & ", @CODMONEDA" & i & ")" & vbNewLine & _
                "IF EXISTS(SELECT CANTIDAD FROM PRODUCTOSUCURSAL " & _
                            "WHERE CODSUCURSAL = " & codSucursal & " " & _
                            "AND CODPRODUCTO = @CODPRODUCTO" & i & ") " & _
                                "BEGIN " & _
                                    "UPDATE PRODUCTOSUCURSAL SET CANTIDAD = CANTIDAD - CAST(@CANTIDAD" & i & " AS NUMERIC(18,5)) " & _
                                    "WHERE CODSUCURSAL = " & codSucursal & " " & _
                                    "AND CODPRODUCTO = @CODPRODUCTO" & i & " " & _
                                "END " & _
                                "ELSE " & _
                                "BEGIN " & _
                                    "INSERT INTO PRODUCTOSUCURSAL(CODPRODUCTO, CODSUCURSAL, CANTIDAD, STOCKINICIAL, " & _
                                    "ULTIMOINVENTARIO, UBICACION, FECGRA) " & _
                                    "VALUES(@CODPRODUCTO" & i & ", " & codSucursal & ", " & _
                                    "- CAST(@CANTIDAD" & i & " AS NUMERIC(18,5)), 0, CONVERT(VARCHAR, GETDATE(), 103), " & _
                                    " '', GETDATE()) " & _
                                "END " & vbNewLine
                cmd.Parameters.AddWithValue("@CODPRODUCTO" & i, detalle.Rows(i)("CODPRODUCTO"))
                cmd.Parameters.AddWithValue("@CANTIDAD" & i, cantidad)
                cmd.Parameters.AddWithValue("@PRECIO" & i, precio)
                cmd.Parameters.AddWithValue("@COSTOULTIMO" & i, costoUltimo)
                cmd.Parameters.AddWithValue("@COSTOPP" & i, costoPP)
                cmd.Parameters.AddWithValue("@PORCENTAJEIVA" & i, porcentajeIVA)
                cmd.Parameters.AddWithValue("@ESTADO" & i, detalle.Rows(i)("ESTADO"))
                cmd.Parameters.AddWithValue("@CODMONEDA" & i, detalle.Rows(i)("CODMONEDA"))
            Next


            cmd.CommandText = sql
            ' As in Insertar, an empty detail table leaves sql empty and makes the call fail. A
            ' request therefore cannot be saved with zero lines.
            cmd.ExecuteNonQuery()

            auditoria.InsertarMovimiento("Pedido de Materiales", funcion.Descripcion_Tabla("DESSUCURSAL", "SUCURSAL", "CODSUCURSAL", codSucursal, codEmpresa), funcion.Descripcion_Tabla("DESCOMPROBANTE", "TIPOCOMPROBANTE", "CODCOMPROBANTE", codComprobante, codEmpresa) & " Orden Nº = " & funcion.Descripcion_Tabla("NUMOT", "OTCABECERA", "CODOT", codOT, codEmpresa) & " Técnico = " & funcion.Descripcion_Tabla("DESTECNICO", "OTTECNICO", "CODTECNICO", codTecnico, codEmpresa), num, "", "", "", fechaMovimiento, "", "", "", detalle.Rows.Count, 0, 1, 0, codUsuario, codEmpresa, cmd)

            myTrans.Commit()
            Modificar = True
        Catch e As Exception
            Try
                ' Unlike Insertar, no message is shown. The caller only sees False.
                myTrans.Rollback("ModificarPedidoMateriales")
            Catch ex2 As Exception
                If (Not myTrans.Connection Is Nothing) Then
                    Modificar = False
                End If
            End Try
            Modificar = False
        Finally
            cmd.Parameters.Clear()
            ser.Cerrar(sqlc)
        End Try
        Return Modificar
    End Function

    ''' <summary>
    ''' Deletes a request in one transaction. It adds each stored line's quantity back to stock,
    ''' then deletes the lines and then the header. detalle is used only for the row count in the
    ''' audit entry.
    ''' </summary>
    Public Function Eliminar(ByVal codigo As Long, _
                             ByVal num As String, _
                             ByVal codComprobante As Long, _
                             ByVal fechaMovimiento As String, _
                             ByVal codTecnico As Long, _
                             ByVal codOT As Long, _
                             ByVal detalle As DataTable, _
                             ByVal codSucursal As Long, _
                            ByVal codUsuario As Long, ByVal codEmpresa As Long) As Boolean
        ser.Abrir(sqlc)
        myTrans = sqlc.BeginTransaction(IsolationLevel.ReadCommitted, "EliminarPedidoMateriales")
        cmd.Connection = sqlc
        cmd.Transaction = myTrans
        Try
            ' Same reversal cursor as in Modificar. The lines have to be read before the deletes
            ' below remove them.
            sql = " DECLARE @CODIGO AS NUMERIC(18,0) " & _
           " DECLARE @CODPRODUCTO AS NUMERIC(18,0) " & _
           " DECLARE @CODSUCURSAL AS NUMERIC(18, 0) " & _
           " DECLARE @CANTIDAD AS NUMERIC(18,5) " & _
           " SET @CODIGO = " & codigo & " " & _
           " DECLARE CURSOR_DETALLE CURSOR FOR " & _
           " SELECT D.CODPRODUCTO, C.CODSUCURSAL, D.CANTIDAD " & _
           " FROM OTPEDIDOCABECERA C INNER JOIN OTPEDIDODETALLE D ON C.CODOTPEDIDO = D.CODOTPEDIDO " & _
           " WHERE C.CODOTPEDIDO = @CODIGO " & _
           " OPEN CURSOR_DETALLE " & _
           " FETCH NEXT FROM CURSOR_DETALLE INTO @CODPRODUCTO, @CODSUCURSAL, @CANTIDAD " & _
           " WHILE @@FETCH_STATUS = 0 " & _
           " BEGIN " & _
           " IF EXISTS(SELECT CANTIDAD FROM PRODUCTOSUCURSAL " & _
           " WHERE CODSUCURSAL = @CODSUCURSAL " & _
           " AND CODPRODUCTO = @CODPRODUCTO) " & _
           " BEGIN " & _
           " BEGIN TRAN " & _
           " UPDATE PRODUCTOSUCURSAL SET CANTIDAD = CANTIDAD + @CANTIDAD " & _
           " WHERE CODSUCURSAL = @CODSUCURSAL " & _
           " AND CODPRODUCTO = @CODPRODUCTO   " & _
           " IF @@ERROR = 0 " & _
           " BEGIN " & _
           " COMMIT TRAN " & _
           " END " & _
           " ELSE " & _
           " BEGIN " & _
           " ROLLBACK TRAN " & _
           " END " & _
           " END " & _
           " ELSE " & _
           " BEGIN " & _
           " BEGIN TRAN " & _
           " INSERT INTO PRODUCTOSUCURSAL(CODPRODUCTO, CODSUCURSAL, CANTIDAD, STOCKINICIAL, " & _
           " ULTIMOINVENTARIO, UBICACION, FECGRA) " & _
           " VALUES(@CODPRODUCTO, @CODSUCURSAL, @CANTIDAD, 0, CONVERT(VARCHAR, GETDATE(), 103), " & _
           " '', GETDATE())   " & _
           " IF @@ERROR = 0 " & _
           " BEGIN " & _
           " COMMIT TRAN " & _
           " END " & _
           " ELSE " & _
           " BEGIN " & _
           " ROLLBACK TRAN " & _
           " END " & _
           " END " & _
           " FETCH NEXT FROM CURSOR_DETALLE INTO @CODPRODUCTO, @CODSUCURSAL, @CANTIDAD " & _
           " END " & _
           " CLOSE CURSOR_DETALLE " & _
           " DEALLOCATE CURSOR_DETALLE "
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()

            sql = ""
            ' Lines are deleted before the header, so the cursor above still finds them and no
            ' line is left without its header.
            sql = "DELETE FROM OTPEDIDODETALLE WHERE CODOTPEDIDO = " & codigo & " "
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()

            sql = ""
            sql = "DELETE FROM OTPEDIDOCABECERA WHERE CODOTPEDIDO = " & codigo & " "
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()

            auditoria.InsertarMovimiento("Pedido de Materiales", funcion.Descripcion_Tabla("DESSUCURSAL", "SUCURSAL", "CODSUCURSAL", codSucursal, codEmpresa), funcion.Descripcion_Tabla("DESCOMPROBANTE", "TIPOCOMPROBANTE", "CODCOMPROBANTE", codComprobante, codEmpresa) & " Orden Nº = " & funcion.Descripcion_Tabla("NUMOT", "OTCABECERA", "CODOT", codOT, codEmpresa) & " Técnico = " & funcion.Descripcion_Tabla("DESTECNICO", "OTTECNICO", "CODTECNICO", codTecnico, codEmpresa), num, "", "", "", fechaMovimiento, "", "", "", detalle.Rows.Count, 0, 0, 1, codUsuario, codEmpresa, cmd)

            myTrans.Commit()
            Eliminar = True
        Catch e As Exception
            Try
                myTrans.Rollback("EliminarPedidoMateriales")
            Catch ex2 As Exception
                If (Not myTrans.Connection Is Nothing) Then
                    Eliminar = False
                End If
            End Try
            Eliminar = False
        Finally
            ' No parameters were added in this method, so closing the connection is the only
            ' cleanup.
            ser.Cerrar(sqlc)
        End Try
        Return Eliminar
    End Function

    ''' <summary>
    ''' Despite its name, codigo is matched against CODEMPRESA. The result is the codes of every
    ''' request header of that company.
    ''' </summary>
    Public Function DsRecorrerCodigo(ByVal codigo As Long) As DataTable
        ' Fill appends to existing rows when the table has no key, so the old rows are cleared
        ' first.
        dtCodigo.Rows.Clear()

        ser.Abrir(sqlc)
        da = New SqlDataAdapter

        sql = ""
        ' The company value is concatenated into the text as a number, so no parameters are needed
        ' for this query.
        sql = "SELECT CODOTPEDIDO FROM OTPEDIDOCABECERA WHERE CODEMPRESA = " & codigo & " "
        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            da = New SqlDataAdapter(cmd)
            ' A failure is shown in a message box and returns an empty table.
            da.Fill(dtCodigo)
        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            ser.Cerrar(sqlc)
        End Try
        Return dtCodigo
    End Function

    ''' <summary>
    ''' Returns one row for the request's header, with the descriptions of its branch, voucher type,
    ''' technician, work order and currency. Because all the joins are inner joins, a header whose
    ''' related row is missing comes back as an empty table.
    ''' </summary>
    Public Function DsRecorrerDescripcion(ByVal codigo As Long) As DataTable
        dtDescripcion.Rows.Clear()

        ser.Abrir(sqlc)
        sql = ""
        ' Style 103 formats FECHAMOV as dd/mm/yyyy, and RTRIM strips the padding from fixed-length
        ' text columns.
        sql = " SELECT S.CODSUCURSAL, " & _
        " RTRIM(S.NUMSUCURSAL) AS NUMSUCURSAL, " & _
        " RTRIM(S.DESSUCURSAL) AS DESSUCURSAL, " & _
        " TC.CODCOMPROBANTE, " & _
        " RTRIM(TC.NUMTIPOCOMPRO) AS NUMCOMPROBANTE, " & _
        " RTRIM(TC.DESCOMPROBANTE) AS TIPOCOMPROBANTE, " & _
        " OTPC.NUMOTPEDIDO AS NUMERO, " & _
        " T.CODTECNICO, " & _
        " RTRIM(T.NUMTECNICO) AS NUMTECNICO, " & _
        " RTRIM(T.DESTECNICO) AS DESTECNICO, " & _
        " OT.CODOT, OT.NUMOT, " & _
        " M.CODMONEDA, RTRIM(M.NUMMONEDA) AS NUMMONEDA, RTRIM(M.DESMONEDA) AS DESMONEDA, " & _
        " OTPC.COTIZACION1, OTPC.COTIZACION2, " & _
        " CONVERT(VARCHAR(10), OTPC.FECHAMOV, 103) AS FECHAMOVIMIENTO " & _
        " FROM OTPEDIDOCABECERA OTPC INNER JOIN SUCURSAL S ON OTPC.CODSUCURSAL = S.CODSUCURSAL " & _
        " INNER JOIN TIPOCOMPROBANTE TC ON OTPC.CODCOMPROBANTE = TC.CODCOMPROBANTE " & _
        " INNER JOIN OTTECNICO T ON OTPC.CODTECNICO = T.CODTECNICO " & _
        " INNER JOIN OTCABECERA OT ON OTPC.CODOT = OT.CODOT " & _
        " INNER JOIN MONEDA M ON OTPC.CODMONEDA = M.CODMONEDA " & _
        " WHERE OTPC.CODOTPEDIDO = " & codigo & ""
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
    ''' Returns the request's lines in CODDETALLE order, which is the order in which they were
    ''' entered. Its column names match those that Insertar and Modificar read from detalle, with
    ''' CODMONEDAPRODUCTO renamed CODMONEDA for that purpose.
    ''' </summary>
    Public Function DsRecorrerDetalle(ByVal codigo As Long) As DataTable
        dtDetalle.Rows.Clear()
        ser.Abrir(sqlc)
        sql = ""
        ' The inner join to PRODUCTOS leaves out any line whose product row is missing.
        sql = " SELECT P.CODPRODUCTO, RTRIM(P.CODIGOBARRA) AS CODIGOBARRA, " & _
        " RTRIM(P.DESPRODUCTO) AS DESCRIPCION, OTPD.CANTIDAD, " & _
        " OTPD.PRECIO, OTPD.COSTOULTIMO, OTPD.COSTOPP, OTPD.PORCENTAJEIVA, OTPD.ESTADO, OTPD.CODMONEDAPRODUCTO AS CODMONEDA " & _
        " FROM OTPEDIDODETALLE OTPD INNER JOIN PRODUCTOS P ON OTPD.CODPRODUCTO = P.CODPRODUCTO " & _
        " WHERE OTPD.CODOTPEDIDO = " & codigo & " ORDER BY OTPD.CODDETALLE"
        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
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
    ''' For work order codigo, returns the sum of its labour IMPORTE and its TOTALOT. The right
    ''' outer join keeps the order row when it has no labour lines, and MAX collapses the TOTALOT
    ''' that repeats on every joined row. Example: labour lines of 100 and 50 on an order with
    ''' TOTALOT 400 give 150 and 400.
    ''' </summary>
    Public Function drtotal(ByVal codigo As Long) As SqlDataReader
        ser.Abrir(sqlc)
        sql = ""
        ' An aggregate without GROUP BY always yields one row, so an unknown order still returns 0
        ' and 0.
        sql = "SELECT ISNULL(SUM(MO.IMPORTE),0) AS IMPORTE, ISNULL(MAX(OT.TOTALOT),0) AS TOTALOT " & _
        "FROM OTMANOOBRA MO RIGHT OUTER JOIN OTCABECERA OT ON MO.CODOT = OT.CODOT " & _
        "WHERE OT.CODOT = " & codigo & " "
        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            ' CloseConnection ties the connection's lifetime to the reader. The caller must close
            ' the reader to release the shared connection before this instance runs anything else.
            dr = cmd.ExecuteReader(CommandBehavior.CloseConnection)
        Catch ex As Exception
            MsgBox(ex.ToString)
            ser.Cerrar(sqlc)
        Finally
        End Try
        Return dr
    End Function
End Class
