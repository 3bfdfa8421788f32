' Reemplaza a vbWindowsUI.VSNetMenuProvider (componente de terceros que dibuja los MenuItem con
' el aspecto de Visual Studio .NET y un ícono por opción, que no se puede tener aquí). Solo guarda
' el índice de imagen de cada opción; los menús se ven como los estándar.
Public Class VSNetMenuProvider
    Inherits System.ComponentModel.Component

    Private ReadOnly mIndices As New Dictionary(Of System.Windows.Forms.MenuItem, Integer)

    Public Sub New(ByVal Container As System.ComponentModel.IContainer)
        MyBase.New()
        Container.Add(Me)
    End Sub

    ' Índice de la imagen de la opción; -1 es sin imagen.
    Public Sub SetImageIndex(ByVal item As System.Windows.Forms.MenuItem, ByVal index As Integer)
        mIndices(item) = index
    End Sub

End Class
