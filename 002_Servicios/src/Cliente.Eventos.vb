' Event handlers and helpers for a customer (Cliente) form. They move focus between fields with
' the arrow keys and check typed codes against company-scoped tables through Principal.funcion,
' passing Principal.EmpCodigo each time. They also open lookups with the asterisk key, fill the
' zone combo and the contact and bank-account grids, and bold the section button whose panel is
' showing. cmdGrabar.Enabled acts as a shared mode flag: TextBox1_Validated and
' TxtConta1_Validated branch on it, and the validation helpers receive it. dtContacto and dtDatos
' must be built by MakeTableContacto and MakeTableDatos, and dtZona must hold a table, before the
' loaders that read them run.
Imports System.Data
Imports System.Windows.Forms
Imports System.Data.OleDb
Imports TxtMoneda.TxtMoneda
Imports System.Drawing
Imports System.Drawing.Printing
Imports Reportes

Partial Public Class Cliente
   Inherits System.Windows.Forms.Form

   ''' <summary>
   ''' sentCliente returns the data tables for zones, contacts and bank accounts. sentFuncion is
   ''' used only by CheckBox5_Click; every other lookup goes through Principal.funcion.
   ''' </summary>
   Dim sentCliente As New SentClientes.Clientes
   Dim sentFuncion As New Funcion.Funcion

   ''' <summary>
   ''' Each loader replaces these tables with the table its query returns, so the grids and combo
   ''' end up bound to whichever instance was assigned last.
   ''' </summary>
   Dim dtZona As DataTable
   Dim dtContacto As DataTable
   Dim dtDatos As DataTable
   ''' <summary>
   ''' Holds the blank row that CargarZona appends after the zones.
   ''' </summary>
   Dim newrow1 As DataRow

   Friend WithEvents Panel3 As System.Windows.Forms.Panel
   Friend WithEvents TxtMoneda2 As TxtMoneda.TxtMoneda
   Friend WithEvents TxtMoneda1 As TxtMoneda.TxtMoneda
   Friend WithEvents Panel2 As System.Windows.Forms.Panel
   Friend WithEvents Fecha1 As Fecha.Fecha
   Friend WithEvents TextBox19 As System.Windows.Forms.TextBox
   Friend WithEvents Panel0 As System.Windows.Forms.Panel
   Friend WithEvents Panel1 As System.Windows.Forms.Panel
   Friend WithEvents Label74 As System.Windows.Forms.Label
   Friend WithEvents Panel4 As System.Windows.Forms.Panel
   Friend WithEvents Label31 As System.Windows.Forms.Label
   Friend WithEvents TxtConta1 As TextConta.TxtConta
   Friend WithEvents cmdVistaPrevia As System.Windows.Forms.Button
   Friend WithEvents cmdGrabar As System.Windows.Forms.Button
   Friend WithEvents cmdIdentificacion As System.Windows.Forms.Button
   Friend WithEvents cmdUbicacion As System.Windows.Forms.Button
   Friend WithEvents cmdObservacion As System.Windows.Forms.Button
   Friend WithEvents cmdVentas As System.Windows.Forms.Button
   Friend WithEvents FlatComboBox1 As vbWindowsUI.FlatComboBox
   Friend WithEvents TxtMoneda3 As TxtMoneda.TxtMoneda
   Friend WithEvents TextBox13 As System.Windows.Forms.TextBox
   Friend WithEvents Label14 As System.Windows.Forms.Label
   Friend WithEvents TextBox14 As System.Windows.Forms.TextBox
   Friend WithEvents Label21 As System.Windows.Forms.Label
   Friend WithEvents TextBox16 As System.Windows.Forms.TextBox
   Friend WithEvents TextBox18 As System.Windows.Forms.TextBox
   Friend WithEvents TextBox21 As System.Windows.Forms.TextBox
   Friend WithEvents Label40 As System.Windows.Forms.Label
   Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
   Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
   Friend WithEvents TextBox6 As System.Windows.Forms.TextBox
   Friend WithEvents Label24 As System.Windows.Forms.Label
   Friend WithEvents dgcontacto As System.Windows.Forms.DataGrid
   Friend WithEvents cmddatosctacte As System.Windows.Forms.Button
   Friend WithEvents Panel5 As System.Windows.Forms.Panel
   Friend WithEvents dgdatos As System.Windows.Forms.DataGrid
   Friend WithEvents TextBox22 As System.Windows.Forms.TextBox
   Friend WithEvents Label43 As System.Windows.Forms.Label
   Friend WithEvents TextBox23 As System.Windows.Forms.TextBox
   Friend WithEvents Label45 As System.Windows.Forms.Label
   Friend WithEvents TextBox24 As System.Windows.Forms.TextBox
   Friend WithEvents Label47 As System.Windows.Forms.Label
   Friend WithEvents TextBox25 As System.Windows.Forms.TextBox
   Friend WithEvents Label49 As System.Windows.Forms.Label
   Friend WithEvents CheckBox5 As System.Windows.Forms.CheckBox

   ''' <summary>
   ''' The arrow-key handlers form one vertical chain: TextBox18, TxtMoneda1, TxtMoneda2,
   ''' TxtMoneda3, TxtConta1, TextBox16, TextBox21, TextBox13. Each handler sets e.Handled so the
   ''' arrow key is not processed further by the control.
   ''' </summary>
   Private Sub TextBox16_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox16.KeyDown
      Select Case e.KeyCode
         Case Keys.Up
            TxtConta1.Focus()
            e.Handled = True

         Case Keys.Down
            TextBox21.Focus()
            e.Handled = True
      End Select
   End Sub

   Private Sub TextBox21_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox21.KeyDown
      Select Case e.KeyCode
         Case Keys.Up
            TextBox16.Focus()
            e.Handled = True

         Case Keys.Down
            TextBox13.Focus()
            e.Handled = True
      End Select
   End Sub

   Private Sub TxtConta1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtConta1.KeyDown
      Select Case e.KeyCode
         Case Keys.Up
            TxtMoneda3.Focus()
            e.Handled = True

         Case Keys.Down
            TextBox16.Focus()
            e.Handled = True
      End Select
   End Sub

   Private Sub TxtMoneda1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtMoneda1.KeyDown
      Select Case e.KeyCode
         Case Keys.Up
            TextBox18.Focus()
            e.Handled = True

         Case Keys.Down
            TxtMoneda2.Focus()
            e.Handled = True
      End Select
   End Sub

   Private Sub TxtMoneda2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtMoneda2.KeyDown
      Select Case e.KeyCode
         Case Keys.Up
            TxtMoneda1.Focus()
            e.Handled = True

         Case Keys.Down
            TxtMoneda3.Focus()
            e.Handled = True
      End Select
   End Sub

   Private Sub TxtMoneda3_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtMoneda3.KeyDown
      Select Case e.KeyCode
         Case Keys.Up
            TxtMoneda2.Focus()
            e.Handled = True

         Case Keys.Down
            TxtConta1.Focus()
            e.Handled = True
      End Select
   End Sub

   ''' <summary>
   ''' The code field is checked first by crear_validated_codigo, which receives cmdGrabar, TextBox1
   ''' and TextBox2. The result text is shown through Principal.Mensaje.
   ''' </summary>
   Private Sub TextBox1_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox1.Validated

      Principal.Mensaje(Principal.funcion.crear_validated_codigo(Me.cmdGrabar, Me.TextBox1, Me.TextBox2, "CODCLIENTE", "CLIENTES", "NUMCLIENTE", Principal.EmpCodigo))
      ' With cmdGrabar disabled the form is not in save mode, so the typed code is resolved
      ' against CLIENTES and the form is filled from it instead.
      If cmdGrabar.Enabled = False Then
         ' A new Button and Label, not placed on the form, are handed to the lookup. Whatever it
         ' sets on them never reaches cmdGrabar or a visible label.
         Dim bot As New Button
         Dim label As New Label
         Principal.mensaje(Principal.funcion.validacion_codigo_tabla_dependiente(bot, TextBox1, label, "CODCLIENTE", "CLIENTES", "RTRIM(APELLIDO)", "NUMCLIENTE", Principal.EmpCodigo))
         ' Val turns the Tag text into a number. Text that does not start with digits gives 0.
         AsignarDataBindsBuscar(Val(TextBox1.Tag))
      End If

   End Sub
   Private Sub TextBox4_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox4.Validated

   End Sub
   Private Sub TextBox5_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox5.Validated

   End Sub
   ''' <summary>
   ''' Fecha1 and Fecha2 hold their own validation message; these handlers only display it.
   ''' </summary>
   Private Sub Fecha1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Fecha1.Validated
      Principal.Mensaje(Fecha1.Mensaje)
   End Sub
   Private Sub Fecha2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Fecha2.Validated
      Principal.Mensaje(Fecha2.Mensaje)
   End Sub
   Private Sub TextBox19_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox19.Validated
      ' Each dependent-code check below uses the same argument order: the save button, the code
      ' box, the label for the description, a CODxxx column, the table, a DESxxx column, a NUMxxx
      ' column and the company code.
      Principal.Mensaje(Principal.funcion.validacion_codigo_tabla_dependiente(Me.cmdGrabar, Me.TextBox19, Me.Label74, "CODTIPOCLIENTE", "TIPOCLIENTE", "DESTIPOCLIENTE", "NUMTIPOCLIENTE", Principal.EmpCodigo))
   End Sub
   Private Sub TextBox6_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox6.Validated
      Principal.Mensaje(Principal.funcion.validacion_codigo_tabla_dependiente(Me.cmdGrabar, Me.TextBox6, Me.Label24, "CODLISTA", "TIPOLISTA", "DESLISTA", "NUMLISTA", Principal.EmpCodigo))
   End Sub
   Private Sub TextBox13_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox13.Validated
      Principal.Mensaje(Principal.funcion.validacion_codigo_tabla_dependiente(Me.cmdGrabar, Me.TextBox13, Me.Label14, "CODCOBRADOR", "COBRADOR", "DESCOBRADOR", "NUMCOBRADOR", Principal.EmpCodigo))
   End Sub
   Private Sub TextBox14_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox14.Validated
      Principal.Mensaje(Principal.funcion.validacion_codigo_tabla_dependiente(Me.cmdGrabar, Me.TextBox14, Me.Label21, "CODVENDEDOR", "VENDEDOR", "DESVENDEDOR", "NUMVENDEDOR", Principal.EmpCodigo))
   End Sub

   Private Sub TextBox23_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox23.Validated
      Principal.Mensaje(Principal.funcion.validacion_codigo_tabla_dependiente(Me.cmdGrabar, Me.TextBox23, Me.Label45, "CODCHOFER", "CHOFERES", "DESCHOFER", "NUMCHOFER", Principal.EmpCodigo))
   End Sub
   Private Sub TextBox22_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox22.Validated
      Principal.Mensaje(Principal.funcion.validacion_codigo_tabla_dependiente(Me.cmdGrabar, Me.TextBox22, Me.Label43, "CODZONA", "ZONA", "DESZONA", "NUMZONA", Principal.EmpCodigo))
   End Sub

   Private Sub TextBox21_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox21.Validated
      Principal.Mensaje(Principal.funcion.validacion_codigo_tabla_dependiente(Me.cmdGrabar, Me.TextBox21, Me.Label40, "CODSUCURSAL", "SUCURSAL", "DESSUCURSAL", "NUMSUCURSAL", Principal.EmpCodigo))
   End Sub
   Private Sub TxtConta1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtConta1.Validated
      ' Tag is assigned the lookup result even when cmdGrabar is disabled. Only the follow-up
      ' below depends on the mode.
      TxtConta1.Tag = Principal.funcion.Validar_Tabla("CODPLANCUENTA", "PLANCUENTAS", "NUMPLANCUENTA", TxtConta1.Cuenta, Principal.EmpCodigo)

      ' The reset and the description are done only while cmdGrabar is enabled.
      If cmdGrabar.Enabled Then
         ' A result of 0 is treated as "not found": the account box is reset, its description
         ' cleared and "Código no existe" shown.
         If TxtConta1.Tag = 0 Then
            TxtConta1.Reset = True
            Label31.Text = ""
            Principal.Mensaje("Código no existe")
         Else
            ' The found account is written back into the control, and its description is read
            ' using the Tag key just stored.
            TxtConta1.SetText(TxtConta1.Cuenta)
            Label31.Text = Principal.funcion.Descripcion_Tabla("DESPLANCUENTA", "PLANCUENTAS", "CODPLANCUENTA", TxtConta1.Tag, Principal.EmpCodigo)
         End If
      End If
   End Sub

   ''' <summary>
   ''' One handler serves all six panels. Any visibility change re-evaluates every pair:
   ''' Panel0/cmdVistaPrevia, Panel1/cmdIdentificacion, Panel2/cmdUbicacion, Panel3/cmdVentas,
   ''' Panel4/cmdObservacion, Panel5/cmddatosctacte. The button of each visible panel is bold and
   ''' the rest regular, and a new Font is created on every pass.
   ''' </summary>
   Private Sub Panel_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Panel0.VisibleChanged, Panel1.VisibleChanged, Panel2.VisibleChanged, Panel3.VisibleChanged, Panel4.VisibleChanged, Panel5.VisibleChanged
      If Panel0.Visible = True Then
         Me.cmdVistaPrevia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Bold)
      Else
         Me.cmdVistaPrevia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular)
      End If

      If Panel1.Visible = True Then
         Me.cmdIdentificacion.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Bold)
      Else
         Me.cmdIdentificacion.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular)
      End If

      If Panel2.Visible = True Then
         Me.cmdUbicacion.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Bold)
      Else
         Me.cmdUbicacion.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular)
      End If
      If Panel3.Visible = True Then
         Me.cmdVentas.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Bold)
      Else
         Me.cmdVentas.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular)
      End If
      If Panel4.Visible = True Then
         Me.cmdObservacion.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Bold)
      Else
         Me.cmdObservacion.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular)
      End If
      If Panel5.Visible = True Then
         Me.cmddatosctacte.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Bold)
      Else
         Me.cmddatosctacte.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular)
      End If
   End Sub
   ''' <summary>
   ''' Reloads the zones and adds a trailing blank entry (CODIGO 0, empty description) that the
   ''' combo selects by default.
   ''' </summary>
   Private Sub CargarZona()

      ' dtZona must already refer to a table before the first call, because its Rows are read
      ' before the new table is assigned.
      If dtZona.Rows.Count > 0 Then
         dtZona.Rows.Clear()
      End If

      dtZona = sentCliente.Zona(Principal.EmpCodigo)
      Dim I As Integer = dtZona.Rows.Count + 1
      newrow1 = dtZona.NewRow
      dtZona.Rows.Add(newrow1)
      dtZona.Rows(I - 1)("CODIGO") = 0
      dtZona.Rows(I - 1)("DESCRIPCION") = ""
      FlatComboBox1.DataSource = dtZona
      FlatComboBox1.ValueMember = "CODIGO"
      FlatComboBox1.DisplayMember = "DESCRIPCION"
      ' Selects the last item, which is the blank row. With 5 zones, Items.Count is 6 and
      ' SelectedIndex becomes 5.
      FlatComboBox1.SelectedIndex = FlatComboBox1.Items.Count - 1

   End Sub
   ''' <summary>
   ''' Loads the contacts of the customer whose key is in TextBox1.Tag. The style is reapplied on
   ''' both branches. dtContacto must already exist, as built by MakeTableContacto.
   ''' </summary>
   Private Sub cargadetalle()


      Dim ds As New DataSet
      If dtContacto.Rows.Count > 0 Then
         dtContacto.Rows.Clear()
      End If
      ' A result greater than 0 from Validar_Tabla on NOMBRECONTACTO2 is taken to mean the
      ' customer has contacts to load.
      If Principal.funcion.Validar_Tabla("CODNOMBRECONTACTO2", "NOMBRECONTACTO2", "CODCLIENTE", TextBox1.Tag, Principal.EmpCodigo) > 0 Then
         dtContacto = sentCliente.CargoContacto(TextBox1.Tag, Principal.EmpCodigo)
         dgcontacto.DataSource = dtContacto
         MakeTableStyle()
      Else
         MakeTableStyle()
      End If
   End Sub
   ''' <summary>
   ''' Same pattern as cargadetalle, for the customer's bank accounts in CLIENTESCTABANCARIA.
   ''' </summary>
   Private Sub cargardatosctacte()


      Dim ds As New DataSet
      ' Rows.Clear runs unconditionally, so dtDatos must already refer to a table, as created by
      ' MakeTableDatos.
      dtDatos.Rows.Clear()
      If Principal.funcion.Validar_Tabla("CODCLIENTE", "CLIENTESCTABANCARIA", "CODCLIENTE", TextBox1.Tag, Principal.EmpCodigo) > 0 Then
         dtDatos = sentCliente.DatosCtaCte(TextBox1.Tag, Principal.EmpCodigo)
         dgdatos.DataSource = dtDatos
         MakeTableStyleDatos()
      Else
         MakeTableStyleDatos()
      End If
   End Sub

   ''' <summary>
   ''' Creates the empty contact table (CODIGO as Long, NOMBRE and CARGO as String). It must run
   ''' before cargadetalle reads dtContacto.Rows.
   ''' </summary>
   Private Sub MakeTableContacto()
      'aqui se le halla el crear los campos de la taba para 
      'poder cargar los campos de la consula y luego enviar 
      'el data table en el dataset desde el bao de datos

      dtContacto = New DataTable("dtContacto")
      dtContacto.Clear()
      Dim Col1 As New DataColumn("CODIGO", GetType(Long))
      Dim Col2 As New DataColumn("NOMBRE", GetType(String))
      Dim Col3 As New DataColumn("CARGO", GetType(String))

      dtContacto.Columns.Add(Col1)
      dtContacto.Columns.Add(Col2)
      dtContacto.Columns.Add(Col3)
   End Sub
   ''' <summary>
   ''' Creates the empty bank-account table with CODIGO as Long and BANCO, TITULAR and CUENTA as
   ''' String. It must run before cargardatosctacte.
   ''' </summary>
   Private Sub MakeTableDatos()
      'aqui se le halla el crear los campos de la taba para 
      'poder cargar los campos de la consula y luego enviar 
      'el data table en el dataset desde el bao de datos

      dtDatos = New DataTable("dtDatos")
      dtDatos.Clear()
      Dim Col1 As New DataColumn("CODIGO", GetType(Long))
      Dim Col2 As New DataColumn("BANCO", GetType(String))
      Dim Col3 As New DataColumn("TITULAR", GetType(String))
      Dim Col4 As New DataColumn("CUENTA", GetType(String))


      dtDatos.Columns.Add(Col1)
      dtDatos.Columns.Add(Col2)
      dtDatos.Columns.Add(Col3)
      dtDatos.Columns.Add(Col4)
   End Sub
   ''' <summary>
   ''' Column widths are 80 + 350 + 239 = 669 pixels, the same total as the account grid in
   ''' MakeTableStyleDatos.
   ''' </summary>
   Private Sub MakeTableStyle()
      Dim TableStyle As New DataGridTableStyle
      TableStyle.MappingName = "CONTACTO"
      TableStyle.HeaderBackColor = Color.DarkSeaGreen
      TableStyle.HeaderForeColor = Color.White
      'Configurar las columnas

      ' -------------------------------------------
      Dim Col1 As New DataGridTextBoxColumn
      Col1.MappingName = "Codigo"
      Col1.HeaderText = "CODIGO"
      Col1.Width = 80

      ' -------------------------------------------
      Dim Col2 As New DataGridTextBoxColumn
      Col2.MappingName = "Nombre"
      Col2.HeaderText = "NOMBRE"
      Col2.Width = 350

      ' -------------------------------------------
      Dim Col3 As New DataGridTextBoxColumn
      Col3.MappingName = "Cargo"
      Col3.HeaderText = "CARGO"
      Col3.Width = 239

      TableStyle.GridColumnStyles.Add(Col1)
      TableStyle.GridColumnStyles.Add(Col2)
      TableStyle.GridColumnStyles.Add(Col3)

      ' Clearing first keeps repeated calls from stacking styles. The DataGrid styles collection
      ' rejects a second style with the same mapping name.
      dgcontacto.TableStyles.Clear()
      dgcontacto.TableStyles.Add(TableStyle)

      ' The contact grid is display-only; contacts are not edited in this grid.
      dgcontacto.ReadOnly = True
   End Sub
   ''' <summary>
   ''' Only BANCO, TITULAR and CUENTA get column styles (150 + 280 + 239 = 669 pixels). The table's
   ''' CODIGO column has none.
   ''' </summary>
   Private Sub MakeTableStyleDatos()
      Dim TableStyle As New DataGridTableStyle
      TableStyle.MappingName = "DATOS"
      TableStyle.HeaderBackColor = Color.DarkSeaGreen
      TableStyle.HeaderForeColor = Color.White
      'Configurar las columnas

      ' -------------------------------------------
      Dim Col1 As New DataGridTextBoxColumn
      Col1.MappingName = "BANCO"
      Col1.HeaderText = "BANCO"
      Col1.Width = 150

      ' -------------------------------------------
      Dim Col2 As New DataGridTextBoxColumn
      Col2.MappingName = "TITULAR"
      Col2.HeaderText = "TITULAR"
      Col2.Width = 280

      ' -------------------------------------------
      Dim Col3 As New DataGridTextBoxColumn
      Col3.MappingName = "CUENTA"
      Col3.HeaderText = "CUENTA"
      Col3.Width = 239

      TableStyle.GridColumnStyles.Add(Col1)
      TableStyle.GridColumnStyles.Add(Col2)
      TableStyle.GridColumnStyles.Add(Col3)

      dgdatos.TableStyles.Clear()
      dgdatos.TableStyles.Add(TableStyle)

      dgdatos.ReadOnly = True
   End Sub


   Private Sub TextBox23_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox23.TextChanged

   End Sub

   Private Sub TextBox18_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox18.TextChanged

   End Sub

   Private Sub Panel3_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Panel3.Paint

   End Sub

   Private Sub TextBox24_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox24.TextChanged

   End Sub

   ''' <summary>
   ''' Characters not found in Principal.StringCadena are dropped. Enter and asterisk are acted on
   ''' only if that string contains them.
   ''' </summary>
   Private Sub TextBox24_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox24.KeyPress
      Dim keyAscii As Short = Asc(e.KeyChar)

      ' keyAscii = 0 marks the key as rejected. The check at the end then sets e.Handled so the
      ' character is not typed.
      If InStr(Principal.StringCadena, Chr(keyAscii)) = 0 Then
         keyAscii = 0
      Else
         ' Enter moves to TxtMoneda1 but keyAscii is left at 13, so the keystroke itself is not
         ' suppressed.
         If keyAscii = 13 Then
            Me.TxtMoneda1.Focus()
         End If

         If keyAscii = 42 Then
            ' The asterisk opens the route lookup. Its choice comes back through
            ' Campo_clave_tablas, Campo_numero_tablas and Campo_descripcion_tablas.
            Buscar_Tabla("RUTAS", "DESRUTA", "CODRUTA", "NUMRUTA", "Buscar Ruta", "", "", "", "", "", "", "", "", "", "", "", "")

            ' A key of 0 is treated as no selection, and the box is left untouched.
            If Campo_clave_tablas <> 0 Then
               Me.TextBox24.Tag = Campo_clave_tablas
               Me.TextBox24.Text = Campo_numero_tablas
               Me.Label47.Text = Campo_descripcion_tablas

            End If

            ' Clearing keyAscii keeps the asterisk itself from being typed into the box.
            keyAscii = 0
         End If
      End If
      If keyAscii = 0 Then
         e.Handled = True
      End If
   End Sub

   Private Sub TextBox24_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox24.KeyDown
      Select Case e.KeyCode
         Case Keys.Up
            TextBox18.Focus()
            e.Handled = True
         Case Keys.Down
            TxtMoneda1.Focus()
            e.Handled = True
      End Select
   End Sub

   Private Sub TextBox24_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox24.Validated
      Principal.Mensaje(Principal.funcion.validacion_codigo_tabla_dependiente(Me.cmdGrabar, Me.TextBox24, Me.Label47, "CODRUTA", "RUTAS", "DESRUTA", "NUMRUTA", Principal.EmpCodigo))
   End Sub


   Private Sub TextBox25_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox25.Validated
      Principal.Mensaje(Principal.funcion.validacion_codigo_tabla_dependiente(Me.cmdGrabar, Me.TextBox25, Me.Label49, "CODRUBROCLIENTE", "RUBROCLIENTE", "DESRUBROCLIENTE", "NUMRUBROCLIENTE", Principal.EmpCodigo))

   End Sub

   ''' <summary>
   ''' Same filtering as TextBox24_KeyPress, but Enter switches sections and is also swallowed.
   ''' </summary>
   Private Sub TextBox25_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox25.KeyPress

      Dim keyAscii As Short = Asc(e.KeyChar)
      If (InStr(Principal.StringCadena, Chr(keyAscii)) = 0) Then
         keyAscii = 0
      Else
         If keyAscii = 13 Then
            ' Enter shows only the identification panel among Panel0 to Panel4 and leaves Panel5
            ' as it was. Panel_VisibleChanged then bolds cmdIdentificacion.
            Me.Panel0.Visible = False
            Me.Panel1.Visible = True
            Me.Panel2.Visible = False
            Me.Panel3.Visible = False
            Me.Panel4.Visible = False

            Me.Fecha1.Focus()
            ' Setting 0 here makes the check below swallow the Enter key.
            keyAscii = 0
         End If

         If keyAscii = 42 Then
            Buscar_Tabla("RUBROCLIENTE", "DESRUBROCLIENTE", "CODRUBROCLIENTE", "NUMRUBROCLIENTE", "Buscar Tipo de Cliente", "", "", "", "", "", "", "", "", "", "", "", "")

            If Not Campo_clave_tablas = 0 Then

               Me.TextBox25.Tag = Campo_clave_tablas
               Me.TextBox25.Text = Campo_numero_tablas
               ' Unlike TextBox24, the description is read again from RUBROCLIENTE by the selected
               ' key instead of taken from Campo_descripcion_tablas.
               Me.Label49.Text = Principal.funcion.Descripcion_Tabla("DESRUBROCLIENTE", "RUBROCLIENTE", "CODRUBROCLIENTE", Campo_clave_tablas, Principal.EmpCodigo)

            End If

            keyAscii = 0
         End If
      End If
      If keyAscii = 0 Then
         e.Handled = True
      End If

   End Sub

   ''' <summary>
   ''' Up and Down from TextBox25 lead to TextBox6 and TextBox1, linking the rubro field into the
   ''' upper part of the chain.
   ''' </summary>
   Private Sub TextBox25_KeyDown1(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox25.KeyDown
      Select Case e.KeyCode
         Case Keys.Up
            TextBox6.Focus()
            e.Handled = True
         Case Keys.Down
            TextBox1.Focus()
            e.Handled = True
      End Select
   End Sub
   ''' <summary>
   ''' Only checking the box is verified; clearing it is always allowed.
   ''' </summary>
   Private Sub CheckBox5_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBox5.Click
      If CheckBox5.Checked Then
         ' Counts VENTASCONFIG rows whose CLIENTE matches this customer's key. For example, a
         ' count of 1 refuses the wholesale (MAYORISTA) flag and unchecks the box.
         Dim reg As Integer = sentFuncion.Validar_Tabla("CODCONFIG", "VENTASCONFIG", "CLIENTE", TextBox1.Tag, Principal.EmpCodigo)
         If reg > 0 Then
            Principal.Mensaje("No puede establecer este cliente como MAYORISTA")
            CheckBox5.Checked = False
         End If
      End If
   End Sub
End Class
