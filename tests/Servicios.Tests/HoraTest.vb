Imports Xunit

''' <summary>
''' Drives a Hora.Hora control key by key, then checks its text and the strings derived from it
''' after leaving the control.
''' </summary>
Public Class HoraTest

    ' Teclea como el teclado: cada carácter llega al control como WM_CHAR.
    Private Class HoraTecleada
        Inherits Hora.Hora
        Public Sub Teclear(ByVal texto As String)
            For Each c As Char In texto
                ' WndProc is called directly with the character code in WParam, so the control's
                ' own key filtering runs without a real keyboard.
                Dim m As Message = Message.Create(Handle, &H102, New IntPtr(AscW(c)), IntPtr.Zero)
                WndProc(m)
            Next
        End Sub
        Public Sub Salir()
            ' OnValidated is raised by hand because no focus change happens in the test.
            OnValidated(EventArgs.Empty)
        End Sub
    End Class

    <Fact>
    Public Sub TeclearUnaHoraYLeerSuValor()
        Using f As New Form, h As New HoraTecleada
            f.Controls.Add(h)
            h.Separador = ":"
            h.ResetText()
            h.Teclear("1a2x30")
            h.Salir()
            Assert.Equal("12:30", h.Text)
            Assert.Equal("12:30", h.FechaCadena)
            Assert.Equal("19000101 12:30:00", h.FechaANSI)
            Assert.Equal("0", h.Mensaje)
        End Using
    End Sub

    <Fact>
    Public Sub NoAdmiteMasDeCincoCaracteres()
        Using f As New Form, h As New HoraTecleada
            f.Controls.Add(h)
            h.Separador = ":"
            h.ResetText()
            ' With the separator, the text is full at five characters, so the fifth and sixth
            ' digits are dropped.
            h.Teclear("123045")
            Assert.Equal("12:30", h.Text)
        End Using
    End Sub

End Class
