''' <summary>
''' Registro de auditoría. Escribe en AUDITORIA con el comando de quien llama, que trae su conexión
''' y su transacción abiertas: no confirma ni cierra nada, y deja el comando sin parámetros.
''' </summary>
Public Class Auditoria

    ''' <summary>
    ''' The Insertar methods choose this SQL and Ejecutar reads it; each call sets it before
    ''' executing.
    ''' </summary>
    Dim sql As String

#Region "Insertar"
    ''' <summary>
    ''' Uses the caller's command as given, with its connection and transaction, so this row is
    ''' committed or rolled back together with the caller's own work.
    ''' </summary>
    Public Sub InsertarMovimiento(ByVal modulo As String, ByVal sucursal As String, ByVal comprobante As String, ByVal numero As String, ByVal moneda As String, ByVal cotizacion1 As String, ByVal cotizacion2 As String, ByVal fechaMovimiento As Object, ByVal fechaProceso As Object, ByVal observacion As String, ByVal importe As String, ByVal cantidadLineas As Integer, ByVal alta As Integer, ByVal modifica As Integer, ByVal baja As Integer, ByVal codUsuario As Long, ByVal codEmpresa As Long, ByVal cmd As SqlCommand)
        ' FECGRA takes the server's clock through GETDATE, not the client's.
        sql = "INSERT INTO AUDITORIA (MODULO, SUCURSAL, COMPROBANTE, NUMERO, MONEDA, COTIZACION1, COTIZACION2, FECHAMOVIMIENTO, FECHAPROCESO, OBSERVACION, IMPORTE, CANTIDADLINEAS, ALTA, MODIFICA, BAJA, CODUSUARIO, CODEMPRESA, FECGRA) " & _
              "VALUES (@MODULO, @SUCURSAL, @COMPROBANTE, @NUMERO, @MONEDA, @COTIZACION1, @COTIZACION2, @FECHAMOVIMIENTO, @FECHAPROCESO, @OBSERVACION, @IMPORTE, @CANTIDADLINEAS, @ALTA, @MODIFICA, @BAJA, @CODUSUARIO, @CODEMPRESA, GETDATE())"
        ' Parameters left from the caller's previous statement are dropped so their names cannot
        ' clash with the ones added here.
        cmd.Parameters.Clear()
        ' Nothing becomes an empty string, because ADO.NET treats a parameter whose value is
        ' Nothing as not supplied and the insert then fails.
        cmd.Parameters.AddWithValue("@MODULO", If(modulo, ""))
        cmd.Parameters.AddWithValue("@SUCURSAL", If(sucursal, ""))
        cmd.Parameters.AddWithValue("@COMPROBANTE", If(comprobante, ""))
        cmd.Parameters.AddWithValue("@NUMERO", If(numero, ""))
        cmd.Parameters.AddWithValue("@MONEDA", If(moneda, ""))
        cmd.Parameters.AddWithValue("@COTIZACION1", If(cotizacion1, ""))
        cmd.Parameters.AddWithValue("@COTIZACION2", If(cotizacion2, ""))
        cmd.Parameters.AddWithValue("@FECHAMOVIMIENTO", Fecha(fechaMovimiento))
        cmd.Parameters.AddWithValue("@FECHAPROCESO", Fecha(fechaProceso))
        cmd.Parameters.AddWithValue("@OBSERVACION", If(observacion, ""))
        cmd.Parameters.AddWithValue("@IMPORTE", If(importe, ""))
        cmd.Parameters.AddWithValue("@CANTIDADLINEAS", cantidadLineas)
        cmd.Parameters.AddWithValue("@ALTA", alta)
        cmd.Parameters.AddWithValue("@MODIFICA", modifica)
        cmd.Parameters.AddWithValue("@BAJA", baja)
        cmd.Parameters.AddWithValue("@CODUSUARIO", codUsuario)
        cmd.Parameters.AddWithValue("@CODEMPRESA", codEmpresa)
        Ejecutar(cmd)
    End Sub

    ''' <summary>
    ''' Short entry for changes to master tables: descripcion1 is stored in COMPROBANTE and
    ''' descripcion2 in OBSERVACION. Columns not listed are left to the table's defaults.
    ''' </summary>
    Public Sub InsertarTabla(ByVal modulo As String, ByVal descripcion1 As String, ByVal descripcion2 As String, ByVal alta As Integer, ByVal modifica As Integer, ByVal baja As Integer, ByVal codUsuario As Long, ByVal codEmpresa As Long, ByVal cmd As SqlCommand)
        sql = "INSERT INTO AUDITORIA (MODULO, COMPROBANTE, OBSERVACION, ALTA, MODIFICA, BAJA, CODUSUARIO, CODEMPRESA, FECGRA) " & _
              "VALUES (@MODULO, @DESCRIPCION1, @DESCRIPCION2, @ALTA, @MODIFICA, @BAJA, @CODUSUARIO, @CODEMPRESA, GETDATE())"
        cmd.Parameters.Clear()
        cmd.Parameters.AddWithValue("@MODULO", If(modulo, ""))
        cmd.Parameters.AddWithValue("@DESCRIPCION1", If(descripcion1, ""))
        cmd.Parameters.AddWithValue("@DESCRIPCION2", If(descripcion2, ""))
        cmd.Parameters.AddWithValue("@ALTA", alta)
        cmd.Parameters.AddWithValue("@MODIFICA", modifica)
        cmd.Parameters.AddWithValue("@BAJA", baja)
        cmd.Parameters.AddWithValue("@CODUSUARIO", codUsuario)
        cmd.Parameters.AddWithValue("@CODEMPRESA", codEmpresa)
        Ejecutar(cmd)
    End Sub
#End Region

#Region "Auxiliares"
    ' El comando queda sin parámetros para la sentencia siguiente de quien llama.
    Private Sub Ejecutar(ByVal cmd As SqlCommand)
        ' Finally clears the parameters even when ExecuteNonQuery throws; the exception still
        ' reaches the caller.
        Try
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()
        Finally
            cmd.Parameters.Clear()
        End Try
    End Sub

    ' Las fechas llegan como Date o como texto de la cultura actual; "" va como NULL.
    Private Function Fecha(ByVal valor As Object) As Object
        ' Anything IsDate rejects, such as an empty string or Nothing, goes as DBNull. Text is
        ' read with the current culture by both IsDate and CDate.
        If valor Is Nothing OrElse Not IsDate(valor) Then Return DBNull.Value
        Return CDate(valor)
    End Function
#End Region

End Class
