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
        formulario.MdiParent = MDI
        formulario.Show()
        Application.DoEvents()
        Return formulario
    End Function

End Module

''' <summary>
''' Mientras dura, contesta en orden las ventanas modales que se abren (la última respuesta se repite)
''' y guarda sus textos: el de un MsgBox, el lblMensaje de frmMensaje, o el título de otra ventana.
''' </summary>
Public Class Contestador
    Implements IDisposable

    Public ReadOnly Textos As New List(Of String)
    Private ReadOnly respuestas As New Queue(Of DialogResult)
    Private ultima As DialogResult = DialogResult.OK
    Private WithEvents reloj As New Timer With {.Interval = 30}

    Public Sub New(ByVal ParamArray respuestas() As DialogResult)
        For Each r As DialogResult In respuestas
            Me.respuestas.Enqueue(r)
        Next
        reloj.Start()
    End Sub

    Private Sub reloj_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles reloj.Tick
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToArray()
            If f.Modal AndAlso f.Visible AndAlso f.DialogResult = DialogResult.None Then
                Textos.Add(TextoDe(f))
                If respuestas.Count > 0 Then ultima = respuestas.Dequeue()
                f.DialogResult = ultima
                Exit For
            End If
        Next
    End Sub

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
