' Keyboard handling for the reception part of the work-order form. KeyPress handlers drop any
' character missing from StringCadena, turn Enter into a move to the next field, and turn '*' into
' a lookup ('+' on TextBox4 calls CargarCliente). KeyDown handlers let the Up and Down arrows walk
' one ring of fields. Lookups go through Buscar_Tabla and read the chosen row back from the shared
' Campo_clave_tablas, Campo_numero_tablas and Campo_descripcion_tablas fields. TextBox13.Tag holds
' the chosen reception and narrows the technician, client and service lookups when non-zero.
' Validated handlers report through Mensaje, and TextBox2's also fetches this machine's printer
' and next receipt number.
Option Strict Off
Option Explicit On

Partial Public Class OrdenTrabajo
	Inherits System.Windows.Forms.Form

	Private Sub TextBox7_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles TextBox7.KeyPress
		' The key is read as its character code. Setting KeyAscii to 0 marks the keystroke as
		' swallowed, and the last line turns that into Handled = True.
		Dim KeyAscii As Short = Asc(eventArgs.KeyChar)

		' A character not found in StringCadena is dropped. The same filter opens the KeyPress
		' handler of every text box here.
		If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
			KeyAscii = 0
		Else
			' Enter (13) moves on to Fecha3 and is consumed.
			If KeyAscii = 13 Then
				Fecha3.Focus()
				KeyAscii = 0
			End If
			' '*' (42) opens the technician lookup. With no reception chosen (TextBox13.Tag = 0)
			' it lists technicians flagged RECEPCION = 1. Otherwise it lists only the technician
			' recorded on that reception, through the join with OTRECEPCION.
			If KeyAscii = 42 Then
				If TextBox13.Tag = 0 Then
					Buscar_Tabla("OTTECNICO", "DESTECNICO", "CODTECNICO", "NUMTECNICO", "Buscar Técnico", "RECEPCION = 1 AND CODEMPRESA = ", "", "", "", "", "", "", "", "", "", "", "")
				Else
					Buscar_Tabla("OTRECEPCION R INNER JOIN OTTECNICO T ON R.CODTECNICO = T.CODTECNICO", "T.DESTECNICO", "R.CODTECNICO", "T.NUMTECNICO", "Buscar Técnico", "R.CODRECEPCION = " & TextBox13.Tag & " AND R.CODEMPRESA = ", "", "", "", "", "", "", "", "", "", "", "")
				End If
				' Buscar_Tabla returns its pick through shared fields. A zero key means nothing
				' was chosen, so the field keeps its old key, number and label.
				If Campo_clave_tablas <> 0 Then
					TextBox7.Tag = Campo_clave_tablas
					TextBox7.Text = Campo_numero_tablas
					Label15.Text = Campo_descripcion_tablas
				End If
				KeyAscii = 0
			End If
		End If
		If KeyAscii = 0 Then eventArgs.Handled = True
	End Sub

	Private Sub TextBox4_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles TextBox4.KeyPress
		Dim KeyAscii As Short = Asc(eventArgs.KeyChar)

		If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
			KeyAscii = 0
		Else
			' Enter moves to the service-type field. KeyAscii is not zeroed on this path, so the
			' keystroke is not marked handled.
			If KeyAscii = 13 Then
				TextBox11.Focus()
			End If
			If KeyAscii = 42 Then
				' With a reception chosen, the list is narrowed to the client already on that
				' reception and in TextBox4.Tag. Otherwise all clients are searched, with name,
				' ID, tax number and entry date as extra columns.
				If TextBox13.Tag = 0 Then
					Buscar_Tabla("CLIENTES", "APELLIDO", "CODCLIENTE", "NUMCLIENTE", "Buscar Clientes", "", "", "", "NOMBRE", "Nombre", "NUMCEDULA", "DNI", "RUC", "RUC", "FECHAINGRESO", "Fecha de Ingreso", "")
				Else
					Buscar_Tabla("OTRECEPCION R INNER JOIN CLIENTES C ON R.CODCLIENTE = C.CODCLIENTE", "C.APELLIDO", "C.CODCLIENTE", "C.NUMCLIENTE", "Buscar Clientes", "R.CODRECEPCION = " & TextBox13.Tag & " AND R.CODCLIENTE = " & TextBox4.Tag & " AND R.CODEMPRESA =", "", "", "C.NOMBRE", "Nombre", "C.NUMCEDULA", "C.DNI", "C.RUC", "C.RUC", "C.FECHAINGRESO", "Fecha de Ingreso", "")
				End If
				If Campo_clave_tablas <> 0 Then
					TextBox4.Tag = Campo_clave_tablas
					TextBox4.Text = Campo_numero_tablas
					' The label shows surname and name, each trimmed and joined by a space, read
					' from CLIENTES by the chosen key. DatosCliente is then called with the same
					' key.
					Label18.Text = funcion.Descripcion_Tabla("RTRIM(APELLIDO) +' '+ RTRIM(NOMBRE)", "CLIENTES", "CODCLIENTE", Campo_clave_tablas, EmpCodigo)
					DatosCliente(CLng(Campo_clave_tablas))
					' codCliente remembers the client last confirmed. Only when the pick differs
					' are codProducto, the service type (TextBox11, Label26) and the warranty
					' serial (TextBox9) reset, so picking the same client again keeps them.
					If Not codCliente = TextBox4.Tag Then
						codCliente = TextBox4.Tag
						codProducto = 0
						TextBox9.Tag = ""
						TextBox9.Text = ""
						TextBox11.Tag = 0
						TextBox11.Text = ""
						Label26.Text = ""
					End If
				End If
				KeyAscii = 0
			End If
			' '+' (43) calls CargarCliente instead of a lookup.
			If KeyAscii = 43 Then
				CargarCliente()
				KeyAscii = 0
			End If
		End If
		If KeyAscii = 0 Then eventArgs.Handled = True
	End Sub

	Private Sub TextBox3_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles TextBox3.KeyPress
		Dim KeyAscii As Short = Asc(eventArgs.KeyChar)

		If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
			KeyAscii = 0
		Else
			If KeyAscii = 13 Then
				' When TextBox8 is hidden, Enter goes straight to Fecha4, passing over both
				' TextBox8 and TextBox9.
				If TextBox8.Visible Then
					TextBox8.Focus()
					KeyAscii = 0
				Else
					Fecha4.Focus()
					KeyAscii = 0
				End If
			End If
		End If
		If KeyAscii = 0 Then eventArgs.Handled = True
	End Sub

	Private Sub TextBox8_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles TextBox8.KeyPress
		Dim KeyAscii As Short = Asc(eventArgs.KeyChar)

		If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
			KeyAscii = 0
		Else
			If KeyAscii = 13 Then
				TextBox9.Focus()
				KeyAscii = 0
			End If
		End If
		If KeyAscii = 0 Then eventArgs.Handled = True
	End Sub

	Private Sub TextBox9_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles TextBox9.KeyPress
		Dim KeyAscii As Short = Asc(eventArgs.KeyChar)

		If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
			KeyAscii = 0
		Else
			If KeyAscii = 13 Then
				Fecha4.Focus()
				KeyAscii = 0
			End If
			If KeyAscii = 42 Then
				' The warranty lookup inner-joins sold warranty items to products. It uses left
				' joins for the sale and the end client, so rows with no invoice or client still
				' appear, with empty text from ISNULL.
				Buscar_Tabla("VENTASGARANTIA AS VG INNER JOIN PRODUCTOS AS P ON VG.CODPRODUCTO = P.CODPRODUCTO LEFT OUTER JOIN VENTAS AS V ON VG.CODVENTA = V.CODVENTA LEFT OUTER JOIN CLIENTES C ON C.CODCLIENTE = VG.CODCLIENTEFINAL", "RTRIM(P.CODIGOBARRA) + ' - ' + RTRIM(P.DESPRODUCTO) ", "VG.CODVTAGARANTIA", "VG.SERIE", "Buscar Ventas Garantía", "VG.CODEMPRESA = ", "", "", "ISNULL(V.NUMVENTA, '')", "Nro. de Factura", "ISNULL(RTRIM(C.APELLIDO) + ' ' + RTRIM(C.NOMBRE), '')", "Cliente", "", "", "", "", "")
				If Campo_clave_tablas <> 0 Then
					' Both Tag and Text take Campo_numero_tablas, read from the VG.SERIE column,
					' not the key. TextBox9.Tag therefore holds text, and the other handlers reset
					' it to an empty string.
					TextBox9.Tag = Campo_numero_tablas
					TextBox9.Text = Campo_numero_tablas
				End If
				KeyAscii = 0
			End If
		End If
		If KeyAscii = 0 Then eventArgs.Handled = True
	End Sub

	Private Sub TextBox5_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles TextBox5.KeyPress
		Dim KeyAscii As Short = Asc(eventArgs.KeyChar)

		If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
			KeyAscii = 0
		Else
			If KeyAscii = 13 Then
				TextBox6.Focus()
				KeyAscii = 0
			End If
		End If
		If KeyAscii = 0 Then eventArgs.Handled = True
	End Sub

	Private Sub TextBox6_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles TextBox6.KeyPress
		Dim KeyAscii As Short = Asc(eventArgs.KeyChar)

		If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
			KeyAscii = 0
		Else
			If KeyAscii = 13 Then
				' Enter on an empty TextBox6 ends detail entry: focus goes to cmdGrabar when
				' saving is enabled, else to cmdNuevo. Enter on non-empty text calls
				' AgregarDetalle.
				If TextBox6.Text = "" Then
					If cmdGrabar.Enabled Then
						cmdGrabar.Focus()
					Else
						cmdNuevo.Focus()
					End If
				Else
					AgregarDetalle()
				End If
				KeyAscii = 0
			End If
		End If
		If KeyAscii = 0 Then eventArgs.Handled = True
	End Sub

	Private Sub DateTimePicker1_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles DateTimePicker1.KeyPress
		Dim KeyAscii As Short = Asc(eventArgs.KeyChar)

		' Date pickers get no character filter. Enter only moves focus, and the key is not marked
		' handled.
		If KeyAscii = 13 Then TextBox4.Focus()
	End Sub

	Private Sub DateTimePicker2_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles DateTimePicker2.KeyPress
		Dim KeyAscii As Short = Asc(eventArgs.KeyChar)

		If KeyAscii = 13 Then TextBox12.Focus()
	End Sub

	Private Sub TextBox11_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles TextBox11.KeyPress
		Dim KeyAscii As Short = Asc(eventArgs.KeyChar)

		If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
			KeyAscii = 0
		Else
			If KeyAscii = 13 Then
				TextBox3.Focus()
			End If
			If KeyAscii = 42 Then
				' A positive TextBox13.Tag limits the pick to service types already on the chosen
				' reception's detail lines; otherwise all types are listed. Both lists show the
				' record date as dd/mm/yyyy (style 103).
				If TextBox13.Tag > 0 Then
					Buscar_Tabla("OTRECEPCIONDETALLE RD INNER JOIN TIPOSERVICIO TS ON RD.CODTIPOSERVICIO = TS.CODTIPOSERVICIO", "TS.DESTIPOSERVICIO", "RD.CODTIPOSERVICIO", "TS.NUMTIPOSERVICIO", "Buscar Productos", "RD.CODRECEPCION = " & TextBox13.Tag & " AND TS.CODEMPRESA = ", "", "", "CONVERT(VARCHAR, FECGRA, 103)", "Ingreso", "", "", "", "", "", "", "")
				Else
					Buscar_Tabla("TIPOSERVICIO", "DESTIPOSERVICIO", "CODTIPOSERVICIO", "NUMTIPOSERVICIO", "Buscar Tipo Servicio", "", "", "", "CONVERT(VARCHAR, FECGRA, 103)", "Ingreso", "", "", "", "", "", "", "")
				End If
				If Campo_clave_tablas <> 0 Then
					TextBox11.Tag = Campo_clave_tablas
					TextBox11.Text = Campo_numero_tablas
					Label26.Text = Campo_descripcion_tablas
					' codProducto tracks the last confirmed service type. A different type clears
					' the warranty serial in TextBox9.
					If Not codProducto = TextBox11.Tag Then
						codProducto = TextBox11.Tag
						TextBox9.Tag = ""
						TextBox9.Text = ""
					End If
				End If
				KeyAscii = 0
			End If
		End If
		If KeyAscii = 0 Then eventArgs.Handled = True
	End Sub

	Private Sub TextBox12_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles TextBox12.KeyPress
		Dim KeyAscii As Short = Asc(eventArgs.KeyChar)

		If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
			KeyAscii = 0
		Else
			If KeyAscii = 13 Then
				TextBox5.Focus()
				KeyAscii = 0
			End If
			If KeyAscii = 42 Then
				' Unlike TextBox7, this technician lookup is filtered only by CODEMPRESA, with no
				' RECEPCION flag or reception filter.
				Buscar_Tabla("OTTECNICO", "DESTECNICO", "CODTECNICO", "NUMTECNICO", "Buscar Técnico", "CODEMPRESA = ", "", "", "", "", "", "", "", "", "", "", "")
				If Campo_clave_tablas <> 0 Then
					TextBox12.Tag = Campo_clave_tablas
					TextBox12.Text = Campo_numero_tablas
					Label28.Text = Campo_descripcion_tablas
				End If
				KeyAscii = 0
			End If
		End If
		If KeyAscii = 0 Then eventArgs.Handled = True
	End Sub

	Private Sub TextBox13_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles TextBox13.KeyPress
		Dim KeyAscii As Short = Asc(eventArgs.KeyChar)

		If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
			KeyAscii = 0
		Else
			If KeyAscii = 13 Then
				TextBox7.Focus()
				KeyAscii = 0
			End If
			If KeyAscii = 42 Then
				' The reception lookup shows "number / receipt type" as the description and the
				' reception date (dd/mm/yyyy) in the number column. Branch, client and technician
				' appear as extra columns.
				Buscar_Tabla("OTRECEPCION R INNER JOIN TIPOCOMPROBANTE TC ON R.CODCOMPROBANTE = TC.CODCOMPROBANTE INNER JOIN SUCURSAL S ON R.CODSUCURSAL = S.CODSUCURSAL INNER JOIN CLIENTES CL ON R.CODCLIENTE = CL.CODCLIENTE INNER JOIN OTTECNICO T ON R.CODTECNICO = T.CODTECNICO", "CAST(R.NUMRECEPCION AS VARCHAR)+' / '+TC.NUMTIPOCOMPRO ", "CODRECEPCION", "CONVERT(VARCHAR(10), R.FECHARECEPCION, 103)", "Buscar Recepción", "R.CODEMPRESA = ", "", "", "NUMSUCURSAL", "Sucursal", "RTRIM(CL.APELLIDO)+' '+RTRIM(CL.NOMBRE)", "Cliente", "T.DESTECNICO", "Recepción", "", "", "")
				If Campo_clave_tablas <> 0 Then
					' The key goes to Tag, which the other lookups test to narrow their lists.
					' Text is then re-read as NUMRECEPCION through Validar_Tabla, because the
					' lookup's number column held the date.
					TextBox13.Tag = Campo_clave_tablas
					TextBox13.Text = funcion.Validar_Tabla("NUMRECEPCION", "OTRECEPCION", "CODRECEPCION", CStr(TextBox13.Tag), CStr(EmpCodigo))
				End If
				KeyAscii = 0
			End If
		End If
		If KeyAscii = 0 Then eventArgs.Handled = True
	End Sub

	''' <summary>
	''' Up and Down walk one closed ring: TextBox1, TextBox2, Fecha1, Fecha2, TextBox13, TextBox7,
	''' Fecha3, DateTimePicker1, TextBox4, TextBox11, TextBox3, TextBox8, TextBox9, Fecha4,
	''' DateTimePicker2, TextBox12, TextBox5, TextBox6, then back to TextBox1. Each handler names
	''' only its two neighbours, so inserting a field means editing both neighbours' handlers.
	''' </summary>
	Private Sub TextBox1_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles TextBox1.KeyDown
		Select Case eventArgs.KeyCode
			Case Keys.Up 'Up arrow key
				TextBox6.Focus()
				eventArgs.Handled = True
			Case Keys.Down
				TextBox2.Focus()
				eventArgs.Handled = True
		End Select
	End Sub

	Private Sub TextBox2_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles TextBox2.KeyDown
		Select Case eventArgs.KeyCode
			Case Keys.Up 'Up arrow key
				TextBox1.Focus()
				eventArgs.Handled = True
			Case Keys.Down
				Fecha1.Focus()
				eventArgs.Handled = True
		End Select
	End Sub

	Private Sub Fecha1_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Fecha1.KeyDown
		Select Case eventArgs.KeyCode
			Case Keys.Up 'Up arrow key
				TextBox2.Focus()
				eventArgs.Handled = True
			Case Keys.Down
				Fecha2.Focus()
				eventArgs.Handled = True
		End Select
	End Sub

	Private Sub Fecha2_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Fecha2.KeyDown
		Select Case eventArgs.KeyCode
			Case Keys.Up 'Up arrow key
				Fecha1.Focus()
				eventArgs.Handled = True
			Case Keys.Down
				TextBox13.Focus()
				eventArgs.Handled = True
		End Select
	End Sub

	Private Sub Fecha3_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Fecha3.KeyDown
		Select Case eventArgs.KeyCode
			Case Keys.Up 'Up arrow key
				TextBox7.Focus()
				eventArgs.Handled = True
			Case Keys.Down
				DateTimePicker1.Focus()
				eventArgs.Handled = True
		End Select
	End Sub

	Private Sub Fecha4_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Fecha4.KeyDown
		Select Case eventArgs.KeyCode
			Case Keys.Up 'Up arrow key
				TextBox9.Focus()
				eventArgs.Handled = True
			Case Keys.Down
				DateTimePicker2.Focus()
				eventArgs.Handled = True
		End Select
	End Sub

	Private Sub TextBox7_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles TextBox7.KeyDown
		Select Case eventArgs.KeyCode
			Case Keys.Up 'Up arrow key
				TextBox13.Focus()
				eventArgs.Handled = True
			Case Keys.Down
				Fecha3.Focus()
				eventArgs.Handled = True
		End Select
	End Sub

	Private Sub TextBox4_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles TextBox4.KeyDown
		Select Case eventArgs.KeyCode
			Case Keys.Up 'Up arrow key
				DateTimePicker1.Focus()
				eventArgs.Handled = True
			Case Keys.Down
				TextBox11.Focus()
				eventArgs.Handled = True
		End Select
	End Sub

	Private Sub TextBox3_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles TextBox3.KeyDown
		Select Case eventArgs.KeyCode
			Case Keys.Up 'Up arrow key
				TextBox11.Focus()
				eventArgs.Handled = True
			Case Keys.Down
				TextBox8.Focus()
				eventArgs.Handled = True
		End Select
	End Sub

	Private Sub TextBox8_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles TextBox8.KeyDown
		Select Case eventArgs.KeyCode
			Case Keys.Up 'Up arrow key
				TextBox3.Focus()
				eventArgs.Handled = True
			Case Keys.Down
				TextBox9.Focus()
				eventArgs.Handled = True
		End Select
	End Sub

	Private Sub TextBox9_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles TextBox9.KeyDown
		Select Case eventArgs.KeyCode
			Case Keys.Up 'Up arrow key
				TextBox8.Focus()
				eventArgs.Handled = True
			Case Keys.Down
				Fecha4.Focus()
				eventArgs.Handled = True
		End Select
	End Sub

	Private Sub TextBox5_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles TextBox5.KeyDown
		Select Case eventArgs.KeyCode
			Case Keys.Up 'Up arrow key
				TextBox12.Focus()
				eventArgs.Handled = True
			Case Keys.Down
				TextBox6.Focus()
				eventArgs.Handled = True
		End Select
	End Sub

	Private Sub Textbox6_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles TextBox6.KeyDown
		Select Case eventArgs.KeyCode
			Case Keys.Up 'Up arrow key
				TextBox5.Focus()
				eventArgs.Handled = True
			Case Keys.Down
				' Down from TextBox6 wraps to TextBox1, closing the ring.
				TextBox1.Focus()
				eventArgs.Handled = True
		End Select
	End Sub

	Private Sub DateTimePicker1_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles DateTimePicker1.KeyDown
		Select Case eventArgs.KeyCode
			Case Keys.Up 'Up arrow key
				Fecha3.Focus()
				eventArgs.Handled = True
			Case Keys.Down
				TextBox4.Focus()
				eventArgs.Handled = True
		End Select
	End Sub

	Private Sub DateTimePicker2_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles DateTimePicker2.KeyDown
		Select Case eventArgs.KeyCode
			Case Keys.Up 'Up arrow key
				Fecha4.Focus()
				eventArgs.Handled = True
			Case Keys.Down
				TextBox12.Focus()
				eventArgs.Handled = True
		End Select
	End Sub

	Private Sub TextBox11_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles TextBox11.KeyDown
		Select Case eventArgs.KeyCode
			Case Keys.Up 'Up arrow key
				TextBox4.Focus()
				eventArgs.Handled = True
			Case Keys.Down
				TextBox3.Focus()
				eventArgs.Handled = True
		End Select
	End Sub

	Private Sub TextBox12_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles TextBox12.KeyDown
		Select Case eventArgs.KeyCode
			Case Keys.Up 'Up arrow key
				DateTimePicker2.Focus()
				eventArgs.Handled = True
			Case Keys.Down
				TextBox5.Focus()
				eventArgs.Handled = True
		End Select
	End Sub

	Private Sub TextBox13_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles TextBox13.KeyDown
		Select Case eventArgs.KeyCode
			Case Keys.Up 'Up arrow key
				Fecha2.Focus()
				eventArgs.Handled = True
			Case Keys.Down
				TextBox7.Focus()
				eventArgs.Handled = True
		End Select
	End Sub

	Private Sub TextBox1_Validated(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles TextBox1.Validated
		' The helper receives the save button, the text box and its label, together with
		' SUCURSAL's column names and the company code. Whatever text it returns is passed to
		' Mensaje.
		Mensaje(funcion.validacion_codigo_tabla_dependiente(cmdGrabar, TextBox1, Label13, "CODSUCURSAL", "SUCURSAL", "DESSUCURSAL", "NUMSUCURSAL", CStr(EmpCodigo)))
	End Sub

	Private Sub TextBox2_Validated(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles TextBox2.Validated
		' The receipt-type code is validated the same way against TIPOCOMPROBANTE, with Label2 as
		' its label.
		Mensaje(funcion.validacion_codigo_tabla_dependiente(cmdGrabar, TextBox2, Label2, "CODCOMPROBANTE", "TIPOCOMPROBANTE", "DESCOMPROBANTE", "NUMTIPOCOMPRO", CStr(EmpCodigo)))

		' The printer and numbering setup runs only while saving is enabled and the receipt type
		' can still be edited.
		If cmdGrabar.Enabled = True And TextBox2.ReadOnly = False Then
			If Not TextBox2.Tag = 0 Then
				nomImpresora = ""

				Try
					' DETPC rows are chosen by branch, receipt type and this machine's IpMaquina.
					' The condition text is built up to IP, and IpMaquina is passed as the value
					' for it.
					nomImpresora = funcion.Descripcion_Tabla("IMPRESORA", "DETPC", "CODSUCURSAL = " & TextBox1.Tag & " AND CODCOMPROBANTE = " & TextBox2.Tag & " AND IP", IpMaquina, EmpCodigo)
					' ULTIMO is read only when Validar_Tabla_cod_string reports it. Otherwise the
					' number is left empty, which the Finally block treats as no assigned range.
					If funcion.Validar_Tabla_cod_string("ULTIMO", "DETPC", "CODSUCURSAL = " & TextBox1.Tag & " AND CODCOMPROBANTE = " & TextBox2.Tag & " AND IP", IpMaquina, CStr(EmpCodigo)) Then
						TextBoxNum16.Text = funcion.Descripcion_Tabla("ULTIMO", "DETPC", "CODSUCURSAL = " & TextBox1.Tag & " AND CODCOMPROBANTE = " & TextBox2.Tag & " AND IP", IpMaquina, EmpCodigo)
					Else
						TextBoxNum16.Text = ""
					End If

					If Not TextBoxNum16.Text = "" Then
						' The next number is ULTIMO + 1 and must not pass RANGO2. With ULTIMO 150
						' and RANGO2 200 the box shows 151; with ULTIMO 200 the result 201 exceeds
						' the range and the box is emptied.
						TextBoxNum16.Text = Val(TextBoxNum16.Text) + 1
						If Val(TextBoxNum16.Text) > funcion.Validar_Tabla("RANGO2", "DETPC", "CODSUCURSAL = " & TextBox1.Tag & " AND CODCOMPROBANTE = " & TextBox2.Tag & " AND IP", IpMaquina, CStr(EmpCodigo)) Then TextBoxNum16.Text = ""
					End If
				Catch
					' Any failure in these lookups clears the receipt type, its label, the number
					' and the printer name.
					Mensaje("A ocurrido un error con el nombre de impresora y el último número de comprobante")
					nomImpresora = ""
					TextBox2.Tag = 0
					TextBox2.Text = ""
					Label2.Text = ""
					TextBoxNum16.Text = ""
				Finally
					' Finally also runs after the Catch. A failure therefore leaves the number
					' empty too, shows the no-range message, and returns focus to TextBox2 so
					' another type can be entered.
					If TextBoxNum16.Text = "" Then
						Mensaje("Este comprobante no tiene un rango de número asignado")
						nomImpresora = ""
						TextBox2.Tag = 0
						TextBox2.Text = ""
						Label2.Text = ""
						TextBoxNum16.Text = ""
						TextBox2.Focus()
					Else
						' With a valid number, a printer name that is empty or "0" only produces a
						' warning, and the receipt type is kept.
						If nomImpresora = "" Or nomImpresora = "0" Then Mensaje("Esta maquina no tiene definida una impresora válida")
					End If
				End Try
			Else
				' A zero Tag means no receipt type is set, so any earlier printer name and number
				' are cleared.
				nomImpresora = ""
				TextBoxNum16.Text = ""
			End If
		End If
	End Sub

	Private Sub Fecha1_Validated(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles Fecha1.Validated
		' Fecha1, Fecha2 and Fecha3 each pass their own Mensaje property text to the form's
		' Mensaje routine once validated.
		Mensaje(Fecha1.Mensaje)
	End Sub

	Private Sub Fecha2_Validated(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles Fecha2.Validated
		Mensaje(Fecha2.Mensaje)
	End Sub

	Private Sub Fecha3_Validated(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles Fecha3.Validated
		Mensaje(Fecha3.Mensaje)
	End Sub
End Class
