' Collects an optional branch-number range and an optional PC IP range, turns them into an SQL
' filter fragment and opens a report viewer bound to data built from that fragment. On load the
' form sets its captions, clears the inputs and reads its window state and gradient colours from
' the settings file beside the executing assembly. On close it writes the same keys back and saves
' the file. Clicking Mostrar runs Validaciones, then ArmarCondicion, then infRangoProducto, in
' that order, because the report reads the condicion field that the second step fills.
Option Strict Off
Option Explicit On 
Imports Reportes
Imports System.Reflection
Imports System.ComponentModel
Imports System.IO
Imports System.Data.SqlClient

''' <summary>
''' Report dialog that filters vouchers by a branch range and a workstation IP range, and remembers
''' its window state and gradient colours in ElriVo.xml.
''' </summary>
Public Class RangoComprobante
    Inherits System.Windows.Forms.Form
#Region " Windows Form Designer generated code "
    Dim newRow1 As DataRow
    Dim i As Integer
    ''' <summary>
    ''' condicion holds the SQL fragment built by ArmarCondicion and passed to the report data call
    ''' in infRangoProducto.
    ''' </summary>
    Dim condicion, orden As String
    ''' <summary>
    ''' Color1 and Color2 hold colour names captured in ColorChanged, and _Closing writes them back
    ''' to the settings file.
    ''' </summary>
    Dim Color1 As String
    Dim Color2 As String
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

#End Region

    ''' <summary>
    ''' The form is refreshed so the gradient repaints. The colour names are then stored for saving
    ''' on close; Color.Name gives a known colour's name or, for any other colour, its ARGB hex
    ''' digits.
    ''' </summary>
    Private Sub ColorChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TopLeftColor.ColorChanged, BottomRightColor.ColorChanged
        Me.Refresh()
        Color1 = TopLeftColor.Color.Name.ToString()
        Color2 = BottomRightColor.Color.Name.ToString()
    End Sub

    ''' <summary>
    ''' Paints the whole client area with a diagonal gradient from the top-left colour to the
    ''' bottom-right colour instead of a flat background.
    ''' </summary>
    Protected Overrides Sub OnPaintBackground(ByVal e As System.Windows.Forms.PaintEventArgs)

        Dim gradBrush As System.Drawing.Brush

        ' Any error while drawing is swallowed, which leaves the background unpainted for that
        ' pass, and the Finally block disposes the brush whether or not the fill succeeded.
        Try
            gradBrush = New System.Drawing.Drawing2D.LinearGradientBrush(Me.ClientRectangle, _
                TopLeftColor.Color, BottomRightColor.Color, _
                System.Drawing.Drawing2D.LinearGradientMode.ForwardDiagonal)
            e.Graphics.FillRectangle(gradBrush, Me.ClientRectangle)

        Catch
        Finally
            If Not gradBrush Is Nothing Then gradBrush.Dispose()
        End Try

    End Sub



    ''' <summary>
    ''' The gradient is sized to ClientRectangle, so a resize must force a full repaint or the old
    ''' gradient would be stretched or left partly drawn.
    ''' </summary>
    Private Sub _Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize

        Me.Refresh()

    End Sub
    ''' <summary>
    ''' Loads the settings XML beside the executing assembly and scans the "add" children of
    ''' configuration/Usuario, matching keys against this form's Name. The plain name key sets the
    ''' window state ("1" means maximized, any other value means normal), and the Name+"Color1" and
    ''' Name+"Color2" keys set the two gradient colours.
    ''' </summary>
    Private Sub Configuraciones()
        Dim Ensamblado As Assembly = Assembly.GetExecutingAssembly
        Dim Ruta As String = Ensamblado.Location

        Dim padre As String

        padre = Path.GetDirectoryName(Ruta)
        Dim Archivo As New FileInfo(padre + "\" + "ElriVo.xml")
        Dim xDoc As New System.Xml.XmlDocument
        xDoc.Load(Archivo.FullName)
        Dim nodo As System.Xml.XmlNode
        ' Only nodes that already exist in the file are read, so a key that is absent simply
        ' leaves the designer defaults in place.
        For Each nodo In xDoc.Item("configuration").Item("Usuario")
            If nodo.Name = "add" Then

                If nodo.Attributes.GetNamedItem("key").Value = Me.Name.ToString Then
                    If nodo.Attributes.GetNamedItem("value").Value = "1" Then
                        Me.WindowState = FormWindowState.Maximized
                    Else
                        Me.WindowState = FormWindowState.Normal
                    End If
                End If
                If nodo.Attributes.GetNamedItem("key").Value = Me.Name.ToString + "Color1" Then
                    TopLeftColor.Color = ColorDesdeNombre(nodo.Attributes.GetNamedItem("value").Value.ToString)
                End If
                If nodo.Attributes.GetNamedItem("key").Value = Me.Name.ToString + "Color2" Then
                    BottomRightColor.Color = ColorDesdeNombre(nodo.Attributes.GetNamedItem("value").Value.ToString)
                End If

            End If
        Next nodo

    End Sub
    ''' <summary>
    ''' Mirrors Configuraciones: it walks the same "add" nodes, overwrites the values of matching
    ''' keys with the current window state and the stored colour names, then saves the whole
    ''' document over the file.
    ''' </summary>
    Private Sub _Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing

        Dim Ensamblado As Assembly = Assembly.GetExecutingAssembly
        Dim Ruta As String = Ensamblado.Location

        Dim padre As String

        padre = Path.GetDirectoryName(Ruta)
        Dim Archivo As New FileInfo(padre + "\" + "ElriVo.xml")
        Dim xDoc As New System.Xml.XmlDocument
        xDoc.Load(Archivo.FullName)
        Dim nodo As System.Xml.XmlNode
        ' Only existing nodes are updated and none are added, so a key that is missing from the
        ' file is never persisted.
        For Each nodo In xDoc.Item("configuration").Item("Usuario")
            If nodo.Name = "add" Then

                If nodo.Attributes.GetNamedItem("key").Value = Me.Name.ToString Then

                    If Me.WindowState = FormWindowState.Maximized Then
                        nodo.Attributes.GetNamedItem("value").Value = "1"
                    Else
                        nodo.Attributes.GetNamedItem("value").Value = "0"
                    End If
                End If
                If nodo.Attributes.GetNamedItem("key").Value = Me.Name.ToString + "Color1" Then
                    nodo.Attributes.GetNamedItem("value").Value = Color1
                End If
                If nodo.Attributes.GetNamedItem("key").Value = Me.Name.ToString + "Color2" Then
                    nodo.Attributes.GetNamedItem("value").Value = Color2
                End If

            End If
        Next nodo

        xDoc.Save(Archivo.FullName)
    End Sub
    ''' <summary>
    ''' Closes the form when Esc (character code 27) is pressed. It is attached to the form's
    ''' KeyPress event in Texto rather than through a Handles clause.
    ''' </summary>
    Private Sub Salir(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)

        Dim tecla As Short
        tecla = Asc(e.KeyChar)
        If tecla = 27 Then Me.Close()
    End Sub
    ''' <summary>
    ''' Clears the four range boxes and their description labels, then puts the cursor in the first
    ''' box so entry starts at the top.
    ''' </summary>
    Private Sub Limpiar()
        TextBox1.Text = ""
        TextBox2.Text = ""
        Label2.Text = ""
        Label4.Text = ""
        TextBox3.Text = ""
        TextBox4.Text = ""
        Label6.Text = ""
        Label8.Text = ""
        TextBox1.Focus()

    End Sub

    Private Sub Texto()
        Label1.Text = "Desde Sucursal"
        Label3.Text = "Hasta Sucursal"
        Label5.Text = "Desde Ip"
        Label7.Text = "Hasta Ip"

        cmdMostrar.Text = "&Mostrar"
        cmdLimpiar.Text = "Li&mpiar"

        Tool1.SetToolTip(Me.cmdMostrar, "Muestra el Informe en Formato de Impresion")
        Tool1.SetToolTip(Me.cmdLimpiar, "Limpia la pantalla")

        AddHandler Me.KeyPress, AddressOf Salir
    End Sub
    ''' <summary>
    ''' Captions and handlers are set up first, the inputs are cleared, and the saved settings are
    ''' applied last so they override the designer's window state and colours.
    ''' </summary>
    Private Sub RangoComprobante_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Texto()
        Me.Limpiar()
        AsignarEventos(Me)
        Me.Configuraciones()

    End Sub

    Private Sub cmdMostrar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdMostrar.Click
        If Validaciones() = True Then
            ArmarCondicion()
            infRangoProducto()
        End If
    End Sub

    Private Sub cmdLimpiar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdLimpiar.Click
        Me.Limpiar()
    End Sub

    ''' <summary>
    ''' Characters not found in StringCadena are swallowed. Enter moves focus to the next box, and
    ''' '*' (code 42) opens the branch lookup. The '*' check runs after the filter, so the lookup
    ''' only fires if '*' itself is in StringCadena; otherwise tecla is already 0.
    ''' </summary>
    Private Sub TextBox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox1.KeyPress
        Dim tecla As Short
        tecla = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(tecla)) = 0 Then
            tecla = 0
        Else
            If tecla = 13 Then TextBox2.Focus()
        End If
        If tecla = 42 Then
            Buscar_Tabla("SUCURSAL", "DESSUCURSAL", "CODSUCURSAL", "NUMSUCURSAL", "Buscar Sucursal", "", "", "", "", "", "", "", "", "", "", "", "")
            ' A zero key means the lookup produced no selection, so the box keeps its contents.
            ' Otherwise the key goes to Tag, the number to Text and the description to the label.
            If Campo_clave_tablas <> 0 Then
                TextBox1.Tag = Campo_clave_tablas
                TextBox1.Text = Campo_numero_tablas
                Label2.Text = Campo_descripcion_tablas
            End If
            tecla = 0
        End If
        If tecla = 0 Then e.Handled = True
    End Sub

    ''' <summary>
    ''' Same scheme as TextBox1, except that Enter moves on to the IP range.
    ''' </summary>
    Private Sub TextBox2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox2.KeyPress
        Dim tecla As Short
        tecla = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(tecla)) = 0 Then
            tecla = 0
        Else
            If tecla = 13 Then TextBox3.Focus()
        End If
        If tecla = 42 Then
            Buscar_Tabla("SUCURSAL", "DESSUCURSAL", "CODSUCURSAL", "NUMSUCURSAL", "Buscar Sucursal", "", "", "", "", "", "", "", "", "", "", "", "")
            If Campo_clave_tablas <> 0 Then
                TextBox2.Tag = Campo_clave_tablas
                TextBox2.Text = Campo_numero_tablas
                Label4.Text = Campo_descripcion_tablas
            End If

            tecla = 0
        End If
        If tecla = 0 Then e.Handled = True
    End Sub

    ''' <summary>
    ''' Same scheme, but the '*' lookup searches the PC table, where the number and the key column
    ''' are both IP.
    ''' </summary>
    Private Sub TextBox3_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox3.KeyPress
        Dim tecla As Short
        tecla = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(tecla)) = 0 Then
            tecla = 0
        Else
            If tecla = 13 Then TextBox4.Focus()
        End If
        If tecla = 42 Then
            Buscar_Tabla("PC", "NOMBRE", "IP", "IP", "Buscar PC", "", "", "", "", "", "", "", "", "", "", "", "")
            If Campo_clave_tablas <> 0 Then
                TextBox3.Tag = Campo_clave_tablas
                TextBox3.Text = Campo_numero_tablas
                Label6.Text = Campo_descripcion_tablas
            End If
            tecla = 0
        End If
        If tecla = 0 Then e.Handled = True
    End Sub

    ''' <summary>
    ''' Same scheme as TextBox3, except that Enter jumps to the Mostrar button.
    ''' </summary>
    Private Sub TextBox4_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox4.KeyPress
        Dim tecla As Short
        tecla = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(tecla)) = 0 Then
            tecla = 0
        Else
            If tecla = 13 Then cmdMostrar.Focus()
        End If
        If tecla = 42 Then
            Buscar_Tabla("PC", "NOMBRE", "IP", "IP", "Buscar PC", "", "", "", "", "", "", "", "", "", "", "", "")
            If Campo_clave_tablas <> 0 Then
                TextBox4.Tag = Campo_clave_tablas
                TextBox4.Text = Campo_numero_tablas
                Label8.Text = Campo_descripcion_tablas
            End If
            tecla = 0
        End If
        If tecla = 0 Then e.Handled = True
    End Sub

    ''' <summary>
    ''' The Up and Down arrow handlers cycle focus through the four boxes and wrap around: Up from
    ''' TextBox1 goes to TextBox4, and Down from TextBox4 returns to TextBox1.
    ''' </summary>
    Private Sub TextBox1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox1.KeyDown
        If e.KeyCode = Keys.Up Then
            TextBox4.Focus()
            e.Handled = True
        ElseIf e.KeyCode = Keys.Down Then
            TextBox2.Focus()
            e.Handled = True
        End If
    End Sub
    Private Sub TextBox2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox2.KeyDown
        If e.KeyCode = Keys.Up Then
            TextBox1.Focus()
            e.Handled = True
        ElseIf e.KeyCode = Keys.Down Then
            TextBox3.Focus()
            e.Handled = True
        End If
    End Sub
    Private Sub TextBox3_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox3.KeyDown
        If e.KeyCode = Keys.Up Then
            TextBox2.Focus()
            e.Handled = True
        ElseIf e.KeyCode = Keys.Down Then
            TextBox4.Focus()
            e.Handled = True
        End If
    End Sub
    Private Sub TextBox4_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox4.KeyDown
        If e.KeyCode = Keys.Up Then
            TextBox3.Focus()
            e.Handled = True
        ElseIf e.KeyCode = Keys.Down Then
            TextBox1.Focus()
            e.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' After each box is validated, funcion.descripcion_rango receives the box, its label, the
    ''' lookup column names and EmpCodigo, and its string result is shown through Mensaje.
    ''' </summary>
    Private Sub TextBox1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.Validated
        Mensaje(funcion.descripcion_rango(Me.TextBox1, Me.Label2, "NUMSUCURSAL", "SUCURSAL", "DESSUCURSAL", EmpCodigo))
    End Sub
    Private Sub TextBox2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox2.Validated
        Mensaje(funcion.descripcion_rango(Me.TextBox2, Me.Label4, "NUMSUCURSAL", "SUCURSAL", "DESSUCURSAL", EmpCodigo))
    End Sub
    Private Sub TextBox3_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox3.Validated
        Mensaje(funcion.descripcion_rango(Me.TextBox3, Me.Label6, "IP", "PC", "NOMBRE", EmpCodigo))
    End Sub
    Private Sub TextBox4_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox4.Validated
        Mensaje(funcion.descripcion_rango(Me.TextBox4, Me.Label8, "IP", "PC", "NOMBRE", EmpCodigo))
    End Sub
    ''' <summary>
    ''' Checks a range only when both its ends are filled. The ends are compared as strings,
    ''' character by character: "10" against "9" compares '1' with '9', so "10" is treated as lower
    ''' and rejected as a Hasta value.
    ''' </summary>
    Function Validaciones() As Boolean
        If Me.TextBox1.Text.Length <> 0 And Me.TextBox2.Text.Length <> 0 Then
            If Me.TextBox2.Text < Me.TextBox1.Text Then
                Mensaje("El Hasta no puede ser menor al desde. Favor Verifique....")
                Me.TextBox2.Focus()
                Return False
            End If
        End If
        If Me.TextBox3.Text.Length <> 0 And Me.TextBox4.Text.Length <> 0 Then
            If Me.TextBox4.Text < Me.TextBox3.Text Then
                Mensaje("El Hasta no puede ser menor al desde. Favor Verifique....")
                Me.TextBox4.Focus()
                Return False
            End If
        End If

        Return True
    End Function
    ''' <summary>
    ''' Builds a fragment in which each clause starts with "AND", so it can be appended after an
    ''' existing WHERE condition. An empty end leaves that side of the range open, and two empty
    ''' ends add nothing. Quotes are doubled, so O'Hara becomes O''Hara. Example: Desde "3" with
    ''' Hasta empty gives "AND  S.NUMSUCURSAL &gt;= '3'".
    ''' </summary>
    Private Sub ArmarCondicion()
        Me.condicion = ""

        If Me.TextBox1.Text.Length <> 0 And Me.TextBox2.Text.Length <> 0 Then
            Me.condicion = Me.condicion & "AND S.NUMSUCURSAL >= '" & Me.TextBox1.Text.Replace("'", "''") & "' AND S.NUMSUCURSAL <= '" & Me.TextBox2.Text.Replace("'", "''") & "' "
        End If
        If Me.TextBox1.Text.Length <> 0 And Me.TextBox2.Text.Length = 0 Then
            Me.condicion = Me.condicion & "AND  S.NUMSUCURSAL >= '" & Me.TextBox1.Text.Replace("'", "''") & "'"
        End If
        If Me.TextBox1.Text.Length = 0 And Me.TextBox2.Text.Length <> 0 Then
            Me.condicion = Me.condicion & "AND  S.NUMSUCURSAL <= '" & Me.TextBox2.Text.Replace("'", "''") & "' "
        End If
        If Me.TextBox3.Text.Length <> 0 And Me.TextBox4.Text.Length <> 0 Then
            ' IP values are compared as quoted text, so ordering follows characters and not
            ' numeric octets.
            Me.condicion = Me.condicion & "AND PC.IP >= '" & Me.TextBox3.Text.Replace("'", "''") & "' AND PC.IP <= '" & Me.TextBox4.Text.Replace("'", "''") & "' "
        End If
        If Me.TextBox3.Text.Length <> 0 And Me.TextBox4.Text.Length = 0 Then
            Me.condicion = Me.condicion & "AND PC.IP >= '" & Me.TextBox3.Text.Replace("'", "''") & "'"
        End If
        If Me.TextBox3.Text.Length = 0 And Me.TextBox4.Text.Length <> 0 Then
            Me.condicion = Me.condicion & "AND PC.IP <= '" & Me.TextBox4.Text.Replace("'", "''") & "' "
        End If

    End Sub
    ''' <summary>
    ''' A new viewer and report are created on every click. The data source is built from the four
    ''' description labels plus condicion, the group tree is hidden, and Show opens the viewer
    ''' without blocking, so this dialog stays usable.
    ''' </summary>
    Private Sub infRangoProducto()
        Ver = New VerInformes

        reporte = New infRangoComprobante()
        reporte.SetDataSource(informe.infRangoComprobante(Me.Label2.Text, Me.Label4.Text, Me.Label6.Text, Me.Label8.Text, Me.condicion))

        Ver.MyCrystalReportViewer1.DisplayGroupTree = False
        Ver.MyCrystalReportViewer1.ReportSource = reporte
        Ver.WindowState = FormWindowState.Maximized
        Ver.Show()


    End Sub

End Class
