Imports Xunit
Imports System.Data.SqlClient
Imports System.Reflection
Imports Servicios

' Rango de Comprobantes (menú Maestros): máquinas (PC) y sus rangos (DETPC), sobre las máquinas
' propias 10.41.0.x de la sucursal 1.
Public Class RangodeComprobantesTest

    ''' <summary>
    ''' xUnit builds a new instance for each test, so this cleanup runs before every test. It
    ''' removes the 10.41.0.x machines and their ranges, and the material orders numbered 7001 to
    ''' 8999 under comprobante 2 that the range test creates. Detail rows go before their headers,
    ''' and DETPC before PC.
    ''' </summary>
    Public Sub New()
        Sql("DELETE FROM DETPC WHERE IP LIKE '10.41.0.%'; DELETE FROM PC WHERE IP LIKE '10.41.0.%'; " & _
                 "DELETE FROM OTPEDIDODETALLE WHERE CODOTPEDIDO IN (SELECT CODOTPEDIDO FROM OTPEDIDOCABECERA WHERE CODCOMPROBANTE = 2 AND NUMOTPEDIDO BETWEEN 7001 AND 8999); " & _
                 "DELETE FROM OTPEDIDOCABECERA WHERE CODCOMPROBANTE = 2 AND NUMOTPEDIDO BETWEEN 7001 AND 8999")
    End Sub

    ' Una tecla como la recibe el control (sus manejadores y los del formulario).
    ' Clic sobre la fila de la grilla de rangos.
    Private Shared Sub ClicFila(ByVal f As RangodeComprobantes, ByVal fila As Integer)
        ' Pending messages are processed first so the grid has laid out its rows before their
        ' bounds are read.
        Application.DoEvents()
        ' The event point lies two pixels inside the first cell of the row, so the grid's hit test
        ' lands on that row.
        Dim celda As Rectangle = f.dGCotizacion.GetCellBounds(fila, 0)
        Dim e As New MouseEventArgs(MouseButtons.Left, 1, celda.X + 2, celda.Y + 2, 0)
        ' OnMouseUp is protected, so it is called by reflection. Invoke dispatches to the grid's
        ' own override, and the MouseUp handlers run as on a real click, with no window message.
        GetType(Control).GetMethod("OnMouseUp", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f.dGCotizacion, New Object() {e})
    End Sub

    Private Shared Function Abrir() As RangodeComprobantes
        ' The Contestador stays active while the form loads, so any message box shown during
        ' loading is answered. Returning inside Using still disposes it.
        Using New Contestador()
            Return Sesion.Abrir(Of RangodeComprobantes)()
        End Using
    End Function

    <Fact>
    Public Sub RegistraModificaBuscaYEliminaUnaMaquina()
        Dim f As RangodeComprobantes = Abrir()
        f.cmdNuevo.PerformClick()
        ' cmdNuevo fills in branch 1, whose name shows in Label5.
        Assert.Equal("1", f.TextBox4.Text)
        Assert.Equal("CASA CENTRAL", f.Label5.Text)
        ' Escribir takes the control that gets focus next, so each field is left the way a user
        ' leaves it.
        Escribir(f.TextBox1, "10.41.0.1", f.TextBox2)
        Escribir(f.TextBox2, "CAJA41", f.TextBox3)
        Escribir(f.TextBox3, "Caja de mostrador", f.TextBox4)
        f.cmdGrabar.PerformClick()
        Assert.Equal("Registro guardado correctamente", Aviso())
        ' RTRIM drops trailing blanks, so the comparison does not depend on column padding.
        Assert.Equal("CAJA41|Caja de mostrador|1", Sql("SELECT RTRIM(NOMBRE) + '|' + RTRIM(DESCRIPCION) + '|' + CAST(CODSUCURSAL AS VARCHAR) FROM PC WHERE IP = '10.41.0.1'"))
        ' While the search dialog opened by cmdbuscar is showing, the helper types the description
        ' and accepts the first row.
        Using New BuscadorInformes("Caja de mostrador")
            f.cmdbuscar.PerformClick()
        End Using
        Assert.Equal("10.41.0.1 CAJA41 Caja de mostrador 1", String.Join(" ", f.TextBox1.Text, f.TextBox2.Text, f.TextBox3.Text, f.TextBox4.Text))

        f.cmdModificar.PerformClick()
        Escribir(f.TextBox2, "CAJA41B", f.TextBox3)
        Escribir(f.TextBox3, "Caja dos", f.TextBox4)
        f.cmdGrabar.PerformClick()
        Assert.Equal("Registro Modificado", Aviso())
        Assert.Equal("CAJA41B|Caja dos", Sql("SELECT RTRIM(NOMBRE) + '|' + RTRIM(DESCRIPCION) FROM PC WHERE IP = '10.41.0.1'"))

        ' Recorrer: la primera máquina de la lista, luego buscar la propia por su descripción.
        f.cmdPrimero.PerformClick()
        ' The first machine depends on existing data, so this only checks that one was loaded.
        Assert.NotEqual("", f.TextBox2.Text)
        Using New BuscadorInformes("Caja dos")
            f.cmdbuscar.PerformClick()
        End Using
        Assert.Equal("10.41.0.1 CAJA41B Caja dos CASA CENTRAL", String.Join(" ", f.TextBox1.Text, f.TextBox2.Text, f.TextBox3.Text, f.Label5.Text))

        Using c As New Contestador(DialogResult.Yes)
            f.cmdEliminar.PerformClick()
            Assert.Equal("Esta seguro de eliminar la Maquina CAJA41B?", c.Ultimo)
        End Using
        Assert.Equal("Registro Eliminado...", Aviso())
        Assert.Equal(0, CInt(Sql("SELECT COUNT(*) FROM PC WHERE IP = '10.41.0.1'")))
        f.Close()
    End Sub

    <Fact>
    Public Sub DefineEditaYEliminaUnRangoConSuImpresora()
        Dim d As New SentRangoComprobante.RangoComprobante
        ' The machine is inserted through the data class, not the form, so this test starts from a
        ' saved machine.
        Assert.True(d.Insertar("10.41.0.2", "CAJA42", "Caja rango", 1, 1, 1))
        Dim f As RangodeComprobantes = Abrir()
        Using New BuscadorInformes("Caja rango")
            f.cmdbuscar.PerformClick()
        End Using
        Assert.Equal("10.41.0.2", f.TextBox1.Text)
        Assert.Contains("PDF", f.ComboBox1.Items.Cast(Of Object).Select(Function(o) o.ToString))

        ' El primer número del rango se puede emitir: último = desde - 1.
        Escribir(f.TextBox5, "PEDM", f.TextBox6)
        Assert.Equal("PEDIDO DE MATERIALES", f.Label13.Text)
        f.TextBox6.Text = "7001" : f.TextBox7.Text = "7999" : f.TextBox9.Text = "7000" : f.ComboBox1.Text = "PDF"
        Cliquear(f.cmdGrabarCoti)
        Assert.Equal("Se ha guardado correctamente el Comprobante", Aviso())
        Assert.Equal("7001|7999|7000|PDF", Sql("SELECT CAST(RANGO1 AS VARCHAR) + '|' + CAST(RANGO2 AS VARCHAR) + '|' + CAST(ULTIMO AS VARCHAR) + '|' + RTRIM(IMPRESORA) FROM DETPC WHERE IP = '10.41.0.2' AND CODCOMPROBANTE = 2"))
        Assert.Equal(1, CType(f.dGCotizacion.DataSource, DataTable).Rows.Count)
        Dim detalle As New DataTable
        For Each c As String In New String() {"CODPRODUCTO", "CANTIDAD", "PRECIO", "COSTOULTIMO", "COSTOPP", "PORCENTAJEIVA", "ESTADO", "CODMONEDA"}
            detalle.Columns.Add(c)
        Next
        ' Every detail column is a string column. The row only has to be valid enough for the
        ' order insert to take a number from the range.
        detalle.Rows.Add("1", "1", "100000", "0", "0", "10", "1", "1")
        Assert.True(New SentPedidoMateriales.PedidoMateriales().Insertar(Now.ToShortDateString, 2, 0, 1, "1", "1", detalle, "10.41.0.2", 1, 2, 1, 1))
        Assert.Equal(7001, CInt(Sql("SELECT ULTIMO FROM DETPC WHERE IP = '10.41.0.2' AND CODCOMPROBANTE = 2")))
        Assert.Equal(1, CInt(Sql("SELECT COUNT(*) FROM OTPEDIDOCABECERA WHERE NUMOTPEDIDO = 7001 AND CODCOMPROBANTE = 2")))

        ' Clic en la fila (la grilla releída): se carga para editarla; cambia el hasta.
        Using New BuscadorInformes("Caja rango")
            f.cmdbuscar.PerformClick()
        End Using
        ' The grid was reloaded by the search, so row 0 now carries ULTIMO 7001. The assertion
        ' below expects that value in TextBox9.
        ClicFila(f, 0)
        Assert.Equal("PEDM 7001 7999 7001 PDF", String.Join(" ", f.TextBox5.Text, f.TextBox6.Text, f.TextBox7.Text, f.TextBox9.Text, f.ComboBox1.Text))
        f.TextBox7.Text = "8999"
        Cliquear(f.cmdGrabarCoti)
        Assert.Equal("Se ha modificado correctamente", Aviso())
        Assert.Equal(8999, CInt(Sql("SELECT RANGO2 FROM DETPC WHERE IP = '10.41.0.2' AND CODCOMPROBANTE = 2")))

        ' Con rangos la máquina no se elimina.
        Using c As New Contestador(DialogResult.Yes)
            f.cmdEliminar.PerformClick()
            ' No confirmation is asked. The refusal only shows as a notice.
            Assert.Equal(0, c.Textos.Count)
        End Using
        Assert.Equal("Elimine primero el Detalle de Comprobantes...", Aviso())
        Assert.Equal(1, CInt(Sql("SELECT COUNT(*) FROM PC WHERE IP = '10.41.0.2'")))

        ' The row is clicked again so the range is selected before cmdEliminarCoti runs.
        ClicFila(f, 0)
        Using c As New Contestador(DialogResult.Yes)
            Cliquear(f.cmdEliminarCoti)
            Assert.Equal("Desea eliminar el rango de Comprobante PEDIDO DE MATERIALES ?", c.Ultimo)
        End Using
        Assert.Equal("El comprobante se ha eliminado", Aviso())
        Assert.Equal(0, CInt(Sql("SELECT COUNT(*) FROM DETPC WHERE IP = '10.41.0.2'")))
        f.Close()
    End Sub

    <Fact>
    Public Sub ValidaLaMaquinaYElRango()
        Dim f As RangodeComprobantes = Abrir()
        f.cmdNuevo.PerformClick()
        f.TextBox1.Text = ""
        f.cmdGrabar.PerformClick()
        Assert.Equal("Debe cargar un codigo....", Aviso())
        f.TextBox1.Text = "10.41.0.3"
        f.cmdGrabar.PerformClick()
        Assert.Equal("Debe Ingresar el Nombre....", Aviso())
        f.TextBox2.Text = "CAJA43"
        ' The branch set by cmdNuevo is cleared so that the third check is reached.
        f.TextBox4.Text = ""
        f.cmdGrabar.PerformClick()
        Assert.Equal("Debe cargar un codigo de Sucursal....", Aviso())
        ' None of the rejected attempts saved a machine.
        Assert.Equal(0, CInt(Sql("SELECT COUNT(*) FROM PC WHERE IP = '10.41.0.3'")))
        f.cmdCancelar.PerformClick()

        ' Último fuera del rango 10..20 (el 9 vale: nada emitido todavía).
        For Each caso As String() In New String()() {
                New String() {"8", "El ultimo número no puede ser menor que el [DESDE]. Favor Verifique...."},
                New String() {"20", "El Ultimo número no puede ser igual a [HASTA]. Favor Verifique...."},
                New String() {"21", "El Último número no puede ser mayor que el [HASTA]"}}
            ' With desde 10 and hasta 20: 8 is below desde, 20 equals hasta, and 21 is above
            ' hasta. Each rejection also clears TextBox9, as checked below.
            f.TextBox5.Text = "PRE" : f.TextBox6.Text = "10" : f.TextBox7.Text = "20" : f.TextBox9.Text = caso(0)
            Cliquear(f.cmdGrabarCoti)
            Assert.Equal(caso(1), Aviso())
            Assert.Equal("", f.TextBox9.Text)
        Next
        ' The numbers are valid here (9 = desde - 1), so only the empty comprobante type can be
        ' rejected.
        f.TextBox5.Text = "" : f.TextBox6.Text = "10" : f.TextBox7.Text = "20" : f.TextBox9.Text = "9"
        Cliquear(f.cmdGrabarCoti)
        Assert.Equal("No se ha cargado un Tipo de Comprobante valido", Aviso())
        ' A non-numeric desde is rejected after the type is checked.
        f.TextBox5.Text = "PRE" : f.TextBox6.Text = "x"
        Cliquear(f.cmdGrabarCoti)
        Assert.Equal("No se ha cargado un Valor de Comprobante valido", Aviso())
        f.Close()
    End Sub

End Class

''' <summary>
''' Mientras dura, contesta el buscador (BuscadoresGrilla) como el usuario: escribe el texto y
''' acepta la primera fila.
''' </summary>
Friend Class BuscadorInformes
    Implements IDisposable

    Private ReadOnly texto As String
    ''' <summary>
    ''' A Forms timer ticks on the UI thread. Its ticks keep arriving inside the modal dialog's
    ''' message loop, which is how the search can be answered while PerformClick is still waiting.
    ''' </summary>
    Private WithEvents reloj As New Timer With {.Interval = 30}

    Public Sub New(ByVal texto As String)
        Me.texto = texto
        reloj.Start()
    End Sub

    Private Sub reloj_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles reloj.Tick
        ' OpenForms is copied first, because accepting a search closes a form and changes the
        ' collection.
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToArray()
            Dim b As BuscadoresGrilla = TryCast(f, BuscadoresGrilla)
            ' Only a visible search that has no result yet is handled, so a dialog that is already
            ' closing is not accepted twice.
            If b IsNot Nothing AndAlso b.Visible AndAlso b.DialogResult = DialogResult.None Then
                b.TxtBuscar.Text = texto
                b.cmdAceptar.PerformClick()
                ' If accepting left no result, for example when no row matched, setting Cancel
                ' closes the modal dialog and the test does not hang.
                If b.DialogResult = DialogResult.None Then b.DialogResult = DialogResult.Cancel
            End If
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The timer is stopped before disposal, so no later search dialog is answered after the
        ' Using block ends.
        reloj.Stop()
        reloj.Dispose()
    End Sub

End Class
