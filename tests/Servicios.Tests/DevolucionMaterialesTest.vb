Imports Xunit
Imports Servicios
Imports System.Reflection

''' <summary>
''' Each test builds its own work order and materials request through CrearPedido, so no test
''' depends on returns saved by another. The forms are driven through their buttons and boxes, and
''' the results are checked against the OTDEVOLUCION tables and Stock().
''' </summary>
Public Class DevolucionMaterialesTest

    ''' <summary>
    ''' Un pedido de materiales grabado desde su formulario para una orden nueva: REP001 en la
    ''' cantidad dada y, si servicio, una unidad de SERVT. Devuelve su CODOTPEDIDO, y en numero su
    ''' NUMOTPEDIDO y en codot la orden.
    ''' </summary>
    Private Shared Function CrearPedido(ByVal cantidad As String, ByRef numero As String, ByRef codot As Long, Optional ByVal servicio As Boolean = False) As Long
        ' CrearOrden fills numot with the order number that the request form needs, and its result
        ' becomes codot, which CerrarOrden takes later.
        Dim numot As String = ""
        codot = CrearOrden("1000000", numot)
        Using c As New Contestador()
            ' The request form is opened and saved inside the same Contestador, so any dialog
            ' raised while saving is handled there.
            Dim f As PedidoMateriales = Sesion.Abrir(Of PedidoMateriales)()
            ' Nuevo comes first because PedidoMaterialesTest.Cargar fills a blank request.
            f.cmdNuevo.PerformClick()
            PedidoMaterialesTest.Cargar(f, numot, cantidad)
            If servicio Then
                ' The SERVT line is added after REP001, so the request has two lines.
                ' LasLineasNoDevuelvenMasDeLoPedido relies on this when it tries to pick SERVT on
                ' the return.
                Escribir(f.TextBox6, "SERVT", f.TxtMoneda3)
                Teclear(f.TxtMoneda3, ChrW(13))
            End If
            f.cmdGrabar.PerformClick()
            Assert.Equal("Registro guardado correctamente", Aviso())
            ' Label16 holds the request number that a return later types into its own TextBox4.
            numero = f.Label16.Text
            f.Close()
            ' Tag is read after Close and still gives the saved CODOTPEDIDO. Returning inside
            ' Using still disposes the Contestador.
            Return CLng(f.Tag)
        End Using
    End Function

    ''' <summary>Carga en el formulario, ya en Nuevo, la devolución de REP001 del pedido numero.</summary>
    Private Shared Sub Cargar(ByVal f As DevolucionMateriales, ByVal numero As String, ByVal cantidad As String)
        ' The order matters. Choosing DEVM fills Label16 with the next return number, and the
        ' request number has to be in place before REP001 can be matched against it. Each call's
        ' third argument is where focus goes next, as the ActiveControl check in
        ' GrabarPideCadaDatoDeLaDevolucion shows.
        Escribir(f.TextBox2, "DEVM", f.Fecha1)
        Escribir(f.TextBox4, numero, f.TextBox3)
        Escribir(f.TextBox6, "REP001", f.TxtMoneda3)
        ' The quantity is set after the product because picking REP001 proposes the quantity still
        ' to be returned, which would replace anything typed earlier.
        f.TxtMoneda3.Text = cantidad
        ' Enter on the quantity adds the line to dgDetalle.
        Teclear(f.TxtMoneda3, ChrW(13))
    End Sub

    ''' <summary>Una devolución grabada desde el formulario (sin imprimir); devuelve su CODOTDEVOLUCION.</summary>
    Private Shared Function Grabada(ByVal f As DevolucionMateriales, ByVal numero As String, ByVal cantidad As String) As Long
        ' Nuevo first, because f may still be showing an earlier saved return.
        f.cmdNuevo.PerformClick()
        Cargar(f, numero, cantidad)
        ' No declines printing after the save. The form then reports that the document was not
        ' printed, which is read after the Using closes.
        Using c As New Contestador(DialogResult.No)
            f.cmdGrabar.PerformClick()
            Assert.Equal("Desea imprimir este Comprobante", c.Ultimo)
        End Using
        Assert.Equal("Comprobante no impreso", Aviso())
        Return CLng(f.Tag)
    End Function

    <Fact>
    Public Sub RegistrarUnaDevolucionDevuelveElStockALaSucursal()
        Dim numero As String = "", codot As Long
        ' The stock is read only after the request is saved, so the baseline already includes
        ' whatever the request moved.
        Dim pedido As Long = CrearPedido("3", numero, codot)
        Dim antes As Decimal = Stock()
        Using c As New Contestador(DialogResult.No)
            Dim f As DevolucionMateriales = Sesion.Abrir(Of DevolucionMateriales)()
            f.cmdNuevo.PerformClick()
            Escribir(f.TextBox2, "DEVM", f.Fecha1)
            ' The number is captured before saving to prove that saving keeps the same number
            ' rather than taking a new one.
            Dim comprobante As String = f.Label16.Text
            Escribir(f.TextBox4, numero, f.TextBox3)
            Escribir(f.TextBox6, "REP001", f.TxtMoneda3)
            ' Propone lo pedido que falta devolver.
            Assert.Equal(3D, CDec(f.TxtMoneda3.Text))
            ' 2 of the 3 requested units are returned, so the saved quantity can be told apart
            ' from the proposed 3.
            f.TxtMoneda3.Text = "2"
            Teclear(f.TxtMoneda3, ChrW(13))
            Assert.Equal(1, Filas(f.dgDetalle))
            f.cmdGrabar.PerformClick()
            ' Grabada, pregunta si se imprime; la respuesta es no.
            Assert.Equal("Desea imprimir este Comprobante", c.Ultimo)
            Dim codigo As Long = CLng(f.Tag)
            Assert.Equal(numero, f.TextBox4.Text)
            Assert.Equal(comprobante, f.Label16.Text)
            Assert.Equal(1, Filas(f.dgDetalle))
            ' The header must point back to the request that CrearPedido returned and carry the
            ' number shown before saving.
            Assert.Equal(pedido, CLng(Sql("SELECT CODOTPEDIDO FROM OTDEVOLUCIONCABECERA WHERE CODOTDEVOLUCION = " & codigo & " AND CODCOMPROBANTE = 3 AND CODSUCURSAL = 1 AND CODMONEDA = 1 AND NUMOTDEVOLUCION = " & comprobante)))
            Assert.Equal(2D, CDec(Sql("SELECT CANTIDAD FROM OTDEVOLUCIONDETALLE WHERE CODOTDEVOLUCION = " & codigo & " AND CODPRODUCTO = 2")))
            ' Returning 2 units raises the branch's stock from antes to antes + 2.
            Assert.Equal(antes + 2, Stock())
            f.Close()
        End Using
    End Sub

    <Fact>
    Public Sub ModificarYEliminarUnaDevolucionRevierteElStock()
        Dim numero As String = "", codot As Long
        CrearPedido("3", numero, codot)
        Dim antes As Decimal = Stock()
        ' STOCKINICIAL is zeroed so that the check after the modification can prove it stayed 0.
        Sql("UPDATE PRODUCTOSUCURSAL SET STOCKINICIAL = 0 WHERE CODPRODUCTO = 2 AND CODSUCURSAL = 1")
        Dim f As DevolucionMateriales = Sesion.Abrir(Of DevolucionMateriales)()
        Dim codigo As Long = Grabada(f, numero, "2")
        Assert.Equal(antes + 2, Stock())
        ' The answers are used in order. Yes confirms the modification, and No declines printing,
        ' matching the two questions checked below.
        Using c As New Contestador(DialogResult.Yes, DialogResult.No)
            f.cmdModificar.PerformClick()
            ' Clicking the first row loads that line back into TextBox6 and TxtMoneda3 for
            ' editing.
            ClicFila(f.dgDetalle, 0)
            Assert.Equal("REP001", f.TextBox6.Text)
            f.TxtMoneda3.Text = "1"
            Teclear(f.TxtMoneda3, ChrW(13))
            f.cmdGrabar.PerformClick()
            Assert.Equal(New String() {"Desea modificar el Comprobante", "Desea imprimir este Comprobante"}, c.Textos.ToArray())
        End Using
        Assert.Equal(1D, CDec(Sql("SELECT CANTIDAD FROM OTDEVOLUCIONDETALLE WHERE CODOTDEVOLUCION = " & codigo)))
        ' The stock follows the new quantity rather than adding to the old one. Saving 2 gave
        ' antes + 2, and changing to 1 leaves antes + 1.
        Assert.Equal(antes + 1, Stock())
        ' Modificar mueve solo la cantidad, no la marca de stock inicial del producto.
        Assert.Equal(0, CInt(Sql("SELECT STOCKINICIAL FROM PRODUCTOSUCURSAL WHERE CODPRODUCTO = 2 AND CODSUCURSAL = 1")))
        ' Yes confirms the deletion.
        Using c As New Contestador(DialogResult.Yes)
            f.cmdEliminar.PerformClick()
        End Using
        Assert.Equal("Registro Eliminado", Aviso())
        Assert.Equal(0, CInt(Sql("SELECT COUNT(*) FROM OTDEVOLUCIONDETALLE WHERE CODOTDEVOLUCION = " & codigo)))
        Assert.Equal(0, CInt(Sql("SELECT COUNT(*) FROM OTDEVOLUCIONCABECERA WHERE CODOTDEVOLUCION = " & codigo)))
        ' Deleting the return of 1 unit takes it back off, so the stock goes from antes + 1 to
        ' antes.
        Assert.Equal(antes, Stock())
        f.Close()
    End Sub

    <Fact>
    Public Sub UnaOrdenCerradaNoAdmiteDevolucionesNiCambios()
        Dim numero As String = "", codot As Long
        CrearPedido("3", numero, codot)
        Dim f As DevolucionMateriales = Sesion.Abrir(Of DevolucionMateriales)()
        Dim codigo As Long = Grabada(f, numero, "1")
        ' The order is closed only after the return exists, so both editing that return and
        ' creating a new one meet a closed order.
        CerrarOrden(codot)
        Dim antes As Decimal = Stock()
        ' Yes is ready to answer, but the empty Textos check shows no confirmation was ever asked.
        ' Modify and delete are refused before any question.
        Using c As New Contestador(DialogResult.Yes)
            f.cmdModificar.PerformClick()
            Assert.Equal("Este registro no puede ser modificado por que la Orden a la cual hace referencia está cerrada", Aviso())
            f.cmdEliminar.PerformClick()
            Assert.Equal("Este registro no puede ser eliminado por que la Orden a la cual hace referencia está cerrada", Aviso())
            Assert.Empty(c.Textos)
            f.cmdNuevo.PerformClick()
            ' Typing the closed order's request number is refused and the box is emptied, so no
            ' line can be loaded.
            Escribir(f.TextBox4, numero, f.TextBox3)
            Assert.Equal("La Orden está cerrada", Aviso())
            Assert.Equal("", f.TextBox4.Text)
            f.cmdCancelar.PerformClick()
        End Using
        ' The refused delete left the header in place, and nothing moved the stock.
        Assert.Equal(1, CInt(Sql("SELECT COUNT(*) FROM OTDEVOLUCIONCABECERA WHERE CODOTDEVOLUCION = " & codigo)))
        Assert.Equal(antes, Stock())
        f.Close()
    End Sub

    <Fact>
    Public Sub RecorrerYBuscarMuestranLosDatosDeLaPropiaDevolucion()
        Dim numero As String = "", codot As Long
        CrearPedido("3", numero, codot)
        ' The dd/MM/yyyy text matches what Fecha1 shows and what SQL Server style 103 returns in
        ' the check below.
        Dim ayer As String = Now.AddDays(-1).ToString("dd/MM/yyyy")
        Dim f As DevolucionMateriales = Sesion.Abrir(Of DevolucionMateriales)()
        Dim primera As Long = Grabada(f, numero, "1")
        ' Otra devolución del mismo pedido, del día anterior y en dólares.
        f.cmdNuevo.PerformClick()
        Cargar(f, numero, "1")
        ' The date and currency are typed after Cargar, replacing the values proposed while
        ' loading.
        Escribir(f.Fecha1, ayer, f.TextBox3)
        Escribir(f.TextBox3, "US", f.TxtMoneda1)
        ' 7000 is read back from TxtMoneda1 once the record is shown again by navigation.
        f.TxtMoneda1.Text = "7000" : f.TxtMoneda2.Text = "1"
        Using c As New Contestador(DialogResult.No)
            f.cmdGrabar.PerformClick()
        End Using
        Dim segunda As Long = CLng(f.Tag)
        ' The database must keep the typed date, not the current one.
        Assert.Equal(ayer, CStr(Sql("SELECT CONVERT(VARCHAR(10), FECHAMOVIMIENTO, 103) FROM OTDEVOLUCIONCABECERA WHERE CODOTDEVOLUCION = " & segunda)))

        ' Going to the first record and then the last reaches the second return. Its fields must
        ' be its own date, US and 7000, not values left over from the first return.
        f.cmdPrimero.PerformClick()
        f.cmdUltimo.PerformClick()
        Assert.Equal(segunda, CLng(f.Tag))
        Assert.Equal(ayer, f.Fecha1.Text)
        Assert.Equal("US", f.TextBox3.Text)
        Assert.Equal(7000D, CDec(f.TxtMoneda1.Text))
        ' One step back lands on the first return, which was saved in GS.
        f.cmdAnterior.PerformClick()
        Assert.Equal(primera, CLng(f.Tag))
        Assert.Equal("GS", f.TextBox3.Text)
        ' Elegir makes the search pick segunda, and the fields that follow must show that record's
        ' data and its single line.
        Using New Elegir(segunda)
            f.cmdBuscar.PerformClick()
        End Using
        Assert.Equal(segunda, CLng(f.Tag))
        Assert.Equal(ayer, f.Fecha1.Text)
        Assert.Equal(numero, f.TextBox4.Text)
        Assert.Equal(1, Filas(f.dgDetalle))
        f.Close()
    End Sub

    <Fact>
    Public Sub ElComprobanteImpresoEsLaOrdenDeLaDevolucion()
        Dim numero As String = "", codot As Long
        CrearPedido("3", numero, codot)
        Dim f As DevolucionMateriales = Sesion.Abrir(Of DevolucionMateriales)()
        f.cmdNuevo.PerformClick()
        Cargar(f, numero, "1")
        ' Yes asks for printing right after the save.
        Using c As New Contestador(DialogResult.Yes)
            f.cmdGrabar.PerformClick()
        End Using
        Assert.Equal("Imprimiendo Comprobante", Aviso())
        ' The non-public Tablas list of the report object reporte is read through reflection to
        ' see which data was printed. The first table is impOrdenTrabajo, and its CODOT equals the
        ' order from CrearPedido.
        Dim tablas As List(Of DataTable) = CType(GetType(CrystalDecisions.CrystalReports.Engine.ReportDocument).GetField("Tablas", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(reporte), List(Of DataTable))
        Assert.Equal("impOrdenTrabajo", tablas(0).TableName)
        Assert.Equal(codot, CLng(tablas(0).Rows(0)("CODOT")))
        f.Close()
    End Sub

    <Fact>
    Public Sub GrabarPideCadaDatoDeLaDevolucion()
        Dim numero As String = "", codot As Long
        CrearPedido("3", numero, codot)
        Dim f As DevolucionMateriales = Sesion.Abrir(Of DevolucionMateriales)()
        ' A return is saved first, so Nuevo starts from a form that is showing a record.
        Grabada(f, numero, "1")
        Using c As New Contestador(DialogResult.No)
            f.cmdNuevo.PerformClick()
            ' Después de mostrar una devolución, una caja de código que queda vacía deja pasar el foco.
            Escribir(f.TextBox4, "", f.TextBox3)
            Assert.Same(f.TextBox3, f.ActiveControl)
            Dim faltas As New List(Of String)
            ' Each call tries to save and records the one notice shown. The order of faltas
            ' follows the order in which each missing field is fixed.
            Dim grabar = Sub()
                             f.cmdGrabar.PerformClick()
                             faltas.Add(Aviso())
                         End Sub
            ' Worked order: no branch gives the first message, then branch "1" without a type
            ' gives the second. Clearing Label16 gives the range message, and an empty date comes
            ' next.
            f.TextBox1.Text = "" : grabar()
            f.TextBox1.Text = "1" : grabar()
            Escribir(f.TextBox2, "DEVM", f.Fecha1)
            Dim comprobante As String = f.Label16.Text
            f.Label16.Text = "" : grabar()
            f.Label16.Text = comprobante
            f.Fecha1.Text = "" : grabar()
            f.Fecha1.Text = Now.ToString("dd/MM/yyyy") : grabar()
            ' With the date set, the missing order was reported. From here an empty currency gives
            ' "Ingrese una Moneda". For the rate, an empty TxtMoneda1 gives "Ingrese una
            ' Cotización", and a 0 in either TxtMoneda1 or TxtMoneda2 gives the zero message. All
            ' fields valid but with no line gives the detail message.
            Escribir(f.TextBox4, numero, f.TextBox3)
            f.TextBox3.Text = "" : grabar()
            f.TextBox3.Text = "GS"
            f.TxtMoneda1.Text = "" : grabar()
            f.TxtMoneda1.Text = "0" : grabar()
            f.TxtMoneda1.Text = "1" : f.TxtMoneda2.Text = "0" : grabar()
            f.TxtMoneda2.Text = "7000" : grabar()
            Assert.Equal(New String() {"Ingrese una Sucursal", "Ingrese un Tipo de Comprobante", _
                "Este comprobante no tiene un rango asignado", "Ingrese una fecha de Movimiento", "Ingrese una Orden", _
                "Ingrese una Moneda", "Ingrese una Cotización", "La cotización no puede ser 0", _
                "La cotización no puede ser 0", "Ingrese el detalle de Pedido"}, faltas.ToArray())
            ' No confirmation or print question appears, because every save stops at validation.
            Assert.Empty(c.Textos)
            f.cmdCancelar.PerformClick()
            f.Close()
        End Using
    End Sub

    <Fact>
    Public Sub LasLineasNoDevuelvenMasDeLoPedido()
        Dim numero As String = "", codot As Long
        ' The request holds 3 REP001 and one SERVT. Then 2 REP001 are returned, leaving 1 to
        ' return.
        CrearPedido("3", numero, codot, True)
        Dim f As DevolucionMateriales = Sesion.Abrir(Of DevolucionMateriales)()
        Grabada(f, numero, "2")
        Using c As New Contestador(DialogResult.Yes)
            f.cmdNuevo.PerformClick()
            Escribir(f.TextBox2, "DEVM", f.Fecha1)
            Escribir(f.TextBox4, numero, f.TextBox3)
            Escribir(f.TextBox6, "REP001", f.TxtMoneda3)
            ' Quedan 3 - 2 por devolver.
            Assert.Equal(1D, CDec(f.TxtMoneda3.Text))
            ' 2 is more than the 1 left, so the line is refused and the grid stays empty.
            f.TxtMoneda3.Text = "2"
            Teclear(f.TxtMoneda3, ChrW(13))
            Assert.Equal("La cantidad devuelta excede a la pedida", Aviso())
            Assert.Equal(0, Filas(f.dgDetalle))
            f.TxtMoneda3.Text = "0"
            ' Volcar2 tells a 0 quantity apart from an empty one. Enter on an empty quantity,
            ' tried next, gives yet another message.
            Cliquear(f.Volcar2)
            Assert.Equal("La cantidad no puede ser 0", Aviso())
            f.TxtMoneda3.Text = ""
            Cliquear(f.Volcar2)
            Assert.Equal("Ingrese la cantidad", Aviso())
            ' Enter con la cantidad vacía es una cantidad 0: no agrega la línea.
            f.TxtMoneda3.Text = ""
            Teclear(f.TxtMoneda3, ChrW(13))
            Assert.Equal("Ingrese una cantidad", Aviso())
            Assert.Equal(0, Filas(f.dgDetalle))
            f.TxtMoneda3.Text = "1"
            Teclear(f.TxtMoneda3, ChrW(13))
            Assert.Equal(1, Filas(f.dgDetalle))
            ' Picking REP001 again once it has a line is refused as a duplicate.
            Escribir(f.TextBox6, "REP001", f.TxtMoneda3)
            Assert.Equal("Este material ya fue ingresado...", Aviso())
            ' Borrar sin haber elegido una línea de la grilla no borra ninguna.
            Escribir(f.TextBox6, "SERVT", f.TxtMoneda3)
            Cliquear(f.Borrar2)
            Assert.Equal(1, Filas(f.dgDetalle))
            ' Cancel discards the unsaved return.
            f.cmdCancelar.PerformClick()
        End Using
        f.Close()
    End Sub

End Class
