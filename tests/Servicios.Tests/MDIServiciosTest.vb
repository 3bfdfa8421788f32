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

End Class
