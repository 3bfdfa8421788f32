' Stores and reads warranty records for sold products in the VENTASGARANTIA table. Insertar,
' Modificar and Eliminar each open the shared connection, run one statement plus an audit call on
' the same command inside a named transaction, then commit or roll back and close. The read
' methods reuse that connection and command and refill one of two shared DataTables, so each call
' clears the rows of a table an earlier call returned. ConsultaSerie instead returns a live reader
' that holds the connection until the caller closes it, so no other method should run on this
' instance meanwhile.
Imports System.Data.SqlClient
Imports System.Data

Public Class sentVentasGarantia

    Private funcion As New Funcion.Funcion
    ''' <summary>
    ''' The audit helper receives cmd from the write methods, so it works on the same open
    ''' connection and transaction instead of opening its own.
    ''' </summary>
    Private auditoria As New SentAuditoria.Auditoria
    Private ser As New BD.ABD
    ''' <summary>
    ''' One connection and one command serve every method; each method points cmd at sqlc and
    ''' replaces its text, so calls on one instance must not overlap.
    ''' </summary>
    Private sqlc As New SqlClient.SqlConnection
    Private cmd As New SqlClient.SqlCommand
    ''' <summary>
    ''' Holds the transaction of the write method in progress and is replaced by each Insertar,
    ''' Modificar or Eliminar call.
    ''' </summary>
    Dim myTrans As SqlTransaction
    Private sql As String
    ''' <summary>
    ''' dtCodigo is filled by DsRecorrerCodigo and ExisteGarantia, and dtDescripcion by
    ''' DsRecorrerDescripcion, DsObtenerPorSerie and ObtenerPorCodVenta. Each call clears and
    ''' refills the same instance and returns it, so a table kept from an earlier call changes under
    ''' the caller.
    ''' </summary>
    Private dtCodigo As New DataTable("CODIGO")
    Private dtDescripcion As New DataTable("DESCRIPCION")
    ''' <summary>
    ''' dr keeps the reader last returned by ConsultaSerie; da is replaced on each table query.
    ''' </summary>
    Private dr As SqlDataReader
    Private da As SqlDataAdapter

    ''' <summary>
    ''' Maps a code to a parameter value: Nothing, or the word NULL in any case and with or without
    ''' surrounding blanks, becomes DBNull; anything else is sent trimmed. For example ' null '
    ''' gives DBNull and ' 15 ' gives '15'.
    ''' </summary>
    Private Function ValorCodigo(ByVal valor As String) As Object
        If valor Is Nothing OrElse String.Equals(valor.Trim(), "NULL", StringComparison.OrdinalIgnoreCase) Then
            Return DBNull.Value
        End If
        Return valor.Trim()
    End Function

    ''' <summary>
    ''' Adds one warranty row and its audit entry in a single transaction and returns True after the
    ''' commit; on an SqlException it rolls back, shows a message and returns False.
    ''' </summary>
    Public Function Insertar(ByVal codVenta As String, ByVal codProducto As Long, _
                             ByVal codEmpresa As Long, ByVal serie As String, ByVal garantia As Integer, _
                             ByVal tipoGarantia As String, ByVal fecIniGarantia As String, _
                             ByVal fecFinGarantia As String, ByVal codUsuario As Long, _
                             ByVal codClienteMayorista As String, ByVal codClienteFinal As String) As Boolean

        ser.Abrir(sqlc)

        ' BeginTransaction needs the connection Abrir opened, and the name given here is the one
        ' Rollback uses below, so the whole transaction is undone.
        myTrans = sqlc.BeginTransaction(IsolationLevel.ReadCommitted, "InsertarVentaGarantia")
        cmd.Connection = sqlc
        cmd.Transaction = myTrans

        ' A wholesaler code of exactly "0" becomes "NULL", which ValorCodigo turns into DBNull.
        ' The test is exact, so " 0" is not matched and is later sent trimmed as "0".
        If codClienteMayorista = "0" Then
            codClienteMayorista = "NULL"
        End If

        Try
            sql = ""
            ' The new key is MAX + 1 read under UPDLOCK and HOLDLOCK inside this transaction, so a
            ' concurrent insert waits until the commit instead of reading the same maximum. An
            ' empty table gives ISNULL(NULL, 0) + 1 = 1; a maximum of 41 gives 42. Numeric
            ' arguments are joined into the text, while text values go in as parameters.
            sql = "DECLARE @CODIGO AS NUMERIC(18) " & _
                  "SET @CODIGO = (SELECT ISNULL(MAX(CODVTAGARANTIA), 0) + 1 FROM VENTASGARANTIA WITH (UPDLOCK, HOLDLOCK)) " & _
                  "INSERT INTO VENTASGARANTIA(CODVTAGARANTIA, CODVENTA, CODPRODUCTO, CODEMPRESA, SERIE, " & _
                                              "GARANTIA, TIPOGARANTIA, FECINIGARANTIA, FECFINGARANTIA, " & _
                                              "CODUSUARIO, FECGRA, CODCLIENTEMAYORISTA, CODCLIENTEFINAL)" & _
                                      "VALUES(@CODIGO, @CODVENTA, " & codProducto & ", " & codEmpresa & ", " & _
                                                     "@SERIE, " & garantia & ", @TIPOGARANTIA, " & _
                                                     "@FECINIGARANTIA, @FECFINGARANTIA, " & _
                                                     "" & codUsuario & ", GETDATE(), @CODCLIENTEMAYORISTA, @CODCLIENTEFINAL)"

            ' Clearing first drops any @SERIE left on the shared cmd by DsObtenerPorSerie or
            ' ConsultaSerie, which would otherwise be added a second time.
            cmd.Parameters.Clear()
            cmd.Parameters.Add("@CODVENTA", SqlDbType.VarChar).Value = ValorCodigo(codVenta)
            cmd.Parameters.Add("@CODCLIENTEMAYORISTA", SqlDbType.VarChar).Value = ValorCodigo(codClienteMayorista)
            cmd.Parameters.Add("@CODCLIENTEFINAL", SqlDbType.VarChar).Value = ValorCodigo(codClienteFinal)
            ' Serial, type and dates fall back to an empty string, not DBNull, when Nothing is
            ' passed.
            cmd.Parameters.Add("@SERIE", SqlDbType.VarChar).Value = If(serie, "")
            cmd.Parameters.Add("@TIPOGARANTIA", SqlDbType.VarChar).Value = If(tipoGarantia, "")
            cmd.Parameters.Add("@FECINIGARANTIA", SqlDbType.VarChar).Value = If(fecIniGarantia, "")
            cmd.Parameters.Add("@FECFINGARANTIA", SqlDbType.VarChar).Value = If(fecFinGarantia, "")
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()
            ' Cleared again so the audit call gets cmd without this statement's parameters.
            cmd.Parameters.Clear()

            ' Passing cmd, which carries myTrans, lets the audit call work within this
            ' transaction, and the commit comes only after it returns. The flags 1, 0, 0 here
            ' differ from 0, 1, 0 in Modificar and 0, 0, 1 in Eliminar.
            auditoria.InsertarTabla("Ventas Garantía", "Factura Nro =" & funcion.Descripcion_Tabla("NUMVENTA", "VENTAS", "CODVENTA", codVenta, codEmpresa), _
                                    "Producto = " & funcion.Descripcion_Tabla("DESPRODUCTO", "PRODUCTOS", "CODPRODUCTO", codProducto, codEmpresa), 1, 0, 0, _
                                    codUsuario, codEmpresa, cmd)

            myTrans.Commit()

            Return True
        Catch ex As SqlException
            Try
                ' If the rollback itself fails while the transaction still has a connection, the
                ' method returns False without showing any message.
                myTrans.Rollback("InsertarVentaGarantia")
            Catch exRoll As Exception
                ' This catch block will handle any errors that may have occurred
                ' on the server that would cause the rollback to fail, such as
                ' a closed connection.
                If Not myTrans.Connection Is Nothing Then
                    Return False
                End If
            End Try
            ' 2627 is SQL Server's unique-key violation; the message assumes the duplicated key is
            ' the serial. Any other SqlException is shown in full.
            If ex.Number = 2627 Then
                MsgBox("Ya existe un registro con Nro. de Serie '" & serie & "'. Verifique", MsgBoxStyle.Critical)
            Else
                MsgBox(ex.ToString)
            End If
            Return False
        Finally
            ' Runs on every exit, including the early returns, so the connection is closed even
            ' after a failed rollback.
            ser.Cerrar(sqlc)
        End Try

    End Function

    ''' <summary>
    ''' Overwrites every column of the row whose key is codigo and adds an audit entry, with the
    ''' same transaction, wholesaler and error handling as Insertar.
    ''' </summary>
    Public Function Modificar(ByVal codigo As Long, ByVal codVenta As String, _
                              ByVal codProducto As Long, ByVal codEmpresa As Long, ByVal serie As String, _
                              ByVal garantia As Integer, ByVal tipoGarantia As String, _
                              ByVal fecIniGarantia As String, ByVal fecFinGarantia As String, _
                              ByVal codUsuario As Long, ByVal codClienteMayorista As String, ByVal codClienteFinal As String) As Boolean

        ser.Abrir(sqlc)

        myTrans = sqlc.BeginTransaction(IsolationLevel.ReadCommitted, "ModificarVentaGarantia")
        cmd.Connection = sqlc
        cmd.Transaction = myTrans

        If codClienteMayorista = "0" Then
            codClienteMayorista = "NULL"
        End If

        Try
            sql = ""
            ' Only the key in the WHERE clause selects the row; if no row has that key nothing
            ' changes and the method still returns True. FECGRA is reset to the server time on
            ' every update.
            sql = "UPDATE VENTASGARANTIA SET CODVENTA = @CODVENTA, CODPRODUCTO= " & codProducto & ", " & _
                                            "CODEMPRESA = " & codEmpresa & ", SERIE = @SERIE, " & _
                                            "GARANTIA = " & garantia & ", TIPOGARANTIA = @TIPOGARANTIA, " & _
                                            "FECINIGARANTIA = @FECINIGARANTIA, FECFINGARANTIA= @FECFINGARANTIA, " & _
                                            "CODUSUARIO = " & codUsuario & ", FECGRA = GETDATE(), " & _
                                            "CODCLIENTEMAYORISTA = @CODCLIENTEMAYORISTA, CODCLIENTEFINAL = @CODCLIENTEFINAL " & _
                  "WHERE CODVTAGARANTIA = " & codigo

            cmd.Parameters.Clear()
            cmd.Parameters.Add("@CODVENTA", SqlDbType.VarChar).Value = ValorCodigo(codVenta)
            cmd.Parameters.Add("@CODCLIENTEMAYORISTA", SqlDbType.VarChar).Value = ValorCodigo(codClienteMayorista)
            cmd.Parameters.Add("@CODCLIENTEFINAL", SqlDbType.VarChar).Value = ValorCodigo(codClienteFinal)
            cmd.Parameters.Add("@SERIE", SqlDbType.VarChar).Value = If(serie, "")
            cmd.Parameters.Add("@TIPOGARANTIA", SqlDbType.VarChar).Value = If(tipoGarantia, "")
            cmd.Parameters.Add("@FECINIGARANTIA", SqlDbType.VarChar).Value = If(fecIniGarantia, "")
            cmd.Parameters.Add("@FECFINGARANTIA", SqlDbType.VarChar).Value = If(fecFinGarantia, "")
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()
            cmd.Parameters.Clear()

            auditoria.InsertarTabla("Ventas Garantía", "Factura Nro =" & funcion.Descripcion_Tabla("NUMVENTA", "VENTAS", "CODVENTA", codVenta, codEmpresa), _
                                    "Producto = " & funcion.Descripcion_Tabla("DESPRODUCTO", "PRODUCTOS", "CODPRODUCTO", codProducto, codEmpresa), 0, 1, 0, _
                                    codUsuario, codEmpresa, cmd)

            myTrans.Commit()

            Return True
        Catch ex As SqlException
            Try
                myTrans.Rollback("ModificarVentaGarantia")
            Catch exRoll As Exception
                ' This catch block will handle any errors that may have occurred
                ' on the server that would cause the rollback to fail, such as
                ' a closed connection.
                If Not myTrans.Connection Is Nothing Then
                    Return False
                End If
            End Try
            If ex.Number = 2627 Then
                MsgBox("Ya existe un registro con Nro. de Serie '" & serie & "'. Verifique", MsgBoxStyle.Critical)
            Else
                MsgBox(ex.ToString)
            End If
            Return False
        Finally
            ser.Cerrar(sqlc)
        End Try

    End Function

    ''' <summary>
    ''' Soft-deletes by setting ELIMINADO to 1, so the row stays in the table and lookups without an
    ''' ELIMINADO filter still return it. Here codVenta is a Long, while Insertar and Modificar take
    ''' it as a String.
    ''' </summary>
    Public Function Eliminar(ByVal codigo As Long, ByVal codVenta As Long, ByVal codProducto As Long, ByVal codUsuario As Long, ByVal codEmpresa As Long) As Boolean

        ser.Abrir(sqlc)

        myTrans = sqlc.BeginTransaction(IsolationLevel.ReadCommitted, "EliminarVentaGarantia")
        cmd.Connection = sqlc
        cmd.Transaction = myTrans

        Try
            sql = ""
            sql = "UPDATE VENTASGARANTIA SET ELIMINADO = 1 WHERE CODVTAGARANTIA = " & codigo

            cmd.CommandText = sql
            cmd.ExecuteNonQuery()

            auditoria.InsertarTabla("Ventas Garantía", "Factura Nro =" & funcion.Descripcion_Tabla("NUMVENTA", "VENTAS", "CODVENTA", codVenta, codEmpresa), _
                                    "Producto = " & funcion.Descripcion_Tabla("DESPRODUCTO", "PRODUCTOS", "CODPRODUCTO", codProducto, codEmpresa), 0, 0, 1, _
                                    codUsuario, codEmpresa, cmd)

            myTrans.Commit()

            Return True
        Catch ex As Exception
            Try
                myTrans.Rollback("EliminarVentaGarantia")
            Catch exRoll As Exception
                ' This catch block will handle any errors that may have occurred
                ' on the server that would cause the rollback to fail, such as
                ' a closed connection.
                If Not myTrans.Connection Is Nothing Then
                    Return False
                End If
            End Try
            Return False
        Finally
            ser.Cerrar(sqlc)
        End Try

    End Function

    ''' <summary>
    ''' Despite its name, codigo is compared with CODEMPRESA, so the result is the keys of the
    ''' non-deleted warranties of one company.
    ''' </summary>
    Public Function DsRecorrerCodigo(ByVal codigo As Long) As DataTable

        dtCodigo.Rows.Clear()

        ser.Abrir(sqlc)

        sql = ""
        sql = "SELECT CODVTAGARANTIA FROM VENTASGARANTIA " & _
              "WHERE ELIMINADO = 0 AND CODEMPRESA = " & codigo

        Try
            With cmd
                .Connection = sqlc
                .CommandText = sql
                da = New SqlDataAdapter(cmd)
                da.Fill(dtCodigo)
            End With
        Catch ex As Exception
            ' The error is shown, not thrown, and the cleared table is still returned, so a
            ' failure reaches the caller only as the message box.
            MsgBox(ex.ToString)
        Finally
            ser.Cerrar(sqlc)
        End Try

        Return dtCodigo
    End Function

    ''' <summary>
    ''' Returns the row whose key is codigo, joined with product, final client and sale. There is no
    ''' ELIMINADO filter, so a soft-deleted warranty is still returned.
    ''' </summary>
    Public Function DsRecorrerDescripcion(ByVal codigo As Long) As DataTable

        dtDescripcion.Rows.Clear()

        ser.Abrir(sqlc)

        sql = ""
        ' Style 103 renders dates as dd/mm/yyyy. A missing warranty date comes back as '' and a
        ' missing client, sale code or wholesaler flag comes back as 0.
        sql = "SELECT VG.CODVTAGARANTIA, ISNULL(VG.CODVENTA, 0) AS CODVENTA, " & _
              "RTRIM(V.NUMVENTA) AS NUMVENTA, CONVERT(VARCHAR(10), V.FECHAVENTA, 103) AS FECHAVENTA, " & _
              "VG.CODPRODUCTO, RTRIM(P.CODIGOBARRA) AS CODIGOBARRA, RTRIM(P.DESPRODUCTO) AS DESPRODUCTO," & _
              "P.GARANTIA AS PROGARANTIA, VG.CODEMPRESA, RTRIM(VG.SERIE) AS SERIE," & _
              " VG.GARANTIA AS VTAGARANTIA, VG.TIPOGARANTIA, " & _
              "ISNULL(CONVERT(VARCHAR(10), VG.FECINIGARANTIA, 103), '') AS FECINIGARANTIA, " & _
              "ISNULL(CONVERT(VARCHAR(10), VG.FECFINGARANTIA, 103), '') AS FECFINGARANTIA, " & _
              "ISNULL(VG.CODCLIENTEMAYORISTA, 0) AS CODCLIENTEMAYORISTA, ISNULL(VG.CODCLIENTEFINAL, 0) AS CODCLIENTEFINAL, " & _
              "RTRIM(C.NUMCLIENTE) AS NUMCLIENTE, ISNULL(C.MAYORISTA, 0) AS MAYORISTA, RTRIM(C.APELLIDO) + ' ' + RTRIM(C.NOMBRE) AS DESCLIENTE " & _
              "FROM VENTASGARANTIA VG " & _
              "INNER JOIN  PRODUCTOS P ON VG.CODPRODUCTO = P.CODPRODUCTO " & _
              "LEFT OUTER JOIN CLIENTES C ON VG.CODCLIENTEFINAL = C.CODCLIENTE " & _
              "LEFT OUTER JOIN VENTAS V ON VG.CODVENTA = V.CODVENTA " & _
              "WHERE VG.CODVTAGARANTIA = " & codigo & ""

        Try
            With cmd
                .Connection = sqlc
                .CommandText = sql
                da = New SqlDataAdapter(cmd)
                da.Fill(dtDescripcion)
            End With
        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            ser.Cerrar(sqlc)
        End Try

        Return dtDescripcion
    End Function

    ''' <summary>
    ''' Same columns as DsRecorrerDescripcion but chosen by serial, deleted rows included, and
    ''' without ISNULL or RTRIM on NUMCLIENTE and MAYORISTA, so those are NULL when the final client
    ''' is missing.
    ''' </summary>
    Public Function DsObtenerPorSerie(ByVal serie As String) As DataTable

        dtDescripcion.Rows.Clear()

        ser.Abrir(sqlc)

        sql = ""
        ' RTRIM on the stored serial, together with SQL Server ignoring trailing blanks in
        ' comparisons, makes a stored 'AB12  ' match 'AB12'; a leading blank on either side still
        ' prevents a match.
        sql = "SELECT VG.CODVTAGARANTIA, ISNULL(VG.CODVENTA, 0) AS CODVENTA, " & _
              "RTRIM(V.NUMVENTA) AS NUMVENTA, CONVERT(VARCHAR(10), V.FECHAVENTA, 103) AS FECHAVENTA, " & _
              "VG.CODPRODUCTO, RTRIM(P.CODIGOBARRA) AS CODIGOBARRA, RTRIM(P.DESPRODUCTO) AS DESPRODUCTO," & _
              "P.GARANTIA AS PROGARANTIA, VG.CODEMPRESA, RTRIM(VG.SERIE) AS SERIE," & _
              " VG.GARANTIA AS VTAGARANTIA, VG.TIPOGARANTIA, " & _
              "ISNULL(CONVERT(VARCHAR(10), VG.FECINIGARANTIA, 103), '') AS FECINIGARANTIA, " & _
              "ISNULL(CONVERT(VARCHAR(10), VG.FECFINGARANTIA, 103), '') AS FECFINGARANTIA, " & _
              "ISNULL(VG.CODCLIENTEMAYORISTA, 0) AS CODCLIENTEMAYORISTA, ISNULL(VG.CODCLIENTEFINAL, 0) AS CODCLIENTEFINAL, " & _
              "C.NUMCLIENTE, C.MAYORISTA, RTRIM(C.APELLIDO) + ' ' + RTRIM(C.NOMBRE) AS DESCLIENTE " & _
              "FROM VENTASGARANTIA VG " & _
              "INNER JOIN  PRODUCTOS P ON VG.CODPRODUCTO = P.CODPRODUCTO " & _
              "LEFT OUTER JOIN CLIENTES C ON VG.CODCLIENTEFINAL = C.CODCLIENTE " & _
              "LEFT OUTER JOIN VENTAS V ON VG.CODVENTA = V.CODVENTA " & _
              "WHERE RTRIM(VG.SERIE) = @SERIE"

        Try
            With cmd
                .Connection = sqlc
                .CommandText = sql
                .Parameters.Clear()
                .Parameters.Add("@SERIE", SqlDbType.VarChar).Value = If(serie, "")
                da = New SqlDataAdapter(cmd)
                da.Fill(dtDescripcion)
            End With
        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            ser.Cerrar(sqlc)
        End Try

        Return dtDescripcion
    End Function

    ''' <summary>
    ''' Has no ELIMINADO filter, so a soft-deleted warranty still counts as existing. A failed query
    ''' passes its error to the caller.
    ''' </summary>
    Public Function ExisteGarantia(ByVal codEmpresa As Long, ByVal codVenta As Long, ByVal codProducto As Long) As Boolean

        ' Uses the shared dtCodigo, so a call clears the table an earlier DsRecorrerCodigo call
        ' returned.
        dtCodigo.Rows.Clear()

        ser.Abrir(sqlc)

        sql = ""
        sql = "SELECT CODVTAGARANTIA FROM VENTASGARANTIA " & _
              "WHERE CODEMPRESA = " & codEmpresa & " AND CODVENTA = " & codVenta & " AND CODPRODUCTO = " & codProducto

        Try
            With cmd
                .Connection = sqlc
                .CommandText = sql
                da = New SqlDataAdapter(cmd)
                da.Fill(dtCodigo)
            End With
        Catch ex As Exception
            Throw
        Finally
            ser.Cerrar(sqlc)
        End Try

        ' Any matching row counts, so two rows for the same company, sale and product still give
        ' True.
        If dtCodigo.Rows.Count > 0 Then
            Return True
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' Returns every warranty of one sale in one company, deleted ones included, in the shared
    ''' dtDescripcion.
    ''' </summary>
    Public Function ObtenerPorCodVenta(ByVal codEmpresa As Long, ByVal codVenta As Long) As DataTable

        dtDescripcion.Rows.Clear()

        ser.Abrir(sqlc)

        sql = ""
        sql = "SELECT VG.CODVTAGARANTIA, ISNULL(VG.CODVENTA, 0) AS CODVENTA, " & _
              "RTRIM(V.NUMVENTA) AS NUMVENTA, CONVERT(VARCHAR(10), V.FECHAVENTA, 103) AS FECHAVENTA, " & _
              "VG.CODPRODUCTO, RTRIM(P.CODIGOBARRA) AS CODIGOBARRA, RTRIM(P.DESPRODUCTO) AS DESPRODUCTO," & _
              "P.GARANTIA AS PROGARANTIA, VG.CODEMPRESA, RTRIM(VG.SERIE) AS SERIE," & _
              " VG.GARANTIA AS VTAGARANTIA, VG.TIPOGARANTIA, " & _
              "ISNULL(CONVERT(VARCHAR(10), VG.FECINIGARANTIA, 103), '') AS FECINIGARANTIA, " & _
              "ISNULL(CONVERT(VARCHAR(10), VG.FECFINGARANTIA, 103), '') AS FECFINGARANTIA, " & _
              "ISNULL(VG.CODCLIENTEMAYORISTA, 0) AS CODCLIENTEMAYORISTA, ISNULL(VG.CODCLIENTEFINAL, 0) AS CODCLIENTEFINAL, " & _
              "C.NUMCLIENTE, C.MAYORISTA, RTRIM(C.APELLIDO) + ' ' + RTRIM(C.NOMBRE) AS DESCLIENTE " & _
              "FROM VENTASGARANTIA VG " & _
              "INNER JOIN  PRODUCTOS P ON VG.CODPRODUCTO = P.CODPRODUCTO " & _
              "LEFT OUTER JOIN CLIENTES C ON VG.CODCLIENTEFINAL = C.CODCLIENTE " & _
              "LEFT OUTER JOIN VENTAS V ON VG.CODVENTA = V.CODVENTA " & _
              "WHERE VG.CODEMPRESA = " & codEmpresa & " AND VG.CODVENTA = " & codVenta & " "

        Try
            With cmd
                .Connection = sqlc
                .CommandText = sql
                da = New SqlDataAdapter(cmd)
                da.Fill(dtDescripcion)
            End With
        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            ser.Cerrar(sqlc)
        End Try

        Return dtDescripcion

    End Function

    ''' <summary>
    ''' Returns an open SqlDataReader and leaves sqlc open, because the reader needs the connection
    ''' open. Closing the reader also closes sqlc, and falls to the caller. If the query throws,
    ''' sqlc is closed and the error is passed to the caller.
    ''' </summary>
    Public Function ConsultaSerie(ByVal serie As String) As SqlClient.SqlDataReader

        ser.Abrir(sqlc)

        sql = ""
        ' Unlike the other lookups, clients are joined twice, as wholesaler CM and final client
        ' CF, and seller and branch are reached through the sale. Missing text in the wrapped
        ' columns becomes '' and a missing sale date becomes a blank mask shaped like dd/mm/yyyy.
        ' Only non-deleted rows match.
        sql = "SELECT VG.CODVTAGARANTIA, ISNULL(VG.CODVENTA, 0) AS CODVENTA, ISNULL(RTRIM(V.NUMVENTA), '') AS NUMVENTA, " & _
              "ISNULL(CONVERT(VARCHAR(10), V.FECHAVENTA, 103), '  /  /    ') AS FECHAVENTA, " & _
              "VG.CODPRODUCTO, RTRIM(P.CODIGOBARRA) AS CODIGOBARRA, RTRIM(P.DESPRODUCTO) AS DESPRODUCTO, " & _
              "P.GARANTIA AS PROGARANTIA, VG.CODEMPRESA, RTRIM(VG.SERIE) AS SERIE, " & _
              " VG.GARANTIA AS VTAGARANTIA, VG.TIPOGARANTIA, " & _
              " ISNULL(CONVERT(VARCHAR(10), VG.FECINIGARANTIA, 103), '') AS FECINIGARANTIA, " & _
              " ISNULL(CONVERT(VARCHAR(10), VG.FECFINGARANTIA, 103), '') AS FECFINGARANTIA, " & _
              " ISNULL(VG.CODCLIENTEMAYORISTA, 0) AS CODCLIENTEMAYORISTA, ISNULL(CM.NUMCLIENTE, '') AS NUMCLIENTEMAYORISTA, " & _
              "ISNULL(RTRIM(CM.APELLIDO) + ' ' + RTRIM(CM.NOMBRE), '') AS DESCLIENTEMAYORISTA," & _
              "ISNULL(VG.CODCLIENTEFINAL, 0) AS CODCLIENTEFINAL, " & _
              " ISNULL(CF.NUMCLIENTE, '') AS NUMCLIENTEFINAL, ISNULL(RTRIM(CF.APELLIDO) + ' ' + RTRIM(CF.NOMBRE), '') AS DESCLIENTEFINAL, " & _
              "ISNULL(V.CODVENDEDOR, 0) AS CODVENDEDOR, ISNULL(VE.NUMVENDEDOR, '') AS NUMVENDEDOR, ISNULL(VE.DESVENDEDOR, '') AS DESVENDEDOR, " & _
              "ISNULL(V.CODSUCURSAL, 0) AS CODSUCURSAL, ISNULL(S.NUMSUCURSAL, '') AS NUMSUCURSAL, ISNULL(S.DESSUCURSAL, '') AS DESSUCURSAL " & _
              "FROM VENTASGARANTIA VG  " & _
              "INNER JOIN  PRODUCTOS P ON VG.CODPRODUCTO = P.CODPRODUCTO " & _
              "LEFT OUTER JOIN CLIENTES CM ON VG.CODCLIENTEMAYORISTA = CM.CODCLIENTE  " & _
              "LEFT OUTER JOIN CLIENTES CF ON VG.CODCLIENTEFINAL = CF.CODCLIENTE  " & _
              "LEFT OUTER JOIN VENTAS V ON VG.CODVENTA = V.CODVENTA " & _
              "LEFT OUTER JOIN VENDEDOR VE ON VE.CODVENDEDOR = V.CODVENDEDOR " & _
              "LEFT OUTER JOIN SUCURSAL S ON S.CODSUCURSAL = V.CODSUCURSAL " & _
              "WHERE ELIMINADO = 0 AND RTRIM(VG.SERIE) = @SERIE"

        Try
            With cmd
                .Connection = sqlc
                .CommandText = sql
                .Parameters.Clear()
                .Parameters.Add("@SERIE", SqlDbType.VarChar).Value = If(serie, "")
                ' The reader is also stored in dr, so a later call overwrites it; each reader must
                ' be read and closed before calling another method, since sqlc stays busy until
                ' then.
                dr = cmd.ExecuteReader(CommandBehavior.CloseConnection)
            End With
        Catch ex As Exception
            ser.Cerrar(sqlc)
            Throw
        Finally
        End Try

        Return dr

    End Function

End Class
