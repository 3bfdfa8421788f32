'Control de Fecha: caja de texto donde se teclea una fecha dd/mm/aaaa solo con números; los
'separadores se agregan solos, el asterisco pone la fecha del día y FechaCadena devuelve la
'fecha como la esperan las consultas (CAST('dd/mm/aaaa' AS DATETIME)) y Date.Parse.
Public Class Fecha
    Inherits System.Windows.Forms.TextBox

    Dim strCadena As String
    Dim strSeparador As String
    Dim strMensaje As String
    Dim dtmFecha As Date

    Public Sub New()
        MyBase.New()
        strCadena = "0123456789*" & Chr(8) & Chr(13)
        strSeparador = "/"
        strMensaje = "0"
        dtmFecha = New Date(1900, 1, 1)
        Me.MaxLength = 10
    End Sub

    Public Overrides Sub Refresh()
        MyBase.Refresh()
        'Una fecha válida (tecleada, asignada o traída de la base) se reescribe con el separador
        'actual; cualquier otro texto deja la caja vacía.
        If IsDate(Me.Text) Then
            Me.Text = FechaCadena
        Else
            Me.ResetText()
        End If
    End Sub

    Public Overrides Sub ResetText()
        Me.Text = ""
        strMensaje = "0"
    End Sub

    Private Sub Fecha_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles MyBase.KeyPress
        Dim intAsc As Short

        intAsc = CShort(Asc(e.KeyChar))
        '"0" significa sin mensaje; cada tecla parte de ahí.
        strMensaje = "0"

        'Solo pasan los números, el asterisco, el retroceso y el Enter.
        If InStr(strCadena, e.KeyChar) = 0 Then
            e.Handled = True
        ElseIf intAsc = 42 Then
            'El asterisco escribe la fecha del día y no llega al texto.
            Me.Text = Formatear(Now)
            MyBase.SelectionStart = Me.Text.Length
            strMensaje = "Fecha actual"
            e.Handled = True
        ElseIf intAsc <> 8 And intAsc <> 13 And MyBase.SelectionLength = 0 Then
            'Antes de que entre el número, tras el día y tras el mes va el separador:
            '"12" más "0" queda "12/0".
            If Me.Text.Length = 2 Or Me.Text.Length = 5 Then
                MyBase.AppendText(strSeparador)
            End If
        End If
    End Sub

    Private Sub Fecha_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Validated
        If Me.Text = "" Then
            strMensaje = "0"
        ElseIf IsDate(Me.Text) Then
            Me.Text = FechaCadena
            strMensaje = "0"
        Else
            Me.Text = ""
            strMensaje = "Fecha no valida"
        End If
    End Sub

    Private Function Formatear(ByVal dtmValor As Date) As String
        Return dtmValor.ToString("dd") & strSeparador & dtmValor.ToString("MM") & strSeparador & dtmValor.ToString("yyyy")
    End Function

#Region "Propiedades"

    <System.ComponentModel.Category("Control de Fecha"), _
    System.ComponentModel.DefaultValue("/"), _
    System.ComponentModel.Description("Permite definir el separador de fechas")> _
    Public Property Separador() As String
        Get
            Return strSeparador
        End Get
        Set(ByVal Value As String)
            strSeparador = Value
        End Set
    End Property

    <System.ComponentModel.Category("Control de Fecha"), _
    System.ComponentModel.DefaultValue(""), _
    System.ComponentModel.Description("Devuelve un Mensaje que depende de la accion realizada en el control")> _
    Public ReadOnly Property Mensaje() As String
        Get
            Return strMensaje
        End Get
    End Property

    <System.ComponentModel.Category("Control de Fecha"), _
    System.ComponentModel.DefaultValue(""), _
    System.ComponentModel.Description("Devuelve el valor de fecha en formato de cadena dd/mm/aaaa, o vacío si no hay fecha")> _
    Public ReadOnly Property FechaCadena() As String
        Get
            If IsDate(Me.Text) Then
                Return Formatear(CDate(Me.Text))
            Else
                Return ""
            End If
        End Get
    End Property

    <System.ComponentModel.Category("Control de Fecha"), _
    System.ComponentModel.Description("Devuelve o asigna el valor de fecha")> _
    Public Property FechaDate() As Date
        Get
            If IsDate(Me.Text) Then
                Return CDate(Me.Text).Date
            Else
                Return dtmFecha
            End If
        End Get
        Set(ByVal Value As Date)
            dtmFecha = Value
            Me.Text = Formatear(Value)
        End Set
    End Property

#End Region

End Class
