Imports Xunit
Imports System.Reflection
Imports System.Data.SqlClient
Imports Servicios

' Recepción de equipos (formulario Recepcion, datos 011_SentRecepcion), abierta como la abre el menú:
' técnico de recepción '1', cliente '2', tipos de servicio '1' y '2' de los datos iniciales.
Public Class RecepcionTest

#Region "Ayudas"
    ' Levanta en un control el evento que el código maneja (Validated, KeyPress, Click, MouseUp).
    Private Shared Sub Evento(ByVal c As Control, ByVal metodo As String, ByVal e As EventArgs)
        ' Calls the protected On<Event> method of Control through reflection, so the form's own
        ' handlers run as if the user had acted. DoEvents then runs any queued messages, such as
        ' focus changes and the Contestador timer ticks, before the test checks the result.
        GetType(Control).GetMethod(metodo, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(c, New Object() {e})
        Application.DoEvents()
    End Sub

    ' Escribe en la caja y sale de ella.
    Private Shared Sub Escribir(ByVal t As Control, ByVal texto As String)
        t.Text = texto
        ' Setting Text alone runs no lookup. The form checks codes when the box is left, so
        ' Validated is raised after the text is set.
        Evento(t, "OnValidated", EventArgs.Empty)
    End Sub

    Private Shared Function Unico() As String
        ' "R" plus the first 12 hex digits of a new GUID gives a 13-character value that differs
        ' on each call. Tests use it as the contact so their queries find only their own rows.
        ' Llenar relies on the length being at least 7 for Substring(1, 6).
        Return "R" & Guid.NewGuid().ToString("N").Substring(0, 12)
    End Function

    ' Último texto de Principal.Mensaje.
    Private Shared Function Aviso() As String
        Return MDI.WinPopup1.WinPopupMensaje
    End Function

    Private Shared Function Dato(ByVal sql As String) As Object
        Dim ser As New BD.ABD
        Dim cn As SqlConnection = ser.Abrir()
        Try
            ' ExecuteScalar returns the first column of the first row. Tests also send UPDATE
            ' statements through here and ignore the result.
            Return New SqlCommand(sql, cn).ExecuteScalar()
        Finally
            ' Runs in Finally, so the connection from the program's own data layer is closed even
            ' when the command throws.
            ser.Cerrar(cn)
        End Try
    End Function

    Private Shared Function Cuenta(ByVal sql As String) As Integer
        ' Callers pass only the FROM/WHERE part. For example, "FROM OTCABECERA WHERE CODRECEPCION
        ' = 7" becomes a full COUNT(*) query.
        Return CInt(Dato("SELECT COUNT(*) " & sql))
    End Function

    ' Agrega una línea: tipo de servicio y falla.
    Private Shared Sub Linea(ByVal f As Recepcion, ByVal servicio As String, ByVal falla As String)
        ' The service code goes through Escribir so its lookup runs. Quantity, fault and
        ' observation are plain text.
        Escribir(f.txtProducto, servicio)
        f.txtCantidad.Text = "1"
        f.txtFalla.Text = falla
        f.txtObservacion.Text = "obs " & falla
        ' Volcar2 is not a button, so its Click is raised directly to add the line to the grid.
        Cliquear(f.Volcar2)
    End Sub

    ' Abre el formulario desde el menú (abre con una recepción nueva) y la llena.
    Private Shared Function Cargar(ByVal contacto As String, ByVal ParamArray lineas() As String) As Recepcion
        ' Iniciar returns early once MDI exists, so every test shares one main window.
        Sesion.Iniciar()
        Using c As New Contestador(DialogResult.Yes)
            MDI.mnuRecepcion.PerformClick()
            ' The Yes answer covers any prompt the menu might show. The test requires that none
            ' appears.
            Assert.Empty(c.Textos)
        End Using
        ' Last() takes the newest Recepcion child, because an earlier one may still be open.
        Dim f As Recepcion = MDI.MdiChildren.OfType(Of Recepcion).Last()
        ' A fresh reception shows "&Grabar" and has the button enabled.
        Assert.Equal("&Grabar", f.cmdGrabar.Text)
        Assert.True(f.cmdGrabar.Enabled)
        Llenar(f, contacto, lineas)
        Return f
    End Function

    ' Llena la recepción nueva: tipo RECP (toma el número), técnico, cliente, contacto, datos del
    ' vehículo y las líneas dadas (pares tipo de servicio, falla).
    Private Shared Sub Llenar(ByVal f As Recepcion, ByVal contacto As String, ByVal ParamArray lineas() As String)
        Using c As New Contestador(DialogResult.Yes)
            ' The receipt type is validated first because its validation is what fills txtNumero.
            Escribir(f.txtTipoComprobante, "RECP")
            Escribir(f.txtTecnico, "1")
            Escribir(f.txtCliente, "2")
            f.txtContacto.Text = contacto
            ' Substring(1, 6) skips the leading "R" of a value from Unico. For example, contact
            ' "Rabcdef123456" gives "CH-abcdef".
            f.TextBox1.Text = "CH-" & contacto.Substring(1, 6)
            f.TextBox2.Text = "MARCA"
            ' Arguments are read in pairs (service, fault), so the count must be even. For
            ' example, ("1", "uno", "2", "dos") adds two lines.
            For n As Integer = 0 To lineas.Length - 1 Step 2
                Linea(f, lineas(n), lineas(n + 1))
            Next
            Assert.Empty(c.Textos)
        End Using
    End Sub

    ' Graba la recepción cargada y devuelve su CODRECEPCION.
    Private Shared Function Grabar(ByVal f As Recepcion) As Long
        Using c As New Contestador(DialogResult.Yes)
            f.cmdGrabar.PerformClick()
            ' Ultimo is "" only when no modal window opened during the save.
            Assert.Equal("", c.Ultimo)
        End Using
        ' Success is reported through the popup, not through a modal window.
        Assert.Equal("Registro guardado correctamente", Aviso())
        ' After saving, the form keeps the record's key in Tag. Later queries use that key as
        ' CODRECEPCION.
        Return CLng(f.Tag)
    End Function

    ' Texto de la celda de la grilla de líneas.
    Private Shared Function Celda(ByVal f As Recepcion, ByVal fila As Integer, ByVal columna As Integer) As String
        ' The indexer is (row, column). In these tests column 1 is the service code, column 2 its
        ' description and column 4 the fault.
        Return CStr(f.dgDetalle(fila, columna))
    End Function

    ''' <summary>
    ''' Mientras dura, hace lo dado con la primera ventana modal de tipo T que se abre y cancela
    ''' cualquier otra (guarda su título).
    ''' </summary>
    Private Class AlAbrir(Of T As Form)
        Implements IDisposable
        Private ReadOnly accion As Action(Of T)
        Public ReadOnly Otras As New List(Of String)
        Public Hecho As Boolean
        ''' <summary>
        ''' A WinForms timer ticks on the UI thread, and its ticks are still pumped while a modal
        ''' dialog runs its own loop. That lets the test act on a dialog opened synchronously by the
        ''' code under test.
        ''' </summary>
        Private WithEvents reloj As New Timer With {.Interval = 30}

        Public Sub New(ByVal accion As Action(Of T))
            Me.accion = accion
            reloj.Start()
        End Sub

        Private Sub reloj_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles reloj.Tick
            ' ToArray takes a snapshot, because the action or the cancel may close forms and
            ' change OpenForms while it is being walked.
            For Each f As Form In Application.OpenForms.Cast(Of Form).ToArray()
                ' A DialogResult other than None means the window was already answered, so it is
                ' skipped.
                If f.Modal AndAlso f.Visible AndAlso f.DialogResult = DialogResult.None Then
                    ' Hecho limits the action to the first window of type T. Any later window,
                    ' even one of type T, is cancelled and recorded.
                    If TypeOf f Is T AndAlso Not Hecho Then
                        Hecho = True
                        accion(CType(f, T))
                    Else
                        ' Message boxes expose their text in the private msgbox_text field. For
                        ' other windows the title is recorded.
                        Dim campo As FieldInfo = f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
                        Otras.Add(If(campo Is Nothing, f.Text, CStr(campo.GetValue(f))))
                        f.DialogResult = DialogResult.Cancel
                    End If
                    ' Only one window is handled per tick. A window opened in reaction waits for
                    ' the next tick.
                    Exit For
                End If
            Next
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            ' After this point, windows that open are no longer intercepted.
            reloj.Stop()
            reloj.Dispose()
        End Sub
    End Class

    ' En el buscador: escribe el texto en la columna dada (NUMERO o DESCRIPCION) y elige la fila
    ' que tiene exactamente ese texto.
    Private Shared Sub Elegir(ByVal b As BuscadoresGrilla, ByVal columna As String, ByVal texto As String)
        ' "NUMERO" selects search by code; any other column name selects search by description.
        b.opCodigo.Checked = (columna = "NUMERO")
        b.opDescripcion.Checked = Not b.opCodigo.Checked
        b.TxtBuscar.Text = texto
        For Each r As DataGridViewRow In b.dgBuscar.Rows
            ' Every row is scanned, so the last exact match becomes current. If nothing matches,
            ' the current cell is left as it was.
            If CStr(r.Cells(columna).Value) = texto Then b.dgBuscar.CurrentCell = r.Cells(columna)
        Next
        ' Accepting hands the current row back to the calling form.
        b.cmdAceptar.PerformClick()
    End Sub
#End Region

    <Fact>
    Public Sub RegistraUnaRecepcionConUnaOrdenPorLinea()
        Dim contacto As String = Unico()
        Dim f As Recepcion = Cargar(contacto, "1", "no enciende", "2", "ruido")
        ' The number is captured before saving so it can be compared with the stored header, the
        ' orders and the counter.
        Dim numero As String = f.txtNumero.Text
        ' The day-first text is expected to be stored as 5 March 2026.
        f.txtFechaRecepcion.Text = "05/03/2026"
        Dim cod As Long = Grabar(f)

        ' The query filters on both contact and code, so it can only match the row this test
        ' wrote.
        Assert.Equal(numero, CStr(Dato("SELECT NUMRECEPCION FROM OTRECEPCION WHERE CONTACTO = '" & contacto & "' AND CODRECEPCION = " & cod)))
        Assert.Equal(2, Cuenta("FROM OTRECEPCIONDETALLE WHERE CODRECEPCION = " & cod))
        ' Una orden por línea, con el número de la recepción, su tipo de servicio y su falla.
        Assert.Equal(2, Cuenta("FROM OTCABECERA WHERE ESTADO = 0 AND NUMOT = " & numero & " AND CODRECEPCION = " & cod))
        Assert.Equal(2, CInt(Dato("SELECT CODTIPOSERVICIO FROM OTCABECERA WHERE LINEARECEPCION = 2 AND CODRECEPCION = " & cod)))
        Assert.Equal("ruido", CStr(Dato("SELECT P.DESCRIPCION FROM OTPROBLEMADETALLE P INNER JOIN OTCABECERA O ON O.CODOT = P.CODOT WHERE O.LINEARECEPCION = 2 AND O.CODRECEPCION = " & cod)))
        ' El contador del tipo RECP avanza al número grabado.
        Assert.Equal(numero, CStr(Dato("SELECT ULTIMO FROM DETPC WHERE CODCOMPROBANTE = 5 AND IP = '127.0.0.1'")))

        ' La recepción grabada queda en pantalla con sus líneas: código y descripción del servicio.
        Assert.Equal(New Date(2026, 3, 5), CDate(Dato("SELECT FECHARECEPCION FROM OTRECEPCION WHERE CODRECEPCION = " & cod)))
        Assert.Equal("05/03/2026", f.txtFechaRecepcion.Text)
        Assert.Equal(contacto, f.txtContacto.Text)
        Assert.Equal("PEREZ JUAN", f.lblCliente.Text)
        ' Grid rows are zero-based, so row 1 is the second line.
        Assert.Equal("2", Celda(f, 1, 1))
        Assert.Equal("MANTENIMIENTO", Celda(f, 1, 2))
        Assert.Equal("ruido", Celda(f, 1, 4))
        f.Close()
    End Sub

    <Fact>
    Public Sub ElClienteSeBuscaConAsterisco()
        Dim f As Recepcion
        Using c As New Contestador(DialogResult.Yes)
            ' The form is opened through the main window's private Abrir instead of the menu item
            ' that Cargar clicks.
            f = Sesion.Abrir(Of Recepcion)()
        End Using
        Using d As New AlAbrir(Of BuscadoresGrilla)(Sub(b) Elegir(b, "NUMERO", "2"))
            ' The asterisk opens the search grid modally inside KeyPress. The AlAbrir timer
            ' answers it, so Hecho is already set when the call returns.
            Teclear(f.txtCliente, "*"c)
            Assert.True(d.Hecho)
        End Using
        ' The chosen client's code ends up in the box's Tag.
        Assert.Equal(2L, CLng(f.txtCliente.Tag))
        Assert.Equal("PEREZ JUAN", f.lblCliente.Text)
        f.Close()
    End Sub

    <Fact>
    Public Sub UnClicEnLaGrillaVaciaDevuelveElFocoSinCerrarNada()
        ' Primero la grilla que nunca tuvo líneas, después la que vació Nuevo tras grabar una; al
        ' cancelar, la grilla vuelve a mostrar las líneas de la recepción que queda en pantalla.
        Dim f As Recepcion = Cargar(Unico())
        ' The first pass tests a grid that never had lines. The second tests a grid emptied by
        ' Nuevo after a save.
        For vez As Integer = 1 To 2
            Assert.Null(f.dgDetalle.DataSource)
            f.dgDetalle.Focus()
            ' The click lands 5 pixels above the grid's bottom-left corner, below any row, so no
            ' line is hit.
            Evento(f.dgDetalle, "OnMouseUp", New MouseEventArgs(MouseButtons.Left, 1, 5, f.dgDetalle.Height - 5, 0))
            ' Clicking empty space sends focus to the service box.
            Assert.True(f.txtProducto.Focused)
            f.dgDetalle.Focus()
            f.txtContacto.Focus()
            Application.DoEvents()
            ' Focus can still leave the grid normally, and no window appeared.
            Assert.True(f.txtContacto.Focused)
            Assert.Null(f.dgDetalle.DataSource)
            Assert.False(f.IsDisposed)
            ' Only after the first pass is a line added, saved and then cleared with Nuevo, so the
            ' second pass sees an emptied grid.
            If vez = 1 Then
                Linea(f, "1", "no enciende")
                Grabar(f)
                f.cmdNuevo.PerformClick()
            End If
        Next
        ' Cancel brings back the saved reception. Its Tag still holds the code the next query
        ' uses.
        f.cmdCancelar.PerformClick()
        Assert.Equal(CStr(Dato("SELECT FALLA FROM OTRECEPCIONDETALLE WHERE LINEA = 1 AND CODRECEPCION = " & f.Tag)), Celda(f, 0, 4))
        f.Close()
    End Sub

    <Fact>
    Public Sub GrabarPideCadaDatoDeLaCabeceraYElDetalle()
        Dim f As Recepcion = Cargar(Unico())
        Using c As New Contestador(DialogResult.Yes)
            ' Each pair holds a header box and the exact message expected when that box is blank.
            Dim casos() As Object = { _
                New Object() {f.txtSucursal, "Ingrese una Sucursal"}, _
                New Object() {f.txtTipoComprobante, "Ingrese un Tipo de Comprobante"}, _
                New Object() {f.txtNumero, "Este comprobante no tiene un rango asignado"}, _
                New Object() {f.txtFechaRecepcion, "Ingrese una fecha de Recepción"}, _
                New Object() {f.txtTecnico, "Ingrese un encargado de la recepción"}, _
                New Object() {f.txtCliente, "Ingrese un Cliente"}, _
                New Object() {f.txtContacto, "Ingrese un Contacto"}}
            For Each caso As Object() In casos
                Dim caja As Control = CType(caso(0), Control)
                Dim antes As String = caja.Text
                ' Only one box is blanked per attempt, and it is restored afterwards, so each save
                ' lacks just that field.
                caja.Text = ""
                f.cmdGrabar.PerformClick()
                Assert.Equal(CStr(caso(1)), Aviso())
                caja.Text = antes
            Next
            ' Cargar was given no lines, so with the header complete the save now reports the
            ' missing detail.
            f.cmdGrabar.PerformClick()
            Assert.Equal("Ingrese el detalle de Recepción", Aviso())

            ' Cada línea pide servicio, cantidad y falla.
            f.txtCantidad.Text = "1"
            ' The service box is still empty here, so the first click reports the missing service.
            f.txtFalla.Text = "x"
            Cliquear(f.Volcar2)
            Assert.Equal("Ingrese un Servicio", Aviso())
            Escribir(f.txtProducto, "1")
            ' A quantity of 0 is rejected as missing.
            f.txtCantidad.Text = "0"
            Cliquear(f.Volcar2)
            Assert.Equal("Ingrese una Cantidad", Aviso())
            f.txtCantidad.Text = "1"
            ' A single space is rejected as a fault, just like empty text.
            f.txtFalla.Text = " "
            Cliquear(f.Volcar2)
            Assert.Equal("Ingrese la Falla Aparente", Aviso())
            ' None of the rejected attempts added a row, so the grid still has no DataSource.
            Assert.Null(f.dgDetalle.DataSource)
            Assert.Empty(c.Textos)
        End Using
        ' No reception with this contact may have been saved.
        Assert.Equal(0, Cuenta("FROM OTRECEPCION WHERE CONTACTO = '" & f.txtContacto.Text & "'"))
        f.Close()
    End Sub

    <Fact>
    Public Sub LosCodigosSeValidanAlSalirDeCadaCaja()
        Dim f As Recepcion = Cargar(Unico(), "1", "falla")
        Using c As New Contestador(DialogResult.Yes)
            ' El cliente de mostrador (VENTASCONFIG) no se acepta.
            Escribir(f.txtCliente, "1")
            Assert.Equal("No puede cargar la Recepción para este cliente", Aviso())
            ' A rejected code is cleared from its box.
            Assert.Equal("", f.txtCliente.Text)
            Escribir(f.txtCliente, "2")
            ' Sólo técnicos de recepción.
            Escribir(f.txtTecnico, "2")
            Assert.Equal("Código no existe", Aviso())
            Assert.Equal("", f.txtTecnico.Text)
            Escribir(f.txtTecnico, "1")
            Assert.Equal("TECNICO DE RECEPCION", f.lblTecnico.Text)

            ' Sin rango para esta máquina se borra el tipo de comprobante y su número.
            Dim ip As String = IpMaquina
            ' The global IpMaquina selects the number range per machine. Finally restores it so
            ' the next Escribir and later tests use the normal range.
            IpMaquina = "10.99.99.99"
            Try
                Escribir(f.txtTipoComprobante, "RECP")
            Finally
                IpMaquina = ip
            End Try
            ' This text differs from the one shown on save for a missing number, so both are
            ' matched word for word.
            Assert.Equal("Este comprobante no tiene un rango de número asignado", Aviso())
            Assert.Equal("", f.txtTipoComprobante.Text)
            Assert.Equal("", f.txtNumero.Text)
            Escribir(f.txtTipoComprobante, "RECP")
            Assert.Equal("RECEPCION", f.lblTipoComprobante.Text)
            ' Once a range is found, the number is filled again.
            Assert.NotEqual("", f.txtNumero.Text)
            Assert.Empty(c.Textos)
        End Using

        ' Un número de recepción ya grabado no se puede grabar.
        Grabar(f)
        ' After Nuevo, typing this already-used number is reported as a duplicate and blocks
        ' saving.
        Dim usado As String = f.txtNumero.Text
        f.cmdNuevo.PerformClick()
        Escribir(f.txtNumero, usado)
        Assert.Equal("Código ya existe", Aviso())
        Assert.False(f.cmdGrabar.Enabled)
        f.Close()
    End Sub

    <Fact>
    Public Sub BorrarUnaLineaQuitaSoloLaElegidaEnLaGrilla()
        Dim f As Recepcion = Cargar(Unico(), "1", "uno", "2", "dos", "1", "tres")
        Using c As New Contestador(DialogResult.Yes)
            ' Con un servicio escrito pero ninguna línea elegida, no se borra ninguna.
            Escribir(f.txtProducto, "2")
            ' A service code is typed but no grid row is selected, so all three lines stay.
            Cliquear(f.Borrar2)
            Assert.Equal(3, CType(f.dgDetalle.DataSource, DataTable).Rows.Count)
            Assert.Equal("uno", Celda(f, 0, 4))

            ' Elegida la segunda en la grilla, se borra ésa y se renumeran.
            Dim r As Rectangle = f.dgDetalle.GetCellBounds(1, 1)
            ' The click lands inside row 1, column 1. This selects the second line and loads its
            ' values into the edit boxes.
            Evento(f.dgDetalle, "OnMouseUp", New MouseEventArgs(MouseButtons.Left, 1, r.X + 5, r.Y + 5, 0))
            Assert.Equal("dos", f.txtFalla.Text)
            Cliquear(f.Borrar2)
            ' Exactly one confirmation is asked, and it is answered Yes.
            Assert.Equal({"Desea eliminar este detalle?"}, c.Textos.ToArray())
        End Using
        Dim t As DataTable = CType(f.dgDetalle.DataSource, DataTable)
        Assert.Equal(2, t.Rows.Count)
        Assert.Equal("tres", t.Rows(1)("FALLA"))
        Assert.Equal(2L, t.Rows(1)("LINEA"))
        f.Close()
    End Sub

    <Fact>
    Public Sub ModificaUnaRecepcion()
        Dim f As Recepcion = Cargar(Unico(), "1", "uno")
        Dim cod As Long = Grabar(f)
        Dim contacto As String = Unico()
        Using c As New Contestador(DialogResult.Yes)
            ' Modify asks for confirmation first. The Contestador records the text and answers
            ' Yes.
            f.cmdModificar.PerformClick()
            Assert.Equal("Desea modificar el Comprobante", c.Ultimo)
            Assert.True(f.txtSucursal.ReadOnly)
            f.txtContacto.Text = contacto
            ' TextBox3 is stored as TIPOVEHICULO.
            f.TextBox3.Text = "CAMION"
            Linea(f, "2", "dos")
            f.cmdGrabar.PerformClick()
        End Using
        Assert.Equal("Registro Modificado", Aviso())
        Assert.Equal("CAMION", CStr(Dato("SELECT TIPOVEHICULO FROM OTRECEPCION WHERE CONTACTO = '" & contacto & "' AND CODRECEPCION = " & cod)))
        Assert.Equal("dos", CStr(Dato("SELECT FALLA FROM OTRECEPCIONDETALLE WHERE LINEA = 2 AND CODRECEPCION = " & cod)))
        ' Las órdenes ya creadas se conservan; no se crean órdenes por las líneas nuevas.
        Assert.Equal(1, Cuenta("FROM OTCABECERA WHERE CODRECEPCION = " & cod))
        ' After the modify is saved, the button says Grabar again but stays disabled.
        Assert.Equal("&Grabar", f.cmdGrabar.Text)
        Assert.False(f.cmdGrabar.Enabled)
        f.Close()
    End Sub

    <Fact>
    Public Sub EliminaUnaRecepcionConSusOrdenesSalvoSiHayUnaFacturada()
        Dim f As Recepcion = Cargar(Unico(), "1", "uno", "2", "dos")
        ' This first reception gets an invoiced order later in the test.
        Dim facturada As Long = Grabar(f)
        ' Nuevo followed by Llenar creates a second reception without going back through the menu.
        f.cmdNuevo.PerformClick()
        Llenar(f, Unico(), "1", "uno")
        Dim cod As Long = Grabar(f)
        ' The number is read before deleting, since the row disappears.
        Dim borrada As String = CStr(Dato("SELECT NUMRECEPCION FROM OTRECEPCION WHERE CODRECEPCION = " & cod))

        Using c As New Contestador(DialogResult.Yes)
            ' The reception being deleted is the second one, which is on screen.
            f.cmdEliminar.PerformClick()
            Assert.Equal("¿Está seguro de eliminar este registro?", c.Ultimo)
        End Using
        Assert.Equal("Registro Eliminado", Aviso())
        ' La auditoría de la baja lleva el número de la recepción eliminada.
        Assert.Equal(borrada, CStr(Dato("SELECT RTRIM(NUMERO) FROM AUDITORIA WHERE CODAUDITORIA = (SELECT MAX(CODAUDITORIA) FROM AUDITORIA WHERE MODULO = 'Orden de Trabajo' AND BAJA = 1)")))
        Assert.Equal(0, Cuenta("FROM OTRECEPCION WHERE CODRECEPCION = " & cod))
        Assert.Equal(0, Cuenta("FROM OTRECEPCIONDETALLE WHERE CODRECEPCION = " & cod))
        Assert.Equal(0, Cuenta("FROM OTCABECERA WHERE CODRECEPCION = " & cod))

        ' Con una de sus órdenes facturada (CODVENTAS) no se elimina.
        Dato("UPDATE OTCABECERA SET CODVENTAS = 1 WHERE LINEARECEPCION = 2 AND CODRECEPCION = " & facturada)
        Dim numero As String = CStr(Dato("SELECT NUMRECEPCION FROM OTRECEPCION WHERE CODRECEPCION = " & facturada))
        ' The description column lists receptions as "<number> / RECP".
        Using d As New AlAbrir(Of BuscadoresGrilla)(Sub(b) Elegir(b, "DESCRIPCION", numero & " / RECP"))
            f.cmdBuscar.PerformClick()
        End Using
        ' The search loaded the invoiced reception into the form.
        Assert.Equal(facturada, CLng(f.Tag))
        Using c As New Contestador(DialogResult.Yes)
            f.cmdEliminar.PerformClick()
        End Using
        Assert.Equal("No puede elimianr esta Recepcion", Aviso())
        ' Both of its orders and its header are still there.
        Assert.Equal(2, Cuenta("FROM OTCABECERA WHERE CODRECEPCION = " & facturada))
        Assert.Equal(1, Cuenta("FROM OTRECEPCION WHERE CODRECEPCION = " & facturada))
        f.Close()
    End Sub

    <Fact>
    Public Sub RecorreYBuscaRecepciones()
        Dim primera As String = Unico()
        Dim f As Recepcion = Cargar(primera, "1", "uno", "2", "dos")
        Dim cod1 As Long = Grabar(f)
        Dim numero1 As String = f.txtNumero.Text
        Dim segunda As String = Unico()
        f.cmdNuevo.PerformClick()
        Llenar(f, segunda, "1", "tres")
        Dim cod2 As Long = Grabar(f)

        Using c As New Contestador(DialogResult.Yes)
            ' The two receptions were saved one after the other, so Previous from the second lands
            ' on the first.
            f.cmdAnterior.PerformClick()
            Assert.Equal(cod1, CLng(f.Tag))
            Assert.Equal(primera, f.txtContacto.Text)
            Assert.Equal("dos", Celda(f, 1, 4))
            f.cmdSiguiente.PerformClick()
            Assert.Equal(segunda, f.txtContacto.Text)
            f.cmdPrimero.PerformClick()
            ' Primero may land on a reception left by another test, so the test only checks it is
            ' not cod2.
            Assert.NotEqual(cod2, CLng(f.Tag))
            f.cmdUltimo.PerformClick()
            Assert.Equal(cod2, CLng(f.Tag))
            Assert.Empty(c.Textos)
        End Using

        Using d As New AlAbrir(Of BuscadoresGrilla)(Sub(b) Elegir(b, "DESCRIPCION", numero1 & " / RECP"))
            f.cmdBuscar.PerformClick()
            Assert.True(d.Hecho)
            ' Otras is empty, so no other modal appeared during the search.
            Assert.Empty(d.Otras)
        End Using
        Assert.Equal(cod1, CLng(f.Tag))
        Assert.Equal(numero1, f.txtNumero.Text)
        Assert.Equal(primera, f.txtContacto.Text)
        Assert.Equal("MANTENIMIENTO", Celda(f, 1, 2))
        f.Close()
    End Sub

    <Fact>
    Public Sub MuestraLaRecepcionEnElVisor()
        Dim contacto As String = Unico()
        Dim f As Recepcion = Cargar(contacto, "1", "uno", "2", "dos")
        Grabar(f)
        Using c As New Contestador(DialogResult.Yes)
            ' The report opens no modal window.
            f.cmdReporte.PerformClick()
            Assert.Empty(c.Textos)
        End Using
        Assert.True(Ver.Visible)
        ' The test reaches the data given to the report through the viewer's first TabControl,
        ' first tab, first DataGridView.
        Dim grilla As DataGridView = Ver.MyCrystalReportViewer1.Controls.OfType(Of TabControl).First().TabPages(0).Controls.OfType(Of DataGridView).First()
        Dim t As DataTable = CType(grilla.DataSource, DataTable)
        ' There is one row per reception line.
        Assert.Equal(2, t.Rows.Count)
        Assert.Equal(contacto, t.Rows(0)("CONTACTO"))
        Assert.Equal("dos", t.Rows(1)("FALLA"))
        Ver.Close()
        f.Close()
    End Sub

    <Fact>
    Public Sub LaOrdenDeTrabajoSeAbreDesdeLaRecepcionGrabada()
        Dim f As Recepcion = Cargar(Unico(), "1", "uno")
        f.cmdOrden.PerformClick()
        ' Before the reception is saved, the order button only shows this popup.
        Assert.Equal("Primero debe grabar esta Recepcion", Aviso())
        Grabar(f)
        Using c As New Contestador(DialogResult.Cancel)
            f.cmdOrden.PerformClick()
            ' The order window has neither msgbox_text nor lblMensaje, so its title is recorded.
            ' It is then cancelled.
            Assert.Equal({"Orden de Trabajo"}, c.Textos.ToArray())
        End Using
        f.Close()
    End Sub

    <Fact>
    Public Sub ElContadorDeOrdenesNoRetrocedeAlNumeroDeLaRecepcion()
        ' Órdenes hechas en su propia pantalla llevaron el contador del tipo OT más allá.
        Dim sql As String = "UPDATE DETPC SET ULTIMO = ULTIMO + {0} WHERE CODCOMPROBANTE = 6 AND IP = '127.0.0.1' AND CODSUCURSAL = 1"
        ' The work-order counter is raised by 1000, like orders made on their own screen. A save
        ' that wrote the reception's number into it would then move it back.
        Dato(String.Format(sql, 1000))
        Try
            Dim antes As Long = CLng(Dato("SELECT ULTIMO FROM DETPC WHERE CODCOMPROBANTE = 6 AND IP = '127.0.0.1' AND CODSUCURSAL = 1"))
            Dim f As Recepcion = Cargar(Unico(), "1", "uno")
            Grabar(f)
            ' Saving a reception must leave the raised counter untouched.
            Assert.Equal(antes, CLng(Dato("SELECT ULTIMO FROM DETPC WHERE CODCOMPROBANTE = 6 AND IP = '127.0.0.1' AND CODSUCURSAL = 1")))
            f.Close()
        Finally
            ' Finally undoes the raise even if an assertion failed, so later tests see the
            ' original counter.
            Dato(String.Format(sql, -1000))
        End Try
    End Sub

End Class
