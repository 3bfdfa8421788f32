' Handles keyboard entry on the client form. Each KeyPress handler checks typed characters against
' the shared allowed-character string StringCadena and moves focus onward on Enter. In some fields
' an asterisk opens a Buscar_Tabla lookup, whose result is read back from the shared
' Campo_clave_tablas, Campo_numero_tablas and Campo_descripcion_tablas fields. Enter also steps
' the user through Panel0 to Panel4, leaving one panel visible at each switch and ending on Panel0
' with focus on cmdGrabar. The KeyDown handlers give a separate Up/Down arrow path between the
' same controls, and that path never changes which panel is shown.
Partial Public Class Cliente
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Entry for the client type code. Enter moves to TextBox6. An asterisk searches the
    ''' TIPOCLIENTE table and fills TextBox19.Tag, TextBox19.Text and Label74 from the chosen row.
    ''' </summary>
    Private Sub TextBox19_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox19.KeyPress
        ' The handler works on this copy of the character code and reports back only through
        ' e.Handled on the last line. Setting KeyAscii to 0 is how any branch asks for the key to
        ' be swallowed.
        Dim KeyAscii As Short = Asc(e.KeyChar)
        ' InStr returns 0 when the typed character is not in StringCadena, so that key is dropped:
        ' KeyAscii becomes 0, e.Handled becomes True and nothing is inserted. This also means the
        ' Enter and asterisk branches below run only if StringCadena contains Chr(13) and '*'.
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                TextBox6.Focus()
                ' Zeroing marks the Enter as handled once focus has moved, so the key is not
                ' passed on.
                KeyAscii = 0
            End If
            If KeyAscii = 42 Then
                ' The arguments are table, description column, code column, number column and
                ' dialog title; the remaining filter strings are empty. Buscar_Tabla returns its
                ' choice only through the shared Campo_* fields, so they are read right after this
                ' call, before another lookup can overwrite them.
                Call Buscar_Tabla("TIPOCLIENTE", "DESTIPOCLIENTE", "CODTIPOCLIENTE", "NUMTIPOCLIENTE", "Buscar Tipo de Cliente", "", "", "", "", "", "", "", "", "", "", "", "")
                ' A key of 0 is treated as no selection, and the field keeps its previous Tag,
                ' Text and label. Example: a chosen row with key 5 and number 2 sets Tag to 5,
                ' Text to 2 and the label to that row's description.
                If Campo_clave_tablas <> 0 Then
                    ' Tag holds the record key and Text holds the number shown to the user, so the
                    ' two values can differ.
                    TextBox19.Tag = Campo_clave_tablas
                    TextBox19.Text = Campo_numero_tablas
                    ' Most other lookups copy Campo_descripcion_tablas. This one instead rereads
                    ' the description by key through funcion.Descripcion_Tabla, scoped to company
                    ' EmpCodigo.
                    Label74.Text = funcion.Descripcion_Tabla("DESTIPOCLIENTE", "TIPOCLIENTE", "CODTIPOCLIENTE", Campo_clave_tablas, EmpCodigo)
                End If
                ' Swallows the asterisk so that it does not appear in the code field.
                KeyAscii = 0
            End If
        End If
        ' Single exit for every branch: a zeroed KeyAscii marks the key as handled, so the text
        ' box does not process it.
        If KeyAscii = 0 Then e.Handled = True
    End Sub
    ''' <summary>
    ''' Entry for the price list code. Enter goes to TextBox25, and an asterisk searches TIPOLISTA
    ''' and fills TextBox6.Tag, TextBox6.Text and Label24.
    ''' </summary>
    Private Sub TextBox6_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox6.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                TextBox25.Focus()
                KeyAscii = 0
            End If
            If KeyAscii = 42 Then
                Call Buscar_Tabla("TIPOLISTA", "DESLISTA", "CODLISTA", "NUMLISTA", "Buscar Lista de Precios", "", "", "", "", "", "", "", "", "", "", "", "")
                If Campo_clave_tablas <> 0 Then
                    TextBox6.Tag = Campo_clave_tablas
                    TextBox6.Text = Campo_numero_tablas
                    ' As with TextBox19, the description is reread per company through
                    ' Descripcion_Tabla rather than taken from the shared lookup result.
                    Label24.Text = funcion.Descripcion_Tabla("DESLISTA", "TIPOLISTA", "CODLISTA", Campo_clave_tablas, EmpCodigo)
                End If
                KeyAscii = 0
            End If

        End If
        If KeyAscii = 0 Then e.Handled = True
    End Sub
    ''' <summary>
    ''' Filters characters only; Enter moves to TextBox5.
    ''' </summary>
    Private Sub TextBox4_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox4.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            ' Enter is not zeroed here, so the key is left unhandled after focus moves. The same
            ' holds in every handler below that does not set KeyAscii to 0.
            If KeyAscii = 13 Then
                TextBox5.Focus()
            End If
        End If
        If KeyAscii = 0 Then e.Handled = True
    End Sub
    ''' <summary>
    ''' Last field of its group: Enter hides the current panel and switches the form to Panel2.
    ''' </summary>
    Private Sub TextBox5_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox5.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                ' All five panels are set explicitly, so only Panel2 ends up visible whichever
                ' panel was showing before. Focus moves after the visibility change because a
                ' control inside a hidden panel cannot take focus.
                Panel0.Visible = False
                Panel1.Visible = False
                Panel2.Visible = True
                Panel3.Visible = False
                Panel4.Visible = False
                TextBox17.Focus()
            End If
        End If
        If KeyAscii = 0 Then e.Handled = True
    End Sub
    ''' <summary>
    ''' Enter moves to FlatComboBox1, which follows the same StringCadena filter as the text boxes.
    ''' </summary>
    Private Sub TextBox7_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox7.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                FlatComboBox1.Focus()
            End If
        End If
        If KeyAscii = 0 Then e.Handled = True
    End Sub
    ''' <summary>
    ''' Keys typed into the combo box pass the same allowed-character check; Enter moves to
    ''' TextBox22.
    ''' </summary>
    Private Sub FlatComboBox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles FlatComboBox1.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                TextBox22.Focus()
            End If
        End If
        If KeyAscii = 0 Then e.Handled = True
    End Sub
    ''' <summary>
    ''' Entry for the zone code. Enter moves to TextBox15, and an asterisk searches the ZONA table
    ''' and fills TextBox22 and Label43.
    ''' </summary>
    Private Sub Textbox22_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox22.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            ' Enter leaves KeyAscii at 13, which cannot match the asterisk test below, so only one
            ' branch acts on any key.
            If KeyAscii = 13 Then
                TextBox15.Focus()
            End If
            If KeyAscii = 42 Then
                Call Buscar_Tabla("ZONA", "DESZONA", "CODZONA", "NUMZONA", "Buscar Zona", "", "", "", "", "", "", "", "", "", "", "", "")
                If Campo_clave_tablas <> 0 Then
                    TextBox22.Tag = Campo_clave_tablas
                    TextBox22.Text = Campo_numero_tablas
                    ' The description comes straight from the shared lookup result and is not
                    ' reread from the table.
                    Label43.Text = Campo_descripcion_tablas
                End If
                KeyAscii = 0
            End If
        End If
        If KeyAscii = 0 Then e.Handled = True
    End Sub
    ''' <summary>
    ''' Filters characters only; Enter moves to TextBox12.
    ''' </summary>
    Private Sub Textbox15_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox15.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                TextBox12.Focus()
            End If
        End If
        If KeyAscii = 0 Then e.Handled = True
    End Sub
    ''' <summary>
    ''' Filters characters only; Enter moves to TextBox9.
    ''' </summary>
    Private Sub TextBox8_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox8.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                TextBox9.Focus()
            End If
        End If
        If KeyAscii = 0 Then e.Handled = True
    End Sub
    ''' <summary>
    ''' Filters characters only; Enter moves to TextBox10.
    ''' </summary>
    Private Sub TextBox9_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox9.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                TextBox10.Focus()
            End If
        End If
        If KeyAscii = 0 Then e.Handled = True
    End Sub
    ''' <summary>
    ''' Filters characters only; Enter moves to TextBox11.
    ''' </summary>
    Private Sub TextBox10_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox10.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                TextBox11.Focus()
            End If
        End If
        If KeyAscii = 0 Then e.Handled = True
    End Sub
    ''' <summary>
    ''' Last field of its group: Enter switches the form to Panel3 and focuses TextBox13.
    ''' </summary>
    Private Sub TextBox11_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox11.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                ' As in TextBox5, every panel is set so that only Panel3 is left visible before
                ' focus moves.
                Panel0.Visible = False
                Panel1.Visible = False
                Panel2.Visible = False
                Panel3.Visible = True
                Panel4.Visible = False
                TextBox13.Focus()
            End If
        End If
        If KeyAscii = 0 Then e.Handled = True
    End Sub
    ''' <summary>
    ''' First date field. Enter moves to Fecha2, and an asterisk shows the control's Mensaje text
    ''' through Mensaje.
    ''' </summary>
    Private Sub Fecha1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Fecha1.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                Fecha2.Focus()
            End If
            If KeyAscii = 42 Then
                ' KeyAscii stays at 42 in this branch, so, unlike in the lookup fields, the
                ' asterisk is not marked handled after Mensaje returns.
                Call Mensaje(Fecha1.Mensaje)
            End If
        End If
        If KeyAscii = 0 Then e.Handled = True
    End Sub
    ''' <summary>
    ''' Enter continues the chain Fecha1, Fecha2, TextBox4, TextBox5. An asterisk shows Fecha2's
    ''' Mensaje text, and that key is not swallowed either.
    ''' </summary>
    Private Sub Fecha2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Fecha2.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                TextBox4.Focus()
            End If
            If KeyAscii = 42 Then
                Call Mensaje(Fecha2.Mensaje)
            End If
        End If
        If KeyAscii = 0 Then e.Handled = True
    End Sub
    ''' <summary>
    ''' Filters characters only; Enter moves to TextBox7.
    ''' </summary>
    Private Sub TextBox17_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox17.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                TextBox7.Focus()
            End If
        End If
        If KeyAscii = 0 Then e.Handled = True
    End Sub
    ''' <summary>
    ''' Filters characters only; Enter moves to TextBox8.
    ''' </summary>
    Private Sub TextBox12_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox12.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                TextBox8.Focus()
            End If
        End If
        If KeyAscii = 0 Then e.Handled = True
    End Sub
    ''' <summary>
    ''' Entry for the collector code. Enter moves to TextBox14, and an asterisk searches COBRADOR
    ''' and fills TextBox13 and Label14.
    ''' </summary>
    Private Sub TextBox13_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox13.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                TextBox14.Focus()
            End If
            If KeyAscii = 42 Then
                Call Buscar_Tabla("COBRADOR", "DESCOBRADOR", "CODCOBRADOR", "NUMCOBRADOR", "Buscar Cobrador", "", "", "", "", "", "", "", "", "", "", "", "")
                If Campo_clave_tablas <> 0 Then
                    TextBox13.Tag = Campo_clave_tablas
                    TextBox13.Text = Campo_numero_tablas
                    Label14.Text = Campo_descripcion_tablas
                End If
                KeyAscii = 0
            End If
        End If
        If KeyAscii = 0 Then e.Handled = True
    End Sub
    ''' <summary>
    ''' Entry for the salesperson code. Enter moves to TextBox23, and an asterisk searches VENDEDOR
    ''' and fills TextBox14 and Label21.
    ''' </summary>
    Private Sub TextBox14_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox14.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                TextBox23.Focus()
            End If
            If KeyAscii = 42 Then
                Call Buscar_Tabla("VENDEDOR", "DESVENDEDOR", "CODVENDEDOR", "NUMVENDEDOR", "Buscar Vendedor", "", "", "", "", "", "", "", "", "", "", "", "")
                If Campo_clave_tablas <> 0 Then
                    TextBox14.Tag = Campo_clave_tablas
                    TextBox14.Text = Campo_numero_tablas
                    Label21.Text = Campo_descripcion_tablas
                End If
                KeyAscii = 0
            End If
        End If
        If KeyAscii = 0 Then e.Handled = True
    End Sub
    ''' <summary>
    ''' Entry for the driver code. Enter moves to TextBox18, and an asterisk searches CHOFERES and
    ''' fills TextBox23 and Label45.
    ''' </summary>
    Private Sub TextBox23_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox23.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                TextBox18.Focus()
            End If
            If KeyAscii = 42 Then
                Call Buscar_Tabla("CHOFERES", "DESCHOFER", "CODCHOFER", "NUMCHOFER", "Buscar Chofer", "", "", "", "", "", "", "", "", "", "", "", "")
                If Campo_clave_tablas <> 0 Then
                    TextBox23.Tag = Campo_clave_tablas
                    TextBox23.Text = Campo_numero_tablas
                    Label45.Text = Campo_descripcion_tablas
                End If
                KeyAscii = 0
            End If
        End If
        If KeyAscii = 0 Then e.Handled = True
    End Sub
    ''' <summary>
    ''' Filters characters only; Enter moves to TextBox24.
    ''' </summary>
    Private Sub TextBox18_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox18.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                TextBox24.Focus()
            End If
        End If
        If KeyAscii = 0 Then e.Handled = True
    End Sub
    ''' <summary>
    ''' Filters characters only; Enter moves to TextBox21.
    ''' </summary>
    Private Sub TextBox16_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox16.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                TextBox21.Focus()
            End If
        End If
        If KeyAscii = 0 Then e.Handled = True
    End Sub
    ''' <summary>
    ''' Entry for the branch code. Enter switches to Panel4 and focuses TextBox20, and an asterisk
    ''' searches SUCURSAL and fills TextBox21 and Label40.
    ''' </summary>
    Private Sub TextBox21_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox21.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                ' Like the other panel switches, this leaves only Panel4 visible, and it does not
                ' zero the Enter key.
                Panel0.Visible = False
                Panel1.Visible = False
                Panel2.Visible = False
                Panel3.Visible = False
                Panel4.Visible = True
                TextBox20.Focus()
            End If
            If KeyAscii = 42 Then
                Call Buscar_Tabla("SUCURSAL", "DESSUCURSAL", "CODSUCURSAL", "NUMSUCURSAL", "Buscar Sucursal", "", "", "", "", "", "", "", "", "", "", "", "")
                If Campo_clave_tablas <> 0 Then
                    TextBox21.Tag = Campo_clave_tablas
                    TextBox21.Text = Campo_numero_tablas
                    Label40.Text = Campo_descripcion_tablas
                End If
                KeyAscii = 0
            End If
        End If
        If KeyAscii = 0 Then e.Handled = True
    End Sub
    ''' <summary>
    ''' Final step of the Enter path: returns the form to Panel0 and puts focus on cmdGrabar.
    ''' </summary>
    Private Sub TextBox20_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox20.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                Panel0.Visible = True
                Panel1.Visible = False
                Panel2.Visible = False
                Panel3.Visible = False
                Panel4.Visible = False
                cmdGrabar.Focus()
                ' Unlike the switches in TextBox5, TextBox11 and TextBox21, this one zeroes the
                ' Enter so that the key is marked handled.
                KeyAscii = 0
            End If

        End If
        If KeyAscii = 0 Then e.Handled = True
    End Sub
    ''' <summary>
    ''' Entry for the accounting account. Enter moves to TextBox16, and an asterisk searches
    ''' PLANCUENTAS with an extra condition.
    ''' </summary>
    Private Sub TxtConta1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtConta1.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                TextBox16.Focus()
            End If
            If KeyAscii = 42 Then
                ' This lookup alone passes a sixth argument: a condition fragment that requires
                ' ASENTABLE = 1 and ends at CODEMPRESA =. The fragment is passed to Buscar_Tabla
                ' exactly as written.
                Call Buscar_Tabla("PLANCUENTAS", "DESPLANCUENTA", "CODPLANCUENTA", "NUMPLANCUENTA", "Buscar Cuenta", "ASENTABLE = 1 AND CODEMPRESA =", "", "", "", "", "", "", "", "", "", "", "")
                If Campo_clave_tablas <> 0 Then
                    TxtConta1.Tag = Campo_clave_tablas
                    ' The number is set through SetText rather than by assigning Text, unlike the
                    ' other lookup fields on this form.
                    TxtConta1.SetText(Campo_numero_tablas)
                    Label31.Text = Campo_descripcion_tablas
                End If
                KeyAscii = 0
            End If
        End If
        If KeyAscii = 0 Then e.Handled = True
    End Sub
    ''' <summary>
    ''' Starts the chain TxtMoneda1, TxtMoneda2, TxtMoneda3, TxtConta1, TextBox16, TextBox21, which
    ''' leads into the Panel4 switch.
    ''' </summary>
    Private Sub TxtMoneda1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda1.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                TxtMoneda2.Focus()
            End If
        End If
        If KeyAscii = 0 Then e.Handled = True
    End Sub
    ''' <summary>
    ''' Filters characters only; Enter moves to TxtMoneda3.
    ''' </summary>
    Private Sub TxtMoneda2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda2.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                TxtMoneda3.Focus()
            End If
        End If
        If KeyAscii = 0 Then e.Handled = True
    End Sub
    ''' <summary>
    ''' Filters characters only; Enter moves to the account field TxtConta1.
    ''' </summary>
    Private Sub TxtMoneda3_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda3.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                TxtConta1.Focus()
            End If
        End If
        If KeyAscii = 0 Then e.Handled = True
    End Sub
    ''' <summary>
    ''' Arrow handling runs on KeyDown because arrow keys raise no KeyPress character, so
    ''' StringCadena plays no part here. Up goes to TextBox19 and Down goes to TextBox2.
    ''' </summary>
    Private Sub TextBox1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox1.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox19.Focus()
                ' Marking the arrow handled stops the text box from also acting on it.
                e.Handled = True
            Case Keys.Down
                TextBox2.Focus()
                e.Handled = True
        End Select
    End Sub
    ''' <summary>
    ''' Up returns to TextBox1 and Down moves on to TextBox3.
    ''' </summary>
    Private Sub TextBox2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox2.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox1.Focus()
                e.Handled = True
            Case Keys.Down
                TextBox3.Focus()
                e.Handled = True
        End Select
    End Sub
    ''' <summary>
    ''' Down goes to TextBox19, and TextBox19's Up comes back here, so the arrows link these two
    ''' fields.
    ''' </summary>
    Private Sub TextBox3_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox3.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox2.Focus()
                e.Handled = True
            Case Keys.Down
                TextBox19.Focus()
                e.Handled = True
        End Select
    End Sub
    ''' <summary>
    ''' Up goes back to TextBox3 and Down goes to TextBox6, the same target Enter uses.
    ''' </summary>
    Private Sub TextBox19_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox19.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox3.Focus()
                e.Handled = True
            Case Keys.Down
                TextBox6.Focus()
                e.Handled = True
        End Select
    End Sub
    ''' <summary>
    ''' Up goes to TextBox19 and Down goes to TextBox25, the same targets Enter uses.
    ''' </summary>
    Private Sub TextBox6_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox6.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox19.Focus()
                e.Handled = True
            Case Keys.Down
                TextBox25.Focus()
                e.Handled = True
        End Select
    End Sub
    ''' <summary>
    ''' Up goes to Fecha2 and Down goes to TextBox5.
    ''' </summary>
    Private Sub TextBox4_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox4.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                Fecha2.Focus()
                e.Handled = True
            Case Keys.Down
                TextBox5.Focus()
                e.Handled = True
        End Select
    End Sub
    ''' <summary>
    ''' Down goes to Fecha1. The arrows therefore cycle through Fecha1, Fecha2, TextBox4 and
    ''' TextBox5 and never switch to Panel2 the way Enter does.
    ''' </summary>
    Private Sub TextBox5_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox5.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox4.Focus()
                e.Handled = True
            Case Keys.Down
                Fecha1.Focus()
                e.Handled = True
        End Select
    End Sub
    ''' <summary>
    ''' Up goes to TextBox17 and Down goes to FlatComboBox1.
    ''' </summary>
    Private Sub TextBox7_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox7.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox17.Focus()
                e.Handled = True
            Case Keys.Down
                FlatComboBox1.Focus()
                e.Handled = True
        End Select
    End Sub
    ''' <summary>
    ''' Up and Down are marked handled after focus moves, so they are not left for the combo box to
    ''' process.
    ''' </summary>
    Private Sub FlatComboBox1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles FlatComboBox1.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox7.Focus()
                e.Handled = True
            Case Keys.Down
                TextBox22.Focus()
                e.Handled = True
        End Select
    End Sub
    ''' <summary>
    ''' Up goes to FlatComboBox1 and Down goes to TextBox15.
    ''' </summary>
    Private Sub TextBox22_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox22.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                FlatComboBox1.Focus()
                e.Handled = True
            Case Keys.Down
                TextBox15.Focus()
                e.Handled = True
        End Select
    End Sub
    ''' <summary>
    ''' Up goes to TextBox22 and Down goes to TextBox12.
    ''' </summary>
    Private Sub TextBox15_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox15.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox22.Focus()
                e.Handled = True
            Case Keys.Down
                TextBox12.Focus()
                e.Handled = True
        End Select
    End Sub
    ''' <summary>
    ''' Up goes to TextBox12 and Down goes to TextBox9.
    ''' </summary>
    Private Sub TextBox8_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox8.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox12.Focus()
                e.Handled = True
            Case Keys.Down
                TextBox9.Focus()
                e.Handled = True
        End Select
    End Sub
    ''' <summary>
    ''' Up goes to TextBox8 and Down goes to TextBox10.
    ''' </summary>
    Private Sub TextBox9_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox9.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox8.Focus()
                e.Handled = True
            Case Keys.Down
                TextBox10.Focus()
                e.Handled = True
        End Select
    End Sub
    ''' <summary>
    ''' Up goes to TextBox9 and Down goes to TextBox11.
    ''' </summary>
    Private Sub TextBox10_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox10.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox9.Focus()
                e.Handled = True
            Case Keys.Down
                TextBox11.Focus()
                e.Handled = True
        End Select
    End Sub
    ''' <summary>
    ''' Down wraps to TextBox17. The arrows loop through the ten fields from TextBox17 to TextBox11,
    ''' and Panel3 is not shown the way it is on Enter.
    ''' </summary>
    Private Sub TextBox11_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox11.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox10.Focus()
                e.Handled = True
            Case Keys.Down
                TextBox17.Focus()
                e.Handled = True
        End Select
    End Sub
    ''' <summary>
    ''' Up goes to TextBox5 and Down goes to Fecha2, closing the four-field arrow cycle.
    ''' </summary>
    Private Sub Fecha1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Fecha1.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox5.Focus()
                e.Handled = True
            Case Keys.Down
                Fecha2.Focus()
                e.Handled = True
        End Select
    End Sub
    ''' <summary>
    ''' Up goes to Fecha1 and Down goes to TextBox4.
    ''' </summary>
    Private Sub Fecha2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Fecha2.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                Fecha1.Focus()
                e.Handled = True
            Case Keys.Down
                TextBox4.Focus()
                e.Handled = True
        End Select
    End Sub
    ''' <summary>
    ''' Up goes to TextBox11, closing the ten-field loop, and Down goes to TextBox7.
    ''' </summary>
    Private Sub TextBox17_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox17.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox11.Focus()
                e.Handled = True
            Case Keys.Down
                TextBox7.Focus()
                e.Handled = True
        End Select
    End Sub
    ''' <summary>
    ''' Up goes to TextBox15 and Down goes to TextBox8.
    ''' </summary>
    Private Sub TextBox12_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox12.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox15.Focus()
                e.Handled = True
            Case Keys.Down
                TextBox8.Focus()
                e.Handled = True
        End Select
    End Sub
    ''' <summary>
    ''' Up goes to TextBox21 without changing panel visibility; Down goes to TextBox14.
    ''' </summary>
    Private Sub TextBox13_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox13.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox21.Focus()
                e.Handled = True
            Case Keys.Down
                TextBox14.Focus()
                e.Handled = True
        End Select
    End Sub
    ''' <summary>
    ''' Up goes to TextBox13 and Down goes to TextBox23.
    ''' </summary>
    Private Sub TextBox14_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox14.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox13.Focus()
                e.Handled = True
            Case Keys.Down
                TextBox23.Focus()
                e.Handled = True
        End Select
    End Sub
    ''' <summary>
    ''' Up goes to TextBox14 and Down goes to TextBox18.
    ''' </summary>
    Private Sub TextBox23_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox23.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox14.Focus()
                e.Handled = True
            Case Keys.Down
                TextBox18.Focus()
                e.Handled = True
        End Select
    End Sub
    ''' <summary>
    ''' Up goes to TextBox23 and Down goes to TextBox24, the same target Enter uses.
    ''' </summary>
    Private Sub TextBox18_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox18.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox23.Focus()
                e.Handled = True
            Case Keys.Down
                TextBox24.Focus()
                e.Handled = True
        End Select
    End Sub
End Class
