Imports System.Data.SqlClient

''' <summary>
''' Datos de las máquinas (tabla PC: IP o número de máquina, nombre y descripción por empresa y
''' sucursal). Sus rangos de comprobantes (DETPC) los maneja SentRangoComprobanteDetalle.
''' Las tablas devueltas son campos que se vacían y se vuelven a llenar en cada llamada.
''' </summary>
Public Class RangoComprobante

#Region "Atributos"
    ''' <summary>
    ''' ser opens sqlc before each statement and closes it in the Finally block of every method.
    ''' </summary>
    Private ser As New BD.ABD
    ''' <summary>
    ''' One connection and one command serve all methods, so calls on one instance must not overlap.
    ''' </summary>
    Private sqlc As New SqlConnection
    Private cmd As New SqlCommand
    Private myTrans As SqlTransaction
    Private sql As String
    Private da As SqlDataAdapter
    ''' <summary>
    ''' This receives IP and CODSUCURSAL, the pair DsRecorrerCodigo returns for each machine. It is
    ''' cleared and refilled on every call.
    ''' </summary>
    Private dtCodigo As New DataTable("CODIGO")
    ''' <summary>
    ''' This is refilled by DsRecorrerDescripcion with the machine's name, description and branch.
    ''' </summary>
    Private dtDescripcion As New DataTable("DESCRIPCION")
#End Region

#Region "Insertar"
    ''' <summary>
    ''' This inserts one PC row in its own transaction. Unlike Clientes, no audit record is written
    ''' here.
    ''' </summary>
    Public Function Insertar(ByVal ip As String, ByVal nombre As String, ByVal descripcion As String, ByVal codUsuario As Long, ByVal codEmpresa As Long, ByVal codSucursal As Long) As Boolean

        ser.Abrir(sqlc)

        ' The name given to the transaction is the one passed to Rollback if the insert fails.
        myTrans = sqlc.BeginTransaction(IsolationLevel.ReadCommitted, "InsertarPc")
        cmd.Connection = sqlc
        cmd.Transaction = myTrans

        Try
            sql = ""
            sql = "INSERT INTO PC(IP, NOMBRE, DESCRIPCION, CODSUCURSAL, CODEMPRESA) VALUES(@IP, @NOMBRE, @DESCRIPCION, @CODSUCURSAL, @CODEMPRESA)"
            cmd.Parameters.Clear()
            ' If(x, "") sends an empty string when the argument is Nothing. Otherwise the
            ' parameter would carry no value and the command would fail.
            cmd.Parameters.AddWithValue("@IP", If(ip, ""))
            cmd.Parameters.AddWithValue("@NOMBRE", If(nombre, ""))
            cmd.Parameters.AddWithValue("@DESCRIPCION", If(descripcion, ""))
            cmd.Parameters.AddWithValue("@CODSUCURSAL", codSucursal)
            cmd.Parameters.AddWithValue("@CODEMPRESA", codEmpresa)
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()
            ' Commit runs only after ExecuteNonQuery succeeds. Any exception, such as a rejected
            ' duplicate, goes to the rollback path.
            myTrans.Commit()
            Return True
        Catch ex As Exception
            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            'Deshacer la transacion ocurrida
            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            Try
                myTrans.Rollback("InsertarPc")
            Catch exRollback As Exception
                ' When the rollback itself fails and the transaction still has a connection, the
                ' method returns False early. Either way the result is False, and Finally still
                ' closes sqlc.
                If Not myTrans.Connection Is Nothing Then
                    Return False
                End If
            End Try
            Return False
        Finally
            ' The connection is closed whether the insert committed or failed.
            ser.Cerrar(sqlc)
        End Try

    End Function
#End Region

#Region "Modificar"
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    'IP, empresa y sucursal identifican la maquina; solo cambian el
    'nombre y la descripcion.
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Public Function Modificar(ByVal ip As String, ByVal nombre As String, ByVal descripcion As String, ByVal codUsuario As Long, ByVal codEmpresa As Long, ByVal codSucursal As Long) As Boolean

        ser.Abrir(sqlc)

        myTrans = sqlc.BeginTransaction(IsolationLevel.ReadCommitted, "ModificarPc")
        cmd.Connection = sqlc
        cmd.Transaction = myTrans

        Try
            sql = ""
            ' IP, company and branch must all match. If no row matches, nothing changes, yet the
            ' method commits and returns True.
            sql = "UPDATE PC SET NOMBRE = @NOMBRE, DESCRIPCION = @DESCRIPCION WHERE IP = @IP AND CODEMPRESA = @CODEMPRESA AND CODSUCURSAL = @CODSUCURSAL"
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@NOMBRE", If(nombre, ""))
            cmd.Parameters.AddWithValue("@DESCRIPCION", If(descripcion, ""))
            ' This uses the same Nothing-to-empty-string rule as Insertar, so the WHERE clause
            ' compares against the value Insertar would have stored.
            cmd.Parameters.AddWithValue("@IP", If(ip, ""))
            cmd.Parameters.AddWithValue("@CODEMPRESA", codEmpresa)
            cmd.Parameters.AddWithValue("@CODSUCURSAL", codSucursal)
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()
            myTrans.Commit()
            Return True
        Catch ex As Exception
            Try
                myTrans.Rollback("ModificarPc")
            Catch exRollback As Exception
                If Not myTrans.Connection Is Nothing Then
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
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    'Elimina la maquina (todas las sucursales con esa IP) de la
    'empresa.
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Public Function Eliminar(ByVal ip As String, ByVal codEmpresa As Long) As Boolean

        ser.Abrir(sqlc)

        myTrans = sqlc.BeginTransaction(IsolationLevel.ReadCommitted, "EliminarPc")
        cmd.Connection = sqlc
        cmd.Transaction = myTrans

        Try
            sql = ""
            ' CODSUCURSAL is not part of the WHERE clause, so one call removes the IP's rows in
            ' every branch of the company.
            sql = "DELETE FROM PC WHERE IP = @IP AND CODEMPRESA = @CODEMPRESA"
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@IP", If(ip, ""))
            cmd.Parameters.AddWithValue("@CODEMPRESA", codEmpresa)
            cmd.CommandText = sql
            ' The affected-row count is ignored, so deleting an IP that does not exist still
            ' returns True.
            cmd.ExecuteNonQuery()
            myTrans.Commit()
            Return True
        Catch ex As Exception
            Try
                myTrans.Rollback("EliminarPc")
            Catch exRollback As Exception
                If Not myTrans.Connection Is Nothing Then
                    Return False
                End If
            End Try
            Return False
        Finally
            ser.Cerrar(sqlc)
        End Try

    End Function
#End Region

#Region "DsRecorrerCodigo"
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    'Maquinas de la empresa, para recorrerlas
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Public Function DsRecorrerCodigo(ByVal codEmpresa As Long) As DataTable

        ' The table is emptied first, so a failed query leaves no stale machines from an earlier
        ' call.
        dtCodigo.Rows.Clear()
        ser.Abrir(sqlc)

        sql = ""
        ' There is no ORDER BY, so the rows come in whatever order the database returns them. IP
        ' is paired with CODSUCURSAL because DsRecorrerDescripcion needs both to find one machine.
        sql = "SELECT RTRIM(P.IP) AS IP, P.CODSUCURSAL FROM PC P WHERE P.CODEMPRESA = @CODEMPRESA"
        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@CODEMPRESA", codEmpresa)
            da = New SqlDataAdapter(cmd)
            da.Fill(dtCodigo)
        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            ser.Cerrar(sqlc)
        End Try
        Return dtCodigo

    End Function
#End Region

#Region "DsRecorrerDescripcion"
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    'Nombre, descripcion y sucursal de una maquina
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Public Function DsRecorrerDescripcion(ByVal codSucursal As Long, ByVal ip As String, ByVal codEmpresa As Long) As DataTable

        ' The rows are cleared before the fill, so a machine that is not found yields a table with
        ' no rows.
        dtDescripcion.Rows.Clear()
        ser.Abrir(sqlc)

        sql = ""
        ' INNER JOIN means a PC row whose CODSUCURSAL has no matching SUCURSAL row returns
        ' nothing, not a row without branch data. NUMSUCURSAL and DESSUCURSAL are only trimmed,
        ' not run through ISNULL.
        sql = "SELECT ISNULL(RTRIM(P.NOMBRE), '') AS NOMBRE, ISNULL(RTRIM(P.DESCRIPCION), '') AS DESCRIPCION, " & _
              "RTRIM(S.NUMSUCURSAL) AS NUMSUCURSAL, RTRIM(S.DESSUCURSAL) AS DESSUCURSAL " & _
              "FROM PC P INNER JOIN SUCURSAL S ON P.CODSUCURSAL = S.CODSUCURSAL " & _
              "WHERE P.CODEMPRESA = @CODEMPRESA AND P.CODSUCURSAL = @CODSUCURSAL AND P.IP = @IP"
        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@CODEMPRESA", codEmpresa)
            cmd.Parameters.AddWithValue("@CODSUCURSAL", codSucursal)
            ' Nothing is sent as an empty string, matching how Insertar stores a missing IP.
            cmd.Parameters.AddWithValue("@IP", If(ip, ""))
            da = New SqlDataAdapter(cmd)
            da.Fill(dtDescripcion)
        Catch ex As Exception
            ' Errors are shown and swallowed, and the method returns dtDescripcion as it stands.
            MsgBox(ex.ToString)
        Finally
            ser.Cerrar(sqlc)
        End Try
        Return dtDescripcion

    End Function
#End Region

End Class
