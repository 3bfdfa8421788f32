Imports Xunit
Imports Servicios

Public Class TextoTest

    ''' <summary>Abre el visor con el documento, como lo abre el menú Archivo > Ver Documento.</summary>
    Private Shared Function Abrir(ByVal documento As String) As Texto
        Sesion.Iniciar()
        Dim f As New Texto
        f.direccion = documento
        f.MdiParent = MDI
        f.Show()
        Application.DoEvents()
        Return f
    End Function

    Private Shared Function Archivo(ByVal extension As String, ByVal contenido As String) As String
        Dim ruta As String = IO.Path.Combine(IO.Path.GetTempPath(), Unico("doc") & extension)
        IO.File.WriteAllText(ruta, contenido)
        Return ruta
    End Function

    Private Const Rtf As String = "{\rtf1\ansi\deff0{\fonttbl{\f0 Arial;}}\f0\fs20 Informe {\b de prueba}\par}"

    <Fact>
    Public Sub MuestraDocumentosDeTextoYRtf()
        Dim f As Texto = Abrir(Archivo(".txt", "Linea uno" & vbLf & "{\rtf1 no es rtf}"))
        Assert.Equal("Linea uno" & vbLf & "{\rtf1 no es rtf}", f.RichTextBox1.Text)
        f.Close()
        f = Abrir(Archivo(".rtf", Rtf))
        Assert.Equal("Informe de prueba", f.RichTextBox1.Text.TrimEnd())
        ' Archivo > Abrir > En Disco muestra otro documento.
        Dim otro As String = Archivo(".rtf", Rtf.Replace("Informe", "Otro"))
        Using b As New ElectorBusqueda(DialogResult.OK) With {.Archivo = otro, .Dialogo = f.OpenFileDialog1}
            f.MenuItem3.PerformClick()
        End Using
        Assert.Equal("Otro de prueba", f.RichTextBox1.Text.TrimEnd())
        Assert.Equal(otro, f.direccion)
        ' Limpiar deja la vista vacía.
        f.MenuItem8.PerformClick()
        Assert.Equal("", f.RichTextBox1.Text)
        Assert.Equal("", f.direccion)
        f.Close()
    End Sub

    <Fact>
    Public Sub ExportaEnElFormatoDelFiltroElegido()
        Dim f As Texto = Abrir(Archivo(".rtf", Rtf))
        Dim comoRtf As String = IO.Path.Combine(IO.Path.GetTempPath(), Unico("exp") & ".rtf")
        Dim comoTexto As String = IO.Path.Combine(IO.Path.GetTempPath(), Unico("exp") & ".txt")
        Using b As New ElectorBusqueda(DialogResult.OK) With {.Archivo = comoRtf, .Dialogo = f.SaveFileDialog1, .Filtro = 1}
            f.MenuItem6.PerformClick()
        End Using
        Assert.StartsWith("{\rtf", IO.File.ReadAllText(comoRtf))
        Using b As New ElectorBusqueda(DialogResult.OK) With {.Archivo = comoTexto, .Dialogo = f.SaveFileDialog1, .Filtro = 3}
            f.MenuItem6.PerformClick()
        End Using
        Assert.Equal("Informe de prueba", IO.File.ReadAllText(comoTexto).TrimEnd())
        ' Cancelar no escribe nada.
        Dim ninguno As String = IO.Path.Combine(IO.Path.GetTempPath(), Unico("exp") & ".rtf")
        Using b As New ElectorBusqueda(DialogResult.Cancel) With {.Archivo = ninguno, .Dialogo = f.SaveFileDialog1}
            f.MenuItem6.PerformClick()
        End Using
        Assert.False(IO.File.Exists(ninguno))
        f.Close()
    End Sub

End Class
