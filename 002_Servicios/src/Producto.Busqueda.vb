' Loads one product into the Producto form and handles typing in its entry fields.
' AsignarDataBindsBuscar fetches the product's table from sentProducto and binds each control to a
' column so the control takes the current row's value. It then reformats the amounts, fills the
' summary panel and the last-supplier line, calls CargarPrecio, and removes every binding so the
' controls keep plain values. Each KeyPress handler drops characters missing from StringCadena and
' moves focus to the next field on Enter. In most of them '*' opens an MdBuscador lookup whose
' key, number and description are copied into the field's Tag, Text and a label.
Option Strict Off
Option Explicit On

Imports System.Data.SqlTypes
Imports System.Drawing.Printing
Imports System.Data.SqlClient
Imports System.IO


Partial Public Class Producto
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Fills the form for the product key in parametro. The code right after each binding reads
    ''' bound properties back (PictureBox1.Tag, TxtConta Tag/Text, TextBox12.Text, Label84.Text), so
    ''' it relies on each new binding pushing the current row's value into the control at once.
    ''' </summary>
    Private Sub AsignarDataBindsBuscar(ByVal parametro As Long)
        ' Old bindings must go first, because adding a second binding to a property that is
        ' already bound raises an exception in WinForms.
        Me.LimpiarDatabinds()

        ' The previous table's rows are cleared before the field is pointed at the table returned
        ' for parametro.
        Me.dtDescripcion.Rows.Clear()
        dtDescripcion = Me.sentProducto.DsRecorrerDescripcion(parametro)

        ' Loading is gated on TextBox1.Tag, not on parametro. With a zero key only CargarPrecio
        ' and the final unbinding run, and every control keeps whatever it held before.
        If Not TextBox1.Tag = 0 Then

            TextBox1.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtDescripcion, "CODIGOBARRA"))
            TextBox2.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtDescripcion, "DESPRODUCTO"))
            TextBox3.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtDescripcion, "CODIGOORIGINAL"))
            ' Lookup fields follow one pattern: Tag carries the internal COD key, Text the visible
            ' NUM number, and a label the DES description. The '*' lookups below fill the same
            ' three places, so loaded and picked values look alike to later code.
            TextBox19.DataBindings.Add(New System.Windows.Forms.Binding("Tag", dtDescripcion, "CODPROVEEDOR"))
            TextBox19.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtDescripcion, "NUMPROVEEDOR"))
            Label74.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtDescripcion, "DESPROVEEDOR"))
            ' IMAGEN is bound to Tag as raw bytes and decoded by hand. A null column or bytes that
            ' are not a valid image land in the Catch, which leaves the box empty.
            Try
                PictureBox1.DataBindings.Add(New System.Windows.Forms.Binding("Tag", dtDescripcion, "IMAGEN"))
                If Not PictureBox1.Image Is Nothing Then PictureBox1.Image.Dispose()
                datos = PictureBox1.Tag
                ' The stream is held in the form-level MemoryFile rather than a local, because an
                ' Image made by Image.FromStream needs its stream to stay open for as long as the
                ' image is used.
                MemoryFile = New System.IO.MemoryStream(datos)
                PictureBox1.Image = Image.FromStream(MemoryFile)
            Catch ex As Exception
                PictureBox1.Image = Nothing
            End Try
            TextBox4.DataBindings.Add(New System.Windows.Forms.Binding("Tag", dtDescripcion, "CODFAMILIA"))
            TextBox4.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtDescripcion, "NUMFAMILIA"))
            Label25.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtDescripcion, "DESFAMILIA"))
            TextBox5.DataBindings.Add(New System.Windows.Forms.Binding("Tag", dtDescripcion, "CODLINEA"))
            TextBox5.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtDescripcion, "NUMLINEA"))
            Label19.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtDescripcion, "DESLINEA"))
            TextBox6.DataBindings.Add(New System.Windows.Forms.Binding("Tag", dtDescripcion, "CODRUBRO"))
            TextBox6.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtDescripcion, "NUMRUBRO"))
            Label24.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtDescripcion, "DESRUBRO"))
            TextBox11.DataBindings.Add(New System.Windows.Forms.Binding("Tag", dtDescripcion, "CODCATEGORIA"))
            TextBox11.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtDescripcion, "NUMCATEGORIA"))
            Label47.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtDescripcion, "DESCATEGORIA"))
            TextBox13.DataBindings.Add(New System.Windows.Forms.Binding("Tag", dtDescripcion, "CODSUBCATEGORIA"))
            TextBox13.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtDescripcion, "NUMSUBCATEGORIA"))
            Label48.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtDescripcion, "DESSUBCATEGORIA"))
            TextBox14.DataBindings.Add(New System.Windows.Forms.Binding("Tag", dtDescripcion, "CODMARCA"))
            TextBox14.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtDescripcion, "NUMMARCA"))
            Label76.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtDescripcion, "DESMARCA"))
            ' For color and size, Tag is bound to CO_CODEMPRESA and TA_CODEMPRESA. Their '*'
            ' lookups use NUMCOLOR and NUMTALLE as the key column instead, so Tag can hold either
            ' kind of value.
            TextBox25.DataBindings.Add(New System.Windows.Forms.Binding("Tag", dtDescripcion, "CO_CODEMPRESA"))
            TextBox25.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtDescripcion, "NUMCOLOR"))
            Label75.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtDescripcion, "DESCOLOR"))
            TextBox7.DataBindings.Add(New System.Windows.Forms.Binding("Tag", dtDescripcion, "TA_CODEMPRESA"))
            TextBox7.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtDescripcion, "NUMTALLE"))
            Label8.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtDescripcion, "DESTALLE"))
            TextBox8.DataBindings.Add(New System.Windows.Forms.Binding("Tag", dtDescripcion, "CODMEDIDA"))
            TextBox8.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtDescripcion, "NUMMEDIDA"))
            Label10.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtDescripcion, "DESMEDIDA"))
            TextBox15.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtDescripcion, "OBSERVACION"))
            TextBox9.DataBindings.Add(New System.Windows.Forms.Binding("Tag", dtDescripcion, "CODESTADOPRODUCTO"))
            TextBox9.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtDescripcion, "NUMESTADOPRODUCTO"))
            Label12.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtDescripcion, "DESESTADOPRODUCTO"))
            TextBox10.DataBindings.Add(New System.Windows.Forms.Binding("Tag", dtDescripcion, "CODIVA"))
            TextBox10.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtDescripcion, "NUMIVA"))
            Label14.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtDescripcion, "DESIVA"))
            TextBox17.DataBindings.Add(New System.Windows.Forms.Binding("Tag", dtDescripcion, "CODDESCUENTO"))
            TextBox17.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtDescripcion, "NUMDESCUENTO"))
            ' Unlike the other lookup labels, Label34 shows the discount percentage column rather
            ' than a DES description.
            Label34.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtDescripcion, "PORCENTAJEDESCUENTO"))
            Fecha1.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtDescripcion, "FECHAINGRESO"))
            CheckBox1.DataBindings.Add(New System.Windows.Forms.Binding("Checked", dtDescripcion, "PRODUCTOACTIVO"))
            FlatCheckBox1.DataBindings.Add(New System.Windows.Forms.Binding("Checked", dtDescripcion, "ACTUALIZARSTOCK"))

            ' The three accounting boxes carry the plan account key in Tag and its number in Text.
            ' Label31, Label36 and Label40 show the matching descriptions.
            TxtConta1.DataBindings.Add(New System.Windows.Forms.Binding("Tag", dtDescripcion, "CUENTAMERCADERIA"))
            TxtConta1.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtDescripcion, "NUMPLANCUENTAMERCADERIA"))

            Label31.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtDescripcion, "DESPLANCUENTAMERCADERIA"))
            TxtConta2.DataBindings.Add(New System.Windows.Forms.Binding("Tag", dtDescripcion, "CUENTAVENTA"))
            TxtConta2.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtDescripcion, "NUMPLANCUENTAVENTA"))

            Label36.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtDescripcion, "DESPLANCUENTAVENTA"))
            TxtConta3.DataBindings.Add(New System.Windows.Forms.Binding("Tag", dtDescripcion, "CUENTACOSTO"))
            TxtConta3.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtDescripcion, "NUMPLANCUENTACOSTO"))

            Label40.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtDescripcion, "DESPLANCUENTACOSTO"))

            ' A zero account key means the product has no account. The box is put in its Reset
            ' state. Otherwise the bound number is fed back through SetText so the control handles
            ' it as typed input.
            If TxtConta1.Tag = 0 Then
                TxtConta1.Reset = True
            Else
                TxtConta1.SetText(TxtConta1.Text)
            End If

            If TxtConta2.Tag = 0 Then
                TxtConta2.Reset = True
            Else
                TxtConta2.SetText(TxtConta2.Text)
            End If

            If TxtConta3.Tag = 0 Then
                TxtConta3.Reset = True
            Else
                TxtConta3.SetText(TxtConta3.Text)
            End If


            TextBox12.DataBindings.Add(New System.Windows.Forms.Binding("Tag", dtDescripcion, "CODMONEDA"))
            TextBox12.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtDescripcion, "NUMMONEDA"))
            Label21.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtDescripcion, "DESMONEDA"))


            ' A throwaway TxtMoneda serves only as a formatter for the price label. Its decimals
            ' depend on the currency just bound: if TextBox12.Text equals MONEDA1 the price shows
            ' with 0 decimals, and any other currency gets 2.
            Dim TextMoneda As New TxtMoneda.TxtMoneda
            'pone decimales
            If TextBox12.Text = MONEDA1 Then
                TextMoneda.TxtMonedaDecimales = 0
            Else
                TextMoneda.TxtMonedaDecimales = 2
            End If

            ' The raw PRECIOIVA value arrives through the binding, goes through
            ' TextMoneda.TextoSQL, and its formatted Text replaces the label's text. This has to
            ' follow the TextBox12 binding, which decides the decimals.
            Label84.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtDescripcion, "PRECIOIVA"))
            TextMoneda.TextoSQL(Label84.Text)
            Label84.Text = TextMoneda.Text
            DecimalMoneda()

            ' All twelve amount boxes are bound first and then each one's raw database text is
            ' passed through its own TextoSQL, so the values shown are the control's formatted
            ' versions.
            TxtMoneda3.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtDescripcion, "PORCENCOMI"))
            TxtMoneda5.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtDescripcion, "COSTOANTERIOR"))
            TxtMoneda4.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtDescripcion, "ULTIMOCOSTO"))
            TxtMoneda6.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtDescripcion, "COSTOPROMEDIO"))
            TxtMoneda1.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtDescripcion, "STOCKMINIMO"))
            TxtMoneda2.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtDescripcion, "STOCKMAXIMO"))
            TxtMoneda7.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtDescripcion, "PESOMINIMO"))
            TxtMoneda8.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtDescripcion, "PESOMAXIMO"))
            TxtMoneda9.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtDescripcion, "CANTIDADMAYORISTA"))
            TxtMoneda10.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtDescripcion, "STOCKPAQUETE"))
            TxtMoneda11.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtDescripcion, "CANTIDADUNIDAD"))
            TxtMoneda12.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtDescripcion, "PORCENCANTIDAD"))

            TxtMoneda3.TextoSQL(TxtMoneda3.Text)
            TxtMoneda5.TextoSQL(TxtMoneda5.Text)
            TxtMoneda4.TextoSQL(TxtMoneda4.Text)
            TxtMoneda6.TextoSQL(TxtMoneda6.Text)
            TxtMoneda1.TextoSQL(TxtMoneda1.Text)
            TxtMoneda2.TextoSQL(TxtMoneda2.Text)
            TxtMoneda7.TextoSQL(TxtMoneda7.Text)
            TxtMoneda8.TextoSQL(TxtMoneda8.Text)
            TxtMoneda9.TextoSQL(TxtMoneda9.Text)
            TxtMoneda10.TextoSQL(TxtMoneda10.Text)
            TxtMoneda11.TextoSQL(TxtMoneda11.Text)
            TxtMoneda12.TextoSQL(TxtMoneda12.Text)


            ' The summary panel copies values already placed in the detail controls, so this block
            ' must stay after all bindings and after the TextoSQL calls. Label67 and Label69
            ' therefore get the formatted costs.
            Panel6.Visible = True

            Label51.Text = Label25.Text
            Label53.Text = Label19.Text
            Label55.Text = Label24.Text
            Label57.Text = Label10.Text
            Label59.Text = Label12.Text
            ' The active flag is shown as "Si" or "No" text, not as a checkbox.
            If CheckBox1.Checked Then
                Label61.Text = "Si"
            Else
                Label61.Text = "No"
            End If


            Label63.Text = Label14.Text
            Label65.Text = Label21.Text
            Label67.Text = TxtMoneda4.Text
            Label69.Text = TxtMoneda6.Text
            Label71.Text = Fecha1.Text

            ' Gets the latest purchase date of this product for the company in EmpCodigo, using
            ' TextBox1.Tag as the product key matched against cd.CODPRODUCTO. The string "0" is
            ' treated as meaning the product was never bought.
            Dim strFechaCompra As String = ""
            strFechaCompra = funcion.Descripcion_TablaOtro("max(c.FECHACOMPRA)" _
                                                , "COMPRAS c INNER JOIN COMPRASDETALLE cd on c.CODCOMPRA = cd.CODCOMPRA " _
                                                , "cd.CODPRODUCTO", TextBox1.Tag, EmpCodigo)
            Label86.Text = "Último proveedor:  "
            If Not strFechaCompra = "0" Then
                ' Fetches the supplier number and "surname name" for a purchase of this product on
                ' that latest date. The date is placed in the condition as a quoted literal. The
                ' condition ends with cd.CODPRODUCTO, the column that TextBox1.Tag is matched
                ' against, just as in the previous call where that column is passed alone.
                Label85.Text = funcion.Descripcion_TablaOtro("rtrim(ltrim(p.NUMPROVEEDOR)) + '  -  ' + rtrim(ltrim(p.APELLIDO)) + ' ' + rtrim(ltrim(p.NOMBRE))" _
                                                  , "COMPRAS c INNER JOIN COMPRASDETALLE cd on c.CODCOMPRA = cd.CODCOMPRA inner join PROVEEDOR p on p.CODPROVEEDOR = c.CODPROVEEDOR " _
                                                      , "c.FECHACOMPRA = '" & strFechaCompra & "' and cd.CODPRODUCTO", TextBox1.Tag, EmpCodigo)
            Else
                ' No purchase means the supplier line shows only its caption.
                Label85.Text = ""
            End If
            ' The last-supplier caption and name are set to bold blue on every load that reaches
            ' this point; a new font is made only when the label does not have it yet.
            If Not (Label86.Font.Size = 10.0! AndAlso Label86.Font.Style = FontStyle.Bold) Then Label86.Font = New Font("Microsoft Sans Serif", 10.0!, FontStyle.Bold, GraphicsUnit.Point, CType(0, Byte))
            Label86.ForeColor = Color.Blue
            If Not (Label85.Font.Size = 10.0! AndAlso Label85.Font.Style = FontStyle.Bold) Then Label85.Font = New Font("Microsoft Sans Serif", 10.0!, FontStyle.Bold, GraphicsUnit.Point, CType(0, Byte))
            Label85.ForeColor = Color.Blue

        End If

        ' Runs whether or not a product was loaded, and while the bindings are still attached.
        CargarPrecio()

        ' Removing the bindings leaves the loaded values in the controls as plain values. Later
        ' edits on the form are then not written back into dtDescripcion.
        LimpiarDatabinds()
    End Sub

    ''' -------------------------------------------------------------------------

    Private Sub TextBox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox1.KeyPress
        ' Every handler below follows this pattern. The key code is checked against StringCadena,
        ' and a character not in it is zeroed and swallowed through e.Handled. Enter (13) and '*'
        ' (42) only take effect if StringCadena contains them, because this check comes first.
        Dim keyascii As Short = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(keyascii)) = 0 Then
            keyascii = 0
        Else
            ' Here Enter only moves focus on to TextBox2. keyascii stays 13, so the Enter key
            ' itself is not swallowed. The TextBox15 and TextBox19 handlers do swallow it.
            If (keyascii = 13) Then
                TextBox2.Focus()
            End If
        End If
        If keyascii = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub TextBox2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox2.KeyPress
        Dim keyascii As Short = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(keyascii)) = 0 Then
            keyascii = 0
        Else
            ' Next step in the Enter chain: TextBox1, TextBox2, TextBox3, TextBox15, TextBox19,
            ' then TextBox4 on Panel1.
            If (keyascii = 13) Then
                TextBox3.Focus()
            End If
        End If
        If keyascii = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub TextBox3_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox3.KeyPress
        Dim keyascii As Short = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(keyascii)) = 0 Then
            keyascii = 0
        Else
            ' TextBox3 jumps to TextBox15, the observation field, not to TextBox4.
            If (keyascii = 13) Then
                TextBox15.Focus()
            End If
        End If
        If keyascii = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub TextBox15_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox15.KeyPress
        Dim keyascii As Short = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(keyascii)) = 0 Then
            keyascii = 0
        Else
            ' keyascii is zeroed here so Enter is swallowed and not passed on to TextBox15 after
            ' the focus change.
            If (keyascii = 13) Then
                TextBox19.Focus()
                keyascii = 0
            End If
        End If

        If keyascii = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub TextBox19_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox19.KeyPress
        Dim keyascii As Short = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(keyascii)) = 0 Then
            keyascii = 0
        Else
            ' Enter in the supplier field leaves the first page. Panel1 becomes the only visible
            ' one of Panel0 to Panel4. Focus is moved after the panel is shown, because a control
            ' in a hidden container cannot take focus.
            If (keyascii = 13) Then
                Panel0.Visible = False
                Panel1.Visible = True
                Panel2.Visible = False
                Panel3.Visible = False
                Panel4.Visible = False
                TextBox4.Focus()
                keyascii = 0
            End If

            ' '*' opens the supplier lookup. The key is then zeroed so the asterisk never reaches
            ' the text, whether or not a supplier is chosen.
            If keyascii = 42 Then
                MdBuscador.Buscar_Tabla("PROVEEDOR", "APELLIDO", "CODPROVEEDOR", "RTRIM(NUMPROVEEDOR)", "Buscar Proveedor", "", "", "", "RTRIM(NOMBRE)", "Nombre", "", "", "", "", "", "", "")
                ' A zero Campo_clave_tablas is taken as no selection, and the field keeps its
                ' previous key, number and description.
                If MdBuscador.Campo_clave_tablas <> 0 Then
                    TextBox19.Tag = MdBuscador.Campo_clave_tablas
                    TextBox19.Text = MdBuscador.Campo_numero_tablas
                    ' The label is rebuilt as "surname name" by a separate query on the chosen key
                    ' rather than taken from Campo_descripcion_tablas. This matches the way the
                    ' supplier name is shown when a product is loaded.
                    Label74.Text = funcion.Descripcion_Tabla("RTRIM(APELLIDO)+' '+RTRIM(NOMBRE)", "PROVEEDOR", "CODPROVEEDOR", MdBuscador.Campo_clave_tablas, EmpCodigo)
                End If
                keyascii = 0
            End If
        End If


        If keyascii = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Family field: Enter moves to TextBox5, and '*' opens the FAMILIA lookup titled with
    ''' PRODUCTO1.
    ''' </summary>
    Private Sub TextBox4_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox4.KeyPress
        Dim keyascii As Short = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(keyascii)) = 0 Then
            keyascii = 0
        Else
            If (keyascii = 13) Then
                TextBox5.Focus()
            End If

            If keyascii = 42 Then
                MdBuscador.Buscar_Tabla("FAMILIA", "DESFAMILIA", "CODFAMILIA", "NUMFAMILIA", "Buscar " & PRODUCTO1, "", "", "", "", "", "", "", "", "", "", "", "")
                ' After the lookup, the chosen key, number and description fill Tag, Text and
                ' Label25, the same places a loaded product uses.
                If MdBuscador.Campo_clave_tablas <> 0 Then
                    TextBox4.Tag = MdBuscador.Campo_clave_tablas
                    TextBox4.Text = MdBuscador.Campo_numero_tablas
                    Label25.Text = MdBuscador.Campo_descripcion_tablas
                End If
                keyascii = 0
            End If
        End If
        If keyascii = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Line field: same pattern over LINEA, titled with PRODUCTO2. Enter moves to TextBox6.
    ''' </summary>
    Private Sub TextBox5_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox5.KeyPress
        Dim keyascii As Short = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(keyascii)) = 0 Then
            keyascii = 0
        Else
            If (keyascii = 13) Then
                TextBox6.Focus()
            End If

            If keyascii = 42 Then
                MdBuscador.Buscar_Tabla("LINEA", "DESLINEA", "CODLINEA", "NUMLINEA", "Buscar " & PRODUCTO2, "", "", "", "", "", "", "", "", "", "", "", "")
                If MdBuscador.Campo_clave_tablas <> 0 Then
                    TextBox5.Tag = MdBuscador.Campo_clave_tablas
                    TextBox5.Text = MdBuscador.Campo_numero_tablas
                    Label19.Text = MdBuscador.Campo_descripcion_tablas
                End If
                keyascii = 0
            End If
        End If
        If keyascii = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Rubro field: same pattern over RUBRO, titled with PRODUCTO3. Enter moves to TextBox11.
    ''' </summary>
    Private Sub TextBox6_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox6.KeyPress
        Dim keyascii As Short = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(keyascii)) = 0 Then
            keyascii = 0
        Else
            If (keyascii = 13) Then
                TextBox11.Focus()
            End If
            If keyascii = 42 Then
                MdBuscador.Buscar_Tabla("RUBRO", "DESRUBRO", "CODRUBRO", "NUMRUBRO", "Buscar " & PRODUCTO3, "", "", "", "", "", "", "", "", "", "", "", "")
                If MdBuscador.Campo_clave_tablas <> 0 Then
                    TextBox6.Tag = MdBuscador.Campo_clave_tablas
                    TextBox6.Text = MdBuscador.Campo_numero_tablas
                    Label24.Text = MdBuscador.Campo_descripcion_tablas
                End If
                keyascii = 0
            End If
        End If
        If keyascii = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Category field: same pattern over CATEGORIAPRODUCTO. Enter moves to TextBox13.
    ''' </summary>
    Private Sub TextBox11_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox11.KeyPress
        Dim keyascii As Short = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(keyascii)) = 0 Then
            keyascii = 0
        Else
            If (keyascii = 13) Then
                TextBox13.Focus()
            End If
            If keyascii = 42 Then
                MdBuscador.Buscar_Tabla("CATEGORIAPRODUCTO", "DESCATEGORIA", "CODCATEGORIA", "NUMCATEGORIA", "Buscar Categoría Producto", "", "", "", "", "", "", "", "", "", "", "", "")
                If MdBuscador.Campo_clave_tablas <> 0 Then
                    TextBox11.Tag = MdBuscador.Campo_clave_tablas
                    TextBox11.Text = MdBuscador.Campo_numero_tablas
                    Label47.Text = MdBuscador.Campo_descripcion_tablas
                End If
                keyascii = 0
            End If
        End If
        If keyascii = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Subcategory field: same pattern over SUBCATEGORIAPRODUCTO. Enter moves to TextBox14.
    ''' </summary>
    Private Sub TextBox13_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox13.KeyPress
        Dim keyascii As Short = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(keyascii)) = 0 Then
            keyascii = 0
        Else
            If (keyascii = 13) Then
                TextBox14.Focus()
            End If
            If keyascii = 42 Then
                MdBuscador.Buscar_Tabla("SUBCATEGORIAPRODUCTO", "DESSUBCATEGORIA", "CODSUBCATEGORIA", "NUMSUBCATEGORIA", "Buscar Sub Categoría Producto", "", "", "", "", "", "", "", "", "", "", "", "")
                If MdBuscador.Campo_clave_tablas <> 0 Then
                    TextBox13.Tag = MdBuscador.Campo_clave_tablas
                    TextBox13.Text = MdBuscador.Campo_numero_tablas
                    Label48.Text = MdBuscador.Campo_descripcion_tablas
                End If
                keyascii = 0
            End If
        End If
        If keyascii = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Brand field: same pattern over MARCA. Enter moves to TextBox25.
    ''' </summary>
    Private Sub TextBox14_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox14.KeyPress
        Dim keyascii As Short = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(keyascii)) = 0 Then
            keyascii = 0
        Else
            If (keyascii = 13) Then
                TextBox25.Focus()
            End If
            If keyascii = 42 Then
                MdBuscador.Buscar_Tabla("MARCA", "DESMARCA", "CODMARCA", "NUMMARCA", "Buscar Marca ", "", "", "", "", "", "", "", "", "", "", "", "")
                If MdBuscador.Campo_clave_tablas <> 0 Then
                    TextBox14.Tag = MdBuscador.Campo_clave_tablas
                    TextBox14.Text = MdBuscador.Campo_numero_tablas
                    Label76.Text = MdBuscador.Campo_descripcion_tablas
                End If
                keyascii = 0
            End If
        End If
        If keyascii = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub TextBox25_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox25.KeyPress
        Dim keyascii As Short = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(keyascii)) = 0 Then
            keyascii = 0
        Else
            If (keyascii = 13) Then
                TextBox7.Focus()
            End If
            ' This lookup passes NUMCOLOR as both the key and the number column, so Tag receives
            ' the color number. The load path binds this same Tag to CO_CODEMPRESA.
            If keyascii = 42 Then
                MdBuscador.Buscar_Tabla("COLOR", "DESCOLOR", "NUMCOLOR", "NUMCOLOR", "Buscar Procedencia", "", "", "", "", "", "", "", "", "", "", "", "")
                ' The result is compared with the string "0" rather than the number 0. With Option
                ' Strict Off, either kind of key value is converted at run time for the
                ' comparison.
                If MdBuscador.Campo_clave_tablas <> "0" Then
                    TextBox25.Tag = MdBuscador.Campo_clave_tablas
                    TextBox25.Text = MdBuscador.Campo_numero_tablas
                    Label75.Text = MdBuscador.Campo_descripcion_tablas
                End If
                keyascii = 0
            End If
        End If
        If keyascii = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Size field: Enter moves to TextBox8, and '*' looks up TALLE with NUMTALLE as both key and
    ''' number.
    ''' </summary>
    Private Sub TextBox7_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox7.KeyPress
        Dim keyascii As Short = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(keyascii)) = 0 Then
            keyascii = 0
        Else
            If (keyascii = 13) Then
                TextBox8.Focus()
            End If
            If keyascii = 42 Then
                MdBuscador.Buscar_Tabla("TALLE", "DESTALLE", "NUMTALLE", "NUMTALLE", "Buscar Medida", "", "", "", "", "", "", "", "", "", "", "", "")
                ' As with color, the string comparison leaves the previous values in place when
                ' nothing is chosen.
                If MdBuscador.Campo_clave_tablas <> "0" Then
                    TextBox7.Tag = MdBuscador.Campo_clave_tablas
                    TextBox7.Text = MdBuscador.Campo_numero_tablas
                    Label8.Text = MdBuscador.Campo_descripcion_tablas
                End If
                keyascii = 0
            End If
        End If
        If keyascii = 0 Then
            e.Handled = True
        End If
    End Sub


End Class
