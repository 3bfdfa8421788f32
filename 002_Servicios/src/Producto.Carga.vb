' Loads the product selected in dtCodigo into the form by binding its controls to a freshly
' queried description table. AsignarDataBinds takes the product code from dtCodigo's current row
' and asks the SentProducto layer for that product's details. Most lookup fields are bound three
' ways: the internal code goes into Tag, the visible number into Text and the description into a
' label. It then decodes the stored image, formats the numeric and price fields, fills the summary
' panel and looks up the supplier of the latest purchase before calling CargarPrecio.
' LimpiarDatabinds runs both first and last.
Imports SentProducto
Imports System.IO
Imports System.Math
Partial Public Class Producto
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Declared WithEvents so that handlers in this partial class can attach to them with Handles
    ''' clauses.
    ''' </summary>
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox3 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox4 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox5 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox6 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox7 As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents TextBox8 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox9 As System.Windows.Forms.TextBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents TextBox10 As System.Windows.Forms.TextBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents TextBox12 As System.Windows.Forms.TextBox
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents Label25 As System.Windows.Forms.Label

#Region "Declaraciones"

    ''' <summary>
    ''' Data-access object that supplies the product's description table.
    ''' </summary>
    Private sentProducto As New SentProducto.Producto

    ''' <summary>
    ''' Source of the product code. Only the row that is current in its binding context is read,
    ''' through TextBox1.Tag.
    ''' </summary>
    Private dtCodigo As DataTable
    ''' <summary>
    ''' Detail table for one product. It is replaced on every load, and all bindings below read its
    ''' current row.
    ''' </summary>
    Private dtDescripcion As DataTable
    ''' <summary>
    ''' Kept as a field rather than a local because GDI+ needs a stream given to Image.FromStream to
    ''' stay open for as long as the image is in use.
    ''' </summary>
    Private MemoryFile As System.IO.MemoryStream
    Private datos() As Byte

#End Region

#Region "Carga"

    ''' <summary>
    ''' Binds and displays the current product. When the code is 0, the description block is skipped
    ''' and only CargarPrecio and the final cleanup run.
    ''' </summary>
    Private Sub AsignarDataBinds()

        ' A control's DataBindings collection rejects a second binding on the same property.
        ' Bindings left by an earlier load must therefore be gone before the Adds below.
        LimpiarDatabinds()

        ' Adding the binding reads dtCodigo's current row at once, so TextBox1.Tag holds the
        ' product code right away for the query that follows.
        TextBox1.DataBindings.Add(New Binding("Tag", dtCodigo, "CODPRODUCTO"))

        dtDescripcion.Rows.Clear()
        ' Val turns the bound Tag into the numeric code the query expects.
        dtDescripcion = sentProducto.DsRecorrerDescripcion(Val(TextBox1.Tag))

        If Not TextBox1.Tag = 0 Then
            ' TextBox1 now carries two bindings: Tag keeps the internal code from dtCodigo, while
            ' Text shows the barcode from the detail row.
            TextBox1.DataBindings.Add(New Binding("Text", dtDescripcion, "CODIGOBARRA"))
            TextBox2.DataBindings.Add(New Binding("Text", dtDescripcion, "DESPRODUCTO"))
            TextBox3.DataBindings.Add(New Binding("Text", dtDescripcion, "CODIGOORIGINAL"))

            ' Same pattern for each lookup: Tag holds the internal key, Text holds the user-facing
            ' number, and a label shows the description.
            TextBox19.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODPROVEEDOR"))
            TextBox19.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMPROVEEDOR"))
            Label74.DataBindings.Add(New Binding("Text", dtDescripcion, "DESPROVEEDOR"))

            Try
                ' The IMAGEN column is bound to Tag as a byte array and then decoded by hand. A
                ' null value or bytes that are not an image land in the Catch, which leaves the
                ' picture empty.
                PictureBox1.DataBindings.Add(New Binding("Tag", dtDescripcion, "IMAGEN"))
                If Not PictureBox1.Image Is Nothing Then
                    ' Disposing the previous image releases its GDI+ resources before a new one
                    ' replaces it.
                    PictureBox1.Image.Dispose()
                End If
                datos = PictureBox1.Tag
                MemoryFile = New System.IO.MemoryStream(datos)
                PictureBox1.Image = System.Drawing.Image.FromStream(MemoryFile)
            Catch ex As Exception
                PictureBox1.Image = Nothing
            End Try

            TextBox4.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODFAMILIA"))
            TextBox4.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMFAMILIA"))
            Label25.DataBindings.Add(New Binding("Text", dtDescripcion, "DESFAMILIA"))

            TextBox5.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODLINEA"))
            TextBox5.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMLINEA"))
            Label19.DataBindings.Add(New Binding("Text", dtDescripcion, "DESLINEA"))

            TextBox6.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODRUBRO"))
            TextBox6.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMRUBRO"))
            Label24.DataBindings.Add(New Binding("Text", dtDescripcion, "DESRUBRO"))

            TextBox11.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODCATEGORIA"))
            TextBox11.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMCATEGORIA"))
            Label47.DataBindings.Add(New Binding("Text", dtDescripcion, "DESCATEGORIA"))

            TextBox13.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODSUBCATEGORIA"))
            TextBox13.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMSUBCATEGORIA"))
            Label48.DataBindings.Add(New Binding("Text", dtDescripcion, "DESSUBCATEGORIA"))

            TextBox14.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODMARCA"))
            TextBox14.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMMARCA"))
            Label76.DataBindings.Add(New Binding("Text", dtDescripcion, "DESMARCA"))

            TextBox25.DataBindings.Add(New Binding("Tag", dtDescripcion, "CO_CODEMPRESA"))
            TextBox25.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMCOLOR"))
            Label75.DataBindings.Add(New Binding("Text", dtDescripcion, "DESCOLOR"))

            TextBox7.DataBindings.Add(New Binding("Tag", dtDescripcion, "TA_CODEMPRESA"))
            TextBox7.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMTALLE"))
            Label8.DataBindings.Add(New Binding("Text", dtDescripcion, "DESTALLE"))

            TextBox8.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODMEDIDA"))
            TextBox8.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMMEDIDA"))
            Label10.DataBindings.Add(New Binding("Text", dtDescripcion, "DESMEDIDA"))

            TextBox15.DataBindings.Add(New Binding("Text", dtDescripcion, "OBSERVACION"))

            TextBox9.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODESTADOPRODUCTO"))
            TextBox9.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMESTADOPRODUCTO"))
            Label12.DataBindings.Add(New Binding("Text", dtDescripcion, "DESESTADOPRODUCTO"))

            TextBox10.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODIVA"))
            TextBox10.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMIVA"))
            Label14.DataBindings.Add(New Binding("Text", dtDescripcion, "DESIVA"))

            TextBox17.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODDESCUENTO"))
            TextBox17.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMDESCUENTO"))
            Label34.DataBindings.Add(New Binding("Text", dtDescripcion, "PORCENTAJEDESCUENTO"))

            ' The check boxes bind Checked directly to flag columns of the row.
            Fecha1.DataBindings.Add(New Binding("Text", dtDescripcion, "FECHAINGRESO"))
            CheckBox1.DataBindings.Add(New Binding("Checked", dtDescripcion, "PRODUCTOACTIVO"))
            FlatCheckBox1.DataBindings.Add(New Binding("Checked", dtDescripcion, "ACTUALIZARSTOCK"))
            FlatCheckBox2.DataBindings.Add(New Binding("Checked", dtDescripcion, "GARANTIA"))

            TxtConta1.DataBindings.Add(New Binding("Tag", dtDescripcion, "CUENTAMERCADERIA"))
            TxtConta1.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMPLANCUENTAMERCADERIA"))
            Label31.DataBindings.Add(New Binding("Text", dtDescripcion, "DESPLANCUENTAMERCADERIA"))
            TxtConta2.DataBindings.Add(New Binding("Tag", dtDescripcion, "CUENTAVENTA"))
            TxtConta2.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMPLANCUENTAVENTA"))
            Label36.DataBindings.Add(New Binding("Text", dtDescripcion, "DESPLANCUENTAVENTA"))
            TxtConta3.DataBindings.Add(New Binding("Tag", dtDescripcion, "CUENTACOSTO"))
            TxtConta3.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMPLANCUENTACOSTO"))
            Label40.DataBindings.Add(New Binding("Text", dtDescripcion, "DESPLANCUENTACOSTO"))

            ' A zero account code means no account is assigned, so the control is reset. Otherwise
            ' SetText is called with the bound account number.
            If TxtConta1.Tag = 0 Then TxtConta1.Reset = True Else TxtConta1.SetText(TxtConta1.Text)
            If TxtConta2.Tag = 0 Then TxtConta2.Reset = True Else TxtConta2.SetText(TxtConta2.Text)
            If TxtConta3.Tag = 0 Then TxtConta3.Reset = True Else TxtConta3.SetText(TxtConta3.Text)


            TextBox12.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODMONEDA"))
            TextBox12.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMMONEDA"))
            Label21.DataBindings.Add(New Binding("Text", dtDescripcion, "DESMONEDA"))

            ' The decimal count depends on the currency. When TextBox12 shows MONEDA1, the price
            ' is formatted with 0 decimals; any other currency gets 2.
            DecimalMoneda()
            Dim txtPrecio As New TxtMoneda.TxtMoneda
            If TextBox12.Text = MONEDA1 Then txtPrecio.TxtMonedaDecimales = 0 Else txtPrecio.TxtMonedaDecimales = 2
            Label84.DataBindings.Add(New Binding("Text", dtDescripcion, "PRECIOIVA"))
            ' The helper is never placed on the form. It only reformats the bound price text, and
            ' the result is copied back into Label84.
            txtPrecio.TextoSQL(Label84.Text)
            Label84.Text = txtPrecio.Text

            TxtMoneda3.DataBindings.Add(New Binding("Text", dtDescripcion, "PORCENCOMI"))
            TxtMoneda5.DataBindings.Add(New Binding("Text", dtDescripcion, "COSTOANTERIOR"))
            TxtMoneda4.DataBindings.Add(New Binding("Text", dtDescripcion, "ULTIMOCOSTO"))
            TxtMoneda6.DataBindings.Add(New Binding("Text", dtDescripcion, "COSTOPROMEDIO"))

            TxtMoneda1.DataBindings.Add(New Binding("Text", dtDescripcion, "STOCKMINIMO"))
            TxtMoneda2.DataBindings.Add(New Binding("Text", dtDescripcion, "STOCKMAXIMO"))
            TxtMoneda7.DataBindings.Add(New Binding("Text", dtDescripcion, "PESOMINIMO"))
            TxtMoneda8.DataBindings.Add(New Binding("Text", dtDescripcion, "PESOMAXIMO"))

            TxtMoneda9.DataBindings.Add(New Binding("Text", dtDescripcion, "CANTIDADMAYORISTA"))
            TxtMoneda10.DataBindings.Add(New Binding("Text", dtDescripcion, "STOCKPAQUETE"))
            TxtMoneda11.DataBindings.Add(New Binding("Text", dtDescripcion, "CANTIDADUNIDAD"))
            TxtMoneda12.DataBindings.Add(New Binding("Text", dtDescripcion, "PORCENCANTIDAD"))

            ' These must follow the Adds above, because each binding overwrites Text. TextoSQL
            ' then passes the bound value through the control's own formatting.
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

            ' The summary panel copies values that were already bound, so it must run after all
            ' bindings are in place. The active flag is shown as Si or No.
            Panel6.Visible = True
            Label51.Text = Label25.Text
            Label53.Text = Label19.Text
            Label55.Text = Label24.Text
            Label57.Text = Label10.Text
            Label59.Text = Label12.Text
            If CheckBox1.Checked = True Then Label61.Text = "Si" Else Label61.Text = "No"
            Label63.Text = Label14.Text
            Label65.Text = Label21.Text
            Label67.Text = TxtMoneda4.Text
            Label69.Text = TxtMoneda6.Text
            Label71.Text = Fecha1.Text

            Dim max_fechacompra As String = ""
            ' Finds the most recent purchase date for this product within the current company. The
            ' code treats a result of "0" as meaning no purchase was found.
            max_fechacompra = funcion.Descripcion_TablaOtro("max(c.FECHACOMPRA)", "COMPRAS c INNER JOIN COMPRASDETALLE cd on c.CODCOMPRA = cd.CODCOMPRA ", "cd.CODPRODUCTO", TextBox1.Tag, EmpCodigo)

            Label86.Text = "Último proveedor:  "
            If Not max_fechacompra = "0" Then
                ' Uses the latest date to find the supplier of that purchase. Single quotes in the
                ' date are doubled before it is embedded in the SQL text.
                Label85.Text = funcion.Descripcion_TablaOtro("rtrim(ltrim(p.NUMPROVEEDOR)) + '  -  ' + rtrim(ltrim(p.APELLIDO)) + ' ' + rtrim(ltrim(p.NOMBRE))", "COMPRAS c INNER JOIN COMPRASDETALLE cd on c.CODCOMPRA = cd.CODCOMPRA inner join PROVEEDOR p on p.CODPROVEEDOR = c.CODPROVEEDOR ", "c.FECHACOMPRA = '" & Replace(max_fechacompra, "'", "''") & "' and cd.CODPRODUCTO", TextBox1.Tag, EmpCodigo)

            Else
                Label85.Text = ""

            End If
            ' A new Font is created only when the label is not already 10pt bold, so repeated
            ' loads do not allocate a new font each time.
            If Not (Label86.Font.Size = 10.0! AndAlso Label86.Font.Style = System.Drawing.FontStyle.Bold) Then Label86.Font = New Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Label86.ForeColor = Color.Blue
            If Not (Label85.Font.Size = 10.0! AndAlso Label85.Font.Style = System.Drawing.FontStyle.Bold) Then Label85.Font = New Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Label85.ForeColor = Color.Blue


        End If

        ' Runs whether or not a product was loaded, and before the final cleanup, while the
        ' bindings made above are still attached.
        CargarPrecio()


        ' The second cleanup runs on both paths, once every value has been read from the bound
        ' controls.
        LimpiarDatabinds()

    End Sub

#End Region

End Class
