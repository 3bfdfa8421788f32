''' <summary>
''' Splash-style form: loading it enables Timer1, and the timer's first tick closes the form.
''' </summary>
Public Class Presentacion

    Public Sub New()
        MyBase.New()

        'El Diseñador de Windows Forms requiere esta llamada.
        InitializeComponent()

    End Sub

    Private Sub Presentacion_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Timer1.Enabled = True
    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        ' The form stays open for roughly one timer interval.
        Me.Close()
    End Sub
End Class
