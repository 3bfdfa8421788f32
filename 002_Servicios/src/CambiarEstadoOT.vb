' Shows one work order and saves its state through SentOrdenTrabajo.OrdenTrabajo. On load, Texto
' builds the DataTables, Limpiar blanks the controls, Configuraciones applies the stored window
' and colour settings, and VerificarDatos fills dtCodigo with the company's order codes and shows
' the current one. A code passed in codOrdenTrabajo or picked in Buscar then replaces it. The
' order code lives in the form's Tag: AsignarDataBinds takes it from dtCodigo's current row,
' AsignarDataBindsBuscar takes it as already set, and both fetch that order into dtDescripcion and
' bind its columns to the controls. Enter and the arrow keys step focus through two fixed chains
' of fields, and saving needs two clicks on cmdGrabar.
Imports System.IO
Imports System.Xml
Imports System.Reflection
Imports SentOrdenTrabajo.OrdenTrabajo
Imports System.Data

''' <summary>
''' Form that shows one work order, read-only except for the closed/open box, and saves its state.
''' Each control keeps the internal code in Tag (COD* columns), the visible number in Text (NUM*)
''' and the description in a label beside it (DES*). Window state and gradient colours are kept per
''' form in ElriVo.xml next to the assembly.
''' </summary>
Public Class CambiarEstadoOT

    ''' <summary>
    ''' Only runs InitializeComponent; all data loading waits for _Load, so a caller can set
    ''' codOrdenTrabajo between New and showing the form.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'El Diseñador de Windows Forms requiere esta llamada.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' CODOT of an order to open directly. It must be set before the form loads, because _Load
    ''' reads it once; 0 keeps the current row of dtCodigo.
    ''' </summary>
    Public codOrdenTrabajo As Long = 0
    Dim cotizacion_moneda As Integer

    ''' <summary>
    ''' Data access for orders: DsRecorrerCodigo gives the list of codes, DsRecorrerDescripcion
    ''' gives one order, and ModificarEstado saves.
    ''' </summary>
    Dim objOrdenTrabajo As New SentOrdenTrabajo.OrdenTrabajo
    ''' <summary>
    ''' Used by Texto for the IVA and currency lookups.
    ''' </summary>
    Dim sentFuncion As New Funcion.Funcion


    ' Verificar Datos
    Dim CargarDatos As Boolean = True
    Dim dr As SqlClient.SqlDataReader
    ''' <summary>
    ''' Holds the CODOT list that drives navigation. VerificarDatos re-queries it only while
    ''' CargarDatos is True; that flag starts True and is set True again after each save.
    ''' </summary>
    Dim dtCodigo As DataTable
    ''' <summary>
    ''' Holds the columns of the single order whose CODOT is in Me.Tag. Each bind replaces the table
    ''' instead of refilling it.
    ''' </summary>
    Dim dtDescripcion As DataTable
    Dim dtDetalleProblema As DataTable
    Dim dtDetalleSolucion As DataTable

    Dim Color1 As String
    Dim Color2 As String

    Dim estadoDetalle As Integer
    Dim linea As Integer
    Dim newRow1 As DataRow
    Dim i As Integer
    Dim tipocliente As Integer
    Dim canDecimales As Integer
    Dim dias As Decimal, importe As Decimal, porcentaje As Decimal
    Dim actualizaDetalle As Boolean
    Dim ClienteExento As Integer
    Dim listaprecio As Long
    Dim CODFAMILIA As Long
    Dim DESFAMILIA As String
    Dim CodIVA As Long
    Dim DesIVA As String
    Dim CodMoneda As Long
    Dim DesMoneda As String

#Region " Codigo Generado "

    ''' <summary>
    ''' Refresh repaints through OnPaintBackground with the new colours. The colour names are kept
    ''' only so _Closing can write them back to ElriVo.xml.
    ''' </summary>
    Private Sub ColorChanged(ByVal sender As Object, ByVal e As EventArgs) _
            Handles TopLeftColor.ColorChanged, BottomRightColor.ColorChanged

        ' Redraw the form with the new gradient
        Refresh()

        ' Get the selected colors
        Color1 = TopLeftColor.Color.Name.ToString
        Color2 = BottomRightColor.Color.Name.ToString

    End Sub

    ''' <summary>
    ''' Paints the whole client area with a diagonal gradient from TopLeftColor to BottomRightColor,
    ''' in place of the default background fill.
    ''' </summary>
    Protected Overrides Sub OnPaintBackground(ByVal e As PaintEventArgs)
        ' Draw latest gradient
        Dim br As Brush = Nothing
        ' LinearGradientBrush throws when the rectangle has zero width or height, as happens with
        ' a minimised window. The Catch then skips the paint, and Finally still releases any brush
        ' that was created.
        Try
            br = New System.Drawing.Drawing2D.LinearGradientBrush(ClientRectangle, TopLeftColor.Color, BottomRightColor.Color, Drawing2D.LinearGradientMode.ForwardDiagonal)
            e.Graphics.FillRectangle(br, ClientRectangle)
        Catch
            ' ignore
        Finally
            If Not br Is Nothing Then
                br.Dispose()
            End If
        End Try
    End Sub

#End Region

#Region " Configuraciones "

    ''' <summary>
    ''' Reads the settings for this form from ElriVo.xml in the executing assembly's folder. For the
    ''' key equal to Me.Name, the value "1" maximises the window and any other value leaves it
    ''' normal. Entries keyed for other forms are passed over. XmlDocument.Load throws if the file
    ''' is not there.
    ''' </summary>
    Private Sub Configuraciones()
        Dim ass As Assembly
        ass = Assembly.GetExecutingAssembly()
        Dim s As String
        s = ass.Location
        Dim ubicacion As String
        ubicacion = System.IO.Path.GetDirectoryName(s)
        Dim fi As FileInfo
        fi = New FileInfo(ubicacion + "\ElriVo.xml")
        Dim docXml As XmlDocument
        docXml = New XmlDocument
        docXml.Load(fi.FullName)
        Dim node As XmlNode
        ' Item returns Nothing when configuration or Usuario is absent, and For Each over Nothing
        ' throws, so both elements must exist.
        For Each node In docXml.Item("configuration").Item("Usuario")
            ' Only add elements are read; comment nodes and other children are skipped. Each add
            ' element needs both a key and a value attribute, or GetNamedItem returns Nothing and
            ' .Value throws.
            If node.Name = "add" Then
                If node.Attributes.GetNamedItem("key").Value = Me.Name.ToString Then
                    If node.Attributes.GetNamedItem("value").Value = "1" Then
                        Me.WindowState = FormWindowState.Maximized
                    Else : Me.WindowState = FormWindowState.Normal
                    End If
                End If
                ' Keys are matched by exact concatenation: for a form whose Name is
                ' CambiarEstadoOT, the keys are CambiarEstadoOTColor1 and CambiarEstadoOTColor2,
                ' and ColorDesdeNombre turns the stored name back into a Color.
                If node.Attributes.GetNamedItem("key").Value = Me.Name.ToString + "Color1" Then
                    TopLeftColor.Color = ColorDesdeNombre(node.Attributes.GetNamedItem("value").Value.ToString)
                End If
                If node.Attributes.GetNamedItem("key").Value = Me.Name.ToString + "Color2" Then
                    BottomRightColor.Color = ColorDesdeNombre(node.Attributes.GetNamedItem("value").Value.ToString)
                End If
            End If
        Next
    End Sub

#End Region

#Region " Salir "

    ''' <summary>
    ''' Shows mensaje_desplegar in the WinPopup1 pop-up. The text "0" means there is nothing to
    ''' show, which lets the * key handlers pass the date controls' Mensaje property straight in.
    ''' </summary>
    Public Sub Mensaje(ByVal mensaje_desplegar As String)
        If mensaje_desplegar <> "0" Then
            WinPopup1.WinPopupTitulo = "ElriVo"
            WinPopup1.WinPopupMensaje = mensaje_desplegar
            WinPopup1.WinPopupAutoHide = True
            WinPopup1.WinPopupGosthSpeed = 25
            WinPopup1.WinPopupAutoShow = True
            WinPopup1.WinPopupGosth = True
        End If
    End Sub

    ''' <summary>
    ''' Writes back only keys that already exist in ElriVo.xml; missing keys are not added. Color1
    ''' and Color2 hold whatever ColorChanged last stored.
    ''' </summary>
    Private Sub _Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Dim ass As Assembly
        ass = Assembly.GetExecutingAssembly()
        Dim s As String
        s = ass.Location
        Dim ubicacion As String
        ubicacion = System.IO.Path.GetDirectoryName(s)
        Dim fi As FileInfo
        fi = New FileInfo(ubicacion + "\ElriVo.xml")
        Dim docXml As XmlDocument
        docXml = New XmlDocument
        docXml.Load(fi.FullName)
        Dim node As XmlNode
        ' Same walk as Configuraciones but in the writing direction. The form's own key gets "1"
        ' when the window is maximised and "0" otherwise, so the two methods round-trip the window
        ' state.
        For Each node In docXml.Item("configuration").Item("Usuario")
            If node.Name = "add" Then
                If node.Attributes.GetNamedItem("key").Value = Me.Name.ToString Then
                    If Me.WindowState = FormWindowState.Maximized Then
                        node.Attributes.GetNamedItem("value").Value = "1"
                    Else : node.Attributes.GetNamedItem("value").Value = "0"
                    End If
                End If
                If node.Attributes.GetNamedItem("key").Value = Me.Name.ToString + "Color1" Then
                    node.Attributes.GetNamedItem("value").Value = Color1
                End If
                If node.Attributes.GetNamedItem("key").Value = Me.Name.ToString + "Color2" Then
                    node.Attributes.GetNamedItem("value").Value = Color2
                End If
            End If
        Next
        ' Overwrites the same file. If it cannot be written, the exception comes out of the
        ' Closing handler.
        docXml.Save(fi.FullName)
    End Sub

    ''' <summary>
    ''' Closes the form on Esc (27). It has no Handles clause; Texto attaches it to Me.KeyPress with
    ''' AddHandler.
    ''' </summary>
    Private Sub Salir(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim keyascii As Short = CShort(Asc(e.KeyChar))
        If keyascii = 27 Then
            Me.Close()
        End If
    End Sub

#End Region

    '---- Verificar Datos ----
    Private Sub VerificarDatos()
        ' Reloads dtCodigo only while CargarDatos is set, shows its current row through
        ' AsignarDataBinds, and then lowers the flag so later navigation reuses the same list.
        If CargarDatos Then
            ' Acciones a realizar
            dtCodigo.Rows.Clear()
            ' Texto creates dtCodigo, so Texto must run before the first call or the Rows.Clear
            ' just above throws. The cleared table is then replaced outright by the one
            ' DsRecorrerCodigo returns for EmpCodigo.
            dtCodigo = objOrdenTrabajo.DsRecorrerCodigo(EmpCodigo)
            AsignarDataBinds()
            CargarDatos = False
        End If
    End Sub

#Region " Limpiar Controles "

    ''' <summary>
    ''' Blanks every field and sets the Tag of the form and of each code-carrying box to 0.
    ''' AsignarDataBinds and Grabar read that 0 through Val as "nothing selected". Also resets linea
    ''' and estadoDetalle.
    ''' </summary>
    Private Sub Limpiar()
        actualizaDetalle = True
        Me.Tag = 0
        TextBox1.Tag = 0
        TextBox1.Text = ""
        TextBox2.Tag = 0
        TextBox2.Text = ""
        TextBox4.Tag = 0
        TextBox4.Text = ""
        TextBox5.Text = ""
        TextBox7.Tag = 0
        TextBox7.Text = ""
        TextBox3.Text = ""
        TextBox8.Text = ""
        TextBox12.Text = ""
        TextBox13.Tag = 0
        TextBox13.Text = ""
        TextBox14.Text = ""
        TextBox15.Tag = 0
        TextBox15.Text = ""
        TextBox16.Text = ""

        Label2.Text = ""
        Label13.Text = ""
        Label15.Text = ""
        Label16.Text = ""
        Label18.Text = ""
        Label26.Text = ""
        Label30.Text = ""

        Fecha1.ResetText()
        Fecha2.ResetText()
        Fecha3.ResetText()
        Fecha4.ResetText()
        Fecha5.ResetText()

        linea = 0
        estadoDetalle = 0
    End Sub

#End Region

#Region " Textos "

    ''' <summary>
    ''' Creates the two empty DataTables used by the bind methods and fetches the default IVA and
    ''' currency code and number. It then writes the label captions and fonts and hooks Salir to the
    ''' form's KeyPress.
    ''' </summary>
    Private Sub Texto()

        ' Tamaño del dataTable
        dtCodigo = New DataTable("CODIGO")
        dtDescripcion = New DataTable("DESCRIPCION")

        ' Each Validar_Tabla result is the key passed to the matching Descripcion_Tabla call on
        ' the next line, so every pair must stay in this order.
        CodIVA = sentFuncion.Validar_Tabla("CODIVA", "IVA", "PRIORIDAD", "1", EmpCodigo)
        DesIVA = sentFuncion.Descripcion_Tabla("NUMIVA", "IVA", "CODIVA", CodIVA, EmpCodigo)
        CodMoneda = sentFuncion.Validar_Tabla("CODMONEDA", "MONEDA", "PRIORIDAD", "1", EmpCodigo)
        DesMoneda = sentFuncion.Descripcion_Tabla("NUMMONEDA", "MONEDA", "CODMONEDA", CodMoneda, EmpCodigo)

        ' Carga de Controles
        Label1.Text = "Sucursal*"

        Label3.Text = "Tipo de Comprobante*"
        Label4.Text = "Número"

        Label5.Text = "Fecha de Movimiento"
        Label7.Text = "Fecha de Proceso"

        Label8.Text = "Técnico*"

        Label12.Text = "Observación"

        Label17.Text = "Cliente*"

        Label6.Text = "Marca"
        Label9.Text = "Modelo"

        Label24.Text = "Fecha de Recepción"
        Label25.Text = "Hora de Recepción"

        Label27.Text = "Producto"
        Label28.Text = "Fecha Prometida"
        Label29.Text = "Hora Prometida"

        Label31.Text = "Técnico Asignado"
        Label33.Text = "Fecha Presupuestada"

        Label34.Text = "Estado de la Orden"

        Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold)
        Label16.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold)
        Label16.ForeColor = System.Drawing.Color.IndianRed

        ' Each run of Texto adds one more Salir handler; _Load runs it once.
        AddHandler Me.KeyPress, AddressOf Salir

    End Sub

#End Region

#Region " Load "

    ''' <summary>
    ''' The order of calls matters: Texto creates the tables, Limpiar zeroes the Tags,
    ''' Configuraciones applies stored state, and VerificarDatos loads the code list and binds its
    ''' current row. A non-zero codOrdenTrabajo then overwrites Me.Tag. AsignarDataBindsBuscar loads
    ''' that order without re-binding Tag to dtCodigo.
    ''' </summary>
    Private Sub _Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        AsignarEventos(Me)
        Texto()
        Limpiar()
        Configuraciones()
        VerificarDatos()
        If codOrdenTrabajo <> 0 Then
            Me.Tag = codOrdenTrabajo
            AsignarDataBindsBuscar()
        End If
    End Sub

#End Region

#Region " Botones "

    Private Sub cmdBuscar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Buscar()
    End Sub

#End Region

#Region " Movimiento del DTS "

    ''' <summary>
    ''' Primero, Anterior, Siguiente and Ultimo share one pattern. VerificarDatos reloads dtCodigo
    ''' if CargarDatos is set, the form's CurrencyManager for dtCodigo is moved, and
    ''' AsignarDataBinds re-binds Me.Tag to CODOT. The new row's code is therefore the one
    ''' DsRecorrerDescripcion fetches.
    ''' </summary>
    Private Sub Primero()
        VerificarDatos()
        ' Cambiar el DataTable correspondiente
        With Me.BindingContext.Item(dtCodigo)
            .Position = 0
            ' no cambiar...
        End With
        AsignarDataBinds()
    End Sub

    Private Sub Anterior()
        VerificarDatos()
        ' Cambiar el DataTable correspondiente
        With Me.BindingContext.Item(dtCodigo)
            .Position -= 1
            ' no cambiar...
        End With
        AsignarDataBinds()
    End Sub

    Private Sub Siguiente()
        VerificarDatos()
        ' Cambiar el DataTable correspondiente
        With Me.BindingContext.Item(dtCodigo)
            .Position += 1
            ' no cambiar...
        End With
        AsignarDataBinds()
    End Sub

    Private Sub Ultimo()
        VerificarDatos()
        ' Cambiar el DataTable correspondiente
        With Me.BindingContext.Item(dtCodigo)
            ' Count - 1 selects the last code; with 5 codes, Position becomes 4.
            .Position = .Count - 1
            ' no cambiar...
        End With
        AsignarDataBinds()
    End Sub

    ''' <summary>
    ''' Opens the shared lookup over OTCABECERA joined with voucher type, branch, client, technician
    ''' and service type. The display text is built in SQL: NUMOT 125, NUMTIPOCOMPRO "OT",
    ''' DESTIPOSERVICIO "REPARACION" and a null observation give "125 / OTREPARACION ". The date
    ''' uses style 103, dd/mm/yyyy. Branch, client name and technician expressions are passed with
    ''' the captions Sucursal, Cliente and Técnico.
    ''' </summary>
    Private Sub Buscar()
        Buscar_Tabla("OTCABECERA OT INNER JOIN TIPOCOMPROBANTE TC ON OT.CODCOMPROBANTE = TC.CODCOMPROBANTE " & vbNewLine & _
                "INNER JOIN SUCURSAL S ON OT.CODSUCURSAL = S.CODSUCURSAL " & vbNewLine & _
                "INNER JOIN CLIENTES CL ON OT.CODCLIENTE = CL.CODCLIENTE " & vbNewLine & _
                "INNER JOIN OTTECNICO T ON OT.CODTECNICO = T.CODTECNICO" & vbNewLine & _
                "INNER JOIN TIPOSERVICIO TS ON OT.CODTIPOSERVICIO = TS.CODTIPOSERVICIO", _
                vbNewLine & "CAST(OT.NUMOT AS VARCHAR)+' / '+TC.NUMTIPOCOMPRO + RTRIM(TS.DESTIPOSERVICIO)+ ' ' + ISNULL(OT.OBSERVACION, '')", "CODOT", _
                "CONVERT(VARCHAR(10), OT.FECHAMOVIMIENTO, 103)", "Buscar Orden de Trabajo", _
                "OT.CODEMPRESA = ", "", "", _
                "NUMSUCURSAL", "Sucursal", "RTRIM(CL.APELLIDO)+' '+RTRIM(CL.NOMBRE)", "Cliente", "T.DESTECNICO", "Técnico", _
                "", "", "")

        ' Buscar_Tabla leaves the chosen key in Campo_clave_tablas. When it is 0, Me.Tag and the
        ' shown order are left as they were.
        If Campo_clave_tablas <> 0 Then
            Me.Tag = Campo_clave_tablas
            AsignarDataBindsBuscar()
        End If
    End Sub

#End Region

#Region " Data Bind "

    ''' <summary>
    ''' Removes every binding the bind methods add, plus Label29's. A later Add then never meets an
    ''' existing binding for the same property, which Control.DataBindings rejects with an
    ''' exception.
    ''' </summary>
    Private Sub LimpiarDatabinds()
        'DataBind de textos
        Me.DataBindings.Clear()
        TextBox1.DataBindings.Clear()
        TextBox2.DataBindings.Clear()
        TextBox4.DataBindings.Clear()
        TextBox5.DataBindings.Clear()
        TextBox7.DataBindings.Clear()
        TextBox3.DataBindings.Clear()
        TextBox8.DataBindings.Clear()
        TextBox12.DataBindings.Clear()
        TextBox13.DataBindings.Clear()
        TextBox14.DataBindings.Clear()
        TextBox15.DataBindings.Clear()
        TextBox16.DataBindings.Clear()

        '  DataBind de Labels
        Fecha1.DataBindings.Clear()
        Fecha2.DataBindings.Clear()
        Fecha3.DataBindings.Clear()
        Fecha4.DataBindings.Clear()
        Fecha5.DataBindings.Clear()

        Label2.DataBindings.Clear()
        Label13.DataBindings.Clear()
        Label15.DataBindings.Clear()
        Label16.DataBindings.Clear()
        Label18.DataBindings.Clear()
        Label26.DataBindings.Clear()
        Label29.DataBindings.Clear()
        Label30.DataBindings.Clear()
        cbEstado.DataBindings.Clear()
        ' Repaints the date controls once their bindings are gone.
        Fecha1.Refresh()
        Fecha2.Refresh()
        Fecha3.Refresh()
        Fecha4.Refresh()
        Fecha5.Refresh()


    End Sub

    ''' <summary>
    ''' Binds Me.Tag to CODOT of dtCodigo's current row. It then loads that order into dtDescripcion
    ''' and binds each of its columns to the matching control, with ESTADO going to
    ''' cbEstado.Checked.
    ''' </summary>
    Private Sub AsignarDataBinds()
        LimpiarDatabinds()
        'DataBind del principal
        Me.DataBindings.Add(New Binding("Tag", dtCodigo, "CODOT"))
        dtDescripcion.Rows.Clear()
        ' The code comes from the Tag just bound. When Val(Me.Tag) is 0, every binding below is
        ' skipped and the blank fields left by Limpiar remain.
        dtDescripcion = objOrdenTrabajo.DsRecorrerDescripcion(Val(Me.Tag))

        If Val(Me.Tag) <> 0 Then
            TextBox1.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODSUCURSAL"))
            TextBox1.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMSUCURSAL"))
            Label13.DataBindings.Add(New Binding("Text", dtDescripcion, "DESSUCURSAL"))
            TextBox2.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODCOMPROBANTE"))
            TextBox2.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMCOMPROBANTE"))
            Label2.DataBindings.Add(New Binding("Text", dtDescripcion, "TIPOCOMPROBANTE"))
            ' Uses the branch and voucher Tags bound just above. With Tags 3 and 7, the third
            ' argument is "CODSUCURSAL = 3 AND CODCOMPROBANTE = 7 AND IP", and IpMaquina is passed
            ' alongside it. The result is stored in nomImpresora.
            nomImpresora = Principal.funcion.Descripcion_Tabla("IMPRESORA", "DETPC", "CODSUCURSAL = " & TextBox1.Tag & " AND CODCOMPROBANTE = " & TextBox2.Tag & " AND IP", IpMaquina, EmpCodigo)
            Label16.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMERO"))
            Fecha1.DataBindings.Add(New Binding("Text", dtDescripcion, "FECHAMOVIMIENTO"))
            Fecha2.DataBindings.Add(New Binding("Text", dtDescripcion, "FECHAPROCESO"))
            Fecha3.DataBindings.Add(New Binding("Text", dtDescripcion, "FECHARECEPCION"))
            Fecha4.DataBindings.Add(New Binding("Text", dtDescripcion, "FECHAPROMETIDO"))
            Fecha5.DataBindings.Add(New Binding("Text", dtDescripcion, "FECHASOLUCION"))
            TextBox12.DataBindings.Add(New Binding("Text", dtDescripcion, "HORARECEPCION"))
            TextBox14.DataBindings.Add(New Binding("Text", dtDescripcion, "HORAPROMETIDO"))
            TextBox7.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODTECNICO"))
            TextBox7.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMTECNICO"))
            Label15.DataBindings.Add(New Binding("Text", dtDescripcion, "DESTECNICO"))
            TextBox4.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODCLIENTE"))
            TextBox4.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMCLIENTE"))
            Label18.DataBindings.Add(New Binding("Text", dtDescripcion, "DESCLIENTE"))
            ' Reads TextBox4.Text right after its binding is added, so the client number must
            ' already be in the box. The trimmed number is the key for the CLIENTEEXENTO lookup.
            ClienteExento = Val(Principal.funcion.Descripcion_Tabla("CLIENTEEXENTO", "CLIENTES", "NUMCLIENTE", TextBox4.Text.Trim, EmpCodigo))
            TextBox13.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODTIPOSERVICIO"))
            TextBox13.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMTIPOSERVICIO"))
            Label26.DataBindings.Add(New Binding("Text", dtDescripcion, "DESTIPOSERVICIO"))
            TextBox3.DataBindings.Add(New Binding("Text", dtDescripcion, "MARCA"))
            TextBox8.DataBindings.Add(New Binding("Text", dtDescripcion, "MODELO"))
            TextBox15.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODTECNICOASIGNADO"))
            TextBox15.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMTECNICOASIGNADO"))
            Label30.DataBindings.Add(New Binding("Text", dtDescripcion, "DESTECNICOASIGNADO"))
            TextBox5.DataBindings.Add(New Binding("Text", dtDescripcion, "OBSERVACION"))
            TextBox16.DataBindings.Add(New Binding("Text", dtDescripcion, "INFORMECLIENTE"))
            ' ESTADO feeds the checkbox whose Checked value Grabar later sends to ModificarEstado.
            cbEstado.DataBindings.Add(New Binding("Checked", dtDescripcion, "ESTADO"))




        End If
        ' Drops all the bindings just added, so edits in the controls are not written back into
        ' dtDescripcion. Grabar reads the controls, not the table.
        LimpiarDatabinds()
    End Sub

    ''' <summary>
    ''' Same as AsignarDataBinds, except that Me.Tag is not re-bound to dtCodigo. The CODOT placed
    ''' there by _Load or Buscar is the one loaded, and the position in dtCodigo does not move.
    ''' </summary>
    Private Sub AsignarDataBindsBuscar()
        LimpiarDatabinds()

        ' No cambiar el DataTable

        dtDescripcion.Rows.Clear()
        dtDescripcion = objOrdenTrabajo.DsRecorrerDescripcion(Val(Me.Tag))

        If Val(Me.Tag) <> 0 Then
            TextBox1.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODSUCURSAL"))
            TextBox1.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMSUCURSAL"))
            Label13.DataBindings.Add(New Binding("Text", dtDescripcion, "DESSUCURSAL"))
            TextBox2.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODCOMPROBANTE"))
            TextBox2.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMCOMPROBANTE"))
            Label2.DataBindings.Add(New Binding("Text", dtDescripcion, "TIPOCOMPROBANTE"))
            nomImpresora = Principal.funcion.Descripcion_Tabla("IMPRESORA", "DETPC", "CODSUCURSAL = " & TextBox1.Tag & " AND CODCOMPROBANTE = " & TextBox2.Tag & " AND IP", IpMaquina, EmpCodigo)
            Label16.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMERO"))
            Fecha1.DataBindings.Add(New Binding("Text", dtDescripcion, "FECHAMOVIMIENTO"))
            Fecha2.DataBindings.Add(New Binding("Text", dtDescripcion, "FECHAPROCESO"))
            Fecha3.DataBindings.Add(New Binding("Text", dtDescripcion, "FECHARECEPCION"))
            Fecha4.DataBindings.Add(New Binding("Text", dtDescripcion, "FECHAPROMETIDO"))
            Fecha5.DataBindings.Add(New Binding("Text", dtDescripcion, "FECHASOLUCION"))
            TextBox12.DataBindings.Add(New Binding("Text", dtDescripcion, "HORARECEPCION"))
            TextBox14.DataBindings.Add(New Binding("Text", dtDescripcion, "HORAPROMETIDO"))
            TextBox7.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODTECNICO"))
            TextBox7.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMTECNICO"))
            Label15.DataBindings.Add(New Binding("Text", dtDescripcion, "DESTECNICO"))
            TextBox4.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODCLIENTE"))
            TextBox4.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMCLIENTE"))
            Label18.DataBindings.Add(New Binding("Text", dtDescripcion, "DESCLIENTE"))
            ClienteExento = Val(Principal.funcion.Descripcion_Tabla("CLIENTEEXENTO", "CLIENTES", "NUMCLIENTE", TextBox4.Text.Trim, EmpCodigo))
            TextBox13.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODTIPOSERVICIO"))
            TextBox13.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMTIPOSERVICIO"))
            Label26.DataBindings.Add(New Binding("Text", dtDescripcion, "DESTIPOSERVICIO"))
            TextBox3.DataBindings.Add(New Binding("Text", dtDescripcion, "MARCA"))
            TextBox8.DataBindings.Add(New Binding("Text", dtDescripcion, "MODELO"))
            TextBox15.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODTECNICOASIGNADO"))
            TextBox15.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMTECNICOASIGNADO"))
            Label30.DataBindings.Add(New Binding("Text", dtDescripcion, "DESTECNICOASIGNADO"))
            TextBox5.DataBindings.Add(New Binding("Text", dtDescripcion, "OBSERVACION"))
            TextBox16.DataBindings.Add(New Binding("Text", dtDescripcion, "INFORMECLIENTE"))
            cbEstado.DataBindings.Add(New Binding("Checked", dtDescripcion, "ESTADO"))


        End If
        ' As in AsignarDataBinds, the bindings last only long enough to copy the values into the
        ' controls.
        LimpiarDatabinds()
    End Sub


    ''' <summary>
    ''' Keeps only characters found in StringCadena. InStr returns 0 for any other character, which
    ''' becomes Handled so the key never reaches the box. Enter moves on to TextBox2 only if
    ''' StringCadena holds Chr(13); otherwise Enter is filtered out first.
    ''' </summary>
    Private Sub TextBox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox1.KeyPress
        Dim keyascii As Short = CShort(Asc(e.KeyChar))
        If InStr(StringCadena, Chr(keyascii)) = 0 Then
            keyascii = 0
        Else
            If keyascii = 13 Then
                TextBox2.Focus()
            End If
        End If
        If keyascii = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Same filter as TextBox1; Enter moves to Fecha1 and is not marked handled.
    ''' </summary>
    Private Sub TextBox2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox2.KeyPress
        Dim keyascii As Short = CShort(Asc(e.KeyChar))
        If InStr(StringCadena, Chr(keyascii)) = 0 Then
            keyascii = 0
        Else
            If keyascii = 13 Then
                Fecha1.Focus()
            End If
        End If
        If keyascii = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Enter steps to Fecha2. The * key (42) shows the control's own Mensaje text through Mensaje,
    ''' which shows nothing when that text is "0".
    ''' </summary>
    Private Sub Fecha1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Fecha1.KeyPress
        Dim keyascii As Short = CShort(Asc(e.KeyChar))
        If keyascii = 13 Then
            Fecha2.Focus()
        End If
        If keyascii = 42 Then
            Mensaje(Fecha1.Mensaje)
        End If
    End Sub


    ''' <summary>
    ''' Enter steps to TextBox7; * shows Fecha2's Mensaje.
    ''' </summary>
    Private Sub Fecha2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Fecha2.KeyPress
        Dim keyascii As Short = CShort(Asc(e.KeyChar))
        If keyascii = 13 Then
            TextBox7.Focus()
        End If
        If keyascii = 42 Then
            Mensaje(Fecha2.Mensaje)
        End If
    End Sub

    ''' <summary>
    ''' Zeroing keyascii after the focus move marks Enter handled, so Enter is not passed on to
    ''' TextBox7.
    ''' </summary>
    Private Sub TextBox7_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox7.KeyPress
        Dim keyascii As Short = CShort(Asc(e.KeyChar))
        If InStr(StringCadena, Chr(keyascii)) = 0 Then
            keyascii = 0
        Else
            If keyascii = 13 Then
                Fecha3.Focus()
                keyascii = 0
            End If
        End If
        If keyascii = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Enter moves to TextBox13 but is not marked handled, so the key still goes on to TextBox4.
    ''' </summary>
    Private Sub TextBox4_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox4.KeyPress

        Dim keyascii As Short = CShort(Asc(e.KeyChar))
        If InStr(StringCadena, Chr(keyascii)) = 0 Then
            keyascii = 0
        Else
            If keyascii = 13 Then
                TextBox13.Focus()
            End If

        End If
        If keyascii = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Same filter; Enter moves to TextBox8 and is consumed.
    ''' </summary>
    Private Sub TextBox3_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox3.KeyPress
        Dim keyascii As Short = CShort(Asc(e.KeyChar))
        If InStr(StringCadena, Chr(keyascii)) = 0 Then
            keyascii = 0
        Else
            If keyascii = 13 Then

                TextBox8.Focus()
                keyascii = 0
            End If
        End If
        If keyascii = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' TextBox8 ends the first Enter chain: Enter is swallowed and focus stays where it is.
    ''' </summary>
    Private Sub TextBox8_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox8.KeyPress
        Dim keyascii As Short = CShort(Asc(e.KeyChar))
        If InStr(StringCadena, Chr(keyascii)) = 0 Then
            keyascii = 0
        Else
            If keyascii = 13 Then
                keyascii = 0
            End If
        End If
        If keyascii = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Enter moves to Fecha5 and is consumed.
    ''' </summary>
    Private Sub TextBox5_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox5.KeyPress
        Dim keyascii As Short = CShort(Asc(e.KeyChar))
        If InStr(StringCadena, Chr(keyascii)) = 0 Then
            keyascii = 0
        Else
            If keyascii = 13 Then
                Fecha5.Focus()
                keyascii = 0
            End If
        End If
        If keyascii = 0 Then
            e.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' Fecha3, TextBox12, TextBox13, Fecha4 and TextBox14 let every key through and only move focus
    ''' on Enter, following the same chain as the other handlers.
    ''' </summary>
    Private Sub Fecha3_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Fecha3.KeyPress
        If Asc(e.KeyChar) = 13 Then
            TextBox12.Focus()
        End If

    End Sub
    Private Sub TextBox12_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox12.KeyPress
        If Asc(e.KeyChar) = 13 Then
            TextBox4.Focus()
        End If

    End Sub

    Private Sub TextBox13_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox13.KeyPress
        If Asc(e.KeyChar) = 13 Then
            TextBox3.Focus()
        End If

    End Sub
    Private Sub Fecha4_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Fecha4.KeyPress
        If Asc(e.KeyChar) = 13 Then
            TextBox14.Focus()
        End If

    End Sub
    Private Sub TextBox14_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox14.KeyPress
        If Asc(e.KeyChar) = 13 Then
            TextBox15.Focus()
        End If

    End Sub

    ''' <summary>
    ''' Besides the StringCadena filter, * opens the technician lookup over OTTECNICO. It reaches
    ''' this branch only if StringCadena contains *. When a non-zero key comes back, Tag, Text and
    ''' Label30 are filled from the Campo_* results. Both Enter and * are then marked handled.
    ''' </summary>
    Private Sub TextBox15_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox15.KeyPress
        Dim keyascii As Short = CShort(Asc(e.KeyChar))

        If InStr(StringCadena, Chr(keyascii)) = 0 Then
            keyascii = 0
        Else
            If keyascii = 13 Then
                TextBox5.Focus()
                keyascii = 0
            End If
            If keyascii = 42 Then
                Buscar_Tabla("OTTECNICO", "DESTECNICO", "CODTECNICO", "NUMTECNICO", "Buscar Tecnico", "CODEMPRESA = ", "", "", "", "", "", "", "", "", "", "", "")
                If Campo_clave_tablas <> 0 Then
                    TextBox15.Tag = Campo_clave_tablas
                    TextBox15.Text = Campo_numero_tablas
                    Label30.Text = Campo_descripcion_tablas
                End If
                keyascii = 0
            End If
        End If
        If keyascii = 0 Then
            e.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' Fecha5 ends the second chain: Enter does nothing, and * shows the control's Mensaje.
    ''' </summary>
    Private Sub Fecha5_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Fecha5.KeyPress
        Dim keyascii As Short = CShort(Asc(e.KeyChar))
        If keyascii = 13 Then
        End If
        If keyascii = 42 Then
            Mensaje(Fecha5.Mensaje)
        End If
    End Sub

#End Region

    ''' <summary>
    ''' Enter jumps to Fecha5 and is marked handled, so it is not inserted into the text.
    ''' </summary>
    Private Sub TextBox16_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox16.KeyPress
        Dim keyascii As Short = CShort(Asc(e.KeyChar))
        If keyascii = 13 Then
            Fecha5.Focus()
            e.Handled = True
        End If
    End Sub

#Region " Flechas "

    ''' <summary>
    ''' The KeyDown handlers mirror the Enter chains for the arrow keys: Down goes to the next field
    ''' and Up to the previous one. Both keys are always marked handled, so the control does not act
    ''' on them itself. Up at TextBox1, Fecha4 and TextBox16 and Down at TextBox8 and Fecha5 are
    ''' consumed without moving focus.
    ''' </summary>
    Private Sub TextBox1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox1.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                e.Handled = True
            Case Keys.Down
                TextBox2.Focus()
                e.Handled = True
        End Select
    End Sub

    Private Sub TextBox2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox2.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox1.Focus()
                e.Handled = True
            Case Keys.Down
                Fecha1.Focus()
                e.Handled = True
        End Select
    End Sub

    Private Sub Fecha1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Fecha1.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox2.Focus()
                e.Handled = True
            Case Keys.Down
                Fecha2.Focus()
                e.Handled = True
        End Select
    End Sub

    Private Sub Fecha2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Fecha2.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                Fecha1.Focus()
                e.Handled = True
            Case Keys.Down
                TextBox7.Focus()
                e.Handled = True
        End Select

    End Sub

    Private Sub TextBox7_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox7.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                Fecha2.Focus()
                e.Handled = True
            Case Keys.Down
                Fecha3.Focus()
                e.Handled = True
        End Select
    End Sub


    ''' <summary>
    ''' Up returns to TextBox12, the field whose Enter leads here.
    ''' </summary>
    Private Sub TextBox4_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox4.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox12.Focus()
                e.Handled = True
            Case Keys.Down
                TextBox13.Focus()
                e.Handled = True
        End Select
    End Sub

    Private Sub TextBox3_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox3.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox13.Focus()
                e.Handled = True
            Case Keys.Down
                TextBox8.Focus()
                e.Handled = True
        End Select
    End Sub

    Private Sub TextBox8_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox8.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox3.Focus()
                e.Handled = True
            Case Keys.Down
                e.Handled = True
        End Select
    End Sub


    ''' <summary>
    ''' Up goes back to TextBox15 and Down to Fecha5, matching the Enter step out of TextBox15 and
    ''' into Fecha5.
    ''' </summary>
    Private Sub TextBox5_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox5.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox15.Focus()
                e.Handled = True
            Case Keys.Down
                Fecha5.Focus()
                e.Handled = True
        End Select
    End Sub

    Private Sub Fecha3_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Fecha3.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox7.Focus()
                e.Handled = True
            Case Keys.Down
                TextBox12.Focus()
                e.Handled = True
        End Select
    End Sub

    Private Sub TextBox12_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox12.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                Fecha3.Focus()
                e.Handled = True
            Case Keys.Down
                TextBox4.Focus()
                e.Handled = True
        End Select

    End Sub

    Private Sub TextBox13_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox13.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox4.Focus()
                e.Handled = True
            Case Keys.Down
                TextBox3.Focus()
                e.Handled = True
        End Select
    End Sub

    Private Sub Fecha4_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Fecha4.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                e.Handled = True
            Case Keys.Down
                TextBox14.Focus()
                e.Handled = True
        End Select
    End Sub
    Private Sub TextBox14_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox14.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                Fecha4.Focus()
                e.Handled = True
            Case Keys.Down
                TextBox15.Focus()
                e.Handled = True
        End Select
    End Sub

    Private Sub TextBox15_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox15.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox14.Focus()
                e.Handled = True
            Case Keys.Down
                TextBox5.Focus()
                e.Handled = True
        End Select
    End Sub

    Private Sub Fecha5_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Fecha5.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox5.Focus()
                e.Handled = True
            Case Keys.Down
                e.Handled = True
        End Select
    End Sub

#End Region


    ''' <summary>
    ''' Two-step save. A click under any other caption only arms the button by switching its caption
    ''' to "&amp;Grabar Mod."; the next click saves through Grabar. Grabar puts the caption back to
    ''' "&amp;Modificar" only when the save succeeds.
    ''' </summary>
    Private Sub cmdGrabar_Click( _
        ByVal sender As System.Object, _
        ByVal e As System.EventArgs _
    ) Handles cmdGrabar.Click
        If Me.cmdGrabar.Text = "&Grabar Mod." Then
            Me.Grabar()
        Else
            Me.cmdGrabar.Text = "&Grabar Mod."
        End If
    End Sub

    Private Sub TextBox16_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox16.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                e.Handled = True
            Case Keys.Down
                Fecha5.Focus()
                e.Handled = True
        End Select
    End Sub

    ''' <summary>
    ''' This is the handler bound to cmdBuscar.Click through Handles; it runs Buscar.
    ''' </summary>
    Private Sub cmdBuscar_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBuscar.Click
        Buscar()
    End Sub

#Region " Grabar "

    ''' <summary>
    ''' When the button is armed, saves the shown order's state, including the cbEstado checkbox,
    ''' and then marks dtCodigo for reload.
    ''' </summary>
    Private Sub Grabar()
        If Me.cmdGrabar.Text = "&Grabar Mod." Then
            ' Val(Me.Tag) must be the CODOT of the shown order. If it is 0, no order is loaded and
            ' nothing is saved.
            If Val(Me.Tag) <> 0 AndAlso objOrdenTrabajo.ModificarEstado(Val(Me.Tag), Label16.Text, Val(TextBox2.Tag), Fecha1.FechaCadena, Fecha2.FechaCadena, _
             Val(TextBox7.Tag), Val(TextBox4.Tag), Val(TextBox1.Tag), UsuCodigo, EmpCodigo, Fecha5.FechaCadena, cbEstado.Checked) Then
                Mensaje("Registro Modificado")
            Else
                ' Exit Sub skips the caption reset, so the button stays armed and the next click
                ' retries the save with the values still on screen.
                Mensaje("Registro No se Modifico")
                Exit Sub
            End If

        End If

        ' Setting CargarDatos makes the next VerificarDatos call fetch dtCodigo again, so
        ' navigating after a save sees current data.
        CargarDatos = True
        If Me.cmdGrabar.Text = "&Grabar Mod." Then
            cmdGrabar.Text = "&Modificar"
        Else
            ' On this branch the form is blanked and dtCodigo is reloaded, with actualizaDetalle
            ' lowered only during the load, before the last row is bound.
            Limpiar()
            actualizaDetalle = False
            VerificarDatos()
            actualizaDetalle = True
            ' Count - 1 selects the last code; with 12 codes, Position becomes 11.
            Me.BindingContext.Item(dtCodigo).Position = Me.BindingContext.Item(dtCodigo).Count - 1
            AsignarDataBinds()


        End If

    End Sub

#End Region

End Class
