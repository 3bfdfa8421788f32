Imports Xunit
Imports Servicios

Public Class MDIServiciosTest

    <Fact>
    Public Sub LaVentanaPrincipalAbreLosFormulariosComoHijos()
        Dim f As Texto
        Using c As New Contestador()
            f = Sesion.Abrir(Of Texto)()
        End Using
        Assert.Same(MDI, f.MdiParent)
        f.Close()
    End Sub

End Class
