''' <summary>
''' Conexión a la base de datos. La cadena de conexión es la clave Conect de la sección
''' configuration/Usuario de Total.xml, junto al ejecutable (la misma que Acceso.Grabar escribe).
''' </summary>
Public Class ABD

    Public Conect As String

#Region "Cadena de Conexión"
    Public Sub Leer()
        Dim xmlDocument As New XmlDocument
        Dim i As XmlNode
        xmlDocument.Load(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Total.xml"))
        For Each i In xmlDocument("configuration")("Usuario")
            If i.Name = "add" AndAlso i.Attributes.GetNamedItem("key").Value = "Conect" Then
                Conect = i.Attributes.GetNamedItem("value").Value
            End If
        Next
    End Sub
#End Region

#Region "Abrir y Cerrar"
    Public Sub Abrir(ByVal cn As SqlConnection)
        If cn.State = ConnectionState.Open Then Exit Sub
        Leer()
        cn.ConnectionString = Conect
        cn.Open()
    End Sub

    Public Function Abrir() As SqlConnection
        Dim cn As New SqlConnection
        Abrir(cn)
        Return cn
    End Function

    Public Sub Cerrar(ByVal cn As SqlConnection)
        If Not cn Is Nothing Then cn.Close()
    End Sub
#End Region

End Class
