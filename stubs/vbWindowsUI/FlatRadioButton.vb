' Reemplaza a vbWindowsUI.FlatRadioButton (botón de opción de aspecto plano de una biblioteca de
' terceros que no se puede tener aquí): un RadioButton de estilo plano.
Public Class FlatRadioButton
    Inherits System.Windows.Forms.RadioButton

    Public Sub New()
        MyBase.New()
        Me.FlatStyle = System.Windows.Forms.FlatStyle.Flat
    End Sub

End Class
