Imports System.Data.SqlClient

''' <summary>
''' Grilla de búsqueda de MdBuscador. La tabla y las columnas llegan en Principal.NombretablaBus,
''' CodigoBus, NumCodigoBus y DescripcionBus; el filtro en sentencia_where, que termina en
''' "CODEMPRESA =" y al que se agrega la empresa. Lo que se escribe filtra la grilla. Con Aceptar,
''' Enter o doble clic la fila elegida queda en ResultadoBusqueda y el diálogo devuelve OK.
''' </summary>
Public Class BuscadoresGrilla

#Region "Variables"
    Public Titulo_Buscador As String = ""
    Public sentencia_where As String = ""
    Public group_by As String = ""
    Public having As String = ""
    Public opCampo1 As String = ""
    Public opCampo2 As String = ""
    Public opCampo3 As String = ""
    Public opCampo4 As String = ""
    Public opCampo1Text As String = ""
    Public opCampo2Text As String = ""
    Public opCampo3Text As String = ""
    Public opCampo4Text As String = ""
    Public PrimerasPalabras As String = ""
    Public ResultadoBusqueda As parametros

    Dim ser As New BD.ABD
    Dim sqlc As New SqlConnection
    Dim dtBuscar As New DataTable("BUSCAR")
#End Region

    Private Sub _Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If Titulo_Buscador = String.Empty Then
            Me.Text = Principal.NombretablaBus
        Else
            Me.Text = Titulo_Buscador
        End If
        TxtBuscar.Text = PrimerasPalabras
        Cargar()
        TxtBuscar.SelectionStart = TxtBuscar.Text.Length
    End Sub

    Private Sub _Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        TxtBuscar.Focus()
    End Sub

    '<<Subrutina Cargar>>
    '<<Descripción: Arma el SELECT con las columnas del buscador y el texto escrito como parámetro>>
    Private Sub Cargar()
        Dim sql As String
        Dim condicion As String = sentencia_where.Trim
        Dim cmd As New SqlCommand
        Dim da As New SqlDataAdapter

        sql = "SELECT " & Principal.CodigoBus & " AS CODIGO, " & Principal.NumCodigoBus & " AS NUMERO, " & _
              Principal.DescripcionBus & " AS DESCRIPCION"
        If opCampo1.Trim <> "" Then sql = sql & ", " & opCampo1 & " AS CAMPO1"
        If opCampo2.Trim <> "" Then sql = sql & ", " & opCampo2 & " AS CAMPO2"
        If opCampo3.Trim <> "" Then sql = sql & ", " & opCampo3 & " AS CAMPO3"
        If opCampo4.Trim <> "" Then sql = sql & ", " & opCampo4 & " AS CAMPO4"
        sql = sql & " FROM " & Principal.NombretablaBus

        ' El filtro del llamador termina en "CODEMPRESA ="; sin filtro se busca por la empresa.
        If condicion = "" Then
            condicion = "CODEMPRESA = @CODEMPRESA"
        ElseIf condicion.EndsWith("=") Then
            condicion = condicion & " @CODEMPRESA"
        End If
        cmd.Parameters.Add("@CODEMPRESA", SqlDbType.Decimal).Value = EmpCodigo
        sql = sql & " WHERE " & condicion

        ' Con GROUP BY las columnas son agregados (MAX(PRO.DESPRODUCTO)): lo escrito va al HAVING.
        Dim filtro As String = ""
        If TxtBuscar.Text.Trim <> "" Then
            If opCodigo.Checked = True Then
                filtro = "UPPER(" & Principal.NumCodigoBus & ") LIKE @BUSCAR"
            Else
                filtro = "UPPER(" & Principal.DescripcionBus & ") LIKE @BUSCAR"
            End If
            cmd.Parameters.Add("@BUSCAR", SqlDbType.VarChar, 200).Value = "%" & TxtBuscar.Text.Trim.ToUpper & "%"
        End If
        Dim condicionGrupo As String = having.Trim
        If filtro <> "" And group_by.Trim = "" Then sql = sql & " AND " & filtro
        If filtro <> "" And group_by.Trim <> "" Then condicionGrupo = If(condicionGrupo = "", filtro, condicionGrupo & " AND " & filtro)
        If group_by.Trim <> "" Then sql = sql & " GROUP BY " & group_by
        If condicionGrupo <> "" Then sql = sql & " HAVING " & condicionGrupo
        sql = sql & " ORDER BY 3"

        Try
            ser.Abrir(sqlc)
            cmd.Connection = sqlc
            cmd.CommandText = sql
            da.SelectCommand = cmd
            dtBuscar.Clear()
            da.Fill(dtBuscar)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, Me.Text)
        Finally
            ser.Cerrar(sqlc)
        End Try

        If dgBuscar.DataSource Is Nothing Then
            dgBuscar.DataSource = dtBuscar
        End If
        MakeStyle()
    End Sub

    '<<Subrutina MakeStyle>>
    '<<Descripción: Títulos y anchos de las columnas de la grilla>>
    Private Sub MakeStyle()
        If dgBuscar.Columns.Count = 0 Then Exit Sub
        dgBuscar.Columns("CODIGO").Visible = False
        dgBuscar.Columns("NUMERO").HeaderText = "Código"
        dgBuscar.Columns("NUMERO").Width = 110
        dgBuscar.Columns("DESCRIPCION").HeaderText = "Descripción"
        dgBuscar.Columns("DESCRIPCION").AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        If dgBuscar.Columns.Contains("CAMPO1") Then dgBuscar.Columns("CAMPO1").HeaderText = opCampo1Text
        If dgBuscar.Columns.Contains("CAMPO2") Then dgBuscar.Columns("CAMPO2").HeaderText = opCampo2Text
        If dgBuscar.Columns.Contains("CAMPO3") Then dgBuscar.Columns("CAMPO3").HeaderText = opCampo3Text
        If dgBuscar.Columns.Contains("CAMPO4") Then dgBuscar.Columns("CAMPO4").HeaderText = opCampo4Text
    End Sub

    '<<Subrutina Aceptar>>
    '<<Descripción: Devuelve la fila elegida en ResultadoBusqueda>>
    Private Sub Aceptar()
        If dgBuscar.CurrentRow Is Nothing Then Exit Sub
        Dim fila As DataRowView = CType(dgBuscar.CurrentRow.DataBoundItem, DataRowView)
        If fila Is Nothing Then Exit Sub
        ResultadoBusqueda = New parametros
        ResultadoBusqueda.CodigoBuscar = fila.Item("CODIGO").ToString.Trim
        ResultadoBusqueda.NumeroBuscar = fila.Item("NUMERO").ToString.Trim
        ResultadoBusqueda.DescripcionBuscar = fila.Item("DESCRIPCION").ToString.Trim
        If dtBuscar.Columns.Contains("CAMPO1") Then ResultadoBusqueda.Campo1 = fila.Item("CAMPO1").ToString.Trim
        If dtBuscar.Columns.Contains("CAMPO2") Then ResultadoBusqueda.Campo2 = fila.Item("CAMPO2").ToString.Trim
        If dtBuscar.Columns.Contains("CAMPO3") Then ResultadoBusqueda.Campo3 = fila.Item("CAMPO3").ToString.Trim
        If dtBuscar.Columns.Contains("CAMPO4") Then ResultadoBusqueda.Campo4 = fila.Item("CAMPO4").ToString.Trim
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub TxtBuscar_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBuscar.TextChanged
        Cargar()
    End Sub

    Private Sub op_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles opCodigo.CheckedChanged
        Cargar()
        TxtBuscar.Focus()
    End Sub

    Private Sub _KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        Select Case e.KeyCode
            Case Keys.Escape
                Me.DialogResult = Windows.Forms.DialogResult.Cancel
                Me.Close()
            Case Keys.Down, Keys.Up
                ' Las flechas desde la caja de texto mueven la fila elegida.
                If TxtBuscar.Focused And dgBuscar.Rows.Count > 0 Then
                    dgBuscar.Focus()
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Enter elige la fila actual desde la caja de texto o desde la grilla, que si no lo usaría
    ''' para bajar de fila.
    ''' </summary>
    Protected Overrides Function ProcessCmdKey(ByRef msg As System.Windows.Forms.Message, ByVal keyData As System.Windows.Forms.Keys) As Boolean
        If keyData = Keys.Enter Then
            Aceptar()
            Return True
        End If
        Return MyBase.ProcessCmdKey(msg, keyData)
    End Function

    Private Sub dgBuscar_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgBuscar.CellDoubleClick
        If e.RowIndex >= 0 Then Aceptar()
    End Sub

    Private Sub cmdAceptar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAceptar.Click
        Aceptar()
    End Sub

End Class
