Imports Xunit
Imports Servicios

' Cerrar o reabrir una orden (CambiarEstadoOT) desde el menú, contra la base de prueba.
Public Class CambiarEstadoOTTest

    <Fact>
    Public Sub BuscaLaOrdenLaCierraYLaReabre()
        ' The order is saved and closed first so that CambiarEstadoOT alone works on it; its Tag
        ' gives the CODOT and TextBoxNum16 the visible number used later for the search.
        Dim orden As OrdenTrabajo = OT.Grabada("Estado " & Now.Ticks)
        Dim codot As Long = CLng(orden.Tag)
        Dim numero As String = orden.TextBoxNum16.Text
        orden.Close()
        Dim f As CambiarEstadoOT
        Using c As New Contestador()
            f = Sesion.Abrir(Of CambiarEstadoOT)()
        End Using
        ' Al abrir muestra la primera orden de la empresa.
        Assert.Equal(CLng(Sql("SELECT MIN(CODOT) FROM OTCABECERA WHERE CODEMPRESA = 1")), CLng(f.Tag))
        Using c As New Contestador()
            ' The callback registered with Al gets the BuscadoresGrilla window that cmdBuscar
            ' opens; the row is identified by the order number followed by " / OT".
            c.Al(Of BuscadoresGrilla)(Sub(b) OT.Elegir(b, numero & " / OT"))
            f.cmdBuscar.PerformClick()
        End Using
        Assert.Equal(codot, CLng(f.Tag))
        Assert.Equal(numero, f.Label16.Text)
        Assert.Equal("PEREZ JUAN", f.Label18.Text)
        Assert.Equal("REPARACION", f.Label26.Text)
        Assert.Equal(Now.AddDays(1).ToString("dd/MM/yyyy"), f.Fecha4.Text)
        Assert.False(f.cbEstado.Checked)
        f.cbEstado.Checked = True
        ' The first click only switches the button into edit mode ("&Grabar Mod."); the second
        ' click saves.
        f.cmdGrabar.PerformClick()
        Assert.Equal("&Grabar Mod.", f.cmdGrabar.Text)
        f.cmdGrabar.PerformClick()
        Assert.Equal("Registro Modificado", f.WinPopup1.WinPopupMensaje)
        Assert.Equal("&Modificar", f.cmdGrabar.Text)
        ' Closing is checked in the table itself: FECHACIERRE must now be filled for this CODOT.
        Assert.Equal(1, CInt(Sql("SELECT COUNT(*) FROM OTCABECERA WHERE FECHACIERRE IS NOT NULL AND CODOT = " & codot)))
        ' Reabrir la desliga del presupuesto y de la venta.
        Sql("UPDATE OTCABECERA SET CODVENTAS = 1 WHERE CODOT = " & codot)
        Using c As New Contestador()
            c.Al(Of BuscadoresGrilla)(Sub(b) OT.Elegir(b, numero & " / OT"))
            f.cmdBuscar.PerformClick()
        End Using
        ' After the search, the checkbox is reloaded from the stored closing state rather than
        ' kept from the earlier edit.
        Assert.True(f.cbEstado.Checked)
        f.cbEstado.Checked = False
        f.cmdGrabar.PerformClick()
        f.cmdGrabar.PerformClick()
        Assert.Equal("Registro Modificado", f.WinPopup1.WinPopupMensaje)
        ' Reopening must clear FECHACIERRE and both links, including the CODVENTAS of 1 set just
        ' before, and CODPRESUPUESTO.
        Assert.Equal(1, CInt(Sql("SELECT COUNT(*) FROM OTCABECERA WHERE FECHACIERRE IS NULL AND CODVENTAS IS NULL AND CODPRESUPUESTO IS NULL AND CODOT = " & codot)))
        f.Close()
    End Sub

    <Fact>
    Public Sub SinOrdenNoInformaQueModifico()
        Dim f As CambiarEstadoOT
        ' Una empresa sin órdenes: no se muestra ninguna.
        EmpCodigo = 3
        ' The Finally puts the session back on company 1, which the other tests expect.
        Try
            Using c As New Contestador()
                f = Sesion.Abrir(Of CambiarEstadoOT)()
            End Using
            ' With no order loaded, the Tag may be empty; Val turns that into 0.
            Assert.Equal(0, CInt(Val(f.Tag)))
            f.cbEstado.Checked = True
            f.cmdGrabar.PerformClick()
            f.cmdGrabar.PerformClick()
            ' Without a loaded order, the two clicks report that nothing was changed.
            Assert.Equal("Registro No se Modifico", f.WinPopup1.WinPopupMensaje)
        Finally
            EmpCodigo = 1
        End Try
        f.Close()
    End Sub

End Class
