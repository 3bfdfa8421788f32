Imports Xunit

Public Class FechaTest

    ' Teclea como lo haría el usuario: KeyPress y, si el control no lo consume, el carácter entra.
    Private Class FechaTecleada
        Inherits Fecha.Fecha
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
    Public Sub TeclearUnaFechaYLaCadenaQueRecibeElSQL()
        Using f As New Form, c As New FechaTecleada
            f.Controls.Add(c)
            ' Como Principal.AsignarEventos con FORMATOFECHA "dd/MM/yyyy".
            c.Separador = "dd/MM/yyyy".Substring(2, 1)
            c.Refresh()
            c.Teclear("15x0a32026")
            c.Salir()
            Assert.Equal("15/03/2026", c.Text)
            Assert.Equal("15/03/2026", c.FechaCadena)
            Assert.Equal(New Date(2026, 3, 15), Date.Parse(c.FechaCadena))
            Assert.Equal(New Date(2026, 3, 15), c.FechaDate)
            Assert.Equal("0", c.Mensaje)

            ' Lo que asignan los formularios (Now.ToShortDateString es d/M/yyyy en es-AR) sale dd/MM/yyyy.
            c.Text = New Date(2026, 1, 5).ToShortDateString
            Assert.Equal("05/01/2026", c.FechaCadena)

            ' El asterisco pone la fecha del día y lo avisa.
            c.Teclear("*")
            Assert.Equal(Date.Today, c.FechaDate)
            Assert.Equal("Fecha actual", c.Mensaje)
        End Using
    End Sub

    <Fact>
    Public Sub UnaFechaInvalidaSeBorraYAvisa()
        Using f As New Form, c As New FechaTecleada
            f.Controls.Add(c)
            c.Teclear("31022026")
            Assert.Equal("31/02/2026", c.Text)
            Assert.Equal("", c.FechaCadena)
            c.Salir()
            Assert.Equal("", c.Text)
            Assert.Equal("Fecha no valida", c.Mensaje)

            ' Vacía cuenta como sin fecha para los filtros de los informes (Text.Trim.Length = 0).
            c.ResetText()
            Assert.Equal("0", c.Mensaje)
            Assert.Equal(0, c.Text.Trim.Length)
        End Using
    End Sub

End Class
