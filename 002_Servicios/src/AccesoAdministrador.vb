Imports System.Data.SqlClient

''' <summary>
''' Autorización del administrador (descuentos del Presupuesto). NivelDevuelto queda en 1 cuando el
''' usuario y la clave son de un usuario de nivel 1 de la empresa; en 0 si no, o si se cancela.
''' </summary>
Public Class AccesoAdministrador

    Public NivelDevuelto As Integer = 0
    Dim codusu As New Funcion.Funcion
    Dim dr As SqlDataReader

    Private Sub cmdAceptar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAceptar.Click
        NivelDevuelto = 0
        dr = codusu.usuario(TextBox1.Text, TextBox2.Text, EmpCodigo)
        Try
            If dr.Read() AndAlso TextBox2.Text = dr.Item("password") AndAlso CInt(dr.Item("nivel")) = 1 Then
                NivelDevuelto = 1
            End If
        Catch ex As Exception
            NivelDevuelto = 0
        Finally
            dr.Close()
        End Try
        If NivelDevuelto = 1 Then
            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
        Else
            MsgBox("Usuario o clave de administrador no válidos", MsgBoxStyle.Information, "Error")
            TextBox2.Text = ""
            TextBox1.Focus()
        End If
    End Sub

End Class
