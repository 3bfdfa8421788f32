Partial Public Class Cliente
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Carga el cliente de código parametro cuando el número tecleado ya existe (TextBox1_Validated):
    ''' deja su código en TextBox1.Tag y su número en TextBox1.
    ''' </summary>
    Private Sub AsignarDataBindsBuscar(ByVal parametro As Long)
        Dim dt As DataTable
        dt = sentCliente.DsRecorrerDescripcion(parametro)
        If dt.Rows.Count > 0 Then
            TextBox1.Tag = dt.Rows(0).Item("CODCLIENTE")
            TextBox1.Text = dt.Rows(0).Item("NUMCLIENTE")
        End If
        dt.Dispose()
    End Sub

End Class
