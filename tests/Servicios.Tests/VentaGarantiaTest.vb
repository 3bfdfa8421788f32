Imports Xunit
Imports Servicios

Public Class VentaGarantiaTest

    ''' <summary>
    ''' The Contestador is disposed once Abrir returns, so it only answers dialogs raised while the
    ''' form loads.
    ''' </summary>
    Private Shared Function Abrir() As VentaGarantia
        Using c As New Contestador()
            Return Sesion.Abrir(Of VentaGarantia)()
        End Using
    End Function

    Private Shared Function Fila(ByVal campo As String, ByVal serie As String) As Object
        ' The serie is passed as parameter @P0, but campo is concatenated into the text, so
        ' callers pass only literal column names.
        Return Sql("SELECT " & campo & " FROM VENTASGARANTIA WHERE SERIE = @P0", serie)
    End Function

    ''' <summary>Carga una garantía nueva del producto REP001 con la serie dada y la graba.</summary>
    Private Shared Sub Crear(ByVal f As VentaGarantia, ByVal serie As String)
        ' The fields are filled in the order ValidaLosDatosDeLaGarantia expects (product, serie,
        ' quantity, start date), with "D" as the guarantee unit.
        Poner(f.TextBox2, "REP001")
        Poner(f.TextBox3, serie)
        Poner(f.TextBox4, "10")
        f.ComboBox1.SelectedValue = "D"
        Poner(f.Fecha1, "01/12/2026")
        Using c As New Contestador()
            f.cmdGrabar.PerformClick()
        End Using
    End Sub

    <Fact>
    Public Sub CreaUnaGarantiaConSerieEscritaOGenerada()
        Dim f As VentaGarantia = Abrir()
        ' Typing "*" in the product code opens the BuscadoresGrilla search; the handler picks the
        ' REP001 row, which fills the code, the description and the price-category label.
        Using c As Contestador = (New Contestador()).Al(Of BuscadoresGrilla)(Sub(b) ElegirFila(b, "REP001"))
            Teclear(f.TextBox2, "*"c)
        End Using
        Assert.Equal("REP001", f.TextBox2.Text)
        Assert.Equal("REPUESTO GENERAL", f.Label3.Text)
        Assert.Equal("MINORISTA", f.lblMayorista.Text)
        ' cmdGenerar writes a generated serie into TextBox3, which the next assertion expects to
        ' be 15 characters long.
        f.cmdGenerar.PerformClick()
        Dim serie As String = f.TextBox3.Text
        Assert.Equal(15, serie.Length)
        Poner(f.TextBox4, "6")
        f.ComboBox1.SelectedValue = "M"
        Poner(f.Fecha1, "01/12/2026")
        ' Label10 holds the end date: 6 months from 01/12/2026 gives 01/06/2027. Switching to "A"
        ' recomputes it as 6 years, giving 01/12/2032, without retyping the quantity.
        Assert.Equal("01/06/2027", f.Label10.Text)
        f.ComboBox1.SelectedValue = "A"
        Assert.Equal("01/12/2032", f.Label10.Text)
        Using c As New Contestador()
            f.cmdGrabar.PerformClick()
            ' An empty Ultimo means the save raised no message box.
            Assert.Equal("", c.Ultimo)
        End Using
        ' Grabada, la ventana se cierra.
        Assert.True(f.IsDisposed)
        Assert.Equal(2D, CDec(Fila("CODPRODUCTO", serie)))
        Assert.Equal(6, CInt(Fila("GARANTIA", serie)))
        Assert.Equal("A", Fila("TIPOGARANTIA", serie))
        Assert.Equal(New Date(2026, 12, 1), CDate(Fila("FECINIGARANTIA", serie)))
        Assert.Equal(New Date(2032, 12, 1), CDate(Fila("FECFINGARANTIA", serie)))
        ' A guarantee created from the form alone has no sale and no wholesale client, so both
        ' columns are null.
        Assert.True(IsDBNull(Fila("CODVENTA", serie)))
        Assert.True(IsDBNull(Fila("CODCLIENTEMAYORISTA", serie)))
        ' Con el cliente mayorista que le pasa la orden de trabajo, se graba ese cliente.
        Dim g As New VentaGarantia With {.codCliente = 2, .numCliente = "2", .desCliente = "PEREZ JUAN", .mayorista = 1}
        ' codCliente, desCliente and mayorista are set before Show, so the load already sees the
        ' wholesale client and labels it MAYORISTA.
        Using c As New Contestador()
            g.MdiParent = MDI
            g.Show()
        End Using
        Assert.Equal("MAYORISTA", g.lblMayorista.Text)
        Dim otra As String = Unico("GM")
        Crear(g, otra)
        Assert.True(g.IsDisposed)
        ' The client code 2 is stored both as the wholesale client and as the final client.
        Assert.Equal(2D, CDec(Fila("CODCLIENTEMAYORISTA", otra)))
        Assert.Equal(2D, CDec(Fila("CODCLIENTEFINAL", otra)))
    End Sub

    <Fact>
    Public Sub ValidaLosDatosDeLaGarantia()
        Dim f As VentaGarantia = Abrir()
        ' Three parallel arrays drive the loop. Each pass saves with only the earlier fields
        ' filled, expects the message for field i, then fills it, which pins down the order of
        ' validation.
        Dim pasos() As Control = {f.TextBox2, f.TextBox3, f.TextBox4, f.Fecha1}
        Dim valores() As String = {"REP001", Unico("GV"), "3", "01/12/2026"}
        Dim mensajes() As String = {"Ingrese el código del Producto", "Ingrese el Nro. de Serie", "Ingrese la cantidad de Días/Meses/Años de Garantía", "Ingrese la Fecha de Inicio de la Garantía"}
        For i As Integer = 0 To pasos.Length - 1
            LimpiarAviso()
            f.cmdGrabar.PerformClick()
            Assert.Equal(mensajes(i), Aviso())
            Poner(pasos(i), valores(i))
        Next
        ' Una serie que ya existe se avisa.
        Dim usada As String = Unico("GU")
        ' The duplicate serie is created through a second form, so f stays in its half-filled
        ' state.
        Crear(Abrir(), usada)
        LimpiarAviso()
        ' Leaving TextBox3 with an existing serie warns at once, before any save.
        Poner(f.TextBox3, usada)
        Assert.Equal("El Nro. de Serie ingresado ya existe, verifique", Aviso())
        ' Y la base no la acepta.
        Using c As New Contestador()
            f.cmdGrabar.PerformClick()
            ' Saving anyway reaches the database, whose rejection is shown with the serie in
            ' quotes; the form then reports that nothing was saved and stays open.
            Assert.Equal("Ya existe un registro con Nro. de Serie '" & usada & "'. Verifique", c.Ultimo)
        End Using
        Assert.Equal("El registro no se ha guardado", Aviso())
        Assert.False(f.IsDisposed)
        ' Un producto que no existe se borra.
        LimpiarAviso()
        Poner(f.TextBox2, "NOEXISTE")
        Assert.Equal("Código no existe", Aviso())
        ' An unknown product code is cleared from the field after the warning.
        Assert.Equal("", f.TextBox2.Text)
        f.Close()
    End Sub

    <Fact>
    Public Sub RecorreBuscaYModificaGarantias()
        Dim serie As String = Unico("GR")
        Crear(Abrir(), serie)
        Dim f As VentaGarantia = Abrir()
        ' Cancelar leaves editing mode, which enables Nuevo and the navigation buttons.
        f.cmdCancelar.PerformClick()
        Assert.True(f.cmdNuevo.Enabled)
        f.cmdPrimero.PerformClick()
        Assert.NotEqual("", f.TextBox3.Text)
        Using c As Contestador = (New Contestador()).Al(Of BuscadoresGrilla)(Sub(b) ElegirFila(b, serie))
            f.cmdBuscar.PerformClick()
            ' Textos collects the titles of the windows the Contestador handled; only the search
            ' grid appears.
            Assert.Equal({"Buscar Ventas Garantía"}, c.Textos.ToArray())
        End Using
        Assert.Equal(serie, f.TextBox3.Text)
        Assert.Equal("REP001", f.TextBox2.Text)
        Assert.Equal("10", f.TextBox4.Text)
        Assert.Equal("D", f.ComboBox1.SelectedValue)
        Assert.Equal("01/12/2026", f.Fecha1.Text)
        ' 10 days from 01/12/2026 gives 11/12/2026.
        Assert.Equal("11/12/2026", f.Label10.Text)
        f.cmdModificar.PerformClick()
        ' Su propia serie, al dejar el campo sin cambiarla, no se avisa como repetida.
        LimpiarAviso()
        ' In modify mode, re-validating the record's own serie raises no duplicate warning.
        Validar(f.TextBox3)
        Assert.Equal("", Aviso())
        Poner(f.TextBox4, "2")
        f.ComboBox1.SelectedValue = "M"
        Using c As New Contestador()
            f.cmdGrabar.PerformClick()
            Assert.Equal("", c.Ultimo)
        End Using
        Assert.True(f.IsDisposed)
        Assert.Equal(2, CInt(Fila("GARANTIA", serie)))
        Assert.Equal("M", Fila("TIPOGARANTIA", serie))
        ' 2 months from 01/12/2026 gives 01/02/2027.
        Assert.Equal(New Date(2027, 2, 1), CDate(Fila("FECFINGARANTIA", serie)))
        ' Después de Cancelar se puede volver a crear.
        Dim g As VentaGarantia = Abrir()
        g.cmdCancelar.PerformClick()
        ' After Cancelar, Nuevo returns the form to entry mode, so Crear can fill and save it.
        g.cmdNuevo.PerformClick()
        Dim nueva As String = Unico("GN")
        Crear(g, nueva)
        Assert.NotNull(Fila("CODVTAGARANTIA", nueva))
    End Sub

    <Fact>
    Public Sub EliminaUnaGarantiaQueNoEstaEnUsoDeOtroComprobante()
        Dim enOrden As String = Unico("GO"), enVenta As String = Unico("GS"), libre As String = Unico("GL")
        For Each s As String In {enOrden, enVenta, libre}
            Crear(Abrir(), s)
        Next
        Dim numero As String = ""
        CrearOrden("", numero, enOrden)
        ' Setting CODVENTA to 77 ties the serie to a sale without creating one.
        Sql("UPDATE VENTASGARANTIA SET CODVENTA = 77 WHERE SERIE = @P0", enVenta)
        Dim f As VentaGarantia = Abrir()
        f.cmdCancelar.PerformClick()
        Dim casos()() As String = {New String() {enOrden, "No se puede eliminar la garantía porque pertenece a una Orden de Trabajo."}, New String() {enVenta, "No se puede eliminar la garantía porque pertenece a una Venta."}}
        For Each caso As String() In casos
            Using c As Contestador = (New Contestador()).Al(Of BuscadoresGrilla)(Sub(b) ElegirFila(b, caso(0)))
                f.cmdBuscar.PerformClick()
            End Using
            LimpiarAviso()
            ' The answer is Yes, yet Ultimo stays empty: the in-use check stops the deletion
            ' before the confirmation question is asked.
            Using c As New Contestador(DialogResult.Yes)
                f.cmdEliminar.PerformClick()
                Assert.Equal("", c.Ultimo)
            End Using
            Assert.Equal(caso(1), Aviso())
            ' ELIMINADO remains 0, so the blocked guarantee is left untouched.
            Assert.Equal(0, CInt(Fila("ELIMINADO", caso(0))))
        Next
        Using c As Contestador = (New Contestador()).Al(Of BuscadoresGrilla)(Sub(b) ElegirFila(b, libre))
            f.cmdBuscar.PerformClick()
        End Using
        LimpiarAviso()
        Using c As New Contestador(DialogResult.Yes)
            f.cmdEliminar.PerformClick()
            Assert.Equal("¿Está seguro de eliminar este registro?", c.Ultimo)
        End Using
        Assert.Equal("Registro Eliminado", Aviso())
        ' Deletion sets the ELIMINADO flag to 1 instead of removing the row.
        Assert.Equal(1, CInt(Fila("ELIMINADO", libre)))
        ' The subquery picks the latest deletion audit row for this module, which both queries
        ' below read.
        Dim ultima As String = "(SELECT MAX(CODAUDITORIA) FROM AUDITORIA WHERE MODULO = 'Ventas Garantía' AND BAJA = 1)"
        ' The receipt column ends after "=" because a guarantee with no sale has no invoice
        ' number.
        Assert.Equal("Factura Nro =", Sql("SELECT COMPROBANTE FROM AUDITORIA WHERE CODAUDITORIA = " & ultima))
        Assert.Equal("Producto = REPUESTO GENERAL", Sql("SELECT OBSERVACION FROM AUDITORIA WHERE CODAUDITORIA = " & ultima))
        f.Close()
    End Sub

    <Fact>
    Public Sub GuardaSusPropiasPreferencias()
        ' The preferences file is read next to the assembly, and its text is written back in
        ' Finally whatever the outcome.
        Dim ruta As String = IO.Path.Combine(IO.Path.GetDirectoryName(GetType(VentaGarantia).Assembly.Location), "ElriVo.xml")
        Dim antes As String = IO.File.ReadAllText(ruta)
        Dim doc As New Xml.XmlDocument
        ' The lambda reads the value attribute of the add element with the given key under
        ' /configuration/Usuario; a missing key throws, because Value is read on a null node.
        Dim valor = Function(clave As String) doc.SelectSingleNode("/configuration/Usuario/add[@key='" & clave & "']/@value").Value
        Try
            doc.Load(ruta)
            Dim orden As String = valor("OrdenTrabajo"), ordenColor As String = valor("OrdenTrabajoColor1")
            Dim f As VentaGarantia = Abrir()
            ' Closing the form writes "1" for the maximized state and "Red" for the colour under
            ' the VentaGarantia keys, while the OrdenTrabajo keys stay as they were.
            f.WindowState = FormWindowState.Maximized
            f.TopLeftColor.Color = Color.Red
            f.Close()
            ' The document is loaded again because doc still holds the contents from before the
            ' form was closed.
            doc.Load(ruta)
            ' Las de la orden de trabajo no cambian.
            Assert.Equal(orden, valor("OrdenTrabajo"))
            Assert.Equal(ordenColor, valor("OrdenTrabajoColor1"))
            Assert.Equal("1", valor("VentaGarantia"))
            Assert.Equal("Red", valor("VentaGarantiaColor1"))
        Finally
            IO.File.WriteAllText(ruta, antes)
        End Try
    End Sub

End Class
