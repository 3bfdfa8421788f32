Imports Xunit

Public Class TxtMonedaTest

    <Fact>
    Public Sub TeclearUnImporteConLosDecimalesConfigurados()
        Using f As New Form, c As New TxtMoneda.TxtMoneda
            f.Controls.Add(c)
            ' CANDECIMALESIMPORTE llega como texto.
            c.TxtMonedaDecimales = "2"
            ' Digitar types one character at a time. The result "123,45" shows that the letter and
            ' the second comma are rejected and that the sixth digit is dropped, because two
            ' decimals are already there.
            Digitar(c, "12a3,4,56")
            Assert.Equal("123,45", c.Text)
            Validar(c)
            Assert.Equal(123.45D, CDec(c.Text))
            ' Text uses a comma for decimals, while TxtMonedaBase holds the same amount with a
            ' dot.
            Assert.Equal("123.45", c.TxtMonedaBase)

            c.Text = "7"
            Validar(c)
            ' Validating pads a whole number to the configured two decimals.
            Assert.Equal("7,00", c.Text)
            Assert.Equal("7.00", c.TxtMonedaBase)

            ' Un solo signo menos, al comienzo.
            c.Text = ""
            ' A minus typed after a digit, or a second minus at position 0, is rejected, so only
            ' one leading sign survives.
            Digitar(c, "5-")
            c.SelectionStart = 0
            Digitar(c, "-")
            c.SelectionStart = 0
            Digitar(c, "-")
            Assert.Equal("-5", c.Text)
        End Using
    End Sub

    <Fact>
    Public Sub TextoSQLMuestraLosValoresDeLaBase()
        Using c As New TxtMoneda.TxtMoneda
            ' Here the decimals are set as an Integer rather than as text.
            c.TxtMonedaDecimales = 2
            c.TextoSQL(1234.5D)
            Assert.Equal("1234,50", c.Text)
            ' Val stops at the comma, so only the integer part 1234 is read.
            Assert.Equal(1234, Val(c.Text))
            c.TextoSQL(c.Text)
            Assert.Equal("1234,50", c.Text)
            Assert.Equal("1234.50", c.TxtMonedaBase)

            c.TxtMonedaDecimales = 0
            c.TextoSQL("2,5")
            ' With zero decimals, "2,5" is rounded to "3".
            Assert.Equal("3", c.Text)
            c.TextoSQL(DBNull.Value)
            ' A DBNull from the database shows as "0", and the base value compares equal to zero.
            Assert.Equal("0", c.Text)
            Assert.True(c.TxtMonedaBase = 0)
        End Using
    End Sub

End Class
