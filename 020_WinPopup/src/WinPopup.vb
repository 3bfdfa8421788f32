'Aviso emergente: recuadro con título y mensaje que el formulario muestra en su esquina. Cada
'vez que se asigna WinPopupAutoShow = True se vuelve a mostrar; con WinPopupAutoHide se oculta
'solo al rato y, con WinPopupGosth, se desvanece de a poco (WinPopupGosthSpeed son los
'milisegundos de cada paso).
Public Class WinPopup
    Inherits System.Windows.Forms.Control

    ''' <summary>
    ''' Text drawn in bold on the first line of the box and in the regular font below the rule; both
    ''' setters repaint at once.
    ''' </summary>
    Dim strTitulo As String
    Dim strMensaje As String
    Dim blnAutoHide As Boolean
    Dim blnAutoShow As Boolean
    ''' <summary>
    ''' Read on every tick, so changing it while the box is still waiting changes whether it fades
    ''' out or simply vanishes.
    ''' </summary>
    Dim blnGosth As Boolean
    ''' <summary>
    ''' Copied into the timer interval only when Mostrar runs, so a new speed takes effect from the
    ''' next showing.
    ''' </summary>
    Dim intGosthSpeed As Integer
    ''' <summary>
    ''' Opacity from 0 to 255 that Desvanecer uses to blend each colour with the background; Mostrar
    ''' puts it back to 255.
    ''' </summary>
    Dim intOpacidad As Integer
    Dim intEspera As Integer
    Friend WithEvents tmrOcultar As System.Windows.Forms.Timer

    ''' <summary>
    ''' The visible time is turned into ticks: at 25 ms per tick, 3000 \ 25 gives 120 ticks of
    ''' waiting.
    ''' </summary>
    Const MILISEGUNDOSVISIBLE As Integer = 3000
    ''' <summary>
    ''' 255 \ 20 = 12 per tick, so 22 ticks take the opacity from 255 to 0, since 21 steps still
    ''' leave 3.
    ''' </summary>
    Const PASOSDESVANECER As Integer = 20

    Public Sub New()
        MyBase.New()
        ' All painting happens in OnPaint on a double buffer, so the repaint on each fade step is
        ' drawn in one go; ResizeRedraw repaints the whole box when its size changes.
        Me.SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw, True)
        strTitulo = ""
        strMensaje = ""
        intGosthSpeed = 25
        intOpacidad = 255
        tmrOcultar = New System.Windows.Forms.Timer
    End Sub

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then tmrOcultar.Dispose()
        MyBase.Dispose(disposing)
    End Sub

    '<<Subrutina Mostrar>>
    '<<Descripción: Muestra el aviso de nuevo y, si corresponde, programa su ocultamiento>>
    Private Sub Mostrar()
        ' Stopping first restarts a countdown already under way, so showing again while visible
        ' gives a full new wait at full opacity.
        tmrOcultar.Stop()
        intOpacidad = 255
        Me.Visible = True
        Me.BringToFront()
        Me.Invalidate()
        If blnAutoHide Then
            ' A speed of zero or below falls back to 25 ms per tick.
            If intGosthSpeed > 0 Then tmrOcultar.Interval = intGosthSpeed Else tmrOcultar.Interval = 25
            intEspera = MILISEGUNDOSVISIBLE \ tmrOcultar.Interval
            tmrOcultar.Start()
        End If
    End Sub

    ''' <summary>
    ''' Three phases run on one timer: count intEspera down, then, only with WinPopupGosth, lower
    ''' the opacity and repaint, and finally stop and hide. Without fading, the box hides on the
    ''' first tick after the wait.
    ''' </summary>
    Private Sub tmrOcultar_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmrOcultar.Tick
        If intEspera > 0 Then
            intEspera = intEspera - 1
        ElseIf blnGosth And intOpacidad > 0 Then
            ' Math.Max keeps the last step from going below 0: 3 - 12 gives 0, and the next tick
            ' hides the box.
            intOpacidad = Math.Max(0, intOpacidad - 255 \ PASOSDESVANECER)
            Me.Invalidate()
        Else
            tmrOcultar.Stop()
            Me.Visible = False
        End If
    End Sub

    'Mezcla un color con el fondo del contenedor según la opacidad del momento.
    Private Function Desvanecer(ByVal colColor As Color) As Color
        ' With no parent, the box blends towards the system control colour.
        Dim colFondo As Color = SystemColors.Control
        If Not Me.Parent Is Nothing Then colFondo = Me.Parent.BackColor
        ' Integer blend per channel: red 200 over a background of 0 at opacity 128 gives (200*128
        ' + 0*127) \ 255 = 100. At 255 the colour comes back unchanged.
        Return Color.FromArgb((colColor.R * intOpacidad + colFondo.R * (255 - intOpacidad)) \ 255, _
                              (colColor.G * intOpacidad + colFondo.G * (255 - intOpacidad)) \ 255, _
                              (colColor.B * intOpacidad + colFondo.B * (255 - intOpacidad)) \ 255)
    End Function

    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        Dim rect As Rectangle = Me.ClientRectangle
        Dim colLetra As Color = Desvanecer(Me.ForeColor)
        Using pincel As New SolidBrush(Desvanecer(Me.BackColor)), lapiz As New Pen(colLetra), _
              letra As New SolidBrush(colLetra), negrita As New Font(Me.Font, FontStyle.Bold)
            e.Graphics.FillRectangle(pincel, rect)
            e.Graphics.DrawRectangle(lapiz, rect.X, rect.Y, rect.Width - 1, rect.Height - 1)
            e.Graphics.DrawString(strTitulo, negrita, letra, New RectangleF(6, 4, rect.Width - 12, negrita.Height))
            ' The rule sits two pixels below the bold title line; the message starts four pixels
            ' lower and takes the rest of the height.
            e.Graphics.DrawLine(lapiz, 4, negrita.Height + 6, rect.Width - 5, negrita.Height + 6)
            e.Graphics.DrawString(strMensaje, Me.Font, letra, New RectangleF(6, negrita.Height + 10, rect.Width - 12, rect.Height - negrita.Height - 14))
        End Using
    End Sub

#Region "Propiedades"

    <System.ComponentModel.Category("Control de Aviso"), _
    System.ComponentModel.DefaultValue(""), _
    System.ComponentModel.Description("Título del aviso")> _
    Public Property WinPopupTitulo() As String
        Get
            Return strTitulo
        End Get
        Set(ByVal Value As String)
            strTitulo = Value
            Me.Invalidate()
        End Set
    End Property

    <System.ComponentModel.Category("Control de Aviso"), _
    System.ComponentModel.DefaultValue(""), _
    System.ComponentModel.Description("Mensaje del aviso")> _
    Public Property WinPopupMensaje() As String
        Get
            Return strMensaje
        End Get
        Set(ByVal Value As String)
            strMensaje = Value
            Me.Invalidate()
        End Set
    End Property

    <System.ComponentModel.Category("Control de Aviso"), _
    System.ComponentModel.DefaultValue(False), _
    System.ComponentModel.Description("Oculta el aviso solo, al rato de mostrarlo")> _
    Public Property WinPopupAutoHide() As Boolean
        Get
            Return blnAutoHide
        End Get
        Set(ByVal Value As Boolean)
            blnAutoHide = Value
        End Set
    End Property

    <System.ComponentModel.Category("Control de Aviso"), _
    System.ComponentModel.DefaultValue(False), _
    System.ComponentModel.Description("En True muestra el aviso, cada vez que se asigna")> _
    Public Property WinPopupAutoShow() As Boolean
        Get
            Return blnAutoShow
        End Get
        Set(ByVal Value As Boolean)
            blnAutoShow = Value
            ' Each True assignment shows the box again, even if the value was already True;
            ' assigning False only stores the value and does not hide the box.
            If Value Then Mostrar()
        End Set
    End Property

    <System.ComponentModel.Category("Control de Aviso"), _
    System.ComponentModel.DefaultValue(False), _
    System.ComponentModel.Description("Al ocultarse el aviso se desvanece de a poco")> _
    Public Property WinPopupGosth() As Boolean
        Get
            Return blnGosth
        End Get
        Set(ByVal Value As Boolean)
            blnGosth = Value
        End Set
    End Property

    <System.ComponentModel.Category("Control de Aviso"), _
    System.ComponentModel.DefaultValue(25), _
    System.ComponentModel.Description("Milisegundos de cada paso al desvanecerse")> _
    Public Property WinPopupGosthSpeed() As Integer
        Get
            Return intGosthSpeed
        End Get
        Set(ByVal Value As Integer)
            intGosthSpeed = Value
        End Set
    End Property

#End Region

End Class
