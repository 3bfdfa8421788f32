' Reemplaza a vbWindowsUI.FlatComboBox (lista desplegable de aspecto plano de una biblioteca de
' terceros que no se puede tener aquí): un ComboBox de estilo plano. Bajo Mono sigue además, como
' .NET, los miembros "Tabla.Columna" de un DataSet y el valor elegido de otro tipo numérico.
Public Class FlatComboBox
    Inherits System.Windows.Forms.ComboBox

    Public Sub New()
        MyBase.New()
        Me.FlatStyle = System.Windows.Forms.FlatStyle.Flat
    End Sub

    Public Shadows Property DisplayMember() As String
        Get
            Return MyBase.DisplayMember
        End Get
        Set(ByVal value As String)
            MyBase.DisplayMember = Columna(value)
        End Set
    End Property

    Public Shadows Property ValueMember() As String
        Get
            Return MyBase.ValueMember
        End Get
        Set(ByVal value As String)
            MyBase.ValueMember = Columna(value)
        End Set
    End Property

    ' .NET busca el valor convirtiéndolo al tipo de la columna (Acceso elige la empresa 1 en una
    ' columna decimal); Mono lo compara con Equals sin convertir y no lo halla.
    Public Shadows Property SelectedValue() As Object
        Get
            Return MyBase.SelectedValue
        End Get
        Set(ByVal value As Object)
            Dim dt As DataTable = TryCast(DataSource, DataTable)
            If Not dt Is Nothing AndAlso Not value Is Nothing AndAlso dt.Columns.Contains(ValueMember) Then
                value = Convert.ChangeType(value, dt.Columns(ValueMember).DataType)
            End If
            MyBase.SelectedValue = value
        End Set
    End Property

    ' Un miembro "Tabla.Columna" sobre un DataSet (Acceso: "Table.NOMBRE"): .NET sigue la ruta,
    ' el ListControl de Mono no (toma la lista del DataSet y no halla la columna). La tabla de la
    ' ruta pasa a ser la lista y queda la columna.
    Private Function Columna(ByVal ruta As String) As String
        Dim punto As Integer = If(ruta, "").IndexOf("."c)
        If punto < 0 Then Return ruta
        Dim tabla As String = ruta.Substring(0, punto)
        Dim ds As DataSet = TryCast(DataSource, DataSet)
        If Not ds Is Nothing AndAlso ds.Tables.Contains(tabla) Then MyBase.DataSource = ds.Tables(tabla)
        Dim dt As DataTable = TryCast(DataSource, DataTable)
        If dt Is Nothing OrElse String.Compare(dt.TableName, tabla, True) <> 0 Then Return ruta
        Return ruta.Substring(punto + 1)
    End Function

End Class
