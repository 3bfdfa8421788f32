Imports System.Data.SqlClient

''' <summary>
''' Datos de los clientes: zonas, contactos, cuentas bancarias y datos del cliente. Las tablas
''' devueltas son campos que se vacían y se vuelven a llenar en cada llamada.
''' </summary>
Public Class Clientes

#Region "Atributos"
    Private ser As New BD.ABD
    Private sqlc As New SqlConnection
    Private cmd As New SqlCommand
    Private sql As String
    Private da As SqlDataAdapter
    Private dtDescripcion As New DataTable("DESCRIPCION")
    Private dtZona As New DataTable("ZONA")
    ' Los nombres CONTACTO y DATOS son los MappingName de los estilos de las grillas del formulario.
    Private dtContacto As New DataTable("CONTACTO")
    Private dtDatos As New DataTable("DATOS")
#End Region

#Region "Zona"
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    'Zonas de la empresa para el combo del cliente
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Public Function Zona(ByVal codEmpresa As Long) As DataTable

        dtZona.Rows.Clear()
        ser.Abrir(sqlc)

        sql = ""
        sql = "SELECT Z.CODZONA AS CODIGO, RTRIM(Z.DESZONA) AS DESCRIPCION FROM ZONA Z WHERE Z.CODEMPRESA = @CODEMPRESA ORDER BY Z.DESZONA"
        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@CODEMPRESA", codEmpresa)
            da = New SqlDataAdapter(cmd)
            da.Fill(dtZona)
        Catch ex As Exception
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

        dtContacto.Rows.Clear()
        ser.Abrir(sqlc)

        sql = ""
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

        dtDatos.Rows.Clear()
        ser.Abrir(sqlc)

        sql = ""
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

        dtDescripcion.Rows.Clear()
        ser.Abrir(sqlc)

        sql = ""
        sql = "SELECT C.CODCLIENTE, RTRIM(C.NUMCLIENTE) AS NUMCLIENTE, ISNULL(C.MAYORISTA, 0) AS MAYORISTA FROM CLIENTES C WHERE C.CODCLIENTE = @CODCLIENTE"
        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@CODCLIENTE", codCliente)
            da = New SqlDataAdapter(cmd)
            da.Fill(dtDescripcion)
        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            ser.Cerrar(sqlc)
        End Try
        Return dtDescripcion

    End Function
#End Region

End Class
