'Control de cuentas contables: caja de texto donde se teclea el número de una cuenta del plan de
'cuentas siguiendo su máscara (# un dígito, & el punto que separa los niveles, p. ej.
'"#&##&##&##&###" muestra 1.01.01.01.001). Cuenta devuelve el número solo con sus dígitos, como
'se guarda en PLANCUENTAS.NUMPLANCUENTA.
Public Class TxtConta
    Inherits System.Windows.Forms.TextBox

    Dim strMascara As String
    Dim lngNivel As Long
    Dim blnReset As Boolean
    Const SEPARADOR As String = "."

    Public Sub New()
        MyBase.New()
        strMascara = ""
        lngNivel = 1
        blnReset = False
    End Sub

    '<<Subrutina SetText>>
    '<<Descripción: Muestra un número de cuenta guardado con la forma de la máscara>>
    Public Sub SetText(ByVal strCuenta As String)
        Dim strDigitos As String = SoloDigitos(strCuenta)
        Dim strTexto As String = ""
        Dim i, j As Integer

        'Los dígitos ocupan los # de la máscara en orden; el punto de un & solo se pone si
        'quedan dígitos para el nivel siguiente.
        For i = 0 To strMascara.Length - 1
            If j >= strDigitos.Length Then Exit For
            If strMascara.Substring(i, 1) = "&" Then
                strTexto = strTexto & SEPARADOR
            Else
                strTexto = strTexto & strDigitos.Substring(j, 1)
                j = j + 1
            End If
        Next
        Me.Text = strTexto
    End Sub

    Private Function SoloDigitos(ByVal strValor As String) As String
        Dim strDigitos As String = ""
        For Each c As Char In strValor
            If Char.IsDigit(c) Then strDigitos = strDigitos & c
        Next
        Return strDigitos
    End Function

    Private Sub TxtConta_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles MyBase.KeyPress
        'El retroceso y el Enter pasan; de lo demás solo los números (el asterisco de la
        'búsqueda lo atiende el formulario).
        If e.KeyChar = Chr(8) Or e.KeyChar = Chr(13) Then Exit Sub
        If Not Char.IsDigit(e.KeyChar) Then
            e.Handled = True
        ElseIf MyBase.SelectionLength = 0 And Me.Text.Length < strMascara.Length Then
            'Antes del dígito que abre un nivel va el punto: "1" más "0" queda "1.0".
            If strMascara.Substring(Me.Text.Length, 1) = "&" Then
                MyBase.AppendText(SEPARADOR)
            End If
        End If
    End Sub

#Region "Propiedades"

    <System.ComponentModel.Category("Control de Cuentas"), _
    System.ComponentModel.DefaultValue(""), _
    System.ComponentModel.Description("Máscara de la cuenta: # es un dígito y & el separador de niveles")> _
    Public Property Mask() As String
        Get
            Return strMascara
        End Get
        Set(ByVal Value As String)
            strMascara = Value
            Me.MaxLength = Value.Length
        End Set
    End Property

    <System.ComponentModel.Category("Control de Cuentas"), _
    System.ComponentModel.DefaultValue(1L), _
    System.ComponentModel.Description("Nivel de la cuenta")> _
    Public Property NivelCuenta() As Long
        Get
            Return lngNivel
        End Get
        Set(ByVal Value As Long)
            lngNivel = Value
        End Set
    End Property

    <System.ComponentModel.Category("Control de Cuentas"), _
    System.ComponentModel.DefaultValue(""), _
    System.ComponentModel.Description("Número de la cuenta sin separadores")> _
    Public Property Cuenta() As String
        Get
            Return SoloDigitos(Me.Text)
        End Get
        Set(ByVal Value As String)
            SetText(Value)
        End Set
    End Property

    <System.ComponentModel.Category("Control de Cuentas"), _
    System.ComponentModel.DefaultValue(False), _
    System.ComponentModel.Description("En True deja la caja vacía")> _
    Public Property Reset() As Boolean
        Get
            Return blnReset
        End Get
        Set(ByVal Value As Boolean)
            blnReset = Value
            If Value Then Me.Text = ""
        End Set
    End Property

#End Region

End Class
