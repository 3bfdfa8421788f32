''' <summary>
''' Reads and writes DETPC rows, each keyed by company, branch, IP text and voucher code, holding a
''' numbering range (RANGO1, RANGO2), the last number used, a printer name, discount values and an
''' active flag. Every method passes the shared connection sqlc to ser.Abrir, points the single
''' reused cmd at it with freshly cleared parameters, and hands sqlc to ser.Cerrar when done, except
''' Ultimo, which returns a live reader. Write methods wrap one statement in a named ReadCommitted
''' transaction and report failure as False instead of throwing. Because cmd, sqlc, dr, sql, myTrans
''' and dt are instance fields, calls on one instance must not overlap, and a reader from Ultimo
''' must be finished before the next call reuses cmd and sqlc.
''' </summary>
Public Class SentRangoComprobanteDetalle

    Dim funcion As New Funcion.Funcion
    Dim ser As New BD.ABD
    ''' <summary>
    ''' Created once in the constructor and assigned as the Connection of cmd in every method;
    ''' within this class it is opened and released only through ser.Abrir and ser.Cerrar.
    ''' </summary>
    Dim sqlc As SqlClient.SqlConnection
    Dim cmd As SqlClient.SqlCommand

    ''' <summary>
    ''' Holds the transaction of the latest write method; each write overwrites it, so the rollback
    ''' in its Catch refers to the transaction begun in that same call.
    ''' </summary>
    Dim myTrans As SqlClient.SqlTransaction

    Dim sql As String

    Dim dtCodigo As New DataTable("CODIGO")
    Dim dtDescripcion As New DataTable("DESCRIPCION")
    ''' <summary>
    ''' Reader slot shared by the existence checks, MaximoDescuento, MaximaComision and Ultimo;
    ''' Ultimo hands this same object to its caller.
    ''' </summary>
    Dim dr As SqlClient.SqlDataReader

    Dim da As SqlClient.SqlDataAdapter
    Dim ds As DataSet
    ''' <summary>
    ''' Result table returned by CargarDetPc; the same instance is cleared and refilled on each
    ''' call, so a table returned earlier changes when CargarDetPc runs again.
    ''' </summary>
    Dim dt As New DataTable("Resultado")


    ''' <summary>
    ''' Creates the command and a connection with no settings of its own; the connection is passed
    ''' to ser.Abrir before each use.
    ''' </summary>
    Public Sub New()

        cmd = New SqlClient.SqlCommand()
        sqlc = New SqlClient.SqlConnection()

    End Sub

    ''' <summary>
    ''' Adds one DETPC row and commits it. Numeric arguments are written straight into the statement
    ''' text while the IP and printer strings go through parameters. Any exception from
    ''' ExecuteNonQuery or Commit becomes a False result after rollback.
    ''' </summary>
    Public Function Insertar(ByVal Codigo_Empresa As Long, ByVal Codigo_Sucursal As Long, ByVal Codigo_Ip As String, ByVal Codigo_Comprobante As Long, ByVal Rango1 As Long, ByVal Rango2 As Long, ByVal ULTIMO As Long, ByVal Impresora As String, ByVal Codigo_Usuario As Long) As Boolean

        ser.Abrir(sqlc)

        ' BeginTransaction needs an open connection, so ser.Abrir must run first; the transaction
        ' name given here is the one Rollback uses below.
        myTrans = sqlc.BeginTransaction(IsolationLevel.ReadCommitted, "InsertarDetPc")
        cmd.Connection() = sqlc
        cmd.Transaction = myTrans

        Try
            sql = ""
            sql = "INSERT INTO DETPC(CODEMPRESA,CODSUCURSAL, IP,CODCOMPROBANTE, RANGO1, RANGO2, ULTIMO, IMPRESORA) VALUES ( " & Codigo_Empresa & ", " & Codigo_Sucursal & ", @IP, " & Codigo_Comprobante & " ," & Rango1 & ", " & Rango2 & "," & ULTIMO & ",@IMPRESORA)"
            cmd.Parameters.Clear()
            ' If(x, "") turns a Nothing argument into an empty string, so each parameter always
            ' carries a String value instead of no value at all.
            cmd.Parameters.AddWithValue("@IP", If(Codigo_Ip, ""))
            cmd.Parameters.AddWithValue("@IMPRESORA", If(Impresora, ""))
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()
            myTrans.Commit()
            Return True
        Catch e As Exception
            Try

                ' Rolls back by the name given to BeginTransaction. Only a SqlException from the
                ' rollback itself is caught here; any other exception type leaves the method once
                ' the Finally block has run.
                myTrans.Rollback("InsertarDetPc")

            Catch ex2 As SqlClient.SqlException
                ' Both branches end in False; the Connection check only decides whether it is
                ' returned here or after the inner Try.
                If myTrans.Connection IsNot Nothing Then
                    Return False
                End If
            End Try
            Return False
        Finally
            ' Runs on every exit path, including the Return statements inside Try and Catch, so
            ' the connection is handed to ser.Cerrar after commit or rollback.
            ser.Cerrar(sqlc)
        End Try
    End Function

    ''' <summary>
    ''' Tells whether at least one DETPC row matches the company, IP, branch and voucher, regardless
    ''' of the active flag.
    ''' </summary>
    Public Function ExisteDetPc(ByVal Codigo_Ip As String, ByVal Codigo_Sucursal As Long, ByVal Codigo_Empresa As Long, ByVal Codigo_Comprobante As Long) As Boolean
        ser.Abrir(sqlc)
        sql = ""
        ' The CASE evaluates the same COUNT twice and yields exactly one row whose Existe column
        ' holds the text 'True' or 'False'. Example: two matching rows give a count of 2, which is
        ' > 0, so 'True'; no rows give 0, which is <= 0, so 'False'. @IP appears in both
        ' subqueries but is bound once.
        sql = "select case when (SELECT count(*) as cantidad FROM DETPC where codempresa = " & Codigo_Empresa & " and ip = @IP and codsucursal = " & Codigo_Sucursal & " and codcomprobante = " & Codigo_Comprobante & ") <= 0  then 'False' when (SELECT count(*) as cantidad FROM DETPC where codempresa = " & Codigo_Empresa & " and ip = @IP and codsucursal = " & Codigo_Sucursal & " and codcomprobante = " & Codigo_Comprobante & ") > 0  then 'True' end as Existe "

        Try
            cmd.CommandText = sql
            cmd.Connection = sqlc
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@IP", If(Codigo_Ip, ""))

            dr = cmd.ExecuteReader

            ' The empty Catch swallows errors from Read or the column lookup; execution then
            ' reaches End Function, which returns the Boolean default False.
            Try
                dr.Read()
                If (dr("Existe") = "True") Then
                    Return True
                Else
                    Return False
                End If

            Catch
            Finally
                ' Runs on every path, closing the reader before the connection is handed to
                ' ser.Cerrar, since an open reader keeps sqlc busy.
                dr.Close()
                ser.Cerrar(sqlc)
            End Try

        Finally
        End Try

    End Function

    ''' <summary>
    ''' Deletes the DETPC rows matching the four keys inside a named transaction. No matching row is
    ''' not an error: ExecuteNonQuery returns 0, the commit succeeds and the result is True.
    ''' </summary>
    Public Function Eliminar(ByVal Codigo_Empresa As Long, ByVal Codigo_Sucursal As Long, ByVal Codigo_Ip As String, ByVal Codigo_Comprobante As Long) As Boolean

        ser.Abrir(sqlc)

        myTrans = sqlc.BeginTransaction(IsolationLevel.ReadCommitted, "EliminarDetPc")
        cmd.Connection() = sqlc
        cmd.Transaction = myTrans

        Try

            sql = ""
            sql = "DELETE FROM DETPC WHERE IP = @IP AND CODEMPRESA = " & Codigo_Empresa & " AND CODSUCURSAL = " & Codigo_Sucursal & " AND CODCOMPROBANTE = " & Codigo_Comprobante & ""
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@IP", If(Codigo_Ip, ""))
            cmd.Connection = sqlc
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()
            myTrans.Commit()
            Return True
        Catch e As Exception
            Try

                myTrans.Rollback("EliminarDetPc")

            Catch ex2 As SqlClient.SqlException
                If myTrans.Connection IsNot Nothing Then
                    Return False
                End If
            End Try
            Return False
        Finally
            ser.Cerrar(sqlc)
        End Try
    End Function

    ''' <summary>
    ''' Rewrites range, last number and printer of the matching rows while the four key columns stay
    ''' as they are. As in Eliminar, no matching row still returns True.
    ''' </summary>
    Public Function Modificar(ByVal Codigo_Empresa As Long, ByVal Codigo_Sucursal As Long, ByVal Codigo_Ip As String, ByVal Codigo_Comprobante As Long, ByVal Rango1 As Long, ByVal Rango2 As Long, ByVal ultimo As Long, ByVal Impresora As String, ByVal Codigo_Usuario As Long) As Boolean

        ser.Abrir(sqlc)

        myTrans = sqlc.BeginTransaction(IsolationLevel.ReadCommitted, "ModificarPc")
        cmd.Connection() = sqlc
        cmd.Transaction = myTrans

        Try

            sql = ""
            sql = "UPDATE DETPC SET RANGO1 = " & Rango1 & ", RANGO2 = " & Rango2 & ",ULTIMO = " & ultimo & ", IMPRESORA = @IMPRESORA WHERE IP = @IP AND CODEMPRESA = " & Codigo_Empresa & " AND CODSUCURSAL = " & Codigo_Sucursal & " AND CODCOMPROBANTE = " & Codigo_Comprobante & ""
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@IMPRESORA", If(Impresora, ""))
            cmd.Parameters.AddWithValue("@IP", If(Codigo_Ip, ""))
            cmd.Connection = sqlc
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()
            myTrans.Commit()
            Return True
        Catch e As Exception
            ' Shows the full exception text in a message box before rolling back, so unlike the
            ' other write methods this one waits for the user when it fails.
            MsgBox(e.ToString)
            Try

                myTrans.Rollback("ModificarPc")

            Catch ex2 As SqlClient.SqlException
                If myTrans.Connection IsNot Nothing Then
                    Return False
                End If
            End Try
            Return False
        Finally
            ser.Cerrar(sqlc)
        End Try
    End Function

    ''' <summary>
    ''' Lists the voucher settings of one IP in a company branch, joined to TIPOCOMPROBANTE for the
    ''' voucher number and description with trailing spaces trimmed. Voucher codes with no
    ''' TIPOCOMPROBANTE match are left out by the inner join.
    ''' </summary>
    Public Function CargarDetPc(ByVal Codigo_empresa As Long, ByVal Codigo_Ip As String, ByVal Codigo_Sucursal As Long) As DataTable

        ' Clearing rows keeps the previous call's results out; the columns created by the first
        ' Fill remain and are reused.
        dt.Rows.Clear()
        ser.Abrir(sqlc)

        sql = ""
        sql = "SELECT ISNULL(D.CODCOMPROBANTE,0) AS CODCOMPROBANTE, RTRIM(T.NUMTIPOCOMPRO) AS NUMTIPOCOMPRO, RTRIM(T.DESCOMPROBANTE) AS DESCOMPROBANTE, RTRIM(D.IMPRESORA) AS IMPRESORA, D.RANGO1, D.RANGO2, D.ULTIMO, D.CODSUCURSAL, D.IP FROM DETPC D INNER JOIN TIPOCOMPROBANTE T ON D.CODCOMPROBANTE = T.CODCOMPROBANTE WHERE D.CODEMPRESA = " & Codigo_empresa & " AND D.CODSUCURSAL = " & Codigo_Sucursal & "  AND D.IP = @IP"
        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@IP", If(Codigo_Ip, ""))
            da = New SqlClient.SqlDataAdapter(cmd)
            ' The adapter runs cmd on the connection already opened. Any error is swallowed by the
            ' empty Catch, and the caller gets the table with whatever rows were filled, possibly
            ' none.
            da.Fill(dt)

        Catch ex As Exception
        Finally
            ser.Cerrar(sqlc)
        End Try
        Return dt
    End Function

    ''' <summary>
    ''' Returns an open reader over the last number used and the printer of one voucher, with ULTIMO
    ''' read as 0 and IMPRESORA as '' when null. Unlike the other methods, sqlc is not handed to
    ''' ser.Cerrar here; the caller must call Read, which returns False when no row matches, and
    ''' Close the reader before calling another method of this instance.
    ''' </summary>
    Public Function Ultimo(ByVal Codigo_comprobante As Long, ByVal Codigo_Ip As String, ByVal Codigo_empresa As Long, ByVal Codigo_Sucursal As Long) As SqlClient.SqlDataReader

        ser.Abrir(sqlc)

        sql = ""
        sql = "SELECT ISNULL(D.ULTIMO,0) AS ULTIMO, ISNULL(RTRIM(D.IMPRESORA),'') AS IMPRESORA FROM DETPC D WHERE D.CODEMPRESA = " & Codigo_empresa & " AND D.CODSUCURSAL = " & Codigo_Sucursal & " AND D.IP = @IP AND D.CODCOMPROBANTE = " & Codigo_comprobante & ""
        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@IP", If(Codigo_Ip, ""))
            dr = cmd.ExecuteReader()
            Return dr
        Finally
        End Try
    End Function
    ''' <summary>
    ''' Stores a new last-used number for one voucher without touching the range bounds or printer;
    ''' the value is written as given, so keeping it within RANGO1 and RANGO2 is up to the caller.
    ''' </summary>
    Public Function ModificarUltimo(ByVal Codigo_Empresa As Long, ByVal Codigo_Sucursal As Long, ByVal Codigo_Ip As String, ByVal Codigo_Comprobante As Long, ByVal ultimo As Long) As Boolean

        ser.Abrir(sqlc)

        myTrans = sqlc.BeginTransaction(IsolationLevel.ReadCommitted, "ModificarUltimoPc")
        cmd.Connection() = sqlc
        cmd.Transaction = myTrans

        Try

            sql = ""
            sql = "UPDATE DETPC SET ULTIMO = " & ultimo & " WHERE IP = @IP AND CODEMPRESA = " & Codigo_Empresa & " AND CODSUCURSAL = " & Codigo_Sucursal & " AND CODCOMPROBANTE = " & Codigo_Comprobante & ""
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@IP", If(Codigo_Ip, ""))
            cmd.CommandText = sql
            cmd.Connection = sqlc
            cmd.ExecuteNonQuery()
            myTrans.Commit()
            Return True
        Catch e As Exception
            Try

                myTrans.Rollback("ModificarUltimoPc")

            Catch ex2 As SqlClient.SqlException
                If myTrans.Connection IsNot Nothing Then
                    Return False
                End If
            End Try
            Return False
        Finally
            ser.Cerrar(sqlc)
        End Try
    End Function

    ''' <summary>
    ''' Sets the discount values of one voucher row and records the user number in USUDESCUENTO.
    ''' Both discount values arrive as strings and are sent as string parameters, so any conversion
    ''' to the column types happens in SQL Server; if it rejects a value, the exception yields False
    ''' after rollback.
    ''' </summary>
    Public Function ModificarDescuento(ByVal Codigo_Empresa As Long, ByVal Codigo_Sucursal As Long, ByVal Codigo_Ip As String, ByVal Codigo_Comprobante As Long,ByVal descuento as String, byval totaldescuento as string, ByVal Codigo_Usuario As Long) As Boolean

        ser.Abrir(sqlc)

        myTrans = sqlc.BeginTransaction(IsolationLevel.ReadCommitted, "ModificarDescuento")
        cmd.Connection() = sqlc
        cmd.Transaction = myTrans

        Try

            sql = ""
            sql = "UPDATE DETPC SET DESCUENTO = @DESCUENTO, TOTALDESCUENTO = @TOTALDESCUENTO, USUDESCUENTO =  " & Codigo_Usuario & " WHERE IP = @IP AND CODEMPRESA = " & Codigo_Empresa & " AND CODSUCURSAL = " & Codigo_Sucursal & " AND CODCOMPROBANTE = " & Codigo_Comprobante & ""
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@DESCUENTO", If(descuento, ""))
            cmd.Parameters.AddWithValue("@TOTALDESCUENTO", If(totaldescuento, ""))
            cmd.Parameters.AddWithValue("@IP", If(Codigo_Ip, ""))
            cmd.CommandText = sql
            cmd.Connection = sqlc
            cmd.ExecuteNonQuery()
            myTrans.Commit()
            Return True
        Catch e As Exception
            Try

                myTrans.Rollback("ModificarDescuento")

            Catch ex2 As SqlClient.SqlException
                If myTrans.Connection IsNot Nothing Then
                    Return False
                End If
            End Try
            Return False
        Finally
            ser.Cerrar(sqlc)
        End Try
    End Function

    ''' <summary>
    ''' Same one-row CASE pattern as ExisteDetPc, but only rows with activo=1 are counted, so an
    ''' existing but deactivated voucher gives False.
    ''' </summary>
    Public Function ActivoDetPc(ByVal Codigo_Ip As String, ByVal Codigo_Sucursal As Long, ByVal Codigo_Empresa As Long, ByVal Codigo_Comprobante As Long) As Boolean
        ser.Abrir(sqlc)
        sql = ""
        sql = "select case when (SELECT count(*) as cantidad FROM DETPC where codempresa = " & Codigo_Empresa & " and ip = @IP and codsucursal = " & Codigo_Sucursal & " and codcomprobante = " & Codigo_Comprobante & " and activo=1) <= 0  then 'False' when (SELECT count(*) as cantidad FROM DETPC where codempresa = " & Codigo_Empresa & " and ip = @IP and codsucursal = " & Codigo_Sucursal & " and codcomprobante = " & Codigo_Comprobante & " and activo=1) > 0  then 'True' end as Existe "

        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@IP", If(Codigo_Ip, ""))
            dr = cmd.ExecuteReader

            Try
                dr.Read()
                If (dr("Existe") = "True") Then
                    Return True
                Else
                    Return False
                End If

            Catch
            Finally
                dr.Close()
                ser.Cerrar(sqlc)
            End Try

        Finally
        End Try

    End Function

    ''' <summary>
    ''' Drops the voucher filter: True when any row for this IP in the company branch is active.
    ''' Example: three rows with activo 0, 1 and 0 give a count of 1, so Existe is 'True'.
    ''' </summary>
    Public Function ActivoDetPc_sincomprobante(ByVal Codigo_Ip As String, ByVal Codigo_Sucursal As Long, ByVal Codigo_Empresa As Long) As Boolean
        ser.Abrir(sqlc)
        sql = ""
        sql = "select case when (SELECT count(*) as cantidad FROM DETPC where codempresa = " & Codigo_Empresa & " and ip = @IP and codsucursal = " & Codigo_Sucursal & " and activo=1) <= 0  then 'False' when (SELECT count(*) as cantidad FROM DETPC where codempresa = " & Codigo_Empresa & " and ip = @IP and codsucursal = " & Codigo_Sucursal & " and activo=1) > 0  then 'True' end as Existe "

        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@IP", If(Codigo_Ip, ""))
            dr = cmd.ExecuteReader

            Try
                dr.Read()
                If (dr("Existe") = "True") Then
                    Return True
                Else
                    Return False
                End If

            Catch
            Finally
                dr.Close()
                ser.Cerrar(sqlc)
            End Try

        Finally
        End Try

    End Function

    ''' <summary>
    ''' Switches the active flag for one voucher or, when Codigo_Comprobante is 0 or negative, for
    ''' every row of that IP in the company branch.
    ''' </summary>
    Public Function ModificarActivoDetpc(ByVal Codigo_Empresa As Long, ByVal Codigo_Sucursal As Long, ByVal Codigo_Ip As String, ByVal Codigo_Comprobante As Long, ByVal Codigo_Usuario As Long, ByVal activo As Long) As Boolean

        ser.Abrir(sqlc)

        myTrans = sqlc.BeginTransaction(IsolationLevel.ReadCommitted, "ModificarActivoDetpc")
        cmd.Connection() = sqlc
        cmd.Transaction = myTrans

        Try

            ' Only activo values 0 and 1 build a new statement in this Select Case.
            select case activo 
                
                case 0
                
                    sql = ""
                    
                    if Codigo_Comprobante > 0 then
                        ' Deactivating also resets DESCUENTO and TOTALDESCUENTO to 0 and clears
                        ' USUDESCUENTO, so a discount granted earlier is gone after a later
                        ' reactivation; case 1 leaves these columns as they are.
                        sql = "UPDATE DETPC SET ACTIVO = " & activo & ", DESCUENTO = 0, TOTALDESCUENTO = 0, USUDESCUENTO = NULL " &  _
                              "WHERE IP = @IP AND CODEMPRESA = " & Codigo_Empresa & " AND CODSUCURSAL = " & Codigo_Sucursal &  _
                              " AND CODCOMPROBANTE = " & Codigo_Comprobante & ""
                    else
                        ' Example: Codigo_Comprobante = 0 with activo = 0 turns off and clears
                        ' discounts on every voucher row for the IP, not just one.
                        sql =   "UPDATE DETPC SET ACTIVO = " & activo & ", DESCUENTO = 0, TOTALDESCUENTO = 0, USUDESCUENTO = NULL " &  _
                                "WHERE IP = @IP AND CODEMPRESA = " & Codigo_Empresa & " AND CODSUCURSAL = " & Codigo_Sucursal & " "
                    end if
                case 1

                    sql = ""
                    if Codigo_Comprobante > 0 then
                        sql = "UPDATE DETPC SET ACTIVO = " & activo & " WHERE IP = @IP AND CODEMPRESA = " & Codigo_Empresa & " AND CODSUCURSAL = " & Codigo_Sucursal & " AND CODCOMPROBANTE = " & Codigo_Comprobante & ""
                    else
                        sql = "UPDATE DETPC SET ACTIVO = " & activo & " WHERE IP = @IP AND CODEMPRESA = " & Codigo_Empresa & " AND CODSUCURSAL = " & Codigo_Sucursal & " "
                    end if
            end select
            
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@IP", If(Codigo_Ip, ""))
            cmd.CommandText = sql
            cmd.Connection = sqlc
            cmd.ExecuteNonQuery()
            myTrans.Commit()
            Return True
        Catch e As Exception
            Try

                myTrans.Rollback("ModificarActivoDetpc")

            Catch ex2 As SqlClient.SqlException
                If myTrans.Connection IsNot Nothing Then
                    Return False
                End If
            End Try
            Return False
        Finally
            ser.Cerrar(sqlc)
        End Try
    End Function


    ''' <summary>
    ''' Issues the same query as ActivoDetPc_sincomprobante and returns its result the same way.
    ''' </summary>
    Public Function ActivoPc(ByVal Codigo_Ip As String, ByVal Codigo_Sucursal As Long, ByVal Codigo_Empresa As Long) As Boolean

        ser.Abrir(sqlc)

        sql = ""
        sql = "select case when (SELECT count(*) as cantidad FROM DETPC where codempresa = " & Codigo_Empresa & " and ip = @IP and codsucursal = " & Codigo_Sucursal & " and activo=1) <= 0  then 'False' when (SELECT count(*) as cantidad FROM DETPC where codempresa = " & Codigo_Empresa & " and ip = @IP and codsucursal = " & Codigo_Sucursal & " and activo=1) > 0  then 'True' end as Existe "

        Try

            cmd.CommandText = sql
            cmd.Connection = sqlc
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@IP", If(Codigo_Ip, ""))
            dr = cmd.ExecuteReader

            Try

                dr.Read()

                If (dr("Existe") = "True") Then
                    Return True
                Else
                    Return False
                End If

            Catch

            Finally

                dr.Close()
                ser.Cerrar(sqlc)

            End Try

        Finally

        End Try

    End Function

    ''' <summary>
    ''' Reads TOTALDESCUENTO of one voucher row, with a null column read as 0.
    ''' </summary>
    Public Function MaximoDescuento(ByVal Codigo_comprobante As Long, ByVal Codigo_Ip As String, ByVal Codigo_empresa As Long, ByVal Codigo_Sucursal As Long) As Decimal
        ser.Abrir(sqlc)
        sql = ""
        sql = "SELECT ISNULL(D.TOTALDESCUENTO,0) AS MAXIMO FROM DETPC D WHERE D.CODEMPRESA = " & Codigo_empresa & " AND D.CODSUCURSAL = " & Codigo_Sucursal & " AND D.IP = @IP AND D.CODCOMPROBANTE = " & Codigo_comprobante & ""

        Try

            cmd.CommandText = sql
            cmd.Connection = sqlc
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@IP", If(Codigo_Ip, ""))
            dr = cmd.ExecuteReader
            ' Only the first row is used. With no match Read returns False and the column access
            ' below throws, which reaches the caller after Finally runs.
            dr.Read()
            ' The value is read before Finally closes the reader. The lowercase name still finds
            ' the MAXIMO alias because the reader falls back to a case-insensitive lookup, and the
            ' Object is converted to Decimal on return.
            Return dr("maximo")

        Finally

            ' The Nothing check covers a first call where ExecuteReader throws before dr is ever
            ' assigned; on later calls dr still holds the previous reader, which Close accepts
            ' again.
            If dr IsNot Nothing Then dr.Close()
            ser.Cerrar(sqlc)

        End Try

    End Function

    ''' <summary>
    ''' Works as MaximoDescuento does but on TOTALCOMISION, with the same 0 default for null,
    ''' first-row rule and exception when no row matches.
    ''' </summary>
    Public Function MaximaComision(ByVal Codigo_comprobante As Long, ByVal Codigo_Ip As String, ByVal Codigo_empresa As Long, ByVal Codigo_Sucursal As Long) As Decimal

        ser.Abrir(sqlc)

        sql = ""
        sql = "SELECT isnull(D.TOTALCOMISION,0) AS MAXIMO FROM DETPC D WHERE D.codempresa = " & Codigo_empresa & " And D.CODSUCURSAL = " & Codigo_Sucursal & " AND D.IP = @IP AND D.CODCOMPROBANTE = " & Codigo_comprobante & ""

        Try

            cmd.CommandText = sql
            cmd.Connection = sqlc
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@IP", If(Codigo_Ip, ""))
            dr = cmd.ExecuteReader
            dr.Read()
            Return dr("maximo")

        Finally

            If dr IsNot Nothing Then dr.Close()
            ser.Cerrar(sqlc)

        End Try

    End Function

End Class
