Imports Xunit
Imports Servicios

Public Class TextoTest

    ''' <summary>Abre el documento desde el menú Archivo > Ver Documento, eligiéndolo en su diálogo.</summary>
    Private Shared Function Abrir(ByVal documento As String) As Texto
        Sesion.Iniciar()
        Using c As Contestador = (New Contestador()).Escribir(documento)
            MDI.mnuTexto.PerformClick()
        End Using
        Application.DoEvents()
        Return MDI.MdiChildren.OfType(Of Texto).Single(Function(t) t.direccion = documento)
    End Function

    Private Shared Function Archivo(ByVal extension As String, ByVal contenido As String) As String
        Dim ruta As String = IO.Path.Combine(IO.Path.GetTempPath(), Unico("doc") & extension)
        IO.File.WriteAllText(ruta, contenido)
        Return ruta
    End Function

    Private Const Rtf As String = "{\rtf1\ansi\deff0{\fonttbl{\f0 Arial;}}\f0\fs20 Informe {\b de prueba}\par}"

    <Fact>
    Public Sub MuestraDocumentosDeTextoYRtf()
        ' Sin elegir un archivo, Ver Documento no abre nada.
        Sesion.Iniciar()
        Dim antes() As Form = MDI.MdiChildren
        Using c As New Contestador(DialogResult.Cancel)
            MDI.mnuTexto.PerformClick()
        End Using
        Assert.Empty(MDI.MdiChildren.Except(antes))
        Dim f As Texto = Abrir(Archivo(".txt", "Linea uno" & vbLf & "{\rtf1 no es rtf}"))
        Assert.Equal("Linea uno" & vbLf & "{\rtf1 no es rtf}", f.RichTextBox1.Text)
        f.Close()
        f = Abrir(Archivo(".rtf", Rtf))
        Assert.Equal("Informe de prueba", f.RichTextBox1.Text.TrimEnd())
        ' Archivo > Abrir > En Disco muestra otro documento.
        Dim otro As String = Archivo(".rtf", Rtf.Replace("Informe", "Otro"))
        Using c As Contestador = (New Contestador()).Escribir(otro)
            f.MenuItem3.PerformClick()
        End Using
        Assert.Equal("Otro de prueba", f.RichTextBox1.Text.TrimEnd())
        Assert.Equal(otro, f.direccion)
        ' Limpiar deja la vista vacía.
        f.MenuItem8.PerformClick()
        Assert.Equal("", f.RichTextBox1.Text)
        Assert.Equal("", f.direccion)
        ' Archivo > Salir cierra el visor.
        f.MenuItem5.PerformClick()
        Assert.DoesNotContain(f, MDI.MdiChildren)
    End Sub

    ''' <summary>Exporta el documento RTF de prueba con el tipo de archivo elegido en el diálogo y
    ''' devuelve lo escrito (un visor por exportación: el diálogo de Mono guarda su respuesta anterior
    ''' y el Contestador no lo vuelve a atender).</summary>
    Private Shared Function Exportar(ByVal filtro As Integer, ByVal extension As String) As String
        Dim f As Texto = Abrir(Archivo(".rtf", Rtf))
        Dim destino As String = IO.Path.Combine(IO.Path.GetTempPath(), Unico("exp") & extension)
        f.SaveFileDialog1.FilterIndex = filtro
        Using c As Contestador = (New Contestador()).Escribir(destino)
            f.MenuItem6.PerformClick()
        End Using
        f.Close()
        Return IO.File.ReadAllText(destino)
    End Function

    <Fact>
    Public Sub ExportaEnElFormatoDelFiltroElegido()
        Assert.StartsWith("{\rtf", Exportar(1, ".rtf"))
        Assert.Equal("Informe de prueba", Exportar(3, ".txt").TrimEnd())
    End Sub

End Class
