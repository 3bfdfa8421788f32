''' <summary>
''' Búsquedas generales sobre las tablas de la base. Cada llamada usa su propia conexión (se la
''' llama también con la transacción de otra clase abierta). Los argumentos campo, tabla, clave y
''' empresa son texto SQL que se concatena tal cual; el valor buscado va como parámetro @VALOR.
''' </summary>
Public Class Funcion

    Dim ser As New BD.ABD

#Region "Consulta General"
    ' Ejecuta la consulta con @VALOR y devuelve la primera fila como arreglo (Nothing si no hay).
    ' El texto "NULL" que pasan algunos llamadores como literal SQL va como NULL (no hay fila).
    Private Function PrimeraFila(ByVal sql As String, Optional ByVal valor As Object = Nothing) As Object()
        Dim sqlc As SqlConnection = ser.Abrir()
        Try
            Dim cmd As New SqlCommand(sql, sqlc)
            cmd.Parameters.AddWithValue("@VALOR", If(valor Is Nothing OrElse "NULL".Equals(valor), DBNull.Value, valor))
            Dim dr As SqlDataReader = cmd.ExecuteReader()
            Try
                If Not dr.Read() Then Return Nothing
                Dim fila(dr.FieldCount - 1) As Object
                dr.GetValues(fila)
                Return fila
            Finally
                dr.Close()
            End Try
        Finally
            ser.Cerrar(sqlc)
        End Try
    End Function

    ' Llena un DataSet (tabla "Table") con la consulta dada.
    Private Function Llenar(ByVal sql As String, Optional ByVal valor As Object = Nothing) As DataSet
        Dim sqlc As SqlConnection = ser.Abrir()
        Try
            Dim da As New SqlDataAdapter(sql, sqlc)
            da.SelectCommand.Parameters.AddWithValue("@VALOR", If(valor Is Nothing, DBNull.Value, valor))
            Dim ds As New DataSet
            da.Fill(ds)
            Return ds
        Finally
            ser.Cerrar(sqlc)
        End Try
    End Function

    ' Devuelve un lector sobre una conexión propia que se cierra al cerrar el lector.
    Private Function Lector(ByVal cmd As SqlCommand) As SqlDataReader
        cmd.Connection = ser.Abrir()
        Return cmd.ExecuteReader(CommandBehavior.CloseConnection)
    End Function

    Public Function ExecuteScalar(ByVal sql As String) As Object
        Dim fila() As Object = PrimeraFila(sql)
        If fila Is Nothing OrElse IsDBNull(fila(0)) Then Return Nothing
        Return fila(0)
    End Function
#End Region

#Region "Descripciones y Validaciones"
    ' El campo va dentro de RTRIM( ) y se devuelve la última columna: quien llama puede agregar
    ' columnas ("''), (COSTO"). "" cuando no hay fila o el valor es NULL.
    Public Function Descripcion_Tabla(ByVal campo As String, ByVal tabla As String, ByVal clave As String, ByVal valor As Object, ByVal empresa As String) As String
        Dim fila() As Object = PrimeraFila("SELECT RTRIM(" & campo & ") FROM " & tabla & " WHERE " & clave & " = @VALOR AND CODEMPRESA = " & empresa, valor)
        If fila Is Nothing OrElse IsDBNull(fila(fila.Length - 1)) Then Return ""
        Return CStr(fila(fila.Length - 1))
    End Function

    ' Para tablas con alias y uniones: la empresa se filtra sobre la primera tabla. "0" cuando no
    ' hay dato; una fecha vuelve en formato ISO para poder usarla de nuevo como literal SQL.
    Public Function Descripcion_TablaOtro(ByVal campo As String, ByVal tabla As String, ByVal clave As String, ByVal valor As Object, ByVal empresa As String) As String
        Dim partes() As String = tabla.Trim.Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries)
        Dim alias1 As String = partes(0)
        If partes.Length > 1 AndAlso Array.IndexOf(New String() {"INNER", "LEFT", "RIGHT", "JOIN", "CROSS", "FULL"}, partes(1).ToUpper) < 0 Then alias1 = partes(1)
        Dim fila() As Object = PrimeraFila("SELECT " & campo & " FROM " & tabla & " WHERE " & clave & " = @VALOR AND " & alias1 & ".CODEMPRESA = " & empresa, valor)
        If fila Is Nothing OrElse IsDBNull(fila(fila.Length - 1)) Then Return "0"
        Dim dato As Object = fila(fila.Length - 1)
        If TypeOf dato Is Date Then Return CDate(dato).ToString("yyyy-MM-ddTHH:mm:ss.fff")
        Return CStr(dato).Trim
    End Function

    ' Valor numérico del campo; 0 cuando no hay fila o es NULL.
    Public Function Validar_Tabla(ByVal campo As String, ByVal tabla As String, ByVal clave As String, ByVal valor As Object, ByVal empresa As String) As Double
        Return Numero(PrimeraFila("SELECT " & campo & " FROM " & tabla & " WHERE " & clave & " = @VALOR AND CODEMPRESA = " & empresa, valor))
    End Function

    Public Function Validar_Tabla_Sin_Empresa(ByVal campo As String, ByVal tabla As String, ByVal clave As String, ByVal valor As Object) As Double
        Return Numero(PrimeraFila("SELECT " & campo & " FROM " & tabla & " WHERE " & clave & " = @VALOR", valor))
    End Function

    Private Function Numero(ByVal fila() As Object) As Double
        If fila Is Nothing OrElse IsDBNull(fila(fila.Length - 1)) Then Return 0
        Return CDbl(fila(fila.Length - 1))
    End Function

    ' True cuando existe la fila.
    Public Function Validar_Tabla_cod_string(ByVal campo As String, ByVal tabla As String, ByVal clave As String, ByVal valor As String, ByVal empresa As String) As Boolean
        Return PrimeraFila("SELECT " & campo & " FROM " & tabla & " WHERE " & clave & " = @VALOR AND CODEMPRESA = " & empresa, valor) IsNot Nothing
    End Function

    Public Function Buscar_Datos(ByVal campoCodigo As String, ByVal campoNumero As String, ByVal campoDescripcion As String, ByVal tabla As String, ByVal condicion As String, ByVal empresa As String, ByVal primeras As Integer) As DataTable
        Dim tope As String = ""
        If primeras > 0 Then tope = "TOP " & primeras & " "
        Return Llenar("SELECT " & tope & campoCodigo & ", " & campoNumero & ", " & campoDescripcion & " FROM " & tabla & " WHERE " & condicion & " " & empresa).Tables(0)
    End Function
#End Region

#Region "Validación de Controles"
    ' Una caja vacía deja el código en 0; lo demás sólo con el botón habilitado (formulario en
    ' edición). Busca txt.Text en campoNumero: deja el código en txt.Tag y la descripción en
    ' lbl.Text. Devuelve "0" si está bien.
    Public Function validacion_codigo_tabla_dependiente(ByVal boton As Button, ByVal txt As TextBox, ByVal lbl As Label, ByVal campoCodigo As String, ByVal tabla As String, ByVal campoDescripcion As String, ByVal campoNumero As String, ByVal empresa As String) As String
        If txt.Text.Trim = "" Then
            txt.Tag = 0
            lbl.Text = ""
            Return "0"
        End If
        If Not boton.Enabled Then Return "0"
        Dim fila() As Object = PrimeraFila("SELECT " & campoCodigo & ", RTRIM(" & campoDescripcion & ") FROM " & tabla & " WHERE " & campoNumero & " = @VALOR AND CODEMPRESA = " & empresa, txt.Text.Trim)
        If fila Is Nothing Then
            txt.Tag = 0
            txt.Text = ""
            lbl.Text = ""
            Return "Código no existe"
        End If
        txt.Tag = fila(0)
        lbl.Text = If(IsDBNull(fila(fila.Length - 1)), "", CStr(fila(fila.Length - 1)))
        Return "0"
    End Function

    ' Descripción de un extremo de rango: lbl.Text con la descripción de txt.Text.
    Public Function descripcion_rango(ByVal txt As TextBox, ByVal lbl As Label, ByVal campoNumero As String, ByVal tabla As String, ByVal campoDescripcion As String, ByVal empresa As String) As String
        lbl.Text = ""
        If txt.Text.Trim = "" Then Return "0"
        Dim fila() As Object = PrimeraFila("SELECT RTRIM(" & campoDescripcion & ") FROM " & tabla & " WHERE " & campoNumero & " = @VALOR AND CODEMPRESA = " & empresa, txt.Text.Trim)
        If fila Is Nothing Then Return "Código no existe"
        lbl.Text = If(IsDBNull(fila(fila.Length - 1)), "", CStr(fila(fila.Length - 1)))
        Return "0"
    End Function

    ' Alta: si el número ya existe deshabilita el botón (quien llama carga ese registro).
    Public Function crear_validated_codigo(ByVal boton As Button, ByVal txtCodigo As TextBox, ByVal txtSiguiente As TextBox, ByVal campoCodigo As String, ByVal tabla As String, ByVal campoNumero As String, ByVal empresa As String) As String
        If Not boton.Enabled OrElse txtCodigo.Text.Trim = "" Then Return "0"
        If PrimeraFila("SELECT " & campoCodigo & " FROM " & tabla & " WHERE " & campoNumero & " = @VALOR AND CODEMPRESA = " & empresa, txtCodigo.Text.Trim) Is Nothing Then Return "0"
        boton.Enabled = False
        Return "Código ya existe"
    End Function
#End Region

#Region "Monedas"
    ' Fila de prioridad 1 de la tabla (moneda o IVA predeterminado).
    Public Function Predeterminado(ByVal campoCodigo As String, ByVal campoNumero As String, ByVal campoDescripcion As String, ByVal tabla As String, ByVal empresa As Long, ByVal campoPrioridad As String) As DataSet
        Return Llenar("SELECT " & campoCodigo & ", " & campoNumero & ", " & campoDescripcion & " FROM " & tabla & " WHERE " & campoPrioridad & " = 1 AND CODEMPRESA = " & empresa)
    End Function

    ' Cotizaciones de venta vigentes a la fecha (la última cargada hasta ese día), en unidades de la
    ' moneda principal: COTIZACION1VENTA la de la moneda pedida, COTIZACION2VENTA la de la moneda
    ' secundaria; MONEDA1 y MONEDA2 son los códigos de ambas monedas de la configuración. Sin
    ' cotización no devuelve fila.
    Public Function Moneda_Cotizacion(ByVal empresa As Long, ByVal moneda As Long, ByVal fecha As String) As DataSet
        Dim sql As String = "SELECT M1.CODMONEDA AS MONEDA1, M2.CODMONEDA AS MONEDA2, C1.FACTORVENTA AS COTIZACION1VENTA, C2.FACTORVENTA AS COTIZACION2VENTA " & _
            "FROM CONFIGURACION CF INNER JOIN MONEDA M1 ON M1.NUMMONEDA = CF.MONEDA1 AND M1.CODEMPRESA = CF.CODEMPRESA " & _
            "INNER JOIN MONEDA M2 ON M2.NUMMONEDA = CF.MONEDA2 AND M2.CODEMPRESA = CF.CODEMPRESA " & _
            "INNER JOIN COTIZACION C1 ON C1.CODEMPRESA = CF.CODEMPRESA AND C1.CODMONEDA = @MONEDA AND C1.FECHA = (SELECT MAX(FECHA) FROM COTIZACION WHERE CODEMPRESA = CF.CODEMPRESA AND CODMONEDA = @MONEDA AND FECHA <= @FECHA) " & _
            "INNER JOIN COTIZACION C2 ON C2.CODEMPRESA = CF.CODEMPRESA AND C2.CODMONEDA = M2.CODMONEDA AND C2.FECHA = (SELECT MAX(FECHA) FROM COTIZACION WHERE CODEMPRESA = CF.CODEMPRESA AND CODMONEDA = M2.CODMONEDA AND FECHA <= @FECHA) " & _
            "WHERE CF.CODEMPRESA = @VALOR"
        Dim sqlc As SqlConnection = ser.Abrir()
        Try
            Dim da As New SqlDataAdapter(sql, sqlc)
            da.SelectCommand.Parameters.AddWithValue("@VALOR", empresa)
            da.SelectCommand.Parameters.AddWithValue("@MONEDA", moneda)
            da.SelectCommand.Parameters.AddWithValue("@FECHA", If(IsDate(fecha), CDate(fecha), DBNull.Value))
            Dim ds As New DataSet
            da.Fill(ds)
            Return ds
        Finally
            ser.Cerrar(sqlc)
        End Try
    End Function

    ' Si la moneda principal de la empresa usa decimales.
    Public Function DecimalPrincipal(ByVal empresa As Long) As Boolean
        Dim fila() As Object = PrimeraFila("SELECT M.DECIMALES FROM CONFIGURACION CF INNER JOIN MONEDA M ON M.NUMMONEDA = CF.MONEDA1 AND M.CODEMPRESA = CF.CODEMPRESA WHERE CF.CODEMPRESA = @VALOR", empresa)
        Return fila IsNot Nothing AndAlso Not IsDBNull(fila(0)) AndAlso CDbl(fila(0)) <> 0
    End Function

    Public Function Ajuste(ByVal valor As Decimal, ByVal decimales As Integer) As Decimal
        Return Math.Round(valor, decimales, MidpointRounding.AwayFromZero)
    End Function
#End Region

#Region "Acceso y Sistema"
    ' Empresas para el combo del acceso: columnas CODIGO y NOMBRE de la tabla "Table".
    Public Function Empresa() As DataSet
        Return Llenar("SELECT CODEMPRESA AS CODIGO, RTRIM(DESEMPRESA) AS NOMBRE FROM EMPRESA ORDER BY CODEMPRESA")
    End Function

    Public Function Sucursal(ByVal empresa As Long) As DataSet
        Return Llenar("SELECT CODSUCURSAL AS Codigo, RTRIM(DESSUCURSAL) AS Nombre FROM SUCURSAL WHERE CODEMPRESA = @VALOR ORDER BY NUMSUCURSAL", empresa)
    End Function

    ' Lector con el usuario de la empresa; la clave la compara quien llama, que cierra el lector.
    Public Function usuario(ByVal nombre As String, ByVal clave As String, ByVal empresa As Object) As SqlDataReader
        Dim cmd As New SqlCommand("SELECT RTRIM(PASSWORD) AS password, CODUSUARIO AS codigo, DESUSUARIO AS usuario, NIVEL AS nivel, CODEMPRESA AS empresa, CODSUCURSALPERTENECE AS codsucursalpertenece FROM USUARIO WHERE DESUSUARIO = @USUARIO AND CODEMPRESA = @EMPRESA")
        cmd.Parameters.AddWithValue("@USUARIO", If(nombre, ""))
        cmd.Parameters.AddWithValue("@EMPRESA", If(empresa Is Nothing, DBNull.Value, empresa))
        Return Lector(cmd)
    End Function

    Public Function UsuarioSucursal(ByVal empresa As Long, ByVal codSucursal As String) As String
        Return Descripcion_Tabla("DESSUCURSAL", "SUCURSAL", "CODSUCURSAL", codSucursal, empresa)
    End Function

    ' Lector con FECHAACTUALIZACION del sistema.
    Public Function FechaSistema(ByVal codSistema As Long, ByVal empresa As Long) As SqlDataReader
        Dim cmd As New SqlCommand("SELECT FECHAACTUALIZACION FROM SISTEMAS WHERE CODSISTEMAS = @SISTEMA AND CODEMPRESA = @EMPRESA")
        cmd.Parameters.AddWithValue("@SISTEMA", codSistema)
        cmd.Parameters.AddWithValue("@EMPRESA", empresa)
        Return Lector(cmd)
    End Function
#End Region

#Region "Colores"
    ' Los colores de la configuración se guardan como "rojo,verde,azul".
    Public Function ColorRed(ByVal color As String) As Integer
        Return Componente(color, 0)
    End Function

    Public Function ColorGreen(ByVal color As String) As Integer
        Return Componente(color, 1)
    End Function

    Public Function ColorBlue(ByVal color As String) As Integer
        Return Componente(color, 2)
    End Function

    Private Function Componente(ByVal color As String, ByVal indice As Integer) As Integer
        Dim partes() As String = If(color, "").Split(","c)
        If partes.Length <= indice Then Return 0
        Return CInt(Val(partes(indice)))
    End Function
#End Region

End Class
