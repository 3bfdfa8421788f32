Imports Xunit

Public Class TxtMonedaTest

    ' Teclea como lo haría el usuario: KeyPress y, si el control no lo consume, el carácter entra.
    Private Class MonedaTecleada
        Inherits TxtMoneda.TxtMoneda
        Public Sub Teclear(ByVal texto As String)
            For Each c As Char In texto
                Dim e As New KeyPressEventArgs(c)
                OnKeyPress(e)
                If Not e.Handled Then SelectedText = c
            Next
        End Sub
        Public Sub Salir()
            OnValidated(EventArgs.Empty)
        End Sub
    End Class

    <Fact>
    Public Sub TeclearUnImporteConLosDecimalesConfigurados()
        Using f As New Form, c As New MonedaTecleada
            f.Controls.Add(c)
            ' CANDECIMALESIMPORTE llega como texto.
            c.TxtMonedaDecimales = "2"
            c.Teclear("12a3,4,56")
            Assert.Equal("123,45", c.Text)
            c.Salir()
            Assert.Equal(123.45D, CDec(c.Text))
            Assert.Equal("123.45", c.TxtMonedaBase)

            c.Text = "7"
            c.Salir()
            Assert.Equal("7,00", c.Text)
            Assert.Equal("7.00", c.TxtMonedaBase)
        End Using
    End Sub

    <Fact>
    Public Sub TextoSQLMuestraLosValoresDeLaBase()
        Using c As New TxtMoneda.TxtMoneda
            c.TxtMonedaDecimales = 2
            c.TextoSQL(1234.5D)
            Assert.Equal("1234,50", c.Text)
            Assert.Equal(1234, Val(c.Text))
            c.TextoSQL(c.Text)
            Assert.Equal("1234,50", c.Text)
            Assert.Equal("1234.50", c.TxtMonedaBase)

            c.TxtMonedaDecimales = 0
            c.TextoSQL("2,5")
            Assert.Equal("3", c.Text)
            c.TextoSQL(DBNull.Value)
            Assert.Equal("0", c.Text)
            Assert.True(c.TxtMonedaBase = 0)
        End Using
    End Sub

End Class
