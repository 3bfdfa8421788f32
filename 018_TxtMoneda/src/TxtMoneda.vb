'Control de importes: caja de texto que solo acepta números con la cantidad de decimales
'indicada. Muestra el importe con el separador decimal de la configuración regional y sin
'separador de miles (los formularios lo leen con CDec y Val), y TxtMonedaBase da el mismo valor
'sin formato, con punto decimal, para grabarlo en la base.
Public Class TxtMoneda
    Inherits System.Windows.Forms.TextBox

    Dim intDecimales As Integer

    Public Sub New(ByVal Container As System.ComponentModel.IContainer)
        MyClass.New()
        'Requerido para admitir Windows.Forms Class Composition Designer
        Container.Add(Me)
    End Sub

    Public Sub New()
        MyBase.New()
        intDecimales = 0
    End Sub

    '<<Subrutina TextoSQL>>
    '<<Descripción: Muestra un valor (de la base, un número o un texto) con los decimales fijados>>
    Public Sub TextoSQL(ByVal Valor As Object)
        Dim decValor As Decimal
        'Un valor nulo, vacío o que no es número queda en cero.
        If IsNumeric(Valor) Then
            decValor = CDec(Valor)
        Else
            decValor = 0
        End If
        Me.Text = Math.Round(decValor, intDecimales, MidpointRounding.AwayFromZero).ToString("F" & intDecimales)
    End Sub

    Private Sub TxtMoneda_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles MyBase.KeyPress
        Dim strComa As String = Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator
        Dim intComa As Integer = Me.Text.IndexOf(strComa)

        'El retroceso y el Enter pasan siempre.
        If e.KeyChar = Chr(8) Or e.KeyChar = Chr(13) Then Exit Sub

        If Char.IsDigit(e.KeyChar) Then
            'Con los decimales completos no se agregan más dígitos detrás de la coma.
            If intComa >= 0 And MyBase.SelectionLength = 0 And MyBase.SelectionStart > intComa Then
                If Me.Text.Length - intComa - 1 >= intDecimales Then e.Handled = True
            End If
        ElseIf e.KeyChar = strComa Then
            'Una sola coma, y solo si el importe lleva decimales.
            If intDecimales = 0 Or (intComa >= 0 And Not MyBase.SelectedText.Contains(strComa)) Then e.Handled = True
        ElseIf e.KeyChar = "-" Then
            'Un solo signo menos, al comienzo: un precio negativo es un descuento.
            If MyBase.SelectionStart > 0 Or (Me.Text.Contains("-") And Not MyBase.SelectedText.Contains("-")) Then e.Handled = True
        Else
            e.Handled = True
        End If
    End Sub

    Private Sub TxtMoneda_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Validated
        'Al salir se completa el formato; una caja vacía queda vacía.
        If Me.Text.Trim <> "" Then TextoSQL(Me.Text)
    End Sub

#Region "Propiedades"

    <System.ComponentModel.Category("Control de Moneda"), _
    System.ComponentModel.DefaultValue(0), _
    System.ComponentModel.Description("Cantidad de decimales que se muestran y se aceptan")> _
    Public Property TxtMonedaDecimales() As Integer
        Get
            Return intDecimales
        End Get
        Set(ByVal Value As Integer)
            intDecimales = Value
        End Set
    End Property

    <System.ComponentModel.Category("Control de Moneda"), _
    System.ComponentModel.DefaultValue("0"), _
    System.ComponentModel.Description("Valor del importe sin formato, con punto decimal, para la base de datos")> _
    Public Property TxtMonedaBase() As String
        Get
            If IsNumeric(Me.Text) Then
                Return Math.Round(CDec(Me.Text), intDecimales, MidpointRounding.AwayFromZero).ToString("F" & intDecimales, Globalization.CultureInfo.InvariantCulture)
            Else
                Return "0"
            End If
        End Get
        Set(ByVal Value As String)
            Dim decValor As Decimal
            Decimal.TryParse(Value, Globalization.NumberStyles.Number, Globalization.CultureInfo.InvariantCulture, decValor)
            TextoSQL(decValor)
        End Set
    End Property

#End Region

End Class
