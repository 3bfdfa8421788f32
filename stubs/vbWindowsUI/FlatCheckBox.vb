' Reemplaza a vbWindowsUI.FlatCheckBox (casilla de verificación de aspecto plano de una
' biblioteca de terceros que no se puede tener aquí): un CheckBox de estilo plano.
Public Class FlatCheckBox
    Inherits System.Windows.Forms.CheckBox

    Public Sub New()
        MyBase.New()
        Me.FlatStyle = System.Windows.Forms.FlatStyle.Flat
    End Sub

End Class
