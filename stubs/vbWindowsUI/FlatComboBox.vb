' Reemplaza a vbWindowsUI.FlatComboBox (lista desplegable de aspecto plano de una biblioteca de
' terceros que no se puede tener aquí): un ComboBox de estilo plano.
Public Class FlatComboBox
    Inherits System.Windows.Forms.ComboBox

    Public Sub New()
        MyBase.New()
        Me.FlatStyle = System.Windows.Forms.FlatStyle.Flat
    End Sub

End Class
