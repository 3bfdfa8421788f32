Imports Xunit
Imports Servicios

' La orden de trabajo (OrdenTrabajo) abierta como la abre el menú, contra la base de prueba.
Public Class OrdenTrabajoTest

    <Fact>
    Public Sub RegistraUnaOrdenNuevaConSuNumero()
        Dim ultimo As Long = CLng(Sql("SELECT ULTIMO FROM DETPC WHERE CODCOMPROBANTE = 6 AND IP = '127.0.0.1'"))
        Dim problema As String = "No enciende " & Now.Ticks
        Dim f As OrdenTrabajo = OT.Grabada(problema)
        Assert.Equal("Registro guardado correctamente", MDI.WinPopup1.WinPopupMensaje)
        ' The order is found through its problem line. The ticks suffix makes that description
        ' unique, so the query returns this order only.
        Dim codot As Long = CLng(Sql("SELECT CODOT FROM OTPROBLEMADETALLE WHERE DESCRIPCION = '" & problema & "'"))
        Assert.Equal(codot, CLng(f.Tag))
        Assert.Equal(ultimo + 1, CLng(Sql("SELECT NUMOT FROM OTCABECERA WHERE CODOT = " & codot)))
        Assert.Equal(ultimo + 1, CLng(Sql("SELECT ULTIMO FROM DETPC WHERE CODCOMPROBANTE = 6 AND IP = '127.0.0.1'")))
        ' The four codes are the values Grabada types: service 1, client 2, assigned technician 2
        ' and receiving technician 1.
        Assert.Equal("1|2|2|1", Sql("SELECT CAST(CODTIPOSERVICIO AS VARCHAR) + '|' + CAST(CODCLIENTE AS VARCHAR) + '|' + CAST(CODTECNICOASIGNADO AS VARCHAR) + '|' + CAST(CODTECNICO AS VARCHAR) FROM OTCABECERA WHERE CODOT = " & codot))
        ' La orden grabada vuelve a la pantalla con su número y el tipo de servicio.
        Assert.Equal(CStr(ultimo + 1), f.TextBoxNum16.Text)
        Assert.Equal("REPARACION", f.Label26.Text)
        ' La orden nueva que sigue no hereda el técnico asignado de la grabada.
        Using c As New Contestador()
            f.cmdNuevo.PerformClick()
            ' Every required field is typed again except the assigned technician (TextBox12). If
            ' the value from the previous order had been kept, the save would go through instead
            ' of stopping.
            OT.Escribir(f.TextBox1, "1") : OT.Escribir(f.TextBox2, "OT") : OT.Escribir(f.TextBox7, "1") : OT.Escribir(f.TextBox4, "2") : OT.Escribir(f.TextBox11, "1")
            f.Fecha4.Text = Now.AddDays(1).ToShortDateString
            f.DateTimePicker2.Value = Now.Date.AddHours(10)
            f.cmdGrabar.PerformClick()
        End Using
        Assert.Equal("Ingrese el Técnico Asignado", MDI.WinPopup1.WinPopupMensaje)
        f.Close()
    End Sub

    <Fact>
    Public Sub ModificaLaOrdenSalvoCerrada()
        ' Modificar asks for confirmation, which is answered Yes. The text typed in TextBox5 must
        ' end up in OBSERVACION once the save runs.
        Dim f As OrdenTrabajo = OT.Grabada("Ruido " & Now.Ticks)
        Dim codot As Long = CLng(f.Tag)
        Using c As New Contestador(DialogResult.Yes)
            f.cmdModificar.PerformClick()
            f.TextBox5.Text = "Cliente avisado"
            f.cmdGrabar.PerformClick()
            Assert.Equal("Desea modificar el Comprobante", c.Ultimo)
        End Using
        Assert.Equal("Registro Modificado", MDI.WinPopup1.WinPopupMensaje)
        Assert.Equal("Cliente avisado", Sql("SELECT OBSERVACION FROM OTCABECERA WHERE CODOT = " & codot))
        ' With FECHACIERRE set, Modificar refuses without asking anything, which is why the
        ' Contestador records no text.
        Sql("UPDATE OTCABECERA SET FECHACIERRE = GETDATE() WHERE CODOT = " & codot)
        Using c As New Contestador(DialogResult.Yes)
            f.cmdModificar.PerformClick()
            Assert.Equal(0, c.Textos.Count)
        End Using
        Assert.Equal("Este registro no puede ser modificado por que está cerrado", MDI.WinPopup1.WinPopupMensaje)
        f.Close()
    End Sub

    <Fact>
    Public Sub EliminaLaOrdenSalvoAutorizadaOCerrada()
        Dim f As OrdenTrabajo = OT.Grabada("Borrar " & Now.Ticks)
        Dim codot As Long = CLng(f.Tag)
        ' Authorisation is checked before closure. With FECHAAUTORI set the refusal mentions
        ' "autorizado"; after that is cleared and FECHACIERRE is set, it mentions "cerrado".
        Sql("UPDATE OTCABECERA SET FECHAAUTORI = GETDATE() WHERE CODOT = " & codot)
        f.cmdEliminar.PerformClick()
        Assert.Equal("Este registro no puede ser eliminado por que está autorizado", MDI.WinPopup1.WinPopupMensaje)
        Sql("UPDATE OTCABECERA SET FECHAAUTORI = NULL, FECHACIERRE = GETDATE() WHERE CODOT = " & codot)
        f.cmdEliminar.PerformClick()
        Assert.Equal("Este registro no puede ser eliminado por que está cerrado", MDI.WinPopup1.WinPopupMensaje)
        Sql("UPDATE OTCABECERA SET FECHACIERRE = NULL WHERE CODOT = " & codot)
        ' After the Yes answer, both the header and the problem lines of the order are gone.
        Using c As New Contestador(DialogResult.Yes)
            f.cmdEliminar.PerformClick()
            Assert.Equal("¿Está seguro de eliminar este registro?", c.Ultimo)
        End Using
        Assert.Equal("Registro Eliminado", MDI.WinPopup1.WinPopupMensaje)
        Assert.Equal(0, CInt(Sql("SELECT COUNT(*) FROM OTCABECERA WHERE CODOT = " & codot)))
        Assert.Equal(0, CInt(Sql("SELECT COUNT(*) FROM OTPROBLEMADETALLE WHERE CODOT = " & codot)))
        f.Close()
    End Sub

    <Fact>
    Public Sub RecorreYBuscaLasOrdenes()
        Dim f As OrdenTrabajo = OT.Grabada("Buscar " & Now.Ticks)
        Dim codot As Long = CLng(f.Tag)
        Dim numero As String = f.TextBoxNum16.Text
        ' This counts what Label25 should show: open orders promised for tomorrow. The date is
        ' compared as dd/MM/yyyy text against CONVERT style 103. The order just saved is promised
        ' tomorrow and still open, so it is part of the count.
        Dim prometidas As Integer = CInt(Sql("SELECT COUNT(*) FROM OTCABECERA WHERE CONVERT(VARCHAR(10), FECHAPROMETIDO, 103) = '" & Now.AddDays(1).ToString("dd/MM/yyyy") & "' AND FECHACIERRE IS NULL"))
        f.cmdPrimero.PerformClick()
        ' Primero loads the lowest CODOT of company 1.
        Assert.Equal(CLng(Sql("SELECT MIN(CODOT) FROM OTCABECERA WHERE CODEMPRESA = 1")), CLng(f.Tag))
        f.cmdUltimo.PerformClick()
        f.cmdAnterior.PerformClick()
        ' Último, then Anterior, then Siguiente must end back on the highest CODOT of company 1,
        ' so stepping back and forward returns to the same order.
        f.cmdSiguiente.PerformClick()
        Assert.Equal(CLng(Sql("SELECT MAX(CODOT) FROM OTCABECERA WHERE CODEMPRESA = 1")), CLng(f.Tag))
        f.cmdPrimero.PerformClick()
        ' La hora como la graba la recepción (CONVERT(TIME, GETDATE())).
        Sql("UPDATE OTCABECERA SET HORARECEPCION = '09:16:03.1234567' WHERE CODOT = " & codot)
        ' The stored time has seven fractional digits. Loading the order must cope with that, and
        ' the picker shows only hours, minutes and seconds, here 09:16:03.
        Using c As New Contestador()
            c.Al(Of BuscadoresGrilla)(Sub(b) OT.Elegir(b, numero & " / OT"))
            f.cmdBuscar.PerformClick()
        End Using
        Assert.Equal(codot, CLng(f.Tag))
        Assert.Equal(numero, f.TextBoxNum16.Text)
        Assert.Equal("09:16:03", f.DateTimePicker1.Text)
        ' The order has the single problem line that Grabada entered.
        Assert.Equal(1, CType(f.dgDetalle.DataSource, DataTable).Rows.Count)
        Assert.Equal("Cant. de Servicio para la Fecha Prometida: " & prometidas, f.Label25.Text)
        ' A freshly saved order is neither presupuestado nor autorizado, and the label starts by
        ' saying so.
        Assert.StartsWith("Presupuestado: No      -----      Autorizado: No", f.Label11.Text)
        f.Close()
    End Sub

    <Fact>
    Public Sub ImprimeLaOrdenYSusRotulos()
        Dim f As OrdenTrabajo = OT.Grabada("Imprimir " & Now.Ticks)
        Dim numero As String = f.TextBoxNum16.Text
        ' Both the order report and the labels report are read through OT.Filas. Each one carries
        ' the order number in NUMOT.
        f.cmdReporte.PerformClick()
        Assert.True(Ver.Visible)
        Assert.Equal(numero, CStr(OT.Filas(Ver)(0)("NUMOT")))
        Ver.Close()
        f.cmdRotulos.PerformClick()
        Assert.Equal(numero, CStr(OT.Filas(Ver)(0)("NUMOT")))
        Ver.Close()
        f.Close()
    End Sub

    <Fact>
    Public Sub F2TraeLaSerieDeLaGarantia()
        Dim f As OrdenTrabajo
        Using c As New Contestador()
            f = Sesion.Abrir(Of OrdenTrabajo)()
        End Using
        ' F2 first requires a client and then a product, each with its own message, before it
        ' opens the garantía dialog.
        Pulsar(f, Keys.F2)
        Assert.Equal("Primero debe especificar un cliente", MDI.WinPopup1.WinPopupMensaje)
        OT.Escribir(f.TextBox4, "2")
        Pulsar(f, Keys.F2)
        Assert.Equal("Primero debe especificar un producto", MDI.WinPopup1.WinPopupMensaje)
        OT.Escribir(f.TextBox1, "1") : OT.Escribir(f.TextBox2, "OT") : OT.Escribir(f.TextBox7, "1") : OT.Escribir(f.TextBox11, "1")
        f.Fecha4.Text = Now.AddDays(1).ToShortDateString
        f.DateTimePicker2.Value = Now.Date.AddHours(10)
        OT.Escribir(f.TextBox12, "2")
        f.TextBox6.Text = "Garantía " & Now.Ticks
        Teclear(f.TextBox6, ChrW(13))
        Dim producto As String = Nothing
        Using c As New Contestador()
            ' The garantía dialog is answered by recording the product text it received, setting
            ' serie and closing with OK. F2 then copies that serie into TextBox9.
            c.Al(Of VentaGarantia)(Sub(d)
                                       producto = d.TextBox2.Text
                                       d.serie = "SN-F2"
                                       d.DialogResult = DialogResult.OK
                                   End Sub)
            Pulsar(f, Keys.F2)
            Assert.Equal(1, c.Textos.Count)
        End Using
        ' El tipo de servicio no es un producto: la venta de garantía lo pide.
        Assert.Equal("", producto)
        Assert.Equal("SN-F2", f.TextBox9.Text)
        Using c As New Contestador()
            ' The save shows no message box, and the serie from the dialog is stored as ESN.
            f.cmdGrabar.PerformClick()
            Assert.Empty(c.Textos)
        End Using
        Assert.Equal("Registro guardado correctamente", MDI.WinPopup1.WinPopupMensaje)
        Assert.Equal("SN-F2", Sql("SELECT ESN FROM OTCABECERA WHERE CODOT = " & CLng(f.Tag)))
        f.Close()
    End Sub

    <Fact>
    Public Sub F3YF4AbrenSolucionYManoDeObraDeLaOrden()
        Dim f As OrdenTrabajo
        Using c As New Contestador()
            f = Sesion.Abrir(Of OrdenTrabajo)()
        End Using
        ' F3 refuses on an order that has not been saved yet.
        Pulsar(f, Keys.F3)
        Assert.Equal("Primero debe grabar esta Orden de Trabajo", MDI.WinPopup1.WinPopupMensaje)
        f.Close()
        f = OT.Grabada("F3 " & Now.Ticks)
        Dim numeros As New List(Of String)
        Using c As New Contestador()
            ' Each dialog reports its Label16. The list must hold the order number twice, first
            ' from F3 (solution) and then from F4 (labour).
            c.Al(Of OrdenTrabajoSolucion)(Sub(d) numeros.Add(d.Label16.Text))
            c.Al(Of OrdenTrabajoManoObra)(Sub(d) numeros.Add(d.Label16.Text))
            Pulsar(f, Keys.F3)
            Pulsar(f, Keys.F4)
        End Using
        Assert.Equal({f.TextBoxNum16.Text, f.TextBoxNum16.Text}, numeros)
        f.Close()
    End Sub

    <Fact>
    Public Sub GrabarPideCadaDatoEnOrden()
        Dim f As OrdenTrabajo
        Using c As New Contestador()
            f = Sesion.Abrir(Of OrdenTrabajo)()
            ' Each call saves and reads the popup. The fields are filled one at a time in the
            ' order the form checks them, so each save stops at the next missing value.
            Dim esperar = Sub(mensaje As String)
                              f.cmdGrabar.PerformClick()
                              Assert.Equal(mensaje, MDI.WinPopup1.WinPopupMensaje)
                          End Sub
            f.TextBox1.Text = ""
            esperar("Ingrese una Sucursal")
            OT.Escribir(f.TextBox1, "1")
            f.TextBox2.Text = ""
            esperar("Ingrese un Tipo de Comprobante")
            ' "OT" is set without validation and counts as having no range; once it is validated
            ' through OT.Escribir, the check moves on.
            f.TextBox2.Text = "OT"
            esperar("Este comprobante no tiene un rango asignado")
            OT.Escribir(f.TextBox2, "OT")
            esperar("Ingrese un encargado de la recepción")
            OT.Escribir(f.TextBox7, "1")
            esperar("Ingrese un Cliente")
            ' Client 1 is refused as soon as it is validated, without any save, and the field is
            ' cleared.
            OT.Escribir(f.TextBox4, "1")
            Assert.Equal("No puede cargar la Orden de Trabajo para este cliente", MDI.WinPopup1.WinPopupMensaje)
            Assert.Equal("", f.TextBox4.Text)
            OT.Escribir(f.TextBox4, "2")
            esperar("Ingrese un Producto")
            OT.Escribir(f.TextBox11, "1")
            esperar("Ingrese una fecha de Prometido")
            ' Yesterday falls before the reception date, so the date is typed but rejected.
            f.Fecha4.Text = Now.AddDays(-1).ToShortDateString
            esperar("La fecha de Prometido debe ser mayor o igual a la fecha de Recepción")
            f.Fecha4.Text = Now.AddDays(1).ToShortDateString
            esperar("Ingrese la hora de Prometido")
            ' The nine o'clock promise time passes, which leaves the assigned technician as the
            ' next missing value.
            f.DateTimePicker2.Value = Now.Date.AddHours(9)
            esperar("Ingrese el Técnico Asignado")
            OT.Escribir(f.TextBox12, "2")
            esperar("Ingrese el detalle de Orden de Trabajo")
            Teclear(f.TextBox6, ChrW(13))
            ' Throughout the sequence every check used the popup, and no message box was recorded.
            Assert.Equal(0, c.Textos.Count)
        End Using
        f.Close()
    End Sub

    <Fact>
    Public Sub LaRecepcionLlenaTecnicoClienteYVehiculoYControlaElServicio()
        ' The two receptions are deleted before being inserted again, so the test can be run
        ' repeatedly. Reception 9321 has no CONTACTO and no vehicle details. Reception 9320 has
        ' them all, plus one detail line for service type 1.
        Sql("DELETE FROM OTRECEPCIONDETALLE WHERE CODRECEPCION IN (9320, 9321); DELETE FROM OTRECEPCION WHERE CODRECEPCION IN (9320, 9321); " & _
                   "INSERT INTO OTRECEPCION (CODRECEPCION, CODEMPRESA, NUMRECEPCION, CODCLIENTE, CODCOMPROBANTE, CODSUCURSAL, CODTECNICO, FECHARECEPCION, NROCHAPA) VALUES (9321, 1, 9321, 2, 5, 1, 1, GETDATE(), 'XYZ 999'); " & _
                   "INSERT INTO OTRECEPCION (CODRECEPCION, CODEMPRESA, NUMRECEPCION, CODCLIENTE, CODCOMPROBANTE, CODSUCURSAL, CODTECNICO, CONTACTO, FECHARECEPCION, NROCHAPA, MARCAVEHICULO, TIPOVEHICULO, NROINYECTOR, NROTURBO, CHOFER, NROBOMBA) " & _
                   "VALUES (9320, 1, 9320, 2, 5, 1, 1, 'ANA', GETDATE(), 'ABC 123', 'TOYOTA', 'CAMION', 'I-1', 'T-1', 'PEDRO', 'B-1'); " & _
                   "INSERT INTO OTRECEPCIONDETALLE (CODRECEPCION, LINEA, CANTIDAD, CODTIPOSERVICIO, FALLA, OBSERVACION) VALUES (9320, 1, 1, 1, 'No arranca', 'Urgente')")
        Dim f As OrdenTrabajo
        Using c As New Contestador()
            f = Sesion.Abrir(Of OrdenTrabajo)()
            ' Una recepción sin contacto trae igual sus datos.
            OT.Escribir(f.TextBox13, "9321")
            Assert.Equal("XYZ 999", f.TextBox20.Text)
            ' Validating the reception number fills the technician, the client, the contact, the
            ' plate, the make and the driver, along with their labels.
            OT.Escribir(f.TextBox13, "9320")
            Assert.Equal("1|TECNICO DE RECEPCION|2|PEREZ JUAN|ANA|ABC 123|TOYOTA|PEDRO", String.Join("|", f.TextBox7.Text, f.Label15.Text, f.TextBox4.Text, f.Label18.Text, f.Label33.Text, f.TextBox20.Text, f.TextBox19.Text, f.TextBox15.Text))
            ' Product 2 is not among the reception's detail lines, so it is refused and the field
            ' is cleared.
            OT.Escribir(f.TextBox11, "2")
            Assert.Equal("El producto ingresado no existe en la recepción, verifique", MDI.WinPopup1.WinPopupMensaje)
            Assert.Equal("", f.TextBox11.Text)
            ' Product 1 matches the detail line, whose fault and note are copied into TextBox6 and
            ' TextBox5.
            OT.Escribir(f.TextBox11, "1")
            Assert.Equal("REPARACION", f.Label26.Text)
            Assert.Equal("No arranca|Urgente", f.TextBox6.Text & "|" & f.TextBox5.Text)
            Assert.Equal(0, c.Textos.Count)
        End Using
        f.Close()
    End Sub

    <Fact>
    Public Sub LaSerieSeControlaContraTallerYGarantia()
        ' This leaves an open order whose ESN is SN-TALLER. Closing the form does not close the
        ' order, so the same serie is later reported as still in the workshop.
        Dim taller As OrdenTrabajo = OT.Grabada("Taller " & Now.Ticks, "SN-TALLER")
        taller.Close()
        ' Rows from an earlier run are removed first. One garantía has an end date that has
        ' already passed; the other has no start or end date.
        Sql("DELETE FROM VENTASGARANTIA WHERE SERIE IN ('SN-VENCIDA', 'SN-SINFIN')")
        Sql("INSERT INTO VENTASGARANTIA (CODVTAGARANTIA, CODEMPRESA, CODPRODUCTO, CODCLIENTEFINAL, SERIE, TIPOGARANTIA, FECINIGARANTIA, FECFINGARANTIA) VALUES (9301, 1, 1, 2, 'SN-VENCIDA', '', '20200101', '20200601')")
        Sql("INSERT INTO VENTASGARANTIA (CODVTAGARANTIA, CODEMPRESA, CODPRODUCTO, CODCLIENTEFINAL, SERIE, TIPOGARANTIA) VALUES (9302, 1, 1, 2, 'SN-SINFIN', '')")
        Dim f As OrdenTrabajo
        Using c As New Contestador(DialogResult.Yes)
            f = Sesion.Abrir(Of OrdenTrabajo)()
            OT.Escribir(f.TextBox4, "2")
            OT.Escribir(f.TextBox9, "SN-TALLER")
            Assert.Equal("El producto sigue en el taller", MDI.WinPopup1.WinPopupMensaje)
            OT.Escribir(f.TextBox9, "SN-NINGUNA")
            Assert.Equal("Nro. de Serie No Existe!!!", MDI.WinPopup1.WinPopupMensaje)
            Assert.Equal("", f.TextBox9.Text)
            OT.Escribir(f.TextBox9, "SN-VENCIDA")
            Assert.Equal("Ya ha vencido la garantia para este producto", MDI.WinPopup1.WinPopupMensaje)
            ' An expired garantía keeps the serie in Tag, while a serie that does not exist clears
            ' the field.
            Assert.Equal("SN-VENCIDA", f.TextBox9.Tag)
            OT.Escribir(f.TextBox9, "SN-SINFIN")
            Assert.Equal("No se ha definido el periodo de garantía para este producto", MDI.WinPopup1.WinPopupMensaje)
        End Using
        f.Close()
    End Sub

End Class

''' <summary>Lo que comparten las pruebas de la familia de órdenes de trabajo.</summary>
Friend NotInheritable Class OT

    ''' <summary>
    ''' Un repuesto propio (REP9310, 50000 en la lista 1) con un IVA del 10 % cuyo número ('I10') no es
    ''' su porcentaje.
    ''' </summary>
    Public Shared Sub Repuesto()
        ' Only the product is looked up. The IVA, product and price rows are therefore inserted
        ' together, once per database, and later calls do nothing.
        If CInt(Sql("SELECT COUNT(*) FROM PRODUCTOS WHERE CODPRODUCTO = 9310")) > 0 Then Exit Sub
        Sql("INSERT INTO IVA (CODIVA, CODEMPRESA, NUMIVA, DESIVA, PORCENTAJEIVA, COHEFICIENTE, PRIORIDAD) VALUES (9310, 1, 'I10', 'IVA 10 %', 10, 1.1, 0); " & _
            "INSERT INTO PRODUCTOS (CODPRODUCTO, CODEMPRESA, CODIGOBARRA, DESPRODUCTO, CODFAMILIA, CODIVA, CODMONEDA, PRODUCTOACTIVO, GARANTIA) VALUES (9310, 1, 'REP9310', 'REPUESTO 9310', 1, 9310, 1, 1, 0); " & _
            "INSERT INTO PRECIO (CODEMPRESA, CODPRODUCTO, CODLISTA, CODTIPOCLIENTE, CODSUCURSAL, CODMONEDA, CODPRIORIDAD, PRECIOVENTA) VALUES (1, 9310, 1, 1, 1, 1, 1, 50000)")
    End Sub

    ''' <summary>Escribe en el campo y lo deja, como con Tab: el código lo valida.</summary>
    Public Shared Sub Escribir(ByVal c As Control, ByVal texto As String)
        ' Text is assigned before Validar, so the validation sees the new value.
        c.Text = texto
        Validar(c)
    End Sub

    ''' <summary>En la grilla de búsqueda elige la fila cuyo número o descripción empieza con el texto dado.</summary>
    Public Shared Sub Elegir(ByVal b As BuscadoresGrilla, ByVal texto As String)
        ' Rows are scanned in grid order and the first prefix match wins, on either NUMERO or
        ' DESCRIPCION. If no row matches, nothing is clicked and the grid stays open.
        For Each fila As DataGridViewRow In b.dgBuscar.Rows
            If CStr(fila.Cells("NUMERO").Value).StartsWith(texto) OrElse CStr(fila.Cells("DESCRIPCION").Value).StartsWith(texto) Then
                b.dgBuscar.CurrentCell = fila.Cells("NUMERO")
                b.cmdAceptar.PerformClick()
                Exit Sub
            End If
        Next
    End Sub

    ''' <summary>Las filas de la primera tabla del informe que muestra el visor.</summary>
    Public Shared Function Filas(ByVal v As VerInformes) As DataRowCollection
        ' The viewer's first child is cast to a TabControl whose first page holds a DataGridView
        ' bound to a DataTable. With any other layout, CType throws InvalidCastException.
        Dim pestanas As TabControl = CType(v.MyCrystalReportViewer1.Controls(0), TabControl)
        Return CType(CType(pestanas.TabPages(0).Controls(0), DataGridView).DataSource, DataTable).Rows
    End Function

    ''' <summary>
    ''' Una orden nueva grabada desde el formulario como la carga el usuario: sucursal 1, tipo OT,
    ''' técnico 1, cliente 2, servicio 1, prometida mañana a las 10, técnico asignado 2 y una línea.
    ''' </summary>
    Public Shared Function Grabada(ByVal problema As String, Optional ByVal serie As String = "") As OrdenTrabajo
        Dim f As OrdenTrabajo
        Using c As New Contestador()
            ' All steps run in one Contestador. The assertion at the end fails on any message box
            ' that appeared and lists every recorded text.
            f = Sesion.Abrir(Of OrdenTrabajo)()
            Escribir(f.TextBox1, "1")
            Escribir(f.TextBox2, "OT")
            Escribir(f.TextBox7, "1")
            Escribir(f.TextBox4, "2")
            Escribir(f.TextBox11, "1")
            ' Text and Tag are assigned directly instead of through Escribir, so the serie's
            ' validation does not run. The default serie is the empty string.
            f.TextBox9.Text = serie
            f.TextBox9.Tag = serie
            ' Tomorrow at 10:00 satisfies both the promised date check and the promised time
            ' check.
            f.Fecha4.Text = Now.AddDays(1).ToShortDateString
            f.DateTimePicker2.Value = Now.Date.AddHours(10)
            Escribir(f.TextBox12, "2")
            f.TextBox6.Text = problema
            ' Enter in TextBox6 adds the problem line; without it, saving stops with "Ingrese el
            ' detalle de Orden de Trabajo".
            Teclear(f.TextBox6, ChrW(13))
            f.cmdGrabar.PerformClick()
            Assert.True(c.Textos.Count = 0, String.Join(" / ", c.Textos))
        End Using
        Return f
    End Function

    ''' <summary>Cuántos PDF dejó la impresora PDF en ~/PDF.</summary>
    Public Shared Function Pdfs() As Integer
        ' Combining the folder path throws ArgumentNullException when HOME is not set. A missing
        ' folder counts as 0 files.
        Dim carpeta As String = IO.Path.Combine(Environment.GetEnvironmentVariable("HOME"), "PDF")
        Return If(IO.Directory.Exists(carpeta), IO.Directory.GetFiles(carpeta, "*.pdf").Length, 0)
    End Function

    ''' <summary>Espera (hasta 30 s) a que la impresora PDF deje un archivo más.</summary>
    Public Shared Sub EsperarPdf(ByVal antes As Integer)
        ' The caller counts the files before printing. Polling runs every 200 ms until the count
        ' goes up or 30 s have passed, and the final assertion checks the count once more.
        Dim hasta As Date = Now.AddSeconds(30)
        Do While Pdfs() <= antes AndAlso Now < hasta
            Threading.Thread.Sleep(200)
        Loop
        Assert.True(Pdfs() > antes, "La impresora PDF no dejó ningún archivo")
    End Sub

End Class
