Imports Xunit
Imports Servicios
Imports System.Data.SqlClient
Imports System.Reflection

''' <summary>
''' Lo que comparten las pruebas de pedido y devolución de materiales: órdenes de trabajo hechas con
''' SentOrdenTrabajo como las graba el formulario de la orden, consultas a la base y el manejo de
''' los formularios (teclas y clics que el código atiende).
''' </summary>
Friend Module Materiales

    ''' <summary>Stock del repuesto REP001 (producto 2) en la sucursal 1.</summary>
    Public Function Stock() As Decimal
        ' Reads the CANTIDAD scalar from PRODUCTOSUCURSAL. Pedidos are expected to lower it and
        ' modifications or deletes to give it back.
        Return CDec(Sql("SELECT CANTIDAD FROM PRODUCTOSUCURSAL WHERE CODPRODUCTO = 2 AND CODSUCURSAL = 1"))
    End Function

    ''' <summary>
    ''' Una orden de trabajo del cliente 2 con los valores que pasa el formulario OrdenTrabajo y,
    ''' si total no es "", la solución presupuestada con ese total (como la graba OrdenTrabajoSolucion).
    ''' Devuelve CODOT; numero queda con NUMOT. Sin serie, una única.
    ''' </summary>
    Public Function CrearOrden(ByVal total As String, ByRef numero As String, Optional ByVal serie As String = Nothing) As Long
        ' The problem table is named dtDetalle, with LIN and DESCRIPCION columns. Reception and
        ' promise both fall on today; the remaining arguments are the fixed values listed in the
        ' summary.
        Dim ot As New SentOrdenTrabajo.OrdenTrabajo
        Dim problemas As New DataTable("dtDetalle")
        problemas.Columns.Add("LIN", GetType(Long))
        problemas.Columns.Add("DESCRIPCION", GetType(String))
        problemas.Rows.Add(1, "NO ENCIENDE")
        Dim hoy As String = Now.ToString("dd/MM/yyyy")
        ' The ticks suffix makes the serie unique, so the ESN lookup that follows finds this order
        ' only. A serie passed in by the caller is used as given.
        If serie Is Nothing Then serie = "MAT" & Now.Ticks
        Assert.True(ot.Insertar(hoy, hoy, 1, 2, "MARCA", "MODELO", serie, 0, "", problemas, "127.0.0.1", 1, 6, 1, 1, _
                                hoy, "10:00:00", hoy, "18:00:00", 1, 2, 0, "0"))
        Dim codot As Long = CLng(Sql("SELECT CODOT FROM OTCABECERA WHERE ESN = '" & serie & "'"))
        numero = CStr(Sql("SELECT NUMOT FROM OTCABECERA WHERE CODOT = " & codot))
        ' An empty total skips the solution, so the order is left without a budget.
        If total <> "" Then CrearSolucion(codot, numero, total)
        Return codot
    End Function

    ''' <summary>La solución presupuestada de la orden, con su total, como la graba OrdenTrabajoSolucion.</summary>
    Public Sub CrearSolucion(ByVal codot As Long, ByVal numero As String, ByVal total As String)
        Dim problemas As New DataTable("dtDetalle")
        problemas.Columns.Add("DESCRIPCION", GetType(String))
        problemas.Rows.Add("NO ENCIENDE")
        Dim hoy As String = Now.ToString("dd/MM/yyyy")
        ' The problem table here has only DESCRIPCION, and the total is passed as text.
        ' Assert.True fails the test whenever the insert returns False.
        Assert.True(New SentOrdenTrabajo.OrdenTrabajo().InsertarSolucionSinDetalle(codot, numero, 6, problemas, hoy, hoy, 1, 2, 1, 1, 1, total, "", "", 2, "18:00:00", ""))
    End Sub

    ''' <summary>Cierra la orden como lo hace CambiarEstadoOT.</summary>
    Public Sub CerrarOrden(ByVal codot As Long)
        Dim hoy As String = Now.ToString("dd/MM/yyyy")
        ' The test fails whenever ModificarEstado returns False.
        Assert.True(New SentOrdenTrabajo.OrdenTrabajo().ModificarEstado(codot, "", 6, hoy, hoy, 1, 2, 1, 1, 1, hoy, True))
    End Sub

    ''' <summary>Escribe en un control y pasa el foco al siguiente, para que corra su Validated.</summary>
    Public Sub Escribir(ByVal control As Control, ByVal texto As String, ByVal siguiente As Control)
        ' The control is focused first, so that moving focus away from it raises Validated.
        ' DoEvents lets the queued focus events run before the caller checks the result.
        control.Focus()
        control.Text = texto
        siguiente.Focus()
        Application.DoEvents()
    End Sub

    ''' <summary>Las líneas que muestra la grilla de detalle (0 sin origen de datos).</summary>
    Public Function Filas(ByVal grilla As DataGrid) As Integer
        ' TryCast returns Nothing for any source that is not a DataTable, and that counts as 0
        ' lines.
        Dim t As DataTable = TryCast(grilla.DataSource, DataTable)
        Return If(t Is Nothing, 0, t.Rows.Count)
    End Function

    Public Function Aviso() As String
        ' Returns the text of the MDI window's popup, where the forms under test report their
        ' validation messages.
        Return MDI.WinPopup1.WinPopupMensaje
    End Function

    ''' <summary>Un clic del ratón sobre una fila de la grilla de detalle (su evento MouseUp).</summary>
    Public Sub ClicFila(ByVal grilla As DataGrid, ByVal fila As Integer)
        ' The bounds are those of column 1 in the given row, and the click lands 2 px inside them.
        ' OnMouseUp is protected, so it is invoked through reflection; DoEvents then lets the
        ' form's handler finish.
        Dim celda As Rectangle = grilla.GetCellBounds(fila, 1)
        GetType(Control).GetMethod("OnMouseUp", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(grilla, New Object() {New MouseEventArgs(MouseButtons.Left, 1, celda.X + 2, celda.Y + 2, 0)})
        Application.DoEvents()
    End Sub

    ''' <summary>La primera tabla que muestra el visor de informes abierto (Ver).</summary>
    Public Function TablaInforme() As DataTable
        ' Same layout as OT.Filas, but the whole DataTable is returned so that callers can also
        ' check its TableName.
        Dim pestanas As TabControl = CType(Ver.MyCrystalReportViewer1.Controls(0), TabControl)
        Return CType(CType(pestanas.TabPages(0).Controls(0), DataGridView).DataSource, DataTable)
    End Function

End Module

''' <summary>
''' Mientras dura, elige en la grilla de búsqueda (BuscadoresGrilla) la fila de la clave dada y
''' acepta, como lo hace el usuario; sin esa fila cancela.
''' </summary>
Public Class Elegir
    Implements IDisposable

    ''' <summary>
    ''' The key is stored as text so that a numeric code compares equal to the CODIGO cell text. The
    ''' timer fires every 30 ms.
    ''' </summary>
    Private ReadOnly clave As String
    Private WithEvents reloj As New Timer With {.Interval = 30}

    ''' <summary>
    ''' The timer starts at construction, so the object must be created before the action that opens
    ''' the modal grid and disposed after it. A Windows Forms timer keeps ticking inside the
    ''' dialog's message loop.
    ''' </summary>
    Public Sub New(ByVal clave As Object)
        Me.clave = CStr(clave)
        reloj.Start()
    End Sub

    Private Sub reloj_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles reloj.Tick
        ' OpenForms is copied first, because clicking Aceptar or Cancelar closes the grid and
        ' would change the collection while it is being enumerated.
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToArray()
            Dim b As BuscadoresGrilla = TryCast(f, BuscadoresGrilla)
            If b IsNot Nothing AndAlso b.Visible Then
                For Each fila As DataGridViewRow In b.dgBuscar.Rows
                    ' Unlike OT.Elegir, only an exact CODIGO match counts here.
                    If CStr(fila.Cells("CODIGO").Value) = clave Then
                        b.dgBuscar.CurrentCell = fila.Cells("NUMERO")
                        b.cmdAceptar.PerformClick()
                        Exit Sub
                    End If
                Next
                ' With no matching row the grid is cancelled, so the test never waits on an open
                ' dialog.
                b.cmdCancelar.PerformClick()
            End If
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Once the timer has stopped, grids opened later are no longer answered.
        reloj.Stop()
        reloj.Dispose()
    End Sub

End Class

Public Class PedidoMaterialesTest

    ''' <summary>
    ''' Carga en el formulario, ya en Nuevo, un pedido del técnico 2 para la orden numot con el
    ''' repuesto REP001 en la cantidad dada.
    ''' </summary>
    Friend Shared Sub Cargar(ByVal f As PedidoMateriales, ByVal numot As String, ByVal cantidad As String)
        ' The order of the fields matters: the técnico and the orden must come before the
        ' material, which is refused when no order has been given. Each Escribir moves focus to a
        ' following control so that Validated runs.
        Escribir(f.TextBox2, "PEDM", f.Fecha1)
        Escribir(f.TextBox7, "2", f.TextBox4)
        Escribir(f.TextBox4, numot, f.TextBox3)
        Escribir(f.TextBox6, "REP001", f.TxtMoneda3)
        ' Typing the quantity and pressing Enter adds the line to the grid.
        f.TxtMoneda3.Text = cantidad
        Teclear(f.TxtMoneda3, ChrW(13))
    End Sub

    ''' <summary>Un pedido grabado desde el formulario; devuelve su CODOTPEDIDO.</summary>
    Friend Shared Function Grabado(ByVal f As PedidoMateriales, ByVal numot As String, ByVal cantidad As String) As Long
        f.cmdNuevo.PerformClick()
        Cargar(f, numot, cantidad)
        f.cmdGrabar.PerformClick()
        Application.DoEvents()
        Assert.Equal("Registro guardado correctamente", Aviso())
        ' Tag holds the CODOTPEDIDO of the pedido just saved.
        Return CLng(f.Tag)
    End Function

    <Fact>
    Public Sub CrearPedidoDescuentaElStockDeLaSucursal()
        Dim numot As String = ""
        ' A total of 1000000 leaves room for several units of REP001.
        Dim codot As Long = CrearOrden("1000000", numot)
        Dim antes As Decimal = Stock()
        Using c As New Contestador()
            Dim f As PedidoMateriales = Sesion.Abrir(Of PedidoMateriales)()
            f.cmdNuevo.PerformClick()
            ' Nuevo fills in branch 1, today's date and currency GS.
            Assert.Equal("1", f.TextBox1.Text)
            Assert.Equal(Now.ToString("dd/MM/yyyy"), f.Fecha1.Text)
            Assert.Equal("GS", f.TextBox3.Text)
            Cargar(f, numot, "3")
            ' The number shown when the pedido is loaded must be the one it keeps after saving,
            ' and the one the counter ends on.
            Dim numero As String = f.Label16.Text
            Assert.Equal(1, Filas(f.dgDetalle))
            f.cmdGrabar.PerformClick()
            Application.DoEvents()
            Assert.Equal("Registro guardado correctamente", Aviso())
            Dim codigo As Long = CLng(f.Tag)
            Assert.Equal(numot, f.TextBox4.Text)
            Assert.Equal(numero, f.Label16.Text)
            Assert.Equal(1, Filas(f.dgDetalle))
            ' The header is looked up by code together with technician 2, comprobante 2, branch 1,
            ' currency 1 and the shown number, and it must point to the order.
            Assert.Equal(codot, CLng(Sql("SELECT CODOT FROM OTPEDIDOCABECERA WHERE CODOTPEDIDO = " & codigo & " AND CODTECNICO = 2 AND CODCOMPROBANTE = 2 AND CODSUCURSAL = 1 AND CODMONEDA = 1 AND NUMOTPEDIDO = " & numero)))
            ' Precio de lista del cliente (50000) con IVA 10 %.
            Assert.Equal(1, CInt(Sql("SELECT COUNT(*) FROM OTPEDIDODETALLE WHERE CODOTPEDIDO = " & codigo & " AND CODPRODUCTO = 2 AND CANTIDAD = 3 AND PRECIO = 55000 AND COSTOULTIMO = 30000 AND PORCENTAJEIVA = 10")))
            Assert.Equal(antes - 3, Stock())
            Assert.Equal(CInt(numero), CInt(Sql("SELECT ULTIMO FROM DETPC WHERE CODSUCURSAL = 1 AND CODCOMPROBANTE = 2 AND IP = '127.0.0.1'")))
            f.Close()
        End Using
    End Sub

    <Fact>
    Public Sub ModificarYEliminarUnPedidoDevuelvenElStock()
        Dim numot As String = ""
        CrearOrden("1000000", numot)
        Dim antes As Decimal = Stock()
        Using c As New Contestador(DialogResult.Yes)
            Dim f As PedidoMateriales = Sesion.Abrir(Of PedidoMateriales)()
            Dim codigo As Long = Grabado(f, numot, "3")
            f.cmdModificar.PerformClick()
            Assert.Equal("Desea modificar el Comprobante", c.Ultimo)
            ClicFila(f.dgDetalle, 0)
            Assert.Equal("REP001", f.TextBox6.Text)
            f.TxtMoneda3.Text = "5"
            Teclear(f.TxtMoneda3, ChrW(13))
            f.cmdGrabar.PerformClick()
            Assert.Equal("Registro Modificado", Aviso())
            Assert.Equal(5D, CDec(Sql("SELECT CANTIDAD FROM OTPEDIDODETALLE WHERE CODOTPEDIDO = " & codigo)))
            ' Modifying gives back the 3 units taken first and takes 5: antes − 3 + 3 − 5 = antes
            ' − 5.
            Assert.Equal(antes - 5, Stock())

            ' The Yes answer confirms the delete, which gives back the 5 units, so the stock
            ' returns to antes.
            f.cmdEliminar.PerformClick()
            Assert.Equal("Registro Eliminado", Aviso())
            Assert.Equal(0, CInt(Sql("SELECT COUNT(*) FROM OTPEDIDODETALLE WHERE CODOTPEDIDO = " & codigo)))
            Assert.Equal(0, CInt(Sql("SELECT COUNT(*) FROM OTPEDIDOCABECERA WHERE CODOTPEDIDO = " & codigo)))
            Assert.Equal(antes, Stock())
            f.Close()
        End Using
    End Sub

    <Fact>
    Public Sub UnaOrdenCerradaNoAdmitePedidosNiCambios()
        Dim numot As String = ""
        Dim codot As Long = CrearOrden("1000000", numot)
        Using c As New Contestador(DialogResult.Yes)
            Dim f As PedidoMateriales = Sesion.Abrir(Of PedidoMateriales)()
            Dim codigo As Long = Grabado(f, numot, "2")
            ' The order is closed only after the pedido was saved, so the pedido exists while its
            ' order is closed.
            CerrarOrden(codot)
            Dim antes As Decimal = Stock()
            ' The texts are cleared so that the empty check further on covers only Modificar and
            ' Eliminar, which must refuse without asking.
            c.Textos.Clear()
            f.cmdModificar.PerformClick()
            Assert.Equal("Este registro no puede ser modificado por que la Orden a la cual hace referencia está cerrada", Aviso())
            f.cmdEliminar.PerformClick()
            Assert.Equal("Este registro no puede ser eliminado por que la Orden a la cual hace referencia está cerrada", Aviso())
            Assert.Empty(c.Textos)
            Assert.Equal(1, CInt(Sql("SELECT COUNT(*) FROM OTPEDIDOCABECERA WHERE CODOTPEDIDO = " & codigo)))
            Assert.Equal(antes, Stock())

            f.cmdNuevo.PerformClick()
            ' Validating the number of a closed order in a new pedido refuses it and clears the
            ' field.
            Escribir(f.TextBox4, numot, f.TextBox3)
            Assert.Equal("Esta Orden está cerrada", Aviso())
            Assert.Equal("", f.TextBox4.Text)
            f.cmdCancelar.PerformClick()
            f.Close()
        End Using
    End Sub

    <Fact>
    Public Sub RecorrerBuscarYVerElInformeDelPedido()
        Dim numot As String = ""
        CrearOrden("1000000", numot)
        Dim f As PedidoMateriales
        Dim primero, segundo As Long
        Using c As New Contestador()
            f = Sesion.Abrir(Of PedidoMateriales)()
            primero = Grabado(f, numot, "1")
            segundo = Grabado(f, numot, "2")
            f.cmdUltimo.PerformClick()
            Assert.Equal(segundo, CLng(f.Tag))
            f.cmdAnterior.PerformClick()
            Assert.Equal(primero, CLng(f.Tag))
            Assert.Equal(numot, f.TextBox4.Text)
            Assert.Equal("2", f.TextBox7.Text)
            Assert.Equal(1, Filas(f.dgDetalle))
            f.cmdUltimo.PerformClick()
        End Using
        ' The Elegir object exists only around Buscar, so its timer answers that one search grid
        ' by CODIGO.
        Using New Elegir(primero)
            f.cmdBuscar.PerformClick()
        End Using
        Assert.Equal(primero, CLng(f.Tag))
        ' In this table CANTIDAD comes back as text with a comma decimal separator.
        Assert.Equal("1,00", CStr(CType(f.dgDetalle.DataSource, DataTable).Rows(0)("CANTIDAD")))

        f.cmdReporte.PerformClick()
        ' The report has one line, and IMPORTE is 1 × 55000.
        Dim informe As DataTable = TablaInforme()
        Assert.Equal("impPedidoMateriales", informe.TableName)
        Assert.Equal(1, informe.Rows.Count)
        Assert.Equal("REP001", CStr(informe.Rows(0)("CODIGOBARRA")))
        Assert.Equal(55000D, CDec(informe.Rows(0)("IMPORTE")))
        Ver.Close()
        f.Close()
    End Sub

    <Fact>
    Public Sub GrabarPideCadaDatoDelPedido()
        Dim numot As String = ""
        CrearOrden("1000000", numot)
        Using c As New Contestador()
            Dim f As PedidoMateriales = Sesion.Abrir(Of PedidoMateriales)()
            ' A pedido is saved first so that the checks below start from a form that has already
            ' shown one.
            Grabado(f, numot, "1")
            f.cmdNuevo.PerformClick()
            ' Después de mostrar un pedido, una caja de código que queda vacía deja pasar el foco.
            Escribir(f.TextBox7, "", f.TextBox4)
            Assert.Same(f.TextBox4, f.ActiveControl)
            Dim faltas As New List(Of String)
            Dim grabar = Sub()
                             f.cmdGrabar.PerformClick()
                             faltas.Add(Aviso())
                         End Sub
            ' Each save collects the message it produces, which gives eleven in all. An empty
            ' Label16 yields the range message. A zero rate in TxtMoneda1 and a zero in TxtMoneda2
            ' give the same rate message twice. With 7000, only the detail is missing.
            f.TextBox1.Text = "" : grabar()
            f.TextBox1.Text = "1" : grabar()
            Escribir(f.TextBox2, "PEDM", f.Fecha1)
            Dim numero As String = f.Label16.Text
            f.Label16.Text = "" : grabar()
            f.Label16.Text = numero
            f.Fecha1.Text = "" : grabar()
            f.Fecha1.Text = Now.ToString("dd/MM/yyyy") : grabar()
            Escribir(f.TextBox7, "2", f.TextBox4) : grabar()
            Escribir(f.TextBox4, numot, f.TextBox3)
            f.TextBox3.Text = "" : grabar()
            f.TextBox3.Text = "GS"
            f.TxtMoneda1.Text = "" : grabar()
            f.TxtMoneda1.Text = "0" : grabar()
            f.TxtMoneda1.Text = "1" : f.TxtMoneda2.Text = "0" : grabar()
            f.TxtMoneda2.Text = "7000" : grabar()
            Assert.Equal(New String() {"Ingrese una Sucursal", "Ingrese un Tipo de Comprobante", _
                "Este comprobante no tiene un rango asignado", "Ingrese una fecha de Movimiento", "Ingrese un Técnico", _
                "Ingrese una Orden", "Ingrese una Moneda", "Ingrese una Cotización", "La cotización no puede ser 0", _
                "La cotización no puede ser 0", "Ingrese el detalle de Pedido"}, faltas.ToArray())
            f.cmdCancelar.PerformClick()
            f.Close()
        End Using
    End Sub

    <Fact>
    Public Sub LasLineasSeControlanContraLaOrdenYLaSolucion()
        Dim numot As String = ""
        ' Solución de 100000: una unidad de REP001 (55000) entra, dos no.
        CrearOrden("100000", numot)
        Using c As New Contestador()
            Dim f As PedidoMateriales = Sesion.Abrir(Of PedidoMateriales)()
            f.cmdNuevo.PerformClick()
            ' The material is typed before any order, so the line is refused.
            Escribir(f.TextBox6, "REP001", f.TextBox3)
            Assert.Equal("Ingrese el Nro. de la Orden de Trabajo", Aviso())
            Escribir(f.TextBox4, numot, f.TextBox3)
            Escribir(f.TextBox6, "REP001", f.TxtMoneda3)
            f.TxtMoneda3.Text = "0"
            ' Volcar2 with a quantity of 0 is refused.
            Cliquear(f.Volcar2)
            Assert.Equal("La cantidad no puede ser 0", Aviso())
            f.TxtMoneda3.Text = "2"
            ' 2 × 55000 = 110000 exceeds the 100000 solution, so no line is added.
            Cliquear(f.Volcar2)
            Assert.Equal("El monto del pedido supera al propuesto en la solución", Aviso())
            Assert.Equal(0, Filas(f.dgDetalle))
            Escribir(f.TextBox6, "REP001", f.TxtMoneda3)
            f.TxtMoneda3.Text = "1"
            ' 1 × 55000 = 55000 fits within the 100000, and the line is added.
            Cliquear(f.Volcar2)
            Assert.Equal(1, Filas(f.dgDetalle))
            ' The same material a second time is refused, and the field is cleared.
            Escribir(f.TextBox6, "REP001", f.TxtMoneda3)
            Assert.Equal("Este material ya fue ingresado...", Aviso())
            Assert.Equal("", f.TextBox6.Text)
            ' Borrar sin haber elegido una línea de la grilla no borra ninguna.
            Escribir(f.TextBox6, "SERVT", f.TxtMoneda3)
            ' Borrar2 with no grid line chosen leaves the single line in place.
            Cliquear(f.Borrar2)
            Assert.Equal(1, Filas(f.dgDetalle))
            f.cmdCancelar.PerformClick()
            f.Close()
        End Using
    End Sub

    <Fact>
    Public Sub UnPedidoGrabadoSeMuestraEnteroAunqueLaSolucionBaje()
        Dim numot As String = ""
        Dim codot As Long = CrearOrden("1000000", numot)
        Using c As New Contestador()
            Dim f As PedidoMateriales = Sesion.Abrir(Of PedidoMateriales)()
            Dim codigo As Long = Grabado(f, numot, "1")
            ' A new solution of 50000 falls below the 55000 already ordered. Moving to the first
            ' pedido and back must still load the whole line.
            CrearSolucion(codot, numot, "50000")
            f.cmdPrimero.PerformClick()
            f.cmdUltimo.PerformClick()
            Assert.Equal(codigo, CLng(f.Tag))
            Assert.Equal(1, Filas(f.dgDetalle))
            f.Close()
        End Using
    End Sub

    <Fact>
    Public Sub UnaModificacionQueFallaDejaElPedidoYElStockComoEstaban()
        Dim numot As String = ""
        Dim codot As Long = CrearOrden("1000000", numot)
        Dim codigo As Long
        Using c As New Contestador()
            Dim f As PedidoMateriales = Sesion.Abrir(Of PedidoMateriales)()
            ' The pedido of 3 units is saved through the form, which is closed before the direct
            ' call below.
            codigo = Grabado(f, numot, "3")
            f.Close()
        End Using
        Dim antes As Decimal = Stock()
        ' La línea nueva lleva una cantidad que no es número: el INSERT falla después de que el
        ' cursor devolvió el stock dentro de sus propias BEGIN/COMMIT TRAN.
        Dim detalle As New DataTable("dtDetalle")
        ' The numeric detail fields are text columns, so "X" can be passed as the quantity. The
        ' row is product 2 with ESTADO "0" and currency 1.
        For Each col As String In New String() {"CANTIDAD", "PRECIO", "COSTOULTIMO", "COSTOPP", "PORCENTAJEIVA"}
            detalle.Columns.Add(col, GetType(String))
        Next
        detalle.Columns.Add("CODPRODUCTO", GetType(Long))
        detalle.Columns.Add("ESTADO", GetType(String))
        detalle.Columns.Add("CODMONEDA", GetType(Long))
        detalle.Rows.Add("X", "55000", "30000", "30000", "10", 2, "0", 1)
        Using c As New Contestador()
            ' The modification is called directly, without the form, and must return False.
            Assert.False(New SentPedidoMateriales.PedidoMateriales().Modificar(codigo, "", 2, Now.ToString("dd/MM/yyyy"), 2, codot, 1, "1", "7000", detalle, 1, 1, 1))
        End Using
        ' Both the stock and the saved quantity of 3 must be unchanged after the failure.
        Assert.Equal(antes, Stock())
        Assert.Equal(3D, CDec(Sql("SELECT CANTIDAD FROM OTPEDIDODETALLE WHERE CODOTPEDIDO = " & codigo)))
    End Sub

End Class
