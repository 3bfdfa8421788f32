Imports Xunit

Public Class FechaTest

    <Fact>
    Public Sub TeclearUnaFechaYLaCadenaQueRecibeElSQL()
        Using f As New Form, c As New Fecha.Fecha
            f.Controls.Add(c)
            ' Como Principal.AsignarEventos con FORMATOFECHA "dd/MM/yyyy".
            c.Separador = "dd/MM/yyyy".Substring(2, 1)
            c.Refresh()
            Digitar(c, "15x0a32026")
            Validar(c)
            Assert.Equal("15/03/2026", c.Text)
            Assert.Equal("15/03/2026", c.FechaCadena)
            Assert.Equal(New Date(2026, 3, 15), Date.Parse(c.FechaCadena))
            Assert.Equal(New Date(2026, 3, 15), c.FechaDate)
            Assert.Equal("0", c.Mensaje)

            ' Lo que asignan los formularios (Now.ToShortDateString es d/M/yyyy en es-AR) sale dd/MM/yyyy.
            c.Text = New Date(2026, 1, 5).ToShortDateString
            Assert.Equal("05/01/2026", c.FechaCadena)

            ' El asterisco pone la fecha del día y lo avisa.
            Digitar(c, "*")
            Assert.Equal(Date.Today, c.FechaDate)
            Assert.Equal("Fecha actual", c.Mensaje)
        End Using
    End Sub

    <Fact>
    Public Sub UnaFechaInvalidaSeBorraYAvisa()
        Using f As New Form, c As New Fecha.Fecha
            f.Controls.Add(c)
            Digitar(c, "31022026")
            Assert.Equal("31/02/2026", c.Text)
            Assert.Equal("", c.FechaCadena)
            Validar(c)
            Assert.Equal("", c.Text)
            Assert.Equal("Fecha no valida", c.Mensaje)

            ' Vacía cuenta como sin fecha para los filtros de los informes (Text.Trim.Length = 0).
            c.ResetText()
            Assert.Equal("0", c.Mensaje)
            Assert.Equal(0, c.Text.Trim.Length)
        End Using
    End Sub

End Class
