Imports Xunit
Imports Servicios

Public Class MDIServiciosTest

    ''' <summary>
    ''' Cada entrada de los menús Maestros, Servicios e Informes abre su formulario (el del mismo
    ''' nombre que la entrada) como hijo de la ventana principal, sin excepción.
    ''' </summary>
    <Fact>
    Public Sub CadaEntradaDelMenuAbreSuFormularioComoHijo()
        Sesion.Iniciar()
        Dim fallas As New List(Of String)
        For Each menu As ToolStripMenuItem In New ToolStripMenuItem() {MDI.mnuMaestros, MDI.mnuServicios, MDI.mnuInformes}
            For Each entrada As ToolStripMenuItem In menu.DropDownItems
                Dim nombre As String = entrada.Name.Substring(3)
                Dim antes() As Form = MDI.MdiChildren
                Try
                    Using c As New Contestador()
                        entrada.PerformClick()
                        Application.DoEvents()
                    End Using
                    Dim nuevos() As Form = MDI.MdiChildren.Except(antes).ToArray()
                    If nuevos.Length <> 1 OrElse nuevos(0).GetType().Name <> nombre Then
                        fallas.Add(entrada.Text & ": " & String.Join(",", nuevos.Select(Function(f) f.GetType().Name)))
                    End If
                    For Each f As Form In nuevos
                        Using c As New Contestador(DialogResult.No)
                            f.Close()
                        End Using
                    Next
                Catch ex As Exception
                    fallas.Add(entrada.Text & ": " & ex.ToString())
                End Try
            Next
        Next
        Assert.Empty(fallas)
    End Sub

    ''' <summary>
    ''' Las acciones del menú Archivo: registrar los módulos de ElriVo.xml, cargar los parámetros
    ''' contables, volver a aplicar letras y colores a los formularios abiertos, y la presentación.
    ''' </summary>
    <Fact>
    Public Sub LasAccionesDelMenuArchivo()
        Sesion.Iniciar()
        NumSistemas = 10
        MDI.mnuVerificarModulos.PerformClick()
        Assert.Equal("Módulos verificados correctamente", MDI.WinPopup1.WinPopupMensaje)
        ' Repetir la verificación no duplica los módulos.
        MDI.mnuVerificarModulos.PerformClick()
        Assert.Equal(1, CInt(Sql("SELECT COUNT(*) FROM MODULOS WHERE DESMODULO = 'Recepcion' AND CODEMPRESA = 1")))
        Assert.Equal(8, CInt(Sql("SELECT COUNT(*) FROM MODULOS WHERE CODEMPRESA = 1")))

        MDI.mnuParametrosContables.PerformClick()
        Assert.Equal({"1", "2", "5", "3", "4"}, {CUENTAMERCADERIA, CUENTACOSTO, CUENTAVENTA, CUENTAPROVEEDOR, CUENTACLIENTE})

        Dim f As MovimientoPresupuesto = Sesion.Abrir(Of MovimientoPresupuesto)()
        Try
            Dim etiqueta As Label = f.Controls.Cast(Of Control).SelectMany(Function(c) {c}.Concat(c.Controls.Cast(Of Control))).OfType(Of Label).First(Function(l) l.GetType() Is GetType(Label))
            etiqueta.Font = New Font("Microsoft Sans Serif", 20)
            MDI.mnuActualizaFormulario.PerformClick()
            Assert.Equal(CSng(CDbl(TAMANO2) + 0.25), etiqueta.Font.Size)
        Finally
            f.Close()
        End Try

        ' La presentación se cierra sola al segundo.
        Dim reloj As Stopwatch = Stopwatch.StartNew()
        MDI.mnuPresentacion.PerformClick()
        Assert.InRange(reloj.ElapsedMilliseconds, 900, 10000)
    End Sub

    Private Shared Function Botones(ByVal c As Control) As IEnumerable(Of Button)
        Return c.Controls.OfType(Of Button)().Concat(c.Controls.Cast(Of Control)().SelectMany(AddressOf Botones))
    End Function

    ''' <summary>
    ''' Presupuesto, Recepción y Texto, que el diseñador abre maximizados, abiertos desde el menú: los
    ''' botones de los dos primeros quedan dentro de lo que se ve de la ventana principal, y el menú
    ''' propio de Texto, abierto sobre ellos, es el que la ventana principal muestra.
    ''' </summary>
    <Fact>
    Public Sub LosFormulariosMaximizadosSeVenEnLaVentana()
        Sesion.Iniciar()
        Dim cliente As MdiClient = MDI.Controls.OfType(Of MdiClient)().Single()
        Dim fuera As New List(Of String)
        Dim abiertos As New List(Of Form)
        For Each entrada As ToolStripMenuItem In {MDI.mnuPresupuesto, MDI.mnuRecepcion}
            Dim antes() As Form = MDI.MdiChildren
            Using c As New Contestador()
                entrada.PerformClick()
                Application.DoEvents()
            End Using
            Dim f As Form = MDI.MdiChildren.Except(antes).Single()
            abiertos.Add(f)
            Dim visible As Rectangle = Rectangle.Intersect(cliente.RectangleToScreen(cliente.ClientRectangle), f.RectangleToScreen(f.ClientRectangle))
            fuera.AddRange(From b In Botones(f) Where b.Visible AndAlso Not visible.Contains(b.RectangleToScreen(b.ClientRectangle)) Select f.Name & "." & b.Name)
        Next
        Dim archivo As String = IO.Path.Combine(IO.Path.GetTempPath(), "servicios-documento.txt")
        IO.File.WriteAllText(archivo, "Garantia de seis meses")
        Using d As Contestador = (New Contestador()).Escribir(archivo)
            MDI.mnuTexto.PerformClick()
        End Using
        Dim texto As Texto = MDI.MdiChildren.OfType(Of Texto).Single()
        ' El menú que dibuja la ventana principal (ActiveMenu, interno de Mono).
        Dim menus() As Object = {texto.MergedMenu, GetType(Form).GetProperty("ActiveMenu", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(MDI)}
        texto.Close()
        Using c As New Contestador(DialogResult.No)
            abiertos.ForEach(Sub(f) f.Close())
        End Using
        Assert.Empty(fuera)
        Assert.Same(menus(0), menus(1))
    End Sub

End Class
