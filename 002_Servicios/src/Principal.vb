' Startup code for the Windows Forms client. Main first compares the executable's last-write time
' with an update date stored in the database, and either starts an external updater or shows the
' login dialog. After that it loads settings from ElriVo.XML and from the database into this
' module's public fields and opens the MDI shell. Forms read these fields as shared application
' state, so the loaders must run before AsignarEventos or ActualizaFormulario parse the size and
' colour values. Mensaje needs MDI to exist, and VerificarModulos needs funcion, which Main
' creates only after login.
Imports System.Data.SqlClient
Imports System.Xml
Imports Funcion

Module Principal
    ''' <summary>
    ''' Main assigns this only after the login and setting loads; Mensaje and ActualizaFormulario
    ''' dereference it, so they fail if called before then.
    ''' </summary>
    Public MDI As MDIServicios
    Public Ver As VerInformes
    Public reporte
    Public Verifica As Boolean
    ''' <summary>
    ''' Each loader assigns this shared reader and closes it in its own Finally, so the loaders are
    ''' meant to run one after another, never overlapping.
    ''' </summary>
    Private dr As SqlDataReader
    Private Acceso As Acceso
    Public UsuCodigo As Long
    Public UsuDescripcion As String
    Public UsuNivel As Integer
    Public UsuPassword As String
    Public EmpCodigo As Long
    Public EmpDescripcion As String
    Public SucCodigo As Long
    Public SucDescripcion As String
    Public SucCodigoPertenece As String
    Public CodSistema As Long
    ''' <summary>
    ''' After the Acceso dialog closes, Main ends the process if this is still 0; nothing in this
    ''' module sets it to any other value.
    ''' </summary>
    Public Entrar As Long
    Public CodBuscar As Long
    Public CodBuscarCuenta As Long
    Public NumBuscarCuenta As Long
    Public nomImpresora As String
    Public IpMaquina As String
    Public CodigoBus As String
    Public NumCodigoBus As String
    Public DescripcionBus As String
    Public NombretablaBus As String
    ''' <summary>
    ''' Accepted-character set that includes backspace (Chr 8), carriage return (Chr 13) and space
    ''' so that editing keys pass; nothing in this module reads it.
    ''' </summary>
    Public StringCadena As String = ",.-; :_´ç¨Ç`+^*¡ºª!·$%&/()=?¿¡\|@#~€¬[]{}<>" & _
                       "abcdefghijklmnñopqrstuvwxyzABCDEFGHIJKLMNÑOPQRSTUVWXYZáéíóúÁÉÍÓÚ@" & _
                       "0123456789*" & _
                       Chr(8) & Chr(13) & " "
    ''' <summary>
    ''' Digit-only counterpart of StringCadena, with the same backspace, carriage return and space
    ''' added.
    ''' </summary>
    Public NumCadena As String = "0123456789" & Chr(8) & Chr(13) & " "
    Public DesModulo As String
    Public NumSistemas As String
    Public ModuloCodigo As String
    ''' <summary>
    ''' Stays Nothing until Main creates it after login; VerificarModulos calls through it.
    ''' </summary>
    Public funcion As Funcion.Funcion
    ''' <summary>
    ''' Used before login by VerificaVersion, which is why it gets an instance here rather than in
    ''' Main's post-login block.
    ''' </summary>
    Public funcionVerifVers As New Funcion.Funcion
    Public informe As SentInformes.Informes
    Public sentfuncion As New Funcion.Funcion
    Private sentconfiguracion As New SentConfiguracion.Configuracion
    Private SentParametros As New SentParametros.ConParametros
    ''' <summary>
    ''' These Long sales settings are filled by ConfiguracionVenta and stay 0 if that query returns
    ''' no rows.
    ''' </summary>
    Public MAYORISTA As Long
    Public MINORISTA As Long
    Public VENCIMIENTOFACTURA As Long
    Public PORCIENTODESCUENTO As Long
    Public CONTROLLIMITE As Long
    Public STOCKNEGATIVO As Long
    Public CLIENTESGENERALES As Long
    Public RANGOCOMPROBANTE As Long
    Public RANGOTICKET As Long
    Public PRODUCTODESCUENTO As Long
    Public MODIFICAPRECIO As Long
    Public CUEDIFCAMPAGO As String
    Public NUMCUEDIFCAMPAGO As String
    Public DESCUEDIFCAMPAGO As String
    Public CUEDIFCAMCOBRO As String
    Public NUMCUEDIFCAMCOBRO As String
    Public DESCUEDIFCAMCOBRO As String

    Public MONEDA1 As String
    Public MONEDA2 As String
    Public PRODUCTO1 As String
    Public PRODUCTO2 As String
    Public PRODUCTO3 As String
    Public PRODUCTO4 As String
    Public PRODUCTO5 As String
    Public CALCIVA As String
    Public CALCDESC As String
    Public PORCENDESC As String
    Public COSTOPP As String
    Public COSTOUC As String
    Public CONCOLOR1 As String
    Public CONCOLOR2 As String
    Public CONCOLOR3 As String
    Public CONCOLOR4 As String
    Public CONCOLOR5 As String
    Public CONCOLOR6 As String
    Public CONCOLOR7 As String
    Public CONCOLOR8 As String
    Public CONCOLOR9 As String
    Public CONCOLOR10 As String
    Public TAMANO1 As String
    Public TAMANO2 As String
    Public TAMANO3 As String
    Public TAMANO4 As String
    Public TAMANO5 As String
    Public TAMANO6 As String
    Public FORMATOFECHA As String
    Public FECGRA As String
    Public CANDECIMALESIMPORTE As String
    Public CANDECIMALESCANTIDAD As String
    Public CONCOMPRAS As String
    Public CONVENTAS As String
    Public CONCAJA As String
    Public CONCOBROS As String
    Public CONPAGOS As String
    Public CONBANCOS As String
    Public CONDEVO As String
    Public CONTRANSFER As String
    Public CONAJUSTE As String
    Public CONTARJE As String
    Public CONNDEBITO As String
    Public CONNCREDITO As String
    Public CONRETENPRO As String
    Public CONRETENCLI As String
    Public CUENTAMERCADERIA As String
    Public CUENTACOSTO As String
    Public CUENTAVENTA As String
    Public CUENTAPROVEEDOR As String
    Public CUENTACLIENTE As String
    Public predeterminado As Integer
    Public l As Integer
    Public t As Integer
    Public r As Integer
    Public b As Integer
    Public AUDITAR As Byte

    Sub Main()
        ' NumSistemas is a String, so this stores "10", and that text is what is passed to
        ' Validar_Tabla.
        NumSistemas = 10
        Entrar = 0
        funcionVerifVers = New Funcion.Funcion
        Verifica = False
        ' Verifica ends False in two cases: the user accepts the update prompt, or a SqlException
        ' occurs. Either way the branch below starts the updater.
        VerificaVersion()
        If Verifica = False Then
            Try
                Dim Archivo As String
                Archivo = "InicioSistema.exe"
                ' The file name is relative, so it resolves against the process's working
                ' directory, not the executable's folder.
                Dim proc As New System.Diagnostics.Process()
                proc.EnableRaisingEvents = False
                proc.StartInfo.FileName = Archivo
                proc.Start()
                ' Close only releases this component's handle; the updater keeps running while
                ' this process exits.
                proc.Close()
                proc.Dispose()
                Application.Exit()
            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Exclamation, "Llamado a Actualizador - ERROR.")
            End Try
        Else
            ' The settings loaders below run before the Entrar check, so they also run when the
            ' login leaves Entrar at 0. They use whatever EmpCodigo holds at that point.
            Acceso = New Acceso
            Acceso.ShowDialog()
            Configuraciones()
            CargarConfiguraciones()
            ConfiguracionVenta()
            ' End terminates the process at once, without showing the MDI.
            If Entrar = 0 Then End
            funcion = New Funcion.Funcion
            informe = New SentInformes.Informes
            MDI = New MDIServicios
            ' The report object receives the company before the shell opens, so reports started
            ' from the MDI already carry it.
            informe.empCodigo = EmpCodigo
            informe.empDescripcion = EmpDescripcion
            ' ShowDialog blocks until the shell closes; Main then returns and the application
            ' ends.
            MDI.ShowDialog()
        End If
    End Sub

    Public Sub CargarConfiguraciones()
        Try
            dr = sentconfiguracion.BuscarConfiguracion(EmpCodigo)
            Try
                ' With several rows the last one wins. With none, every setting stays Nothing.
                ' Errors are shown, but a missing column still leaves that setting and all later
                ' ones unassigned.
                While dr.Read()
                    ' Each column is converted to String on assignment, so a DBNull raises a cast
                    ' error that the inner Catch shows. Several field names differ from their
                    ' column names, such as COLORn to CONCOLORn and NUMDIFCAMPAGO to
                    ' NUMCUEDIFCAMPAGO.
                    MONEDA1 = dr.Item("MONEDA1")
                    MONEDA2 = dr.Item("MONEDA2")
                    CANDECIMALESIMPORTE = dr.Item("CANDECIMALESIMPORTE")
                    CANDECIMALESCANTIDAD = dr.Item("CANDECIMALESCANTIDAD")
                    FORMATOFECHA = dr.Item("FORMATOFECHA")
                    PRODUCTO1 = dr.Item("PRODUCTO1")
                    PRODUCTO2 = dr.Item("PRODUCTO2")
                    PRODUCTO3 = dr.Item("PRODUCTO3")
                    PRODUCTO4 = dr.Item("PRODUCTO4")
                    PRODUCTO5 = dr.Item("PRODUCTO5")
                    CALCIVA = dr.Item("CALCIVA")
                    CALCDESC = dr.Item("CALCDESC")
                    COSTOPP = dr.Item("COSTOPP")
                    CONCOLOR1 = dr.Item("COLOR1")
                    CONCOLOR2 = dr.Item("COLOR2")
                    CONCOLOR3 = dr.Item("COLOR3")
                    CONCOLOR4 = dr.Item("COLOR4")
                    CONCOLOR5 = dr.Item("COLOR5")
                    CONCOLOR6 = dr.Item("COLOR6")
                    CONCOLOR7 = dr.Item("COLOR7")
                    CONCOLOR8 = dr.Item("COLOR8")
                    CONCOLOR9 = dr.Item("COLOR9")
                    CONCOLOR10 = dr.Item("COLOR10")
                    TAMANO1 = dr.Item("TAMANO1")
                    TAMANO2 = dr.Item("TAMANO2")
                    TAMANO3 = dr.Item("TAMANO3")
                    TAMANO4 = dr.Item("TAMANO4")
                    TAMANO5 = dr.Item("TAMANO5")
                    TAMANO6 = dr.Item("TAMANO6")
                    CONCOMPRAS = dr.Item("CONCOMPRAS")
                    CONVENTAS = dr.Item("CONVENTAS")
                    CONCAJA = dr.Item("CONCAJA")
                    CONCOBROS = dr.Item("CONCOBROS")
                    CONPAGOS = dr.Item("CONPAGOS")
                    CONBANCOS = dr.Item("CONBANCOS")
                    CONDEVO = dr.Item("CONDEVO")
                    CONTRANSFER = dr.Item("CONTRANSFER")
                    CONAJUSTE = dr.Item("CONAJUSTE")
                    CONTARJE = dr.Item("CONTARJE")
                    CONNDEBITO = dr.Item("CONNDEBITO")
                    CONNCREDITO = dr.Item("CONNCREDITO")
                    CONRETENPRO = dr.Item("CONRETENPRO")
                    CONRETENCLI = dr.Item("CONRETENCLI")
                    CUEDIFCAMPAGO = dr.Item("CUEDIFCAMPAGO")
                    CUEDIFCAMCOBRO = dr.Item("CUEDIFCAMCOBRO")
                    NUMCUEDIFCAMPAGO = dr.Item("NUMDIFCAMPAGO")
                    NUMCUEDIFCAMCOBRO = dr.Item("NUMDIFCAMCOBRO")
                    DESCUEDIFCAMPAGO = dr.Item("DESDIFCAMPAGO")
                    DESCUEDIFCAMCOBRO = dr.Item("DESDIFCAMCOBRO")
                End While
            Catch ex As Exception
                MsgBox(ex.ToString)
            Finally
                ' This is reached only if BuscarConfiguracion returned; an exception inside that
                ' call goes straight to the outer Catch.
                dr.Close()
            End Try
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
    End Sub

    '<<Subrutina AsignarEventos>>
    '<<Descripción: Asigna los colores y los tamaños de las letras de los objetos del mdi>>
    Public Sub AsignarEventos(ByVal elControl As Control)
        ' This local shadows the module's funcion field, so styling works even before Main has
        ' created the shared instance.
        Dim funcion As New Funcion.Funcion

        Dim TamanoEtiqueta As Single
        ' Sizes are parsed with the current culture and raised by a quarter point; for example,
        ' TAMANO1 = "8" gives 8.25-point text.
        TamanoEtiqueta = CDbl(TAMANO1) + 0.25
        Dim TamanoGrupos As Single
        TamanoGrupos = CDbl(TAMANO2) + 0.25
        Dim TamanoBotones As Single
        TamanoBotones = CDbl(TAMANO3) + 0.25
        Dim TamanoCheckBox As Single
        TamanoCheckBox = CDbl(TAMANO4) + 0.25
        ' Only the direct children of elControl are visited; ActualizaFormulario supplies the one
        ' extra level of nesting.
        For Each ctrl As Control In elControl.Controls
            ' Matching uses the exact short type name, so a subclass with another name gets no
            ' styling. Text inputs take TAMANO1/CONCOLOR1, labels and containers
            ' TAMANO2/CONCOLOR2, buttons TAMANO3/CONCOLOR3, and check boxes TAMANO4/CONCOLOR4. A
            ' Fecha matches this block and the last one too.
            If ctrl.GetType.Name = "TextBox" Or ctrl.GetType.Name = "Fecha" Or ctrl.GetType.Name = "TxtConta" Or ctrl.GetType.Name = "TxtMoneda" Or ctrl.GetType.Name = "ComboBox" Or ctrl.GetType.Name = "FlatComboBox" Then
                ctrl.Font = New System.Drawing.Font("Microsoft Sans Serif", TamanoEtiqueta, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte)) 'tamaño de las letras
                ' The stored colour string is split into red, green and blue by Funcion's helpers,
                ' and each part is cast to Byte.
                ctrl.ForeColor = Color.FromArgb(CType(funcion.ColorRed(CONCOLOR1), Byte), CType(funcion.ColorGreen(CONCOLOR1), Byte), CType(funcion.ColorBlue(CONCOLOR1), Byte)) 'color de las letras 
            End If
            If ctrl.GetType.Name = "Label" Or ctrl.GetType.Name = "GroupBox" Or ctrl.GetType.Name = "RadioButton" Or ctrl.GetType.Name = "Panel" Or ctrl.GetType.Name = "DataGrid" Then
                ctrl.Font = New System.Drawing.Font("Microsoft Sans Serif", TamanoGrupos, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte)) 'tamaño de las letras
                ctrl.ForeColor = Color.FromArgb(CType(funcion.ColorRed(CONCOLOR2), Byte), CType(funcion.ColorGreen(CONCOLOR2), Byte), CType(funcion.ColorBlue(CONCOLOR2), Byte)) 'color de las letras
            End If
            If ctrl.GetType.Name = "CheckBox" Or ctrl.GetType.Name = "FlatCheckBox" Then
                ctrl.Font = New System.Drawing.Font("Microsoft Sans Serif", TamanoCheckBox, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte)) 'tamaño de las letras
                ctrl.ForeColor = Color.FromArgb(CType(funcion.ColorRed(CONCOLOR4), Byte), CType(funcion.ColorGreen(CONCOLOR4), Byte), CType(funcion.ColorBlue(CONCOLOR4), Byte)) 'color de las letras 
            End If
            If ctrl.GetType.Name = "Button" Then
                ctrl.Font = New System.Drawing.Font("Microsoft Sans Serif", TamanoBotones, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte)) 'tamaño de las letras
                ctrl.ForeColor = Color.FromArgb(CType(funcion.ColorRed(CONCOLOR3), Byte), CType(funcion.ColorGreen(CONCOLOR3), Byte), CType(funcion.ColorBlue(CONCOLOR3), Byte)) 'color de las letras
            End If
            If ctrl.GetType.Name = "Fecha" Then
                Dim caja As Fecha.Fecha = ctrl
                ' The date separator is the third character of FORMATOFECHA; for example,
                ' "dd/MM/yyyy" gives "/". A format shorter than three characters makes Substring
                ' throw.
                caja.Separador = FORMATOFECHA.Substring(2, 1)
                ctrl.Refresh()
            End If
        Next
    End Sub

    '<<Subrutina ActualizaFormulario>>
    '<<Descripción: Actualiza colores, tamaño de letras y otras propiedades del MDI>>
    Public Sub ActualizaFormulario()
        ' Styles each open child form's direct controls, then the direct controls of each of
        ' those. A TextBox inside a GroupBox on a child form is reached by the inner call, but
        ' controls nested one level deeper are not.
        Dim indice, indice2 As Integer
        For indice = 0 To MDI.MdiChildren.Length - 1
            AsignarEventos(MDI.MdiChildren(indice))
            For indice2 = 0 To MDI.MdiChildren(indice).Controls.Count - 1
                AsignarEventos(MDI.MdiChildren(indice).Controls.Item(indice2))
            Next
        Next
    End Sub

    '<<Subrutina Mensaje>>
    '<<Descripcion: Funcion encargada de desplegar los mensajes.>>
    Public Sub Mensaje(ByVal mensaje_desplegar As String)
        ' The text "0" means there is nothing to show, so the popup is left untouched.
        If mensaje_desplegar <> "0" Then
            ' Dereferences MDI, so calling this before Main has created the shell raises a
            ' NullReferenceException.
            MDI.WinPopup1.WinPopupTitulo = "ElriVo"
            MDI.WinPopup1.WinPopupMensaje = mensaje_desplegar
            MDI.WinPopup1.WinPopupAutoHide = True
            MDI.WinPopup1.WinPopupGosthSpeed = 25
            MDI.WinPopup1.WinPopupAutoShow = True
            MDI.WinPopup1.WinPopupGosth = True
        End If
    End Sub

    ''' <summary>
    ''' Turns a colour name that a form saved from Color.Name back into a colour. A custom colour
    ''' is saved as its ARGB hex name, which FromName does not know, so that case is read as hex.
    ''' </summary>
    Public Function ColorDesdeNombre(ByVal valor As String) As Color
        Dim c As Color = Color.FromName(valor)
        If Not c.IsKnownColor Then
            Dim argb As Integer
            ' Example: "ff336699" is not a known name, and hex parsing gives -13408615, which
            ' FromArgb reads as alpha ff with RGB 33, 66, 99. If parsing fails, the unknown colour
            ' from FromName is returned as it is.
            If Integer.TryParse(valor, System.Globalization.NumberStyles.HexNumber, Nothing, argb) Then
                c = Color.FromArgb(argb)
            End If
        End If
        Return c
    End Function

    ''' <summary>
    ''' There is no Try here, so a missing or malformed ElriVo.XML, or a missing Usuario section,
    ''' raises out of Main. IpMaquina stays Nothing if no add element has key "IpMaquina".
    ''' </summary>
    Public Sub Configuraciones()
        Dim Asm As Reflection.Assembly = Reflection.Assembly.GetExecutingAssembly
        Dim AsmPath As String = Asm.Location
        Dim Ruta As String = IO.Path.GetDirectoryName(AsmPath)

        ' The file is looked up in the executable's folder, not the working directory.
        Dim Fichero As New IO.FileInfo(Ruta & "\ElriVo.XML")
        Dim Xml As New XmlDocument
        Xml.Load(Fichero.FullName)

        ' Child nodes that are not add elements, comments for example, are skipped. If several add
        ' elements have the key IpMaquina, the last one wins. An add element without a key
        ' attribute raises.
        For Each Elemento As XmlNode In Xml.Item("configuration").Item("Usuario")
            If Elemento.Name = "add" Then
                If Elemento.Attributes.GetNamedItem("key").Value = "IpMaquina" Then
                    IpMaquina = Elemento.Attributes.GetNamedItem("value").Value
                End If
            End If
        Next
    End Sub

    '<<Subrutina VerificarModulos>>
    '<<Descripción: Verifica y carga los modulos adquiridos para el sistema >>
    Public Sub VerificarModulos()
        ' For each add element under Modulos, registers that module name for the current company
        ' and user. It stops at the first failed insert and reports the failure through the MDI
        ' popup.
        Dim Asm As Reflection.Assembly = Reflection.Assembly.GetExecutingAssembly
        Dim AsmPath As String = Asm.Location
        Dim usuarios As New sentUsuarios.sentUsuarios
        Dim Ruta As String = IO.Path.GetDirectoryName(AsmPath)
        Dim nombre As String
        Dim SisCodigo As Long
        Dim Fichero As New IO.FileInfo(Ruta & "\ElriVo.xml")
        Dim Xml As New XmlDocument
        Xml.Load(Fichero.FullName)
        For Each Elemento As XmlNode In Xml.Item("configuration").Item("Modulos")
            If Elemento.Name = "add" Then
                nombre = Elemento.Attributes.GetNamedItem("key").Value.ToString
                ' The lookup arguments do not depend on the element, so every module gets the same
                ' system code. The call goes through the module-level funcion, so this routine
                ' works only after Main has created it.
                SisCodigo = funcion.Validar_Tabla("CODSISTEMAS", "SISTEMAS", "NUMSISTEMAS", NumSistemas, EmpCodigo)
                If usuarios.InsertarModulos(EmpCodigo, UsuCodigo, SisCodigo, nombre) = False Then
                    Mensaje("Ha ocurrido un error en el proceso")
                    Exit Sub
                End If
            End If
        Next
        ' Shown only when every insert returned True.
        Mensaje("Módulos verificados correctamente")
    End Sub

    '<<Subrutina CargarParametrosContables>>
    '<<Descripcion: Funcion encargada de cargar los parámetros contables>>
    Public Sub CargarParametrosContables()
        Try
            ' Maps parameter columns onto account fields (CUENTACOMPRA to mercadería, TEMPORAL1 to
            ' costo, TEMPORAL4 to venta, TEMPORAL2 to proveedor, TEMPORAL3 to cliente). The last
            ' row read wins, and with no rows the fields keep their previous values.
            dr = SentParametros.BuscarParametro(EmpCodigo)
            Try
                While dr.Read()
                    CUENTAMERCADERIA = dr.Item("CUENTACOMPRA")
                    CUENTACOSTO = dr.Item("CUENTATEMPORAL1")
                    CUENTAVENTA = dr.Item("CUENTATEMPORAL4")
                    CUENTAPROVEEDOR = dr.Item("CUENTATEMPORAL2")
                    CUENTACLIENTE = dr.Item("CUENTATEMPORAL3")
                End While
            Catch ex As Exception
                MsgBox(ex.ToString)
            Finally
                dr.Close()
            End Try
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
    End Sub

    '<<Subrutina ConfiguracionVenta>>
    '<<Descripción: Carga de COnfiguarcion Venta para el Sistema >>
    Public Sub ConfiguracionVenta()
        Try
            dr = sentconfiguracion.BuscarConfiguracionStock(EmpCodigo)
            Try
                ' A read error here is shown to the user. A failed query is shown too and leaves
                ' the sales settings at 0.
                While dr.Read()
                    ' Each column is converted to Long on assignment; the last row read wins.
                    PORCIENTODESCUENTO = dr.Item("PorcientoDescuento")
                    CONTROLLIMITE = dr.Item("ControlLimite")
                    MODIFICAPRECIO = dr.Item("ModificaPrecio")
                    STOCKNEGATIVO = dr.Item("StockNegativo")
                    MAYORISTA = dr.Item("MAYORISTA")
                    MINORISTA = dr.Item("MINORISTA")
                    CLIENTESGENERALES = dr.Item("CLIENTES")
                    RANGOCOMPROBANTE = dr.Item("RANGOCOMPROBANTE")
                    RANGOTICKET = dr.Item("RANGOTICKET")
                    PRODUCTODESCUENTO = dr.Item("PRODUCTODESCUENTO")
                    VENCIMIENTOFACTURA = dr.Item("VencimientoFactura")
                End While
            Catch ex As Exception
                MsgBox(ex.ToString)
            Finally
                dr.Close()
            End Try
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
    End Sub 'ConfiguracionVenta

    '<<Subrutina VerificarVersion>>
    '<<Descripción: Verifica version del sistema >>
    Public Sub VerificaVersion()
        ' If no row comes back, DateString stays Nothing. VB treats Nothing as equal to "", so the
        ' test below takes the Else branch and no update is offered.
        Dim DateString As String
        Try
            ' The version lookup always uses company 1, and that value remains in EmpCodigo for
            ' the loaders unless something else assigns it later.
            EmpCodigo = 1
            Verifica = False
            CodSistema = funcionVerifVers.Validar_Tabla("CODSISTEMAS", "SISTEMAS", "NUMSISTEMAS", NumSistemas, EmpCodigo)
            dr = funcionVerifVers.FechaSistema(CodSistema, EmpCodigo)
            Try
                While dr.Read()
                    DateString = dr.Item("FECHAACTUALIZACION")
                End While
            Catch ex As Exception
                ' A read error is treated as a missing update date; Verifica is set True, so
                ' startup continues to the login instead of the updater.
                MsgBox("FALTA FECHA DE ACTUALIZACION DE SISTEMA")
                Verifica = True
                Exit Sub
            Finally
                dr.Close()
            End Try
            Dim Asm As Reflection.Assembly = Reflection.Assembly.GetExecutingAssembly
            Dim AsmPath As String = Asm.Location
            Dim FileInfoString As String
            ' CStr formats the write time with the current culture. Because the comparison is
            ' plain string equality, the stored FECHAACTUALIZACION text must match that exact
            ' format to count as current.
            FileInfoString = CStr(IO.File.GetLastWriteTime(AsmPath))
            If DateString <> FileInfoString And DateString <> "" Then
                ' OK leaves Verifica False, so Main starts the updater; Cancel sets it True and
                ' startup continues to the login.
                If MsgBox("Existe una actualización disponible del sistema." & vbCrLf & "Última Versión: " & DateString & vbCrLf & "Versión Actual: " & FileInfoString & vbCrLf & vbCrLf & "¿Desea descargar la última versión?", MsgBoxStyle.OkCancel, "Atención") = MsgBoxResult.Ok Then
                    Verifica = False
                    Exit Sub
                Else
                    Verifica = True
                End If
            Else
                Verifica = True
            End If
        Catch ex As SqlException
            ' Only SqlException is caught. Verifica keeps the False set at the start, so Main
            ' starts the updater. Other exception types propagate out of Main.
            MsgBox(ex.ToString)
        Finally
        End Try
    End Sub

End Module
