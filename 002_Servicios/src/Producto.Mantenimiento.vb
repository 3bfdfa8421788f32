' Handles saving, cancelling, deleting, browsing and searching product records on this form.
' Grabar and Cancelar choose between a new record and an edit of the current record by reading
' cmdGrabar's caption: "&Grabar" means a new record and "&Grabar Mod." means an edit. The current
' record's key is kept in TextBox1.Tag, which Eliminar, the update call and Buscar all use.
' Navigation and reloads call VerificarDatos, then move the BindingContext position of dtCodigo,
' then call AsignarDataBinds. The image path direccionImagen goes to the save calls, and the
' temporary file direccionTemporal is deleted on cancel and whenever bindings are cleared.
Imports System.Data.SqlClient
Imports System.Windows.Forms
Imports Funcion
Imports BD
Imports SentProducto
Imports Fecha
Imports System.IO
Imports System.Drawing.Imaging
Imports System.Security.Cryptography

Partial Public Class Producto
    Inherits System.Windows.Forms.Form

#Region "MANTENIMIENTO"

#Region "MANTENIMIENTO"

#Region "GRABAR"

    ''' <summary>
    ''' Checks required fields one at a time in a fixed order and stops at the first empty one. It
    ''' shows a message, makes visible only the panel that holds that field, and focuses it. Nothing
    ''' is saved until every check passes. Panel1 holds the classification fields, Panel2 holds the
    ''' date, discount and currency, and Panel3 holds the weights.
    ''' </summary>
    Private Sub Grabar()
        If TextBox1.Text.Trim = "" Then
            Mensaje("Ingrese un código")
            TextBox1.Focus()
        ElseIf TextBox2.Text.Trim = "" Then
            Mensaje("Ingrese una Descripción")
            TextBox2.Focus()
        ElseIf TextBox19.Text.Trim = "" Then
            Mensaje("Ingrese un Proveedor")
            TextBox19.Focus()
        ElseIf TextBox4.Text.Trim = "" Then
            Mensaje("Ingrese " & PRODUCTO1)
            Panel0.Visible = False
            Panel1.Visible = True
            Panel2.Visible = False
            Panel3.Visible = False
            Panel4.Visible = False
            TextBox4.Focus()
        ElseIf TextBox5.Text.Trim = "" Then
            Mensaje("Ingrese " & PRODUCTO2)
            Panel0.Visible = False
            Panel1.Visible = True
            Panel2.Visible = False
            Panel3.Visible = False
            Panel4.Visible = False
            TextBox5.Focus()
        ElseIf TextBox6.Text.Trim = "" Then
            Mensaje("Ingrese " & PRODUCTO3)
            Panel0.Visible = False
            Panel1.Visible = True
            Panel2.Visible = False
            Panel3.Visible = False
            Panel4.Visible = False
            TextBox6.Focus()
        ElseIf TextBox11.Text.Trim = "" Then
            Mensaje("Ingrese la Categoría en que se encuentra el Producto")
            Panel0.Visible = False
            Panel1.Visible = True
            Panel2.Visible = False
            Panel3.Visible = False
            Panel4.Visible = False
            TextBox11.Focus()
        ElseIf TextBox13.Text.Trim = "" Then
            Mensaje("Ingrese la Sub Categoría en que se encuentra el Producto")
            Panel0.Visible = False
            Panel1.Visible = True
            Panel2.Visible = False
            Panel3.Visible = False
            Panel4.Visible = False
            TextBox13.Focus()
        ElseIf TextBox14.Text.Trim = "" Then
            Mensaje("Ingrese la Marca del Producto")
            Panel0.Visible = False
            Panel1.Visible = True
            Panel2.Visible = False
            Panel3.Visible = False
            Panel4.Visible = False
            TextBox14.Focus()
        ElseIf TextBox8.Text.Trim = "" Then
            Mensaje("Ingrese una Unidad de Medida")
            Panel0.Visible = False
            Panel1.Visible = True
            Panel2.Visible = False
            Panel3.Visible = False
            Panel4.Visible = False
            TextBox8.Focus()
        ElseIf TextBox9.Text.Trim = "" Then
            Mensaje("Ingrese un Estado del Producto")
            Panel0.Visible = False
            Panel1.Visible = True
            Panel2.Visible = False
            Panel3.Visible = False
            Panel4.Visible = False
            TextBox9.Focus()
        ElseIf TextBox10.Text.Trim = "" Then
            Mensaje("Ingrese un IVA")
            Panel0.Visible = False
            Panel1.Visible = True
            Panel2.Visible = False
            Panel3.Visible = False
            Panel4.Visible = False
            TextBox10.Focus()
        ElseIf TextBox6.Text.Trim = "" Then
            Mensaje("Ingrese " & PRODUCTO3)
            Panel0.Visible = False
            Panel1.Visible = True
            Panel2.Visible = False
            Panel3.Visible = False
            Panel4.Visible = False
            TextBox6.Focus()
        ElseIf Fecha1.FechaCadena = "" Then
            Mensaje("Ingrese una Fecha de Ingreso")
            Panel0.Visible = False
            Panel1.Visible = False
            Panel2.Visible = True
            Panel3.Visible = False
            Panel4.Visible = False
            Fecha1.Focus()
        ElseIf TextBox17.Text.Trim = "" Then
            Mensaje("Ingrese un Descuento")
            Panel0.Visible = False
            Panel1.Visible = False
            Panel2.Visible = True
            Panel3.Visible = False
            Panel4.Visible = False
            TextBox17.Focus()
        ElseIf TextBox12.Text.Trim = "" Then
            Mensaje("Ingrese una Moneda")
            Panel0.Visible = False
            Panel1.Visible = False
            Panel2.Visible = True
            Panel3.Visible = False
            Panel4.Visible = False
            TextBox12.Focus()
        Else
            ' Empty amount boxes are set to zero first, because CDec on an empty string throws and
            ' the save reads every box's TxtMonedaBase. TxtMoneda9 is defaulted later, only after
            ' the weight check passes, and TxtMoneda6 is not defaulted here.
            If TxtMoneda1.Text = "" Then TxtMoneda1.TextoSQL(0)
            If TxtMoneda2.Text = "" Then TxtMoneda2.TextoSQL(0)
            If TxtMoneda3.Text = "" Then TxtMoneda3.TextoSQL(0)
            If TxtMoneda4.Text = "" Then TxtMoneda4.TextoSQL(0)
            If TxtMoneda5.Text = "" Then TxtMoneda5.TextoSQL(0)
            If TxtMoneda6.Text = "" Then TxtMoneda6.TextoSQL(0)

            If TxtMoneda7.Text = "" Then TxtMoneda7.TextoSQL(0)
            If TxtMoneda8.Text = "" Then TxtMoneda8.TextoSQL(0)
            If TxtMoneda10.Text = "" Then TxtMoneda10.TextoSQL(0)
            If TxtMoneda11.Text = "" Then TxtMoneda11.TextoSQL(0)
            If TxtMoneda12.Text = "" Then TxtMoneda12.TextoSQL(0)

            ' TxtMoneda7 must not exceed TxtMoneda8. For example, 5 against 3 is rejected and
            ' Panel3 is shown, while 3 against 3 passes. A rejection returns before any database
            ' call.
            If CDec(TxtMoneda7.Text) > CDec(TxtMoneda8.Text) Then
                Mensaje("El Peso mínimo debe ser menor")
                Panel0.Visible = False
                Panel1.Visible = False
                Panel2.Visible = False
                Panel3.Visible = True
                Panel4.Visible = False
                TxtMoneda7.Focus()
            Else
                If TxtMoneda9.Text = "" Then TxtMoneda9.TextoSQL(0)
                ' Image.FromFile keeps its source file locked until the image is disposed, so
                ' disposing it here releases the file before the save receives direccionImagen.
                ' When no image is loaded the call throws, and that error is ignored.
                Try
                    PictureBox1.Image.Dispose()
                Catch ex As Exception

                End Try

                ' The two check boxes become 1 or 0 integer flags for the stock option and the
                ' ObtieneEDisp option passed to both save calls.
                Dim ObtieneStock, ObtieneEDisp As Integer

                If FlatCheckBox1.Checked = True Then
                    ObtieneStock = 1
                Else
                    ObtieneStock = 0
                End If

                If FlatCheckBox2.Checked = True Then
                    ObtieneEDisp = 1
                Else
                    ObtieneEDisp = 0
                End If

                ' The button caption is the only thing that selects insert or update here.
                If cmdGrabar.Text = "&Grabar" Then
                    'Verificación de Existencia
                    If funcion.Validar_Tabla("CODPRODUCTO", "PRODUCTOS", "CODIGOBARRA", TextBox1.Text, EmpCodigo) > 0 Then
                        Mensaje("Verifique... Codigo ya Existe")
                        TextBox1.Focus()
                        Exit Sub
                    End If
                    ' Insert sends TextBox1.Text as the new code and sends no TxtMoneda6 value,
                    ' while Modificar adds TxtMoneda6 after TxtMoneda5. The argument order of the
                    ' two calls differs, so any change to one signature must be matched position
                    ' by position. On failure the sub exits and keeps the entered data.
                    If sentProducto.Insertar(TextBox1.Text, TextBox3.Text, Val(TextBox19.Tag), Val(TextBox4.Tag), Val(TextBox5.Tag), Val(TextBox6.Tag), Val(TextBox11.Tag), Val(TextBox13.Tag), Val(TextBox14.Tag), TextBox25.Text, EmpCodigo, TextBox7.Text, EmpCodigo, Val(TextBox10.Tag), Val(TextBox8.Tag), Val(TextBox9.Tag), Val(TextBox12.Tag), Val(TextBox17.Tag), TxtConta1.Tag, TxtConta2.Tag, TxtConta3.Tag, TextBox2.Text, Fecha1.FechaCadena, Val(CheckBox1.Checked), TxtMoneda4.TxtMonedaBase, TxtMoneda5.TxtMonedaBase, TxtMoneda3.TxtMonedaBase, TxtMoneda1.TxtMonedaBase, TxtMoneda2.TxtMonedaBase, TxtMoneda7.TxtMonedaBase, TxtMoneda8.TxtMonedaBase, TxtMoneda9.TxtMonedaBase, TxtMoneda10.TxtMonedaBase, TxtMoneda11.TxtMonedaBase, TxtMoneda12.TxtMonedaBase, ObtieneStock, 0, TextBox4.Text, TextBox5.Text, TextBox6.Text, TextBox15.Text, UsuCodigo, EmpCodigo, ObtieneEDisp, direccionImagen) = True Then
                        Mensaje("Registro guardado correctamente")
                    Else
                        Mensaje("El registro no se ha guardado")
                        Exit Sub
                    End If
                Else
                    ' The update identifies the row by the numeric key in TextBox1.Tag and also
                    ' sends TextBox1.Text as the code. It passes UsuNivel, which the insert does
                    ' not.
                    If sentProducto.Modificar(Val(TextBox1.Tag), TextBox3.Text, Val(TextBox19.Tag), Val(TextBox4.Tag), Val(TextBox5.Tag), Val(TextBox6.Tag), Val(TextBox11.Tag), Val(TextBox13.Tag), Val(TextBox14.Tag), TextBox25.Text, EmpCodigo, TextBox7.Text, EmpCodigo, Val(TextBox10.Tag), Val(TextBox8.Tag), Val(TextBox9.Tag), Val(TextBox12.Tag), Val(TextBox17.Tag), TxtConta1.Tag, TxtConta2.Tag, TxtConta3.Tag, TextBox2.Text, Fecha1.FechaCadena, Val(CheckBox1.Checked), TxtMoneda4.TxtMonedaBase, TxtMoneda5.TxtMonedaBase, TxtMoneda6.TxtMonedaBase, TxtMoneda3.TxtMonedaBase, TxtMoneda1.TxtMonedaBase, TxtMoneda2.TxtMonedaBase, TxtMoneda7.TxtMonedaBase, TxtMoneda8.TxtMonedaBase, TxtMoneda9.TxtMonedaBase, TxtMoneda10.TxtMonedaBase, TxtMoneda11.TxtMonedaBase, TxtMoneda12.TxtMonedaBase, ObtieneStock, TextBox1.Text, TextBox4.Text, TextBox5.Text, TextBox6.Text, TextBox15.Text, 0, UsuCodigo, EmpCodigo, UsuNivel, ObtieneEDisp, direccionImagen) = True Then
                        Mensaje("Registro Modificado")
                    Else
                        Mensaje("Registro No se Modifico")
                        Exit Sub
                    End If
                End If
                ' These steps run only after a successful insert or update, because both failure
                ' branches exit earlier.
                TextBox1.ReadOnly = False
                TxtMoneda6.ReadOnly = True
                HabilitarBotones()
                cmdNuevo.Focus()
                ' After an edit, the caption goes back to "&Grabar", Panel6 is shown again and the
                ' picture is reloaded from direccionImagen. That path was released before the
                ' save.
                If cmdGrabar.Text = "&Grabar Mod." Then
                    cmdGrabar.Text = "&Grabar"
                    Panel6.Visible = True
                    If direccionImagen <> "" Then
                        PictureBox1.Image = Image.FromFile(direccionImagen)
                    Else
                        PictureBox1.Image = Nothing
                    End If
                Else
                    ' After an insert, CargarDatos is set before Limpiar and VerificarDatos so the
                    ' list is reloaded. The position is then moved to the last row of dtCodigo
                    ' before rebinding.
                    CargarDatos = True
                    Limpiar()
                    VerificarDatos()
                    Me.BindingContext(dtCodigo).Position = Me.BindingContext(dtCodigo).Count - 1
                    AsignarDataBinds()
                End If
            End If
        End If
    End Sub
#End Region

#Region "CANCELAR"
    ''' <summary>
    ''' Leaves edit mode without saving. An edit is discarded by rebinding the current row, and a
    ''' new record is discarded by clearing the form and reloading.
    ''' </summary>
    Private Sub Cancelar()
        TextBox1.ReadOnly = True
        TxtMoneda6.ReadOnly = True
        HabilitarBotones()
        cmdNuevo.Focus()
        CargarDatos = True
        If cmdGrabar.Text = "&Grabar Mod." Then
            cmdGrabar.Text = "&Grabar"
            AsignarDataBinds()
        Else
            Limpiar()
            VerificarDatos()
        End If
        ' The temporary image file is removed, and any error such as a missing file or empty path
        ' is ignored so cancelling always completes.
        Try
            File.Delete(direccionTemporal)
        Catch ex As Exception
        End Try
    End Sub
#End Region

#End Region

#Region "MOVIMIENTOS"

#Region "ELIMINAR"
    ''' <summary>
    ''' Runs only when a record is loaded, meaning TextBox1.Tag holds a nonzero key. The
    ''' confirmation form is modal, so its DialogResult is read only after it closes, and it is
    ''' disposed whether or not the user confirmed.
    ''' </summary>
    Private Sub Eliminar()
        If Val(TextBox1.Tag) <> 0 Then
            Dim frmMsg As New frmMensaje
            frmMsg.lblMensaje.Text = "¿Está seguro de eliminar este registro?"
            frmMsg.ShowDialog()
            If frmMsg.DialogResult = DialogResult.Yes Then
                ' Besides the key, the code, descriptions and the TextBox4 to TextBox6 texts are
                ' passed along with the user and company. On success the form is cleared and the
                ' list reloaded before the message is shown.
                If sentProducto.Eliminar(Val(TextBox1.Tag), TextBox1.Text, TextBox3.Text, TextBox2.Text, TextBox4.Text, TextBox5.Text, TextBox6.Text, UsuCodigo, EmpCodigo) = True Then
                    Limpiar()
                    CargarDatos = True
                    VerificarDatos()
                    Mensaje("Registro Eliminado")
                Else
                    Mensaje("Registro no fue Eliminado")
                End If
            End If
            frmMsg.Dispose()
        End If
        cmdNuevo.Focus()
    End Sub
#End Region

#End Region

#Region "NAVEGAR"

#Region "PRIMERO"
    ''' <summary>
    ''' Each navigation step refreshes the data through VerificarDatos before moving the position,
    ''' then rebinds the controls to the new current row.
    ''' </summary>
    Private Sub Primero()
        VerificarDatos()
        Me.BindingContext(dtCodigo).Position = 0
        AsignarDataBinds()
    End Sub
#End Region

#Region "ANTERIOR"
    ''' <summary>
    ''' The BindingContext manager clamps Position to the valid range, so stepping back from the
    ''' first row leaves the position at 0 instead of failing.
    ''' </summary>
    Private Sub Anterior()
        VerificarDatos()
        Me.BindingContext(dtCodigo).Position -= 1
        AsignarDataBinds()
    End Sub
#End Region

#Region "SIGUIENTE"
    ''' <summary>
    ''' Stepping forward past the last row likewise stays on the last row.
    ''' </summary>
    Private Sub Siguiente()
        VerificarDatos()
        Me.BindingContext(dtCodigo).Position += 1
        AsignarDataBinds()
    End Sub
#End Region

#Region "ULTIMO"
    Private Sub Ultimo()
        VerificarDatos()
        Me.BindingContext(dtCodigo).Position = Me.BindingContext(dtCodigo).Count - 1
        AsignarDataBinds()
    End Sub
#End Region

#End Region

#Region " BUSCAR "

    Private Sub Buscar()
        ' Index 0 searches all products. Indexes 1 to 6 filter by family, line, rubro, category,
        ' subcategory or brand using filtro, and each filter text ends at "CODEMPRESA =" without a
        ' value. With no selection (index -1) no search runs, but the key check below still reads
        ' Campo_clave_tablas.
        Select Case FlatComboBox1.SelectedIndex
            Case 0
                ' The extra column shows FECHAINGRESO through CONVERT style 103, which SQL Server
                ' renders as dd/mm/yyyy under the "Ingreso" heading.
                MdBuscador.Buscar_Tabla("PRODUCTOS", "DESPRODUCTO", "CODPRODUCTO", "CODIGOBARRA", "Buscar Productos", "", "", "", "CODIGOORIGINAL", "Código Original", "CONVERT(VARCHAR, FECHAINGRESO, 103)", "Ingreso", "", "", "", "", "")
            Case 1
                ' filtro is joined straight into the condition text. For example, filtro 4 gives
                ' "CODFAMILIA = 4 AND CODEMPRESA =".
                MdBuscador.Buscar_Tabla("PRODUCTOS", "DESPRODUCTO", "CODPRODUCTO", "CODIGOBARRA", "Buscar Productos", "CODFAMILIA = " & filtro & " AND CODEMPRESA =", "", "", "CODIGOORIGINAL", "Código Original", "CONVERT(VARCHAR, FECHAINGRESO, 103)", "Ingreso", "", "", "", "", "")
            Case 2
                MdBuscador.Buscar_Tabla("PRODUCTOS", "DESPRODUCTO", "CODPRODUCTO", "CODIGOBARRA", "Buscar Productos", "CODLINEA = " & filtro & " AND CODEMPRESA =", "", "", "CODIGOORIGINAL", "Código Original", "CONVERT(VARCHAR, FECHAINGRESO, 103)", "Ingreso", "", "", "", "", "")
            Case 3
                MdBuscador.Buscar_Tabla("PRODUCTOS", "DESPRODUCTO", "CODPRODUCTO", "CODIGOBARRA", "Buscar Productos", "CODRUBRO = " & filtro & " AND CODEMPRESA =", "", "", "CODIGOORIGINAL", "Código Original", "CONVERT(VARCHAR, FECHAINGRESO, 103)", "Ingreso", "", "", "", "", "")
            Case 4
                MdBuscador.Buscar_Tabla("PRODUCTOS", "DESPRODUCTO", "CODPRODUCTO", "CODIGOBARRA", "Buscar Productos", "CODCATEGORIA = " & filtro & " AND CODEMPRESA =", "", "", "CODIGOORIGINAL", "Código Original", "CONVERT(VARCHAR, FECHAINGRESO, 103)", "Ingreso", "", "", "", "", "")
            Case 5
                MdBuscador.Buscar_Tabla("PRODUCTOS", "DESPRODUCTO", "CODPRODUCTO", "CODIGOBARRA", "Buscar Productos", "CODSUBCATEGORIA = " & filtro & " AND CODEMPRESA =", "", "", "CODIGOORIGINAL", "Código Original", "CONVERT(VARCHAR, FECHAINGRESO, 103)", "Ingreso", "", "", "", "", "")
            Case 6
                MdBuscador.Buscar_Tabla("PRODUCTOS", "DESPRODUCTO", "CODPRODUCTO", "CODIGOBARRA", "Buscar Productos", "CODMARCA = " & filtro & " AND CODEMPRESA =", "", "", "CODIGOORIGINAL", "Código Original", "CONVERT(VARCHAR, FECHAINGRESO, 103)", "Ingreso", "", "", "", "", "")

        End Select

        ' A nonzero key means a row was picked. It becomes the current key in TextBox1.Tag, which
        ' Eliminar and the update rely on, and the form is rebound to that record.
        If MdBuscador.Campo_clave_tablas <> 0 Then
            TextBox1.Tag = MdBuscador.Campo_clave_tablas
            AsignarDataBindsBuscar(MdBuscador.Campo_clave_tablas)
        End If
    End Sub

#End Region

#Region "LIMPIAR DATABINDS"
    ''' <summary>
    ''' Removes every binding from the form and its bound controls. Adding a second binding to the
    ''' same property throws, so this must run before controls are bound again.
    ''' </summary>
    Private Sub LimpiarDatabinds()
        Me.DataBindings.Clear()
        TextBox1.DataBindings.Clear()
        TextBox2.DataBindings.Clear()
        TextBox3.DataBindings.Clear()
        TextBox4.DataBindings.Clear()
        TextBox5.DataBindings.Clear()
        TextBox6.DataBindings.Clear()
        TextBox7.DataBindings.Clear()
        TextBox8.DataBindings.Clear()
        TextBox9.DataBindings.Clear()
        TextBox11.DataBindings.Clear()
        TextBox13.DataBindings.Clear()
        TextBox14.DataBindings.Clear()
        TextBox10.DataBindings.Clear()
        TextBox12.DataBindings.Clear()
        TextBox17.DataBindings.Clear()
        TextBox19.DataBindings.Clear()
        TextBox25.DataBindings.Clear()
        TextBox15.DataBindings.Clear()
        Fecha1.DataBindings.Clear()
        ' Refresh repaints the date control after its bindings are removed.
        Fecha1.Refresh()


        TxtMoneda1.DataBindings.Clear()
        TxtMoneda2.DataBindings.Clear()
        TxtMoneda3.DataBindings.Clear()
        TxtMoneda4.DataBindings.Clear()
        TxtMoneda5.DataBindings.Clear()
        TxtMoneda6.DataBindings.Clear()

        TxtMoneda7.DataBindings.Clear()
        TxtMoneda8.DataBindings.Clear()
        TxtMoneda9.DataBindings.Clear()
        TxtMoneda10.DataBindings.Clear()
        TxtMoneda11.DataBindings.Clear()
        TxtMoneda12.DataBindings.Clear()

        TxtConta1.DataBindings.Clear()
        TxtConta2.DataBindings.Clear()
        TxtConta3.DataBindings.Clear()

        Label8.DataBindings.Clear()
        Label10.DataBindings.Clear()
        Label12.DataBindings.Clear()
        Label14.DataBindings.Clear()
        Label19.DataBindings.Clear()
        Label21.DataBindings.Clear()
        Label24.DataBindings.Clear()
        Label25.DataBindings.Clear()
        Label34.DataBindings.Clear()
        Label40.DataBindings.Clear()
        Label74.DataBindings.Clear()
        Label75.DataBindings.Clear()
        Label31.DataBindings.Clear()
        Label36.DataBindings.Clear()
        Label47.DataBindings.Clear()
        Label48.DataBindings.Clear()
        Label76.DataBindings.Clear()
        Label84.DataBindings.Clear()


        ' The check boxes and the picture box are unbound as well, so their values stop following
        ' the previous row.
        CheckBox1.DataBindings.Clear()
        FlatCheckBox1.DataBindings.Clear()
        FlatCheckBox2.DataBindings.Clear()
        PictureBox1.DataBindings.Clear()
        ' The temporary image file is also deleted here, and any error from the delete is ignored.
        Try
            Try
                File.Delete(direccionTemporal)
            Catch ex As Exception
            End Try
        Finally
        End Try

    End Sub
#End Region

#End Region


End Class
