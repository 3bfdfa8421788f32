Imports System.Reflection
Imports Servicios

''' <summary>
''' Lo que comparten las pruebas de los formularios: la sesión que Principal.Main arma después del
''' acceso, y un contestador para las ventanas modales (MsgBox, frmMensaje, diálogos) que abre el código.
''' </summary>
Public Module Sesion

    ''' <summary>
    ''' Sigue a Principal.Main después del acceso: lo que Acceso deja para el usuario de la base
    ''' (ADMIN, empresa 1, sucursal 1), las configuraciones, y la ventana principal, que aquí se
    ''' muestra sin esperar.
    ''' </summary>
    Public Sub Iniciar()
        If Not MDI Is Nothing Then Exit Sub
        UsuCodigo = 1 : UsuDescripcion = "ADMIN" : UsuNivel = 1 : UsuPassword = "admin"
        EmpCodigo = 1 : EmpDescripcion = "EMPRESA UNO"
        SucCodigo = 1 : SucDescripcion = "CASA CENTRAL" : SucCodigoPertenece = "NULL"
        Entrar = 1
        Configuraciones()
        CargarConfiguraciones()
        ConfiguracionVenta()
        funcion = New Funcion.Funcion
        informe = New SentInformes.Informes
        MDI = New MDIServicios
        informe.empCodigo = EmpCodigo
        informe.empDescripcion = EmpDescripcion
        MDI.Show()
    End Sub

    ''' <summary>Abre un formulario como lo abre el menú de la ventana principal.</summary>
    Public Function Abrir(Of T As {Form, New})() As T
        Iniciar()
        Dim formulario As New T
        GetType(MDIServicios).GetMethod("Abrir", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(MDI, New Object() {formulario})
        Application.DoEvents()
        Return formulario
    End Function

End Module

''' <summary>
''' Mientras dura, contesta las ventanas modales que abre el código, la más nueva primero, y guarda
''' sus textos (el de un MsgBox, el lblMensaje de frmMensaje, o el título): a la primera ventana de un
''' tipo indicado con Al le aplica su acción (si la deja abierta, la cancela); en una caja de entrada
''' (InputBox) o un diálogo de archivo escribe el siguiente texto de Escribir y la acepta; a las demás
''' les da la siguiente respuesta de la cola (la última se repite).
''' </summary>
Public Class Contestador
    Implements IDisposable

    Public ReadOnly Textos As New List(Of String)
    Private ReadOnly acciones As New List(Of KeyValuePair(Of Type, Action(Of Form)))
    Private ReadOnly escritos As New Queue(Of String)
    Private ReadOnly respuestas As New Queue(Of DialogResult)
    Private ultima As DialogResult = DialogResult.OK
    Private ReadOnly atendidas As New HashSet(Of Form)
    Private ocupado As Boolean
    Private WithEvents reloj As New Timer With {.Interval = 30}

    Public Sub New(ByVal ParamArray respuestas() As DialogResult)
        For Each r As DialogResult In respuestas
            Me.respuestas.Enqueue(r)
        Next
        reloj.Start()
    End Sub

    ''' <summary>Lo que el usuario hace en la próxima ventana de tipo T.</summary>
    Public Function Al(Of T As Form)(ByVal accion As Action(Of T)) As Contestador
        acciones.Add(New KeyValuePair(Of Type, Action(Of Form))(GetType(T), Sub(f) accion(CType(f, T))))
        Return Me
    End Function

    ''' <summary>Textos que se escriben, en orden, en las cajas de entrada y los diálogos de archivo.</summary>
    Public Function Escribir(ByVal ParamArray textos() As String) As Contestador
        For Each t As String In textos
            escritos.Enqueue(t)
        Next
        Return Me
    End Function

    Private Sub reloj_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles reloj.Tick
        If ocupado Then Exit Sub
        ' La más nueva primero: una ventana abierta desde otra (un aviso) se atiende antes.
        For Each f As Form In Application.OpenForms.Cast(Of Form).Reverse().ToArray()
            If Not f.Modal OrElse Not f.Visible OrElse f.DialogResult <> DialogResult.None OrElse atendidas.Contains(f) Then Continue For
            Dim i As Integer = acciones.FindIndex(Function(a) a.Key Is f.GetType())
            If i >= 0 Then
                Dim accion As Action(Of Form) = acciones(i).Value
                acciones.RemoveAt(i)
                atendidas.Add(f)
                Textos.Add(f.Text)
                accion(f)
                ' Una ventana que la acción dejó abierta se cancela: la prueba no queda esperando.
                If f.DialogResult = DialogResult.None Then f.DialogResult = DialogResult.Cancel
            ElseIf escritos.Count > 0 AndAlso Not Caja(f) Is Nothing Then
                Textos.Add(If(TypeOf Caja(f) Is TextBox, f.Controls.OfType(Of Label).First().Text, f.Text))
                Caja(f).Text = escritos.Dequeue()
                ' Se acepta fuera del tic, para que también se conteste el aviso que abra la aceptación.
                ocupado = True
                f.BeginInvoke(New MethodInvoker(Sub()
                                                    ocupado = False
                                                    f.AcceptButton.PerformClick()
                                                End Sub))
            Else
                Textos.Add(TextoDe(f))
                If respuestas.Count > 0 Then ultima = respuestas.Dequeue()
                f.DialogResult = ultima
            End If
            Exit For
        Next
    End Sub

    ''' <summary>La caja de texto de un InputBox, o la del nombre de archivo del diálogo de archivos de Mono.</summary>
    Private Shared Function Caja(ByVal f As Form) As Control
        If f.GetType() Is GetType(Form) Then Return f.Controls.OfType(Of TextBox).FirstOrDefault()
        Return f.Controls.OfType(Of ComboBox).FirstOrDefault(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown)
    End Function

    Private Shared Function TextoDe(ByVal f As Form) As String
        Dim campo As FieldInfo = f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
        If Not campo Is Nothing Then Return CStr(campo.GetValue(f))
        Dim etiqueta() As Control = f.Controls.Find("lblMensaje", True)
        If etiqueta.Length > 0 Then Return etiqueta(0).Text
        Return f.Text
    End Function

    ''' <summary>El último texto mostrado, o "" si no se abrió ninguna ventana.</summary>
    Public ReadOnly Property Ultimo() As String
        Get
            Return If(Textos.Count = 0, "", Textos(Textos.Count - 1))
        End Get
    End Property

    Public Sub Dispose() Implements IDisposable.Dispose
        reloj.Stop()
        reloj.Dispose()
    End Sub

End Class

''' <summary>Lo que hace un usuario con el teclado y el ratón sobre un control.</summary>
Friend Module Usuario

    ''' <summary>Pulsa una tecla de carácter en el control (KeyPress), como al escribirla.</summary>
    Public Sub Teclear(ByVal control As Control, ByVal tecla As Char)
        Invocar(control, "OnKeyPress", New KeyPressEventArgs(tecla))
    End Sub

    ''' <summary>Escribe un texto tecla a tecla: lo que el control no consume en KeyPress entra en la caja.</summary>
    Public Sub Digitar(ByVal caja As TextBoxBase, ByVal texto As String)
        For Each c As Char In texto
            Dim e As New KeyPressEventArgs(c)
            Invocar(caja, "OnKeyPress", e)
            If Not e.Handled Then caja.SelectedText = c
        Next
    End Sub

    ''' <summary>Suelta una tecla (KeyUp) en el control.</summary>
    Public Sub Soltar(ByVal control As Control, ByVal tecla As Keys)
        Invocar(control, "OnKeyUp", New KeyEventArgs(tecla))
    End Sub

    ''' <summary>Pulsa una tecla (KeyDown) en el control.</summary>
    Public Sub Pulsar(ByVal control As Control, ByVal tecla As Keys)
        Invocar(control, "OnKeyDown", New KeyEventArgs(tecla))
    End Sub

    ''' <summary>Deja el control como al salir de él con Tab (Validated).</summary>
    Public Sub Validar(ByVal control As Control)
        Invocar(control, "OnValidated", EventArgs.Empty)
    End Sub

    ''' <summary>Hace clic en un control que no es botón (una imagen).</summary>
    Public Sub Cliquear(ByVal control As Control)
        Invocar(control, "OnClick", EventArgs.Empty)
    End Sub

    Private Sub Invocar(ByVal control As Control, ByVal metodo As String, ByVal e As EventArgs)
        GetType(Control).GetMethod(metodo, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(control, New Object() {e})
        Application.DoEvents()
    End Sub

    ''' <summary>Ejecuta una sentencia de la base del programa (preparar o devolver filas de prueba).</summary>
    Public Function Sql(ByVal sentencia As String, ByVal ParamArray valores() As Object) As Object
        Dim ser As New BD.ABD
        Dim cn As SqlClient.SqlConnection = ser.Abrir()
        Try
            Dim cmd As New SqlClient.SqlCommand(sentencia, cn)
            For i As Integer = 0 To valores.Length - 1
                cmd.Parameters.AddWithValue("@p" & i, valores(i))
            Next
            Return cmd.ExecuteScalar()
        Finally
            ser.Cerrar(cn)
        End Try
    End Function

End Module
