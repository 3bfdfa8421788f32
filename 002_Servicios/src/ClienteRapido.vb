Imports System.Data.SqlClient

''' <summary>
''' Alta rápida de un cliente desde el Presupuesto ("+" en el cliente). Propone el número siguiente;
''' con Aceptar graba el cliente y devuelve OK; quien lo abrió lee TextBox1 (número), TextBox3
''' (apellido) y TextBox2 (nombre).
''' </summary>
Public Class ClienteRapido

    Public codSucursal As Long
    Public win As WinPopup.WinPopup

    Private Sub _Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim ser As New BD.ABD
        Dim sqlc As New SqlConnection
        Dim cmd As New SqlCommand
        Try
            ' Número siguiente a los números de cliente que son sólo dígitos.
            ser.Abrir(sqlc)
            cmd.Connection = sqlc
            cmd.CommandText = "SELECT ISNULL(MAX(CAST(NUMCLIENTE AS NUMERIC(18,0))), 0) + 1 FROM CLIENTES " & _
                              "WHERE CODEMPRESA = @CODEMPRESA AND ISNUMERIC(NUMCLIENTE) = 1"
            cmd.Parameters.Add("@CODEMPRESA", SqlDbType.Decimal).Value = EmpCodigo
            TextBox1.Text = CStr(cmd.ExecuteScalar())
        Catch ex As Exception
            TextBox1.Text = ""
        Finally
            ser.Cerrar(sqlc)
        End Try
    End Sub

    Private Sub _Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        TextBox3.Focus()
    End Sub

    Private Sub Mensaje(ByVal mensaje_desplegar As String)
        If win Is Nothing Then
            Principal.Mensaje(mensaje_desplegar)
            Exit Sub
        End If
        win.WinPopupTitulo = "OndaNet"
        win.WinPopupMensaje = mensaje_desplegar
        win.WinPopupAutoHide = True
        win.WinPopupGosthSpeed = 25
        win.WinPopupAutoShow = True
        win.WinPopupGosth = True
    End Sub

    Private Sub cmdAceptar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAceptar.Click
        Dim respuesta As String
        respuesta = ClienteMostrador.GrabarCliente(TextBox1.Text, TextBox3.Text, TextBox2.Text, TextBox4.Text, TextBox5.Text)
        If respuesta <> "0" Then
            Mensaje(respuesta)
            TextBox1.Focus()
        Else
            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
        End If
    End Sub

End Class
