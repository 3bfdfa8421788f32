' Records material returns against an order: each write operation changes a return header in
' OTDEVOLUCIONCABECERA, its lines in OTDEVOLUCIONDETALLE and the matching branch stock in
' PRODUCTOSUCURSAL, then logs an audit entry, all inside one connection and one transaction.
' Insertar adds the returned quantities to stock. Modificar first subtracts the quantities of the
' stored lines, then replaces the lines and adds the new quantities. Eliminar subtracts the stored
' quantities and deletes the lines and then the header. The three DsRecorrer functions read back
' codes, header data and lines, and all public methods share the connection, command, SQL text and
' scratch fields held on the instance, so one instance runs one operation at a time.
Imports System.Data
Imports System.Data.SqlClient
Imports System.Globalization
Public Class DevolucionMateriales

    Private funcion As New Funcion.Funcion
    Private auditoria As New SentAuditoria.Auditoria
    ''' <summary>
    ''' ser opens and closes sqlc: every public method calls Abrir at its start and Cerrar in its
    ''' Finally, so the connection is open only for the length of a call.
    ''' </summary>
    Private ser As New BD.ABD
    Private sqlc As New SqlConnection
    Private cmd As New SqlCommand
    ''' <summary>
    ''' Each write method sets this for its own call and gives the transaction a name, which its
    ''' Catch later passes to Rollback.
    ''' </summary>
    Private myTrans As SqlTransaction
    Private sql As String
    ''' <summary>
    ''' Each of these tables is created once, then cleared and refilled by its DsRecorrer function,
    ''' so every call returns the same DataTable instance and a result the caller kept earlier is
    ''' overwritten.
    ''' </summary>
    Private dtCodigo As New DataTable("CODIGO")
    Private dtDescripcion As New DataTable("MOVIMIENTO")
    Private dtDetalle As New DataTable("DETALLE")
    Private dr As SqlDataReader
    Private da As SqlDataAdapter
    Private i As Integer
    ''' <summary>
    ''' Scratch strings for the detail loops, reassigned on every row before ValorDecimal parses
    ''' them; precio is always set to 0.
    ''' </summary>
    Private cantidad, precio, costoUltimo, costoPP, porcentajeIVA As String

    ''' <summary>
    ''' Creates a return for order codotpedido and returns True after the commit, or False after a
    ''' rollback. detalle must have the columns CODPRODUCTO, CANTIDAD, COSTOULTIMO, COSTOPP,
    ''' PORCENTAJEIVA and CODMONEDA, with the numbers written as text that uses '.' for thousands
    ''' and ',' for decimals.
    ''' </summary>
    Public Function Insertar(ByVal fechaMovimiento As String, _
                             ByVal codotpedido As Long, _
                             ByVal codMoneda As Long, _
                             ByVal cotizacion1 As String, _
                             ByVal cotizacion2 As String, _
                             ByVal detalle As DataTable, _
                             ByVal ip As String, _
                             ByVal codSucursal As Long, _
                             ByVal codComprobante As Long, _
                             ByVal codUsuario As Long, _
                             ByVal codEmpresa As Long, _
                             Optional ByVal codtecnico As String = "") As Boolean

        ' Both values come from the single row that the header batch returns. The code is written
        ' into every detail line and the number goes into the audit entry.
        Dim CODOTDEVOLUCION As Long, NUMOTDEVOLUCION As String
        ser.Abrir(sqlc)
        ' The transaction is opened before the Try, and the name given here is the one the Catch
        ' passes to Rollback.
        myTrans = sqlc.BeginTransaction(IsolationLevel.ReadCommitted, "InsertarDevolucionMateriales")
        cmd.Connection = sqlc
        cmd.Transaction = myTrans
        Try
            ' One batch builds the header. The internal code is the highest CODOTDEVOLUCION plus 1
            ' (1 on an empty table), read WITH (UPDLOCK, HOLDLOCK) so those locks last until the
            ' transaction ends. After the insert, the batch writes the chosen number back to
            ' DETPC.ULTIMO for this company, branch, IP and voucher type, then selects the code
            ' and the number for the reader below.
            sql = ""
            ' Numbering starts at DETPC.ULTIMO + 1, and the WHILE loop steps past any number
            ' already used by a return of the same voucher type; @CONDICION 10 means keep
            ' searching and 20 means a number was found. Example: ULTIMO 41 gives 42; if 42
            ' already exists for this CODCOMPROBANTE and 43 does not, the return gets 43 and
            ' ULTIMO becomes 43. The existence test counts MAX(CODOTDEVOLUCION) = 0 as no match,
            ' which holds because codes start at 1.
            sql = " DECLARE @EXISTE INTEGER, " & _
                  " @CONDICION INTEGER, " & _
                  " @NUMEROCOMPROBANTE INTEGER, " & _
                  " @NUMORDEN INTEGER, " & _
                  " @CODIGO AS NUMERIC(18) " & _
                  " SET @CODIGO = (SELECT ISNULL(MAX(CODOTDEVOLUCION), 0) + 1 FROM OTDEVOLUCIONCABECERA WITH (UPDLOCK, HOLDLOCK)) " & _
                  " SET  @CONDICION = 10 " & _
                  " SET @NUMORDEN = (SELECT ISNULL(D.ULTIMO+1,1) AS ULTIMO FROM DETPC D " & _
                                   " WHERE D.CODEMPRESA = " & codEmpresa & " " & _
                                   " AND D.CODSUCURSAL = " & codSucursal & " " & _
                                   " AND D.IP = @IP " & _
                                   " AND D.CODCOMPROBANTE = " & codComprobante & ") " & _
                  " WHILE @CONDICION = 10 " & _
                  " BEGIN " & _
                  " SELECT @EXISTE=ISNULL(MAX(CODOTDEVOLUCION),0) FROM OTDEVOLUCIONCABECERA " & _
                  " WHERE NUMOTDEVOLUCION = @NUMORDEN AND CODCOMPROBANTE = " & _
                      codComprobante & " " & _
                  " IF @EXISTE = 0 " & _
                  " BEGIN " & _
                  " SET @NUMEROCOMPROBANTE = @NUMORDEN " & _
                  " SET @CONDICION=20 " & _
                  " END " & _
                  " ELSE " & _
                  " BEGIN " & _
                  " SET @NUMORDEN=@NUMORDEN + 1 " & _
                  " END " & _
                  " END " & _
                  " INSERT INTO OTDEVOLUCIONCABECERA(CODOTDEVOLUCION, CODSUCURSAL, CODCOMPROBANTE, " & _
                        "CODOTPEDIDO, NUMOTDEVOLUCION, " & _
                        " FECHAMOVIMIENTO, CODMONEDA, COTIZACION1, COTIZACION2, " & _
                        " CODUSUARIO, CODEMPRESA, FECGRA) " & _
                        " VALUES(@CODIGO, " & codSucursal & ", " & codComprobante & ", " & codotpedido & ", " & _
                        " @NUMEROCOMPROBANTE, @FECHAMOVIMIENTO, " & _
                        " " & codMoneda & ", @COTIZACION1, @COTIZACION2, " & _
                        " " & codUsuario & ", " & codEmpresa & ", GETDATE())" & vbCrLf & _
                  " UPDATE DETPC SET ULTIMO =  @NUMEROCOMPROBANTE  WHERE IP = @IP" & _
                  " AND CODEMPRESA = " & codEmpresa & " " & _
                  " AND CODSUCURSAL = " & codSucursal & " " & _
                  "AND CODCOMPROBANTE = " & codComprobante & " " & vbCrLf & _
                  " SELECT @CODIGO AS CODIGO, @NUMEROCOMPROBANTE AS NUMERO "


            cmd.CommandText = sql
            ' The IP, the date and both exchange rates go in as parameters, with a Nothing IP or
            ' rate sent as an empty string. The date is sent as text with a space in front of it.
            cmd.Parameters.AddWithValue("@IP", If(ip, ""))
            cmd.Parameters.AddWithValue("@FECHAMOVIMIENTO", " " & fechaMovimiento)
            cmd.Parameters.AddWithValue("@COTIZACION1", If(cotizacion1, ""))
            cmd.Parameters.AddWithValue("@COTIZACION2", If(cotizacion2, ""))
            ' The batch's final SELECT always yields one row when the batch succeeds. The reader
            ' has to be closed before the next ExecuteNonQuery can run on this connection.
            dr = cmd.ExecuteReader
            If dr.HasRows = True Then
                dr.Read()
                CODOTDEVOLUCION = dr.Item("CODIGO")
                NUMOTDEVOLUCION = dr.Item("NUMERO")
                dr.Close()
            End If
            ' Only the header parameters are removed here, and the detail batch then adds its own
            ' set.
            cmd.Parameters.Clear()

            ' All detail lines are joined into one batch and run in a single call, so an error on
            ' any line throws there and the header is rolled back as well.
            sql = ""
            ' CODDETALLE is i + 1, so lines are numbered 1, 2, 3 in detalle order;
            ' DsRecorrerDetalle sorts by this column and returns them in the same order.
            For i = 0 To detalle.Rows.Count - 1
                cantidad = detalle.Rows(i).Item("CANTIDAD")
                ' Converts the entered number format into the invariant one that ValorDecimal
                ' expects: dots are removed, then the comma becomes the decimal point. Example:
                ' "1.234,50" becomes "1234,50", then "1234.50", which parses as 1234.5. Input
                ' therefore has to use a comma for decimals, because "2.5" would become 25.
                cantidad = cantidad.Replace(".", "")
                cantidad = cantidad.Replace(",", ".")
                ' PRECIO is not taken from detalle: precio is the text "0", concatenated straight
                ' into the SQL, so every line stores a price of 0.
                precio = 0
                costoUltimo = detalle.Rows(i).Item("COSTOULTIMO")
                costoUltimo = costoUltimo.Replace(".", "")
                costoUltimo = costoUltimo.Replace(",", ".")
                costoPP = detalle.Rows(i).Item("COSTOPP")
                costoPP = costoPP.Replace(".", "")
                costoPP = costoPP.Replace(",", ".")
                porcentajeIVA = detalle.Rows(i).Item("PORCENTAJEIVA")
                porcentajeIVA = porcentajeIVA.Replace(".", "")
                porcentajeIVA = porcentajeIVA.Replace(",", ".")

                ' Each line's statements use parameter names ending in the row index
                ' (@CODPRODUCTO0, @CANTIDAD0, @CODPRODUCTO1, and so on), so all lines can share
                ' one command. After the line is inserted, its quantity is added to the product's
                ' stock at codSucursal. If no PRODUCTOSUCURSAL row exists, one is created with
                ' that quantity, an initial stock of 0, today's date as dd/mm/yyyy text and an
                ' empty location.
                sql = sql & "INSERT INTO OTDEVOLUCIONDETALLE(CODDETALLE, CODOTDEVOLUCION, CODPRODUCTO, CANTIDAD, " & _
                            "PRECIO, COSTOULTIMO, COSTOPP, PORCENTAJEIVA, CODMONEDAPRODUCTO) " & _
                            "VALUES(" & i + 1 & ", " & CODOTDEVOLUCION & ", @CODPRODUCTO" & i & ", " & _
                                          "@CANTIDAD" & i & ", " & precio & ", " & _
                                          "@COSTOULTIMO" & i & ", @COSTOPP" & i & ", @PORCENTAJEIVA" & i & ", " & _
                                          "@CODMONEDA" & i & ")" & vbCrLf & _
                            "IF EXISTS(SELECT CANTIDAD FROM PRODUCTOSUCURSAL " & _
                                      "WHERE CODSUCURSAL = " & codSucursal & " " & _
                                      "AND CODPRODUCTO = @CODPRODUCTO" & i & ") " & _
                                      "BEGIN " & _
                                      "UPDATE PRODUCTOSUCURSAL SET CANTIDAD = CANTIDAD + @CANTIDAD" & i & " " & _
                                      "WHERE CODSUCURSAL = " & codSucursal & " " & _
                                      "AND CODPRODUCTO = @CODPRODUCTO" & i & " " & _
                                      "END " & _
                                      "ELSE " & _
                                      "BEGIN " & _
                                      "INSERT INTO PRODUCTOSUCURSAL(CODPRODUCTO, CODSUCURSAL, CANTIDAD, STOCKINICIAL, " & _
                                      "ULTIMOINVENTARIO, UBICACION, FECGRA) " & _
                                      "VALUES(@CODPRODUCTO" & i & ", " & codSucursal & ", " & _
                                      "+ @CANTIDAD" & i & ", 0, CONVERT(VARCHAR, GETDATE(), 103), " & _
                                      " '', GETDATE()) " & _
                                      "END " & _
                                      vbCrLf
                ' CODPRODUCTO and CODMONEDA are passed as they are stored in detalle. The four
                ' numeric fields go through ValorDecimal, which throws on text it cannot parse,
                ' such as an empty cell, and that rolls back the whole return.
                cmd.Parameters.AddWithValue("@CODPRODUCTO" & i, detalle.Rows(i).Item("CODPRODUCTO"))
                cmd.Parameters.AddWithValue("@CANTIDAD" & i, ValorDecimal(cantidad))
                cmd.Parameters.AddWithValue("@COSTOULTIMO" & i, ValorDecimal(costoUltimo))
                cmd.Parameters.AddWithValue("@COSTOPP" & i, ValorDecimal(costoPP))
                cmd.Parameters.AddWithValue("@PORCENTAJEIVA" & i, ValorDecimal(porcentajeIVA))
                cmd.Parameters.AddWithValue("@CODMONEDA" & i, detalle.Rows(i).Item("CODMONEDA"))
            Next
            cmd.CommandText = sql
            ' With no detail rows, sql is still empty at this point and ExecuteNonQuery on an
            ' empty CommandText throws, so a return needs at least one line to be saved.
            cmd.ExecuteNonQuery()
            cmd.Parameters.Clear()

            ' The audit call gets the same cmd, which is still bound to this connection and
            ' transaction, along with texts built by funcion.Descripcion_Tabla. The flags 1, 0, 0
            ' mark an insert; Modificar passes 0, 1, 0 and Eliminar passes 0, 0, 1.
            auditoria.InsertarMovimiento("Devolucion de Materiales", funcion.Descripcion_Tabla("DESSUCURSAL", "SUCURSAL", "CODSUCURSAL", codSucursal, codEmpresa), _
            funcion.Descripcion_Tabla("DESCOMPROBANTE", "TIPOCOMPROBANTE", "CODCOMPROBANTE", codComprobante, codEmpresa) & "Pedido Nº = " & funcion.Descripcion_Tabla("NUMOTPEDIDO", "OTPEDIDOCABECERA", "CODOTPEDIDO", codotpedido, codEmpresa), _
            NUMOTDEVOLUCION, "", "", "", fechaMovimiento, "", "", "", detalle.Rows.Count, 1, 0, 0, codUsuario, codEmpresa, cmd)

            ' The commit happens only after the header, the lines, the stock changes and the audit
            ' entry have all run without error.
            myTrans.Commit()
            Return True
        Catch ex As Exception
            Try
                ' Rolling back by the transaction's name undoes everything this call wrote,
                ' DETPC.ULTIMO included, so the number is not used up. The error is shown in a
                ' message box and the caller receives only False.
                myTrans.Rollback("InsertarDevolucionMateriales")
                MsgBox(ex.ToString)
            Catch ex2 As Exception
                ' If Rollback itself throws, the method still returns False on both paths.
                If myTrans.Connection IsNot Nothing Then
                    Return False
                End If
            End Try
            Return False
        Finally
            ' Clearing again here removes any parameters that a failed batch left on the shared
            ' command.
            cmd.Parameters.Clear()
            ser.Cerrar(sqlc)
        End Try
    End Function

    ''' <summary>
    ''' Rewrites return codigo in one transaction: it updates the header, reverses the stock effect
    ''' of the stored lines, replaces those lines with detalle and applies the new lines' stock
    ''' effect. num is used only for the audit entry, and the stored voucher type, number and branch
    ''' of the header stay unchanged.
    ''' </summary>
    Public Function Modificar(ByVal codigo As Long, _
                              ByVal num As String, _
                              ByVal codComprobante As Long, _
                              ByVal fechaMovimiento As String, _
                              ByVal codOTPEDIDO As Long, _
                              ByVal codMoneda As Long, _
                              ByVal cotizacion1 As String, _
                              ByVal cotizacion2 As String, _
                              ByVal detalle As DataTable, _
                              ByVal codSucursal As Long, _
                              ByVal codUsuario As Long, _
                              ByVal codEmpresa As Long, _
                              Optional ByVal codtecnico As String = "") As Boolean
        ser.Abrir(sqlc)
        myTrans = sqlc.BeginTransaction(IsolationLevel.ReadCommitted, "ModificarDevolucionMateriales")
        cmd.Connection = sqlc
        cmd.Transaction = myTrans
        Try

            sql = ""
            ' The header's date, currency, rates and order are overwritten, and FECGRA is reset to
            ' the current time.
            sql = "UPDATE OTDEVOLUCIONCABECERA SET FECHAMOVIMIENTO = @FECHAMOVIMIENTO, " & vbCrLf & _
                  "CODMONEDA = " & codMoneda & ", COTIZACION1 = @COTIZACION1, COTIZACION2 = @COTIZACION2, " & vbCrLf & _
                  "CODOTPEDIDO = " & codOTPEDIDO & ", FECGRA = GETDATE() WHERE CODOTDEVOLUCION = " & codigo & ""
            cmd.CommandText = sql
            cmd.Parameters.AddWithValue("@FECHAMOVIMIENTO", If(fechaMovimiento, ""))
            cmd.Parameters.AddWithValue("@COTIZACION1", If(cotizacion1, ""))
            cmd.Parameters.AddWithValue("@COTIZACION2", If(cotizacion2, ""))
            cmd.ExecuteNonQuery()
            cmd.Parameters.Clear()


            ' This must run before the lines are deleted, because the cursor reads them: for each
            ' stored line it subtracts CANTIDAD from stock at the branch saved in the header, not
            ' at codSucursal. Inside the client transaction, an inner COMMIT TRAN only lowers
            ' @@TRANCOUNT, so these changes still depend on myTrans.Commit, while an inner
            ' ROLLBACK TRAN would undo the whole outer transaction.
            sql = " DECLARE @CODIGO AS NUMERIC(18,0) " & _
                  " DECLARE @CODPRODUCTO AS NUMERIC(18,0) " & _
                  " DECLARE @CODSUCURSAL AS NUMERIC(18, 0) " & _
                  " DECLARE @CANTIDAD AS NUMERIC(18,5) " & _
                  " SET @CODIGO = " & codigo & " " & _
                  " DECLARE CURSOR_DETALLE CURSOR FOR " & _
                  " SELECT D.CODPRODUCTO, C.CODSUCURSAL, D.CANTIDAD " & _
                  " FROM OTDEVOLUCIONCABECERA C INNER JOIN OTDEVOLUCIONDETALLE D ON C.CODOTDEVOLUCION = D.CODOTDEVOLUCION " & _
                  " WHERE C.CODOTDEVOLUCION = @CODIGO " & _
                  " OPEN CURSOR_DETALLE " & _
                  " FETCH NEXT FROM CURSOR_DETALLE INTO @CODPRODUCTO, @CODSUCURSAL, @CANTIDAD " & _
                  " WHILE @@FETCH_STATUS = 0 " & _
                  " BEGIN " & _
                  " IF EXISTS(SELECT CANTIDAD FROM PRODUCTOSUCURSAL " & _
                  " WHERE CODSUCURSAL = @CODSUCURSAL " & _
                  " AND CODPRODUCTO = @CODPRODUCTO) " & _
                  " BEGIN " & _
                  " BEGIN TRAN " & _
                  " UPDATE PRODUCTOSUCURSAL SET CANTIDAD = CANTIDAD - @CANTIDAD, FECGRA = GETDATE() " & _
                  " WHERE CODSUCURSAL = @CODSUCURSAL " & _
                  " AND CODPRODUCTO = @CODPRODUCTO " & _
                  "  " & _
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
                  " '', GETDATE()) " & _
                  "  " & _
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
            ' The old lines are removed so the new ones can reuse CODDETALLE starting from 1.
            sql = "DELETE FROM OTDEVOLUCIONDETALLE WHERE CODOTDEVOLUCION = " & codigo & ""
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()

            sql = ""
            ' Same conversion and batch as in Insertar, written under code codigo, with stock
            ' added at codSucursal. Net example: a line changed from 5 to 3 units at the same
            ' branch takes stock S to S - 5 + 3 = S - 2.
            For i = 0 To detalle.Rows.Count - 1
                cantidad = detalle.Rows(i).Item("CANTIDAD")
                cantidad = cantidad.Replace(".", "")
                cantidad = cantidad.Replace(",", ".")
                precio = 0
                costoUltimo = detalle.Rows(i).Item("COSTOULTIMO")
                costoUltimo = costoUltimo.Replace(".", "")
                costoUltimo = costoUltimo.Replace(",", ".")
                costoPP = detalle.Rows(i).Item("COSTOPP")
                costoPP = costoPP.Replace(".", "")
                costoPP = costoPP.Replace(",", ".")
                porcentajeIVA = detalle.Rows(i).Item("PORCENTAJEIVA")
                porcentajeIVA = porcentajeIVA.Replace(".", "")
                porcentajeIVA = porcentajeIVA.Replace(",", ".")

                sql = sql & "INSERT INTO OTDEVOLUCIONDETALLE(CODDETALLE, CODOTDEVOLUCION, CODPRODUCTO, CANTIDAD, " & _
                            "PRECIO, COSTOULTIMO, COSTOPP, PORCENTAJEIVA, CODMONEDAPRODUCTO) " & _
                            "VALUES(" & i + 1 & ", " & codigo & ", @CODPRODUCTO" & i & ", " & _
                                          "@CANTIDAD" & i & ", " & precio & ", " & _
                                          "@COSTOULTIMO" & i & ", @COSTOPP" & i & ", @PORCENTAJEIVA" & i & ", " & _
                                          "@CODMONEDA" & i & ")" & vbCrLf & _
                                          "" & _
                            "IF EXISTS(SELECT CANTIDAD FROM PRODUCTOSUCURSAL " & _
                            "WHERE CODSUCURSAL = " & codSucursal & " " & _
                            "AND CODPRODUCTO = @CODPRODUCTO" & i & ") " & _
                            "BEGIN " & _
                            "UPDATE PRODUCTOSUCURSAL SET CANTIDAD = CANTIDAD + @CANTIDAD" & i & " " & _
                            "WHERE CODSUCURSAL = " & codSucursal & " " & _
                            "AND CODPRODUCTO = @CODPRODUCTO" & i & " " & _
                            "END " & _
                            "ELSE " & _
                            "BEGIN " & _
                            "INSERT INTO PRODUCTOSUCURSAL(CODPRODUCTO, CODSUCURSAL, CANTIDAD, STOCKINICIAL, " & _
                            "ULTIMOINVENTARIO, UBICACION, FECGRA) " & _
                            "VALUES(@CODPRODUCTO" & i & ", " & codSucursal & ", " & _
                            "+ @CANTIDAD" & i & ", 0, CONVERT(VARCHAR, GETDATE(), 103), " & _
                            " '', GETDATE()) " & _
                            "END " & _
                            vbCrLf
                cmd.Parameters.AddWithValue("@CODPRODUCTO" & i, detalle.Rows(i).Item("CODPRODUCTO"))
                cmd.Parameters.AddWithValue("@CANTIDAD" & i, ValorDecimal(cantidad))
                cmd.Parameters.AddWithValue("@COSTOULTIMO" & i, ValorDecimal(costoUltimo))
                cmd.Parameters.AddWithValue("@COSTOPP" & i, ValorDecimal(costoPP))
                cmd.Parameters.AddWithValue("@PORCENTAJEIVA" & i, ValorDecimal(porcentajeIVA))
                cmd.Parameters.AddWithValue("@CODMONEDA" & i, detalle.Rows(i).Item("CODMONEDA"))
            Next
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()
            cmd.Parameters.Clear()

            auditoria.InsertarMovimiento("Devolucion de Materiales", funcion.Descripcion_Tabla("DESSUCURSAL", "SUCURSAL", "CODSUCURSAL", codSucursal, codEmpresa), _
            funcion.Descripcion_Tabla("DESCOMPROBANTE", "TIPOCOMPROBANTE", "CODCOMPROBANTE", codComprobante, codEmpresa) & "Pedido Nº = " & funcion.Descripcion_Tabla("NUMOTPEDIDO", "OTPEDIDOCABECERA", "CODOTPEDIDO", codOTPEDIDO, codEmpresa), _
            num, "", "", "", fechaMovimiento, "", "", "", detalle.Rows.Count, 0, 1, 0, codUsuario, codEmpresa, cmd)

            myTrans.Commit()
            Return True
        Catch ex As Exception
            ' Here the error is shown before the rollback runs.
            MsgBox(ex.ToString)
            Try
                myTrans.Rollback("ModificarDevolucionMateriales")
            Catch ex2 As Exception
                If myTrans.Connection IsNot Nothing Then
                    Return False
                End If
            End Try
            Return False
        Finally
            cmd.Parameters.Clear()
            ser.Cerrar(sqlc)
        End Try
    End Function

    ''' <summary>
    ''' Deletes return codigo after reversing its stock effect. The lines subtracted and deleted are
    ''' the ones stored in the database; detalle, num and fechaMovimiento feed only the audit entry.
    ''' </summary>
    Public Function Eliminar(ByVal codigo As Long, _
                             ByVal num As String, _
                             ByVal codComprobante As Long, _
                             ByVal fechaMovimiento As String, _
                             ByVal codOTPedido As Long, _
                             ByVal detalle As DataTable, _
                             ByVal codSucursal As Long, _
                             ByVal codUsuario As Long, _
                             ByVal codEmpresa As Long, _
                             Optional ByVal codtecnico As String = "") As Boolean
        ser.Abrir(sqlc)
        myTrans = sqlc.BeginTransaction(IsolationLevel.ReadCommitted, "EliminarDevolucionMateriales")
        cmd.Connection = sqlc
        cmd.Transaction = myTrans
        Try
            ' Same reversal cursor as in Modificar, except that PRODUCTOSUCURSAL.FECGRA is not
            ' touched here.
            sql = " DECLARE @CODIGO AS NUMERIC(18,0) " & _
                  " DECLARE @CODPRODUCTO AS NUMERIC(18,0) " & _
                  " DECLARE @CODSUCURSAL AS NUMERIC(18,0) " & _
                  " DECLARE @CANTIDAD AS NUMERIC(18,5) " & _
                  " SET @CODIGO = " & codigo & " " & _
                  " DECLARE CURSOR_DETALLE CURSOR FOR " & _
                  " SELECT D.CODPRODUCTO, C.CODSUCURSAL, D.CANTIDAD " & _
                  " FROM OTDEVOLUCIONCABECERA C INNER JOIN OTDEVOLUCIONDETALLE D ON C.CODOTDEVOLUCION = D.CODOTDEVOLUCION " & _
                  " WHERE C.CODOTDEVOLUCION = @CODIGO " & _
                  " OPEN CURSOR_DETALLE " & _
                  " FETCH NEXT FROM CURSOR_DETALLE INTO @CODPRODUCTO, @CODSUCURSAL, @CANTIDAD " & _
                  " WHILE @@FETCH_STATUS = 0 " & _
                  " BEGIN " & _
                  " IF EXISTS(SELECT CANTIDAD FROM PRODUCTOSUCURSAL " & _
                  " WHERE CODSUCURSAL = @CODSUCURSAL " & _
                  " AND CODPRODUCTO = @CODPRODUCTO) " & _
                  " BEGIN " & _
                  " BEGIN TRAN " & _
                  " UPDATE PRODUCTOSUCURSAL SET CANTIDAD = CANTIDAD - @CANTIDAD " & _
                  " WHERE CODSUCURSAL = @CODSUCURSAL " & _
                  " AND CODPRODUCTO = @CODPRODUCTO " & _
                  "  " & _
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
                  " '', GETDATE()) " & _
                  "  " & _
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
            ' The lines are deleted after the cursor above has read them and before the header is
            ' deleted.
            sql = "DELETE FROM OTDEVOLUCIONDETALLE WHERE CODOTDEVOLUCION = " & codigo & " "
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()

            sql = ""
            sql = "DELETE FROM OTDEVOLUCIONCABECERA WHERE CODOTDEVOLUCION = " & codigo & " "
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()

            ' The line count written to the audit comes from detalle, not from the rows that were
            ' deleted.
            auditoria.InsertarMovimiento("Devolucion de Materiales", funcion.Descripcion_Tabla("DESSUCURSAL", "SUCURSAL", "CODSUCURSAL", codSucursal, codEmpresa), _
            funcion.Descripcion_Tabla("DESCOMPROBANTE", "TIPOCOMPROBANTE", "CODCOMPROBANTE", codComprobante, codEmpresa) & "Pedido Nº = " & funcion.Descripcion_Tabla("NUMOTPEDIDO", "OTPEDIDOCABECERA", "CODOTPEDIDO", codOTPedido, codEmpresa), _
            num, "", "", "", fechaMovimiento, "", "", "", detalle.Rows.Count, 0, 0, 1, codUsuario, codEmpresa, cmd)


            myTrans.Commit()
            Return True
        Catch ex As Exception
            MsgBox(ex.ToString)
            Try
                myTrans.Rollback("EliminarDevolucionMateriales")
            Catch ex2 As Exception
                If myTrans.Connection IsNot Nothing Then
                    Return False
                End If
            End Try
            Return False
        Finally
            ' This method adds no parameters, so its Finally only closes the connection.
            ser.Cerrar(sqlc)
        End Try
    End Function

    ''' <summary>
    ''' Parses with the invariant culture, where '.' is the only decimal separator and ',' is read
    ''' as a thousands separator; NumberStyles.Number also allows a leading sign and surrounding
    ''' spaces. Empty or non-numeric text raises FormatException, and the caller's Catch turns that
    ''' into a rollback.
    ''' </summary>
    Private Function ValorDecimal(ByVal valor As String) As Decimal
        Return Decimal.Parse(valor, NumberStyles.Number, CultureInfo.InvariantCulture)
    End Function

    ''' <summary>
    ''' codigo is compared with CODEMPRESA, so the result holds the internal code of every return
    ''' for that company, in no guaranteed order. On an error the message is shown and the table is
    ''' returned with whatever had been filled, possibly nothing.
    ''' </summary>
    Public Function DsRecorrerCodigo(ByVal codigo As Long) As DataTable
        dtCodigo.Rows.Clear()
        ser.Abrir(sqlc)
        da = New SqlDataAdapter
        sql = ""
        sql = "SELECT CODOTDEVOLUCION FROM OTDEVOLUCIONCABECERA WHERE CODEMPRESA = " & codigo & " "
        Try
            '--------------------------COMANDO DE TEXTO SENCILLO----------------------
            cmd.Connection = sqlc
            cmd.CommandText = sql
            '-------------------------LLENADO DEL DATATABLE---------------------------------------
            da = New SqlDataAdapter(cmd)
            da.Fill(dtCodigo)
        Catch ex As Exception
            MsgBox(ex.ToString)

        Finally
            ser.Cerrar(sqlc)
        End Try
        Return dtCodigo
    End Function

    ''' <summary>
    ''' Returns the header of return codigo together with display columns from the branch, the
    ''' voucher type, the order, the order's OTCABECERA row and the currency. Because every join is
    ''' an inner join, a missing related row leaves the table empty.
    ''' </summary>
    Public Function DsRecorrerDescripcion(ByVal codigo As Long) As DataTable
        dtDescripcion.Rows.Clear()
        ser.Abrir(sqlc)
        sql = ""
        ' The date, both exchange rates and the currency come from the return header, where
        ' Insertar and Modificar write them. Style 103 formats the date as dd/mm/yyyy.
        sql = " SELECT S.CODSUCURSAL, " & _
              " RTRIM(S.NUMSUCURSAL) AS NUMSUCURSAL, " & _
              " RTRIM(S.DESSUCURSAL) AS DESSUCURSAL, " & _
              " TC.CODCOMPROBANTE, " & _
              " RTRIM(TC.NUMTIPOCOMPRO) AS NUMCOMPROBANTE, " & _
              " RTRIM(TC.DESCOMPROBANTE) AS TIPOCOMPROBANTE, " & _
              " OTDC.NUMOTDEVOLUCION AS NUMERO, " & _
              " OTPC.CODOTPEDIDO AS CODOTPEDIDO, OTPC.NUMOTPEDIDO AS NUMOTPEDIDO, " & _
              " M.CODMONEDA, RTRIM(M.NUMMONEDA) AS NUMMONEDA, RTRIM(M.DESMONEDA) AS DESMONEDA, " & _
              " OT.CODOT AS CODOT, OT.NUMOT AS NUMOT, " & _
              " OTDC.COTIZACION1, OTDC.COTIZACION2, " & _
              " CONVERT(VARCHAR(10), OTDC.FECHAMOVIMIENTO, 103) AS FECHAMOVIMIENTO " & _
              " FROM OTDEVOLUCIONCABECERA OTDC INNER JOIN SUCURSAL S ON OTDC.CODSUCURSAL = S.CODSUCURSAL " & _
              " INNER JOIN TIPOCOMPROBANTE TC ON OTDC.CODCOMPROBANTE = TC.CODCOMPROBANTE " & _
              " INNER JOIN OTPEDIDOCABECERA OTPC ON OTPC.CODOTPEDIDO = OTDC.CODOTPEDIDO " & _
              " INNER JOIN OTCABECERA OT ON OTPC.CODOT = OT.CODOT " & _
              " INNER JOIN MONEDA M ON OTDC.CODMONEDA = M.CODMONEDA " & _
              " WHERE OTDC.CODOTDEVOLUCION = " & codigo & ""
        Try
            '--------------------------COMANDO DE TEXTO SENCILLO----------------------
            cmd.Connection = sqlc
            cmd.CommandText = sql
            '-------------------------LLENADO DEL DATATABLE---------------------------------------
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
    ''' Returns the lines of return codigo sorted by CODDETALLE, leaving out lines whose product has
    ''' no PRODUCTOS row. Column names match the ones Insertar and Modificar read from detalle, with
    ''' CODMONEDAPRODUCTO renamed to CODMONEDA. CANTIDAD and PRECIO are selected twice, and the
    ''' adapter gives the second copies distinct column names.
    ''' </summary>
    Public Function DsRecorrerDetalle(ByVal codigo As Long) As DataTable
        dtDetalle.Rows.Clear()
        ser.Abrir(sqlc)
        sql = ""
        sql = " SELECT P.CODPRODUCTO, RTRIM(P.CODIGOBARRA) AS CODIGOBARRA, RTRIM(P.DESPRODUCTO) AS DESCRIPCION, " & _
              "OTDD.CANTIDAD, OTDD.PRECIO, OTDD.CANTIDAD, OTDD.PRECIO, " & _
              "OTDD.COSTOULTIMO, OTDD.COSTOPP, " & _
              "OTDD.PORCENTAJEIVA, OTDD.CODMONEDAPRODUCTO AS CODMONEDA " & _
              "FROM OTDEVOLUCIONDETALLE OTDD INNER JOIN PRODUCTOS P ON OTDD.CODPRODUCTO = P.CODPRODUCTO " & _
              "WHERE OTDD.CODOTDEVOLUCION = " & codigo & " " & _
              "ORDER BY OTDD.CODDETALLE"
        Try
            '--------------------------COMANDO DE TEXTO SENCILLO----------------------
            cmd.Connection = sqlc
            cmd.CommandText = sql
            '-------------------------LLENADO DEL DATATABLE---------------------------------------
            da = New SqlDataAdapter(cmd)
            da.Fill(dtDetalle)
        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            ser.Cerrar(sqlc)
        End Try
        Return dtDetalle
    End Function

End Class
