Imports System.Data.SqlClient
Imports BD.ABD
Imports System.Data

''' <summary>
''' Data access for work orders. Each public method opens the connection through ser, runs its SQL
''' on the shared cmd, and closes the connection again in Finally. Writing methods wrap their
''' statements and the audit call in one transaction and report success as True or False. Reading
''' methods refill a DataTable field and return it. The connection, command, transaction, SQL text
''' and loop counter are all fields, so one instance can serve only one call at a time.
''' </summary>
Public Class OrdenTrabajo

    '--------------------------------------------------------------------------------------------------
    '				    VARIABLES
    '--------------------------------------------------------------------------------------------------

    Dim funcion As New Funcion.Funcion
    ''' <summary>
    ''' Audit writer. Every writing method ends with one InsertarMovimiento call and hands it cmd
    ''' while myTrans is still attached, before Commit runs.
    ''' </summary>
    Dim auditoria As New SentAuditoria.Auditoria
    '-- Variables de conexión --
    Dim ser As New BD.ABD
    ''' <summary>
    ''' A single connection object is reused by every call. Each method opens it at the start and
    ''' closes it in Finally, except sugerirprecio on success, where the returned reader takes over
    ''' closing it.
    ''' </summary>
    Dim sqlc As New SqlConnection
    Dim cmd As New SqlCommand
    ''' <summary>
    ''' Transaction of the current writing call. Each Catch block rolls back using the same name
    ''' that was passed to BeginTransaction.
    ''' </summary>
    Dim myTrans As SqlTransaction
    ''' <summary>
    ''' Holds the batch text being built. Several methods append one statement per grid row here and
    ''' then run the whole batch with a single execution.
    ''' </summary>
    Dim sql As String

    '-- Variables tabla virtual --
    Dim dtCodigo As New DataTable("CODIGO")
    ''' <summary>
    ''' Each DataTable here belongs to one DsRecorrer method, which clears its rows, refills it on
    ''' every call and returns the same instance. A caller still holding the table from an earlier
    ''' call therefore sees its contents replaced.
    ''' </summary>
    Dim dtDescripcion As New DataTable("MOVIMIENTO")
    Dim dtDetalle As New DataTable("DETALLE")
    Dim dtSolucion As New DataTable("SOLUCION")
    Dim dtManoObra As New DataTable("MANOOBRA")
    Dim dtAutorizado As New DataTable("AUTORIZADO")
    Dim dtCierre As New DataTable("CIERRE")
    Dim dtConsulta As New DataTable("CONSULTA")

    '-- Viarables de descripción --
    Dim dr As SqlDataReader
    ''' <summary>
    ''' A new adapter is created around cmd in every reading method, so no adapter state carries
    ''' over between calls.
    ''' </summary>
    Dim da As SqlDataAdapter

    '-- Variables enteras --
    Dim i As Integer

    '********************************************************************************************************
    '	Rutina:		Insertar
    '********************************************************************************************************
    Public Function Insertar(ByVal fechaMovimiento As String, ByVal fechaProceso As String, _
                             ByVal codTecnico As Long, ByVal codCliente As Long, ByVal marca As String, _
                             ByVal modelo As String, ByVal ESN As String, ByVal garantia As Integer, _
                             ByVal observacion As String, ByVal detalle As DataTable, ByVal ip As String, _
                             ByVal codSucursal As Long, ByVal codComprobante As Long, ByVal codUsuario As Long, _
                             ByVal codEmpresa As Long, ByVal fechaRecepcion As String, ByVal horaRecepcion As String, _
                             ByVal fechaPrometido As String, ByVal horaPrometido As String, ByVal codProducto As Long, _
                             ByVal codTecnicoAsignado As Long, ByVal avisado As Short, ByVal codRecepcion As String) As Boolean


        Dim codigo As Long
        Dim numero As String

        ' A garantia of -1 is stored as 1 in OTCABECERA.ESTADO. Every other value is written
        ' unchanged, and the reading methods return this column as GARANTIA.
        If garantia = -1 Then
            garantia = 1
        End If

        ' A code of "0" becomes the text "NULL", which ParametroNulo sends as DBNull. CODRECEPCION
        ' is therefore stored as NULL rather than 0, and DsRecorrerDescripcion reads it back as 0
        ' through ISNULL.
        If codRecepcion = "0" Then
            codRecepcion = "NULL"
        End If

        ' The connection is opened and the transaction started before cmd is bound to them,
        ' because every statement up to Commit, the audit call included, must run under myTrans.
        ser.Abrir(sqlc)
        myTrans = sqlc.BeginTransaction(IsolationLevel.ReadCommitted, "InsertarOrdenTrabajo")
        cmd.Connection = sqlc
        cmd.Transaction = myTrans
        Try
            sql = ""
            ' One batch writes the header. CODOT is MAX+1 read WITH (UPDLOCK, HOLDLOCK), which
            ' keeps the lock until the transaction ends, so concurrent inserts cannot take the
            ' same code. NUMOT is DETPC.ULTIMO+1 for this company, branch, IP and comprobante
            ' (ISNULL gives 1 when ULTIMO is null), and DETPC is then set to it. For example,
            ' ULTIMO 41 gives NUMOT 42 and leaves ULTIMO at 42. CODTIPOSERVICIO receives the
            ' codProducto value. The closing SELECT returns both new values.
            sql = "DECLARE @EXISTE INTEGER, " & vbCrLf & _
                  "@CONDICION INTEGER, " & vbCrLf & _
                  "@NUMEROCOMPROBANTE INTEGER, " & vbCrLf & _
                  "@NUMORDEN INTEGER, " & vbCrLf & _
                  "@CODIGO AS NUMERIC(18) " & vbCrLf & _
                  "SET @CODIGO = (SELECT ISNULL(MAX(CODOT), 0) + 1 FROM OTCABECERA WITH (UPDLOCK, HOLDLOCK)) " & vbCrLf & _
                  "SET  @CONDICION = 10 " & vbCrLf & _
                  "SET @NUMEROCOMPROBANTE = (SELECT ISNULL(D.ULTIMO+1,1) AS ULTIMO FROM DETPC D " & vbCrLf & _
                  "                          WHERE D.CODEMPRESA = " & codEmpresa & " " & vbCrLf & _
                  "                          AND D.CODSUCURSAL = " & codSucursal & " " & vbCrLf & _
                  "                          AND D.IP = @IP " & vbCrLf & _
                  "                          AND D.CODCOMPROBANTE = " & codComprobante & ") " & vbCrLf & _
                  "INSERT INTO OTCABECERA(CODOT, CODSUCURSAL, CODCOMPROBANTE, CODTECNICO, CODCLIENTE, " & vbCrLf & _
                  "NUMOT, FECHAMOVIMIENTO, FECHAPROCESO, MARCA, MODELO, ESN, OBSERVACION, ESTADO, CODUSUARIO, " & vbCrLf & _
                  "CODEMPRESA, FECGRA, TOTALOT, FECHARECEPCION, HORARECEPCION, FECHAPROMETIDO, HORAPROMETIDO, " & vbCrLf & _
                  "CODPRODUCTO, CODTIPOSERVICIO, CODTECNICOASIGNADO, AVISADO, CODRECEPCION) " & vbCrLf & _
                  "VALUES(@CODIGO, " & codSucursal & ", " & codComprobante & ", " & codTecnico & ", " & vbCrLf & _
                  codCliente & ", @NUMEROCOMPROBANTE, @FECHAMOVIMIENTO, @FECHAPROCESO, " & vbCrLf & _
                  "@MARCA, @MODELO, @ESN, " & vbCrLf & _
                  "@OBSERVACION, " & garantia & ", " & codUsuario & ", " & vbCrLf & _
                  codEmpresa & ", GETDATE(), 0, @FECHARECEPCION, " & vbCrLf & _
                  "@HORARECEPCION, @FECHAPROMETIDO, @HORAPROMETIDO, " & vbCrLf & _
                  codProducto & ", " & codProducto & ", " & codTecnicoAsignado & ", " & avisado & ", @CODRECEPCION) " & vbCrLf & _
                  "UPDATE DETPC SET ULTIMO =  @NUMEROCOMPROBANTE " & vbCrLf & _
                  "WHERE IP = @IP AND CODEMPRESA = " & codEmpresa & " " & vbCrLf & _
                  "AND CODSUCURSAL = " & codSucursal & " AND CODCOMPROBANTE = " & codComprobante & " " & vbCrLf & _
                  "SELECT @CODIGO AS CODIGO, @NUMEROCOMPROBANTE AS NUMERO"
            ' Text values are sent as parameters, while the numeric codes are concatenated into
            ' the batch. @IP is used both to read the DETPC counter and to update it.
            Parametro("@IP", ip)
            Parametro("@FECHAMOVIMIENTO", fechaMovimiento)
            Parametro("@FECHAPROCESO", fechaProceso)
            Parametro("@MARCA", marca)
            Parametro("@MODELO", modelo)
            Parametro("@ESN", ESN)
            Parametro("@OBSERVACION", observacion)
            Parametro("@FECHARECEPCION", fechaRecepcion)
            Parametro("@HORARECEPCION", horaRecepcion)
            Parametro("@FECHAPROMETIDO", fechaPrometido)
            Parametro("@HORAPROMETIDO", horaPrometido)
            ParametroNulo("@CODRECEPCION", codRecepcion)

            cmd.CommandText = sql
            ' The batch ends with a SELECT, so the reader yields one row with CODIGO and NUMERO.
            ' codigo feeds the detail inserts below, and numero goes into the audit entry.
            dr = cmd.ExecuteReader
            ' The parameters are cleared now because the detail batch adds its own parameters and
            ' the later VENTASGARANTIA update adds @ESN a second time.
            cmd.Parameters.Clear()
            If dr.HasRows = True Then
                dr.Read()
                codigo = dr.Item("CODIGO")
                numero = dr.Item("NUMERO")
                ' The reader is closed before cmd runs another batch on the same connection.
                dr.Close()
            End If


            sql = ""
            ' One INSERT is built per problem row, with CODDETALLE numbered from 1 and each
            ' description in its own @DESCRIPCIONn. For example, three rows give CODDETALLE 1, 2
            ' and 3 with @DESCRIPCION0 to @DESCRIPCION2, all sent as one batch. detalle needs at
            ' least one row; otherwise the command text stays empty, SqlCommand refuses to run it,
            ' and the whole insert is rolled back.
            For i = 0 To detalle.Rows.Count - 1
                sql = sql & "INSERT INTO OTPROBLEMADETALLE(CODDETALLE, CODOT, DESCRIPCION, CODUSUARIO, CODEMPRESA, FECGRA) VALUES(" & _
                    (i + 1) & ", " & codigo & ", @DESCRIPCION" & i & ", " & _
                    "" & codUsuario & ", " & codEmpresa & ", GETDATE())" & vbCrLf
                Parametro("@DESCRIPCION" & i, detalle.Rows(i).Item("DESCRIPCION"))
            Next
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()
            cmd.Parameters.Clear()

            '----------------------------------------------------------------------------------------------------
            sql = ""
            ' Stores the order's client as CODCLIENTEFINAL on every VENTASGARANTIA row whose SERIE
            ' equals the ESN. If no row matches, the statement simply updates nothing.
            sql = "UPDATE VENTASGARANTIA SET CODCLIENTEFINAL = " & codCliente & " " & _
                  "WHERE SERIE = @ESN"
            Parametro("@ESN", ESN)
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()
            cmd.Parameters.Clear()
            '----------------------------------------------------------------------------------------------------

            auditoria.InsertarMovimiento("Orden de Trabajo", funcion.Descripcion_Tabla("DESSUCURSAL", "SUCURSAL", "CODSUCURSAL", codSucursal, codEmpresa), funcion.Descripcion_Tabla("DESCOMPROBANTE", "TIPOCOMPROBANTE", "CODCOMPROBANTE", codComprobante, codEmpresa) & " Cliente = " & funcion.Descripcion_Tabla("RTRIM(NOMBRE)+' '+RTRIM(APELLIDO)", "CLIENTES", "CODCLIENTE", codCliente, codEmpresa) & " Recibido por = " & funcion.Descripcion_Tabla("DESTECNICO", "OTTECNICO", "CODTECNICO", codTecnico, codEmpresa), numero, "", "", "", fechaMovimiento, fechaProceso, "", "", detalle.Rows.Count, 1, 0, 0, codUsuario, codEmpresa, cmd)

            ' Commit runs only after the header, detail and warranty statements and the audit call
            ' have all returned without error.
            myTrans.Commit()
            Insertar = True
        Catch ex As Exception
            ' Any failure rolls back the whole transaction by name and shows the exception text.
            ' If Rollback itself throws, the method still returns False, and Finally still closes
            ' the connection.
            Try
                myTrans.Rollback("InsertarOrdenTrabajo")
                MsgBox(ex.ToString)
            Catch ex2 As Exception
                If (myTrans.Connection IsNot Nothing) Then
                    Return False
                End If
            End Try
            Insertar = False
        Finally
            ' Clearing here covers the failure paths, where parameters added before the exception
            ' would otherwise remain on the shared cmd for the next call.
            cmd.Parameters.Clear()
            ser.Cerrar(sqlc)
        End Try
    End Function

    '********************************************************************************************************
    '	Rutina:		Modificar
    '********************************************************************************************************
    Public Function Modificar(ByVal codigo As Long, ByVal num As String, ByVal codComprobante As Long, ByVal fechaMovimiento As String, ByVal fechaProceso As String, ByVal codTecnico As Long, ByVal codCliente As Long, ByVal marca As String, ByVal modelo As String, ByVal ESN As String, ByVal garantia As Integer, ByVal observacion As String, ByVal detalle As DataTable, ByVal codSucursal As Long, ByVal codUsuario As Long, ByVal codEmpresa As Long, ByVal fechaRecepcion As String, ByVal horaRecepcion As String, ByVal fechaPrometido As String, ByVal horaPrometido As String, ByVal codProducto As Long, ByVal codTecnicoAsignado As Long, ByVal avisado As Short, ByVal codRecepcion As String) As Boolean

        ' Same normalisation as in Insertar: -1 becomes 1 for ESTADO, and a reception code of "0"
        ' is stored as NULL.
        If garantia = -1 Then
            garantia = 1
        End If

        If codRecepcion = "0" Then
            codRecepcion = "NULL"
        End If

        ser.Abrir(sqlc)
        myTrans = sqlc.BeginTransaction(IsolationLevel.ReadCommitted, "ModificarOrdenTrabajo")
        cmd.Connection = sqlc
        cmd.Transaction = myTrans
        Try

            '-- UPDATE CABECERA --
            sql = ""
            ' Rewrites every editable header column of order codigo. NUMOT, CODSUCURSAL and
            ' CODCOMPROBANTE keep their stored values, CODTIPOSERVICIO again receives the
            ' codProducto value, and FECGRA is reset to the server time.
            sql = "UPDATE OTCABECERA SET " & _
                  "FECHAMOVIMIENTO = @FECHAMOVIMIENTO, " & _
                  "FECHAPROCESO = @FECHAPROCESO, " & _
                  "OBSERVACION = @OBSERVACION, " & _
                  "MARCA = @MARCA, " & _
                  "MODELO = @MODELO, " & _
                  "ESN = @ESN, " & _
                  "ESTADO = " & garantia & ", " & _
                  "CODTECNICO = " & codTecnico & ", " & _
                  "CODCLIENTE = " & codCliente & ", " & _
                  "FECGRA = GETDATE(), " & _
                  "FECHARECEPCION = @FECHARECEPCION, " & _
                  "HORARECEPCION = @HORARECEPCION, " & _
                  "FECHAPROMETIDO = @FECHAPROMETIDO, " & _
                  "HORAPROMETIDO = @HORAPROMETIDO, " & _
                  "CODPRODUCTO = " & codProducto & ", CODTIPOSERVICIO = " & codProducto & ", " & _
                  "CODTECNICOASIGNADO = " & codTecnicoAsignado & ", " & _
                  "AVISADO = " & avisado & ", " & _
                  "CODRECEPCION = @CODRECEPCION " & _
                  "WHERE CODOT = " & codigo & "" & ""
            Parametro("@FECHAMOVIMIENTO", fechaMovimiento)
            Parametro("@FECHAPROCESO", fechaProceso)
            Parametro("@OBSERVACION", observacion)
            Parametro("@MARCA", marca)
            Parametro("@MODELO", modelo)
            Parametro("@ESN", ESN)
            Parametro("@FECHARECEPCION", fechaRecepcion)
            Parametro("@HORARECEPCION", horaRecepcion)
            Parametro("@FECHAPROMETIDO", fechaPrometido)
            Parametro("@HORAPROMETIDO", horaPrometido)
            ParametroNulo("@CODRECEPCION", codRecepcion)
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()
            cmd.Parameters.Clear()

            '-- DELETE DETALLE --
            sql = ""
            ' Problem lines are replaced wholesale. All rows of the order are deleted and the grid
            ' is inserted again, so a row removed in the grid disappears and the grid's order
            ' becomes the stored CODDETALLE order.
            sql = "DELETE FROM OTPROBLEMADETALLE " & _
                  "WHERE CODOT = " & codigo & "" & ""
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()

            '-- INSERT DETALLE --
            sql = ""
            ' Same per-row batch as in Insertar, with one @DESCRIPCIONn per row. An empty grid
            ' leaves no text to run, and the edit is rolled back.
            For i = 0 To detalle.Rows.Count - 1
                sql = sql & "INSERT INTO OTPROBLEMADETALLE(CODDETALLE, CODOT, DESCRIPCION, CODUSUARIO, CODEMPRESA, FECGRA) VALUES(" & _
                    (i + 1) & ", " & codigo & ", @DESCRIPCION" & i & ", " & _
                    "" & codUsuario & ", " & codEmpresa & ", GETDATE())" & vbCrLf
                Parametro("@DESCRIPCION" & i, detalle.Rows(i).Item("DESCRIPCION"))
            Next
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()
            cmd.Parameters.Clear()

            '----------------------------------------------------------------------------------------------------
            sql = ""
            ' Links the warranty sales that match the current ESN to the current client. Rows
            ' linked earlier under a different ESN keep their old CODCLIENTEFINAL.
            sql = "UPDATE VENTASGARANTIA SET CODCLIENTEFINAL = " & codCliente & " " & _
                  "WHERE SERIE = @ESN"
            Parametro("@ESN", ESN)
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()
            cmd.Parameters.Clear()
            '----------------------------------------------------------------------------------------------------

            auditoria.InsertarMovimiento("Orden de Trabajo", funcion.Descripcion_Tabla("DESSUCURSAL", "SUCURSAL", "CODSUCURSAL", codSucursal, codEmpresa), funcion.Descripcion_Tabla("DESCOMPROBANTE", "TIPOCOMPROBANTE", "CODCOMPROBANTE", codComprobante, codEmpresa) & " Cliente = " & funcion.Descripcion_Tabla("RTRIM(NOMBRE)+' '+RTRIM(APELLIDO)", "CLIENTES", "CODCLIENTE", codCliente, codEmpresa) & " Recibido por = " & funcion.Descripcion_Tabla("DESTECNICO", "OTTECNICO", "CODTECNICO", codTecnico, codEmpresa), num, "", "", "", fechaMovimiento, fechaProceso, "", "", detalle.Rows.Count, 0, 1, 0, codUsuario, codEmpresa, cmd)

            myTrans.Commit()
            Modificar = True
        Catch ex As Exception
            ' On failure the transaction is rolled back and the method returns False. Unlike
            ' Insertar, no message is shown.
            Try
                myTrans.Rollback("ModificarOrdenTrabajo")
            Catch ex2 As Exception
                If (myTrans.Connection IsNot Nothing) Then
                    Return False
                End If
            End Try
            Modificar = False
        Finally
            cmd.Parameters.Clear()
            ser.Cerrar(sqlc)
        End Try
    End Function

    '********************************************************************************************************
    '	Rutina:		Eliminar
    '********************************************************************************************************
    Public Function Eliminar(ByVal codigo As Long, ByVal num As String, ByVal codComprobante As Long, _
                        ByVal fechaMovimiento As String, ByVal fechaProceso As String, ByVal codTecnico As Long, _
                        ByVal codCliente As Long, ByVal detalle As DataTable, ByVal codSucursal As Long, _
                        ByVal codUsuario As Long, ByVal codEmpresa As Long) As Boolean

        ser.Abrir(sqlc)
        myTrans = sqlc.BeginTransaction(IsolationLevel.ReadCommitted, "EliminarOrdenTrabajo")
        cmd.Connection = sqlc
        cmd.Transaction = myTrans
        Try
            sql = ""
            ' Problem lines are deleted before the header row, and both deletes share one
            ' transaction, so a failure in either leaves the order as it was.
            sql = "DELETE FROM OTPROBLEMADETALLE WHERE CODOT = " & codigo & " "
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()

            sql = ""
            sql = "DELETE FROM OTCABECERA WHERE CODOT = " & codigo & " "
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()

            ' The audit call uses the flags 0, 0, 1. detalle is used here only for its row count.
            auditoria.InsertarMovimiento("Orden de Trabajo", funcion.Descripcion_Tabla("DESSUCURSAL", "SUCURSAL", "CODSUCURSAL", codSucursal, codEmpresa), funcion.Descripcion_Tabla("DESCOMPROBANTE", "TIPOCOMPROBANTE", "CODCOMPROBANTE", codComprobante, codEmpresa) & " Cliente = " & funcion.Descripcion_Tabla("RTRIM(NOMBRE)+' '+RTRIM(APELLIDO)", "CLIENTES", "CODCLIENTE", codCliente, codEmpresa) & " Recibido por = " & funcion.Descripcion_Tabla("DESTECNICO", "OTTECNICO", "CODTECNICO", codTecnico, codEmpresa), num, "", "", "", fechaMovimiento, fechaProceso, "", "", detalle.Rows.Count, 0, 0, 1, codUsuario, codEmpresa, cmd)

            myTrans.Commit()
            Eliminar = True
        Catch ex As Exception
            Try
                myTrans.Rollback("EliminarOrdenTrabajo")
            Catch ex2 As Exception
                If (myTrans.Connection IsNot Nothing) Then
                    Return False
                End If
            End Try
            Eliminar = False
        Finally
            ' No parameters are added in this method, so only the connection has to be closed.
            ser.Cerrar(sqlc)
        End Try
    End Function

    '********************************************************************************************************
    '	Rutina:		InsertarSolucion
    '********************************************************************************************************
    Public Function InsertarSolucion(ByVal codigo As Long, ByVal num As String, ByVal codComprobante As Long, ByVal detalle As DataTable, ByVal detalleProblema As DataTable, ByVal fechaMovimiento As String, ByVal fechaProceso As String, ByVal codTecnico As Long, ByVal codCliente As Long, ByVal codSucursal As Long, ByVal codUsuario As Long, ByVal codEmpresa As Long, ByVal total As String, ByVal fechaSolucion As String, ByVal informeCliente As String, ByVal CodTecnicoAsignado As Long, ByVal HoraPrometida As String, ByVal FechaPrometida As String) As Boolean

        Dim precio, cantidad, codproducto, porcentajeIVA, moneda As String

        ser.Abrir(sqlc)
        ' This transaction name is also used by InsertarSolucionSinDetalle and ModificarEstado.
        ' The rollback in each method refers to its own transaction object.
        myTrans = sqlc.BeginTransaction(IsolationLevel.ReadCommitted, "ModificarSolucion")
        cmd.Connection = sqlc
        cmd.Transaction = myTrans
        Try


            '-- DELETE SOLUCION --
            sql = ""
            ' Both solution lines and problem lines are deleted and then rebuilt from the two
            ' grids, so after a successful call the stored rows match what the caller passed.
            sql = "DELETE FROM OTPROBLEMASOLUCION " & _
                  "WHERE CODOT = " & codigo & "" & ""
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()

            '-- DELETE DETALLE --
            sql = ""
            sql = "DELETE FROM OTPROBLEMADETALLE " & _
                  "WHERE CODOT = " & codigo & "" & ""
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()

            '-- INSERT SOLUCION --
            sql = ""
            ' Prices and quantities are expected with a dot as the thousands separator and a comma
            ' as the decimal mark. Removing the dots and then turning the comma into a dot gives
            ' text the server can convert: "1.234,50" becomes "1234,50" and then "1234.50". The
            ' grid must therefore supply values in the comma-decimal form.
            For i = 0 To detalle.Rows.Count - 1
                codproducto = detalle.Rows(i).Item("CODPRODUCTO")
                moneda = detalle.Rows(i).Item("CODMONEDA")
                precio = detalle.Rows(i).Item("PRECIO")
                precio = precio.Replace(".", "")
                precio = precio.Replace(",", ".")
                cantidad = detalle.Rows(i).Item("CANTIDAD")
                cantidad = cantidad.Replace(".", "")
                cantidad = cantidad.Replace(",", ".")

                ' A product or currency code of "0" becomes the NULL marker, which ParametroNulo
                ' sends as DBNull.
                If codproducto = "0" Then
                    codproducto = "NULL"
                End If

                If moneda = "0" Then
                    moneda = "NULL"
                End If

                ' Only the comma is replaced here, so "10,5" becomes "10.5" and any dots are left
                ' as they are.
                porcentajeIVA = detalle.Rows(i).Item("PORCENTAJEIVA")
                porcentajeIVA = porcentajeIVA.Replace(",", ".")

                ' Each row's parameters carry its index as a suffix. For example, row 0 uses
                ' @DESCRIPCION0, @PRECIO0, @PORCENTAJEIVA0, @CODMONEDA0, @CODPRODUCTO0 and
                ' @CANTIDAD0, so every row fits into one batch.
                sql = sql & "INSERT INTO OTPROBLEMASOLUCION(CODDETALLE, CODOT, DESCRIPCION, PRECIO, PORCENTAJEIVA, CODMONEDA, CODUSUARIO, CODEMPRESA, FECGRA, CODPRODUCTO, CANTIDAD) VALUES(" & _
                                    (i + 1) & ", " & codigo & ", @DESCRIPCION" & i & ", " & _
                                    "@PRECIO" & i & ", @PORCENTAJEIVA" & i & ", @CODMONEDA" & i & ", " & "" & codUsuario & ", " & codEmpresa & ", GETDATE(), @CODPRODUCTO" & i & ", @CANTIDAD" & i & ")" & vbCrLf
                Parametro("@DESCRIPCION" & i, detalle.Rows(i).Item("DESCRIPCION"))
                Parametro("@PRECIO" & i, precio)
                Parametro("@PORCENTAJEIVA" & i, porcentajeIVA)
                ParametroNulo("@CODMONEDA" & i, moneda)
                ParametroNulo("@CODPRODUCTO" & i, codproducto)
                Parametro("@CANTIDAD" & i, cantidad)
            Next
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()
            ' The parameters are cleared before the problem batch because that batch reuses the
            ' names @DESCRIPCION0, @DESCRIPCION1 and so on.
            cmd.Parameters.Clear()

            '-- INSERT DETALLE --
            sql = ""
            ' Problem lines are re-inserted from detalleProblema, numbered from 1 in grid order.
            For i = 0 To detalleProblema.Rows.Count - 1
                sql = sql & "INSERT INTO OTPROBLEMADETALLE(CODDETALLE,CODOT,DESCRIPCION,FECGRA,CODUSUARIO,CODEMPRESA) " & _
                     "VALUES(" & (i + 1) & ", " & codigo & ", @DESCRIPCION" & i & ", " & _
                     "GETDATE()," & codUsuario & ", " & codEmpresa & ")" & vbCrLf
                Parametro("@DESCRIPCION" & i, detalleProblema.Rows(i).Item("DESCRIPCION"))
            Next
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()
            cmd.Parameters.Clear()

            '-- UPDATE CABECERA --
            sql = ""
            ' TOTALOT and INFORMECLIENTE are always rewritten. total is sent as the text it
            ' arrives in, without the separator swap applied to line prices.
            sql = "UPDATE OTCABECERA SET TOTALOT = @TOTAL, INFORMECLIENTE = @INFORMECLIENTE"
            Parametro("@TOTAL", total)
            Parametro("@INFORMECLIENTE", informeCliente)
            ' The remaining columns are appended only when a value is supplied. An empty
            ' fechaSolucion, a zero technician or an empty FechaPrometida leaves the stored column
            ' unchanged, and HoraPrometida is written only together with FechaPrometida.
            If fechaSolucion <> "" Then
                sql = sql & ",fechaSolucion = @FECHASOLUCION"
                Parametro("@FECHASOLUCION", fechaSolucion)
            End If
            If CodTecnicoAsignado <> 0 Then
                sql = sql & " ,CODTECNICOASIGNADO = " & CodTecnicoAsignado & " "
            End If
            If FechaPrometida <> "" Then
                sql = sql & ",HORAPROMETIDO = @HORAPROMETIDO," & vbCrLf & _
                            "FECHAPROMETIDO = @FECHAPROMETIDO"
                Parametro("@HORAPROMETIDO", HoraPrometida)
                Parametro("@FECHAPROMETIDO", FechaPrometida)
            End If

            sql = sql & " WHERE CODOT = " & codigo & "" & ""
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()
            cmd.Parameters.Clear()


            ' Audit entry with the solution label and the solution line count, using the flags 1,
            ' 0, 0.
            auditoria.InsertarMovimiento("Solución de Orden de Trabajo", funcion.Descripcion_Tabla("DESSUCURSAL", "SUCURSAL", "CODSUCURSAL", codSucursal, codEmpresa), funcion.Descripcion_Tabla("DESCOMPROBANTE", "TIPOCOMPROBANTE", "CODCOMPROBANTE", codComprobante, codEmpresa) & " Cliente = " & funcion.Descripcion_Tabla("RTRIM(NOMBRE)+' '+RTRIM(APELLIDO)", "CLIENTES", "CODCLIENTE", codCliente, codEmpresa) & " Técnico = " & funcion.Descripcion_Tabla("DESTECNICO", "OTTECNICO", "CODTECNICO", codTecnico, codEmpresa), num, "", "", "", fechaMovimiento, fechaProceso, "", "", detalle.Rows.Count, 1, 0, 0, codUsuario, codEmpresa, cmd)

            myTrans.Commit()
            InsertarSolucion = True
        Catch ex As Exception
            Try
                myTrans.Rollback("ModificarSolucion")
            Catch ex2 As Exception
                If (myTrans.Connection IsNot Nothing) Then
                    Return False
                End If
            End Try
            InsertarSolucion = False
        Finally
            cmd.Parameters.Clear()
            ser.Cerrar(sqlc)
        End Try
    End Function


    '********************************************************************************************************
    '	Rutina:		InsertarSolucionSinDetalle
    '********************************************************************************************************
    Public Function InsertarSolucionSinDetalle(ByVal codigo As Long, ByVal num As String, ByVal codComprobante As Long, ByVal detalleProblema As DataTable, ByVal fechaMovimiento As String, ByVal fechaProceso As String, ByVal codTecnico As Long, ByVal codCliente As Long, ByVal codSucursal As Long, ByVal codUsuario As Long, ByVal codEmpresa As Long, ByVal total As String, ByVal fechaSolucion As String, ByVal informeCliente As String, ByVal CodTecnicoAsignado As Long, ByVal HoraPrometida As String, ByVal FechaPrometida As String) As Boolean

        Dim precio, cantidad, codproducto, porcentajeIVA, moneda As String

        ser.Abrir(sqlc)
        myTrans = sqlc.BeginTransaction(IsolationLevel.ReadCommitted, "ModificarSolucion")
        cmd.Connection = sqlc
        cmd.Transaction = myTrans
        Try

            '-- DELETE DETALLE --
            sql = ""
            ' Only problem lines are replaced. OTPROBLEMASOLUCION is not touched, so any existing
            ' solution lines stay in place.
            sql = "DELETE FROM OTPROBLEMADETALLE " & _
                  "WHERE CODOT = " & codigo & "" & ""
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()

            '-- INSERT DETALLE --
            sql = ""
            For i = 0 To detalleProblema.Rows.Count - 1
                sql = sql & "INSERT INTO OTPROBLEMADETALLE(CODDETALLE,CODOT,DESCRIPCION,FECGRA,CODUSUARIO,CODEMPRESA) " & _
                     "VALUES(" & (i + 1) & ", " & codigo & ", @DESCRIPCION" & i & ", " & _
                     "GETDATE()," & codUsuario & ", " & codEmpresa & ")" & vbCrLf
                Parametro("@DESCRIPCION" & i, detalleProblema.Rows(i).Item("DESCRIPCION"))
            Next
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()
            cmd.Parameters.Clear()

            '-- UPDATE CABECERA --
            sql = ""
            ' The SET list ends with a comma because at least HORAPROMETIDO always follows. The
            ' optional technician clause likewise carries its own trailing comma.
            sql = "UPDATE OTCABECERA SET TOTALOT = @TOTAL,  INFORMECLIENTE = @INFORMECLIENTE,"
            Parametro("@TOTAL", total)
            Parametro("@INFORMECLIENTE", informeCliente)
            If CodTecnicoAsignado <> 0 Then
                sql = sql & " CODTECNICOASIGNADO = " & CodTecnicoAsignado & ", "
            End If
            ' Unlike InsertarSolucion, HORAPROMETIDO is always written, and an empty
            ' FechaPrometida or fechaSolucion clears its column to NULL instead of keeping it. For
            ' example, fechaSolucion "" produces "FECHASOLUCION = NULL"; a previously solved order
            ' loses its solution date, and DsRecorrerAutorizacion stops listing it.
            sql = sql & "HORAPROMETIDO = @HORAPROMETIDO,"
            Parametro("@HORAPROMETIDO", HoraPrometida)
            If FechaPrometida = "" Then
                sql = sql & "FECHAPROMETIDO = NULL,"
            Else
                sql = sql & "FECHAPROMETIDO = @FECHAPROMETIDO,"
                Parametro("@FECHAPROMETIDO", FechaPrometida)
            End If
            If fechaSolucion = "" Then
                sql = sql & "FECHASOLUCION = NULL"
            Else
                sql = sql & "FECHASOLUCION = @FECHASOLUCION"
                Parametro("@FECHASOLUCION", fechaSolucion)
            End If
            sql = sql & " WHERE CODOT = " & codigo & "" & ""
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()
            cmd.Parameters.Clear()


            ' There are no solution rows in this method, so the audit count is the number of
            ' problem rows.
            auditoria.InsertarMovimiento("Solución de Orden de Trabajo", funcion.Descripcion_Tabla("DESSUCURSAL", "SUCURSAL", "CODSUCURSAL", codSucursal, codEmpresa), funcion.Descripcion_Tabla("DESCOMPROBANTE", "TIPOCOMPROBANTE", "CODCOMPROBANTE", codComprobante, codEmpresa) & " Cliente = " & funcion.Descripcion_Tabla("RTRIM(NOMBRE)+' '+RTRIM(APELLIDO)", "CLIENTES", "CODCLIENTE", codCliente, codEmpresa) & " Técnico = " & funcion.Descripcion_Tabla("DESTECNICO", "OTTECNICO", "CODTECNICO", codTecnico, codEmpresa), num, "", "", "", fechaMovimiento, fechaProceso, "", "", detalleProblema.Rows.Count, 1, 0, 0, codUsuario, codEmpresa, cmd)

            myTrans.Commit()
            InsertarSolucionSinDetalle = True
        Catch ex As Exception
            Try
                myTrans.Rollback("ModificarSolucion")
            Catch ex2 As Exception
                If (myTrans.Connection IsNot Nothing) Then
                    Return False
                End If
            End Try
            InsertarSolucionSinDetalle = False
        Finally
            cmd.Parameters.Clear()
            ser.Cerrar(sqlc)
        End Try
    End Function


    '********************************************************************************************************
    '	Rutina:		InsertarManoObra
    '********************************************************************************************************
    Public Function InsertarManoObra(ByVal codigo As Long, ByVal detalle As DataTable, _
                                     ByVal num As String, ByVal codComprobante As Long, _
                                     ByVal fechaMovimiento As String, ByVal fechaProceso As String, _
                                     ByVal codTecnico As Long, ByVal codSucursal As Long, _
                                     ByVal codUsuario As Long, ByVal codEmpresa As Long) As Boolean

        Dim cantidad As String
        Dim importe As String
        Dim estado As Byte

        ser.Abrir(sqlc)
        myTrans = sqlc.BeginTransaction(IsolationLevel.ReadCommitted, "ModificarManoObra")
        cmd.Connection = sqlc
        cmd.Transaction = myTrans
        Try

            '-- DELETE MANO DE OBRA --
            sql = ""
            ' All labour rows of the order are deleted and rebuilt from the grid, for every
            ' technician. EliminarManoObra, by contrast, removes only one technician's rows.
            sql = "DELETE FROM OTMANOOBRA " & _
                  "WHERE CODOT = " & codigo & "" & ""
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()

            '-- INSERT DETALLE --
            sql = ""
            For i = 0 To detalle.Rows.Count - 1
                ' HORA and IMPORTE get the same separator swap as solution prices: "2,5" becomes
                ' "2.5", and "1.500,00" becomes "1500.00".
                cantidad = detalle.Rows(i).Item("HORA")
                cantidad = cantidad.Replace(".", "")
                cantidad = cantidad.Replace(",", ".")
                importe = detalle.Rows(i).Item("IMPORTE")
                importe = importe.Replace(".", "")
                importe = importe.Replace(",", ".")

                ' The text "No" maps to ESTADO 0, and any other text maps to 1. DsRecorrerManoObra
                ' returns the stored number, not the text.
                If detalle.Rows(i).Item("ESTADO") = "No" Then
                    estado = 0
                Else
                    estado = 1
                End If

                ' CODTECNICO is taken from each row, so one batch can hold rows for several
                ' technicians. The codTecnico argument appears only in the audit text.
                sql = sql & "INSERT INTO OTMANOOBRA(CODDETALLE, CODOT, CODTECNICO, " & _
                            "DESCRIPCION, HORASTRAB, IMPORTE, FECHAMOV, ESTADO, CODUSUARIO, " & _
                            "CODEMPRESA, FECGRA) VALUES(" & (i + 1) & ", " & codigo & ", " & detalle.Rows(i).Item("CODTECNICO") & ", " & _
                            "@DESCRIPCION" & i & ", @HORA" & i & ", " & _
                            "@IMPORTE" & i & ", " & "@FECHA" & i & ", " & estado & ", " & _
                            "" & codUsuario & ", " & codEmpresa & ", GETDATE())" & vbCrLf
                Parametro("@DESCRIPCION" & i, detalle.Rows(i).Item("DESCRIPCION"))
                ' FECHA is sent as text, and the server converts it into FECHAMOV.
                Parametro("@FECHA" & i, detalle.Rows(i).Item("FECHA"))
                Parametro("@HORA" & i, cantidad)
                Parametro("@IMPORTE" & i, importe)
            Next
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()
            cmd.Parameters.Clear()

            ' The audit text names only the branch, the comprobante and the technician given by
            ' codTecnico, with the labour row count.
            auditoria.InsertarMovimiento("Mano de Obra por Técnico", funcion.Descripcion_Tabla("DESSUCURSAL", "SUCURSAL", "CODSUCURSAL", codSucursal, codEmpresa), funcion.Descripcion_Tabla("DESCOMPROBANTE", "TIPOCOMPROBANTE", "CODCOMPROBANTE", codComprobante, codEmpresa) & " Técnico = " & funcion.Descripcion_Tabla("DESTECNICO", "OTTECNICO", "CODTECNICO", codTecnico, codEmpresa), num, "", "", "", fechaMovimiento, fechaProceso, "", "", detalle.Rows.Count, 1, 0, 0, codUsuario, codEmpresa, cmd)

            myTrans.Commit()
            InsertarManoObra = True
        Catch ex As Exception
            Try
                myTrans.Rollback("ModificarManoObra")
            Catch ex2 As Exception
                If (myTrans.Connection IsNot Nothing) Then
                    Return False
                End If
            End Try
            InsertarManoObra = False
        Finally
            cmd.Parameters.Clear()
            ser.Cerrar(sqlc)
        End Try
    End Function

    '********************************************************************************************************
    '	Rutina:		EliminarSolucion
    '********************************************************************************************************
    Public Function EliminarSolucion(ByVal codigo As Long, ByVal num As String, ByVal codComprobante As Long, ByVal detalle As DataTable, ByVal fechaMovimiento As String, ByVal fechaProceso As String, ByVal codTecnico As Long, ByVal codCliente As Long, ByVal codSucursal As Long, ByVal codUsuario As Long, ByVal codEmpresa As Long) As Boolean

        ser.Abrir(sqlc)
        myTrans = sqlc.BeginTransaction(IsolationLevel.ReadCommitted, "EliminarSolucion")
        cmd.Connection = sqlc
        cmd.Transaction = myTrans
        Try
            sql = ""
            ' Removes only the solution lines. The header's TOTALOT, INFORMECLIENTE and dates keep
            ' their values.
            sql = "DELETE FROM OTPROBLEMASOLUCION WHERE CODOT = " & codigo & " "
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()

            ' Audit call with the flags 0, 0, 1; detalle is used only for its row count.
            auditoria.InsertarMovimiento("Solución de Orden de Trabajo", funcion.Descripcion_Tabla("DESSUCURSAL", "SUCURSAL", "CODSUCURSAL", codSucursal, codEmpresa), funcion.Descripcion_Tabla("DESCOMPROBANTE", "TIPOCOMPROBANTE", "CODCOMPROBANTE", codComprobante, codEmpresa) & " Cliente = " & funcion.Descripcion_Tabla("RTRIM(NOMBRE)+' '+RTRIM(APELLIDO)", "CLIENTES", "CODCLIENTE", codCliente, codEmpresa) & " Técnico = " & funcion.Descripcion_Tabla("DESTECNICO", "OTTECNICO", "CODTECNICO", codTecnico, codEmpresa), num, "", "", "", fechaMovimiento, fechaProceso, "", "", detalle.Rows.Count, 0, 0, 1, codUsuario, codEmpresa, cmd)

            myTrans.Commit()
            EliminarSolucion = True
        Catch ex As Exception
            Try
                myTrans.Rollback("EliminarSolucion")
            Catch ex2 As Exception
                If (myTrans.Connection IsNot Nothing) Then
                    Return False
                End If
            End Try
            EliminarSolucion = False
        Finally
            ser.Cerrar(sqlc)
        End Try
    End Function

    '********************************************************************************************************
    '	Rutina:		EliminarManoObra
    '********************************************************************************************************
    Public Function EliminarManoObra(ByVal codigo As Long, ByVal tecnico As Long, ByVal num As String, _
                                     ByVal codComprobante As Long, ByVal detalle As DataTable, _
                                     ByVal fechaMovimiento As String, ByVal fechaProceso As String, _
                                     ByVal codSucursal As Long, ByVal codUsuario As Long, _
                                     ByVal codEmpresa As Long) As Boolean

        ser.Abrir(sqlc)
        myTrans = sqlc.BeginTransaction(IsolationLevel.ReadCommitted, "EliminarManoObra")
        cmd.Connection = sqlc
        cmd.Transaction = myTrans
        Try
            sql = ""
            ' Restricted to one technician, so other technicians' labour rows on the same order
            ' remain.
            sql = "DELETE FROM OTMANOOBRA WHERE CODOT = " & codigo & " AND CODTECNICO = " & tecnico & " "
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()

            auditoria.InsertarMovimiento("Mano de Obra por Técnico", funcion.Descripcion_Tabla("DESSUCURSAL", "SUCURSAL", "CODSUCURSAL", codSucursal, codEmpresa), funcion.Descripcion_Tabla("DESCOMPROBANTE", "TIPOCOMPROBANTE", "CODCOMPROBANTE", codComprobante, codEmpresa) & " Técnico = " & funcion.Descripcion_Tabla("DESTECNICO", "OTTECNICO", "CODTECNICO", tecnico, codEmpresa), num, "", "", "", fechaMovimiento, fechaProceso, "", "", detalle.Rows.Count, 0, 0, 1, codUsuario, codEmpresa, cmd)

            myTrans.Commit()
            EliminarManoObra = True
        Catch ex As Exception
            Try
                myTrans.Rollback("EliminarManoObra")
            Catch ex2 As Exception
                If (myTrans.Connection IsNot Nothing) Then
                    Return False
                End If
            End Try
            EliminarManoObra = False
        Finally
            ser.Cerrar(sqlc)
        End Try
    End Function


    '********************************************************************************************************
    '	Rutina:		Cargar tabla virtual
    '********************************************************************************************************
    Public Function DsRecorrerCodigo(ByVal codigo As Long) As DataTable

        ' The rows are cleared first so that repeated calls do not accumulate rows in the shared
        ' table.
        dtCodigo.Rows.Clear()
        ser.Abrir(sqlc)
        da = New SqlDataAdapter

        sql = ""
        ' Despite the parameter name, the filter is on CODEMPRESA, so the result holds every CODOT
        ' of that company, in no fixed order.
        sql = "SELECT CODOT " & _
              "FROM OTCABECERA " & _
              "WHERE CODEMPRESA = " & codigo & " "
        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            da = New SqlDataAdapter(cmd)
            da.Fill(dtCodigo)
        Catch ex As Exception
            ' Errors are shown in a message box and not rethrown, so the caller receives the table
            ' as filled up to that point.
            MsgBox(ex.ToString)
        Finally
            ser.Cerrar(sqlc)
        End Try
        Return dtCodigo
    End Function

    '********************************************************************************************************
    '	Rutina:		DsRecorrerDescripcion
    '********************************************************************************************************
    Public Function DsRecorrerDescripcion(ByVal codigo As Long) As DataTable

        ' Fills the description of order codigo for the form. Dates come back as dd/mm/yyyy text
        ' (style 103), or 'No' when null. Times default to '00:00:00'. ESTADO is 0 while
        ' FECHACIERRE is null and 1 once it is set. GARANTIA is the ESTADO column written by
        ' Insertar and Modificar.
        dtDescripcion.Rows.Clear()
        ser.Abrir(sqlc)
        sql = ""
        ' @CONTACTO takes a NOMBRECONTACTO2 name of the order's client (TOP 1 with no ORDER BY)
        ' and is used only when the linked OTRECEPCION row has an empty or null CONTACTO. The
        ' currency comes from the distinct CODMONEDA values on the solution lines, defaulting to
        ' '1', 'GS' and 'GUARANIES' when there are none. Lines in two currencies yield two rows.
        ' Because of the inner joins, an order with no matching SUCURSAL, TIPOCOMPROBANTE,
        ' OTTECNICO or CLIENTES row returns nothing.
        sql = " DECLARE @CONTACTO VARCHAR(60) " & vbCrLf & _
              " SET @CONTACTO = (SELECT TOP 1 ISNULL(NC.DESNOMBRECONTACTO2, '') " & vbCrLf & _
              " FROM OTCABECERA OT " & vbCrLf & _
              " INNER JOIN CLIENTES CL ON CL.CODCLIENTE = OT.CODCLIENTE " & vbCrLf & _
              " LEFT OUTER JOIN NOMBRECONTACTO2 NC ON NC.CODCLIENTE = CL.CODCLIENTE " & vbCrLf & _
              " WHERE OT.CODOT = " & codigo & ") " & vbCrLf & _
              " SELECT S.CODSUCURSAL, " & vbCrLf & _
              " RTRIM(S.NUMSUCURSAL) AS NUMSUCURSAL, " & vbCrLf & _
              " RTRIM(S.DESSUCURSAL) AS DESSUCURSAL, " & vbCrLf & _
              " TC.CODCOMPROBANTE, " & vbCrLf & _
              " RTRIM(TC.NUMTIPOCOMPRO) AS NUMCOMPROBANTE, " & vbCrLf & _
              " RTRIM(TC.DESCOMPROBANTE) AS TIPOCOMPROBANTE, " & vbCrLf & _
              " OT.NUMOT AS NUMERO, " & vbCrLf & _
              " T.CODTECNICO, " & vbCrLf & _
              " RTRIM(T.NUMTECNICO) AS NUMTECNICO, " & vbCrLf & _
              " RTRIM(T.DESTECNICO) AS DESTECNICO, " & vbCrLf & _
              " CL.CODCLIENTE, CL.MAYORISTA, CL.CODLISTA, " & vbCrLf & _
              " RTRIM(CL.NUMCLIENTE) AS NUMCLIENTE, " & vbCrLf & _
              " RTRIM(CL.APELLIDO) + ' ' + RTRIM(CL.NOMBRE) AS DESCLIENTE, " & vbCrLf & _
              " RTRIM(CL.TELEFONO) AS TELEFONO, " & vbCrLf & _
              " CONVERT(VARCHAR(10), OT.FECHAMOVIMIENTO, 103) AS FECHAMOVIMIENTO, " & vbCrLf & _
              " CONVERT(VARCHAR(10), OT.FECHAPROCESO, 103) AS FECHAPROCESO, " & vbCrLf & _
              " ISNULL(CONVERT(VARCHAR(10), OT.FECHAAUTORI, 103), 'No') AS FECHAAUTORIZACION, " & vbCrLf & _
              " ISNULL(CONVERT(VARCHAR(10), OT.FECHAFIN, 103), 'No') AS FECHAFIN, " & vbCrLf & _
              " ISNULL(CONVERT(VARCHAR(10), OT.FECHACIERRE, 103), 'No') AS FECHACIERRE, " & vbCrLf & _
              " ISNULL(CONVERT(VARCHAR(10), OT.FECHARECHAZADO, 103), 'No') AS FECHARECHAZADO, " & vbCrLf & _
              " ISNULL(CONVERT(VARCHAR(10), OT.FECHASOLUCION, 103), 'No') AS FECHASOLUCION, " & vbCrLf & _
              " RTRIM(OT.OBSERVACION) AS OBSERVACION, " & vbCrLf & _
              " OT.MARCA, OT.MODELO, OT.ESN, ISNULL(OT.ESTADO, 0) AS GARANTIA, " & vbCrLf & _
              " ISNULL(OT.TOTALOT,0) AS TOTAL, " & vbCrLf & _
              " ISNULL(CONVERT(VARCHAR(10), OT.FECHARECEPCION, 103), 'No') AS FECHARECEPCION, " & vbCrLf & _
              " ISNULL(OT.HORARECEPCION, '00:00:00') AS HORARECEPCION, " & vbCrLf & _
              " ISNULL(CONVERT(VARCHAR(10), OT.FECHAPROMETIDO, 103), 'No') AS FECHAPROMETIDO, " & vbCrLf & _
              " ISNULL(OT.HORAPROMETIDO, '00:00:00') AS HORAPROMETIDO, " & vbCrLf & _
              " ISNULL(P.CODTIPOSERVICIO, 0) AS CODTIPOSERVICIO, " & vbCrLf & _
              " RTRIM (P.NUMTIPOSERVICIO) AS NUMTIPOSERVICIO, RTRIM(P.DESTIPOSERVICIO) AS DESTIPOSERVICIO, " & vbCrLf & _
              " ISNULL(OT.CODTECNICOASIGNADO, 0) AS CODTECNICOASIGNADO, " & vbCrLf & _
              " RTRIM(TA.NUMTECNICO) AS NUMTECNICOASIGNADO, RTRIM(TA.DESTECNICO) AS DESTECNICOASIGNADO, " & vbCrLf & _
              " OT.AVISADO, RTRIM(OT.INFORMECLIENTE) AS INFORMECLIENTE, " & vbCrLf & _
              " ISNULL(OT.CODRECEPCION, 0) AS CODRECEPCION,RTRIM(R.NUMRECEPCION) AS NUMRECEPCION, " & vbCrLf & _
              " ISNULL(R.NROCHAPA,'') AS NROCHAPA, ISNULL(R.MARCAVEHICULO,'')AS MARCAVEHICULO, " & vbCrLf & _
              " ISNULL(R.NROINYECTOR,'') AS NROINYECTOR, ISNULL(R.NROTURBO,'') AS NROTURBO,  " & vbCrLf & _
              " ISNULL(R.TIPOVEHICULO,'') AS TIPOVEHICULO,ISNULL(R.CHOFER,'') AS CHOFER, ISNULL(R.NROBOMBA,'') AS NROBOMBA, " & vbCrLf & _
              " CASE ISNULL(RTRIM(R.CONTACTO), '') WHEN '' THEN RTRIM(@CONTACTO) ELSE RTRIM(R.CONTACTO) END AS CONTACTO, " & vbCrLf & _
              " CASE ISNULL(FECHACIERRE,'') WHEN '' THEN 0 ELSE 1 END AS ESTADO, " & vbCrLf & _
              " ISNULL(M.CODMONEDA,'1') AS CODMONEDA,ISNULL(M.NUMMONEDA,'GS') AS NUMMONEDA,ISNULL(M.DESMONEDA,'GUARANIES') AS DESMONEDA" & vbCrLf & _
              " FROM OTCABECERA OT INNER JOIN SUCURSAL S ON OT.CODSUCURSAL = S.CODSUCURSAL " & vbCrLf & _
              " INNER JOIN TIPOCOMPROBANTE TC ON OT.CODCOMPROBANTE = TC.CODCOMPROBANTE " & vbCrLf & _
              " INNER JOIN OTTECNICO T ON OT.CODTECNICO = T.CODTECNICO " & vbCrLf & _
              " INNER JOIN CLIENTES CL ON OT.CODCLIENTE = CL.CODCLIENTE " & vbCrLf & _
              " LEFT OUTER JOIN (SELECT DISTINCT(CODOT) AS CODOT, CODMONEDA AS CODMONEDA FROM OTPROBLEMASOLUCION OTS) OTS ON OTS.CODOT = OT.CODOT" & vbCrLf & _
              " LEFT OUTER JOIN MONEDA M ON M.CODMONEDA = OTS.CODMONEDA" & vbCrLf & _
              " LEFT OUTER JOIN TIPOSERVICIO P ON OT.CODTIPOSERVICIO = P.CODTIPOSERVICIO " & vbCrLf & _
              " LEFT OUTER JOIN OTTECNICO TA ON TA.CODTECNICO = OT.CODTECNICOASIGNADO " & vbCrLf & _
              " LEFT OUTER JOIN OTRECEPCION R ON R.CODRECEPCION = OT.CODRECEPCION " & vbCrLf & _
              " WHERE OT.CODOT = " & codigo & ""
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

    '********************************************************************************************************
    '	Rutina:		DsRecorrerDetalle
    '********************************************************************************************************
    Public Function DsRecorrerDetalle(ByVal codigo As Long) As DataTable

        dtDetalle.Rows.Clear()
        ser.Abrir(sqlc)
        sql = ""
        ' Problem descriptions come back in CODDETALLE order, which is the grid order the writing
        ' methods saved. The returned table has the DESCRIPCION column those methods read, so it
        ' can be passed back as detalle.
        sql = " SELECT OTPD.DESCRIPCION " & _
              " FROM OTPROBLEMADETALLE OTPD " & _
              " WHERE OTPD.CODOT = " & codigo & " " & _
              " ORDER BY OTPD.CODDETALLE"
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

    '********************************************************************************************************
    '	Rutina:		DsRecorrerSolucion
    '********************************************************************************************************
    Public Function DsRecorrerSolucion(ByVal codigo As Long) As DataTable

        dtSolucion.Rows.Clear()
        ser.Abrir(sqlc)
        sql = ""
        ' Because of the inner join with MONEDA, lines stored with a NULL CODMONEDA (code "0" in
        ' InsertarSolucion) are not returned. A null product code falls back to the CODPRODUCTO of
        ' the product whose CODIGOBARRA is 'SERVT'. The product join compares trimmed codes on
        ' both sides.
        sql = " SELECT OTPS.DESCRIPCION, " & _
              " M.CODMONEDA, RTRIM(M.NUMMONEDA) AS MONEDA, RTRIM(M.DESMONEDA) AS DESMONEDA, " & _
              " OTPS.PORCENTAJEIVA, OTPS.PRECIO, ISNULL(PRO.CODPRODUCTO, /*0*/ (SELECT CODPRODUCTO FROM PRODUCTOS " & _
              " WHERE CODIGOBARRA = 'SERVT')) AS CODPRODUCTO, " & _
              " ISNULL(RTRIM(PRO.CODIGOBARRA), '') AS CODIGOBARRA, OTPS.CANTIDAD " & _
              " FROM OTPROBLEMASOLUCION OTPS INNER JOIN MONEDA M ON OTPS.CODMONEDA = M.CODMONEDA " & _
              " LEFT OUTER JOIN PRODUCTOS PRO ON RTRIM(PRO.CODPRODUCTO) = RTRIM(OTPS.CODPRODUCTO) " & _
              " WHERE OTPS.CODOT = " & codigo & " " & _
              " ORDER BY OTPS.CODDETALLE"
        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            da = New SqlDataAdapter(cmd)
            da.Fill(dtSolucion)
        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            ser.Cerrar(sqlc)
        End Try
        Return dtSolucion
    End Function

    '********************************************************************************************************
    '	Rutina:		DsRecorrerManoObra
    '********************************************************************************************************
    Public Function DsRecorrerManoObra(ByVal codigo As Long) As DataTable

        dtManoObra.Rows.Clear()
        ser.Abrir(sqlc)
        sql = ""
        ' The columns are aliased FECHA and HORA, the names InsertarManoObra reads, so the same
        ' grid can be saved back. FECHA is dd/mm/yyyy text, and ESTADO is the stored 0 or 1.
        sql = " SELECT T.CODTECNICO, RTRIM(T.NUMTECNICO) AS NUMTECNICO, RTRIM(T.DESTECNICO) AS DESTECNICO, " & _
              " RTRIM(OTMO.DESCRIPCION) AS DESCRIPCION, " & _
              " OTMO.IMPORTE, CONVERT(VARCHAR(10), OTMO.FECHAMOV, 103) AS FECHA, " & _
              " OTMO.HORASTRAB AS HORA, OTMO.ESTADO " & _
              " FROM OTMANOOBRA OTMO INNER JOIN OTTECNICO T ON OTMO.CODTECNICO = T.CODTECNICO " & _
              " WHERE OTMO.CODOT = " & codigo & " " & _
              " ORDER BY OTMO.CODDETALLE"
        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            da = New SqlDataAdapter(cmd)
            da.Fill(dtManoObra)
        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            ser.Cerrar(sqlc)
        End Try
        Return dtManoObra
    End Function

    '********************************************************************************************************
    '	Rutina:		DsRecorrerAutorizacion
    '********************************************************************************************************
    Public Function DsRecorrerAutorizacion(ByVal orden As Long) As DataTable

        dtAutorizado.Rows.Clear()
        ser.Abrir(sqlc)
        sql = ""
        ' Returns order orden only while it is solved but neither authorised nor closed
        ' (FECHASOLUCION set, FECHAAUTORI and FECHACIERRE null); otherwise the table is empty.
        ' AUTORIZADO and RECHAZADO are constant 0 columns that the caller sets before passing the
        ' table to Autorizacion.
        sql = " SELECT S.CODSUCURSAL, " & _
              " RTRIM(S.NUMSUCURSAL) AS NUMSUCURSAL, " & _
              " RTRIM(S.DESSUCURSAL) AS DESSUCURSAL, " & _
              " TC.CODCOMPROBANTE, " & _
              " RTRIM(TC.NUMTIPOCOMPRO) AS NUMCOMPROBANTE, " & _
              " RTRIM(TC.DESCOMPROBANTE) AS TIPOCOMPROBANTE, " & _
              " OT.CODOT, OT.NUMOT AS NUMOT, " & _
              " T.CODTECNICO, " & _
              " RTRIM(T.NUMTECNICO) AS NUMTECNICO, " & _
              " RTRIM(T.DESTECNICO) AS DESTECNICO, " & _
              " CONVERT(VARCHAR(10), OT.FECHAMOVIMIENTO, 103) AS FECHAMOVIMIENTO, " & _
              " CONVERT(VARCHAR(10), OT.FECHAPROCESO, 103) AS FECHAPROCESO, " & _
              " RTRIM(OT.OBSERVACION) AS OBSERVACION, " & _
              " MARCA, MODELO, ESN, ISNULL(OT.ESTADO, 0) AS GARANTIA,  " & _
              " 0 AS AUTORIZADO, 0 AS RECHAZADO " & _
              " FROM OTCABECERA OT INNER JOIN SUCURSAL S ON OT.CODSUCURSAL = S.CODSUCURSAL " & _
              " INNER JOIN TIPOCOMPROBANTE TC ON OT.CODCOMPROBANTE = TC.CODCOMPROBANTE " & _
              " INNER JOIN OTTECNICO T ON OT.CODTECNICO = T.CODTECNICO " & _
              " WHERE OT.CODOT = " & orden & " " & _
              " AND OT.FECHAAUTORI IS NULL AND OT.FECHASOLUCION IS NOT NULL AND OT.FECHACIERRE IS NULL " & _
              " ORDER BY CAST(FECHAMOVIMIENTO AS DATETIME), NUMCOMPROBANTE, NUMOT"
        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            da = New SqlDataAdapter(cmd)
            da.Fill(dtAutorizado)
        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            ser.Cerrar(sqlc)
        End Try
        Return dtAutorizado
    End Function

    '********************************************************************************************************
    '	Rutina:		Autorizacion
    '********************************************************************************************************
    Public Function Autorizacion(ByVal detalle As DataTable, ByVal codCliente As Long, _
                                 ByVal codUsuario As Long, ByVal codEmpresa As Long) As Boolean

        ' Collects the NUMOT of every order that changes, each preceded by two spaces, for the
        ' audit text.
        Dim ordenes As String

        ser.Abrir(sqlc)
        myTrans = sqlc.BeginTransaction(IsolationLevel.ReadCommitted, "AutorizarOrdenTrabajo")
        cmd.Connection = sqlc
        cmd.Transaction = myTrans
        Try

            sql = ""
            ' For each row, AUTORIZADO = 1 stamps FECHAAUTORI and USUAUTORI; otherwise RECHAZADO =
            ' 1 stamps the rejection date and user and sets ESTADORECHAZADO to 1. A row with both
            ' flags set is only authorised, and a row with neither adds nothing. For example, rows
            ' (1,0) and (0,1) produce an authorise statement using @CODOT0 and a reject statement
            ' using @CODOT1.
            For i = 0 To detalle.Rows.Count - 1
                If detalle.Rows(i).Item("AUTORIZADO") = 1 Then
                    sql = sql & "UPDATE OTCABECERA SET FECHAAUTORI = GETDATE(), USUAUTORI = " & codUsuario & _
                                "WHERE CODOT = @CODOT" & i & " " & vbCrLf
                    Parametro("@CODOT" & i, detalle.Rows(i).Item("CODOT"))
                    ordenes = ordenes & "  " & detalle.Rows(i).Item("NUMOT")
                ElseIf detalle.Rows(i).Item("RECHAZADO") = 1 Then
                    sql = sql & "UPDATE OTCABECERA SET FECHARECHAZADO = GETDATE()," & _
                                "USURECHAZADO = " & codUsuario & ", ESTADORECHAZADO = 1 " & _
                                "WHERE CODOT = @CODOT" & i & " " & vbCrLf
                    Parametro("@CODOT" & i, detalle.Rows(i).Item("CODOT"))
                    ordenes = ordenes & "  " & detalle.Rows(i).Item("NUMOT")
                End If
            Next

            cmd.CommandText = sql
            cmd.ExecuteNonQuery()
            cmd.Parameters.Clear()

            ' This audit entry has no branch, comprobante or dates; its text lists the client and
            ' the collected order numbers. The count is every row passed in, not just the rows
            ' that changed.
            auditoria.InsertarMovimiento("Autorizar Orden de Trabajo", "", " Cliente = " & funcion.Descripcion_Tabla("RTRIM(NOMBRE)+' '+RTRIM(APELLIDO)", "CLIENTES", "CODCLIENTE", codCliente, codEmpresa) & " Número de Orden = " & ordenes, "", "", "", "", "", "", "", "", detalle.Rows.Count, 1, 0, 0, codUsuario, codEmpresa, cmd)

            myTrans.Commit()
            Autorizacion = True
        Catch ex As Exception
            Try
                myTrans.Rollback("AutorizarOrdenTrabajo")
            Catch ex2 As Exception
                If (myTrans.Connection IsNot Nothing) Then
                    Return False
                End If
            End Try
            Autorizacion = False
        Finally
            cmd.Parameters.Clear()
            ser.Cerrar(sqlc)
        End Try
    End Function

    '********************************************************************************************************
    '	Rutina:		DsRecorrerCierre
    '********************************************************************************************************
    Public Function DsRecorrerCierre(ByVal orden As Long) As DataTable

        dtCierre.Rows.Clear()
        ser.Abrir(sqlc)
        sql = ""
        ' ABIERTO and CERRADO are derived from CODVENTAS. With no CODVENTAS a row reads ABIERTO
        ' 'TRUE' and CERRADO 'FALSE'; otherwise it reads the reverse. Unlike
        ' DsRecorrerAutorizacion, no state filter applies, so any existing order is returned.
        sql = " SELECT S.CODSUCURSAL, " & vbCrLf & _
              " RTRIM(S.NUMSUCURSAL) AS NUMSUCURSAL, " & vbCrLf & _
              " RTRIM(S.DESSUCURSAL) AS DESSUCURSAL, " & vbCrLf & _
              " TC.CODCOMPROBANTE, " & vbCrLf & _
              " RTRIM(TC.NUMTIPOCOMPRO) AS NUMCOMPROBANTE, " & vbCrLf & _
              " RTRIM(TC.DESCOMPROBANTE) AS TIPOCOMPROBANTE, " & vbCrLf & _
              " OT.CODOT, OT.NUMOT AS NUMOT, " & vbCrLf & _
              " T.CODTECNICO, " & vbCrLf & _
              " RTRIM(T.NUMTECNICO) AS NUMTECNICO, " & vbCrLf & _
              " RTRIM(T.DESTECNICO) AS DESTECNICO, " & vbCrLf & _
              " CONVERT(VARCHAR(10), OT.FECHAMOVIMIENTO, 103) AS FECHAMOVIMIENTO, " & vbCrLf & _
              " CONVERT(VARCHAR(10), OT.FECHAPROCESO, 103) AS FECHAPROCESO, " & vbCrLf & _
              " RTRIM(OT.OBSERVACION) AS OBSERVACION, " & vbCrLf & _
              " MARCA, MODELO, ESN, ISNULL(OT.ESTADO, 0) AS GARANTIA, " & vbCrLf & _
              " CASE ISNULL(CODVENTAS,0) WHEN 0 THEN 'TRUE' ELSE 'FALSE' END AS ABIERTO, " & vbCrLf & _
              " CASE ISNULL(CODVENTAS,0) WHEN 0 THEN 'FALSE' ELSE 'TRUE' END AS CERRADO" & vbCrLf & _
              " FROM OTCABECERA OT INNER JOIN SUCURSAL S ON OT.CODSUCURSAL = S.CODSUCURSAL " & vbCrLf & _
              " INNER JOIN TIPOCOMPROBANTE TC ON OT.CODCOMPROBANTE = TC.CODCOMPROBANTE " & vbCrLf & _
              " INNER JOIN OTTECNICO T ON OT.CODTECNICO = T.CODTECNICO " & vbCrLf & _
              " WHERE OT.CODOT = " & orden & " " & vbCrLf & _
              " ORDER BY CAST(FECHAMOVIMIENTO AS DATETIME), NUMCOMPROBANTE, NUMOT"
        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            da = New SqlDataAdapter(cmd)
            da.Fill(dtCierre)
        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            ser.Cerrar(sqlc)
        End Try
        Return dtCierre
    End Function

    '********************************************************************************************************
    '	Rutina:		Cierre
    '********************************************************************************************************
    Public Function Cierre(ByVal detalle As DataTable, ByVal codCliente As Long, ByVal codUsuario As Long, ByVal CodEmpresa As Long) As Boolean

        Dim ordenes As String

        ser.Abrir(sqlc)
        myTrans = sqlc.BeginTransaction(IsolationLevel.ReadCommitted, "CerrarOrdenTrabajo")
        cmd.Connection = sqlc
        cmd.Transaction = myTrans
        Try

            sql = ""
            ' ABIERTO true clears FECHAFIN, ESTADOFIN, USUFIN, CODVENTAS and FECHACIERRE. If
            ' CERRADO is also true, a close statement follows in the same batch, so the net effect
            ' is a reset followed by a fresh FECHACIERRE. CERRADO alone only stamps the close. The
            ' 'TRUE'/'FALSE' text from DsRecorrerCierre is compared as a Boolean here.
            For i = 0 To detalle.Rows.Count - 1
                If detalle.Rows(i).Item("ABIERTO") = True Then
                    sql = sql & "UPDATE OTCABECERA SET FECHAFIN = NULL, ESTADOFIN = NULL, USUFIN = NULL, CODVENTAS = NULL, FECHACIERRE = NULL " & _
                                "WHERE CODOT = @CODOT" & i & " " & vbCrLf
                    Parametro("@CODOT" & i, detalle.Rows(i).Item("CODOT"))
                    ' This close statement reuses the @CODOTn parameter added just above, so no
                    ' second parameter is needed for the same row.
                    If detalle.Rows(i).Item("CERRADO") = True Then
                        sql = sql & "UPDATE OTCABECERA SET FECHACIERRE = GETDATE()," & _
                                    "ESTADOCIERRE = 1, USUCIERRE = " & codUsuario & " " & _
                                    "WHERE CODOT = @CODOT" & i & " " & vbCrLf
                    End If
                    ordenes = ordenes & "  " & detalle.Rows(i).Item("NUMOT")
                ElseIf detalle.Rows(i).Item("CERRADO") = True Then
                    sql = sql & "UPDATE OTCABECERA SET FECHACIERRE = GETDATE()," & _
                                "ESTADOCIERRE = 1, USUCIERRE = " & codUsuario & " " & _
                                "WHERE CODOT = @CODOT" & i & " " & vbCrLf
                    Parametro("@CODOT" & i, detalle.Rows(i).Item("CODOT"))
                    ordenes = ordenes & "  " & detalle.Rows(i).Item("NUMOT")
                End If
            Next

            cmd.CommandText = sql
            cmd.ExecuteNonQuery()
            cmd.Parameters.Clear()


            ' The audit text lists the client and the order numbers collected in ordenes, with the
            ' total number of rows passed in.
            auditoria.InsertarMovimiento("Cerrar Orden de Trabajo", "", " Cliente = " & funcion.Descripcion_Tabla("RTRIM(NOMBRE)+' '+RTRIM(APELLIDO)", "CLIENTES", "CODCLIENTE", codCliente, CodEmpresa) & " Número de Orden = " & ordenes, "", "", "", "", "", "", "", "", detalle.Rows.Count, 1, 0, 0, codUsuario, CodEmpresa, cmd)

            myTrans.Commit()
            Cierre = True
        Catch ex As Exception
            ' On failure the message is shown and the function keeps its default value of False.
            ' The connection is still closed in Finally.
            MsgBox(ex.ToString)
        Finally
            cmd.Parameters.Clear()
            ser.Cerrar(sqlc)
        End Try
    End Function

    '********************************************************************************************************
    '	Rutina:		Cargar tabla virtual
    '********************************************************************************************************
    Public Function DsRecorrerConsulta(ByVal condicion As String, ByVal codEmpresa As Long) As DataTable

        dtConsulta.Rows.Clear()
        ser.Abrir(sqlc)
        sql = ""
        ' condicion is appended verbatim after the company filter and before ORDER BY. It must
        ' therefore be empty or start with a connector, for example " AND OT.CODCLIENTE = 7", and
        ' must refer to the table aliases OT, S, TC, T and CL. Results are sorted by branch
        ' number, comprobante number and order number.
        sql = " SELECT S.CODSUCURSAL, " & _
              " RTRIM(S.NUMSUCURSAL) AS NUMSUCURSAL, " & _
              " RTRIM(S.DESSUCURSAL) AS DESSUCURSAL, " & _
              " TC.CODCOMPROBANTE, " & _
              " RTRIM(TC.NUMTIPOCOMPRO) AS NUMCOMPROBANTE, " & _
              " RTRIM(TC.DESCOMPROBANTE) AS TIPOCOMPROBANTE, " & _
              " OT.CODOT AS CODIGO, OT.NUMOT AS NUMERO, " & _
              " T.CODTECNICO, " & _
              " RTRIM(T.NUMTECNICO) AS NUMTECNICO, " & _
              " RTRIM(T.DESTECNICO) AS DESTECNICO, " & _
              " CL.CODCLIENTE, " & _
              " RTRIM(CL.NUMCLIENTE) AS NUMCLIENTE, " & _
              " RTRIM(CL.APELLIDO)+' '+RTRIM(CL.NOMBRE) AS DESCLIENTE, " & _
              " CONVERT(VARCHAR(10), OT.FECHAMOVIMIENTO, 103) AS FECHAMOVIMIENTO, " & _
              " CONVERT(VARCHAR(10), OT.FECHAPROCESO, 103) AS FECHAPROCESO, " & _
              " ISNULL(CONVERT(VARCHAR(10), OT.FECHAAUTORI, 103), 'No') AS FECHAAUTORIZACION, " & _
              " ISNULL(CONVERT(VARCHAR(10), OT.FECHACIERRE, 103), 'No') AS FECHACIERRE, " & _
              " RTRIM(OT.OBSERVACION) AS OBSERVACION, " & _
              " MARCA, MODELO, ESN, ISNULL(OT.ESTADO, 0) AS GARANTIA " & _
              " FROM OTCABECERA OT INNER JOIN SUCURSAL S ON OT.CODSUCURSAL = S.CODSUCURSAL " & _
              " INNER JOIN TIPOCOMPROBANTE TC ON OT.CODCOMPROBANTE = TC.CODCOMPROBANTE " & _
              " INNER JOIN OTTECNICO T ON OT.CODTECNICO = T.CODTECNICO " & _
              " INNER JOIN CLIENTES CL ON OT.CODCLIENTE = CL.CODCLIENTE " & _
              " WHERE OT.CODEMPRESA = " & codEmpresa & " " & condicion & _
              " ORDER BY NUMSUCURSAL, NUMCOMPROBANTE, NUMERO"
        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            da = New SqlDataAdapter(cmd)
            da.Fill(dtConsulta)
        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            ser.Cerrar(sqlc)
        End Try
        Return dtConsulta
    End Function

    '********************************************************************************************************
    '	Rutina:		sugerirprecio
    '********************************************************************************************************
    Public Function sugerirprecio(ByVal listaprecio As Long, ByVal codproducto As Long) As SqlDataReader

        ser.Abrir(sqlc)
        sql = ""
        ' Looks up the product's price in list listaprecio. PRECIOBRUTO multiplies the sale price
        ' by the IVA row's COHEFICIENTE (for example, 1000 × 1.1 = 1100), and DECIMALES comes from
        ' the price's currency. ISNULL covers only PRECIO, so a null sale price gives PRECIO 0 but
        ' a null PRECIOBRUTO.
        sql = "SELECT ISNULL(PRE.PRECIOVENTA,0) AS PRECIO, PRE.PRECIOVENTA * I.COHEFICIENTE AS PRECIOBRUTO, M.DECIMALES FROM PRECIO PRE INNER JOIN TIPOCLIENTE TCLI ON PRE.CODTIPOCLIENTE = TCLI.CODTIPOCLIENTE INNER JOIN PRODUCTOS PR ON PR.CODPRODUCTO = PRE.CODPRODUCTO INNER JOIN IVA I ON I.CODIVA = PR.CODIVA INNER JOIN MONEDA M ON M.CODMONEDA = PRE.CODMONEDA WHERE PRE.CODPRODUCTO = " & codproducto & " AND CODLISTA = " & listaprecio
        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            ' CloseConnection ties the connection to the returned reader: the caller must close
            ' the reader, and closing it also closes sqlc.
            dr = cmd.ExecuteReader(CommandBehavior.CloseConnection)
        Catch ex As Exception
            MsgBox(ex.ToString)
            ser.Cerrar(sqlc)
        Finally
        End Try
        Return dr
    End Function


    '********************************************************************************************************
    '	Rutina:		OrdenesPrometidas
    '********************************************************************************************************
    Public Function OrdenesPrometidas(ByVal fecha_prometido As String) As Integer
        Dim CantidadRegistros As Integer
        Dim CantidadRegistros_aux As Integer
        ser.Abrir(sqlc)
        sql = ""
        ' FECHAPROMETIDO is formatted as dd/mm/yyyy text (style 103) and compared as a string.
        ' fecha_prometido must therefore use exactly that form, with a two-digit day and month.
        ' Only orders without FECHACIERRE are counted.
        sql = "SELECT COUNT(*) AS CANTIDAD FROM OTCABECERA WHERE CONVERT(VARCHAR(10), FECHAPROMETIDO, 103)= @FECHAPROMETIDO AND FECHACIERRE IS NULL"
        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            Parametro("@FECHAPROMETIDO", fecha_prometido)
            dr = cmd.ExecuteReader()
            ' COUNT(*) without GROUP BY always returns one row, so Read succeeds and the count is
            ' returned from this branch.
            If dr.Read Then
                CantidadRegistros_aux = dr.Item("CANTIDAD")
                CantidadRegistros = CantidadRegistros_aux
                Return CantidadRegistros
            End If
        Catch ex As Exception
            ' On error the method returns the value read so far, which is 0 if the count was never
            ' read.
            Return CantidadRegistros_aux
        Finally
            cmd.Parameters.Clear()
            ' Finally runs after either Return, so the parameters, the reader and the connection
            ' are released in both cases.
            If dr IsNot Nothing Then
                dr.Close()
            End If
            ser.Cerrar(sqlc)
        End Try
    End Function

    ''Modificar Estado

    Public Function ModificarEstado(ByVal codigo As Long, ByVal num As String, ByVal codComprobante As Long, ByVal fechaMovimiento As String, ByVal fechaProceso As String, ByVal codTecnico As Long, ByVal codCliente As Long, ByVal codSucursal As Long, ByVal codUsuario As Long, ByVal codEmpresa As Long, ByVal fechaSolucion As String, ByVal Estado As Boolean) As Boolean
        ser.Abrir(sqlc)
        myTrans = sqlc.BeginTransaction(IsolationLevel.ReadCommitted, "ModificarSolucion")
        cmd.Connection = sqlc
        cmd.Transaction = myTrans

        Try

            ' True stamps FECHACIERRE with the server time. False clears FECHACIERRE together with
            ' CODPRESUPUESTO and CODVENTAS, after which DsRecorrerCierre shows the order as
            ' ABIERTO.
            If Estado Then
                sql = ""
                sql = "UPDATE OTCABECERA SET FECHACIERRE = GETDATE() " & _
                    "WHERE CODOT = " & codigo

            Else
                sql = ""
                sql = "UPDATE OTCABECERA SET CODPRESUPUESTO = NULL, CODVENTAS = NULL, FECHACIERRE = NULL " & _
                    "WHERE CODOT = " & codigo

            End If



            cmd.CommandText = sql
            cmd.ExecuteNonQuery()

            ' The audit call passes a row count of 0, because this method works on the header
            ' alone.
            auditoria.InsertarMovimiento("Solución de Orden de Trabajo", funcion.Descripcion_Tabla("DESSUCURSAL", "SUCURSAL", "CODSUCURSAL", codSucursal, codEmpresa), funcion.Descripcion_Tabla("DESCOMPROBANTE", "TIPOCOMPROBANTE", "CODCOMPROBANTE", codComprobante, codEmpresa) & " Cliente = " & funcion.Descripcion_Tabla("RTRIM(NOMBRE)+' '+RTRIM(APELLIDO)", "CLIENTES", "CODCLIENTE", codCliente, codEmpresa) & " Técnico = " & funcion.Descripcion_Tabla("DESTECNICO", "OTTECNICO", "CODTECNICO", codTecnico, codEmpresa), num, "", "", "", fechaMovimiento, fechaProceso, "", "", 0, 1, 0, 0, codUsuario, codEmpresa, cmd)

            myTrans.Commit()
            ModificarEstado = True
        Catch ex As Exception
            Try
                myTrans.Rollback("ModificarSolucion")
            Catch ex2 As Exception
                If (myTrans.Connection IsNot Nothing) Then
                    Return False
                End If
            End Try
            ModificarEstado = False
        Finally
            cmd.Parameters.Clear()
            ser.Cerrar(sqlc)
        End Try
    End Function

    '-- Agrega un valor de texto como parámetro del comando --
    Private Sub Parametro(ByVal nombre As String, ByVal valor As Object)
        ' "" & valor turns every value into text, and Nothing becomes "". All parameters are
        ' therefore sent as strings for the server to convert to the column type, which is why
        ' prices and quantities are prepared as invariant text before they get here.
        cmd.Parameters.AddWithValue(nombre, "" & valor)
    End Sub

    '-- Agrega un valor como parámetro del comando, "NULL" se envía como nulo --
    Private Sub ParametroNulo(ByVal nombre As String, ByVal valor As String)
        ' Only the exact marker "NULL" becomes DBNull. Any other text, including "", goes through
        ' Parametro as a string.
        If valor = "NULL" Then
            cmd.Parameters.AddWithValue(nombre, DBNull.Value)
        Else
            Parametro(nombre, valor)
        End If
    End Sub
End Class
