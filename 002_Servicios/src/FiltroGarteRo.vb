' A search dialog where the user types text, picks which column to match (code, description, or up
' to four optional extra columns) and, on accept, gets back a LIKE condition in sentencia with
' DialogResult.OK. On load, Texto sets the captions and shows only the extra options whose column
' names were supplied. Configuraciones then restores the chosen option and the gradient colors
' from ElriVo.xml, and Limpiar clears the input. On closing, the same XML nodes are rewritten with
' the current option and colors. Callers set the public column fields before showing the form and
' read sentencia after an OK result.
Imports System.Xml
Imports System.IO

Partial Public Class FiltroGarteRo

    Public Codigo As String
    Public NumCodigo As String
    Public Descripcion As String
    Public Titulo_Buscador As String = ""
    Public opCampo1 As String = ""
    Public opCampo2 As String = ""
    Public opCampo3 As String = ""
    Public opCampo4 As String = ""
    Public opCampo1Text As String = ""
    Public opCampo2Text As String = ""
    Public opCampo3Text As String = ""
    Public opCampo4Text As String = ""

    ''' <summary>
    ''' Color names captured in ColorChanged and written back to the XML file when the form closes.
    ''' </summary>
    Private Color1 As String
    Private Color2 As String
    ''' <summary>
    ''' Filter condition built by cmdAceptar_Click; it keeps its previous value if the dialog is
    ''' cancelled.
    ''' </summary>
    Public sentencia As String = ""

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' Refresh repaints the gradient with the new colors; the names are kept only so _Closing can
    ''' save them.
    ''' </summary>
    Private Sub ColorChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TopLeftColor.ColorChanged, BottomRightColor.ColorChanged
        Me.Refresh()
        Color1 = Me.TopLeftColor.Color.Name.ToString
        Color2 = Me.BottomRightColor.Color.Name.ToString
    End Sub
    ''' <summary>
    ''' Fills the whole client area with a diagonal gradient from the top-left color to the
    ''' bottom-right color. LinearGradientBrush throws on an empty rectangle, for example when the
    ''' form is minimized; the empty Catch lets that paint pass silently, and Finally still disposes
    ''' the brush.
    ''' </summary>
    Protected Overrides Sub OnPaintBackground(ByVal e As System.Windows.Forms.PaintEventArgs)
        Dim b As Brush = Nothing
        Try
            b = New Drawing2D.LinearGradientBrush(Me.ClientRectangle, _
                                                  Me.TopLeftColor.Color, _
                                                  Me.BottomRightColor.Color, _
                                                  Drawing2D.LinearGradientMode.ForwardDiagonal)
            e.Graphics.FillRectangle(b, Me.ClientRectangle)
        Catch
        Finally
            If b IsNot Nothing Then b.Dispose()
        End Try
    End Sub
    ''' <summary>
    ''' A BuscarCodigo value of "1" selects the description option and "2" selects the code option;
    ''' any other value leaves the designer default.
    ''' </summary>
    Public Sub Configuraciones()
        Dim strPath As String
        Dim sPath As String

        Dim ensamblado As System.Reflection.Assembly
        ensamblado = System.Reflection.Assembly.GetExecutingAssembly()
        strPath = ensamblado.Location

        sPath = Path.GetDirectoryName(strPath)

        Dim archivo As New System.IO.FileInfo(sPath + "\ElriVo.xml")
        Dim doc As New XmlDocument
        doc.Load(archivo.FullName)
        ' ElriVo.xml must sit beside the assembly and contain configuration/Usuario, or loading
        ' fails. Only "add" nodes whose key matches are read.
        For Each node As XmlNode In doc.Item("configuration").Item("Usuario")
            If node.Name = "add" Then
                If node.Attributes.GetNamedItem("key").Value = "BuscarCodigo" Then
                    If node.Attributes.GetNamedItem("value").Value = "1" Then opDescripcion.Checked = True
                    If node.Attributes.GetNamedItem("value").Value = "2" Then opCodigo.Checked = True
                End If
                If node.Attributes.GetNamedItem("key").Value = "BuscarCodigoColor1" Then
                    Me.TopLeftColor.Color = ColorDesdeNombre(node.Attributes.GetNamedItem("value").Value.ToString)
                End If
                If node.Attributes.GetNamedItem("key").Value = "BuscarCodigoColor2" Then
                    Me.BottomRightColor.Color = ColorDesdeNombre(node.Attributes.GetNamedItem("value").Value.ToString)
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Runs on every close, whether OK, Cancel or Escape. BuscarCodigo is saved as "1" only when
    ''' description is checked; any other choice, including an extra column, saves "2", which
    ''' restores as the code option on the next load.
    ''' </summary>
    Private Sub _Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Dim strPath As String
        Dim sPath As String

        Dim ensamblado As System.Reflection.Assembly
        ensamblado = System.Reflection.Assembly.GetExecutingAssembly()
        strPath = ensamblado.Location

        sPath = Path.GetDirectoryName(strPath)

        Dim archivo As New System.IO.FileInfo(sPath + "\ElriVo.xml")
        Dim doc As New XmlDocument
        doc.Load(archivo.FullName)
        For Each node As XmlNode In doc.Item("configuration").Item("Usuario")
            If node.Name = "add" Then
                If node.Attributes.GetNamedItem("key").Value = "BuscarCodigo" Then
                    If opDescripcion.Checked = True Then
                        node.Attributes.GetNamedItem("value").Value = "1"
                    Else
                        node.Attributes.GetNamedItem("value").Value = "2"
                    End If
                End If
                If node.Attributes.GetNamedItem("key").Value = "BuscarCodigoColor1" Then
                    node.Attributes.GetNamedItem("value").Value = Color1
                End If
                If node.Attributes.GetNamedItem("key").Value = "BuscarCodigoColor2" Then
                    node.Attributes.GetNamedItem("value").Value = Color2
                End If
            End If
        Next
        doc.Save(archivo.FullName)
    End Sub
    ''' <summary>
    ''' Escape closes the dialog with Cancel, so callers should ignore sentencia in that case.
    ''' </summary>
    Private Sub BuscadoresGrilla_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.DialogResult = Windows.Forms.DialogResult.Cancel
            Me.Close()
        End If
    End Sub
    Private Sub Limpiar()
        Me.TxtBuscar.Text = ""
        TxtBuscar.Focus()
    End Sub
    ''' <summary>
    ''' The window title falls back to Principal.NombretablaBus when no title was given. An extra
    ''' option is shown only when its column name is non-blank. Its caption comes from the display
    ''' text, or else the column name, in proper case: "NOMBRE CLIENTE" becomes "Nombre Cliente".
    ''' </summary>
    Private Sub Texto()
        opCodigo.Text = "&Codigo"
        opDescripcion.Text = "&Descripción"

        If Titulo_Buscador = String.Empty Then
            Me.Text = Principal.NombretablaBus
        Else
            Me.Text = Titulo_Buscador
        End If

        If opCampo1.Trim <> "" Then
            If opCampo1Text.Trim() <> "" Then
                optCampo1.Text = StrConv(opCampo1Text, VbStrConv.ProperCase)
            Else
                optCampo1.Text = StrConv(opCampo1.Trim, VbStrConv.ProperCase)
            End If
            optCampo1.Visible = True
        End If
        If opCampo2.Trim <> "" Then
            If opCampo2Text.Trim() <> "" Then
                optCampo2.Text = StrConv(opCampo2Text, VbStrConv.ProperCase)
            Else
                optCampo2.Text = StrConv(opCampo2.Trim, VbStrConv.ProperCase)
            End If
            optCampo2.Visible = True
        End If
        If opCampo3.Trim <> "" Then
            If opCampo3Text.Trim() <> "" Then
                optCampo3.Text = StrConv(opCampo3Text, VbStrConv.ProperCase)
            Else
                optCampo3.Text = StrConv(opCampo3.Trim, VbStrConv.ProperCase)
            End If
            optCampo3.Visible = True
        End If
        If opCampo4.Trim <> "" Then
            If opCampo4Text.Trim() <> "" Then
                optCampo4.Text = StrConv(opCampo4Text, VbStrConv.ProperCase)
            Else
                optCampo4.Text = StrConv(opCampo4.Trim, VbStrConv.ProperCase)
            End If
            optCampo4.Visible = True
        End If
    End Sub
    ''' <summary>
    ''' Texto runs first so the options exist with captions before Configuraciones checks one;
    ''' Limpiar runs last so focus ends in the search box.
    ''' </summary>
    Private Sub _Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Texto()
        Configuraciones()
        Limpiar()
    End Sub
    ''' <summary>
    ''' Enter moves focus to the accept button instead of accepting directly, so a second Enter
    ''' confirms. A null character is swallowed.
    ''' </summary>
    Private Sub TxtBuscar_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtBuscar.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If KeyAscii = 13 Then
            cmdAceptar.Focus()
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' Repaints so the gradient stretches to the new client size.
    ''' </summary>
    Private Sub BuscadoresGrilla_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        Me.Refresh()
    End Sub
    ''' <summary>
    ''' Blank or whitespace-only input shows a message and keeps the dialog open.
    ''' </summary>
    Private Sub cmdAceptar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAceptar.Click
        If Me.TxtBuscar.Text.Trim.Length = 0 Then
            Principal.Mensaje("Ingrese Primeras Letras de Búsqueda")
            TxtBuscar.Focus()
        Else
            ' Uppercased to match the UPPER() on the column, with single quotes doubled: "o'hara"
            ' becomes "O''HARA".
            Dim textoBuscar As String = Me.TxtBuscar.Text.Trim.ToUpper.Replace("'", "''")

            ' Each checked option overwrites sentencia, and the last one checked in this order
            ' wins. With Descripcion = "NOMBRE" and the text "ab", the result is "UPPER(NOMBRE)
            ' LIKE '%AB%'". If none is checked, OK is still returned with the old sentencia.
            If opCodigo.Checked = True Then
                sentencia = "UPPER(" & Me.NumCodigo & ") LIKE '%" & textoBuscar & "%'"
            End If
            If opDescripcion.Checked = True Then
                sentencia = "UPPER(" & Me.Descripcion & ") LIKE '%" & textoBuscar & "%'"
            End If
            If optCampo1.Checked = True Then
                sentencia = "UPPER(" & Me.opCampo1 & ") LIKE '%" & textoBuscar & "%'"
            End If
            If optCampo2.Checked = True Then
                sentencia = "UPPER(" & Me.opCampo2 & ") LIKE '%" & textoBuscar & "%'"
            End If
            If optCampo3.Checked = True Then
                sentencia = "UPPER(" & Me.opCampo3 & ") LIKE '%" & textoBuscar & "%'"
            End If
            If optCampo4.Checked = True Then
                sentencia = "UPPER(" & Me.opCampo4 & ") LIKE '%" & textoBuscar & "%'"
            End If
            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
        End If
    End Sub
    ''' <summary>
    ''' Clicking any search option returns focus to the text box so typing can continue.
    ''' </summary>
    Private Sub _Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles opCodigo.Click, opDescripcion.Click, optCampo1.Click, optCampo2.Click, optCampo4.Click, optCampo3.Click
        TxtBuscar.Focus()
    End Sub
    ''' <summary>
    ''' Clears the input the same way Limpiar does.
    ''' </summary>
    Private Sub cmdLimpiar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdLimpiar.Click
        TxtBuscar.Text = ""
        TxtBuscar.Focus()
    End Sub

End Class
