Partial Public Class OrdenTrabajo
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()

        'El Diseñador de Windows Forms requiere esta llamada.
        InitializeComponent()

    End Sub

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Selector de hora. Mono solo lee en Text una hora escrita en el formato que muestra; aquí, como
    ''' en .NET, Text acepta cualquier hora que se pueda leer (la de la pantalla o la de
    ''' CONVERT(TIME, GETDATE()) que graba la recepción, "09:16:03.1234567").
    ''' </summary>
    Private Class Hora
        Inherits System.Windows.Forms.DateTimePicker
        Public Overrides Property Text() As String
            Get
                Return MyBase.Text
            End Get
            Set(ByVal value As String)
                If value Is Nothing OrElse value.Trim = "" Then MyBase.Text = value Else Me.Value = Date.Parse(value)
            End Set
        End Property
    End Class

    'NOTA: el Diseñador de Windows Forms requiere el siguiente procedimiento
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.TextBox4 = New System.Windows.Forms.TextBox
        Me.TextBox7 = New System.Windows.Forms.TextBox
        Me.Label15 = New System.Windows.Forms.Label
        Me.Label18 = New System.Windows.Forms.Label
        Me.TopLeftColor = New LaMarvin.Windows.Forms.ColorPicker
        Me.BottomRightColor = New LaMarvin.Windows.Forms.ColorPicker
        Me.Tool1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.cmdNuevo = New System.Windows.Forms.Button
        Me.cmdModificar = New System.Windows.Forms.Button
        Me.cmdGrabar = New System.Windows.Forms.Button
        Me.cmdCancelar = New System.Windows.Forms.Button
        Me.cmdEliminar = New System.Windows.Forms.Button
        Me.cmdBuscar = New System.Windows.Forms.Button
        Me.cmdPrimero = New System.Windows.Forms.Button
        Me.cmdAnterior = New System.Windows.Forms.Button
        Me.cmdSiguiente = New System.Windows.Forms.Button
        Me.cmdUltimo = New System.Windows.Forms.Button
        Me.TextBox1 = New System.Windows.Forms.TextBox
        Me.TextBox2 = New System.Windows.Forms.TextBox
        Me.TextBox3 = New System.Windows.Forms.TextBox
        Me.TextBox5 = New System.Windows.Forms.TextBox
        Me.TextBox6 = New System.Windows.Forms.TextBox
        Me.TextBox8 = New System.Windows.Forms.TextBox
        Me.TextBox9 = New System.Windows.Forms.TextBox
        Me.TextBoxNum16 = New System.Windows.Forms.TextBox
        Me.Fecha1 = New Fecha.Fecha
        Me.CheckBox1 = New vbWindowsUI.FlatCheckBox
        Me.Volcar1 = New System.Windows.Forms.PictureBox
        Me.Volcar2 = New System.Windows.Forms.PictureBox
        Me.Borrar1 = New System.Windows.Forms.PictureBox
        Me.Borrar2 = New System.Windows.Forms.PictureBox
        Me.dgDetalle = New System.Windows.Forms.DataGrid
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.Label13 = New System.Windows.Forms.Label
        Me.Label14 = New System.Windows.Forms.Label
        Me.Label17 = New System.Windows.Forms.Label
        Me.cmdReporte = New System.Windows.Forms.Button
        Me.TextBox10 = New System.Windows.Forms.TextBox
        Me.Label19 = New System.Windows.Forms.Label
        Me.Label20 = New System.Windows.Forms.Label
        Me.Label21 = New System.Windows.Forms.Label
        Me.Label22 = New System.Windows.Forms.Label
        Me.Label23 = New System.Windows.Forms.Label
        Me.Label24 = New System.Windows.Forms.Label
        Me.DateTimePicker1 = New Hora
        Me.DateTimePicker2 = New Hora
        Me.Fecha3 = New Fecha.Fecha
        Me.Fecha4 = New Fecha.Fecha
        Me.Fecha2 = New Fecha.Fecha
        Me.Label25 = New System.Windows.Forms.Label
        Me.TextBox11 = New System.Windows.Forms.TextBox
        Me.Label26 = New System.Windows.Forms.Label
        Me.Label27 = New System.Windows.Forms.Label
        Me.cmdGarantia = New System.Windows.Forms.Button
        Me.TextBox12 = New System.Windows.Forms.TextBox
        Me.Label28 = New System.Windows.Forms.Label
        Me.Label29 = New System.Windows.Forms.Label
        Me.cmdSolucion = New System.Windows.Forms.Button
        Me.cmdManoObra = New System.Windows.Forms.Button
        Me.cmdRotulos = New System.Windows.Forms.Button
        Me.rbnAvisado = New System.Windows.Forms.RadioButton
        Me.rbnNoAvisado = New System.Windows.Forms.RadioButton
        Me.Label30 = New System.Windows.Forms.Label
        Me.Label31 = New System.Windows.Forms.Label
        Me.Label32 = New System.Windows.Forms.Label
        Me.Label33 = New System.Windows.Forms.Label
        Me.TextBox13 = New System.Windows.Forms.TextBox
        Me.Label34 = New System.Windows.Forms.Label
        Me.Label35 = New System.Windows.Forms.Label
        Me.TextBox14 = New System.Windows.Forms.TextBox
        Me.TextBox15 = New System.Windows.Forms.TextBox
        Me.TextBox16 = New System.Windows.Forms.TextBox
        Me.TextBox17 = New System.Windows.Forms.TextBox
        Me.TextBox18 = New System.Windows.Forms.TextBox
        Me.TextBox19 = New System.Windows.Forms.TextBox
        Me.TextBox20 = New System.Windows.Forms.TextBox
        Me.Label36 = New System.Windows.Forms.Label
        Me.Label37 = New System.Windows.Forms.Label
        Me.Label38 = New System.Windows.Forms.Label
        Me.Label39 = New System.Windows.Forms.Label
        Me.Label40 = New System.Windows.Forms.Label
        Me.Label41 = New System.Windows.Forms.Label
        Me.Label42 = New System.Windows.Forms.Label
        Me.TextBox21 = New System.Windows.Forms.TextBox
        Me.Label43 = New System.Windows.Forms.Label
        CType(Me.dgDetalle, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmdNuevo
        '
        Me.cmdNuevo.Location = New System.Drawing.Point(8, 8)
        Me.cmdNuevo.Name = "cmdNuevo"
        Me.cmdNuevo.Size = New System.Drawing.Size(86, 24)
        Me.cmdNuevo.TabIndex = 0
        Me.cmdNuevo.Text = "&Nuevo"
        Me.cmdNuevo.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        '
        'cmdModificar
        '
        Me.cmdModificar.Location = New System.Drawing.Point(96, 8)
        Me.cmdModificar.Name = "cmdModificar"
        Me.cmdModificar.Size = New System.Drawing.Size(86, 24)
        Me.cmdModificar.TabIndex = 1
        Me.cmdModificar.Text = "&Modificar"
        Me.cmdModificar.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        '
        'cmdGrabar
        '
        Me.cmdGrabar.Location = New System.Drawing.Point(184, 8)
        Me.cmdGrabar.Name = "cmdGrabar"
        Me.cmdGrabar.Size = New System.Drawing.Size(86, 24)
        Me.cmdGrabar.TabIndex = 2
        Me.cmdGrabar.Text = "&Grabar"
        Me.cmdGrabar.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        '
        'cmdCancelar
        '
        Me.cmdCancelar.Location = New System.Drawing.Point(272, 8)
        Me.cmdCancelar.Name = "cmdCancelar"
        Me.cmdCancelar.Size = New System.Drawing.Size(86, 24)
        Me.cmdCancelar.TabIndex = 3
        Me.cmdCancelar.Text = "&Cancelar"
        Me.cmdCancelar.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        '
        'cmdEliminar
        '
        Me.cmdEliminar.Location = New System.Drawing.Point(360, 8)
        Me.cmdEliminar.Name = "cmdEliminar"
        Me.cmdEliminar.Size = New System.Drawing.Size(86, 24)
        Me.cmdEliminar.TabIndex = 4
        Me.cmdEliminar.Text = "&Eliminar"
        Me.cmdEliminar.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        '
        'cmdBuscar
        '
        Me.cmdBuscar.Location = New System.Drawing.Point(448, 8)
        Me.cmdBuscar.Name = "cmdBuscar"
        Me.cmdBuscar.Size = New System.Drawing.Size(86, 24)
        Me.cmdBuscar.TabIndex = 5
        Me.cmdBuscar.Text = "&Buscar"
        Me.cmdBuscar.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        '
        'cmdPrimero
        '
        Me.cmdPrimero.Location = New System.Drawing.Point(536, 8)
        Me.cmdPrimero.Name = "cmdPrimero"
        Me.cmdPrimero.Size = New System.Drawing.Size(86, 24)
        Me.cmdPrimero.TabIndex = 6
        Me.cmdPrimero.Text = "<<"
        Me.cmdPrimero.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        '
        'cmdAnterior
        '
        Me.cmdAnterior.Location = New System.Drawing.Point(624, 8)
        Me.cmdAnterior.Name = "cmdAnterior"
        Me.cmdAnterior.Size = New System.Drawing.Size(86, 24)
        Me.cmdAnterior.TabIndex = 7
        Me.cmdAnterior.Text = "<"
        Me.cmdAnterior.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        '
        'cmdSiguiente
        '
        Me.cmdSiguiente.Location = New System.Drawing.Point(712, 8)
        Me.cmdSiguiente.Name = "cmdSiguiente"
        Me.cmdSiguiente.Size = New System.Drawing.Size(86, 24)
        Me.cmdSiguiente.TabIndex = 8
        Me.cmdSiguiente.Text = ">"
        Me.cmdSiguiente.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        '
        'cmdUltimo
        '
        Me.cmdUltimo.Location = New System.Drawing.Point(800, 8)
        Me.cmdUltimo.Name = "cmdUltimo"
        Me.cmdUltimo.Size = New System.Drawing.Size(86, 24)
        Me.cmdUltimo.TabIndex = 9
        Me.cmdUltimo.Text = ">>"
        Me.cmdUltimo.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        '
        'cmdReporte
        '
        Me.cmdReporte.Location = New System.Drawing.Point(8, 36)
        Me.cmdReporte.Name = "cmdReporte"
        Me.cmdReporte.Size = New System.Drawing.Size(86, 24)
        Me.cmdReporte.TabIndex = 10
        Me.cmdReporte.Text = "&Reporte"
        Me.cmdReporte.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        '
        'cmdGarantia
        '
        Me.cmdGarantia.Location = New System.Drawing.Point(96, 36)
        Me.cmdGarantia.Name = "cmdGarantia"
        Me.cmdGarantia.Size = New System.Drawing.Size(86, 24)
        Me.cmdGarantia.TabIndex = 11
        Me.cmdGarantia.Text = "Garantía (F2)"
        Me.cmdGarantia.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        '
        'cmdSolucion
        '
        Me.cmdSolucion.Location = New System.Drawing.Point(184, 36)
        Me.cmdSolucion.Name = "cmdSolucion"
        Me.cmdSolucion.Size = New System.Drawing.Size(86, 24)
        Me.cmdSolucion.TabIndex = 12
        Me.cmdSolucion.Text = "Solución (F3)"
        Me.cmdSolucion.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        '
        'cmdManoObra
        '
        Me.cmdManoObra.Location = New System.Drawing.Point(272, 36)
        Me.cmdManoObra.Name = "cmdManoObra"
        Me.cmdManoObra.Size = New System.Drawing.Size(86, 24)
        Me.cmdManoObra.TabIndex = 13
        Me.cmdManoObra.Text = "Mano de Obra (F4)"
        Me.cmdManoObra.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        '
        'cmdRotulos
        '
        Me.cmdRotulos.Location = New System.Drawing.Point(360, 36)
        Me.cmdRotulos.Name = "cmdRotulos"
        Me.cmdRotulos.Size = New System.Drawing.Size(86, 24)
        Me.cmdRotulos.TabIndex = 14
        Me.cmdRotulos.Text = "Rótulos"
        Me.cmdRotulos.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 74)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(120, 20)
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(132, 72)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(80, 20)
        Me.TextBox1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox1.TabIndex = 15
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(216, 72)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(200, 20)
        Me.Label13.BackColor = System.Drawing.Color.Transparent
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(8, 98)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(120, 20)
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        '
        'TextBox2
        '
        Me.TextBox2.Location = New System.Drawing.Point(132, 96)
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.Size = New System.Drawing.Size(80, 20)
        Me.TextBox2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox2.TabIndex = 16
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(216, 96)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(200, 20)
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(8, 122)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(120, 20)
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        '
        'TextBoxNum16
        '
        Me.TextBoxNum16.Location = New System.Drawing.Point(132, 120)
        Me.TextBoxNum16.Name = "TextBoxNum16"
        Me.TextBoxNum16.Size = New System.Drawing.Size(100, 20)
        Me.TextBoxNum16.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBoxNum16.TabIndex = 17
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(8, 146)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(120, 20)
        Me.Label5.BackColor = System.Drawing.Color.Transparent
        '
        'Fecha1
        '
        Me.Fecha1.Location = New System.Drawing.Point(132, 144)
        Me.Fecha1.Name = "Fecha1"
        Me.Fecha1.Size = New System.Drawing.Size(80, 20)
        Me.Fecha1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Fecha1.TabIndex = 18
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(8, 170)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(120, 20)
        Me.Label7.BackColor = System.Drawing.Color.Transparent
        '
        'Fecha2
        '
        Me.Fecha2.Location = New System.Drawing.Point(132, 168)
        Me.Fecha2.Name = "Fecha2"
        Me.Fecha2.Size = New System.Drawing.Size(80, 20)
        Me.Fecha2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Fecha2.TabIndex = 19
        '
        'Label34
        '
        Me.Label34.Location = New System.Drawing.Point(8, 194)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(120, 20)
        Me.Label34.BackColor = System.Drawing.Color.Transparent
        '
        'TextBox13
        '
        Me.TextBox13.Location = New System.Drawing.Point(132, 192)
        Me.TextBox13.Name = "TextBox13"
        Me.TextBox13.Size = New System.Drawing.Size(80, 20)
        Me.TextBox13.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox13.TabIndex = 20
        '
        'Label35
        '
        Me.Label35.Location = New System.Drawing.Point(216, 192)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(200, 20)
        Me.Label35.BackColor = System.Drawing.Color.Transparent
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(8, 218)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(120, 20)
        Me.Label8.BackColor = System.Drawing.Color.Transparent
        '
        'TextBox7
        '
        Me.TextBox7.Location = New System.Drawing.Point(132, 216)
        Me.TextBox7.Name = "TextBox7"
        Me.TextBox7.Size = New System.Drawing.Size(80, 20)
        Me.TextBox7.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox7.TabIndex = 21
        '
        'Label15
        '
        Me.Label15.Location = New System.Drawing.Point(216, 216)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(200, 20)
        Me.Label15.BackColor = System.Drawing.Color.Transparent
        '
        'Label21
        '
        Me.Label21.Location = New System.Drawing.Point(8, 242)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(120, 20)
        Me.Label21.BackColor = System.Drawing.Color.Transparent
        '
        'Fecha3
        '
        Me.Fecha3.Location = New System.Drawing.Point(132, 240)
        Me.Fecha3.Name = "Fecha3"
        Me.Fecha3.Size = New System.Drawing.Size(80, 20)
        Me.Fecha3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Fecha3.TabIndex = 22
        '
        'Label22
        '
        Me.Label22.Location = New System.Drawing.Point(8, 266)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(120, 20)
        Me.Label22.BackColor = System.Drawing.Color.Transparent
        '
        'DateTimePicker1
        '
        Me.DateTimePicker1.Location = New System.Drawing.Point(132, 264)
        Me.DateTimePicker1.Name = "DateTimePicker1"
        Me.DateTimePicker1.Size = New System.Drawing.Size(90, 20)
        Me.DateTimePicker1.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.DateTimePicker1.CustomFormat = "HH:mm:ss"
        Me.DateTimePicker1.ShowUpDown = True
        Me.DateTimePicker1.TabIndex = 23
        '
        'Label17
        '
        Me.Label17.Location = New System.Drawing.Point(8, 290)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(120, 20)
        Me.Label17.BackColor = System.Drawing.Color.Transparent
        '
        'TextBox4
        '
        Me.TextBox4.Location = New System.Drawing.Point(132, 288)
        Me.TextBox4.Name = "TextBox4"
        Me.TextBox4.Size = New System.Drawing.Size(80, 20)
        Me.TextBox4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox4.TabIndex = 24
        '
        'Label18
        '
        Me.Label18.Location = New System.Drawing.Point(216, 288)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(200, 20)
        Me.Label18.BackColor = System.Drawing.Color.Transparent
        '
        'Label30
        '
        Me.Label30.Location = New System.Drawing.Point(8, 314)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(120, 20)
        Me.Label30.BackColor = System.Drawing.Color.Transparent
        '
        'Label31
        '
        Me.Label31.Location = New System.Drawing.Point(132, 312)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(200, 20)
        Me.Label31.BackColor = System.Drawing.Color.Transparent
        '
        'Label32
        '
        Me.Label32.Location = New System.Drawing.Point(8, 338)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(120, 20)
        Me.Label32.BackColor = System.Drawing.Color.Transparent
        '
        'Label33
        '
        Me.Label33.Location = New System.Drawing.Point(132, 336)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(200, 20)
        Me.Label33.BackColor = System.Drawing.Color.Transparent
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(132, 360)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(300, 20)
        Me.Label11.BackColor = System.Drawing.Color.Transparent
        '
        'Label27
        '
        Me.Label27.Location = New System.Drawing.Point(448, 74)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(120, 20)
        Me.Label27.BackColor = System.Drawing.Color.Transparent
        '
        'TextBox11
        '
        Me.TextBox11.Location = New System.Drawing.Point(572, 72)
        Me.TextBox11.Name = "TextBox11"
        Me.TextBox11.Size = New System.Drawing.Size(80, 20)
        Me.TextBox11.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox11.TabIndex = 25
        '
        'Label26
        '
        Me.Label26.Location = New System.Drawing.Point(656, 72)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(200, 20)
        Me.Label26.BackColor = System.Drawing.Color.Transparent
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(448, 98)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(120, 20)
        Me.Label6.BackColor = System.Drawing.Color.Transparent
        '
        'TextBox3
        '
        Me.TextBox3.Location = New System.Drawing.Point(572, 96)
        Me.TextBox3.Name = "TextBox3"
        Me.TextBox3.Size = New System.Drawing.Size(80, 20)
        Me.TextBox3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox3.TabIndex = 26
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(448, 122)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(120, 20)
        Me.Label9.BackColor = System.Drawing.Color.Transparent
        '
        'TextBox8
        '
        Me.TextBox8.Location = New System.Drawing.Point(572, 120)
        Me.TextBox8.Name = "TextBox8"
        Me.TextBox8.Size = New System.Drawing.Size(80, 20)
        Me.TextBox8.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox8.TabIndex = 27
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(448, 146)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(120, 20)
        Me.Label10.BackColor = System.Drawing.Color.Transparent
        '
        'TextBox9
        '
        Me.TextBox9.Location = New System.Drawing.Point(572, 144)
        Me.TextBox9.Name = "TextBox9"
        Me.TextBox9.Size = New System.Drawing.Size(80, 20)
        Me.TextBox9.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox9.TabIndex = 28
        '
        'CheckBox1
        '
        Me.CheckBox1.Location = New System.Drawing.Point(656, 144)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Size = New System.Drawing.Size(90, 20)
        Me.CheckBox1.BackColor = System.Drawing.Color.Transparent
        Me.CheckBox1.TabIndex = 29
        '
        'Label23
        '
        Me.Label23.Location = New System.Drawing.Point(448, 170)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(120, 20)
        Me.Label23.BackColor = System.Drawing.Color.Transparent
        '
        'Fecha4
        '
        Me.Fecha4.Location = New System.Drawing.Point(572, 168)
        Me.Fecha4.Name = "Fecha4"
        Me.Fecha4.Size = New System.Drawing.Size(80, 20)
        Me.Fecha4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Fecha4.TabIndex = 30
        '
        'Label24
        '
        Me.Label24.Location = New System.Drawing.Point(448, 194)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(120, 20)
        Me.Label24.BackColor = System.Drawing.Color.Transparent
        '
        'DateTimePicker2
        '
        Me.DateTimePicker2.Location = New System.Drawing.Point(572, 192)
        Me.DateTimePicker2.Name = "DateTimePicker2"
        Me.DateTimePicker2.Size = New System.Drawing.Size(90, 20)
        Me.DateTimePicker2.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.DateTimePicker2.CustomFormat = "HH:mm:ss"
        Me.DateTimePicker2.ShowUpDown = True
        Me.DateTimePicker2.TabIndex = 31
        '
        'Label25
        '
        Me.Label25.Location = New System.Drawing.Point(572, 216)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(300, 20)
        Me.Label25.BackColor = System.Drawing.Color.Transparent
        '
        'Label29
        '
        Me.Label29.Location = New System.Drawing.Point(448, 242)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(120, 20)
        Me.Label29.BackColor = System.Drawing.Color.Transparent
        '
        'TextBox12
        '
        Me.TextBox12.Location = New System.Drawing.Point(572, 240)
        Me.TextBox12.Name = "TextBox12"
        Me.TextBox12.Size = New System.Drawing.Size(80, 20)
        Me.TextBox12.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox12.TabIndex = 32
        '
        'Label28
        '
        Me.Label28.Location = New System.Drawing.Point(656, 240)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(200, 20)
        Me.Label28.BackColor = System.Drawing.Color.Transparent
        '
        'rbnAvisado
        '
        Me.rbnAvisado.Location = New System.Drawing.Point(572, 264)
        Me.rbnAvisado.Name = "rbnAvisado"
        Me.rbnAvisado.Size = New System.Drawing.Size(100, 20)
        Me.rbnAvisado.BackColor = System.Drawing.Color.Transparent
        Me.rbnAvisado.TabIndex = 33
        Me.rbnAvisado.Text = "Avisado"
        '
        'rbnNoAvisado
        '
        Me.rbnNoAvisado.Location = New System.Drawing.Point(676, 264)
        Me.rbnNoAvisado.Name = "rbnNoAvisado"
        Me.rbnNoAvisado.Size = New System.Drawing.Size(100, 20)
        Me.rbnNoAvisado.BackColor = System.Drawing.Color.Transparent
        Me.rbnNoAvisado.TabIndex = 34
        Me.rbnNoAvisado.Text = "No Avisado"
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(448, 290)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(120, 20)
        Me.Label12.BackColor = System.Drawing.Color.Transparent
        '
        'TextBox5
        '
        Me.TextBox5.Location = New System.Drawing.Point(572, 288)
        Me.TextBox5.Name = "TextBox5"
        Me.TextBox5.Size = New System.Drawing.Size(300, 40)
        Me.TextBox5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox5.TabIndex = 35
        Me.TextBox5.Multiline = True
        '
        'Label14
        '
        Me.Label14.Location = New System.Drawing.Point(8, 394)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(120, 20)
        Me.Label14.BackColor = System.Drawing.Color.Transparent
        '
        'TextBox6
        '
        Me.TextBox6.Location = New System.Drawing.Point(132, 392)
        Me.TextBox6.Name = "TextBox6"
        Me.TextBox6.Size = New System.Drawing.Size(300, 20)
        Me.TextBox6.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox6.TabIndex = 36
        '
        'Volcar1
        '
        Me.Volcar1.Location = New System.Drawing.Point(436, 392)
        Me.Volcar1.Name = "Volcar1"
        Me.Volcar1.Size = New System.Drawing.Size(20, 20)
        Me.Volcar1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Volcar1.Cursor = System.Windows.Forms.Cursors.Hand
        '
        'Volcar2
        '
        Me.Volcar2.Location = New System.Drawing.Point(460, 392)
        Me.Volcar2.Name = "Volcar2"
        Me.Volcar2.Size = New System.Drawing.Size(20, 20)
        Me.Volcar2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Volcar2.Cursor = System.Windows.Forms.Cursors.Hand
        '
        'Borrar1
        '
        Me.Borrar1.Location = New System.Drawing.Point(484, 392)
        Me.Borrar1.Name = "Borrar1"
        Me.Borrar1.Size = New System.Drawing.Size(20, 20)
        Me.Borrar1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Borrar1.Cursor = System.Windows.Forms.Cursors.Hand
        '
        'Borrar2
        '
        Me.Borrar2.Location = New System.Drawing.Point(508, 392)
        Me.Borrar2.Name = "Borrar2"
        Me.Borrar2.Size = New System.Drawing.Size(20, 20)
        Me.Borrar2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Borrar2.Cursor = System.Windows.Forms.Cursors.Hand
        '
        'dgDetalle
        '
        Me.dgDetalle.Location = New System.Drawing.Point(8, 416)
        Me.dgDetalle.Name = "dgDetalle"
        Me.dgDetalle.Size = New System.Drawing.Size(872, 150)
        Me.dgDetalle.TabIndex = 37
        Me.dgDetalle.CaptionVisible = False
        Me.dgDetalle.DataMember = ""
        Me.dgDetalle.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.dgDetalle.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        '
        'Label36
        '
        Me.Label36.Location = New System.Drawing.Point(8, 576)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(120, 20)
        Me.Label36.BackColor = System.Drawing.Color.Transparent
        Me.Label36.Text = "Nro. Bomba"
        '
        'TextBox14
        '
        Me.TextBox14.Location = New System.Drawing.Point(132, 574)
        Me.TextBox14.Name = "TextBox14"
        Me.TextBox14.Size = New System.Drawing.Size(120, 20)
        Me.TextBox14.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox14.TabIndex = 38
        '
        'Label37
        '
        Me.Label37.Location = New System.Drawing.Point(8, 600)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(120, 20)
        Me.Label37.BackColor = System.Drawing.Color.Transparent
        Me.Label37.Text = "Chofer"
        '
        'TextBox15
        '
        Me.TextBox15.Location = New System.Drawing.Point(132, 598)
        Me.TextBox15.Name = "TextBox15"
        Me.TextBox15.Size = New System.Drawing.Size(120, 20)
        Me.TextBox15.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox15.TabIndex = 39
        '
        'Label38
        '
        Me.Label38.Location = New System.Drawing.Point(8, 624)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(120, 20)
        Me.Label38.BackColor = System.Drawing.Color.Transparent
        Me.Label38.Text = "Nro. Turbo"
        '
        'TextBox16
        '
        Me.TextBox16.Location = New System.Drawing.Point(132, 622)
        Me.TextBox16.Name = "TextBox16"
        Me.TextBox16.Size = New System.Drawing.Size(120, 20)
        Me.TextBox16.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox16.TabIndex = 40
        '
        'Label39
        '
        Me.Label39.Location = New System.Drawing.Point(8, 648)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(120, 20)
        Me.Label39.BackColor = System.Drawing.Color.Transparent
        Me.Label39.Text = "Nro. Inyector"
        '
        'TextBox17
        '
        Me.TextBox17.Location = New System.Drawing.Point(132, 646)
        Me.TextBox17.Name = "TextBox17"
        Me.TextBox17.Size = New System.Drawing.Size(120, 20)
        Me.TextBox17.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox17.TabIndex = 41
        '
        'Label40
        '
        Me.Label40.Location = New System.Drawing.Point(448, 576)
        Me.Label40.Name = "Label40"
        Me.Label40.Size = New System.Drawing.Size(120, 20)
        Me.Label40.BackColor = System.Drawing.Color.Transparent
        Me.Label40.Text = "Tipo Vehículo"
        '
        'TextBox18
        '
        Me.TextBox18.Location = New System.Drawing.Point(572, 574)
        Me.TextBox18.Name = "TextBox18"
        Me.TextBox18.Size = New System.Drawing.Size(120, 20)
        Me.TextBox18.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox18.TabIndex = 42
        '
        'Label41
        '
        Me.Label41.Location = New System.Drawing.Point(448, 600)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(120, 20)
        Me.Label41.BackColor = System.Drawing.Color.Transparent
        Me.Label41.Text = "Marca Vehículo"
        '
        'TextBox19
        '
        Me.TextBox19.Location = New System.Drawing.Point(572, 598)
        Me.TextBox19.Name = "TextBox19"
        Me.TextBox19.Size = New System.Drawing.Size(120, 20)
        Me.TextBox19.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox19.TabIndex = 43
        '
        'Label42
        '
        Me.Label42.Location = New System.Drawing.Point(448, 624)
        Me.Label42.Name = "Label42"
        Me.Label42.Size = New System.Drawing.Size(120, 20)
        Me.Label42.BackColor = System.Drawing.Color.Transparent
        Me.Label42.Text = "Nro. Chapa"
        '
        'TextBox20
        '
        Me.TextBox20.Location = New System.Drawing.Point(572, 622)
        Me.TextBox20.Name = "TextBox20"
        Me.TextBox20.Size = New System.Drawing.Size(120, 20)
        Me.TextBox20.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox20.TabIndex = 44
        '
        'Label43
        '
        Me.Label43.Location = New System.Drawing.Point(448, 648)
        Me.Label43.Name = "Label43"
        Me.Label43.Size = New System.Drawing.Size(120, 20)
        Me.Label43.BackColor = System.Drawing.Color.Transparent
        Me.Label43.Text = "Total"
        '
        'TextBox21
        '
        Me.TextBox21.Location = New System.Drawing.Point(572, 646)
        Me.TextBox21.Name = "TextBox21"
        Me.TextBox21.Size = New System.Drawing.Size(120, 20)
        Me.TextBox21.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox21.TabIndex = 45
        '
        'TextBox10
        '
        Me.TextBox10.Location = New System.Drawing.Point(8, 678)
        Me.TextBox10.Name = "TextBox10"
        Me.TextBox10.Size = New System.Drawing.Size(80, 20)
        Me.TextBox10.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox10.TabIndex = 46
        '
        'Label19
        '
        Me.Label19.Location = New System.Drawing.Point(92, 678)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(120, 20)
        Me.Label19.BackColor = System.Drawing.Color.Transparent
        '
        'Label20
        '
        Me.Label20.Location = New System.Drawing.Point(216, 678)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(120, 20)
        Me.Label20.BackColor = System.Drawing.Color.Transparent
        '
        Me.TopLeftColor.Location = New System.Drawing.Point(0, 0)
        Me.TopLeftColor.Name = "TopLeftColor"
        Me.TopLeftColor.Size = New System.Drawing.Size(12, 12)
        Me.TopLeftColor.Color = System.Drawing.SystemColors.Control
        Me.TopLeftColor.Text = "ColorPicker1"
        Me.TopLeftColor.TextDisplayed = False
        '
        Me.BottomRightColor.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BottomRightColor.Location = New System.Drawing.Point(874, 704)
        Me.BottomRightColor.Name = "BottomRightColor"
        Me.BottomRightColor.Size = New System.Drawing.Size(12, 12)
        Me.BottomRightColor.Color = System.Drawing.SystemColors.Control
        Me.BottomRightColor.Text = "ColorPicker1"
        Me.BottomRightColor.TextDisplayed = False
        '
        'OrdenTrabajo
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(888, 718)
        Me.Controls.Add(Me.TextBox4)
        Me.Controls.Add(Me.TextBox7)
        Me.Controls.Add(Me.Label15)
        Me.Controls.Add(Me.Label18)
        Me.Controls.Add(Me.TopLeftColor)
        Me.Controls.Add(Me.BottomRightColor)
        Me.Controls.Add(Me.cmdNuevo)
        Me.Controls.Add(Me.cmdModificar)
        Me.Controls.Add(Me.cmdGrabar)
        Me.Controls.Add(Me.cmdCancelar)
        Me.Controls.Add(Me.cmdEliminar)
        Me.Controls.Add(Me.cmdBuscar)
        Me.Controls.Add(Me.cmdPrimero)
        Me.Controls.Add(Me.cmdAnterior)
        Me.Controls.Add(Me.cmdSiguiente)
        Me.Controls.Add(Me.cmdUltimo)
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.TextBox2)
        Me.Controls.Add(Me.TextBox3)
        Me.Controls.Add(Me.TextBox5)
        Me.Controls.Add(Me.TextBox6)
        Me.Controls.Add(Me.TextBox8)
        Me.Controls.Add(Me.TextBox9)
        Me.Controls.Add(Me.TextBoxNum16)
        Me.Controls.Add(Me.Fecha1)
        Me.Controls.Add(Me.CheckBox1)
        Me.Controls.Add(Me.Volcar1)
        Me.Controls.Add(Me.Volcar2)
        Me.Controls.Add(Me.Borrar1)
        Me.Controls.Add(Me.Borrar2)
        Me.Controls.Add(Me.dgDetalle)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.Label14)
        Me.Controls.Add(Me.Label17)
        Me.Controls.Add(Me.cmdReporte)
        Me.Controls.Add(Me.TextBox10)
        Me.Controls.Add(Me.Label19)
        Me.Controls.Add(Me.Label20)
        Me.Controls.Add(Me.Label21)
        Me.Controls.Add(Me.Label22)
        Me.Controls.Add(Me.Label23)
        Me.Controls.Add(Me.Label24)
        Me.Controls.Add(Me.DateTimePicker1)
        Me.Controls.Add(Me.DateTimePicker2)
        Me.Controls.Add(Me.Fecha3)
        Me.Controls.Add(Me.Fecha4)
        Me.Controls.Add(Me.Fecha2)
        Me.Controls.Add(Me.Label25)
        Me.Controls.Add(Me.TextBox11)
        Me.Controls.Add(Me.Label26)
        Me.Controls.Add(Me.Label27)
        Me.Controls.Add(Me.cmdGarantia)
        Me.Controls.Add(Me.TextBox12)
        Me.Controls.Add(Me.Label28)
        Me.Controls.Add(Me.Label29)
        Me.Controls.Add(Me.cmdSolucion)
        Me.Controls.Add(Me.cmdManoObra)
        Me.Controls.Add(Me.cmdRotulos)
        Me.Controls.Add(Me.rbnAvisado)
        Me.Controls.Add(Me.rbnNoAvisado)
        Me.Controls.Add(Me.Label30)
        Me.Controls.Add(Me.Label31)
        Me.Controls.Add(Me.Label32)
        Me.Controls.Add(Me.Label33)
        Me.Controls.Add(Me.TextBox13)
        Me.Controls.Add(Me.Label34)
        Me.Controls.Add(Me.Label35)
        Me.Controls.Add(Me.TextBox14)
        Me.Controls.Add(Me.TextBox15)
        Me.Controls.Add(Me.TextBox16)
        Me.Controls.Add(Me.TextBox17)
        Me.Controls.Add(Me.TextBox18)
        Me.Controls.Add(Me.TextBox19)
        Me.Controls.Add(Me.TextBox20)
        Me.Controls.Add(Me.Label36)
        Me.Controls.Add(Me.Label37)
        Me.Controls.Add(Me.Label38)
        Me.Controls.Add(Me.Label39)
        Me.Controls.Add(Me.Label40)
        Me.Controls.Add(Me.Label41)
        Me.Controls.Add(Me.Label42)
        Me.Controls.Add(Me.TextBox21)
        Me.Controls.Add(Me.Label43)
        Me.KeyPreview = True
        Me.Name = "OrdenTrabajo"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Orden de Trabajo"
        CType(Me.dgDetalle, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
