Imports Xunit
Imports Servicios

' La solución de una orden (OrdenTrabajoSolucion) abierta desde el menú, contra la base de prueba.
Public Class OrdenTrabajoSolucionTest

    ''' <summary>Abre la pantalla desde el menú y busca la orden por su número.</summary>
    Private Shared Function Abierta(ByVal orden As OrdenTrabajo) As OrdenTrabajoSolucion
        ' The form is opened in one Contestador scope and searched in a second one, so each scope
        ' only answers what its own step shows. The search grid is answered by picking the first
        ' row whose number or description starts with the order number followed by " / OT".
        Dim f As OrdenTrabajoSolucion
        Using c As New Contestador()
            f = Sesion.Abrir(Of OrdenTrabajoSolucion)()
        End Using
        Using c As New Contestador()
            c.Al(Of BuscadoresGrilla)(Sub(b) OT.Elegir(b, orden.TextBoxNum16.Text & " / OT"))
            f.cmdBuscar.PerformClick()
        End Using
        ' On both forms Tag holds the CODOT of the loaded order, so equal tags show that the
        ' search loaded the order just saved. The order form is then closed, and the caller keeps
        ' only the returned solution form, which it must close.
        Assert.Equal(CLng(orden.Tag), CLng(f.Tag))
        orden.Close()
        Return f
    End Function

    <Fact>
    Public Sub GrabaElDiagnosticoYLaSolucionConPrecioDeLaLista()
        OT.Repuesto()
        Dim f As OrdenTrabajoSolucion = Abierta(OT.Grabada("Sin imagen " & Now.Ticks))
        Dim codot As Long = CLng(f.Tag)
        f.cmdModificar.PerformClick()
        ' Diagnóstico: una línea más de problema.
        f.cmdProblema.PerformClick()
        f.TextBox6.Text = "Fuente quemada"
        ' Enter in the description and then in the price adds the problem line. With the line
        ' Grabada already saved, the order ends up with two problem lines, which the count after
        ' saving checks.
        Teclear(f.TextBox6, ChrW(13))
        Teclear(f.TxtMoneda1, ChrW(13))
        ' Solución: el repuesto con el precio bruto de la lista del cliente, dos unidades.
        f.cmdSolucion.PerformClick()
        Using c As New Contestador()
            c.Al(Of BuscadoresGrilla)(Sub(b) OT.Elegir(b, "REP9310"))
            ' Typing "*" in the description brings up the search grid. Choosing REP9310 there
            ' fills the description, the price and the IVA of the solution line.
            Digitar(f.TextBox6, "*")
        End Using
        Assert.Equal("REPUESTO 9310", f.TextBox6.Text)
        ' The list price is 50000 and Repuesto gives it a 10 % IVA, so the gross price is 50000 ×
        ' 1.1 = 55000.
        Assert.Equal("55000", f.TxtMoneda1.Text)
        ' El IVA se muestra como porcentaje, como lo pone la búsqueda de IVA y lo valida el campo.
        Assert.Equal("10.00", f.TextBox11.Text)
        f.TxtMoneda4.Text = "2"
        Teclear(f.TxtMoneda4, ChrW(13))
        ' Quantity 2 followed by Enter recalculates the line total: 2 × 55000 = 110000. The same
        ' amount is stored later as TOTALOT.
        Assert.Equal("110000", f.TxtMoneda3.Text)
        f.TextBox16.Text = "Se cambia la fuente"
        f.Fecha5.Text = Now.ToShortDateString
        f.cmdGrabar.PerformClick()
        Assert.Equal("Registro Modificado", f.WinPopup1.WinPopupMensaje)
        Assert.Equal(2, CInt(Sql("SELECT COUNT(*) FROM OTPROBLEMADETALLE WHERE CODOT = " & codot)))
        ' The solution row stores the gross unit price (55000), not the line total, together with
        ' quantity 2 and currency 1.
        Assert.Equal("REPUESTO 9310|55000|2|1", Sql("SELECT RTRIM(DESCRIPCION) + '|' + CAST(CAST(PRECIO AS INT) AS VARCHAR) + '|' + CAST(CAST(CANTIDAD AS INT) AS VARCHAR) + '|' + CAST(CODMONEDA AS VARCHAR) FROM OTPROBLEMASOLUCION WHERE CODOT = " & codot))
        Assert.Equal(110000D, CDec(Sql("SELECT TOTALOT FROM OTCABECERA WHERE CODOT = " & codot)))
        Assert.Equal("Se cambia la fuente", Sql("SELECT INFORMECLIENTE FROM OTCABECERA WHERE CODOT = " & codot))
        f.cmdReporte.PerformClick()
        ' The report built from the order shows the solution description in its SOLUCION column.
        Assert.Equal("REPUESTO 9310", CStr(OT.Filas(Ver)(0)("SOLUCION")))
        Ver.Close()
        f.Close()
    End Sub

    <Fact>
    Public Sub UnPrecioEnOtraMonedaSePasaAGuaraniesConLaCotizacionVigente()
        ' Una moneda con una cotización vieja más alta y la del día con decimales; el repuesto vale 20 + IVA.
        OT.Repuesto()
        ' The old rate has a higher sale factor (8000) than today's (7500.5), so using the wrong
        ' rate changes the result. Twenty plus IVA is 20 × 1.1 = 22; 22 × 7500.5 = 165011, while
        ' 22 × 8000 would give 176000.
        Sql("INSERT INTO MONEDA (CODMONEDA, CODEMPRESA, NUMMONEDA, DESMONEDA, DECIMALES, PRIORIDAD) VALUES (9311, 1, 'EU', 'EUROS', 2, 0); " & _
            "INSERT INTO COTIZACION (CODCOTIZACION, CODEMPRESA, CODMONEDA, FECHA, FACTORCOMPRA, FACTORVENTA) VALUES (9311, 1, 9311, '20100101', 7900, 8000); " & _
            "INSERT INTO COTIZACION (CODCOTIZACION, CODEMPRESA, CODMONEDA, FECHA, FACTORCOMPRA, FACTORVENTA) VALUES (9312, 1, 9311, CONVERT(DATETIME, CONVERT(VARCHAR(8), GETDATE(), 112)), 7400, 7500.5); " & _
            "INSERT INTO PRODUCTOS (CODPRODUCTO, CODEMPRESA, CODIGOBARRA, DESPRODUCTO, CODFAMILIA, CODIVA, CODMONEDA, PRODUCTOACTIVO, GARANTIA) VALUES (9311, 1, 'REP9311', 'REPUESTO EN EUROS', 1, 9310, 9311, 1, 0); " & _
            "INSERT INTO PRECIO (CODEMPRESA, CODPRODUCTO, CODLISTA, CODTIPOCLIENTE, CODSUCURSAL, CODMONEDA, CODPRIORIDAD, PRECIOVENTA) VALUES (1, 9311, 1, 1, 1, 9311, 1, 20)")
        Dim f As OrdenTrabajoSolucion = Abierta(OT.Grabada("Euros " & Now.Ticks))
        f.cmdModificar.PerformClick()
        f.cmdSolucion.PerformClick()
        Using c As New Contestador()
            c.Al(Of BuscadoresGrilla)(Sub(b) OT.Elegir(b, "REP9311"))
            f.cmdMostrar.PerformClick()
        End Using
        ' The line is shown in GS with its price already converted. It is not kept in the
        ' product's own currency.
        Assert.Equal("GS", f.TextBox10.Text)
        Assert.Equal("165011", f.TxtMoneda1.Text)
        Assert.Equal("10.00", f.TextBox11.Text)
        ' Cancelar drops the pending line so that nothing is saved for this order.
        f.cmdCancelar.PerformClick()
        f.Close()
    End Sub

    <Fact>
    Public Sub EliminaLaSolucionSalvoCerrada()
        Dim f As OrdenTrabajoSolucion = Abierta(OT.Grabada("Eliminar solución " & Now.Ticks))
        Dim codot As Long = CLng(f.Tag)
        ' The order's solution rows are replaced by a single known line, so the delete below
        ' always has exactly one row to remove.
        Sql("DELETE FROM OTPROBLEMASOLUCION WHERE CODOT = " & codot & "; INSERT INTO OTPROBLEMASOLUCION (CODDETALLE, CODOT, DESCRIPCION, PRECIO, PORCENTAJEIVA, CODMONEDA, CANTIDAD) VALUES (1, " & codot & ", 'MANO DE OBRA', 1000, 10, 1, 1)")
        ' A set FECHACIERRE makes the delete stop with the "cerrado" message before any
        ' confirmation is asked.
        Sql("UPDATE OTCABECERA SET FECHACIERRE = GETDATE() WHERE CODOT = " & codot)
        f.cmdEliminar.PerformClick()
        Assert.Equal("Este registro no puede ser eliminado por que está cerrado", f.WinPopup1.WinPopupMensaje)
        Sql("UPDATE OTCABECERA SET FECHACIERRE = NULL WHERE CODOT = " & codot)
        ' Once the order is reopened, the question is answered Yes. It speaks of all records
        ' because every solution line of the order goes at once.
        Using c As New Contestador(DialogResult.Yes)
            f.cmdEliminar.PerformClick()
            Assert.Equal("¿Está seguro de eliminar todos los registros?", c.Ultimo)
        End Using
        Assert.Equal("Registros Eliminados", f.WinPopup1.WinPopupMensaje)
        Assert.Equal(0, CInt(Sql("SELECT COUNT(*) FROM OTPROBLEMASOLUCION WHERE CODOT = " & codot)))
        f.Close()
    End Sub

    <Fact>
    Public Sub PideLosDatosDeCadaLineaYNoModificaLaFacturada()
        Dim f As OrdenTrabajoSolucion = Abierta(OT.Grabada("Validar " & Now.Ticks))
        Dim codot As Long = CLng(f.Tag)
        f.cmdModificar.PerformClick()
        ' Una línea de solución elegida de la lista necesita moneda, IVA, precio y cantidad.
        f.cmdSolucion.PerformClick()
        Teclear(f.TxtMoneda4, ChrW(13))
        ' Each check is reached by filling the field the previous message asked for and emptying
        ' the next one. The checks come in the order currency, IVA, price, quantity.
        f.TextBox6.Tag = 2 : f.TextBox6.Text = "REPUESTO"
        f.TextBox10.Text = ""
        Teclear(f.TxtMoneda1, ChrW(13))
        Assert.Equal("Ingrese una Moneda", f.WinPopup1.WinPopupMensaje)
        f.TextBox10.Text = "GS" : f.TextBox11.Text = ""
        Teclear(f.TxtMoneda1, ChrW(13))
        Assert.Equal("Ingrese un porcentaje de IVA", f.WinPopup1.WinPopupMensaje)
        f.TextBox11.Text = "10" : f.TxtMoneda1.Text = ""
        Teclear(f.TxtMoneda1, ChrW(13))
        Assert.Equal("Ingrese un precio", f.WinPopup1.WinPopupMensaje)
        ' A quantity of 0 counts as missing, in the same way as an empty price does.
        f.TxtMoneda1.Text = "100" : f.TxtMoneda4.Text = "0"
        Teclear(f.TxtMoneda1, ChrW(13))
        Assert.Equal("Ingrese una cantidad", f.WinPopup1.WinPopupMensaje)
        ' Sin líneas de problema no se graba; facturada no se modifica.
        f.cmdProblema.PerformClick()
        Using c As New Contestador(DialogResult.Yes)
            f.TextBox6.Text = ""
            ' In the problem editor, Enter with an empty description is refused before any line is
            ' added.
            Teclear(f.TxtMoneda1, ChrW(13))
            Assert.Equal("Ingrese una Descripción", f.WinPopup1.WinPopupMensaje)
            f.dgDetalle.CurrentCell = New DataGridCell(0, 1)
            f.TextBox6.Text = "x"
        End Using
        f.cmdCancelar.PerformClick()
        ' A CODVENTAS value marks the order as invoiced. Tag is assigned again so that Modificar
        ' looks at this order. The refusal uses the same "cerrado" wording as a closed order.
        Sql("UPDATE OTCABECERA SET CODVENTAS = 1 WHERE CODOT = " & codot)
        f.Tag = codot
        f.cmdModificar.PerformClick()
        Assert.Equal("Este registro no puede ser modificado por que está cerrado", f.WinPopup1.WinPopupMensaje)
        f.Close()
    End Sub

End Class
