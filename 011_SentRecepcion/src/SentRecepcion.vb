' Stores, changes, deletes and reads back receptions: a header row in OTRECEPCION with its lines
' in OTRECEPCIONDETALLE. Each line also gets its own work order in OTCABECERA, with one problem
' row in OTPROBLEMADETALLE. Each write method opens the shared connection through ser, runs every
' statement on the one shared SqlCommand inside one transaction, and logs an audit movement
' through that same command. It then commits and closes the connection in Finally; any exception
' rolls back, is shown in a message box and comes out as False. The readers clear and refill
' DataTables owned by the instance. The connection, command, transaction, reader and loop counter
' are all fields, so one instance must not run two methods at the same time.
Imports System.Data.SqlClient
Imports System.Globalization
Public Class SentRecepcion
    ''' <summary>
    ''' funcion does the DETPC counter lookup and builds the description texts for audit entries;
    ''' auditoria records one movement per write method, just before its commit.
    ''' </summary>
    Dim funcion As New Funcion.Funcion
    Dim auditoria As New SentAuditoria.Auditoria
    Dim ser As New BD.ABD
    ''' <summary>
    ''' The connection, command and transaction are shared by every method. Each write method binds
    ''' cmd to this connection and to a new myTrans, and every method opens the connection with
    ''' ser.Abrir and closes it with ser.Cerrar before returning.
    ''' </summary>
    Dim sqlc As SqlConnection
    Dim cmd As SqlCommand
    Dim myTrans As SqlTransaction
    Dim sql As String
    ''' <summary>
    ''' These tables belong to the instance and are returned by reference from the Ds methods. Each
    ''' call clears and refills the same table, so a caller keeping an earlier result sees it change
    ''' on the next call.
    ''' </summary>
    Dim dtCodigo, dtDescripcion, dtDetalle As DataTable
    Dim dr As SqlDataReader
    Dim da As SqlDataAdapter
    ''' <summary>
    ''' The loop counter is a field shared by every loop in the class; in Insertar and Modificar it
    ''' also becomes the suffix of the per-line parameter names.
    ''' </summary>
    Dim i As Integer

    ''' <summary>
    ''' Creates the reusable objects once; the connection is created unopened, and each method
    ''' passes it to ser.Abrir before running commands.
    ''' </summary>
    Public Sub New()
        dtCodigo = New DataTable("CODIGO")
        dtDescripcion = New DataTable("MOVIMIENTO")
        dtDetalle = New DataTable("DETALLE")
        cmd = New SqlCommand
        sqlc = New SqlClient.SqlConnection
    End Sub

    ''' <summary>
    ''' Creates a reception, its detail lines and one work order per line, all in one transaction,
    ''' and returns True only after Commit. The new CODRECEPCION is read back from the first batch
    ''' and used as the key in every later statement.
    ''' </summary>
    Public Function Insertar(ByVal codTecnico As Long, ByVal num As String, _
                             ByVal codCliente As Long, ByVal fechaRecepcion As String, _
                             ByVal detalle As DataTable, ByVal ip As String, _
                             ByVal codSucursal As Long, ByVal codComprobante As Long, _
                             ByVal codUsuario As Long, ByVal codEmpresa As Long, _
                             ByVal contacto As String, ByVal nrochapa As String, _
                             ByVal marcavehiculo As String, ByVal tipovehiculo As String, _
                             ByVal nroinyector As String, ByVal nroturbo As String, _
                             ByVal chofer As String, ByVal nrobomba As String) As Boolean

        Dim codigo As Long
        Dim cantidad As String

        ser.Abrir(sqlc)
        ' The transaction is named so that the Rollback in the Catch can refer to it by the same
        ' name.
        myTrans = sqlc.BeginTransaction(IsolationLevel.ReadCommitted, "InsertarRecepcion")

        cmd.Connection = sqlc
        cmd.Transaction = myTrans

        Try

            sql = ""
            ' @CODIGO is the next reception key, MAX+1, which is 0+1 = 1 on an empty table.
            ' UPDLOCK with HOLDLOCK keeps the lock until the transaction ends, so a concurrent
            ' Insertar waits instead of reading the same MAX. Only numeric codes are concatenated
            ' into the text; every user string goes in as a parameter.
            sql = "DECLARE @CODIGO AS INTEGER, @NUMORDEN INTEGER " + _
                  "SET @CODIGO = (SELECT ISNULL(MAX(CODRECEPCION),0) + 1 FROM OTRECEPCION WITH (UPDLOCK, HOLDLOCK)) " + _
                  "SET @NUMORDEN = @NUM" + _
                  vbCrLf + "INSERT INTO OTRECEPCION(CODRECEPCION, CODCOMPROBANTE, CODCLIENTE, CODSUCURSAL, CODTECNICO, " + _
                  " NUMRECEPCION, FECHARECEPCION, FECGRA, CODUSUARIO, CODEMPRESA, CONTACTO, NROCHAPA, MARCAVEHICULO, NROINYECTOR, NROTURBO, TIPOVEHICULO, CHOFER, NROBOMBA) " + _
                  "VALUES(@CODIGO, " + CStr(codComprobante) + ", " + CStr(codCliente) + ", " + CStr(codSucursal) + ", " + _
                  CStr(codTecnico) + ", @NUMORDEN, @FECHARECEPCION, " + _
                  "GETDATE(), " + CStr(codUsuario) + ", " + CStr(codEmpresa) + ", @CONTACTO, @NROCHAPA, @MARCAVEHICULO, @NROINYECTOR, @NROTURBO, @TIPOVEHICULO, @CHOFER, @NROBOMBA ) "

            ' Null strings are bound as empty text, so these columns get '' rather than a database
            ' NULL. @IP is bound here because the DETPC update that may be appended below refers
            ' to it.
            cmd.Parameters.AddWithValue("@NUM", If(num, ""))
            cmd.Parameters.AddWithValue("@FECHARECEPCION", If(fechaRecepcion, ""))
            cmd.Parameters.AddWithValue("@CONTACTO", If(contacto, ""))
            cmd.Parameters.AddWithValue("@NROCHAPA", If(nrochapa, ""))
            cmd.Parameters.AddWithValue("@MARCAVEHICULO", If(marcavehiculo, ""))
            cmd.Parameters.AddWithValue("@NROINYECTOR", If(nroinyector, ""))
            cmd.Parameters.AddWithValue("@NROTURBO", If(nroturbo, ""))
            cmd.Parameters.AddWithValue("@TIPOVEHICULO", If(tipovehiculo, ""))
            cmd.Parameters.AddWithValue("@CHOFER", If(chofer, ""))
            cmd.Parameters.AddWithValue("@NROBOMBA", If(nrobomba, ""))
            cmd.Parameters.AddWithValue("@IP", If(ip, ""))

            ' The per-terminal counter in DETPC advances only when num equals the number it would
            ' propose. With ULTIMO = 14 the query yields 15, so num "15" appends an UPDATE setting
            ' ULTIMO to 15, while a typed "20" leaves it at 14. This lookup goes through funcion,
            ' not through cmd, and doubles the quotes in ip because it is built as text.
            If num = funcion.ExecuteScalar("SELECT ISNULL(D.ULTIMO+1,1) AS ULTIMO FROM DETPC D WHERE D.CODEMPRESA = " & codEmpresa & " AND D.CODSUCURSAL = " & codSucursal & " AND D.IP = '" & If(ip, "").Replace("'", "''") & "' AND D.CODCOMPROBANTE = " & codComprobante & "") Then
                sql = sql + "UPDATE DETPC SET ULTIMO = @NUMORDEN WHERE IP = @IP AND CODEMPRESA = " & codEmpresa & " AND CODSUCURSAL = " & codSucursal & " AND CODCOMPROBANTE = " & codComprobante & " "
            Else

            End If

            ' The trailing SELECT makes the batch return the new key, so the header insert, the
            ' optional counter update and the key read happen in one round trip.
            sql = sql + "SELECT @CODIGO AS CODIGO, @NUMORDEN AS NUMERO"
            cmd.CommandText = sql
            dr = cmd.ExecuteReader()

            ' The reader is closed before cmd runs again, because a SqlConnection allows only one
            ' open reader at a time unless multiple active result sets are enabled.
            If dr.HasRows Then
                dr.Read()
                codigo = CLng(dr.Item("CODIGO"))
                dr.Close()
            End If

            sql = ""

            ' All line inserts go into one batch. Each row's parameters carry the row index as a
            ' suffix (@CANTIDAD0, @CANTIDAD1, and so on), so the names stay unique within the
            ' single command. The header parameters are still on cmd but the batch does not use
            ' them.
            For i = 0 To detalle.Rows.Count - 1
                cantidad = detalle.Rows(i).Item("CANTIDAD")
                ' The quantity text is read as dot thousands and comma decimals: "1.234,5" becomes
                ' "1234.5" and parses to 1234.5 under the invariant culture. LINEA numbers the
                ' rows from 1.
                cantidad = cantidad.Replace(".", "").Replace(",", ".")

                sql = sql + "INSERT INTO OTRECEPCIONDETALLE(LINEA, CODRECEPCION, CODTIPOSERVICIO, CANTIDAD, FALLA, OBSERVACION) VALUES(" + CStr(i + 1) + ", " + CStr(codigo) + ", @CODTIPOSERVICIO" & i & _
                          ", @CANTIDAD" & i & ", @FALLA" & i & ", @OBSERVACION" & i & ")" & vbCrLf & ""
                cmd.Parameters.AddWithValue("@CODTIPOSERVICIO" & i, detalle.Rows(i).Item("CODTIPOSERVICIO"))
                cmd.Parameters.AddWithValue("@CANTIDAD" & i, Decimal.Parse(cantidad, NumberStyles.Float, CultureInfo.InvariantCulture))
                cmd.Parameters.AddWithValue("@FALLA" & i, detalle.Rows(i).Item("FALLA").ToString())
                cmd.Parameters.AddWithValue("@OBSERVACION" & i, detalle.Rows(i).Item("OBSERVACION").ToString())
            Next

            cmd.CommandText = sql
            cmd.ExecuteNonQuery()

            ' Each line gets its own work order. CODOT is recomputed on every pass, so it sees the
            ' order inserted on the previous pass inside this transaction. Every order takes the
            ' reception number as NUMOT and LINEARECEPCION = i + 1. The OT numbering counter is
            ' raised to that number, never lowered.
            For i = 0 To detalle.Rows.Count - 1
                ' @CODIGO is a NUMERIC(18) work-order key, taken as MAX+1 under the same lock
                ' hints as the reception key. The OT voucher type is the highest CODCOMPROBANTE
                ' whose NUMTIPOCOMPRO is 'OT'; it is looked up again in both the insert and the
                ' DETPC update. FECHARECEPCION fills three date columns, HORARECEPCION gets the
                ' server's time of day, and ESTADO, TOTALOT and AVISADO start at 0.
                sql = "DECLARE @EXISTE INTEGER, @CONDICION INTEGER, @NUMEROCOMPROBANTE INTEGER, @NUMORDEN INTEGER, @CODIGO AS NUMERIC(18) " + vbCrLf + _
                      "SET @CODIGO = (SELECT ISNULL(MAX(CODOT), 0) + 1 FROM OTCABECERA WITH (UPDLOCK, HOLDLOCK)) " + vbCrLf + _
                      "SET @CONDICION = 10 " + vbCrLf + _
                      "SET @NUMEROCOMPROBANTE = @NUM" + vbCrLf + _
                      "INSERT INTO OTCABECERA(CODOT, CODSUCURSAL, CODCOMPROBANTE, CODTECNICO, CODCLIENTE, " + vbCrLf + _
                      "NUMOT, FECHAMOVIMIENTO, FECHAPROCESO, MARCA, OBSERVACION, ESTADO, CODUSUARIO, " + vbCrLf + _
                      "CODEMPRESA, FECGRA, TOTALOT, FECHARECEPCION, HORARECEPCION," + vbCrLf + _
                      "CODTIPOSERVICIO, AVISADO, CODRECEPCION, LINEARECEPCION) " + vbCrLf + _
                      "VALUES(@CODIGO," & codSucursal & ",(SELECT MAX(CODCOMPROBANTE) FROM TIPOCOMPROBANTE WHERE NUMTIPOCOMPRO LIKE 'OT')," & codTecnico & ",  " & codCliente & "," + vbCrLf + _
                      "@NUMEROCOMPROBANTE,@FECHARECEPCION,@FECHARECEPCION,@MARCAVEHICULO, @OBSERVACION,0," & codUsuario & ", " & vbCrLf & _
                      "" & codEmpresa & ", GETDATE(),0,@FECHARECEPCION,CONVERT(TIME, GETDATE()) ," & vbCrLf & _
                      "@CODTIPOSERVICIO,0, " & codigo & ", " & i + 1 & ") " & vbCrLf & _
                      "UPDATE DETPC SET ULTIMO =  @NUMEROCOMPROBANTE " & vbCrLf & _
                      "WHERE IP = @IP AND CODEMPRESA = " & codEmpresa & "  " & vbCrLf & _
                      "AND CODSUCURSAL = " & codSucursal & " AND CODCOMPROBANTE = (SELECT MAX(CODCOMPROBANTE) FROM TIPOCOMPROBANTE WHERE NUMTIPOCOMPRO LIKE 'OT') AND ISNULL(ULTIMO, 0) < @NUMEROCOMPROBANTE " & vbCrLf & _
                      ""

                ' The problem row uses the @CODIGO declared in the same batch, so it has to be
                ' sent together with the OTCABECERA insert. CODDETALLE takes the line number and
                ' DESCRIPCION takes that line's FALLA.
                sql = sql + "INSERT INTO OTPROBLEMADETALLE(CODDETALLE, CODOT, DESCRIPCION, CODUSUARIO, CODEMPRESA, FECGRA) " + _
                            "VALUES(" & i + 1 & ", @CODIGO, @FALLA, " & "" & codUsuario & ", " & codEmpresa & ", GETDATE())" & vbCrLf

                ' The same parameter names come back on every pass, so the collection is emptied
                ' first; otherwise each name would be added once more per earlier pass. This
                ' clearing also drops the suffixed line parameters from the earlier batch.
                cmd.Parameters.Clear()
                cmd.Parameters.AddWithValue("@NUM", If(num, ""))
                cmd.Parameters.AddWithValue("@FECHARECEPCION", If(fechaRecepcion, ""))
                cmd.Parameters.AddWithValue("@MARCAVEHICULO", If(marcavehiculo, ""))
                cmd.Parameters.AddWithValue("@OBSERVACION", detalle.Rows(i).Item("OBSERVACION").ToString())
                cmd.Parameters.AddWithValue("@IP", If(ip, ""))
                cmd.Parameters.AddWithValue("@FALLA", detalle.Rows(i).Item("FALLA").ToString())
                cmd.Parameters.AddWithValue("@CODTIPOSERVICIO", detalle.Rows(i).Item("CODTIPOSERVICIO"))

                cmd.CommandText = sql
                cmd.ExecuteNonQuery()
            Next

            ' The collection is cleared before the audit call, which receives cmd while it is
            ' still bound to this connection and transaction.
            cmd.Parameters.Clear()

            ' The audit text names the branch, the voucher type, the client (NOMBRE then APELLIDO)
            ' and the receiving technician. Insertar passes the flags 1, 0, 0, Modificar passes 0,
            ' 1, 0 and Eliminar passes 0, 0, 1.
            auditoria.InsertarMovimiento("Orden de Trabajo", _
            funcion.Descripcion_Tabla("DESSUCURSAL", "SUCURSAL", "CODSUCURSAL", codSucursal, codEmpresa), _
            funcion.Descripcion_Tabla("DESCOMPROBANTE", "TIPOCOMPROBANTE", "CODCOMPROBANTE", codComprobante, codEmpresa) & " Cliente = " & funcion.Descripcion_Tabla("RTRIM(NOMBRE)+' '+RTRIM(APELLIDO)", "CLIENTES", "CODCLIENTE", codCliente, codEmpresa) & " Recibido por = " & funcion.Descripcion_Tabla("DESTECNICO", "OTTECNICO", "CODTECNICO", codTecnico, codEmpresa), _
            num, "", "", "", fechaRecepcion, Now.ToShortDateString, "", "", CStr(detalle.Rows.Count), 1, 0, 0, codUsuario, codEmpresa, cmd)

            ' Commit comes after the audit call, so an exception during auditing also rolls back
            ' the reception and its work orders.
            myTrans.Commit()

            Return True
        Catch e As Exception
            Try
                ' Rolling back by the name given to BeginTransaction undoes every statement of
                ' this call. The error text is shown to the user, and the caller only sees False.
                myTrans.Rollback("InsertarRecepcion")
                MsgBox(e.ToString())
            Catch ex As Exception
                ' If Rollback itself throws, that error is dropped, and the result is False on
                ' both branches.
                If Not myTrans.Connection Is Nothing Then
                    Return False
                End If
            End Try
            Return False
        Finally
            ' Runs on every path, so the next call starts with an empty parameter collection and
            ' the shared connection is released.
            cmd.Parameters.Clear()
            ser.Cerrar(sqlc)
        End Try
    End Function

    ''' <summary>
    ''' Rewrites an existing reception in one transaction: its header, the client, technician and
    ''' date of its work orders, and its full set of lines. Work orders and problem rows are never
    ''' added or removed here, so adding or dropping lines leaves OTCABECERA as it was. The DETPC
    ''' counter is not touched.
    ''' </summary>
    Public Function Modificar(ByVal codigo As Long, ByVal num As String, _
                              ByVal codTecnico As Long, ByVal codCliente As Long, _
                              ByVal fechaRecepcion As String, ByVal detalle As DataTable, _
                              ByVal ip As String, ByVal codSucursal As Long, _
                              ByVal codComprobante As Long, ByVal codUsuario As Long, _
                              ByVal codEmpresa As Long, Optional ByVal contacto As String = "NULL", Optional ByVal nrochapa As String = "NULL", _
                              Optional ByVal marcavehiculo As String = "NULL", Optional ByVal tipovehiculo As String = "NULL", _
                              Optional ByVal nroinyector As String = "NULL", Optional ByVal nroturbo As String = "NULL", _
                              Optional ByVal chofer As String = "NULL", Optional ByVal nrobomba As String = "NULL") As Boolean


        Dim cantidad As String

        ser.Abrir(sqlc)
        myTrans = sqlc.BeginTransaction(IsolationLevel.ReadCommitted, "ModificarRecepcion")

        cmd.Connection = sqlc
        cmd.Transaction = myTrans

        Try
            sql = ""
            ' Only the listed columns change; CODSUCURSAL, CODCOMPROBANTE and CODEMPRESA keep
            ' their stored values even though they are passed in.
            sql = "UPDATE OTRECEPCION SET NUMRECEPCION = @NUM,CODCLIENTE = " & codCliente & ",CODTECNICO = " & codTecnico & ", FECHARECEPCION = @FECHARECEPCION, NROCHAPA = @NROCHAPA, MARCAVEHICULO = @MARCAVEHICULO, TIPOVEHICULO = @TIPOVEHICULO, NROINYECTOR = @NROINYECTOR,  NROTURBO = @NROTURBO, CHOFER = @CHOFER, NROBOMBA = @NROBOMBA, FECGRA = GETDATE(), CODUSUARIO = " & codUsuario & ", CONTACTO = @CONTACTO WHERE CODRECEPCION = " & codigo & ""
            cmd.Parameters.AddWithValue("@NUM", If(num, ""))
            cmd.Parameters.AddWithValue("@FECHARECEPCION", If(fechaRecepcion, ""))
            ' An omitted optional argument defaults to the four-letter text "NULL", which is bound
            ' as a value, so the column stores that text rather than a database NULL.
            cmd.Parameters.AddWithValue("@NROCHAPA", If(nrochapa, ""))
            cmd.Parameters.AddWithValue("@MARCAVEHICULO", If(marcavehiculo, ""))
            cmd.Parameters.AddWithValue("@TIPOVEHICULO", If(tipovehiculo, ""))
            cmd.Parameters.AddWithValue("@NROINYECTOR", If(nroinyector, ""))
            cmd.Parameters.AddWithValue("@NROTURBO", If(nroturbo, ""))
            cmd.Parameters.AddWithValue("@CHOFER", If(chofer, ""))
            cmd.Parameters.AddWithValue("@NROBOMBA", If(nrobomba, ""))
            cmd.Parameters.AddWithValue("@CONTACTO", If(contacto, ""))
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()
            sql = ""
            ' The header parameters are not cleared in between, so this statement can still use
            ' @FECHARECEPCION. The WHERE clause reaches every work order created from this
            ' reception.
            sql = "UPDATE OTCABECERA SET " + _
            "CODCLIENTE = '" & codCliente & "',CODTECNICO = " & codTecnico & "," + _
            "FECHAMOVIMIENTO = @FECHARECEPCION WHERE " + _
            "CODRECEPCION = " & codigo & ""
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()

            ' Lines are replaced as a whole: all old rows are deleted and the rows of detalle are
            ' inserted again, numbered 1 to n, so LINEA always follows the current row order of
            ' detalle.
            sql = "DELETE FROM OTRECEPCIONDETALLE WHERE CODRECEPCION = " & codigo & ""
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()

            sql = ""

            For i = 0 To detalle.Rows.Count - 1
                cantidad = detalle.Rows(i).Item("CANTIDAD")
                ' Same quantity conversion as in Insertar; the suffixed names do not clash with
                ' the header parameters still on cmd.
                cantidad = cantidad.Replace(".", "").Replace(",", ".")

                sql = sql + "INSERT INTO OTRECEPCIONDETALLE(LINEA, CODRECEPCION, CODTIPOSERVICIO, CANTIDAD, FALLA, OBSERVACION) VALUES(" + CStr(i + 1) + ", " + CStr(codigo) + ", @CODTIPOSERVICIO" & i & _
                          ", @CANTIDAD" & i & ", @FALLA" & i & ", @OBSERVACION" & i & ")" & vbCrLf
                cmd.Parameters.AddWithValue("@CODTIPOSERVICIO" & i, detalle.Rows(i).Item("CODTIPOSERVICIO"))
                cmd.Parameters.AddWithValue("@CANTIDAD" & i, Decimal.Parse(cantidad, NumberStyles.Float, CultureInfo.InvariantCulture))
                cmd.Parameters.AddWithValue("@FALLA" & i, detalle.Rows(i).Item("FALLA").ToString())
                cmd.Parameters.AddWithValue("@OBSERVACION" & i, detalle.Rows(i).Item("OBSERVACION").ToString())
            Next
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()

            cmd.Parameters.Clear()

            ' The audit entry uses the possibly changed num and the 0, 1, 0 flags.
            auditoria.InsertarMovimiento("Orden de Trabajo", _
               funcion.Descripcion_Tabla("DESSUCURSAL", "SUCURSAL", "CODSUCURSAL", codSucursal, codEmpresa), _
               funcion.Descripcion_Tabla("DESCOMPROBANTE", "TIPOCOMPROBANTE", "CODCOMPROBANTE", codComprobante, codEmpresa) & " Cliente = " & funcion.Descripcion_Tabla("RTRIM(NOMBRE)+' '+RTRIM(APELLIDO)", "CLIENTES", "CODCLIENTE", codCliente, codEmpresa) & " Recibido por = " & funcion.Descripcion_Tabla("DESTECNICO", "OTTECNICO", "CODTECNICO", codTecnico, codEmpresa), _
               num, "", "", "", fechaRecepcion, Now.ToShortDateString, "", "", CStr(detalle.Rows.Count), 0, 1, 0, codUsuario, codEmpresa, cmd)

            myTrans.Commit()
            Return True

        Catch e As Exception
            Try
                myTrans.Rollback("ModificarRecepcion")
                MsgBox(e.ToString())
            Catch ex As Exception
                If Not myTrans.Connection Is Nothing Then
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
    ''' Deletes a reception and everything created from it in one transaction. detalle is used only
    ''' for its row count in the audit entry, and ip is not read.
    ''' </summary>
    Public Function Eliminar(ByVal codigo As Long, ByVal codTecnico As Long, _
                             ByVal codCliente As Long, ByVal fechaRecepcion As String, _
                             ByVal detalle As DataTable, ByVal ip As String, _
                             ByVal codSucursal As Long, ByVal codComprobante As Long, _
                             ByVal codUsuario As Long, ByVal codEmpresa As Long) As Boolean

        Dim numerocomp As String

        ser.Abrir(sqlc)
        myTrans = sqlc.BeginTransaction(IsolationLevel.ReadCommitted, "EliminarRecepcion")

        cmd.Connection = sqlc
        cmd.Transaction = myTrans

        Try
            ' The reception number is read first, while the row still exists, so the audit entry
            ' can show it. A missing reception gives an empty string, and the deletes then affect
            ' no rows.
            cmd.CommandText = "SELECT NUMRECEPCION FROM OTRECEPCION WHERE CODRECEPCION = @CODRECEPCION"
            cmd.Parameters.AddWithValue("@CODRECEPCION", codigo)
            numerocomp = Convert.ToString(cmd.ExecuteScalar())
            cmd.Parameters.Clear()

            ' Order matters: the problem rows are found through OTCABECERA, so they must be
            ' deleted before the work orders. The reception header goes last, after every row that
            ' refers to its CODRECEPCION.
            sql = "DELETE FROM OTRECEPCIONDETALLE WHERE CODRECEPCION = " & codigo
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()

            sql = "DELETE FROM OTPROBLEMADETALLE WHERE CODOT IN (SELECT CODOT FROM OTCABECERA WHERE CODRECEPCION = " + CStr(codigo) + " )"
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()

            sql = "DELETE FROM OTCABECERA WHERE CODRECEPCION = " & codigo
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()

            sql = "DELETE FROM OTRECEPCION WHERE CODRECEPCION = " & codigo
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()

            ' The audit entry uses the number read before the deletes and the 0, 0, 1 flags.
            auditoria.InsertarMovimiento("Orden de Trabajo", _
                funcion.Descripcion_Tabla("DESSUCURSAL", "SUCURSAL", "CODSUCURSAL", codSucursal, codEmpresa), _
                funcion.Descripcion_Tabla("DESCOMPROBANTE", "TIPOCOMPROBANTE", "CODCOMPROBANTE", codComprobante, codEmpresa) & " Cliente = " & funcion.Descripcion_Tabla("RTRIM(NOMBRE)+' '+RTRIM(APELLIDO)", "CLIENTES", "CODCLIENTE", codCliente, codEmpresa) & " Recibido por = " & funcion.Descripcion_Tabla("DESTECNICO", "OTTECNICO", "CODTECNICO", codTecnico, codEmpresa), _
                numerocomp, "", "", "", fechaRecepcion, Now.ToShortDateString, "", "", CStr(detalle.Rows.Count), 0, 0, 1, codUsuario, codEmpresa, cmd)

            myTrans.Commit()
            Return True

        Catch e As Exception
            Try
                myTrans.Rollback("EliminarRecepcion")
                MsgBox(e.ToString())
            Catch ex As Exception
                If Not myTrans.Connection Is Nothing Then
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
    ''' codigo filters by CODEMPRESA, not by reception. An error is shown, and the table is returned
    ''' empty.
    ''' </summary>
    Public Function DsRecorrerCodigo(ByVal codigo As Long) As DataTable
        dtCodigo.Rows.Clear()
        ser.Abrir(sqlc)
        da = New SqlDataAdapter
        sql = ""
        sql = "SELECT CODRECEPCION FROM OTRECEPCION WHERE CODEMPRESA = " + CStr(codigo) + " "
        Try
            Try
                cmd.Connection = sqlc
                cmd.CommandText = sql
                da = New SqlDataAdapter(cmd)
                ' Fill runs cmd on the connection already opened by ser.Abrir; the Finally block
                ' closes it again even when the query fails.
                da.Fill(dtCodigo)
            Catch ex As Exception
                MsgBox(ex.ToString)
            End Try
        Finally
            ser.Cerrar(sqlc)
        End Try
        Return dtCodigo
    End Function

    ''' <summary>
    ''' Returns one row describing reception codigo: codes plus trimmed numbers and names from the
    ''' voucher, client, branch and technician tables. Because these are inner joins, there is no
    ''' row if any of them is missing.
    ''' </summary>
    Public Function DsRecorrerDescripcion(ByVal codigo As Long) As DataTable
        dtDescripcion.Rows.Clear()
        ser.Abrir(sqlc)
        sql = ""
        ' @CONTACTO is a fallback: the DESNOMBRECONTACTO2 of the first NOMBRECONTACTO2 row
        ' returned for the reception's client, or '' if there is none. It replaces R.CONTACTO only
        ' when that column trims to ''. For example, '   ' shows the fallback, while a NULL
        ' CONTACTO matches no WHEN and comes out NULL. Style 103 formats the date as dd/mm/yyyy,
        ' and the vehicle fields turn NULL into ''.
        sql = "DECLARE @CONTACTO VARCHAR(60) " + _
        "SET @CONTACTO = (SELECT TOP 1 ISNULL(NC.DESNOMBRECONTACTO2, '')  " + _
    "                FROM OTRECEPCION R " + _
    "				  INNER JOIN CLIENTES CL ON CL.CODCLIENTE = R.CODCLIENTE  " + _
    "				  LEFT OUTER JOIN NOMBRECONTACTO2 NC ON NC.CODCLIENTE = CL.CODCLIENTE " + _
    "				  WHERE R.CODRECEPCION = " & codigo & ") " + _
        "SELECT R.CODRECEPCION, R.CODCOMPROBANTE, RTRIM(TC.NUMTIPOCOMPRO) AS NUMTIPOCOMPRO, " + _
        "RTRIM(TC.DESCOMPROBANTE) AS DESCOMPROBANTE, R.CODCLIENTE, RTRIM(C.NUMCLIENTE) AS NUMCLIENTE, RTRIM(C.APELLIDO) + ' ' + RTRIM(C.NOMBRE) AS DESCLIENTE, " + _
        "RTRIM(C.TELEFONO) AS TELEFONO, " + _
        "CASE RTRIM(R.CONTACTO) WHEN '' THEN RTRIM(@CONTACTO) ELSE RTRIM(R.CONTACTO) END AS CONTACTO, " + _
        "R.CODSUCURSAL, RTRIM(S.NUMSUCURSAL) AS NUMSUCURSAL, RTRIM(S.DESSUCURSAL) DESSUCURSAL, R.CODTECNICO, RTRIM(T.NUMTECNICO) AS NUMTECNICO, " + _
        "RTRIM(T.DESTECNICO) AS DESTECNICO, R.NUMRECEPCION,   CONVERT(VARCHAR(10),R.FECHARECEPCION,103) AS FECHARECEPCION, " + _
        "ISNULL(R.NROCHAPA,'') AS NROCHAPA, ISNULL(R.MARCAVEHICULO,'') AS MARCAVEHICULO, " + _
        "ISNULL(R.TIPOVEHICULO,'') AS TIPOVEHICULO,  ISNULL(R.NROINYECTOR,'') AS NROINYECTOR, " + _
        "ISNULL(R.NROTURBO,'') AS NROTURBO, ISNULL(R.CHOFER,'') AS CHOFER, " + _
        "ISNULL(R.NROBOMBA,'') AS NROBOMBA  " + _
        "FROM OTRECEPCION R INNER JOIN TIPOCOMPROBANTE TC ON TC.CODCOMPROBANTE = R.CODCOMPROBANTE INNER JOIN CLIENTES C " + _
        "ON C.CODCLIENTE = R.CODCLIENTE INNER JOIN SUCURSAL S ON S.CODSUCURSAL = R.CODSUCURSAL " + _
        "INNER JOIN OTTECNICO T ON T.CODTECNICO = R.CODTECNICO " + _
        "WHERE R.CODRECEPCION = " + CStr(codigo) + ""
        Try
            Try
                cmd.Connection = sqlc
                cmd.CommandText = sql
                da = New SqlDataAdapter(cmd)
                ' As in the other readers, the same dtDescripcion is refilled, so columns created
                ' by the first Fill are reused on later calls.
                da.Fill(dtDescripcion)

            Catch ex As Exception
                MsgBox(ex.ToString())
            End Try
        Finally
            ser.Cerrar(sqlc)
        End Try
        Return dtDescripcion
    End Function

    'Recorrer el detalle de la Recepción
    Public Function DsRecorrerDetalle(ByVal codigo As Long) As DataTable

        ' Rows come back ordered by LINEA, which is the order in which they were entered. They use
        ' the column names that Insertar and Modificar read (CODTIPOSERVICIO, CANTIDAD, FALLA,
        ' OBSERVACION), plus the service type's trimmed number and description.
        dtDetalle.Rows.Clear()
        ser.Abrir(sqlc)
        sql = ""
        ' The inner join leaves out any line whose CODTIPOSERVICIO has no row in TIPOSERVICIO, so
        ' the returned count can be lower than the number of stored lines.
        sql = "SELECT RD.CODTIPOSERVICIO, RTRIM(TS.NUMTIPOSERVICIO) AS NUMTIPOSERVICIO, " + _
        "RTRIM(TS.DESTIPOSERVICIO) AS DESTIPOSERVICIO, RD.CANTIDAD, RD.FALLA, RD.OBSERVACION " + _
        "FROM OTRECEPCIONDETALLE RD INNER JOIN TIPOSERVICIO TS ON TS.CODTIPOSERVICIO = RD.CODTIPOSERVICIO " + _
        "WHERE RD.CODRECEPCION = " & codigo & " " + _
        "ORDER BY RD.LINEA"

        Try
            Try
                cmd.Connection = sqlc
                cmd.CommandText = sql
                da = New SqlDataAdapter(cmd)
                da.Fill(dtDetalle)

            Catch ex As Exception
                MsgBox(ex.ToString())
            End Try
        Finally
            ser.Cerrar(sqlc)
        End Try
        Return dtDetalle
    End Function
End Class
