Imports System.Data.SqlClient

''' <summary>
''' Datos de las tasas de IVA.
''' </summary>
Public Class IVA

#Region "Atributos"
    Private ser As New BD.ABD
    Private sqlc As New SqlConnection
    Private cmd As New SqlCommand
    Private sql As String
    Private da As SqlDataAdapter
    Private ds As DataSet
    Private dtDescripcion As DataTable
#End Region

#Region "DsRecorrerDescripcion"
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    'Descripcion, porcentaje y coeficiente de un IVA. Se devuelve la
    'tabla del IVA pedido (una fila con su CODIVA); su relacion
    '"Table" lleva a los datos encontrados, asi los enlaces
    '"Table.PORCENTAJEIVA" y "Table.COHEFICIENTE" hechos sobre la
    'tabla devuelta muestran los datos, o nada si no existe el IVA.
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Public Function DsRecorrerDescripcion(ByVal codIva As Long, ByVal codEmpresa As Long) As DataTable

        ds = New DataSet
        dtDescripcion = ds.Tables.Add("IVA")
        ser.Abrir(sqlc)

        sql = ""
        sql = "SELECT I.CODIVA, RTRIM(I.NUMIVA) AS NUMIVA, RTRIM(I.DESIVA) AS DESIVA, " & _
              "ISNULL(I.PORCENTAJEIVA, 0) AS PORCENTAJEIVA, ISNULL(I.COHEFICIENTE, 0) AS COHEFICIENTE " & _
              "FROM IVA I WHERE I.CODIVA = @CODIVA AND I.CODEMPRESA = @CODEMPRESA"
        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@CODIVA", codIva)
            cmd.Parameters.AddWithValue("@CODEMPRESA", codEmpresa)
            da = New SqlDataAdapter(cmd)
            da.Fill(ds, "Table")
            dtDescripcion.Columns.Add("CODIVA", ds.Tables("Table").Columns("CODIVA").DataType)
            dtDescripcion.Rows.Add(codIva)
            ds.Relations.Add("Table", dtDescripcion.Columns("CODIVA"), ds.Tables("Table").Columns("CODIVA"), False)
        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            ser.Cerrar(sqlc)
        End Try
        Return dtDescripcion

    End Function
#End Region

End Class
