Imports System.Data.SqlClient

''' <summary>
''' Datos de los clientes: zonas, contactos, cuentas bancarias y datos del cliente. Las tablas
''' devueltas son campos que se vacían y se vuelven a llenar en cada llamada.
''' </summary>
Public Class Clientes

#Region "Atributos"
    ''' <summary>
    ''' ser opens sqlc at the start of every method and closes it again, in a Finally block wherever
    ''' the method has a Try.
    ''' </summary>
    Private ser As New BD.ABD
    ''' <summary>
    ''' A single connection serves every method of this instance, and each call opens and closes it.
    ''' Two calls on one instance must therefore never run at the same time.
    ''' </summary>
    Private sqlc As New SqlConnection
    ''' <summary>
    ''' This command object is reused by every method. Each call first resets Connection,
    ''' CommandText and Parameters. Grabar and Eliminar also set Transaction before running their
    ''' statements.
    ''' </summary>
    Private cmd As New SqlCommand
    Private sql As String
    ''' <summary>
    ''' A new adapter is built around cmd on every query, so it always runs the SQL that was set
    ''' just before.
    ''' </summary>
    Private da As SqlDataAdapter
    ''' <summary>
    ''' Rows.Clear keeps the columns created by the first Fill. Later fills of the same fixed query
    ''' add rows to that existing schema, and the caller always gets back this same table object.
    ''' </summary>
    Private dtCodigo As New DataTable("CODIGO")
    Private dtDescripcion As New DataTable("DESCRIPCION")
    ''' <summary>
    ''' This table receives CODIGO and DESCRIPCION, the aliases set in Zona's query.
    ''' </summary>
    Private dtZona As New DataTable("ZONA")
    ' Los nombres CONTACTO y DATOS son los MappingName de los estilos de las grillas del formulario.
    Private dtContacto As New DataTable("CONTACTO")
    ''' <summary>
    ''' This table receives CODIGO, BANCO, TITULAR and CUENTA from DatosCtaCte.
    ''' </summary>
    Private dtDatos As New DataTable("DATOS")
    ''' <summary>
    ''' Grabar and Eliminar pass cmd to InsertarTabla while cmd still carries myTrans. The audit row
    ''' is written only after the client statement has succeeded.
    ''' </summary>
    Private auditoria As New SentAuditoria.Auditoria
    ''' <summary>
    ''' This holds the transaction of the current Grabar or Eliminar call. It is replaced on each
    ''' call and is used in the Catch block to roll back by name.
    ''' </summary>
    Private myTrans As SqlTransaction
    ' Columnas de CLIENTES que graba la ficha, en el orden de los valores de Insertar y Modificar;
    ' cada una va en el parámetro de su mismo nombre.
    Private columnas() As String = {"NUMCLIENTE", "APELLIDO", "NOMBRE", "CODTIPOCLIENTE", "CODLISTA", "CODRUBROCLIENTE", _
        "FECHAINGRESO", "FECHANACIMIENTO", "RUC", "NUMCEDULA", "CLIENTEACTIVO", "CLIENTEEXENTO", "CONTROLLIMITE", "MAYORISTA", _
        "DIRECCION", "DIRENVIO", "CODZONA", "CODZONAREPARTO", "CIUDAD", "TELEFONO", "FAX", "CELULAR", "EMAIL", "PAGINAWEB", _
        "CODCOBRADOR", "CODVENDEDOR", "CODCHOFER", "DIASVENCIMIENTO", "CODRUTA", "LIMCREDITO", "PORCDESCUENTO", "PORCINTERES", _
        "CODPLANCUENTA", "REFERENCIA", "CODSUCURSAL", "OBSERVACION"}
#End Region

#Region "Zona"
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    'Zonas de la empresa para el combo del cliente
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Public Function Zona(ByVal codEmpresa As Long) As DataTable

        ' The rows are cleared before the connection is opened. If the query fails, the caller
        ' gets an empty table rather than the previous company's zones.
        dtZona.Rows.Clear()
        ser.Abrir(sqlc)

        sql = ""
        ' The rows are filtered by company and sorted by zone name, so the list appears
        ' alphabetically.
        sql = "SELECT Z.CODZONA AS CODIGO, RTRIM(Z.DESZONA) AS DESCRIPCION FROM ZONA Z WHERE Z.CODEMPRESA = @CODEMPRESA ORDER BY Z.DESZONA"
        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@CODEMPRESA", codEmpresa)
            da = New SqlDataAdapter(cmd)
            ' Fill runs on a connection that is already open, so the connection stays open until
            ' ser.Cerrar runs in Finally.
            da.Fill(dtZona)
        Catch ex As Exception
            ' Any failure is shown to the user and then swallowed. The method still returns
            ' dtZona, which may be empty or partly filled.
            MsgBox(ex.ToString)
        Finally
            ser.Cerrar(sqlc)
        End Try
        Return dtZona

    End Function
#End Region

#Region "CargoContacto"
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    'Contactos del cliente con su cargo
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Public Function CargoContacto(ByVal codCliente As Long, ByVal codEmpresa As Long) As DataTable

        ' The rows are cleared first, so a client with no contacts, or a failed query, yields an
        ' empty grid instead of the previous client's contacts.
        dtContacto.Rows.Clear()
        ser.Abrir(sqlc)

        sql = ""
        ' ISNULL turns a missing name or cargo into an empty string, so the grid never receives
        ' NULL in those columns. The rows must match both the client and the company.
        sql = "SELECT N.CODNOMBRECONTACTO2 AS Codigo, ISNULL(RTRIM(N.DESNOMBRECONTACTO2), '') AS Nombre, ISNULL(RTRIM(N.CARGO), '') AS Cargo " & _
              "FROM NOMBRECONTACTO2 N WHERE N.CODCLIENTE = @CODCLIENTE AND N.CODEMPRESA = @CODEMPRESA ORDER BY N.CODNOMBRECONTACTO2"
        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@CODCLIENTE", codCliente)
            cmd.Parameters.AddWithValue("@CODEMPRESA", codEmpresa)
            da = New SqlDataAdapter(cmd)
            da.Fill(dtContacto)
        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            ser.Cerrar(sqlc)
        End Try
        Return dtContacto

    End Function
#End Region

#Region "DatosCtaCte"
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    'Cuentas bancarias del cliente
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Public Function DatosCtaCte(ByVal codCliente As Long, ByVal codEmpresa As Long) As DataTable

        ' The table is emptied before each load, for the same reason as in CargoContacto.
        dtDatos.Rows.Clear()
        ser.Abrir(sqlc)

        sql = ""
        ' Banco, titular and cuenta each fall back to an empty string, and the accounts are listed
        ' in code order.
        sql = "SELECT B.CODCTABANCARIA AS CODIGO, ISNULL(RTRIM(B.BANCO), '') AS BANCO, ISNULL(RTRIM(B.TITULAR), '') AS TITULAR, ISNULL(RTRIM(B.CUENTA), '') AS CUENTA " & _
              "FROM CLIENTESCTABANCARIA B WHERE B.CODCLIENTE = @CODCLIENTE AND B.CODEMPRESA = @CODEMPRESA ORDER BY B.CODCTABANCARIA"
        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@CODCLIENTE", codCliente)
            cmd.Parameters.AddWithValue("@CODEMPRESA", codEmpresa)
            da = New SqlDataAdapter(cmd)
            da.Fill(dtDatos)
        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            ser.Cerrar(sqlc)
        End Try
        Return dtDatos

    End Function
#End Region

#Region "DsRecorrerDescripcion"
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    'Datos de un cliente por su codigo
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Public Function DsRecorrerDescripcion(ByVal codCliente As Long) As DataTable

        ' The rows are cleared first, so an unknown code returns a table with no rows.
        dtDescripcion.Rows.Clear()
        ser.Abrir(sqlc)

        sql = ""
        ' This looks up the client by CODCLIENTE only, with no company filter. Every lookup is a
        ' LEFT JOIN, so a client whose list, zone, seller or similar reference is missing still
        ' returns its row. In that case the code falls back to 0 and the texts to an empty string.
        ' For example, a NULL CODLISTA comes back as CODLISTA 0, NUMLISTA '' and DESLISTA ''.
        ' Dates are returned as dd/mm/yyyy text (style 103), or '' when empty. Only CODZONAREPARTO
        ' is joined to ZONA; CODZONA comes back as a bare code.
        sql = "SELECT C.CODCLIENTE, RTRIM(C.NUMCLIENTE) AS NUMCLIENTE, ISNULL(C.MAYORISTA, 0) AS MAYORISTA, " & _
              "ISNULL(RTRIM(C.APELLIDO), '') AS APELLIDO, ISNULL(RTRIM(C.NOMBRE), '') AS NOMBRE, " & _
              "ISNULL(C.CODTIPOCLIENTE, 0) AS CODTIPOCLIENTE, ISNULL(RTRIM(T.NUMTIPOCLIENTE), '') AS NUMTIPOCLIENTE, ISNULL(RTRIM(T.DESTIPOCLIENTE), '') AS DESTIPOCLIENTE, " & _
              "ISNULL(C.CODLISTA, 0) AS CODLISTA, ISNULL(RTRIM(L.NUMLISTA), '') AS NUMLISTA, ISNULL(RTRIM(L.DESLISTA), '') AS DESLISTA, " & _
              "ISNULL(C.CODRUBROCLIENTE, 0) AS CODRUBROCLIENTE, ISNULL(RTRIM(R.NUMRUBROCLIENTE), '') AS NUMRUBROCLIENTE, ISNULL(RTRIM(R.DESRUBROCLIENTE), '') AS DESRUBROCLIENTE, " & _
              "ISNULL(CONVERT(VARCHAR(10), C.FECHAINGRESO, 103), '') AS FECHAINGRESO, ISNULL(CONVERT(VARCHAR(10), C.FECHANACIMIENTO, 103), '') AS FECHANACIMIENTO, " & _
              "ISNULL(RTRIM(C.RUC), '') AS RUC, ISNULL(RTRIM(C.NUMCEDULA), '') AS NUMCEDULA, ISNULL(C.CLIENTEACTIVO, 0) AS CLIENTEACTIVO, " & _
              "ISNULL(C.CLIENTEEXENTO, 0) AS CLIENTEEXENTO, ISNULL(C.CONTROLLIMITE, 0) AS CONTROLLIMITE, " & _
              "ISNULL(RTRIM(C.DIRECCION), '') AS DIRECCION, ISNULL(RTRIM(C.DIRENVIO), '') AS DIRENVIO, ISNULL(C.CODZONA, 0) AS CODZONA, " & _
              "ISNULL(C.CODZONAREPARTO, 0) AS CODZONAREPARTO, ISNULL(RTRIM(Z.NUMZONA), '') AS NUMZONAREPARTO, ISNULL(RTRIM(Z.DESZONA), '') AS DESZONAREPARTO, " & _
              "ISNULL(RTRIM(C.CIUDAD), '') AS CIUDAD, ISNULL(RTRIM(C.TELEFONO), '') AS TELEFONO, ISNULL(RTRIM(C.FAX), '') AS FAX, ISNULL(RTRIM(C.CELULAR), '') AS CELULAR, " & _
              "ISNULL(RTRIM(C.EMAIL), '') AS EMAIL, ISNULL(RTRIM(C.PAGINAWEB), '') AS PAGINAWEB, " & _
              "ISNULL(C.CODCOBRADOR, 0) AS CODCOBRADOR, ISNULL(RTRIM(CO.NUMCOBRADOR), '') AS NUMCOBRADOR, ISNULL(RTRIM(CO.DESCOBRADOR), '') AS DESCOBRADOR, " & _
              "ISNULL(C.CODVENDEDOR, 0) AS CODVENDEDOR, ISNULL(RTRIM(V.NUMVENDEDOR), '') AS NUMVENDEDOR, ISNULL(RTRIM(V.DESVENDEDOR), '') AS DESVENDEDOR, " & _
              "ISNULL(C.CODCHOFER, 0) AS CODCHOFER, ISNULL(RTRIM(CH.NUMCHOFER), '') AS NUMCHOFER, ISNULL(RTRIM(CH.DESCHOFER), '') AS DESCHOFER, " & _
              "ISNULL(C.DIASVENCIMIENTO, 0) AS DIASVENCIMIENTO, " & _
              "ISNULL(C.CODRUTA, 0) AS CODRUTA, ISNULL(RTRIM(RU.NUMRUTA), '') AS NUMRUTA, ISNULL(RTRIM(RU.DESRUTA), '') AS DESRUTA, " & _
              "ISNULL(C.LIMCREDITO, 0) AS LIMCREDITO, ISNULL(C.PORCDESCUENTO, 0) AS PORCDESCUENTO, ISNULL(C.PORCINTERES, 0) AS PORCINTERES, " & _
              "ISNULL(C.CODPLANCUENTA, 0) AS CODPLANCUENTA, ISNULL(RTRIM(P.NUMPLANCUENTA), '') AS NUMPLANCUENTA, ISNULL(RTRIM(P.DESPLANCUENTA), '') AS DESPLANCUENTA, " & _
              "ISNULL(RTRIM(C.REFERENCIA), '') AS REFERENCIA, " & _
              "ISNULL(C.CODSUCURSAL, 0) AS CODSUCURSAL, ISNULL(RTRIM(S.NUMSUCURSAL), '') AS NUMSUCURSAL, ISNULL(RTRIM(S.DESSUCURSAL), '') AS DESSUCURSAL, " & _
              "ISNULL(RTRIM(C.OBSERVACION), '') AS OBSERVACION " & _
              "FROM CLIENTES C LEFT OUTER JOIN TIPOCLIENTE T ON C.CODTIPOCLIENTE = T.CODTIPOCLIENTE " & _
              "LEFT OUTER JOIN TIPOLISTA L ON C.CODLISTA = L.CODLISTA " & _
              "LEFT OUTER JOIN RUBROCLIENTE R ON C.CODRUBROCLIENTE = R.CODRUBROCLIENTE " & _
              "LEFT OUTER JOIN ZONA Z ON C.CODZONAREPARTO = Z.CODZONA " & _
              "LEFT OUTER JOIN COBRADOR CO ON C.CODCOBRADOR = CO.CODCOBRADOR " & _
              "LEFT OUTER JOIN VENDEDOR V ON C.CODVENDEDOR = V.CODVENDEDOR " & _
              "LEFT OUTER JOIN CHOFERES CH ON C.CODCHOFER = CH.CODCHOFER " & _
              "LEFT OUTER JOIN RUTAS RU ON C.CODRUTA = RU.CODRUTA " & _
              "LEFT OUTER JOIN PLANCUENTAS P ON C.CODPLANCUENTA = P.CODPLANCUENTA " & _
              "LEFT OUTER JOIN SUCURSAL S ON C.CODSUCURSAL = S.CODSUCURSAL " & _
              "WHERE C.CODCLIENTE = @CODCLIENTE"
        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@CODCLIENTE", codCliente)
            da = New SqlDataAdapter(cmd)
            ' At most one row is expected here, since CODCLIENTE is assigned as a unique max+1 in
            ' Grabar.
            da.Fill(dtDescripcion)
        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            ser.Cerrar(sqlc)
        End Try
        Return dtDescripcion

    End Function
#End Region

#Region "DsRecorrerCodigo"
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    'Codigos de los clientes de la empresa, para recorrerlos
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Public Function DsRecorrerCodigo(ByVal codEmpresa As Long) As DataTable

        ' The rows are cleared before the fill, so a failed query leaves the caller with no codes
        ' to step through.
        dtCodigo.Rows.Clear()
        ser.Abrir(sqlc)

        sql = ""
        ' The codes are sorted in ascending order, so a caller can move to the previous or next
        ' client by position in the table.
        sql = "SELECT CODCLIENTE FROM CLIENTES WHERE CODEMPRESA = @CODEMPRESA ORDER BY CODCLIENTE"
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

#Region "Insertar"
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    'Metodo para Insertar un cliente
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Public Function Insertar(ByVal numCliente As String, ByVal apellido As String, ByVal nombre As String, ByVal codTipoCliente As Long, ByVal codLista As Long, ByVal codRubroCliente As Long, _
                             ByVal fechaIngreso As String, ByVal fechaNacimiento As String, ByVal ruc As String, ByVal numCedula As String, _
                             ByVal clienteActivo As Integer, ByVal clienteExento As Integer, ByVal controlLimite As Integer, ByVal mayorista As Integer, _
                             ByVal direccion As String, ByVal dirEnvio As String, ByVal codZona As Long, ByVal codZonaReparto As Long, ByVal ciudad As String, _
                             ByVal telefono As String, ByVal fax As String, ByVal celular As String, ByVal email As String, ByVal paginaWeb As String, _
                             ByVal codCobrador As Long, ByVal codVendedor As Long, ByVal codChofer As Long, ByVal diasVencimiento As String, ByVal codRuta As Long, _
                             ByVal limCredito As String, ByVal porcDescuento As String, ByVal porcInteres As String, ByVal codPlanCuenta As Long, _
                             ByVal referencia As String, ByVal codSucursal As Long, ByVal observacion As String, ByVal codUsuario As Long, ByVal codEmpresa As Long) As Boolean

        ' A code of 0 makes Grabar insert. The array holds 36 values, in exactly the order of
        ' columnas, because Grabar pairs valores(i) with columnas(i). A missing or swapped value
        ' would go into the wrong column, or raise an index error that rolls the insert back.
        Return Grabar(0, New Object() {numCliente, apellido, nombre, codTipoCliente, codLista, codRubroCliente, fechaIngreso, fechaNacimiento, ruc, numCedula, _
            clienteActivo, clienteExento, controlLimite, mayorista, direccion, dirEnvio, codZona, codZonaReparto, ciudad, telefono, fax, celular, email, paginaWeb, _
            codCobrador, codVendedor, codChofer, diasVencimiento, codRuta, limCredito, porcDescuento, porcInteres, codPlanCuenta, referencia, codSucursal, observacion}, _
            codUsuario, codEmpresa)
    End Function
#End Region

#Region "Modificar"
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    'Metodo para Modificar un cliente por su codigo
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Public Function Modificar(ByVal codigo As Long, ByVal numCliente As String, ByVal apellido As String, ByVal nombre As String, ByVal codTipoCliente As Long, ByVal codLista As Long, ByVal codRubroCliente As Long, _
                             ByVal fechaIngreso As String, ByVal fechaNacimiento As String, ByVal ruc As String, ByVal numCedula As String, _
                             ByVal clienteActivo As Integer, ByVal clienteExento As Integer, ByVal controlLimite As Integer, ByVal mayorista As Integer, _
                             ByVal direccion As String, ByVal dirEnvio As String, ByVal codZona As Long, ByVal codZonaReparto As Long, ByVal ciudad As String, _
                             ByVal telefono As String, ByVal fax As String, ByVal celular As String, ByVal email As String, ByVal paginaWeb As String, _
                             ByVal codCobrador As Long, ByVal codVendedor As Long, ByVal codChofer As Long, ByVal diasVencimiento As String, ByVal codRuta As Long, _
                             ByVal limCredito As String, ByVal porcDescuento As String, ByVal porcInteres As String, ByVal codPlanCuenta As Long, _
                             ByVal referencia As String, ByVal codSucursal As Long, ByVal observacion As String, ByVal codUsuario As Long, ByVal codEmpresa As Long) As Boolean

        ' The client code selects the UPDATE branch in Grabar. If codigo is 0, Grabar inserts a
        ' new client instead of updating one.
        Return Grabar(codigo, New Object() {numCliente, apellido, nombre, codTipoCliente, codLista, codRubroCliente, fechaIngreso, fechaNacimiento, ruc, numCedula, _
            clienteActivo, clienteExento, controlLimite, mayorista, direccion, dirEnvio, codZona, codZonaReparto, ciudad, telefono, fax, celular, email, paginaWeb, _
            codCobrador, codVendedor, codChofer, diasVencimiento, codRuta, limCredito, porcDescuento, porcInteres, codPlanCuenta, referencia, codSucursal, observacion}, _
            codUsuario, codEmpresa)
    End Function
#End Region

#Region "Grabar"
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    'Inserta (codigo 0) o modifica un cliente con su auditoria, en una
    'transaccion. Un parametro por columna: los codigos en 0 y las fechas
    'vacias van como NULL, las casillas marcadas (-1) como 1
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Private Function Grabar(ByVal codigo As Long, ByVal valores() As Object, ByVal codUsuario As Long, ByVal codEmpresa As Long) As Boolean
        Dim valor As Object
        ' The transaction name is passed again to Rollback in the Catch block.
        Dim nombreTransaccion As String = If(codigo = 0, "InsertarCliente", "ModificarCliente")

        ser.Abrir(sqlc)
        ' A ReadCommitted transaction covers both the client statement and the audit insert, so
        ' either both are kept or both are undone.
        myTrans = sqlc.BeginTransaction(System.Data.IsolationLevel.ReadCommitted, nombreTransaccion)
        cmd.Connection = sqlc
        ' SqlClient rejects a command run on a connection with a pending local transaction unless
        ' that transaction is assigned to the command.
        cmd.Transaction = myTrans
        Try
            cmd.Parameters.Clear()
            ' The order of the checks matters. Any COD column is handled first: 0 becomes NULL and
            ' any other code is passed unchanged. FECHA columns become NULL when empty; otherwise
            ' they are parsed with CDate under the current culture, and an invalid date throws and
            ' rolls back. DIASVENCIMIENTO, LIMCREDITO and PORC columns go through Val, which reads
            ' digits with a period as decimal point and stops at the first other character. So
            ' "1500.75" becomes 1500.75D, "" becomes 0, and "12,5" becomes 12. Any remaining
            ' Integer, which here means the check boxes, becomes 1 when it is nonzero (for example
            ' -1) and 0 otherwise.
            For i As Integer = 0 To columnas.Length - 1
                valor = valores(i)
                If columnas(i).StartsWith("COD") AndAlso Val(valor) = 0 Then
                    valor = DBNull.Value
                ElseIf columnas(i).StartsWith("FECHA") Then
                    If valor = "" Then valor = DBNull.Value Else valor = CDate(valor)
                ElseIf columnas(i) = "DIASVENCIMIENTO" Or columnas(i) = "LIMCREDITO" Or columnas(i).StartsWith("PORC") Then
                    valor = CDec(Val(valor))
                ElseIf TypeOf valor Is Integer Then
                    valor = If(valor <> 0, 1, 0)
                End If
                cmd.Parameters.AddWithValue("@" & columnas(i), valor)
            Next
            ' Only the INSERT text uses @CODEMPRESA. An update keeps the client's existing
            ' company.
            cmd.Parameters.AddWithValue("@CODEMPRESA", codEmpresa)

            sql = ""
            ' UPDLOCK and HOLDLOCK keep the lock from the MAX read until the transaction ends, so
            ' two concurrent inserts cannot compute the same code. MAX is taken over all
            ' companies, so codes are unique across the whole table. For example, if the highest
            ' code is 41, the new client gets 42; in an empty table, the first client gets 1.
            If codigo = 0 Then
                ' El código nuevo es el mayor más uno, calculado en el mismo lote que el INSERT.
                sql = "DECLARE @CODIGO AS NUMERIC(18) " & _
                      "SET @CODIGO = (SELECT ISNULL(MAX(CODCLIENTE), 0) + 1 FROM CLIENTES WITH (UPDLOCK, HOLDLOCK)) " & _
                      "INSERT INTO CLIENTES (CODCLIENTE, CODEMPRESA, " & String.Join(", ", columnas) & ") " & _
                      "VALUES (@CODIGO, @CODEMPRESA, @" & String.Join(", @", columnas) & ")"
            Else
                sql = "UPDATE CLIENTES SET "
                ' This builds "NUMCLIENTE = @NUMCLIENTE, APELLIDO = @APELLIDO, ..." with a comma
                ' before every pair except the first. It reuses the parameters already added by
                ' the first loop.
                For i As Integer = 0 To columnas.Length - 1
                    If i > 0 Then sql = sql & ", "
                    sql = sql & columnas(i) & " = @" & columnas(i)
                Next
                sql = sql & " WHERE CODCLIENTE = @CODCLIENTE"
                ' The client is matched only on CODCLIENTE, so the company does not take part in
                ' locating the row.
                cmd.Parameters.AddWithValue("@CODCLIENTE", codigo)
            End If
            cmd.CommandText = sql
            ' The affected-row count is not checked. An UPDATE for a code that does not exist
            ' changes nothing and still commits, and the method returns True.
            cmd.ExecuteNonQuery()
            ' The client parameters are cleared before cmd is handed to the audit, so
            ' InsertarTabla starts with an empty parameter collection.
            cmd.Parameters.Clear()

            ' The three flags are 1,0,0 for an insert and 0,1,0 for an update, and Eliminar passes
            ' 0,0,1. The record text is built from the number, surname and first name as they were
            ' sent in, not as read back from the table.
            auditoria.InsertarTabla("Cliente", "Numero de Cliente = " & valores(0) & " ", "Apellido = " & valores(1) & " Nombre = " & valores(2) & " ", _
                If(codigo = 0, 1, 0), If(codigo = 0, 0, 1), 0, codUsuario, codEmpresa, cmd)

            ' The commit is reached only when both the client statement and the audit insert
            ' succeed. A failure in the audit rolls the client change back as well.
            myTrans.Commit()
            Return True
        Catch ex As Exception
            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            'Deshacer la transacion ocurrida
            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            Try
                ' This rolls back by the name used in BeginTransaction.
                myTrans.Rollback(nombreTransaccion)
            Catch exRollback As Exception
                ' If the rollback itself fails while the transaction is still tied to a
                ' connection, the method returns False without showing the error. The Finally
                ' block still runs.
                If Not myTrans.Connection Is Nothing Then
                    Return False
                End If
            End Try
            ' Only a rolled-back failure, or a failed rollback with no connection left, reaches
            ' this message.
            MsgBox(ex.ToString)
            Return False
        Finally
            ' The Finally block runs after either Return, so cmd never keeps this call's
            ' parameters and the connection is always handed back to ser.Cerrar.
            cmd.Parameters.Clear()
            ser.Cerrar(sqlc)
        End Try
    End Function
#End Region

#Region "Eliminar"
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    'Metodo para Eliminar un cliente
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Public Function Eliminar(ByVal codigo As Long, ByVal numCliente As String, ByVal apellido As String, ByVal nombre As String, ByVal codUsuario As Long, ByVal codEmpresa As Long) As Boolean

        ser.Abrir(sqlc)
        ' Delete and audit share one transaction, as in Grabar.
        myTrans = sqlc.BeginTransaction(System.Data.IsolationLevel.ReadCommitted, "EliminarCliente")
        cmd.Connection = sqlc
        cmd.Transaction = myTrans
        Try
            sql = ""
            ' The row is deleted by CODCLIENTE only, and the affected-row count is ignored, so an
            ' unknown code still commits and returns True.
            sql = "DELETE FROM CLIENTES WHERE CODCLIENTE = @CODCLIENTE"
            cmd.CommandText = sql
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@CODCLIENTE", codigo)
            cmd.ExecuteNonQuery()
            cmd.Parameters.Clear()

            ' The audit text uses the number, surname and first name supplied by the caller, since
            ' the row is already gone. The flags 0,0,1 mark a deletion, in the same positions
            ' Grabar uses.
            auditoria.InsertarTabla("Cliente", "Numero de Cliente = " & numCliente & " ", "Apellido = " & apellido & " Nombre = " & nombre & " ", 0, 0, 1, codUsuario, codEmpresa, cmd)

            myTrans.Commit()
            Return True
        Catch ex As Exception
            Try
                myTrans.Rollback("EliminarCliente")
            Catch exRollback As Exception
                If Not myTrans.Connection Is Nothing Then
                    Return False
                End If
            End Try
            ' Unlike Grabar, this shows no message box. The caller only learns of a failure, such
            ' as the database refusing the DELETE, through the False result.
            Return False
        Finally
            cmd.Parameters.Clear()
            ser.Cerrar(sqlc)
        End Try
    End Function
#End Region

End Class
