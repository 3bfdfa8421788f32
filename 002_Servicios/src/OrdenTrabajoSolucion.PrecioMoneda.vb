' Fills in and checks the fields of a work-order solution form. It suggests a unit price for a
' product from a price list, opens the printed report for the current order, validates technician
' and currency codes as they are entered, and filters what can be typed into the currency box. The
' order's key is kept in the form's Tag, and zero means the order has not been saved yet. Once the
' solution detail table has any rows, the currency box is made read-only.
Imports System.Data.SqlClient
Partial Public Class OrdenTrabajoSolucion
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Reads only the first row of the price suggestion for the given list and product. A nonzero
    ''' ClienteExento takes PRECIO rounded to that row's DECIMALES; otherwise PRECIOBRUTO is used. A
    ''' zero price or an empty result clears the box and shows a message. The reader is closed on
    ''' every path.
    ''' </summary>
    Private Sub cargarprecio(ByVal listaprecio As Long, ByVal codproducto As Long)
        dr = sentOrdenTrabajo.sugerirprecio(listaprecio, codproducto)
        If dr.HasRows Then
            dr.Read()
            If Me.ClienteExento <> 0 Then
                If Not dr.Item("PRECIO") = 0 Then
                    TxtMoneda1.Text = Math.Round(CDbl(dr.Item("PRECIO")), CInt(dr.Item("DECIMALES")))
                    Me.TxtMoneda1.TextoSQL(TxtMoneda1.Text)
                Else
                    Mensaje("Este Producto no posee precio")
                    Me.TxtMoneda1.Text = ""
                    Me.TxtMoneda1.TextoSQL(TxtMoneda1.Text)
                    TextBox6.Focus()
                    dr.Close()
                    Exit Sub
                End If
            Else
                If Not dr.Item("PRECIOBRUTO") = 0 Then
                    ' The gross price is always rounded to two places, so 12.347 becomes 12.35.
                    TxtMoneda1.Text = Math.Round(CDbl(dr.Item("PRECIOBRUTO")), 2)
                Else
                    Mensaje("Este Producto no posee precio")
                    Me.TxtMoneda1.Text = ""
                    Me.TxtMoneda1.TextoSQL(TxtMoneda1.Text)
                    TextBox6.Focus()
                    dr.Close()
                    Exit Sub
                End If
            End If
            dr.Close()
        Else
            Mensaje("Este Producto no posee precio")
            Me.TxtMoneda1.Text = ""
            Me.TxtMoneda1.TextoSQL(TxtMoneda1.Text)
            dr.Close()
        End If
    End Sub

    Private Sub cmdReporte_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdReporte.Click
        infOrdenTrabajoSolucion()
    End Sub
    Private Sub infOrdenTrabajoSolucion()
        Ver = New VerInformes
        reporte = New Reportes.impOrdenTrabajoSolucion
        ' Val turns an empty or non-numeric Tag into 0, so the report data is requested for order
        ' 0 in that case.
        reporte.SetDataSource(informe.ImpOrdenTrabajoSolucion(Val(Me.Tag)))
        Ver.MyCrystalReportViewer1.DisplayGroupTree = False
        Ver.MyCrystalReportViewer1.ReportSource = reporte
        Ver.WindowState = FormWindowState.Maximized
        Ver.Show()
    End Sub
    Private Sub TextBox6_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox6.Validated

    End Sub

    Private Sub Fecha5_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Fecha5.Validated
        Mensaje(Fecha5.Mensaje)

    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' The labor form is opened only for a stored order, because it needs a nonzero order key.
        If Not Me.Tag = 0 Then
            Dim frm As New OrdenTrabajoManoObra
            frm.codOrdenTrabajo = Me.Tag
            frm.ShowDialog()
        Else
            Mensaje("Primero debe grabar esta Orden de Trabajo")
        End If
    End Sub

    Private Sub TextBox17_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox17.TextChanged

    End Sub

    Private Sub TextBox15_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox15.Validated
        ' Any text returned by the technician code check is shown to the user through Mensaje.
        Mensaje(funcion.validacion_codigo_tabla_dependiente(cmdGrabar, TextBox15, Label30, "CODTECNICO", "OTTECNICO", "DESTECNICO", "NUMTECNICO", EmpCodigo))

    End Sub

    Private Sub TextBox11_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox11.TextChanged

    End Sub

    Private Sub TextBox10_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox10.TextChanged

    End Sub

    Private Sub TextBox17_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox17.Validated
        If dtDetalleSolucion.Rows.Count > 0 Then
            TextBox17.ReadOnly = True
        End If
        ' After the check, the currency number and key are copied to TextBox10, so both boxes
        ' refer to the same currency.
        Mensaje(funcion.validacion_codigo_tabla_dependiente(cmdGrabar, TextBox17, Label36, "CODMONEDA", "MONEDA", "DESMONEDA", "NUMMONEDA", EmpCodigo))
        TextBox10.Text = TextBox17.Text
        TextBox10.Tag = TextBox17.Tag
    End Sub

    Private Sub TextBox17_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox17.KeyPress
        Dim ch As Short
        ch = Asc(e.KeyChar)
        If dtDetalleSolucion.Rows.Count > 0 Then
            TextBox17.ReadOnly = True
        Else
            ' A character not found in StringCadena is cancelled by setting ch to 0, which marks
            ' the key as handled at the end.
            If InStr(StringCadena, Chr(ch)) = 0 Then
                ch = 0
            Else
                If ch = 13 Then TextBox6.Focus()
                ' An asterisk (code 42) opens the currency lookup. A nonzero selected key fills
                ' Tag and Text, and the asterisk itself is never typed.
                If ch = 42 Then
                    Buscar_Tabla("MONEDA", "DESMONEDA", "CODMONEDA", "NUMMONEDA", "Buscar Moneda", "", "", "", "", "", "", "", "", "", "", "", "")
                    If Not Campo_clave_tablas = 0 Then
                        TextBox17.Tag = Campo_clave_tablas
                        TextBox17.Text = Campo_numero_tablas
                    End If
                    ch = 0
                End If
            End If
        End If
        If ch = 0 Then e.Handled = True

    End Sub

End Class
