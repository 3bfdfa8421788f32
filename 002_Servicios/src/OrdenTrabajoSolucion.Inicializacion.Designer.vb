Partial Public Class OrdenTrabajoSolucion
    Inherits System.Windows.Forms.Form

    'NOTA: el Diseñador de Windows Forms requiere el siguiente procedimiento
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.Label35 = New System.Windows.Forms.Label
        Me.TextBox17 = New System.Windows.Forms.TextBox
        Me.Label36 = New System.Windows.Forms.Label
        Me.CheckBox1 = New vbWindowsUI.FlatCheckBox
        Me.TextBox9 = New System.Windows.Forms.TextBox
        Me.TextBox8 = New System.Windows.Forms.TextBox
        Me.TextBox3 = New System.Windows.Forms.TextBox
        Me.TextBox7 = New System.Windows.Forms.TextBox
        Me.Fecha2 = New Fecha.Fecha
        Me.Fecha1 = New Fecha.Fecha
        Me.TextBox4 = New System.Windows.Forms.TextBox
        Me.TextBox2 = New System.Windows.Forms.TextBox
        Me.TextBox1 = New System.Windows.Forms.TextBox
        Me.TextBox6 = New System.Windows.Forms.TextBox
        Me.TextBox5 = New System.Windows.Forms.TextBox
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.BottomRightColor = New LaMarvin.Windows.Forms.ColorPicker
        Me.TopLeftColor = New LaMarvin.Windows.Forms.ColorPicker
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Volcar1 = New System.Windows.Forms.PictureBox
        Me.Borrar1 = New System.Windows.Forms.PictureBox
        Me.Volcar2 = New System.Windows.Forms.PictureBox
        Me.Borrar2 = New System.Windows.Forms.PictureBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.dgDetalle = New System.Windows.Forms.DataGrid
        Me.Label11 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.cmdGrabar = New System.Windows.Forms.Button
        Me.cmdModificar = New System.Windows.Forms.Button
        Me.cmdEliminar = New System.Windows.Forms.Button
        Me.cmdNuevo = New System.Windows.Forms.Button
        Me.cmdPrimero = New System.Windows.Forms.Button
        Me.cmdBuscar = New System.Windows.Forms.Button
        Me.cmdCancelar = New System.Windows.Forms.Button
        Me.cmdUltimo = New System.Windows.Forms.Button
        Me.cmdSiguiente = New System.Windows.Forms.Button
        Me.cmdAnterior = New System.Windows.Forms.Button
        Me.Label18 = New System.Windows.Forms.Label
        Me.Label16 = New System.Windows.Forms.Label
        Me.Tool1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Label17 = New System.Windows.Forms.Label
        Me.Label14 = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.Label15 = New System.Windows.Forms.Label
        Me.Label13 = New System.Windows.Forms.Label
        Me.TextBox10 = New System.Windows.Forms.TextBox
        Me.TextBox11 = New System.Windows.Forms.TextBox
        Me.TxtMoneda1 = New TxtMoneda.TxtMoneda(Me.components)
        Me.Label19 = New System.Windows.Forms.Label
        Me.Label20 = New System.Windows.Forms.Label
        Me.Label21 = New System.Windows.Forms.Label
        Me.cmdSolucion = New System.Windows.Forms.Button
        Me.cmdProblema = New System.Windows.Forms.Button
        Me.Label22 = New System.Windows.Forms.Label
        Me.cmdMostrar = New System.Windows.Forms.Button
        Me.TxtMoneda2 = New TxtMoneda.TxtMoneda(Me.components)
        Me.Label23 = New System.Windows.Forms.Label
        Me.TxtMoneda3 = New TxtMoneda.TxtMoneda(Me.components)
        Me.cmdReporte = New System.Windows.Forms.Button
        Me.Label24 = New System.Windows.Forms.Label
        Me.Label25 = New System.Windows.Forms.Label
        Me.Fecha3 = New Fecha.Fecha
        Me.TextBox12 = New System.Windows.Forms.TextBox
        Me.TextBox13 = New System.Windows.Forms.TextBox
        Me.Label27 = New System.Windows.Forms.Label
        Me.Label26 = New System.Windows.Forms.Label
        Me.Label28 = New System.Windows.Forms.Label
        Me.Label29 = New System.Windows.Forms.Label
        Me.Fecha4 = New Fecha.Fecha
        Me.TextBox14 = New System.Windows.Forms.TextBox
        Me.TextBox15 = New System.Windows.Forms.TextBox
        Me.Label30 = New System.Windows.Forms.Label
        Me.Label31 = New System.Windows.Forms.Label
        Me.WinPopup1 = New WinPopup.WinPopup
        Me.TxtMoneda4 = New TxtMoneda.TxtMoneda(Me.components)
        Me.Label32 = New System.Windows.Forms.Label
        Me.Fecha5 = New Fecha.Fecha
        Me.Label33 = New System.Windows.Forms.Label
        Me.TextBox16 = New System.Windows.Forms.TextBox
        Me.Label34 = New System.Windows.Forms.Label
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
        'cmdSolucion
        '
        Me.cmdSolucion.Location = New System.Drawing.Point(8, 36)
        Me.cmdSolucion.Name = "cmdSolucion"
        Me.cmdSolucion.Size = New System.Drawing.Size(86, 24)
        Me.cmdSolucion.TabIndex = 10
        Me.cmdSolucion.Text = "Solución"
        Me.cmdSolucion.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        '
        'cmdProblema
        '
        Me.cmdProblema.Location = New System.Drawing.Point(96, 36)
        Me.cmdProblema.Name = "cmdProblema"
        Me.cmdProblema.Size = New System.Drawing.Size(86, 24)
        Me.cmdProblema.TabIndex = 11
        Me.cmdProblema.Text = "Problema"
        Me.cmdProblema.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        '
        'cmdMostrar
        '
        Me.cmdMostrar.Location = New System.Drawing.Point(184, 36)
        Me.cmdMostrar.Name = "cmdMostrar"
        Me.cmdMostrar.Size = New System.Drawing.Size(86, 24)
        Me.cmdMostrar.TabIndex = 12
        Me.cmdMostrar.Text = "Mostrar"
        Me.cmdMostrar.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        '
        'cmdReporte
        '
        Me.cmdReporte.Location = New System.Drawing.Point(272, 36)
        Me.cmdReporte.Name = "cmdReporte"
        Me.cmdReporte.Size = New System.Drawing.Size(86, 24)
        Me.cmdReporte.TabIndex = 13
        Me.cmdReporte.Text = "&Reporte"
        Me.cmdReporte.FlatStyle = System.Windows.Forms.FlatStyle.Flat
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
        Me.TextBox1.TabIndex = 14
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
        Me.TextBox2.TabIndex = 15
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
        'Label16
        '
        Me.Label16.Location = New System.Drawing.Point(132, 120)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(200, 20)
        Me.Label16.BackColor = System.Drawing.Color.Transparent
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
        Me.Fecha1.TabIndex = 16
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
        Me.Fecha2.TabIndex = 17
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(8, 194)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(120, 20)
        Me.Label8.BackColor = System.Drawing.Color.Transparent
        '
        'TextBox7
        '
        Me.TextBox7.Location = New System.Drawing.Point(132, 192)
        Me.TextBox7.Name = "TextBox7"
        Me.TextBox7.Size = New System.Drawing.Size(80, 20)
        Me.TextBox7.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox7.TabIndex = 18
        '
        'Label15
        '
        Me.Label15.Location = New System.Drawing.Point(216, 192)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(200, 20)
        Me.Label15.BackColor = System.Drawing.Color.Transparent
        '
        'Label17
        '
        Me.Label17.Location = New System.Drawing.Point(8, 218)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(120, 20)
        Me.Label17.BackColor = System.Drawing.Color.Transparent
        '
        'TextBox4
        '
        Me.TextBox4.Location = New System.Drawing.Point(132, 216)
        Me.TextBox4.Name = "TextBox4"
        Me.TextBox4.Size = New System.Drawing.Size(80, 20)
        Me.TextBox4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox4.TabIndex = 19
        '
        'Label18
        '
        Me.Label18.Location = New System.Drawing.Point(216, 216)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(200, 20)
        Me.Label18.BackColor = System.Drawing.Color.Transparent
        '
        'Label27
        '
        Me.Label27.Location = New System.Drawing.Point(8, 242)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(120, 20)
        Me.Label27.BackColor = System.Drawing.Color.Transparent
        '
        'TextBox13
        '
        Me.TextBox13.Location = New System.Drawing.Point(132, 240)
        Me.TextBox13.Name = "TextBox13"
        Me.TextBox13.Size = New System.Drawing.Size(80, 20)
        Me.TextBox13.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox13.TabIndex = 20
        '
        'Label26
        '
        Me.Label26.Location = New System.Drawing.Point(216, 240)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(200, 20)
        Me.Label26.BackColor = System.Drawing.Color.Transparent
        '
        'Label34
        '
        Me.Label34.Location = New System.Drawing.Point(8, 266)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(120, 20)
        Me.Label34.BackColor = System.Drawing.Color.Transparent
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(132, 264)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(300, 20)
        Me.Label11.BackColor = System.Drawing.Color.Transparent
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(448, 74)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(120, 20)
        Me.Label6.BackColor = System.Drawing.Color.Transparent
        '
        'TextBox3
        '
        Me.TextBox3.Location = New System.Drawing.Point(572, 72)
        Me.TextBox3.Name = "TextBox3"
        Me.TextBox3.Size = New System.Drawing.Size(80, 20)
        Me.TextBox3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox3.TabIndex = 21
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(448, 98)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(120, 20)
        Me.Label9.BackColor = System.Drawing.Color.Transparent
        '
        'TextBox8
        '
        Me.TextBox8.Location = New System.Drawing.Point(572, 96)
        Me.TextBox8.Name = "TextBox8"
        Me.TextBox8.Size = New System.Drawing.Size(80, 20)
        Me.TextBox8.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox8.TabIndex = 22
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(448, 122)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(120, 20)
        Me.Label10.BackColor = System.Drawing.Color.Transparent
        '
        'TextBox9
        '
        Me.TextBox9.Location = New System.Drawing.Point(572, 120)
        Me.TextBox9.Name = "TextBox9"
        Me.TextBox9.Size = New System.Drawing.Size(80, 20)
        Me.TextBox9.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox9.TabIndex = 23
        '
        'CheckBox1
        '
        Me.CheckBox1.Location = New System.Drawing.Point(656, 120)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Size = New System.Drawing.Size(90, 20)
        Me.CheckBox1.BackColor = System.Drawing.Color.Transparent
        Me.CheckBox1.TabIndex = 24
        '
        'Label24
        '
        Me.Label24.Location = New System.Drawing.Point(448, 146)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(120, 20)
        Me.Label24.BackColor = System.Drawing.Color.Transparent
        '
        'Fecha3
        '
        Me.Fecha3.Location = New System.Drawing.Point(572, 144)
        Me.Fecha3.Name = "Fecha3"
        Me.Fecha3.Size = New System.Drawing.Size(80, 20)
        Me.Fecha3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Fecha3.TabIndex = 25
        '
        'Label25
        '
        Me.Label25.Location = New System.Drawing.Point(448, 170)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(120, 20)
        Me.Label25.BackColor = System.Drawing.Color.Transparent
        '
        'TextBox12
        '
        Me.TextBox12.Location = New System.Drawing.Point(572, 168)
        Me.TextBox12.Name = "TextBox12"
        Me.TextBox12.Size = New System.Drawing.Size(80, 20)
        Me.TextBox12.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox12.TabIndex = 26
        '
        'Label28
        '
        Me.Label28.Location = New System.Drawing.Point(448, 194)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(120, 20)
        Me.Label28.BackColor = System.Drawing.Color.Transparent
        '
        'Fecha4
        '
        Me.Fecha4.Location = New System.Drawing.Point(572, 192)
        Me.Fecha4.Name = "Fecha4"
        Me.Fecha4.Size = New System.Drawing.Size(80, 20)
        Me.Fecha4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Fecha4.TabIndex = 27
        '
        'Label29
        '
        Me.Label29.Location = New System.Drawing.Point(448, 218)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(120, 20)
        Me.Label29.BackColor = System.Drawing.Color.Transparent
        '
        'TextBox14
        '
        Me.TextBox14.Location = New System.Drawing.Point(572, 216)
        Me.TextBox14.Name = "TextBox14"
        Me.TextBox14.Size = New System.Drawing.Size(80, 20)
        Me.TextBox14.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox14.TabIndex = 28
        '
        'Label31
        '
        Me.Label31.Location = New System.Drawing.Point(448, 242)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(120, 20)
        Me.Label31.BackColor = System.Drawing.Color.Transparent
        '
        'TextBox15
        '
        Me.TextBox15.Location = New System.Drawing.Point(572, 240)
        Me.TextBox15.Name = "TextBox15"
        Me.TextBox15.Size = New System.Drawing.Size(80, 20)
        Me.TextBox15.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox15.TabIndex = 29
        '
        'Label30
        '
        Me.Label30.Location = New System.Drawing.Point(656, 240)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(200, 20)
        Me.Label30.BackColor = System.Drawing.Color.Transparent
        '
        'Label33
        '
        Me.Label33.Location = New System.Drawing.Point(448, 266)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(120, 20)
        Me.Label33.BackColor = System.Drawing.Color.Transparent
        '
        'Fecha5
        '
        Me.Fecha5.Location = New System.Drawing.Point(572, 264)
        Me.Fecha5.Name = "Fecha5"
        Me.Fecha5.Size = New System.Drawing.Size(80, 20)
        Me.Fecha5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Fecha5.TabIndex = 30
        '
        'Label35
        '
        Me.Label35.Location = New System.Drawing.Point(448, 290)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(120, 20)
        Me.Label35.BackColor = System.Drawing.Color.Transparent
        '
        'TextBox17
        '
        Me.TextBox17.Location = New System.Drawing.Point(572, 288)
        Me.TextBox17.Name = "TextBox17"
        Me.TextBox17.Size = New System.Drawing.Size(80, 20)
        Me.TextBox17.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox17.TabIndex = 31
        '
        'Label36
        '
        Me.Label36.Location = New System.Drawing.Point(656, 288)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(200, 20)
        Me.Label36.BackColor = System.Drawing.Color.Transparent
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(448, 314)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(120, 20)
        Me.Label12.BackColor = System.Drawing.Color.Transparent
        '
        'TextBox5
        '
        Me.TextBox5.Location = New System.Drawing.Point(572, 312)
        Me.TextBox5.Name = "TextBox5"
        Me.TextBox5.Size = New System.Drawing.Size(300, 40)
        Me.TextBox5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox5.TabIndex = 32
        Me.TextBox5.Multiline = True
        '
        'TextBox16
        '
        Me.TextBox16.Location = New System.Drawing.Point(572, 356)
        Me.TextBox16.Name = "TextBox16"
        Me.TextBox16.Size = New System.Drawing.Size(300, 40)
        Me.TextBox16.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox16.TabIndex = 33
        Me.TextBox16.Multiline = True
        '
        'Label22
        '
        Me.Label22.Location = New System.Drawing.Point(8, 410)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(120, 20)
        Me.Label22.BackColor = System.Drawing.Color.Transparent
        '
        'Label14
        '
        Me.Label14.Location = New System.Drawing.Point(8, 434)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(120, 20)
        Me.Label14.BackColor = System.Drawing.Color.Transparent
        '
        'TextBox6
        '
        Me.TextBox6.Location = New System.Drawing.Point(132, 432)
        Me.TextBox6.Name = "TextBox6"
        Me.TextBox6.Size = New System.Drawing.Size(300, 20)
        Me.TextBox6.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox6.TabIndex = 34
        '
        'Volcar1
        '
        Me.Volcar1.Location = New System.Drawing.Point(436, 432)
        Me.Volcar1.Name = "Volcar1"
        Me.Volcar1.Size = New System.Drawing.Size(20, 20)
        Me.Volcar1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Volcar1.Cursor = System.Windows.Forms.Cursors.Hand
        '
        'Volcar2
        '
        Me.Volcar2.Location = New System.Drawing.Point(460, 432)
        Me.Volcar2.Name = "Volcar2"
        Me.Volcar2.Size = New System.Drawing.Size(20, 20)
        Me.Volcar2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Volcar2.Cursor = System.Windows.Forms.Cursors.Hand
        '
        'Borrar1
        '
        Me.Borrar1.Location = New System.Drawing.Point(484, 432)
        Me.Borrar1.Name = "Borrar1"
        Me.Borrar1.Size = New System.Drawing.Size(20, 20)
        Me.Borrar1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Borrar1.Cursor = System.Windows.Forms.Cursors.Hand
        '
        'Borrar2
        '
        Me.Borrar2.Location = New System.Drawing.Point(508, 432)
        Me.Borrar2.Name = "Borrar2"
        Me.Borrar2.Size = New System.Drawing.Size(20, 20)
        Me.Borrar2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Borrar2.Cursor = System.Windows.Forms.Cursors.Hand
        '
        'Label19
        '
        Me.Label19.Location = New System.Drawing.Point(8, 458)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(120, 20)
        Me.Label19.BackColor = System.Drawing.Color.Transparent
        '
        'TextBox10
        '
        Me.TextBox10.Location = New System.Drawing.Point(132, 456)
        Me.TextBox10.Name = "TextBox10"
        Me.TextBox10.Size = New System.Drawing.Size(80, 20)
        Me.TextBox10.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox10.TabIndex = 35
        '
        'Label20
        '
        Me.Label20.Location = New System.Drawing.Point(216, 456)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(40, 20)
        Me.Label20.BackColor = System.Drawing.Color.Transparent
        '
        'TextBox11
        '
        Me.TextBox11.Location = New System.Drawing.Point(260, 456)
        Me.TextBox11.Name = "TextBox11"
        Me.TextBox11.Size = New System.Drawing.Size(80, 20)
        Me.TextBox11.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox11.TabIndex = 36
        '
        'Label21
        '
        Me.Label21.Location = New System.Drawing.Point(344, 456)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(50, 20)
        Me.Label21.BackColor = System.Drawing.Color.Transparent
        '
        'TxtMoneda1
        '
        Me.TxtMoneda1.Location = New System.Drawing.Point(398, 456)
        Me.TxtMoneda1.Name = "TxtMoneda1"
        Me.TxtMoneda1.Size = New System.Drawing.Size(90, 20)
        Me.TxtMoneda1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtMoneda1.TabIndex = 37
        '
        'Label32
        '
        Me.Label32.Location = New System.Drawing.Point(492, 456)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(60, 20)
        Me.Label32.BackColor = System.Drawing.Color.Transparent
        '
        'TxtMoneda4
        '
        Me.TxtMoneda4.Location = New System.Drawing.Point(556, 456)
        Me.TxtMoneda4.Name = "TxtMoneda4"
        Me.TxtMoneda4.Size = New System.Drawing.Size(90, 20)
        Me.TxtMoneda4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtMoneda4.TabIndex = 38
        '
        'Label23
        '
        Me.Label23.Location = New System.Drawing.Point(8, 482)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(120, 20)
        Me.Label23.BackColor = System.Drawing.Color.Transparent
        '
        'TxtMoneda3
        '
        Me.TxtMoneda3.Location = New System.Drawing.Point(132, 480)
        Me.TxtMoneda3.Name = "TxtMoneda3"
        Me.TxtMoneda3.Size = New System.Drawing.Size(90, 20)
        Me.TxtMoneda3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtMoneda3.TabIndex = 39
        '
        'TxtMoneda2
        '
        Me.TxtMoneda2.Location = New System.Drawing.Point(226, 480)
        Me.TxtMoneda2.Name = "TxtMoneda2"
        Me.TxtMoneda2.Size = New System.Drawing.Size(90, 20)
        Me.TxtMoneda2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtMoneda2.TabIndex = 40
        '
        'dgDetalle
        '
        Me.dgDetalle.Location = New System.Drawing.Point(8, 504)
        Me.dgDetalle.Name = "dgDetalle"
        Me.dgDetalle.Size = New System.Drawing.Size(872, 150)
        Me.dgDetalle.TabIndex = 41
        Me.dgDetalle.CaptionVisible = False
        Me.dgDetalle.DataMember = ""
        Me.dgDetalle.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.dgDetalle.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        '
        'Panel2
        '
        Me.Panel2.Location = New System.Drawing.Point(8, 662)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(80, 24)
        Me.Panel2.TabIndex = 42
        '
        Me.TopLeftColor.Location = New System.Drawing.Point(0, 0)
        Me.TopLeftColor.Name = "TopLeftColor"
        Me.TopLeftColor.Size = New System.Drawing.Size(12, 12)
        Me.TopLeftColor.Color = System.Drawing.SystemColors.Control
        Me.TopLeftColor.Text = "ColorPicker1"
        Me.TopLeftColor.TextDisplayed = False
        '
        Me.BottomRightColor.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BottomRightColor.Location = New System.Drawing.Point(874, 688)
        Me.BottomRightColor.Name = "BottomRightColor"
        Me.BottomRightColor.Size = New System.Drawing.Size(12, 12)
        Me.BottomRightColor.Color = System.Drawing.SystemColors.Control
        Me.BottomRightColor.Text = "ColorPicker1"
        Me.BottomRightColor.TextDisplayed = False
        '
        Me.WinPopup1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.WinPopup1.Location = New System.Drawing.Point(652, 596)
        Me.WinPopup1.Name = "WinPopup1"
        Me.WinPopup1.Size = New System.Drawing.Size(230, 100)
        Me.WinPopup1.Visible = False
        '
        'OrdenTrabajoSolucion
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(888, 702)
        Me.Controls.Add(Me.WinPopup1)
        Me.Controls.Add(Me.Label35)
        Me.Controls.Add(Me.TextBox17)
        Me.Controls.Add(Me.Label36)
        Me.Controls.Add(Me.CheckBox1)
        Me.Controls.Add(Me.TextBox9)
        Me.Controls.Add(Me.TextBox8)
        Me.Controls.Add(Me.TextBox3)
        Me.Controls.Add(Me.TextBox7)
        Me.Controls.Add(Me.Fecha2)
        Me.Controls.Add(Me.Fecha1)
        Me.Controls.Add(Me.TextBox4)
        Me.Controls.Add(Me.TextBox2)
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.TextBox6)
        Me.Controls.Add(Me.TextBox5)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.BottomRightColor)
        Me.Controls.Add(Me.TopLeftColor)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Volcar1)
        Me.Controls.Add(Me.Borrar1)
        Me.Controls.Add(Me.Volcar2)
        Me.Controls.Add(Me.Borrar2)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.dgDetalle)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.cmdGrabar)
        Me.Controls.Add(Me.cmdModificar)
        Me.Controls.Add(Me.cmdEliminar)
        Me.Controls.Add(Me.cmdNuevo)
        Me.Controls.Add(Me.cmdPrimero)
        Me.Controls.Add(Me.cmdBuscar)
        Me.Controls.Add(Me.cmdCancelar)
        Me.Controls.Add(Me.cmdUltimo)
        Me.Controls.Add(Me.cmdSiguiente)
        Me.Controls.Add(Me.cmdAnterior)
        Me.Controls.Add(Me.Label18)
        Me.Controls.Add(Me.Label16)
        Me.Controls.Add(Me.Label17)
        Me.Controls.Add(Me.Label14)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.Label15)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.TextBox10)
        Me.Controls.Add(Me.TextBox11)
        Me.Controls.Add(Me.TxtMoneda1)
        Me.Controls.Add(Me.Label19)
        Me.Controls.Add(Me.Label20)
        Me.Controls.Add(Me.Label21)
        Me.Controls.Add(Me.cmdSolucion)
        Me.Controls.Add(Me.cmdProblema)
        Me.Controls.Add(Me.Label22)
        Me.Controls.Add(Me.cmdMostrar)
        Me.Controls.Add(Me.TxtMoneda2)
        Me.Controls.Add(Me.Label23)
        Me.Controls.Add(Me.TxtMoneda3)
        Me.Controls.Add(Me.cmdReporte)
        Me.Controls.Add(Me.Label24)
        Me.Controls.Add(Me.Label25)
        Me.Controls.Add(Me.Fecha3)
        Me.Controls.Add(Me.TextBox12)
        Me.Controls.Add(Me.TextBox13)
        Me.Controls.Add(Me.Label27)
        Me.Controls.Add(Me.Label26)
        Me.Controls.Add(Me.Label28)
        Me.Controls.Add(Me.Label29)
        Me.Controls.Add(Me.Fecha4)
        Me.Controls.Add(Me.TextBox14)
        Me.Controls.Add(Me.TextBox15)
        Me.Controls.Add(Me.Label30)
        Me.Controls.Add(Me.Label31)
        Me.Controls.Add(Me.TxtMoneda4)
        Me.Controls.Add(Me.Label32)
        Me.Controls.Add(Me.Fecha5)
        Me.Controls.Add(Me.Label33)
        Me.Controls.Add(Me.TextBox16)
        Me.Controls.Add(Me.Label34)
        Me.KeyPreview = True
        Me.Name = "OrdenTrabajoSolucion"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Solución de Orden de Trabajo"
        CType(Me.dgDetalle, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
