Imports System.Data.SqlClient

''' <summary>
''' Parámetros contables de la empresa. El lector se devuelve abierto: al cerrarlo quien lo lee
''' se cierra también la conexión.
''' </summary>
Public Class ConParametros

#Region "Atributos"
    Private ser As New BD.ABD
    Private sqlc As New SqlConnection
    Private cmd As New SqlCommand
    Private sql As String
    Private dr As SqlDataReader
#End Region

#Region "BuscarParametro"
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    'Cuentas contables de compra y temporales de la empresa
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Public Function BuscarParametro(ByVal codEmpresa As Long) As SqlDataReader

        ser.Abrir(sqlc)

        sql = ""
        sql = "SELECT ISNULL(P.CUENTACOMPRA, 0) AS CUENTACOMPRA, ISNULL(P.CUENTATEMPORAL1, 0) AS CUENTATEMPORAL1, " & _
              "ISNULL(P.CUENTATEMPORAL2, 0) AS CUENTATEMPORAL2, ISNULL(P.CUENTATEMPORAL3, 0) AS CUENTATEMPORAL3, " & _
              "ISNULL(P.CUENTATEMPORAL4, 0) AS CUENTATEMPORAL4 " & _
              "FROM PARAMETROS P WHERE P.CODEMPRESA = @CODEMPRESA"

        cmd.Connection = sqlc
        cmd.CommandText = sql
        cmd.Parameters.Clear()
        cmd.Parameters.AddWithValue("@CODEMPRESA", codEmpresa)
        ' Al cerrar el lector se cierra la conexion.
        dr = cmd.ExecuteReader(CommandBehavior.CloseConnection)
        Return dr

    End Function
#End Region

End Class
