' Partial Producto form handlers for arrow-key moves between the currency boxes, checks on codes
' typed into fields that point at other tables, account-plan checks, highlighting the buttons of
' the visible panel, a search-by-group combo, and loading the product's price lists into a grid.
' Most handlers hand their values to funcion helpers with EmpCodigo and pass the returned text to
' Mensaje. cmdGrabar.Enabled is the shared state that decides whether a lookup behaves as data
' entry or as browsing. CargarPrecio must build dtListaPrecio through MakeTableListaPrecio before
' it adds rows, and MakeTableStyle only formats the grid because its MappingName matches that
' table's name.
Partial Public Class Producto
    Inherits System.Windows.Forms.Form
#Region "Attributes"
    ''' <summary>
    ''' Up and Down arrows move focus along the chain TxtMoneda2, 7, 8, 9, 11, 12. Setting Handled
    ''' stops the text box from also processing the key. e.KeyCode.Up reaches the shared Keys enum
    ''' through an instance, so it equals Keys.Up.
    ''' </summary>
    Private Sub TxtMoneda7_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtMoneda7.KeyDown
        Select Case e.KeyCode
            Case e.KeyCode.Up
                TxtMoneda2.Focus()
                e.Handled = True
            Case e.KeyCode.Down
                TxtMoneda8.Focus()
                e.Handled = True
        End Select
    End Sub
    Private Sub TxtMoneda8_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtMoneda8.KeyDown
        Select Case e.KeyCode
            Case e.KeyCode.Up
                TxtMoneda7.Focus()
                e.Handled = True
            Case e.KeyCode.Down
                TxtMoneda9.Focus()
                e.Handled = True
        End Select
    End Sub
    Private Sub TxtMoneda9_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtMoneda9.KeyDown
        Select Case e.KeyCode
            Case e.KeyCode.Up
                TxtMoneda8.Focus()
                e.Handled = True
            Case e.KeyCode.Down
                TxtMoneda11.Focus()
                e.Handled = True
        End Select
    End Sub
    Private Sub TxtMoneda11_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtMoneda11.KeyDown
        Select Case e.KeyCode
            Case e.KeyCode.Up
                TxtMoneda9.Focus()
                e.Handled = True
            Case e.KeyCode.Down
                TxtMoneda12.Focus()
                e.Handled = True
        End Select
    End Sub

    ''' <summary>
    ''' Down sets focus on TxtMoneda12 itself, so the chain stops at this box.
    ''' </summary>
    Private Sub Txtmoneda12_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtMoneda12.KeyDown
        Select Case e.KeyCode
            Case e.KeyCode.Up
                TxtMoneda11.Focus()
                e.Handled = True
            Case e.KeyCode.Down
                TxtMoneda12.Focus()
                e.Handled = True
        End Select
    End Sub
#End Region


#Region "Validating" 

    Private Sub TextBox1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.Validated
        ' The save button goes to the helper together with the code and description boxes. The
        ' test below reads cmdGrabar.Enabled only after this call.
        Mensaje(funcion.crear_validated_codigo(cmdGrabar, TextBox1, TextBox2, "CODPRODUCTO", "PRODUCTOS", "CODIGOBARRA", EmpCodigo))
        ' With the save button disabled, the typed barcode is treated as a lookup of an existing
        ' product. A new Button and Label are passed, so any changes the helper makes to them
        ' never reach the form's own controls. The product keyed by TextBox1.Tag is then loaded.
        If cmdGrabar.Enabled = False Then
            Dim boton As New Button, etiqueta As New Label
            Mensaje(funcion.validacion_codigo_tabla_dependiente(boton, TextBox1, etiqueta, "CODPRODUCTO", "PRODUCTOS", "DESPRODUCTO", "CODIGOBARRA", EmpCodigo))
            ' Val turns the tag into a number, and text that does not start with digits gives 0.
            Call AsignarDataBindsBuscar(Val(TextBox1.Tag))
        End If
    End Sub

    Private Sub TextBox4_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox4.Validated
        ' The same helper serves each related table. Its arguments are the save button, the code
        ' box, the label for the description, the key column, the table, the description column,
        ' the column matched against the typed number, and the company.
        Mensaje(funcion.validacion_codigo_tabla_dependiente(cmdGrabar, TextBox4, Label25, "CODFAMILIA", "FAMILIA", "DESFAMILIA", "NUMFAMILIA", EmpCodigo))
    End Sub

    Private Sub TextBox5_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox5.Validated
        Mensaje(funcion.validacion_codigo_tabla_dependiente(cmdGrabar, TextBox5, Label19, "CODLINEA", "LINEA", "DESLINEA", "NUMLINEA", EmpCodigo))
    End Sub
    Private Sub TextBox6_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox6.Validated
        Mensaje(funcion.validacion_codigo_tabla_dependiente(cmdGrabar, TextBox6, Label24, "CODRUBRO", "RUBRO", "DESRUBRO", "NUMRUBRO", EmpCodigo))
    End Sub
    Private Sub TextBox11_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox11.Validated
        Mensaje(funcion.validacion_codigo_tabla_dependiente(cmdGrabar, TextBox11, Label47, "CODCATEGORIA", "CATEGORIAPRODUCTO", "DESCATEGORIA", "NUMCATEGORIA", EmpCodigo))
    End Sub
    Private Sub TextBox13_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox13.Validated
        Mensaje(funcion.validacion_codigo_tabla_dependiente(cmdGrabar, TextBox13, Label48, "CODSUBCATEGORIA", "SUBCATEGORIAPRODUCTO", "DESSUBCATEGORIA", "NUMSUBCATEGORIA", EmpCodigo))
    End Sub

    Private Sub TextBox14_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox14.Validated
        Mensaje(funcion.validacion_codigo_tabla_dependiente(cmdGrabar, TextBox14, Label76, "CODMARCA", "MARCA", "DESMARCA", "NUMMARCA", EmpCodigo))
    End Sub
    Private Sub TextBox25_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox25.Validated
        ' Colour is checked only while the save button is enabled. Unlike the fields above, the
        ' text is matched as a string against NUMCOLOR itself. An empty box only clears the label.
        ' A code that is not found clears both the box and the label and passes "Código no existe"
        ' to Mensaje.
        If cmdGrabar.Enabled = True Then
            If TextBox25.Text = "" Then
                Label75.Text = ""
            ElseIf funcion.Validar_Tabla_cod_string("NUMCOLOR", "COLOR", "NUMCOLOR", TextBox25.Text, EmpCodigo) Then
                Label75.Text = funcion.Descripcion_Tabla("DESCOLOR", "COLOR", "NUMCOLOR", TextBox25.Text, EmpCodigo)
            Else
                Mensaje("Código no existe")
                TextBox25.Text = ""
                Label75.Text = ""
            End If
        End If
    End Sub
    Private Sub TextBox7_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox7.Validated
        ' Size follows the same rules as colour, against TALLE.NUMTALLE. An unknown code empties
        ' TextBox7 and Label8 and passes "Código no existe" to Mensaje.
        If cmdGrabar.Enabled = True Then
            If TextBox7.Text = "" Then
                Label8.Text = ""
            ElseIf funcion.Validar_Tabla_cod_string("NUMTALLE", "TALLE", "NUMTALLE", TextBox7.Text, EmpCodigo) Then
                Label8.Text = funcion.Descripcion_Tabla("DESTALLE", "TALLE", "NUMTALLE", TextBox7.Text, EmpCodigo)
            Else
                Mensaje("Código no existe")
                TextBox7.Text = ""
                Label8.Text = ""
            End If
        End If
    End Sub
    Private Sub TextBox8_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox8.Validated
        Mensaje(funcion.validacion_codigo_tabla_dependiente(cmdGrabar, TextBox8, Label10, "CODMEDIDA", "UNIDADMEDIDA", "DESMEDIDA", "NUMMEDIDA", EmpCodigo))
    End Sub

    Private Sub TextBox9_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox9.Validated
        Mensaje(funcion.validacion_codigo_tabla_dependiente(cmdGrabar, TextBox9, Label12, "CODESTADOPRODUCTO", "ESTADOPRODUCTO", "DESESTADOPRODUCTO", "NUMESTADOPRODUCTO", EmpCodigo))
    End Sub
    Private Sub TextBox10_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox10.Validated
        Mensaje(funcion.validacion_codigo_tabla_dependiente(cmdGrabar, TextBox10, Label14, "CODIVA", "IVA", "DESIVA", "NUMIVA", EmpCodigo))
    End Sub
    Private Sub TextBox12_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox12.Validated
        Mensaje(funcion.validacion_codigo_tabla_dependiente(cmdGrabar, TextBox12, Label21, "CODMONEDA", "MONEDA", "DESMONEDA", "NUMMONEDA", EmpCodigo))
        ' DecimalMoneda runs after every currency validation, whether or not the code was found.
        DecimalMoneda()
    End Sub
    Private Sub Fecha1_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Fecha1.Validated
        ' The date control supplies its own message text, which is passed on to Mensaje.
        Mensaje(Fecha1.Mensaje)
    End Sub
    Private Sub TextBox17_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox17.Validated
        Mensaje(funcion.validacion_codigo_tabla_dependiente(cmdGrabar, TextBox17, Label34, "CODDESCUENTO", "DESCUENTOPRODUCTO", "''), (PORCENTAJEDESCUENTO", "NUMDESCUENTO", EmpCodigo))
    End Sub
    Private Sub TextBox19_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox19.Validated
        ' The description argument is an SQL expression, here the trimmed surname and first name
        ' joined by a space. It is not just a column name.
        Mensaje(funcion.validacion_codigo_tabla_dependiente(cmdGrabar, TextBox19, Label74, "CODPROVEEDOR", "PROVEEDOR", "RTRIM(APELLIDO)+' '+RTRIM(NOMBRE)", "NUMPROVEEDOR", EmpCodigo))
    End Sub

    Private Sub TxtConta1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtConta1.Validated
        ' Tag is updated with the lookup result before the edit-mode test, so it is refreshed
        ' while browsing too. The branch below treats 0 as no match.
        TxtConta1.Tag = funcion.Validar_Tabla("CODPLANCUENTA", "PLANCUENTAS", "NUMPLANCUENTA", TxtConta1.Cuenta, EmpCodigo)
        If cmdGrabar.Enabled = True Then
            If TxtConta1.Tag = 0 Then
                ' With no match, the control is reset and its description label is emptied before
                ' the message is shown.
                TxtConta1.Reset = True
                Label31.Text = ""
                Mensaje("Código no existe")
            Else
                ' On a match, the account text is rewritten from Cuenta. The description is then
                ' fetched by the CODPLANCUENTA key now in Tag, not by the typed number.
                TxtConta1.SetText(TxtConta1.Cuenta)
                Label31.Text = funcion.Descripcion_Tabla("DESPLANCUENTA", "PLANCUENTAS", "CODPLANCUENTA", TxtConta1.Tag, EmpCodigo)
            End If
        End If
    End Sub
    Private Sub TxtConta2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtConta2.Validated
        ' The same check as the first account box, writing its description to Label36.
        TxtConta2.Tag = funcion.Validar_Tabla("CODPLANCUENTA", "PLANCUENTAS", "NUMPLANCUENTA", TxtConta2.Cuenta, EmpCodigo)
        If cmdGrabar.Enabled = True Then
            If TxtConta2.Tag = 0 Then
                TxtConta2.Reset = True
                Label36.Text = ""
                Mensaje("Código no existe")
            Else
                TxtConta2.SetText(TxtConta2.Cuenta)
                Label36.Text = funcion.Descripcion_Tabla("DESPLANCUENTA", "PLANCUENTAS", "CODPLANCUENTA", TxtConta2.Tag, EmpCodigo)
            End If
        End If
    End Sub
    Private Sub TxtConta3_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtConta3.Validated
        ' The same check again, for the third account box and Label40.
        TxtConta3.Tag = funcion.Validar_Tabla("CODPLANCUENTA", "PLANCUENTAS", "NUMPLANCUENTA", TxtConta3.Cuenta, EmpCodigo)
        If cmdGrabar.Enabled = True Then
            If TxtConta3.Tag = 0 Then
                TxtConta3.Reset = True
                Label40.Text = ""
                Mensaje("Código no existe")
            Else
                TxtConta3.SetText(TxtConta3.Cuenta)
                Label40.Text = funcion.Descripcion_Tabla("DESPLANCUENTA", "PLANCUENTAS", "CODPLANCUENTA", TxtConta3.Tag, EmpCodigo)
            End If
        End If
    End Sub

    Private Sub Producto_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        ' The picture is repainted every time the form becomes active.
        PictureBox1.Refresh()
    End Sub

    Private Sub PictureBox1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox1.Click
        ' MostrarImagen receives two colours, two captions, the code, the two description boxes
        ' joined by a space, the current image and direccionImagen.
        MostrarImagen(TopLeftColor.Color, BottomRightColor.Color, "Código", "Descripción", TextBox1.Text, TextBox2.Text + " " + TextBox3.Text, PictureBox1.Image, direccionImagen)
    End Sub
#End Region


    ''' <summary>
    ''' One handler serves all six panels. Any visibility change restyles all six buttons, bold
    ''' where the matching panel is visible and regular otherwise. Each change creates a new Font
    ''' for each of the six buttons.
    ''' </summary>
    Private Sub Panel_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Panel3.VisibleChanged, Panel0.VisibleChanged, Panel5.VisibleChanged, Panel4.VisibleChanged, Panel2.VisibleChanged, Panel1.VisibleChanged
        If Panel0.Visible = True Then
            cmdVistaPrevia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Bold)
        Else
            cmdVistaPrevia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular)
        End If
        If Panel1.Visible = True Then
            cmdGenerales.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Bold)
        Else
            cmdGenerales.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular)
        End If
        If Panel2.Visible = True Then
            cmdCostos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Bold)
        Else
            cmdCostos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular)
        End If
        If Panel3.Visible = True Then
            cmdStock.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Bold)
        Else
            cmdStock.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular)
        End If
        If Panel4.Visible = True Then
            cmdContables.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Bold)
        Else
            cmdContables.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular)
        End If
        If Panel5.Visible = True Then
            cmdListaPrecio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Bold)
        Else
            cmdListaPrecio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular)
        End If
    End Sub

    ''' <summary>
    ''' Index 0 clears the key. Indexes 1 to 6 open Buscar_Tabla on the matching table, and indexes
    ''' 1 and 3 both use the PRODUCTO1 title. Any other index, such as -1, matches no case and
    ''' leaves Campo_clave_tablas as it was.
    ''' </summary>
    Private Sub FlatComboBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FlatComboBox1.SelectedIndexChanged
        Select Case FlatComboBox1.SelectedIndex
            Case 0
                Campo_clave_tablas = 0
            Case 1
                Buscar_Tabla("FAMILIA", "DESFAMILIA", "CODFAMILIA", "NUMFAMILIA", "Buscar " & PRODUCTO1, "", "", "", "", "", "", "", "", "", "", "", "")
            Case 2
                Buscar_Tabla("LINEA", "DESLINEA", "CODLINEA", "NUMLINEA", "Buscar " & PRODUCTO2, "", "", "", "", "", "", "", "", "", "", "", "")
            Case 3
                Buscar_Tabla("RUBRO", "DESRUBRO", "CODRUBRO", "NUMRUBRO", "Buscar " & PRODUCTO1, "", "", "", "", "", "", "", "", "", "", "", "")
            Case 4
                Buscar_Tabla("CATEGORIAPRODUCTO", "DESCATEGORIA", "CODCATEGORIA", "NUMCATEGORIA", "Buscar Categoría Producto ", "", "", "", "", "", "", "", "", "", "", "", "")
            Case 5
                Buscar_Tabla("SUBCATEGORIAPRODUCTO", "DESSUBCATEGORIA", "CODSUBCATEGORIA", "NUMSUBCATEGORIA", "Buscar Sub Categoría Producto ", "", "", "", "", "", "", "", "", "", "", "", "")
            Case 6
                Buscar_Tabla("MARCA", "DESMARCA", "CODMARCA", "NUMMARCA", "Buscar Marca", "", "", "", "", "", "", "", "", "", "", "", "")
        End Select
        ' The test reads Campo_clave_tablas after the search. For indexes 1 to 6 it uses whatever
        ' value is left once Buscar_Tabla returns. A nonzero key becomes the filter, and the data
        ' is reloaded through VerificarDatos.
        If Campo_clave_tablas <> 0 Then
            filtro = Campo_clave_tablas
            Me.CargarDatos = True
            VerificarDatos()
        Else
            filtro = 0
        End If
    End Sub


    ''' <summary>
    ''' Fills the price-list grid for the product whose barcode is in TextBox1. If that barcode is
    ''' not in PRODUCTOS for the company, no new table is bound and the existing rows have already
    ''' been cleared.
    ''' </summary>
    Private Sub CargarPrecio()

        Dim dtC As New DataTable
        dtC.Rows.Clear()
        Dim dsList As New DataSet

        ' Clearing the existing table empties the grid if it is still bound to it, even when the
        ' product lookup below fails.
        If dtListaPrecio.Rows.Count > 0 Then dtListaPrecio.Rows.Clear()

        If funcion.Validar_Tabla("CODPRODUCTO", "PRODUCTOS", "CODIGOBARRA", TextBox1.Text, EmpCodigo) > 0 Then
            ' The table is rebuilt as a new object before any rows are added, so old columns and
            ' rows never carry over.
            Call MakeTableListaPrecio()
            ' Prices are fetched by the product key kept in TextBox1.Tag, using the global
            ' amount-decimals setting.
            dtC = sentProducto.CargarPrecio(TextBox1.Tag, Principal.CANDECIMALESIMPORTE, EmpCodigo, 0)
            For x As Integer = 0 To dtC.Rows.Count - 1
                ' Called for each row before rounding with canDecimalesLista, so each row's prices
                ' are rounded for that row's own currency.
                DecimalMonedaLista(dtC.Rows(x)("CODMONEDA"))
                ' Math.Round uses banker's rounding by default. For example, 12.3456 with 2
                ' decimals gives 12.35, and 2.125 gives 2.12.
                PrecioNeto.Text = Math.Round(CDec(dtC.Rows(x)("PRECIONETO")), canDecimalesLista)
                ' PrecioNeto and PrecioBruto act as scratch controls. The value shown in the grid
                ' is their Text after TextoSQL has been called.
                PrecioNeto.TextoSQL(PrecioNeto.Text)
                PrecioBruto.Text = Math.Round(CDec(dtC.Rows(x)("PRECIOBRUTO")), canDecimalesLista)
                PrecioBruto.TextoSQL(PrecioBruto.Text)

                Dim row3 As DataRow
                ' num3 is the count before the add plus one, so num3 - 1 is the row just added.
                ' With 2 rows already present, num3 is 3 and index 2 is written.
                Dim num3 As Integer = dtListaPrecio.Rows.Count + 1
                row3 = dtListaPrecio.NewRow
                dtListaPrecio.Rows.Add(row3)
                dtListaPrecio.Rows(num3 - 1)("LISTAPRECIO") = dtC.Rows(x)("LISTAPRECIO")
                dtListaPrecio.Rows(num3 - 1)("MONEDA") = dtC.Rows(x)("MONEDA")
                dtListaPrecio.Rows(num3 - 1)("PRIORIDAD") = dtC.Rows(x)("PRIORIDAD")
                ' The prices are stored as text, because every column in dtListaPrecio is a
                ' String.
                dtListaPrecio.Rows(num3 - 1)("PRECIONETO") = PrecioNeto.Text
                dtListaPrecio.Rows(num3 - 1)("PRECIOBRUTO") = PrecioBruto.Text

            Next
            ' The table is bound before the style is applied. The style links to it by the table
            ' name "dtListaPrecio".
            dglistaprecio.DataSource = dtListaPrecio
            Call MakeTableStyle()
        Else
            ' The style is applied even when no product is found, so the headers stay consistent.
            Call MakeTableStyle()
        End If
    End Sub

    Private Sub MakeTableListaPrecio()
        ' The DataTable name must equal the MappingName in MakeTableStyle, or the grid ignores the
        ' custom columns.
        dtListaPrecio = New DataTable("dtListaPrecio")
        dtListaPrecio.Clear()
        Dim A As New DataColumn("LISTAPRECIO", GetType(System.String))
        Dim B As New DataColumn("MONEDA", GetType(System.String))
        Dim c As New DataColumn("PRIORIDAD", GetType(System.String))
        Dim d As New DataColumn("PRECIONETO", GetType(System.String))
        Dim E As New DataColumn("PRECIOBRUTO", GetType(System.String))
        dtListaPrecio.Columns.Add(A)
        dtListaPrecio.Columns.Add(B)
        dtListaPrecio.Columns.Add(c)
        dtListaPrecio.Columns.Add(d)
        dtListaPrecio.Columns.Add(E)
    End Sub

    ''' <summary>
    ''' Builds one read-only table style with five text columns, which shows list, currency,
    ''' priority, net price and gross price.
    ''' </summary>
    Private Sub MakeTableStyle()
        ' Create a new DataGridTableStyle object.
        Dim dgts1 As New DataGridTableStyle()
        ' This must match the table name given in MakeTableListaPrecio.
        dgts1.MappingName = "dtListaPrecio"
        dgts1.AlternatingBackColor = Color.LightGray
        dgts1.AllowSorting = False
        dgts1.ReadOnly = True

        ' Create columns for the table.
        Dim cs1 As New DataGridTextBoxColumn()
        cs1.MappingName = "LISTAPRECIO"
        cs1.HeaderText = "Lista"
        cs1.Width = 150
        dgts1.GridColumnStyles.Add(cs1)

        cs1 = New DataGridTextBoxColumn()
        cs1.MappingName = "MONEDA"
        cs1.HeaderText = "Moneda"
        cs1.Width = 150
        dgts1.GridColumnStyles.Add(cs1)

        cs1 = New DataGridTextBoxColumn()
        cs1.MappingName = "PRIORIDAD"
        cs1.HeaderText = "Prioridad"
        cs1.Width = 100
        dgts1.GridColumnStyles.Add(cs1)
        dgts1.SelectionBackColor = Color.PaleGreen

        cs1 = New DataGridTextBoxColumn()
        cs1.MappingName = "PRECIONETO"
        cs1.HeaderText = "Precio Neto"
        cs1.Width = 120
        cs1.Alignment = HorizontalAlignment.Right
        dgts1.GridColumnStyles.Add(cs1)
        dgts1.SelectionBackColor = Color.PaleGreen
        ' PreferredColumnWidth applies only to columns without an explicit width. Every column
        ' here sets its own Width.
        dgts1.PreferredColumnWidth = 20

        cs1 = New DataGridTextBoxColumn()
        cs1.MappingName = "PRECIOBRUTO"
        cs1.HeaderText = "Precio Bruto"
        cs1.Width = 120
        cs1.Alignment = HorizontalAlignment.Right
        dgts1.GridColumnStyles.Add(cs1)
        dgts1.SelectionBackColor = Color.PaleGreen
        dgts1.PreferredColumnWidth = 20

        ' Add the DataGridTableStyle instances to 
        ' the GridTableStylesCollection instance.
        dglistaprecio.ReadOnly = True

        ' The collection is cleared first because CargarPrecio calls this each time. Adding a
        ' second style with the same MappingName makes the DataGrid's style collection throw.
        dglistaprecio.TableStyles.Clear()
        dglistaprecio.TableStyles.Add(dgts1)
    End Sub
    ''' <summary>
    ''' This handler has no Handles clause here, so it must be attached elsewhere. F9 opens a
    ''' product search by barcode with two extra columns: the original code and the entry date.
    ''' ISNULL turns missing values into empty text, and CONVERT style 103 formats the date as
    ''' dd/mm/yyyy.
    ''' </summary>
    Private Sub Opciones(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        If (e.KeyCode = Keys.F9) Then

            Buscar_TablaF9("PRODUCTOS", "DESPRODUCTO", "CODPRODUCTO", "CODIGOBARRA", "Buscar Productos", "", "", "", "ISNULL(CODIGOORIGINAL,'')", "Código Original", "ISNULL(CONVERT(VARCHAR, FECHAINGRESO, 103),'')", "Ingreso", "", "", "", "", "", 1)
        End If
    End Sub

End Class
