Imports Xunit

Public Class TxtContaTest

    <Fact>
    Public Sub TeclearUnaCuentaPorSuMascara()
        Using f As New Form, c As New TextConta.TxtConta
            f.Controls.Add(c)
            c.Mask = "#&##&##&##&###"
            Digitar(c, "1x0101*01001")
            Assert.Equal("1.01.01.01.001", c.Text)
            Assert.Equal("1010101001", c.Cuenta)

            ' Un número guardado (o el de la búsqueda) se muestra con la máscara.
            c.SetText("10101")
            Assert.Equal("1.01.01", c.Text)
            c.SetText(c.Text)
            Assert.Equal("1.01.01", c.Text)
            Assert.Equal("10101", c.Cuenta)

            ' Cuenta inexistente: el formulario la vacía con Reset.
            c.Reset = True
            Assert.Equal("", c.Text)
            Assert.Equal("", c.Cuenta)
        End Using
    End Sub

End Class
