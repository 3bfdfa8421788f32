Imports System.Data.SqlClient

''' <summary>
''' Datos de los usuarios del sistema: los módulos adquiridos que se registran por empresa y
''' sistema. Una sola conexión y un solo comando por instancia.
''' </summary>
Public Class sentUsuarios

#Region "Atributos"
    Private ser As New BD.ABD
    Private sqlc As New SqlConnection
    Private cmd As New SqlCommand
    Private myTrans As SqlTransaction
    Private sql As String
#End Region

#Region "InsertarModulos"
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    'Registra un modulo adquirido del sistema. Si ya esta registrado
    'para la empresa y el sistema no se vuelve a insertar, asi la
    'verificacion puede repetirse.
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Public Function InsertarModulos(ByVal codEmpresa As Long, ByVal codUsuario As Long, ByVal codSistema As Long, ByVal modulo As String) As Boolean

        ser.Abrir(sqlc)

        myTrans = sqlc.BeginTransaction(IsolationLevel.ReadCommitted, "InsertarModulos")
        cmd.Connection = sqlc
        cmd.Transaction = myTrans

        Try
            sql = ""
            sql = "IF NOT EXISTS (SELECT CODMODULO FROM MODULOS WHERE CODEMPRESA = @CODEMPRESA AND CODSISTEMAS = @CODSISTEMAS AND DESMODULO = @DESMODULO) " & _
                  "BEGIN " & _
                  "DECLARE @CODIGO AS NUMERIC(18) " & _
                  "SET @CODIGO = (SELECT ISNULL(MAX(CODMODULO), 0) + 1 FROM MODULOS) " & _
                  "INSERT INTO MODULOS(CODMODULO, CODEMPRESA, CODSISTEMAS, DESMODULO, CODUSUARIO, FECGRA) " & _
                  "VALUES(@CODIGO, @CODEMPRESA, @CODSISTEMAS, @DESMODULO, @CODUSUARIO, GETDATE()) " & _
                  "END"
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@CODEMPRESA", codEmpresa)
            cmd.Parameters.AddWithValue("@CODSISTEMAS", codSistema)
            cmd.Parameters.AddWithValue("@DESMODULO", If(modulo, ""))
            cmd.Parameters.AddWithValue("@CODUSUARIO", codUsuario)
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()
            myTrans.Commit()
            Return True
        Catch ex As Exception
            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            'Deshacer la transacion ocurrida
            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            Try
                myTrans.Rollback("InsertarModulos")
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

End Class
