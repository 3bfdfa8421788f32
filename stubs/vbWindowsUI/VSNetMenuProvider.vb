' Reemplaza a vbWindowsUI.VSNetMenuProvider (componente de terceros que dibuja los MenuItem con
' el aspecto de Visual Studio .NET y un ícono por opción, que no se puede tener aquí). Acepta el
' índice de imagen de cada opción sin dibujarlo; los menús se ven como los estándar.
Public Class VSNetMenuProvider
    Inherits System.ComponentModel.Component

    Public Sub New(ByVal Container As System.ComponentModel.IContainer)
        MyBase.New()
        Container.Add(Me)
    End Sub

    ' Índice de la imagen de la opción; -1 es sin imagen. Sin dibujo propio, no se usa.
    Public Sub SetImageIndex(ByVal item As System.Windows.Forms.MenuItem, ByVal index As Integer)
    End Sub

End Class
