' Keyboard handling for the product form's data-entry controls, spread over three kinds of
' handler. Each KeyPress handler discards any character missing from Principal.StringCadena. Enter
' moves focus to the next field, and the last field of a group also switches which of Panel0 to
' Panel4 is shown. Asterisk opens a table lookup through MdBuscador.Buscar_Tabla, whose result is
' read back from the shared Campo_clave_tablas, Campo_numero_tablas and Campo_descripcion_tablas
' values. The KeyDown handlers move focus with the Up and Down arrows around fixed rings of
' controls, independently of the Enter order.
Imports System.Data.sqlClient
Partial Public Class Producto
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Unit-of-measure field: filters typed characters, advances to TextBox9 on Enter, and on
    ''' asterisk runs a lookup over UNIDADMEDIDA whose pick fills this box and Label10.
    ''' </summary>
    Private Sub TextBox8_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox8.KeyPress
        ' KeyAscii is a local copy of the character code; setting it to 0 is the only way each
        ' branch below asks for the key to be swallowed.
        Dim KeyAscii As Short = Asc(e.KeyChar)
        ' InStr returns 0 when the character is absent from the allowed set. For example, if that
        ' set lacks "A", typing "A" yields 0, KeyAscii becomes 0 and the key is marked handled
        ' below. Every other branch sits in the Else, so Enter and asterisk only act if they are
        ' themselves in the set.
        If InStr(Principal.StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            ' Enter only moves focus; KeyAscii stays 13, so e.Handled is not set and the Enter
            ' character still reaches the textbox.
            If KeyAscii = 13 Then
                TextBox9.Focus()
            End If
            ' Asterisk (code 42) is a lookup trigger here, not input: the branch ends by zeroing
            ' KeyAscii so the "*" never appears in the box.
            If KeyAscii = 42 Then
                ' The arguments give the table, the description column, the key column, the number
                ' column and the dialog caption; the remaining filter and extra arguments are
                ' empty for this lookup.
                Call MdBuscador.Buscar_Tabla("UNIDADMEDIDA", "DESMEDIDA", "CODMEDIDA", "NUMMEDIDA", "Buscar Unidad de Medida", "", "", "", "", "", "", "", "", "", "", "", "")
                ' The lookup reports its pick through shared values rather than a return value. A
                ' key of 0 is treated as no selection, leaving Tag, Text and the label as they
                ' were.
                If Campo_clave_tablas <> 0 Then
                    ' Tag keeps the row key while Text shows the visible number, so the key the
                    ' form keeps for this field is held apart from what the user sees.
                    TextBox8.Tag = Campo_clave_tablas
                    TextBox8.Text = Campo_numero_tablas
                    Label10.Text = Campo_descripcion_tablas
                End If
                ' Zeroed whether or not a row was chosen, so a cancelled lookup still swallows the
                ' asterisk.
                KeyAscii = 0
            End If


        End If
        ' Single exit for all branches: any path that left KeyAscii at 0 marks the event handled,
        ' which stops the character from being inserted.
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Product-state field; same filter, Enter and asterisk pattern as TextBox8, looking up
    ''' ESTADOPRODUCTO, filling Label12 and moving on to TextBox10.
    ''' </summary>
    Private Sub TextBox9_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox9.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If InStr(Principal.StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                TextBox10.Focus()
            End If
            If KeyAscii = 42 Then
                ' Same lookup call shape as the unit-of-measure field, only with the state table
                ' and its columns.
                Call MdBuscador.Buscar_Tabla("ESTADOPRODUCTO", "DESESTADOPRODUCTO", "CODESTADOPRODUCTO", "NUMESTADOPRODUCTO", "Buscar Estado del Producto", "", "", "", "", "", "", "", "", "", "", "", "")
                If Campo_clave_tablas <> 0 Then
                    TextBox9.Tag = Campo_clave_tablas
                    TextBox9.Text = Campo_numero_tablas
                    Label12.Text = Campo_descripcion_tablas
                End If
                KeyAscii = 0
            End If


        End If

        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' IVA field and the last field of its Enter chain: Enter here leaves this group and opens
    ''' Panel2 at Fecha1; asterisk looks up the IVA table into Label14.
    ''' </summary>
    Private Sub TextBox10_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox10.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If InStr(Principal.StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                ' Exactly one panel is made visible before focusing. Fecha1 has to be visible to
                ' take focus, so setting focus first could leave it where it was.
                Panel0.Visible = False
                Panel1.Visible = False
                Panel2.Visible = True
                Panel3.Visible = False
                Panel4.Visible = False

                Fecha1.Focus()
            End If
            If KeyAscii = 42 Then
                ' The picked IVA number goes to Text, its key to Tag and its description to
                ' Label14, as in the other lookups.
                Call MdBuscador.Buscar_Tabla("IVA", "DESIVA", "CODIVA", "NUMIVA", "Buscar IVA", "", "", "", "", "", "", "", "", "", "", "", "")
                If Campo_clave_tablas <> 0 Then
                    TextBox10.Tag = Campo_clave_tablas
                    TextBox10.Text = Campo_numero_tablas
                    Label14.Text = Campo_descripcion_tablas
                End If
                KeyAscii = 0
            End If


        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Date field: Enter moves to TextBox17; asterisk shows a message built from Fecha1.Mensaje
    ''' instead of running a table lookup.
    ''' </summary>
    Private Sub Fecha1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Fecha1.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If InStr(Principal.StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                TextBox17.Focus()
            End If
            If KeyAscii = 42 Then
                ' Unlike the lookup branches, KeyAscii is not cleared afterwards, so the asterisk
                ' is not suppressed by this handler once it passes the filter.
                Call Principal.Mensaje(Fecha1.Mensaje)
            End If


        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

  
    ''' <summary>
    ''' Discount field: Enter goes to TxtMoneda3; the asterisk lookup reads DESCUENTOPRODUCTO and
    ''' passes PORCENTAJEDESCUENTO as the description column, so Label34 receives the percentage
    ''' value.
    ''' </summary>
    Private Sub TextBox17_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox17.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If InStr(Principal.StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                TxtMoneda3.Focus()
            End If
            If KeyAscii = 42 Then
                Call MdBuscador.Buscar_Tabla("DESCUENTOPRODUCTO", "PORCENTAJEDESCUENTO", "CODDESCUENTO", "NUMDESCUENTO", "Buscar Descuento", "", "", "", "", "", "", "", "", "", "", "", "")
                If Campo_clave_tablas <> 0 Then
                    TextBox17.Tag = Campo_clave_tablas
                    TextBox17.Text = Campo_numero_tablas
                    ' After a pick, Label34 shows the percentage, TextBox17.Text the discount
                    ' number and Tag the discount key.
                    Label34.Text = Campo_descripcion_tablas
                End If
                KeyAscii = 0
            End If


        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' Amount field with no lookup: the only actions are character filtering and Enter moving on to
    ''' TxtMoneda6.
    ''' </summary>
    Private Sub TxtMoneda3_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda3.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If InStr(Principal.StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                TxtMoneda6.Focus()
            End If
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Same filter-and-advance pattern; Enter moves to the currency code field TextBox12.
    ''' </summary>
    Private Sub TxtMoneda6_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda6.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If InStr(Principal.StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                TextBox12.Focus()
            End If
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' Currency field: Enter goes on to TxtMoneda5; asterisk looks up MONEDA and shows the chosen
    ''' currency's description in Label21.
    ''' </summary>
    Private Sub TextBox12_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox12.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If InStr(Principal.StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                TxtMoneda5.Focus()
            End If
            If KeyAscii = 42 Then
                ' Only this lookup in the Panel2 group is currency based; the amount boxes around
                ' it have no asterisk handling.
                Call MdBuscador.Buscar_Tabla("MONEDA", "DESMONEDA", "CODMONEDA", "NUMMONEDA", "Buscar Moneda", "", "", "", "", "", "", "", "", "", "", "", "")
                If Campo_clave_tablas <> 0 Then
                    TextBox12.Tag = Campo_clave_tablas
                    TextBox12.Text = Campo_numero_tablas
                    Label21.Text = Campo_descripcion_tablas
                End If
                KeyAscii = 0
            End If


        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub


    ''' <summary>
    ''' Filter-and-advance only; Enter leads to TxtMoneda4, the last field before the panel change.
    ''' </summary>
    Private Sub TxtMoneda5_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda5.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If InStr(Principal.StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                TxtMoneda4.Focus()
            End If
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Closing field of the Fecha1 group: Enter hides the others, shows Panel3 and starts that
    ''' group at TxtMoneda1.
    ''' </summary>
    Private Sub TxtMoneda4_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda4.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If InStr(Principal.StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                Panel0.Visible = False
                Panel1.Visible = False
                Panel2.Visible = False
                ' Panel3 is shown before TxtMoneda1.Focus for the same reason as the other panel
                ' switches: a control in a hidden panel cannot take focus.
                Panel3.Visible = True
                Panel4.Visible = False

                TxtMoneda1.Focus()

            End If
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' First account field: Enter to TxtConta2; asterisk searches PLANCUENTAS for an account and
    ''' writes its description to Label31.
    ''' </summary>
    Private Sub TxtConta1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtConta1.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If InStr(Principal.StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                TxtConta2.Focus()
            End If
            If KeyAscii = 42 Then
                ' The number column is passed as a CONVERT(VARCHAR, ...) SQL expression rather
                ' than a plain column name, and the filter text ASENTABLE = 1 AND CODEMPRESA = is
                ' handed to Buscar_Tabla as given.
                Call MdBuscador.Buscar_Tabla("PLANCUENTAS", "DESPLANCUENTA", "CODPLANCUENTA", "CONVERT(VARCHAR,NUMPLANCUENTA)", "Buscar Cuenta", "ASENTABLE = 1 AND CODEMPRESA =", "", "", "", "", "", "", "", "", "", "", "")
                If Campo_clave_tablas <> 0 Then
                    TxtConta1.Tag = Campo_clave_tablas
                    ' The account number is written through SetText rather than by assigning Text,
                    ' unlike the plain textboxes; Tag still receives the key.
                    TxtConta1.SetText(Campo_numero_tablas)
                    Label31.Text = Campo_descripcion_tablas
                End If
                KeyAscii = 0
            End If


        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' Second account field; identical account lookup to TxtConta1, result description in Label36,
    ''' Enter to TxtConta3.
    ''' </summary>
    Private Sub TxtConta2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtConta2.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If InStr(Principal.StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                TxtConta3.Focus()
            End If
            If KeyAscii = 42 Then
                Call MdBuscador.Buscar_Tabla("PLANCUENTAS", "DESPLANCUENTA", "CODPLANCUENTA", "CONVERT(VARCHAR,NUMPLANCUENTA)", "Buscar Cuenta", "ASENTABLE = 1 AND CODEMPRESA =", "", "", "", "", "", "", "", "", "", "", "")
                If Campo_clave_tablas <> 0 Then
                    TxtConta2.Tag = Campo_clave_tablas
                    TxtConta2.SetText(Campo_numero_tablas)
                    Label36.Text = Campo_descripcion_tablas
                End If
                KeyAscii = 0
            End If


        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' Last account field: Enter returns to Panel0 and hands focus to a command button; asterisk
    ''' runs the same account lookup into Label40.
    ''' </summary>
    Private Sub TxtConta3_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtConta3.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If InStr(Principal.StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                Panel0.Visible = True
                Panel1.Visible = False
                Panel2.Visible = False
                Panel3.Visible = False
                Panel4.Visible = False

                ' Focus goes to cmdGrabar only while it is enabled, otherwise to cmdNuevo, so
                ' Enter always lands on a button that can accept focus.
                If cmdGrabar.Enabled = True Then
                    cmdGrabar.Focus()
                Else

                    cmdNuevo.Focus()
                End If
            End If
            If KeyAscii = 42 Then
                ' Same account search as the other two account fields; the result appears in
                ' Label40 and TxtConta3.
                Call MdBuscador.Buscar_Tabla("PLANCUENTAS", "DESPLANCUENTA", "CODPLANCUENTA", "CONVERT(VARCHAR,NUMPLANCUENTA)", "Buscar Cuenta", "ASENTABLE = 1 AND CODEMPRESA =", "", "", "", "", "", "", "", "", "", "", "")

                If Campo_clave_tablas <> 0 Then
                    TxtConta3.Tag = Campo_clave_tablas
                    TxtConta3.SetText(Campo_numero_tablas)
                    Label40.Text = Campo_descripcion_tablas
                End If
                KeyAscii = 0
            End If


        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Start of the Panel3 chain reached from TxtMoneda4; Enter runs TxtMoneda1, 2, 10, 7, 8, 9,
    ''' 11, 12, which is not numeric order.
    ''' </summary>
    Private Sub TxtMoneda1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda1.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If InStr(Principal.StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                TxtMoneda2.Focus()
            End If
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' Filter-and-advance only; Enter to TxtMoneda10, which sits between 2 and 7 in the chain.
    ''' </summary>
    Private Sub TxtMoneda2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda2.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If InStr(Principal.StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                TxtMoneda10.Focus()
            End If
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Filter-and-advance only; Enter to TxtMoneda7.
    ''' </summary>
    Private Sub TxtMoneda10_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda10.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If InStr(Principal.StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                TxtMoneda7.Focus()
            End If
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' Filter-and-advance only; Enter to TxtMoneda8.
    ''' </summary>
    Private Sub TxtMoneda7_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda7.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If InStr(Principal.StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                TxtMoneda8.Focus()
            End If
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Filter-and-advance only; Enter to TxtMoneda9.
    ''' </summary>
    Private Sub TxtMoneda8_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda8.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If InStr(Principal.StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                TxtMoneda9.Focus()
            End If
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' Filter-and-advance only; Enter jumps to TxtMoneda11.
    ''' </summary>
    Private Sub TxtMoneda9_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda9.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If InStr(Principal.StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                TxtMoneda11.Focus()
            End If
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Filter-and-advance only; Enter to TxtMoneda12, the last field of this panel.
    ''' </summary>
    Private Sub TxtMoneda11_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda11.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If InStr(Principal.StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                TxtMoneda12.Focus()
            End If
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' End of the Panel3 chain: Enter shows Panel4 and begins the account group at TxtConta1.
    ''' </summary>
    Private Sub Txtmoneda12_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda12.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If InStr(Principal.StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                ' Visibility changes before the Focus call so TxtConta1 is visible when it is
                ' asked to take focus.
                Panel0.Visible = False
                Panel1.Visible = False
                Panel2.Visible = False
                Panel3.Visible = False
                Panel4.Visible = True

                TxtConta1.Focus()

            End If
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Arrow navigation for the first ring: Down goes TextBox1, 2, 3, 15, 19 and back to 1; Up goes
    ''' the other way. Marking the key handled keeps the control from acting on the arrow as well.
    ''' </summary>
    Private Sub TextBox1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox1.KeyDown
        Select Case e.KeyCode
            Case Windows.Forms.Keys.Up
                TextBox19.Focus()
                e.Handled = True
            Case Windows.Forms.Keys.Down
                TextBox2.Focus()
                e.Handled = True
        End Select
    End Sub

    ''' <summary>
    ''' Middle of the TextBox1 ring: Up to TextBox1, Down to TextBox3.
    ''' </summary>
    Private Sub TextBox2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox2.KeyDown
        Select Case e.KeyCode
            Case Windows.Forms.Keys.Up
                TextBox1.Focus()
                e.Handled = True
            Case Windows.Forms.Keys.Down
                TextBox3.Focus()
                e.Handled = True
        End Select
    End Sub

    ''' <summary>
    ''' Down skips to TextBox15, following the ring order rather than the control numbers.
    ''' </summary>
    Private Sub TextBox3_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox3.KeyDown
        Select Case e.KeyCode
            Case Windows.Forms.Keys.Up
                TextBox2.Focus()
                e.Handled = True
            Case Windows.Forms.Keys.Down
                TextBox15.Focus()
                e.Handled = True
        End Select
    End Sub

    ''' <summary>
    ''' Up returns to TextBox3; Down goes to TextBox19, the last member of the ring.
    ''' </summary>
    Private Sub TextBox15_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox15.KeyDown
        Select Case e.KeyCode
            Case Windows.Forms.Keys.Up
                TextBox3.Focus()
                e.Handled = True
            Case Windows.Forms.Keys.Down
                TextBox19.Focus()
                e.Handled = True
        End Select
    End Sub

    ''' <summary>
    ''' Closes the ring: Down wraps to TextBox1, matching TextBox1's Up going to TextBox19.
    ''' </summary>
    Private Sub TextBox19_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox19.KeyDown
        Select Case e.KeyCode
            Case Windows.Forms.Keys.Up
                TextBox15.Focus()
                e.Handled = True
            Case Windows.Forms.Keys.Down
                TextBox1.Focus()
                e.Handled = True
        End Select
    End Sub

    ''' <summary>
    ''' Second ring, Down order TextBox4, 5, 6, 11, 13, 14, 25, 7, 8, 9, 10 and back to 4. Up from
    ''' here wraps to TextBox10.
    ''' </summary>
    Private Sub TextBox4_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox4.KeyDown
        Select Case e.KeyCode
            Case Windows.Forms.Keys.Up
                TextBox10.Focus()
                e.Handled = True
            Case Windows.Forms.Keys.Down
                TextBox5.Focus()
                e.Handled = True
        End Select
    End Sub

    ''' <summary>
    ''' Up to TextBox4, Down to TextBox6.
    ''' </summary>
    Private Sub TextBox5_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox5.KeyDown
        Select Case e.KeyCode
            Case Windows.Forms.Keys.Up
                TextBox4.Focus()
                e.Handled = True
            Case Windows.Forms.Keys.Down
                TextBox6.Focus()
                e.Handled = True
        End Select
    End Sub

    ''' <summary>
    ''' Down jumps to TextBox11 according to the ring order.
    ''' </summary>
    Private Sub TextBox6_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox6.KeyDown
        Select Case e.KeyCode
            Case Windows.Forms.Keys.Up
                TextBox5.Focus()
                e.Handled = True
            Case Windows.Forms.Keys.Down
                TextBox11.Focus()
                e.Handled = True
        End Select
    End Sub

    ''' <summary>
    ''' Up back to TextBox6, Down to TextBox13.
    ''' </summary>
    Private Sub TextBox11_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox11.KeyDown
        Select Case e.KeyCode
            Case Windows.Forms.Keys.Up
                TextBox6.Focus()
                e.Handled = True
            Case Windows.Forms.Keys.Down
                TextBox13.Focus()
                e.Handled = True
        End Select
    End Sub

    ''' <summary>
    ''' Up to TextBox11, Down to TextBox14.
    ''' </summary>
    Private Sub TextBox13_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox13.KeyDown
        Select Case e.KeyCode
            Case Windows.Forms.Keys.Up
                TextBox11.Focus()
                e.Handled = True
            Case Windows.Forms.Keys.Down
                TextBox14.Focus()
                e.Handled = True
        End Select
    End Sub

    ''' <summary>
    ''' Down continues to TextBox25 rather than TextBox15, which belongs to the first ring.
    ''' </summary>
    Private Sub TextBox14_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox14.KeyDown
        Select Case e.KeyCode
            Case Windows.Forms.Keys.Up
                TextBox13.Focus()
                e.Handled = True
            Case Windows.Forms.Keys.Down
                TextBox25.Focus()
                e.Handled = True
        End Select
    End Sub

    ''' <summary>
    ''' Up to TextBox14, Down to TextBox7.
    ''' </summary>
    Private Sub TextBox25_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox25.KeyDown
        Select Case e.KeyCode
            Case Windows.Forms.Keys.Up
                TextBox14.Focus()
                e.Handled = True
            Case Windows.Forms.Keys.Down
                TextBox7.Focus()
                e.Handled = True
        End Select
    End Sub

    ''' <summary>
    ''' Down enters the lookup fields at TextBox8.
    ''' </summary>
    Private Sub TextBox7_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox7.KeyDown
        Select Case e.KeyCode
            Case Windows.Forms.Keys.Up
                TextBox25.Focus()
                e.Handled = True
            Case Windows.Forms.Keys.Down
                TextBox8.Focus()
                e.Handled = True
        End Select
    End Sub

    ''' <summary>
    ''' Arrows move between the lookup fields without triggering a search; only asterisk in KeyPress
    ''' searches.
    ''' </summary>
    Private Sub TextBox8_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox8.KeyDown
        Select Case e.KeyCode
            Case Windows.Forms.Keys.Up
                TextBox7.Focus()
                e.Handled = True
            Case Windows.Forms.Keys.Down
                TextBox9.Focus()
                e.Handled = True
        End Select
    End Sub

    ''' <summary>
    ''' Up to TextBox8, Down to TextBox10.
    ''' </summary>
    Private Sub TextBox9_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox9.KeyDown
        Select Case e.KeyCode
            Case Windows.Forms.Keys.Up
                TextBox8.Focus()
                e.Handled = True
            Case Windows.Forms.Keys.Down
                TextBox10.Focus()
                e.Handled = True
        End Select
    End Sub

    ''' <summary>
    ''' Down wraps to TextBox4, whereas Enter from TextBox10 leaves for Panel2; arrows never change
    ''' the visible panel.
    ''' </summary>
    Private Sub TextBox10_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox10.KeyDown
        Select Case e.KeyCode
            Case Windows.Forms.Keys.Up
                TextBox9.Focus()
                e.Handled = True
            Case Windows.Forms.Keys.Down
                TextBox4.Focus()
                e.Handled = True
        End Select
    End Sub

    ''' <summary>
    ''' Third ring, Down order Fecha1, TextBox17, TxtMoneda3, TxtMoneda6, TextBox12, TxtMoneda5,
    ''' TxtMoneda4 and back; Up from the date wraps to TxtMoneda4.
    ''' </summary>
    Private Sub Fecha1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Fecha1.KeyDown
        Select Case e.KeyCode
            Case Windows.Forms.Keys.Up
                TxtMoneda4.Focus()
                e.Handled = True
            Case Windows.Forms.Keys.Down
                TextBox17.Focus()
                e.Handled = True
        End Select
    End Sub

    ''' <summary>
    ''' Up to Fecha1, Down to TxtMoneda3.
    ''' </summary>
    Private Sub TextBox17_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox17.KeyDown
        Select Case e.KeyCode
            Case Windows.Forms.Keys.Up
                Fecha1.Focus()
                e.Handled = True
            Case Windows.Forms.Keys.Down
                TxtMoneda3.Focus()
                e.Handled = True
        End Select
    End Sub

    ''' <summary>
    ''' Up to TextBox17, Down to TxtMoneda6.
    ''' </summary>
    Private Sub TxtMoneda3_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtMoneda3.KeyDown
        Select Case e.KeyCode
            Case Windows.Forms.Keys.Up
                TextBox17.Focus()
                e.Handled = True
            Case Windows.Forms.Keys.Down
                TxtMoneda6.Focus()
                e.Handled = True
        End Select
    End Sub

    ''' <summary>
    ''' Up to TxtMoneda3, Down to the currency field TextBox12.
    ''' </summary>
    Private Sub TxtMoneda6_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtMoneda6.KeyDown
        Select Case e.KeyCode
            Case Windows.Forms.Keys.Up
                TxtMoneda3.Focus()
                e.Handled = True
            Case Windows.Forms.Keys.Down
                TextBox12.Focus()
                e.Handled = True
        End Select
    End Sub

    ''' <summary>
    ''' Up to TxtMoneda6, Down to TxtMoneda5.
    ''' </summary>
    Private Sub TextBox12_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox12.KeyDown
        Select Case e.KeyCode
            Case Windows.Forms.Keys.Up
                TxtMoneda6.Focus()
                e.Handled = True
            Case Windows.Forms.Keys.Down
                TxtMoneda5.Focus()
                e.Handled = True
        End Select
    End Sub

    ''' <summary>
    ''' Up to TextBox12, Down to TxtMoneda4.
    ''' </summary>
    Private Sub TxtMoneda5_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtMoneda5.KeyDown
        Select Case e.KeyCode
            Case Windows.Forms.Keys.Up
                TextBox12.Focus()
                e.Handled = True
            Case Windows.Forms.Keys.Down
                TxtMoneda4.Focus()
                e.Handled = True
        End Select
    End Sub

    ''' <summary>
    ''' Down wraps to Fecha1 instead of opening Panel3 as Enter does here.
    ''' </summary>
    Private Sub TxtMoneda4_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtMoneda4.KeyDown
        Select Case e.KeyCode
            Case Windows.Forms.Keys.Up
                TxtMoneda5.Focus()
                e.Handled = True
            Case Windows.Forms.Keys.Down
                Fecha1.Focus()
                e.Handled = True
        End Select
    End Sub

    ''' <summary>
    ''' Three-field account ring: Down cycles TxtConta1, 2, 3; Up from the first wraps to TxtConta3.
    ''' </summary>
    Private Sub TxtConta1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtConta1.KeyDown
        Select Case e.KeyCode
            Case Windows.Forms.Keys.Up
                TxtConta3.Focus()
                e.Handled = True
            Case Windows.Forms.Keys.Down
                TxtConta2.Focus()
                e.Handled = True
        End Select
    End Sub

    ''' <summary>
    ''' Up to TxtConta1, Down to TxtConta3.
    ''' </summary>
    Private Sub TxtConta2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtConta2.KeyDown
        Select Case e.KeyCode
            Case Windows.Forms.Keys.Up
                TxtConta1.Focus()
                e.Handled = True
            Case Windows.Forms.Keys.Down
                TxtConta3.Focus()
                e.Handled = True
        End Select
    End Sub

    ''' <summary>
    ''' Down wraps to TxtConta1, while Enter on this field returns to Panel0 instead.
    ''' </summary>
    Private Sub TxtConta3_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtConta3.KeyDown
        Select Case e.KeyCode
            Case Windows.Forms.Keys.Up
                TxtConta2.Focus()
                e.Handled = True
            Case Windows.Forms.Keys.Down
                TxtConta1.Focus()
                e.Handled = True
        End Select
    End Sub

    ''' <summary>
    ''' Amount group arrows: Up from TxtMoneda1 wraps to TxtMoneda9, Down follows the Enter order to
    ''' TxtMoneda2.
    ''' </summary>
    Private Sub TxtMoneda1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtMoneda1.KeyDown
        Select Case e.KeyCode
            Case Windows.Forms.Keys.Up
                TxtMoneda9.Focus()
                e.Handled = True
            Case Windows.Forms.Keys.Down
                TxtMoneda2.Focus()
                e.Handled = True
        End Select
    End Sub

    ''' <summary>
    ''' Up to TxtMoneda1, Down to TxtMoneda10, matching the Enter chain.
    ''' </summary>
    Private Sub TxtMoneda2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtMoneda2.KeyDown
        Select Case e.KeyCode
            Case Windows.Forms.Keys.Up
                TxtMoneda1.Focus()
                e.Handled = True
            Case Windows.Forms.Keys.Down
                TxtMoneda10.Focus()
                e.Handled = True
        End Select
    End Sub

    ''' <summary>
    ''' Up to TxtMoneda2, Down to TxtMoneda7, the same order the Enter chain uses.
    ''' </summary>
    Private Sub TxtMoneda10_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtMoneda10.KeyDown
        Select Case e.KeyCode
            Case Windows.Forms.Keys.Up
                TxtMoneda2.Focus()
                e.Handled = True
            Case Windows.Forms.Keys.Down
                TxtMoneda7.Focus()
                e.Handled = True
        End Select
    End Sub


End Class
