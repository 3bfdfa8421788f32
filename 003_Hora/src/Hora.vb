''' <summary>
''' Provides a time-of-day entry control that filters keystrokes, fills in the current time on '*',
''' and keeps its text in an hours-separator-minutes shape. Several handlers test the text by
''' prefixing a fixed date and calling IsDate, then replace any other non-digit with the chosen
''' separator. Text that fails the test is replaced by a blank mask. The separator setter rebuilds
''' that mask, so the mask stays empty until Separador is assigned. Mensaje exposes the outcome of
''' the last keystroke or validation.
''' </summary>
Public Class Hora

	Dim strMascara As String
    Dim strCadena As String
	Dim strSeparador As String
	Dim strMensaje As String

    Public Sub New(ByVal Container As System.ComponentModel.IContainer)
        MyClass.New()
        'Requerido para admitir Windows.Forms Class Composition Designer
        Container.Add(Me)
	End Sub


    Public Sub New()

        MyBase.New()
        'El Diseñador de Windows Forms requiere esta llamada.
        InitializeComponent()
        'Agregue cualquier inicialización después de la llamada a InitializeComponent()
        strCadena = "0123456789*" & Chr(8) & Chr(13)
		strSeparador = ":"
		strMensaje = "0"
		strMascara = ""
    End Sub

	Public Overrides Sub Refresh()
		Dim i As Integer
		MyBase.Refresh()
		' Prefixing a fixed date makes IsDate judge the text as a time of day: "14:30" passes,
		' "25:00" does not.
		If IsDate("01/01/1900 " & Me.Text) Then
			For i = 0 To Me.Text.Length - 1
		 If Not IsNumeric(Me.Text.Substring(i, 1)) Then
			 If Not Me.Text.Substring(i, 1) = strSeparador Then
			  ' Replace swaps every occurrence of that character, not only the one at position i.
			  Me.Text = Me.Text.Replace(Me.Text.Substring(i, 1), strSeparador)
			 End If
			End If
			Next
		 Else
			 Me.ResetText()
		 End If
		End Sub

	Private Sub txtHora_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles MyBase.KeyPress
        Dim intAsc As Short

        intAsc = CShort(Asc(e.KeyChar))
        strMensaje = "0"

        ' InStr returns 0 when the key is not in the accepted set, and setting Handled discards
        ' it.
        If InStr(strCadena, e.KeyChar) = 0 Then
            e.Handled = True
        Else
            ' Clearing the blank mask first keeps typed digits from landing beside its placeholder
            ' spaces.
            If Me.Text = strMascara Then
                Me.Text = ""
            End If

            ' Key 42 is '*'. It writes the current time and puts the caret at the end. It is
            ' marked handled so the '*' itself is not inserted.
            If intAsc = 42 Then
                Me.Text = Now.ToString("HH:mm")
                Me.Text = Me.Text.Replace("-", strSeparador)
                MyBase.SelectionStart = Me.Text.Length
                strMensaje = "Hora actual"
                e.Handled = True
            End If

            ' KeyPress fires before the character is inserted, so typing 1, 4, 3 yields "14:3".
            ' Backspace is excluded so that deleting back to two characters does not add the
            ' separator again.
            If intAsc <> 8 And Me.Text.Length = 2 Then
                MyBase.AppendText(strSeparador)
            End If
        End If
    End Sub

    Private Sub txtHora_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Validated
        If IsDate("01/01/1900 " & Me.Text) Then
            Dim i As Integer
            For i = 0 To Me.Text.Length - 1
                If Not IsNumeric(Me.Text.Substring(i, 1)) Then
                    If Not Me.Text.Substring(i, 1) = strSeparador Then
                        Me.Text = Me.Text.Replace(Me.Text.Substring(i, 1), strSeparador)
                    End If
                End If
            Next
            strMensaje = "0"
        Else
            ' Empty text becomes the mask with no notice; any other text that fails the check is
            ' also replaced by the mask but sets "Hora no valida".
            If Me.Text = "" Then
                Me.Text = strMascara
                strMensaje = "0"
            Else
                If Me.Text <> strMascara Then
                    Me.Text = strMascara
                    strMensaje = "Hora no valida"
                ElseIf Me.Text = strMascara Then
                    strMensaje = "0"
                Else
                    strMensaje = "Hora no valida"
                End If
            End If
        End If
    End Sub

    Private Sub txtHora_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtHora.TextChanged
        If IsDate("01/01/1900 " & Me.Text) Then
            Dim i As Integer
            For i = 0 To Me.Text.Length - 1
                If Not IsNumeric(Me.Text.Substring(i, 1)) Then
                    If Not Me.Text.Substring(i, 1) = strSeparador Then
                        Me.Text = Me.Text.Replace(Me.Text.Substring(i, 1), strSeparador)
                    End If
                End If
            Next
        End If
    End Sub

	''' <summary>
	''' Refresh falls back to this when its text fails the time check.
	''' </summary>
	Public Overrides Sub ResetText()
		Me.Text = strMascara
		strMensaje = "0"
	End Sub

    Private Sub CrearMascara(ByVal value As String)
        ' With ":" the mask is "  :  ", two spaces on each side.
        strMascara = "  " & strSeparador & "  "
    End Sub

    Private Sub txtHora_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.GotFocus
        ' Selecting everything on focus lets the first key replace the whole content.
        MyBase.SelectionStart = 0
        MyBase.SelectionLength = Me.Text.Length
    End Sub

#Region "Propiedades"

    <System.ComponentModel.Category("Control de Hora"), _
    System.ComponentModel.DefaultValue("/"), _
    System.ComponentModel.Description("Permite definir el separador de horas")> _
    Public Property Separador() As String
        Get
            Return strSeparador
        End Get
        Set(ByVal Value As String)
            ' An empty separator falls back to "-".
            If Value = "" Then
                strSeparador = "-"
            Else
                strSeparador = Value
            End If
            CrearMascara(strSeparador)
        End Set
    End Property

    <System.ComponentModel.Category("Control de Hora"), _
    System.ComponentModel.DefaultValue(""), _
    System.ComponentModel.Description("Devuelve un Mensaje que depende de la accion realizada en el control")> _
    Public ReadOnly Property Mensaje() As String
        Get
            ' "0" means no notice, "Hora actual" follows '*', and "Hora no valida" follows a
            ' failed validation.
            Return strMensaje
        End Get
    End Property

    <System.ComponentModel.Category("Control de Hora"), _
    System.ComponentModel.DefaultValue(""), _
    System.ComponentModel.Description("Devuelve el valor de hora en formato de cadena")> _
    Public ReadOnly Property FechaCadena() As String
        Get
            If IsDate("01/01/1900 " & Me.Text) Then
                Return Text
            Else
                Return ""
            End If
        End Get
    End Property

    <System.ComponentModel.Category("Control de Fecha"), _
    System.ComponentModel.DefaultValue(""), _
    System.ComponentModel.Description("Devuelve el valor de fecha en formato de cadena estándar")> _
    Public ReadOnly Property FechaANSI() As String
        Get
            Dim strFecha As String
            If IsDate("01/01/1900 " & Me.Text) Then
                strFecha = ""
                ' For text "14:30" this builds "19000101 14:30:00".
                strFecha = strFecha & "19000101 " & Me.Text & ":00"
                Return strFecha
            Else
                Return ""
            End If
        End Get
    End Property

#End Region


End Class
