Imports System.Data.SqlClient

''' <summary>
''' Alta de un cliente de mostrador desde la Orden de Trabajo y la Recepción ("+" en el cliente).
''' Quien lo abre pone el número tecleado en TextBox2; con Aceptar el cliente queda grabado con ese
''' número y el diálogo devuelve OK, y quien lo abrió vuelve a validar el número.
''' </summary>
Public Class ClienteMostrador

    Private Sub _Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        If TextBox2.Text.Trim = "" Then
            TextBox2.Focus()
        Else
            TextBox4.Focus()
        End If
    End Sub

    Private Sub cmdAceptar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAceptar.Click
        Dim respuesta As String
        respuesta = GrabarCliente(TextBox2.Text, TextBox4.Text, TextBox5.Text, TextBox6.Text, TextBox7.Text)
        If respuesta <> "0" Then
            Mensaje(respuesta)
            TextBox2.Focus()
        Else
            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
        End If
    End Sub

    '<<Función GrabarCliente>>
    '<<Descripción: Graba un cliente nuevo de la empresa con el número dado. Devuelve "0" si lo grabó,
    '               si no, el mensaje para el usuario>>
    Friend Shared Function GrabarCliente(ByVal numero As String, ByVal apellido As String, ByVal nombre As String, _
                                         ByVal cedula As String, ByVal telefono As String) As String
        Dim ser As New BD.ABD
        Dim sqlc As New SqlConnection
        Dim cmd As New SqlCommand
        Dim sql As String

        numero = numero.Trim
        If numero = "" Then Return "Ingrese el número del cliente"
        If apellido.Trim = "" And nombre.Trim = "" Then Return "Ingrese el nombre del cliente"
        Try
            ser.Abrir(sqlc)
            cmd.Connection = sqlc
            cmd.Parameters.Add("@CODEMPRESA", SqlDbType.Decimal).Value = EmpCodigo
            cmd.Parameters.Add("@NUMCLIENTE", SqlDbType.VarChar, 20).Value = numero
            cmd.CommandText = "SELECT COUNT(*) FROM CLIENTES WHERE CODEMPRESA = @CODEMPRESA AND NUMCLIENTE = @NUMCLIENTE"
            If CInt(cmd.ExecuteScalar()) > 0 Then Return "El número de cliente ya existe"

            sql = "INSERT INTO CLIENTES (CODCLIENTE, NUMCLIENTE, APELLIDO, NOMBRE, NUMCEDULA, TELEFONO, FECHAINGRESO, CODEMPRESA) " & _
                  "SELECT ISNULL(MAX(CODCLIENTE), 0) + 1, @NUMCLIENTE, @APELLIDO, @NOMBRE, @NUMCEDULA, @TELEFONO, GETDATE(), @CODEMPRESA FROM CLIENTES"
            cmd.Parameters.Add("@APELLIDO", SqlDbType.VarChar, 100).Value = apellido.Trim
            cmd.Parameters.Add("@NOMBRE", SqlDbType.VarChar, 100).Value = nombre.Trim
            cmd.Parameters.Add("@NUMCEDULA", SqlDbType.VarChar, 30).Value = cedula.Trim
            cmd.Parameters.Add("@TELEFONO", SqlDbType.VarChar, 50).Value = telefono.Trim
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()
            Return "0"
        Catch ex As Exception
            Return "No se pudo grabar el cliente: " & ex.Message
        Finally
            ser.Cerrar(sqlc)
        End Try
    End Function

End Class
