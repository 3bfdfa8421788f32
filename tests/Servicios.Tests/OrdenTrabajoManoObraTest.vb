Imports Xunit
Imports Servicios

' La mano de obra de una orden (OrdenTrabajoManoObra) abierta desde el menú, contra la base de prueba.
Public Class OrdenTrabajoManoObraTest

    ''' <summary>Una orden grabada con una solución de 100000 (2 × 50000), abierta en la pantalla desde el menú.</summary>
    Private Shared Function Abierta(ByVal problema As String) As OrdenTrabajoManoObra
        ' Now.Ticks makes the problem text differ on each run; the saved order's key comes back in
        ' its Tag and is used in every SQL statement below.
        Dim orden As OrdenTrabajo = OT.Grabada(problema & " " & Now.Ticks)
        ' Clears the order's labour and solution lines, then adds one solution line of 2 units at
        ' 50000. That solution total of 100000 is the limit for labour lines, so two lines of
        ' 60000 (120000) go over it in ValidaLineasTotalYEstadoDeLaOrden.
        Sql("DELETE FROM OTMANOOBRA WHERE CODOT = " & CLng(orden.Tag) & "; DELETE FROM OTPROBLEMASOLUCION WHERE CODOT = " & CLng(orden.Tag) & "; " & _
                   "INSERT INTO OTPROBLEMASOLUCION (CODDETALLE, CODOT, DESCRIPCION, PRECIO, PORCENTAJEIVA, CODMONEDA, CANTIDAD) VALUES (1, " & CLng(orden.Tag) & ", 'CAMBIO DE FUENTE', 50000, 10, 1, 2)")
        Dim f As OrdenTrabajoManoObra
        Using c As New Contestador()
            f = Sesion.Abrir(Of OrdenTrabajoManoObra)()
        End Using
        Using c As New Contestador()
            ' When the search grid appears, it picks the order by its number followed by " / OT";
            ' cmdBuscar then loads that order into the form.
            c.Al(Of BuscadoresGrilla)(Sub(b) OT.Elegir(b, orden.TextBoxNum16.Text & " / OT"))
            f.cmdBuscar.PerformClick()
        End Using
        ' Confirms the form loaded the same order before the OrdenTrabajo form that created it is
        ' closed.
        Assert.Equal(CLng(orden.Tag), CLng(f.Tag))
        orden.Close()
        Return f
    End Function

    ''' <summary>
    ''' Fills the date, hours, amount and description of one labour line. The Enter key in the
    ''' description field then adds the line to the grid, and each field is validated at that point.
    ''' </summary>
    Private Shared Sub Linea(ByVal f As OrdenTrabajoManoObra, ByVal horas As String, ByVal importe As String, ByVal descripcion As String)
        ' The short date format of the current culture is used, the same as the form displays.
        f.Fecha3.Text = Now.ToShortDateString
        f.TxtMoneda2.Text = horas
        f.TxtMoneda1.Text = importe
        f.TextBox6.Text = descripcion
        Teclear(f.TextBox6, ChrW(13))
    End Sub

    <Fact>
    Public Sub GrabaLaManoDeObraDelTecnicoEImprime()
        Dim f As OrdenTrabajoManoObra = Abierta("Mano de obra")
        Dim codot As Long = CLng(f.Tag)
        ' The PDF count is taken before saving, so EsperarPdf can wait for the one that printing
        ' produces.
        Dim pdfs As Integer = OT.Pdfs()
        f.cmdModificar.PerformClick()
        Linea(f, "2", "30000", "Cambio de fuente")
        ' TxtMoneda3 shows the sum of the line amounts: 2 hours at 30000 gives 30000, so hours do
        ' not multiply the amount.
        Assert.Equal("30000", f.TxtMoneda3.Text)
        ' Se contesta solo la pregunta; la ventana de estado de la impresión se cierra sola.
        Dim pregunta As String = ""
        Using c As New Contestador()
            c.Al(Of frmMensaje)(Sub(d)
                                    pregunta = d.lblMensaje.Text
                                    d.cmdSi.PerformClick()
                                End Sub)
            f.cmdGrabar.PerformClick()
        End Using
        Assert.Equal("Desea imprimir este Comprobante", pregunta)
        Assert.Equal("Imprimiendo Comprobante", f.WinPopup1.WinPopupMensaje)
        ' The stored row reads as technician 2, the description, amount 30000, 2 hours and state
        ' 0.
        Assert.Equal("2|Cambio de fuente|30000|2|0", Sql("SELECT CAST(CODTECNICO AS VARCHAR) + '|' + RTRIM(DESCRIPCION) + '|' + CAST(CAST(IMPORTE AS INT) AS VARCHAR) + '|' + CAST(CAST(HORASTRAB AS INT) AS VARCHAR) + '|' + CAST(ESTADO AS VARCHAR) FROM OTMANOOBRA WHERE CODOT = " & codot))
        OT.EsperarPdf(pdfs)
        f.cmdReporte.PerformClick()
        ' The report opens in Ver, and its first row carries the labour description in MANOOBRA.
        Assert.Equal("Cambio de fuente", CStr(OT.Filas(Ver)(0)("MANOOBRA")))
        Ver.Close()
        ' La grilla pasa a la solución y vuelve a la mano de obra.
        f.cmdSolucion.PerformClick()
        Assert.Equal("SOLUCIÓN", f.Label22.Text)
        Assert.True(f.TxtMoneda4.Visible)
        f.cmdManoObra.PerformClick()
        Assert.Equal("MANO DE OBRA", f.Label22.Text)
        f.Close()
    End Sub

    <Fact>
    Public Sub VolverAGrabarRespetaLasLineasDeOtroTecnicoYEliminaPorTecnico()
        Dim f As OrdenTrabajoManoObra = Abierta("Dos técnicos")
        Dim codot As Long = CLng(f.Tag)
        ' A line for technician 1 is inserted directly, and the order is searched again so the
        ' form loads it before it is modified.
        Sql("INSERT INTO OTMANOOBRA (CODDETALLE, CODOT, CODTECNICO, DESCRIPCION, HORASTRAB, IMPORTE, FECHAMOV, ESTADO) VALUES (1, " & codot & ", 1, 'Revisión', 1, 10000, GETDATE(), 0)")
        Using c As New Contestador()
            c.Al(Of BuscadoresGrilla)(Sub(b) OT.Elegir(b, f.Label16.Text & " / OT"))
            f.cmdBuscar.PerformClick()
        End Using
        ' The two answers are given, in order, to the dialogs that the modify and save steps show.
        Using c As New Contestador(DialogResult.Yes, DialogResult.No)
            f.cmdModificar.PerformClick()
            Linea(f, "1", "20000", "Soldadura")
            f.cmdGrabar.PerformClick()
        End Using
        ' MIN and MAX of the "technician:description" strings give both rows: "1:Revisión" sorts
        ' before "2:Soldadura". So saving kept technician 1's line and added technician 2's.
        Assert.Equal("1:Revisión|2:Soldadura", Sql("SELECT MIN(CAST(CODTECNICO AS VARCHAR) + ':' + RTRIM(DESCRIPCION)) + '|' + MAX(CAST(CODTECNICO AS VARCHAR) + ':' + RTRIM(DESCRIPCION)) FROM OTMANOOBRA WHERE CODOT = " & codot))
        ' Eliminar pide el técnico (los de taller) y borra solo sus líneas.
        Using c As New Contestador(DialogResult.Yes)
            ' Deleting first asks for a technician; choosing "2" removes only that technician's
            ' lines.
            c.Al(Of BuscadoresGrilla)(Sub(b) OT.Elegir(b, "2"))
            f.cmdEliminar.PerformClick()
        End Using
        Assert.Equal("Registros Eliminados", f.WinPopup1.WinPopupMensaje)
        Assert.Equal("1:Revisión", Sql("SELECT CAST(CODTECNICO AS VARCHAR) + ':' + RTRIM(DESCRIPCION) FROM OTMANOOBRA WHERE CODOT = " & codot))
        f.Close()
    End Sub

    <Fact>
    Public Sub ValidaLineasTotalYEstadoDeLaOrden()
        Dim f As OrdenTrabajoManoObra = Abierta("Validar mano de obra")
        Dim codot As Long = CLng(f.Tag)
        f.cmdModificar.PerformClick()
        ' Saving with an empty grid is rejected before any line is checked.
        f.cmdGrabar.PerformClick()
        Assert.Equal("Ingrese el detalle de la Mano de Obra", f.WinPopup1.WinPopupMensaje)
        ' The fields are checked in a fixed order (date, hours, amount, description). Each step
        ' fills the field that failed before and empties the next one.
        f.Fecha3.Text = ""
        Teclear(f.TextBox6, ChrW(13))
        Assert.Equal("Ingrese una Fecha", f.WinPopup1.WinPopupMensaje)
        f.Fecha3.Text = Now.ToShortDateString : f.TxtMoneda2.Text = ""
        Teclear(f.TextBox6, ChrW(13))
        Assert.Equal("Ingrese las horas trabajadas", f.WinPopup1.WinPopupMensaje)
        f.Fecha3.Text = Now.ToShortDateString : f.TxtMoneda2.Text = "1" : f.TxtMoneda1.Text = ""
        Teclear(f.TextBox6, ChrW(13))
        Assert.Equal("Ingrese un importe", f.WinPopup1.WinPopupMensaje)
        f.Fecha3.Text = Now.ToShortDateString : f.TxtMoneda2.Text = "1" : f.TxtMoneda1.Text = "1" : f.TextBox6.Text = ""
        Teclear(f.TextBox6, ChrW(13))
        Assert.Equal("Ingrese una Descripción", f.WinPopup1.WinPopupMensaje)
        Linea(f, "5", "60000", "Primera")
        Assert.Equal("60000", f.TxtMoneda3.Text)
        ' Borrar con una descripción escrita pero sin una línea elegida en la grilla no borra nada.
        f.TextBox6.Text = "Otra"
        Using c As New Contestador(DialogResult.Yes)
            Cliquear(f.Borrar2)
        End Using
        ' The grid still has its single line, so the typed "Otra" did not select anything to
        ' delete.
        Assert.Equal(1, Filas(f.dgDetalle))
        Linea(f, "5", "60000", "Segunda")
        ' 60000 + 60000 = 120000 exceeds the 100000 solution, and the grid is left with no data
        ' source.
        Assert.Equal("La mano de obra supera a la solucion propuesta", f.WinPopup1.WinPopupMensaje)
        Assert.Null(f.dgDetalle.DataSource)
        f.cmdCancelar.PerformClick()
        Dim numero As String = CStr(Sql("SELECT NUMOT FROM OTCABECERA WHERE CODOT = " & codot))
        Using c As New Contestador()
            c.Al(Of BuscadoresGrilla)(Sub(b) OT.Elegir(b, numero & " / OT"))
            f.cmdBuscar.PerformClick()
        End Using
        ' An authorization date alone blocks editing. Once a closing date is also set, the closed
        ' message takes over, and deleting is blocked too.
        Sql("UPDATE OTCABECERA SET FECHAAUTORI = GETDATE() WHERE CODOT = " & codot)
        f.cmdModificar.PerformClick()
        Assert.Equal("Este registro no puede ser modificado por que está autorizado", f.WinPopup1.WinPopupMensaje)
        Sql("UPDATE OTCABECERA SET FECHACIERRE = GETDATE() WHERE CODOT = " & codot)
        f.cmdModificar.PerformClick()
        Assert.Equal("Este registro no puede ser modificado por que está cerrado", f.WinPopup1.WinPopupMensaje)
        f.cmdEliminar.PerformClick()
        Assert.Equal("Este registro no puede ser eliminado por que está cerrado", f.WinPopup1.WinPopupMensaje)
        ' After reopening, answering Cancel leaves deletion without a technician, which gives the
        ' missing-technician message.
        Sql("UPDATE OTCABECERA SET FECHACIERRE = NULL WHERE CODOT = " & codot)
        Using c As New Contestador(DialogResult.Cancel)
            f.cmdEliminar.PerformClick()
        End Using
        Assert.Equal("Debe ingresar un Técnico", f.WinPopup1.WinPopupMensaje)
        f.Close()
    End Sub

End Class
