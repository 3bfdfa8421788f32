Option Strict Off
Option Explicit On
Imports System.Xml
Imports System.IO
Imports System.Reflection
Imports System.Data.SqlClient
Partial Public Class Acceso

    ''' <summary>
    ''' InitializeComponent must run before Skin, because Skin sizes and places its controls from
    ''' Me.Size. Calling Skin first would lay them out against the default form size.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'El Diseñador de Windows Forms requiere esta llamada.
        InitializeComponent()
        Skin()
    End Sub

#Region "Variables Globales"
    ''' <summary>
    ''' Source of the company and branch lists and of branch names. CargarEmpresa, CargarSucursal
    ''' and the login path all call into it.
    ''' </summary>
    Dim sentFuncion As New Funcion.Funcion
#End Region
    ''' <summary>
    ''' Counts login attempts and starts at 1. A wrong password adds one, so after three failures it
    ''' reaches 4 and btnAceptar_Click ends the program. Errors other than a password mismatch leave
    ''' it unchanged.
    ''' </summary>
    Dim veces As Integer = 1
    ''' <summary>
    ''' Used only for the user lookup in btnAceptar_Click, which is separate from sentFuncion.
    ''' </summary>
    Dim codusu As New Funcion.Funcion

    'skin de la pantalla 23/06/2005 (26/03/2006)

#Region "Skin"
    ''' <summary>
    ''' These are declared As Object, so every property set on them in Skin is resolved late at run
    ''' time. That only works because Option Strict is Off.
    ''' </summary>
    Private ImagenEncabezado As Object = New PictureBox
    Private btnMaximizar1 As Object = New PictureBox
    Private btnCerrar As Object = New PictureBox
    Private btnMinimizar As Object = New PictureBox
    Private btnMaximizar2 As Object = New PictureBox
    Private PanBtn As Object = New Panel
    Private lblNombre As Object = New Label
    Private PictureBox6 As Object = New PictureBox
    Private Linea1 As Object = New Label
    Private Linea2 As Object = New Label
    Private Linea3 As Object = New Label
    Private TopLeftColor As New LaMarvin.Windows.Forms.ColorPicker
    Private BottomRightColor As New LaMarvin.Windows.Forms.ColorPicker
    ''' <summary>
    ''' Builds the custom frame for a borderless window: a header image stretched across the top, a
    ''' caption label, dark 2-pixel lines on the left, right and bottom edges, and two color pickers
    ''' in opposite corners. OnPaintBackground reads the pickers' colors to paint the background
    ''' gradient. Every position is computed from Me.Size at the moment of the call. After that,
    ''' anchors keep the pieces attached to their edges when the form resizes.
    ''' </summary>
    Public Sub Skin()

        Dim res As System.Resources.ResourceManager
        ' Images are read from the resources of the Madre type, so each key used below must exist
        ' in that resource set. A missing key gives Nothing, and the control is left without an
        ' image.
        res = New Resources.ResourceManager(GetType(Madre))

        PanBtn.SuspendLayout()
        Me.SuspendLayout()

        ImagenEncabezado.Anchor = ((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right)
        ImagenEncabezado.Cursor = System.Windows.Forms.Cursors.Default
        ImagenEncabezado.Image = CType(res.GetObject("ImagenEncabezado.Image"), System.Drawing.Image)
        ImagenEncabezado.Location = New System.Drawing.Point(0, 0)
        ImagenEncabezado.Name = "ImagenEncabezado"
        ImagenEncabezado.Size = New System.Drawing.Size(Me.Size.Width, 19)
        ImagenEncabezado.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        ImagenEncabezado.TabIndex = 5
        ImagenEncabezado.TabStop = False

        btnMaximizar1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        btnMaximizar1.Cursor = System.Windows.Forms.Cursors.Default
        btnMaximizar1.Image = CType(res.GetObject("btnMaximizar1.Image"), System.Drawing.Image)
        btnMaximizar1.Location = New System.Drawing.Point(18, 0)
        btnMaximizar1.Name = "btnMaximizar1"
        btnMaximizar1.Size = New System.Drawing.Size(19, 19)
        btnMaximizar1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        btnMaximizar1.TabIndex = 13
        btnMaximizar1.TabStop = False

        btnCerrar.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        btnCerrar.Cursor = System.Windows.Forms.Cursors.Default
        btnCerrar.Image = CType(res.GetObject("btnCerrar.Image"), System.Drawing.Image)
        btnCerrar.Location = New System.Drawing.Point(35, 0)
        btnCerrar.Name = "btnCerrar"
        btnCerrar.Size = New System.Drawing.Size(20, 19)
        btnCerrar.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        btnCerrar.TabIndex = 12
        btnCerrar.TabStop = False

        btnMinimizar.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        btnMinimizar.Cursor = System.Windows.Forms.Cursors.Arrow
        btnMinimizar.Image = CType(res.GetObject("btnMinimizar.Image"), System.Drawing.Image)
        btnMinimizar.Location = New System.Drawing.Point(0, 0)
        btnMinimizar.Name = "btnMinimizar"
        btnMinimizar.Size = New System.Drawing.Size(19, 19)
        btnMinimizar.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        btnMinimizar.TabIndex = 10
        btnMinimizar.TabStop = False

        btnMaximizar2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        btnMaximizar2.Cursor = System.Windows.Forms.Cursors.Default
        btnMaximizar2.Image = CType(res.GetObject("btnMaximizar2.Image"), System.Drawing.Image)
        btnMaximizar2.Location = New System.Drawing.Point(18, 0)
        btnMaximizar2.Name = "btnMaximizar2"
        btnMaximizar2.Size = New System.Drawing.Size(19, 19)
        btnMaximizar2.TabIndex = 9
        btnMaximizar2.TabStop = False
        btnMaximizar2.Visible = False

        PanBtn.Anchor = (System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right)
        PanBtn.Controls.Add(btnMaximizar1)
        PanBtn.Controls.Add(btnCerrar)
        PanBtn.Controls.Add(btnMinimizar)
        PanBtn.Controls.Add(btnMaximizar2)
        PanBtn.Cursor = System.Windows.Forms.Cursors.Default
        ' Placed so its right edge meets the form's right edge. For a form 400 pixels wide, x =
        ' 400 - 55 = 345, and the 55-pixel width reaches exactly to 400.
        PanBtn.Location = New System.Drawing.Point(Me.Size.Width - 55, 0)
        PanBtn.Name = "PanBtn"
        PanBtn.Size = New System.Drawing.Size(55, 20)
        PanBtn.TabIndex = 14

        lblNombre.Font = New System.Drawing.Font("Times New Roman", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        lblNombre.ForeColor = System.Drawing.Color.White
        lblNombre.Image = CType(res.GetObject("lblNombre.Image"), System.Drawing.Image)
        lblNombre.Location = New System.Drawing.Point(20, 0)
        lblNombre.Name = "lblNombre"
        lblNombre.Size = New System.Drawing.Size(200, 16)
        lblNombre.TabIndex = 16
        lblNombre.Text = "Acceso a Servicios"

        PictureBox6.BackColor = System.Drawing.Color.Transparent
        PictureBox6.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        PictureBox6.Cursor = System.Windows.Forms.Cursors.Default
        PictureBox6.Image = CType(res.GetObject("PictureBox6.Image"), System.Drawing.Image)
        PictureBox6.Location = New System.Drawing.Point(0, 0)
        PictureBox6.Name = "PictureBox6"
        PictureBox6.Size = New System.Drawing.Size(19, 19)
        PictureBox6.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        PictureBox6.TabIndex = 15
        PictureBox6.TabStop = False
        '
        ' Linea1
        '
        Linea1.Anchor = (System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom _
                    Or System.Windows.Forms.AnchorStyles.Left)
        Linea1.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Linea1.Cursor = System.Windows.Forms.Cursors.Default
        Linea1.Location = New System.Drawing.Point(0, 0)
        Linea1.Name = "Linea1"
        Linea1.Size = New System.Drawing.Size(2, Me.Size.Height)
        Linea1.TabIndex = 272
        '
        ' Linea2
        '
        Linea2.Anchor = (System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom _
                    Or System.Windows.Forms.AnchorStyles.Right)
        Linea2.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Linea2.Cursor = System.Windows.Forms.Cursors.SizeWE
        ' Width - 2 with a width of 2 keeps the line flush against the right edge. The bottom line
        ' below uses Height - 2 in the same way.
        Linea2.Location = New System.Drawing.Point(Me.Size.Width - 2, 0)
        Linea2.Name = "Linea2"
        Linea2.Size = New System.Drawing.Size(2, Me.Size.Height)
        Linea2.TabIndex = 273
        '
        'Linea3
        '
        Linea3.Anchor = (System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left _
                    Or System.Windows.Forms.AnchorStyles.Right)
        Linea3.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Linea3.Cursor = System.Windows.Forms.Cursors.SizeNS
        Linea3.Location = New System.Drawing.Point(0, Me.Size.Height - 2)
        Linea3.Name = "Linea3"
        Linea3.Size = New System.Drawing.Size(Me.Size.Width, 2)
        Linea3.TabIndex = 274

        TopLeftColor = New LaMarvin.Windows.Forms.ColorPicker
        '
        'TopLeftColor
        '
        TopLeftColor.Color = System.Drawing.Color.Ivory
        TopLeftColor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        TopLeftColor.ForeColor = System.Drawing.Color.Cyan
        TopLeftColor.Location = New System.Drawing.Point(0, 19)
        TopLeftColor.Name = "TopLeftColor"
        TopLeftColor.Size = New System.Drawing.Size(12, 12)
        TopLeftColor.TabIndex = 277
        TopLeftColor.Text = "ColorPicker1"
        TopLeftColor.TextDisplayed = False
        '
        'BottomRightColor 
        '
        BottomRightColor = New LaMarvin.Windows.Forms.ColorPicker
        BottomRightColor.Anchor = System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right
        BottomRightColor.Color = System.Drawing.Color.DarkSeaGreen
        BottomRightColor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        ' Width - 13 with a 12-pixel picker leaves a 1-pixel gap from the corner. The Bottom|Right
        ' anchor keeps that gap when the form resizes.
        BottomRightColor.Location = New System.Drawing.Point(Me.Size.Width - 13, Me.Size.Height - 13)
        BottomRightColor.Name = "BottomRightColor"
        BottomRightColor.Size = New System.Drawing.Size(12, 12)
        BottomRightColor.TabIndex = 278
        BottomRightColor.Text = "ColorPicker1"
        BottomRightColor.TextDisplayed = False

        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(230, Byte), Integer), CType(CType(230, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(Me.Size.Width, Me.Size.Height)

        Me.Controls.Add(Linea3)
        Me.Controls.Add(Linea2)
        Me.Controls.Add(Linea1)
        Me.Controls.Add(TopLeftColor)
        Me.Controls.Add(BottomRightColor)
        Me.Controls.Add(lblNombre)
        Me.Controls.Add(ImagenEncabezado)
        ' Without a system border or title bar, the header image, label and edge lines set up
        ' above are the only visible frame.
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Text = "Acceso"
        Me.ResumeLayout(False)
    End Sub
#End Region
    ''' <summary>
    ''' TextBox1 gets this handler through Handles and again through AsignarEventos, so it can run
    ''' twice per key. Focusing TextBox2 twice has the same result as once. Every other control also
    ''' gets it through AsignarEventos, but the Enter branch acts only when the sender is TextBox1.
    ''' </summary>
    Private Sub Evento_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox1.KeyPress
        Dim tec As Short
        tec = Microsoft.VisualBasic.Asc(e.KeyChar)
        If tec = Keys.Enter AndAlso sender Is TextBox1 Then
            TextBox2.Focus()
        End If
        If tec = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Walks the whole control tree depth-first, so nested controls also forward Escape, Enter and
    ''' the shortcut keys. Load calls it once. Each further call would attach every handler again.
    ''' </summary>
    Private Sub AsignarEventos(ByVal elControl As Control)
        For Each ctrl As Control In elControl.Controls
            AddHandler ctrl.KeyPress, AddressOf Salir
            AddHandler ctrl.KeyPress, AddressOf Evento_KeyPress
            AddHandler ctrl.KeyDown, AddressOf Acceso_KeyDown
            ' Recursivamente agrego los eventos a los controles hijos del control.
            AsignarEventos(ctrl)
        Next
    End Sub

    ''' <summary>
    ''' End stops the process at once, without closing forms or running their Closing handlers.
    ''' </summary>
    Private Sub Salir(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)

        Dim tec As Short
        tec = Microsoft.VisualBasic.Asc(e.KeyChar)
        ' Every control runs this through AsignarEventos, so Escape exits the program from any
        ' field.
        If tec = Keys.Escape Then End

    End Sub
    ''' <summary>
    ''' Set to 0 when the form loads and to 1 just before a successful login saves and closes.
    ''' </summary>
    Dim b As Integer

    ''' <summary>
    ''' Order matters. Companies must load before branches can be filtered by the selected company.
    ''' Configuraciones then applies the stored window state and gradient colors. AsignarEventos
    ''' runs after the designer has created all controls. Finally, the company whose code is 1 is
    ''' selected and its branches reloaded. A missing or unreadable ElriVo.xml makes Configuraciones
    ''' throw out of this handler.
    ''' </summary>
    Private Sub Acceso_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        b = 0
        limpiar()
        CargarEmpresa()

        If Not cbNombreEmpresa.SelectedValue = Nothing Then
            CargarSucursal(cbNombreEmpresa.SelectedValue)
        End If

        Configuraciones()
        TextBox1.Text = ""
        TextBox2.Text = ""
        btnAceptar.Focus()
        AsignarEventos(Me)
        ' DataSource is Nothing only when CargarEmpresa failed, so this block is skipped when
        ' there is no connection.
        If Not cbNombreEmpresa.DataSource Is Nothing Then
            cbNombreEmpresa.SelectedValue = 1
            CargarSucursal(cbNombreEmpresa.SelectedValue)
        End If
        TextBox1.Focus()

    End Sub

    ''' <summary>
    ''' Binds the company combo to the result of sentFuncion.Empresa(). It shows the NOMBRE column
    ''' and uses the CODIGO column as the value, both reached through a member named Table. On any
    ''' failure the combo is emptied and a critical message is shown. The exception is not rethrown,
    ''' so Load goes on with an empty list.
    ''' </summary>
    Public Sub CargarEmpresa()

        cbNombreEmpresa.DataBindings.Clear()

        Try
            cbNombreEmpresa.DataSource = sentFuncion.Empresa()
            cbNombreEmpresa.DisplayMember = "Table.NOMBRE"
            cbNombreEmpresa.ValueMember = "Table.CODIGO"
        Catch ex As Exception
            cbNombreEmpresa.DataSource = Nothing
            limpiar()
            MsgBox("No se pudo realizar la Conexión." & vbCrLf & "Verifique el Servidor.", MsgBoxStyle.Critical + MsgBoxStyle.SystemModal, "Acceso")
            btnAceptar.Focus()
        End Try
    End Sub

    ''' <summary>
    ''' Refills the branch combo for the given company code. Unlike CargarEmpresa it has no Try, so
    ''' a failed query reaches the caller. Focus moves straight to the user box when only one branch
    ''' exists; otherwise it moves to the branch combo so the user can pick.
    ''' </summary>
    Public Sub CargarSucursal(ByVal empresa As Long)

        cbSucursal.DataBindings.Clear()
        cbSucursal.DataSource = sentFuncion.Sucursal(empresa)
        cbSucursal.DisplayMember = "Table.Nombre"
        cbSucursal.ValueMember = "Table.Codigo"

        If cbSucursal.Items.Count = 1 Then
            TextBox1.Focus()
        Else
            cbSucursal.Focus()
        End If
    End Sub

    Private Sub TextBox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) _
            Handles TextBox1.KeyPress

        Dim Tec As Short
        Tec = Microsoft.VisualBasic.Asc(e.KeyChar)
        ' Any character not found in StringCadena is turned into 0 and swallowed. Enter therefore
        ' moves focus here only if StringCadena contains Chr(13); if not, Enter is blocked by this
        ' handler and only Evento_KeyPress moves focus.
        If InStr(StringCadena, Chr(Tec)) = 0 Then Tec = 0
        If Tec = Keys.Enter Then TextBox2.Focus()
        If Tec = 0 Then e.Handled = True
    End Sub

    Private Sub TextBox2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) _
            Handles TextBox2.KeyPress
        Dim Tec As Short
        Tec = Microsoft.VisualBasic.Asc(e.KeyChar)
        If InStr(StringCadena, Chr(Tec)) = 0 Then Tec = 0
        ' Enter in the password box submits the login, using the same character filter as
        ' TextBox1.
        If Tec = Keys.Enter Then
            btnAceptar.Focus()
            btnAceptar.PerformClick()
        End If
        If Tec = 0 Then e.Handled = True
    End Sub

    Private Sub btnCancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancelar.Click
        End
    End Sub
    ''' <summary>
    ''' Clears only the visible text. The combos keep their data sources, so their item lists are
    ''' untouched.
    ''' </summary>
    Public Sub limpiar()
        TextBox1.Text = ""
        TextBox2.Text = ""
        cbNombreEmpresa.Text = ""
        cbSucursal.Text = ""
    End Sub

    ''' <summary>
    ''' Kept at class level so that the Finally block in btnAceptar_Click can close the reader
    ''' however the Try ends.
    ''' </summary>
    Dim dr As SqlDataReader
    ''' <summary>
    ''' Checks that a company and a branch are chosen. It then looks up the user by name, password
    ''' and company, and compares the stored password with the typed one once more. On a match it
    ''' fills the session values from the row and the combos, saves them with AccesoGuardar and
    ''' closes the form. A mismatch or an empty result throws UnauthorizedAccessException, which
    ''' counts as a failed attempt. Any other exception shows its message and does not use up an
    ''' attempt.
    ''' </summary>
    Private Sub btnAceptar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAceptar.Click
        If cbNombreEmpresa.SelectedIndex = -1 Then
            MsgBox("Debe seleccionar la empresa")
            Exit Sub
        End If
        If cbSucursal.SelectedIndex = -1 Then
            MsgBox("Debe seleccionar una sucursal")
            Exit Sub
        End If

        If veces <= 3 Then
            dr = codusu.usuario(TextBox1.Text, TextBox2.Text, cbNombreEmpresa.SelectedValue)
            Try
                ' An empty result and a different stored password are handled the same way. Both
                ' are reported to the user only as a wrong key.
                If Not dr.Read() OrElse Not TextBox2.Text = dr.Item("password") Then
                    dr.Close()
                    Throw New UnauthorizedAccessException()
                End If
                UsuCodigo = dr.Item("codigo")

                UsuDescripcion = dr.Item("usuario")
                UsuDescripcion = UsuDescripcion.Trim

                UsuNivel = dr.Item("nivel")

                UsuPassword = dr.Item("password")

                EmpCodigo = dr.Item("empresa")
                SucCodigoPertenece = dr.Item("codsucursalpertenece").ToString
                ' A user with no branch of their own gets the text "NULL" as branch code and the
                ' name of the branch picked in the combo. Otherwise the name comes from a lookup
                ' by company and the user's branch.
                If SucCodigoPertenece = "" Then
                    SucCodigoPertenece = "NULL"
                    SucDescripcion = cbSucursal.Text
                Else
                    SucDescripcion = sentFuncion.UsuarioSucursal(EmpCodigo, SucCodigoPertenece)
                End If

                EmpDescripcion = cbNombreEmpresa.Text
                EmpDescripcion = EmpDescripcion.Trim

                SucCodigo = cbSucursal.SelectedValue

                Entrar = 1
            Catch ex As UnauthorizedAccessException
                MsgBox("Verifique su clave, vuelva a intentarlo", MsgBoxStyle.Information, "Error")
                UsuCodigo = Nothing
                Entrar = 0
            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Critical, "Error")
                UsuCodigo = Nothing
                Entrar = 0
                ' Subtracting here cancels the increment in Finally. For example, with veces = 2 a
                ' server error leaves it at 2 after the handler, so only password failures count
                ' toward the limit.
                veces -= 1

            Finally
                ' UsuCodigo is set to Nothing in both Catch blocks, so only a completed Try
                ' reaches the save-and-close branch.
                If Not UsuCodigo = Nothing Then
                    b = 1
                    AccesoGuardar()
                    Me.Close()
                Else
                    veces += 1
                    limpiar()
                End If
                dr.Close()
                ' Runs the user query again with whatever the textboxes hold now, and closes the
                ' returned reader at once. After a failure, limpiar has already emptied them.
                codusu.usuario(TextBox1.Text, TextBox2.Text, Me.cbNombreEmpresa.SelectedValue).Close()
                TextBox1.Focus()
            End Try
        Else
            veces += 1
            limpiar()
        End If
        ' Reached after any attempt. Once veces goes past 3 the process ends; otherwise the user
        ' can type again.
        If veces > 3 Then
            End
        Else
            TextBox1.Focus()
        End If
    End Sub
    Private Sub Acceso_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        btnAceptar.Focus()
    End Sub
    Private Sub Acceso_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Timer1.Enabled = False
    End Sub

    ''' <summary>
    ''' Paints the whole client area with a diagonal gradient from TopLeftColor to BottomRightColor.
    ''' The base method is not called, so BackColor is never painted. The empty Catch covers cases
    ''' such as a zero-size client rectangle, where LinearGradientBrush throws. The brush is
    ''' disposed in Finally whether or not painting worked.
    ''' </summary>
    Protected Overrides Sub OnPaintBackground(ByVal e As System.Windows.Forms.PaintEventArgs)

        Dim brush As Brush = Nothing
        Try
            brush = New System.Drawing.Drawing2D.LinearGradientBrush(Me.ClientRectangle, _
              Me.TopLeftColor.Color, _
              Me.BottomRightColor.Color, _
              System.Drawing.Drawing2D.LinearGradientMode.ForwardDiagonal)
            e.Graphics.FillRectangle(brush, Me.ClientRectangle)
        Catch
        Finally
            If Not (brush Is Nothing) Then brush.Dispose()
        End Try

    End Sub

    ''' <summary>
    ''' Repaints so the gradient is drawn again after the back color changes.
    ''' </summary>
    Private Sub Acceso_BackColorChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.BackColorChanged
        Me.Refresh()
    End Sub

    ''' <summary>
    ''' Each tick forces a full repaint. Closing disables the timer.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Me.Refresh()
    End Sub

    ''' <summary>
    ''' Reads ElriVo.xml from the folder of the running assembly and goes through the children of
    ''' configuration/Usuario. Only "add" elements are used, matched by their key attribute.
    ''' AccesoEstado "1" maximizes the window and any other value leaves it normal. AccesoColor1 and
    ''' AccesoColor2 set the gradient picker colors through ColorDesdeNombre. A missing file, a
    ''' missing configuration or Usuario element, or an add element without key or value raises an
    ''' exception.
    ''' </summary>
    Public Sub Configuraciones()
        Dim objDirectorio, sNombreAp As String
        Dim objArchivo As FileInfo
        Dim ensXML As Assembly, i As XmlNode

        ensXML = System.Reflection.Assembly.GetExecutingAssembly
        sNombreAp = ensXML.Location()
        objDirectorio = Path.GetDirectoryName(sNombreAp)
        objArchivo = New FileInfo(objDirectorio & "\ElriVo.xml")
        Dim xmlDocument As XmlDocument = New XmlDocument
        xmlDocument.Load(objArchivo.FullName)
        For Each i In xmlDocument("configuration")("Usuario")
            If i.Name = "add" Then
                Select Case i.Attributes.GetNamedItem("key").Value
                    Case "AccesoEstado" 'acceso al programa
                        If i.Attributes.GetNamedItem("value").Value = "1" Then
                            Me.WindowState = FormWindowState.Maximized
                        Else
                            Me.WindowState = FormWindowState.Normal
                        End If
                    Case "AccesoColor1"
                        Dim objValue As String
                        objValue = i.Attributes.GetNamedItem("value").Value.ToString
                        TopLeftColor.Color = ColorDesdeNombre(objValue)
                    Case "AccesoColor2"
                        Dim objValue As String
                        objValue = i.Attributes.GetNamedItem("value").Value.ToString
                        BottomRightColor.Color = ColorDesdeNombre(objValue)
                End Select
            End If
        Next
        Dim punto As String
    End Sub
    ''' <summary>
    ''' Filled from Color.Name. For a known color that is its name, such as "Ivory". For a color
    ''' built from ARGB values it is a hex string, and that string is what gets written back to the
    ''' file.
    ''' </summary>
    Dim color1, color2 As String
    ''' <summary>
    ''' Writes the session values and the two current gradient colors into the matching add entries
    ''' of ElriVo.xml, then saves the file in place. Only keys already in the file are updated; a
    ''' key that is missing is not created. It runs only after a successful login, so the colors are
    ''' kept only then.
    ''' </summary>
    Public Sub AccesoGuardar()
        Dim objDirectorio, sNombreAp As String
        Dim objArchivo As FileInfo
        Dim ensXML As Assembly, i As XmlNode
        color1 = TopLeftColor.Color.Name.ToString
        color2 = BottomRightColor.Color.Name.ToString
        ensXML = System.Reflection.Assembly.GetExecutingAssembly
        sNombreAp = ensXML.Location()
        objDirectorio = Path.GetDirectoryName(sNombreAp)
        objArchivo = New FileInfo(objDirectorio & "\ElriVo.xml")
        Dim xmlDocument As XmlDocument = New XmlDocument
        xmlDocument.Load(objArchivo.FullName)
        For Each i In xmlDocument("configuration")("Usuario")
            If i.Name = "add" Then
                Select Case i.Attributes.GetNamedItem("key").Value
                    Case "UsuCodigo" 'codigo del usuario logueado
                        i.Attributes.GetNamedItem("value").Value = UsuCodigo
                    Case "UsuDescripcion" 'nombre del usuario logueado
                        i.Attributes.GetNamedItem("value").Value = UsuDescripcion
                    Case "UsuNivel" 'nivel del usuario logueado
                        i.Attributes.GetNamedItem("value").Value = UsuNivel
                    Case "EmpCodigo" 'codigo de la empresa seleccionada
                        i.Attributes.GetNamedItem("value").Value = EmpCodigo
                    Case "EmpDescripcion" 'descripcion de la empresa seleccionada
                        i.Attributes.GetNamedItem("value").Value = EmpDescripcion
                    Case "SucCodigo" 'codigo de la sucursal seleccionada
                        i.Attributes.GetNamedItem("value").Value = SucCodigo
                    Case "SucDescripcion" 'descripcion de la sucursal seleccionada
                        i.Attributes.GetNamedItem("value").Value = SucDescripcion
                    Case "AccesoColor1"
                        i.Attributes.GetNamedItem("value").Value = color1
                    Case "AccesoColor2"
                        i.Attributes.GetNamedItem("value").Value = color2
                End Select
            End If
        Next
        xmlDocument.Save(objArchivo.FullName)
    End Sub

    ''' <summary>
    ''' Fires only for user-committed changes, so the code that sets SelectedValue in Load has to
    ''' call CargarSucursal itself.
    ''' </summary>
    Private Sub cbNombreEmpresa_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbNombreEmpresa.SelectionChangeCommitted
        CargarSucursal(cbNombreEmpresa.SelectedValue)
    End Sub

    ''' <summary>
    ''' Scratch fields shared by CambiaServidor and CambiaBase. Each call overwrites them, and i
    ''' here is the field, not a loop variable.
    ''' </summary>
    Dim servidor As String
    Dim base As String
    Dim aux As String
    Dim longitud As Integer
    Dim i As Integer

    ''' <summary>
    ''' Asks for a server name and rewrites total. For example, "workstation id=PC1;x=1;data
    ''' source=OLD;y=2" with "SRV" typed becomes "workstation id=SRV;x=1;data source=SRV;y=2".
    ''' Whatever comes before the first ';' is replaced. The "data source=" part must be followed by
    ''' a ';', or the negative length makes Substring throw. An empty entry or Cancel leaves total
    ''' as it was.
    ''' </summary>
    Private Sub CambiaServidor()

        servidor = InputBox("Ingrese el Nombre del Servidor", "Acceso", "")

        If Not servidor = "" Then
            i = total.IndexOf(";")
            total = total.Remove(0, i)
            total = "workstation id=" & servidor & total
            i = total.IndexOf("data source=")
            longitud = total.IndexOf(";", i)
            aux = total.Substring(i, (longitud - i))
            total = total.Replace(aux, "data source=" & servidor)
        End If
    End Sub

    ''' <summary>
    ''' Replaces everything from "catalog=" to the end of total. For example, "…;initial
    ''' catalog=Old;z=1" with "New" typed becomes "…;initial catalog=New", so any part after the
    ''' catalog is dropped. If "catalog=" is absent, IndexOf returns -1 and Substring throws.
    ''' </summary>
    Private Sub CambiaBase()

        base = InputBox("Ingrese el Nombre de la Base de Datos", "Acceso", "")

        If Not base = "" Then
            i = total.IndexOf("catalog=")
            longitud = total.Length
            aux = total.Substring(i, (longitud - i))
            total = total.Replace(aux, "catalog=" & base)
        End If
    End Sub

    ''' <summary>
    ''' The connection text being edited. It is read on the first Ctrl+Alt+S or Ctrl+Alt+B, then
    ''' kept and changed in memory until Ctrl+Alt+G writes it with Grabar.
    ''' </summary>
    Dim total As String

    ''' <summary>
    ''' Every control forwards its KeyDown here through AsignarEventos. Ctrl+Alt+S and Ctrl+Alt+B
    ''' edit the server and the database, Ctrl+Alt+G saves, and Alt+E and Alt+S jump to the company
    ''' and branch combos. Ctrl+Alt+S also meets the Alt+S test, so after the server prompt focus
    ''' lands on the branch combo.
    ''' </summary>
    Private Sub Acceso_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown


        If (e.Control And e.Alt And e.KeyCode = Keys.S) Or (e.Control And e.Alt And e.KeyCode = Keys.B) Then
            'obtener los datos de conección
            If total = "" Then 'verifica que no sea la primera ves que se cambia la cadena
                ' The value comes from calling ABD.Leer and then reading ABD.Conect.
                Dim ABD As New BD.ABD
                ABD.Leer()
                total = ABD.Conect
            End If

        End If

        If e.Control And e.Alt And e.KeyCode = Keys.S Then
            CambiaServidor()
            e.Handled = True
        End If

        If e.Control And e.Alt And e.KeyCode = Keys.B Then
            CambiaBase()
            e.Handled = True
        End If

        If e.Control And e.Alt And e.KeyCode = Keys.G Then
            Grabar()
            e.Handled = True
        End If

        If e.Alt Then
            If e.KeyCode = Keys.E Then
                cbNombreEmpresa.Focus()
                e.Handled = True
            End If
        End If

        If e.Alt Then
            If e.KeyCode = Keys.S Then
                cbSucursal.Focus()
                e.Handled = True
            End If
        End If


    End Sub

    ''' <summary>
    ''' Does nothing until total has been loaded. It writes total into the Conect entry of Total.xml
    ''' in the assembly folder, then clears the fields and reloads the company list. A missing file
    ''' or element raises an exception, as in Configuraciones.
    ''' </summary>
    Public Sub Grabar()

        If Not total = "" Then
            Dim objDirectorio, sNombreAp As String
            Dim objArchivo As FileInfo
            Dim ensXML As Assembly, i As XmlNode

            ensXML = System.Reflection.Assembly.GetExecutingAssembly
            sNombreAp = ensXML.Location()
            objDirectorio = Path.GetDirectoryName(sNombreAp)
            objArchivo = New FileInfo(objDirectorio & "\Total.xml")
            Dim xmlDocument As XmlDocument = New XmlDocument
            xmlDocument.Load(objArchivo.FullName)
            For Each i In xmlDocument("configuration")("Usuario")
                If i.Name = "add" Then
                    Select Case i.Attributes.GetNamedItem("key").Value
                        Case "Conect"
                            i.Attributes.GetNamedItem("value").Value = total
                    End Select
                End If
            Next
            xmlDocument.Save(objArchivo.FullName)
            limpiar()
            CargarEmpresa()
        End If

    End Sub

    ''' <summary>
    ''' Up and Down arrows move through a loop: company, branch, user, password, and back to
    ''' company.
    ''' </summary>
    Private Sub TextBox1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox1.KeyDown
        If e.KeyCode = Keys.Up Then
            cbSucursal.Focus()
        ElseIf e.KeyCode = Keys.Down Then
            TextBox2.Focus()
        End If
    End Sub

    Private Sub TextBox2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox2.KeyDown
        If e.KeyCode = Keys.Up Then
            TextBox1.Focus()
        ElseIf e.KeyCode = Keys.Down Then
            cbNombreEmpresa.Focus()
        End If
    End Sub

    ''' <summary>
    ''' CargarSucursal may already have focused TextBox1 when there is only one branch. The next
    ''' line moves focus back to the branch combo in every case.
    ''' </summary>
    Private Sub cbNombreEmpresa_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles cbNombreEmpresa.KeyPress
        Dim tec As Short
        tec = Microsoft.VisualBasic.Asc(e.KeyChar)
        If tec = Keys.Enter Then
            CargarSucursal(cbNombreEmpresa.SelectedValue)
            cbSucursal.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Enter on the branch combo moves to the user box without reloading anything.
    ''' </summary>
    Private Sub cbSucursal_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles cbSucursal.KeyPress
        Dim tec As Short
        tec = Microsoft.VisualBasic.Asc(e.KeyChar)
        If tec = Keys.Enter Then
            TextBox1.Focus()
        End If
    End Sub

End Class
