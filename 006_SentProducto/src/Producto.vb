' Reads and writes product rows in a SQL Server database: it adds, changes and deletes products,
' and loads product details, price lists and per-branch stock into tables for a form. Each write
' method first turns blank or zero inputs into a "NULL" marker. It then opens the shared
' connection through the ABD helper, starts a named transaction and builds SQL that mixes literal
' numbers with parameters made by Parametro. After that it stores or clears the image, writes an
' audit row through the same command, and commits or rolls back. The read methods fill a
' per-instance DataTable that is cleared and returned on each call. All methods share one
' connection and one command, so an instance must serve one call at a time.
Imports Funcion
Imports System.Data.SqlClient
Imports System.IO
Imports BD
Imports SentAuditoria.Auditoria
Public Class Producto

    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    'Declaramos las funciones y los dataTables a usar
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Private funcion As New Funcion.Funcion
    ''' <summary>
    ''' Audit writer; each write method hands it the shared command, which carries the open
    ''' transaction, so the audit row and the product change go through the same connection.
    ''' </summary>
    Private auditoria As New SentAuditoria.Auditoria
    ''' <summary>
    ''' Connection helper; each method calls Abrir before running SQL and Cerrar in its Finally
    ''' block, so the connection is released whether or not the SQL fails.
    ''' </summary>
    Private ser As New ABD
    ''' <summary>
    ''' Single connection reused by every method except DsRecorrerDescripcionDs, which uses cnn
    ''' instead.
    ''' </summary>
    Private sqlc As SqlConnection
    ''' <summary>
    ''' Single command reused by all methods. Its Parameters collection must be empty when a write
    ''' starts, or AddWithValue would add a second parameter with the same name; this is why the
    ''' write methods clear it in Finally.
    ''' </summary>
    Private cmd As SqlCommand
    ''' <summary>
    ''' Transaction of the write in progress; it is replaced at the start of each Insertar,
    ''' Modificar or Eliminar call.
    ''' </summary>
    Private myTrans As SqlTransaction
    ''' <summary>
    ''' SQL text being built; the write methods assemble it piece by piece, so the order of the
    ''' fragments must match the column list or the intended SET list.
    ''' </summary>
    Private sql As String
    ''' <summary>
    ''' The result tables are created once per instance and cleared at the start of each call, so a
    ''' caller still holding a table from an earlier call sees it emptied and refilled by the next
    ''' call of the same method.
    ''' </summary>
    Private dtCodigo As New DataTable("CODIGO")
    Private dtDescripcion As New DataTable("DESCRIPCION")
    Private dtListaPrecio As New DataTable("LISTAPRECIO")
    Private dtExistencia As New DataTable("EXISTENCIA")
    ''' <summary>
    ''' Reader used only by Insertar to fetch the new product code; it must be closed before the
    ''' same command runs the image update.
    ''' </summary>
    Private dr As SqlDataReader
    Private da As SqlDataAdapter
    ''' <summary>
    ''' Image file stream; it and the datos bytes are filled only when an image path is given to
    ''' Insertar or Modificar.
    ''' </summary>
    Private file As System.IO.FileStream
    Private datos() As Byte
    Private i As Integer
    ''' <summary>
    ''' Data set returned by DsRecorrerDescripcionDs; each call replaces it with a new one.
    ''' </summary>
    Private ds As DataSet

    ''' <summary>
    ''' Creates the one command and the one connection that all methods reuse; the connection is
    ''' opened by ser.Abrir inside each method, never here.
    ''' </summary>
    Public Sub New()
        Me.cmd = New SqlCommand
        Me.sqlc = New SqlConnection
    End Sub
    ''' <summary>
    ''' Separate connection used only by DsRecorrerDescripcionDs, which receives it from
    ''' ser.Abrir().
    ''' </summary>
    Private cnn As SqlConnection

    Private Function Parametro(ByVal nombre As String, ByVal valor As String) As String
        If valor Is Nothing OrElse valor = "NULL" Then
            cmd.Parameters.AddWithValue(nombre, DBNull.Value)
        Else
            cmd.Parameters.AddWithValue(nombre, valor)
        End If
        Return nombre
    End Function

    ''' <summary>
    ''' Inserts a new product and returns True on commit or False after rollback. The new code is
    ''' chosen in SQL as one more than the highest existing CODPRODUCTO, then read back so the image
    ''' update can target the new row. Numeric codes such as codRubro, codIva and codUsuario go into
    ''' the SQL as literals, and most text values go in as parameters through Parametro. When
    ''' direccionImagen is not empty it is a path to an image file whose bytes are stored in IMAGEN.
    ''' </summary>
    Public Function Insertar(ByVal codigoBarra As String, ByVal codigoOriginal As String, ByVal codProveedor As Long, ByVal codFamilia As Long, ByVal codLinea As Long, ByVal codRubro As Long, _
                             ByVal codCategoria As Long, ByVal codSubCategoria As Long, ByVal codMarca As Long, _
                             ByVal numColor As String, ByVal co_codEmpresa As String, ByVal numtalle As String, ByVal ta_codempresa As String, ByVal codIva As Integer, ByVal codMedida As Integer, _
                             ByVal codEstadoProducto As String, ByVal codMoneda As Integer, ByVal codDescuento As Integer, ByVal cuentaMercaderia As String, ByVal cuentaVenta As String, _
                             ByVal cuentaCosto As String, ByVal desProducto As String, ByVal fechaIngreso As String, ByVal productoActivo As Integer, _
                             ByVal ultimoCosto As String, ByVal costoAnterior As String, ByVal porcenComi As String, ByVal stockMinimo As String, ByVal stockMaximo As String, _
                             ByVal pesoMinimo As String, ByVal pesoMaximo As String, ByVal cantidadMayorista As String, ByVal stockpaquete As String, ByVal cantidadunidad As String, ByVal descuentocantidad As String, ByVal actualizarStock As Integer, _
                             ByVal ordenListaPrecio As String, _
                              ByVal numFamilia As String, ByVal numLinea As String, ByVal numRubro As String, ByVal observacion As String, _
                             ByVal codUsuario As Long, ByVal codEmpresa As Long, ByVal garantia As Integer, Optional ByVal direccionImagen As String = "") As Boolean

        ' Code the database gives the new row, read back from the batch's final SELECT; it stays 0
        ' if no row comes back.
        Dim maximoCodigo As Long
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        'Si la persona no tiersra el check "PRODUCTO ACTIVO" en el formulario
        'entonces asignamos el valor 1, en la base tenemos un Campo Integer
        '  CampoIntegerNulo = 0 y CampoIntegerNOTNull = 1
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        If productoActivo = -1 Then
            ' The value -1 from the form is stored as 1; any other value is stored as given.
            productoActivo = 1
        End If
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        'Problemas al grabar sin cuentaMercaderia ni cuentaVenta ni cuentaCosto
        'porque no son valores simples y no manejamos NULL
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        If cuentaMercaderia = 0 Then
            ' The string is compared as a number, so "0" or "0.00" counts as zero. The "NULL"
            ' marker then makes Parametro bind DBNull for the account column.
            cuentaMercaderia = "NULL"
        End If
        If cuentaVenta = 0 Then
            cuentaVenta = "NULL"
        End If
        If cuentaCosto = 0 Then
            cuentaCosto = "NULL"
        End If
        If codigoOriginal = "" Then
            codigoOriginal = ""
        End If
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        'Si en el combo color el programador selecciono vacio
        'no puedo parsear porque esta en blanco, convertirlo a NULL
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        If numColor = "" Then
            ' An empty colour makes both the colour number and its company NULL. The number is
            ' then written as the literal NULL, and the company goes through Parametro, which
            ' binds DBNull.
            numColor = "NULL"
            'cambio para que no de error la insercion
            co_codEmpresa = "NULL"
        End If

        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        'Si el codigo del color esta en null, no puede ser el de empresa
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        If co_codEmpresa = "" Then
            ' This is the reverse case: a colour number with no company is dropped as well, so
            ' NUMCOLOR and COL_CODEMPRESA are saved together or both as NULL.
            co_codEmpresa = "NULL"
            numColor = "NULL"
        End If

        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        'Estos son para permitir grabar aun cuando algunas de los campos sean null
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        If codCategoria = 0 Then
            codCategoria = "NULL"
        End If
        If codSubCategoria = 0 Then
            codSubCategoria = "NULL"
        End If
        If codMarca = 0 Then
            codMarca = "NULL"
        End If
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        'Si en el combo Talle el programador selecciono vacio
        'no puedo parsear la Empresa del Talle someter a null
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        If numtalle = "" Then
            ' This follows the same pairing rule as colour: an empty size clears its company too.
            numtalle = "NULL"
            'cambio para que no de error la insercion
            ta_codempresa = "NULL"
        End If

        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        'Si el codigo de Empresa esta en null, no puede ser el del Talle
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        If ta_codempresa = "" Then
            ' A size with no company is cleared as well, so NUMTALLE and TAL_CODEMPRESA are saved
            ' together or both as NULL.
            ta_codempresa = "NULL"
            numtalle = "NULL"
        End If
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        'Si el pais no tiene orden de lista de precio: lo hacemos 0
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        If ordenListaPrecio = "" Then
            ' An empty price-list order is saved as 0 instead of NULL.
            ordenListaPrecio = "0"
        End If
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        'Si la observasion esta vacia: lo hacemos NULL.. No lo ponemos asi 
        'Si no tiene nada porque el tipo de truncado
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        If observacion = "" Then
            ' Empty text becomes the "NULL" marker. Later it turns into the literal NULL in the
            ' SQL instead of a parameter.
            observacion = "NULL"
        End If

        ' The connection has to be open before BeginTransaction, because a transaction can only
        ' start on an open connection.
        ser.Abrir(sqlc)
        ' The transaction is named so the rollback below can refer to it. ReadCommitted is the
        ' base level, and the UPDLOCK, HOLDLOCK hints in the SQL add stronger locking for the code
        ' lookup.
        myTrans = sqlc.BeginTransaction(System.Data.IsolationLevel.ReadCommitted, "InsertarProducto")
        ' Both the connection and the transaction must be set on the command; a command run on a
        ' connection with a pending transaction fails if its Transaction property is not set.
        cmd.Connection = sqlc
        cmd.Transaction = myTrans


        'Existencia              , PESOMINIMO           ,PESOMAXIMO         , CANTIDADMAYORISTA , COSTOPP           , COSTOPROMEDIO
        'stockpaquete            , cantidadunidad       ,descuentocantidad
        Try
            sql = ""
            ' The batch runs as one command: it computes the next code, inserts the row with it
            ' and returns it. UPDLOCK with HOLDLOCK keeps the range read by MAX locked until
            ' commit, so two concurrent inserts cannot get the same code. Example: with codes 1 to
            ' 57 present, @CODIGO is 58; on an empty table ISNULL turns the NULL maximum into 0
            ' and the first code is 1. The VALUES list must follow the column list order exactly.
            sql = "DECLARE @CODIGO AS NUMERIC(18) " & _
            "SET @CODIGO = (SELECT ISNULL(MAX(CODPRODUCTO), 0) + 1 FROM PRODUCTOS WITH (UPDLOCK, HOLDLOCK)) " & _
            "INSERT INTO PRODUCTOS(CODPRODUCTO, CODRUBRO, CODFAMILIA, CODLINEA, NUMCOLOR, COL_CODEMPRESA, NUMTALLE, TAL_CODEMPRESA, CODIVA, CODMEDIDA, CODMONEDA, CODESTADOPRODUCTO, CUENTAMERCADERIA, CUENTAVENTA, CUENTACOSTO, CODDESCUENTO, CODUSUARIO, CODEMPRESA, DESPRODUCTO, CODIGOBARRA, COSTOANTERIOR, STOCKMINIMO, STOCKMAXIMO, FECHAINGRESO, CODIGOORIGINAL, PRODUCTOACTIVO, ULTIMOCOSTO, PORCENCOMI, FECGRA, CODPROVEEDOR, ORDPRE, PESOMINIMO, PESOMAXIMO, CANTIDADMAYORISTA, ACTUALIZARSTOCK, COSTOPP, CODCATEGORIA, CODSUBCATEGORIA, CODMARCA, STOCKPAQUETE, CANTIDAD, PORCENCANTIDAD, GARANTIA, OBSERVACION) " & _
            "VALUES (@CODIGO, " & codRubro & ", " & codFamilia & ", " & codLinea & ",  "

            ' numColor is either the "NULL" marker, written as a literal, or a real value, bound
            ' as @NUMCOLOR.
            If numColor = "NULL" Then
                sql = sql & numColor & ", "
            Else
                sql = sql & "@NUMCOLOR, "
                ' AddWithValue sends the colour number as a string, and the server converts it
                ' when inserting.
                cmd.Parameters.AddWithValue("@NUMCOLOR", numColor)
            End If

            ' The colour's company goes through Parametro, so a "NULL" marker becomes DBNull even
            ' though the colour number beside it was written as a literal.
            sql = sql & Parametro("@COL_CODEMPRESA", co_codEmpresa) & ", "

            If numtalle = "NULL" Then
                sql = sql & numtalle & ", "
            Else
                sql = sql & "@NUMTALLE, "
                cmd.Parameters.AddWithValue("@NUMTALLE", numtalle)
            End If
            ' These fragments follow the column list from TAL_CODEMPRESA to GARANTIA. FECGRA takes
            ' the server time from GETDATE(). COSTOPP reuses @ULTIMOCOSTO, so a new product starts
            ' with the same value in both columns. For example, ultimoCosto "12.5" puts 12.5 in
            ' ULTIMOCOSTO and COSTOPP, and "NULL" leaves both NULL.
            sql = sql & Parametro("@TAL_CODEMPRESA", ta_codempresa) & ", " & codIva & ", " & codMedida & ", " & codMoneda & ", " & Parametro("@CODESTADOPRODUCTO", codEstadoProducto) & ", " & Parametro("@CUENTAMERCADERIA", cuentaMercaderia) & ", " & Parametro("@CUENTAVENTA", cuentaVenta) & ", " & Parametro("@CUENTACOSTO", cuentaCosto) & ", " & codDescuento & ", " & codUsuario & ", " & codEmpresa & ", @DESPRODUCTO, @CODIGOBARRA, " & Parametro("@COSTOANTERIOR", costoAnterior) & ", " & Parametro("@STOCKMINIMO", stockMinimo) & ", " & Parametro("@STOCKMAXIMO", stockMaximo) & ", @FECHAINGRESO, @CODIGOORIGINAL, " & productoActivo & ", " & Parametro("@ULTIMOCOSTO", ultimoCosto) & ", " & Parametro("@PORCENCOMI", porcenComi) & ", GETDATE(), " & codProveedor & ", " & Parametro("@ORDPRE", ordenListaPrecio) & ", " & Parametro("@PESOMINIMO", pesoMinimo) & ", " & Parametro("@PESOMAXIMO", pesoMaximo) & ", " & Parametro("@CANTIDADMAYORISTA", cantidadMayorista) & ", " & actualizarStock & ", @ULTIMOCOSTO, " & codCategoria & ", " & codSubCategoria & ", " & codMarca & ", " & Parametro("@STOCKPAQUETE", stockpaquete) & ", " & Parametro("@CANTIDAD", cantidadunidad) & ",  " & Parametro("@PORCENCANTIDAD", descuentocantidad) & ", " & garantia & ", "
            ' Description, barcode and entry date are always bound as parameters, and Nothing
            ' becomes an empty string, so these columns get "" rather than NULL. fechaIngreso is
            ' sent as text and converted by SQL Server on insert.
            cmd.Parameters.AddWithValue("@DESPRODUCTO", If(desProducto, ""))
            cmd.Parameters.AddWithValue("@CODIGOBARRA", If(codigoBarra, ""))
            cmd.Parameters.AddWithValue("@FECHAINGRESO", If(fechaIngreso, ""))
            cmd.Parameters.AddWithValue("@CODIGOORIGINAL", codigoOriginal)
            ' The observation closes the VALUES list, either as the literal NULL or as
            ' @OBSERVACION.
            If observacion = "NULL" Then
                sql = sql & " " & observacion & ")"
            Else
                sql = sql & " @OBSERVACION)"
                cmd.Parameters.AddWithValue("@OBSERVACION", observacion)
            End If
            'Para obtener el Ultimo Dato Insertador Determinado: 
            sql = sql & "SELECT @CODIGO AS CODIGO "
            cmd.CommandText = sql
            ' The INSERT yields no result set, so the reader's first result is the final SELECT
            ' that carries the new code.
            dr = cmd.ExecuteReader
            If dr.HasRows = True Then
                dr.Read()
                ' The NUMERIC(18) value arrives as a Decimal and is converted to Long on
                ' assignment.
                maximoCodigo = dr("CODIGO")
                ' The reader is closed before the next command runs on the same connection,
                ' because that command would fail while the reader is still open.
                dr.Close()
            End If
            ' Clearing here leaves the command holding only @IMAGEN for the image update.
            cmd.Parameters.Clear()

            If direccionImagen <> "" Then
                ' The whole file is read into memory. An empty file gives a zero-length array, and
                ' a path that cannot be opened throws, which rolls back the product insert too.
                file = New FileStream(direccionImagen, FileMode.Open)
                ' ReDim with Length - 1 makes the array exactly Length bytes long; the cast limits
                ' the file size to the Int32 range.
                ReDim datos(CType(file.Length, Integer) - 1)
                file.Read(datos, 0, file.Length)

                sql = ""
                ' The image is written in a second statement inside the same transaction, keyed by
                ' the code read back above.
                sql = "UPDATE PRODUCTOS SET IMAGEN = @IMAGEN WHERE CODPRODUCTO = " & maximoCodigo & " "
                cmd.CommandText = sql
                cmd.Parameters.Add("@IMAGEN", SqlDbType.Image)
                ' The bytes are bound as the SQL image type instead of being built into the SQL
                ' text.
                cmd.Parameters("@IMAGEN").Value = datos
                cmd.ExecuteNonQuery()
                file.Close()
            Else
                sql = ""
                ' Without an image path, IMAGEN is set to NULL explicitly.
                sql = "UPDATE PRODUCTOS SET IMAGEN = NULL WHERE CODPRODUCTO = " & maximoCodigo & " "
                cmd.CommandText = sql
                cmd.ExecuteNonQuery()
            End If

            ' The three flags are 1, 0, 0 here, 0, 1, 0 in Modificar and 0, 0, 1 in Eliminar, one
            ' set per kind of change. Passing cmd lets the audit write use the open transaction,
            ' so it commits or rolls back with the product.
            auditoria.InsertarTabla("Producto", _
            "Codigo de Barra = " & codigoBarra & " Codigo Original = " & codigoOriginal & " ", _
            "Codigo Familia = " & numFamilia & " Codigo Linea =  " & numLinea & " Codigo Rubro =  " & numRubro & "  Descripcion =  " & desProducto & " ", 1, 0, 0, codUsuario, codEmpresa, cmd)

            ' The commit runs only after the insert, the image update and the audit all succeed;
            ' any exception before it leads to the rollback below.
            myTrans.Commit()
            Return True
        Catch ex As Exception
            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            'Deshacer la transacion ocurrida
            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            Try
                ' Rolling back by the transaction's name undoes the insert and the image update.
                ' If the rollback itself throws while the transaction still has a connection, the
                ' method returns False without showing the first error; otherwise it falls through
                ' to the message box.
                myTrans.Rollback("InsertarProducto")

            Catch exRollback As Exception
                If Not myTrans.Connection Is Nothing Then
                    Return False
                End If
            End Try
            ' The full exception text is shown to the user, and False tells the caller the product
            ' was not saved.
            MsgBox(ex.ToString)
            Return False
        Finally
            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            'Limpiar todos los parametros que se han usado
            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            cmd.Parameters.Clear()
            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            'Cerramos la conexion que se abrio
            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            ser.Cerrar(sqlc)
        End Try
    End Function

    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    'Metodo para Modificar un producto
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Public Function Modificar(ByVal codigo As Long, ByVal codigoOriginal As String, ByVal codProveedor As Long, ByVal codFamilia As Long, ByVal codLinea As Long, ByVal codRubro As Long, _
                            ByVal codCategoria As Long, ByVal codSubCategoria As Long, ByVal codMarca As Long, _
                            ByVal numColor As String, ByVal co_codEmpresa As String, ByVal numtalle As String, ByVal ta_codempresa As String, ByVal codIva As Integer, ByVal codMedida As Integer, _
                            ByVal codEstadoProducto As String, ByVal codMoneda As Integer, ByVal codDescuento As Integer, ByVal cuentaMercaderia As String, ByVal cuentaVenta As String, _
                            ByVal cuentaCosto As String, ByVal desProducto As String, ByVal fechaIngreso As String, ByVal productoActivo As Integer, _
                            ByVal ultimoCosto As String, ByVal costoAnterior As String, ByVal costoPromedio As String, ByVal porcenComi As String, ByVal stockMinimo As String, ByVal stockMaximo As String, _
                            ByVal pesoMinimo As String, ByVal pesoMaximo As String, ByVal cantidadMayorista As String, ByVal stockpaquete As String, ByVal cantidadunidad As String, ByVal descuentocantidad As String, ByVal actualizarStock As Integer, _
                            ByVal codigoBarra As String, _
                             ByVal numFamilia As String, ByVal numLinea As String, ByVal numRubro As String, ByVal observacion As String, _
                             ByVal ordenListaPrecio As String, ByVal codUsuario As Long, ByVal codEmpresa As Long, ByVal UsuNivel As Integer, ByVal garantia As Integer, Optional ByVal direccionImagen As String = "") As Boolean

        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        'Si la persona no tiersra el check "PRODUCTO ACTIVO" en el formulario
        'entonces asignamos el valor 1, en la base tenemos un Campo Integer
        '  CampoIntegerNulo = 0 y CampoIntegerNOTNull = 1
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        If productoActivo = -1 Then
            ' Inputs are normalised the same way as in Insertar, starting with -1 from the form
            ' being saved as 1.
            productoActivo = 1
        End If
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        'Problemas al grabar sin cuentaMercaderia ni cuentaVenta ni cuentaCosto
        'porque no son valores simples y no manejamos NULL
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        If cuentaMercaderia = 0 Then
            ' The same zero-to-NULL rule as in Insertar applies to the three accounts.
            cuentaMercaderia = "NULL"
        End If
        If cuentaVenta = 0 Then
            cuentaVenta = "NULL"
        End If
        If cuentaCosto = 0 Then
            cuentaCosto = "NULL"
        End If
        If codigoOriginal = "" Then
            codigoOriginal = ""
        End If

        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        'Estos son para permitir grabar aun cuando algunas de los campos sean null
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        If codCategoria = 0 Then
            codCategoria = "NULL"
        End If
        If codSubCategoria = 0 Then
            codSubCategoria = "NULL"
        End If
        If codMarca = 0 Then
            codMarca = "NULL"
        End If

        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        'Si en el combo color el programador selecciono vacio
        'no puedo parsear porque esta en blanco, convertirlo a NULL
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        If numColor = "" Then
            ' Colour and size follow the same pairing rules as in Insertar, so each number and its
            ' company are saved together or both as NULL.
            numColor = "NULL"
            'cambio para que no de error la insercion
            co_codEmpresa = "NULL"
        End If

        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        'Si el codigo del color esta en null, no puede ser el de empresa
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        If co_codEmpresa = "" Then
            co_codEmpresa = "NULL"
            numColor = "NULL"
        End If
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        'Si en el combo Talle el programador selecciono vacio
        'no puedo parsear la Empresa del Talle someter a null
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        If numtalle = "" Then
            numtalle = "NULL"
            'cambio para que no de error la insercion
            ta_codempresa = "NULL"
        End If

        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        'Si el codigo de Empresa esta en null, no puede ser el del Talle
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        If ta_codempresa = "" Then
            ta_codempresa = "NULL"
            numtalle = "NULL"
        End If
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        'Si el pais no tiene orden de lista de precio: lo hacemos 0
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        If ordenListaPrecio = "" Then
            ' An empty price-list order becomes 0, as in Insertar.
            ordenListaPrecio = "0"
        End If
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        'Si la observasion esta vacia: lo hacemos NULL.. No lo ponemos asi 
        'Si no tiene nada porque el tipo de truncado
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        If observacion = "" Then
            ' An empty observation becomes the literal NULL in the SET list, which clears any
            ' earlier text.
            observacion = "NULL"
        End If

        ' The connection is opened before the named transaction begins, and the command is bound
        ' to both, as in Insertar.
        ser.Abrir(sqlc)
        myTrans = sqlc.BeginTransaction(System.Data.IsolationLevel.ReadCommitted, "ModificarProducto")
        cmd.Connection = sqlc
        cmd.Transaction = myTrans
        Try
            sql = ""
            ' The SET list is built in pieces. Every placeholder added to it needs a matching
            ' parameter before ExecuteNonQuery runs.
            sql = "UPDATE PRODUCTOS SET CODRUBRO = " & codRubro & ", CODFAMILIA = " & codFamilia & ", CODLINEA = " & codLinea & ", "


            ' A "NULL" marker is written as a literal, so the column is cleared; a real value goes
            ' through @NUMCOLOR.
            If numColor = "NULL" Then
                sql = sql & "NUMCOLOR = " & numColor & ", "
            Else
                sql = sql & "NUMCOLOR = @NUMCOLOR, "
                cmd.Parameters.AddWithValue("@NUMCOLOR", numColor)
            End If

            sql = sql & "COL_CODEMPRESA = " & Parametro("@COL_CODEMPRESA", co_codEmpresa) & ", "
            If numtalle = "NULL" Then
                sql = sql & "NUMTALLE = " & numtalle & ", "
            Else
                sql = sql & "NUMTALLE = @NUMTALLE, "
                cmd.Parameters.AddWithValue("@NUMTALLE", numtalle)
            End If


            ' The observation is set here, in the middle of the list, rather than last as in
            ' Insertar.
            If observacion = "NULL" Then
                sql = sql & "OBSERVACION = " & observacion & ", "
            Else
                sql = sql & "OBSERVACION = @OBSERVACION, "
                cmd.Parameters.AddWithValue("@OBSERVACION", observacion)
            End If

            ' Unlike Insertar, COSTOPP gets its own value from costoPromedio, and CODIGOBARRA is
            ' not in the SET list, so the barcode stays as it was. FECGRA is refreshed with
            ' GETDATE() on every change. The WHERE clause limits the update to the product whose
            ' code is codigo, and an unknown code matches no row without raising an error.
            sql = sql & "TAL_CODEMPRESA = " & Parametro("@TAL_CODEMPRESA", ta_codempresa) & ", CODIVA = " & codIva & ", CODMEDIDA = " & codMedida & ", CODMONEDA = " & codMoneda & ", CODESTADOPRODUCTO = " & Parametro("@CODESTADOPRODUCTO", codEstadoProducto) & ", CUENTAMERCADERIA = " & Parametro("@CUENTAMERCADERIA", cuentaMercaderia) & ", CUENTAVENTA = " & Parametro("@CUENTAVENTA", cuentaVenta) & ", CUENTACOSTO = " & Parametro("@CUENTACOSTO", cuentaCosto) & ", CODDESCUENTO = " & codDescuento & ", CODUSUARIO = " & codUsuario & ", CODEMPRESA = " & codEmpresa & ", DESPRODUCTO = @DESPRODUCTO, COSTOANTERIOR = " & Parametro("@COSTOANTERIOR", costoAnterior) & ", ULTIMOCOSTO  = " & Parametro("@ULTIMOCOSTO", ultimoCosto) & ", COSTOPP  = " & Parametro("@COSTOPP", costoPromedio) & ", STOCKMINIMO = " & Parametro("@STOCKMINIMO", stockMinimo) & ", STOCKMAXIMO = " & Parametro("@STOCKMAXIMO", stockMaximo) & ", FECHAINGRESO = @FECHAINGRESO, CODIGOORIGINAL = @CODIGOORIGINAL, CODPROVEEDOR = " & codProveedor & ",  PRODUCTOACTIVO = " & productoActivo & ", ORDPRE = " & Parametro("@ORDPRE", ordenListaPrecio) & ", PORCENCOMI = " & Parametro("@PORCENCOMI", porcenComi) & ", PESOMINIMO = " & Parametro("@PESOMINIMO", pesoMinimo) & ", PESOMAXIMO = " & Parametro("@PESOMAXIMO", pesoMaximo) & ", CANTIDADMAYORISTA =  " & Parametro("@CANTIDADMAYORISTA", cantidadMayorista) & ", ACTUALIZARSTOCK =  " & actualizarStock & ", CODCATEGORIA = " & codCategoria & ", CODSUBCATEGORIA =  " & codSubCategoria & ", CODMARCA = " & codMarca & ", STOCKPAQUETE = " & Parametro("@STOCKPAQUETE", stockpaquete) & ", CANTIDAD = " & Parametro("@CANTIDAD", cantidadunidad) & ", PORCENCANTIDAD = " & Parametro("@PORCENCANTIDAD", descuentocantidad) & ",  GARANTIA = " & garantia & ", FECGRA = GETDATE() WHERE CODPRODUCTO = " & codigo & ""
            ' Nothing becomes an empty string here as well, so these columns are never set to
            ' NULL.
            cmd.Parameters.AddWithValue("@DESPRODUCTO", If(desProducto, ""))
            cmd.Parameters.AddWithValue("@FECHAINGRESO", If(fechaIngreso, ""))
            cmd.Parameters.AddWithValue("@CODIGOORIGINAL", codigoOriginal)
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()
            ' Parameters are cleared so only @IMAGEN remains for the image statement.
            cmd.Parameters.Clear()

            ' A path replaces the stored image with the bytes of that file.
            If direccionImagen <> "" Then
                file = New FileStream(direccionImagen, FileMode.Open)
                ReDim datos(CType(file.Length, Integer) - 1)
                file.Read(datos, 0, file.Length)

                sql = ""
                sql = "UPDATE PRODUCTOS SET IMAGEN = @IMAGEN WHERE CODPRODUCTO = " & codigo & ""
                cmd.CommandText = sql
                cmd.Parameters.Add("@IMAGEN", SqlDbType.Image)
                cmd.Parameters("@IMAGEN").Value = datos
                cmd.ExecuteNonQuery()
                file.Close()
            Else
                sql = ""
                ' With no path the image is set to NULL, so a change made without a path removes
                ' any image stored earlier.
                sql = "UPDATE PRODUCTOS SET IMAGEN = NULL WHERE CODPRODUCTO = " & codigo & ""
                cmd.CommandText = sql
                cmd.ExecuteNonQuery()
            End If

            ' The flags 0, 1, 0 go with a change. The shared command keeps the audit row inside
            ' the same transaction.
            auditoria.InsertarTabla("Producto", _
            "Codigo de Barra = " & codigoBarra & " Codigo Original = " & codigoOriginal & " ", _
            "Codigo Familia = " & numFamilia & " Codigo Linea =  " & numLinea & "  Codigo Rubro =  " & numRubro & "  Descripcion =  " & desProducto & " ", 0, 1, 0, codUsuario, codEmpresa, cmd)

            myTrans.Commit()
            Return True
        Catch ex As Exception
            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            'Deshacer la transacion ocurrida
            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            Try
                ' As in Insertar, a failed rollback on a transaction that still has a connection
                ' returns False without the message box.
                myTrans.Rollback("ModificarProducto")
            Catch exRollback As Exception
                If Not myTrans.Connection Is Nothing Then
                    Return False
                End If
            End Try
            MsgBox(ex.ToString)
            Return False
        Finally
            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            'Limpiar todos los parametros que se han usado
            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            cmd.Parameters.Clear()
            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            'Cerramos la conexion que se abrio
            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            ser.Cerrar(sqlc)
        End Try
    End Function

    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    'Metodo para Eliminar un producto
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Public Function Eliminar(ByVal codigo As Long, ByVal codigoBarra As String, ByVal codigoOriginal As String, ByVal desProducto As String, ByVal numFamilia As String, ByVal numLinea As String, ByVal numRubro As String, ByVal codUsuario As Long, ByVal codEmpresa As Long) As Boolean
        ' No inputs are normalised here, because only the code goes into the SQL and the other
        ' values go into the audit text.
        ser.Abrir(sqlc)
        'la Eliminacion no prodra ser posible si tiene stock de algun Deposito, Precio por Tipo de Clientes
        'o Si esta asociado a algun otro tipo de Movimiento CONTROL DERROR PK E FK
        myTrans = sqlc.BeginTransaction(System.Data.IsolationLevel.ReadCommitted, "EliminarProducto")
        cmd.Connection = sqlc
        cmd.Transaction = myTrans
        Try
            sql = ""
            ' An exception from the DELETE skips the audit write and the commit, and leads to the
            ' rollback and False.
            sql = "DELETE FROM PRODUCTOS WHERE CODPRODUCTO = " & codigo & " "
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()
            ' The flags 0, 0, 1 go with a deletion. The audit row is written only after the DELETE
            ' succeeded, inside the same transaction.
            auditoria.InsertarTabla("Producto", _
            "Codigo de Barra = " & codigoBarra & " Codigo Original = " & codigoOriginal & " ", _
            "Codigo Familia = " & numFamilia & " Codigo Linea =  " & numLinea & " Codigo Rubro =  " & numRubro & "  Descripcion =  " & desProducto & " ", 0, 0, 1, codUsuario, codEmpresa, cmd)

            myTrans.Commit()
            Return True
        Catch ex As Exception
            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            'Deshacer la transacion ocurrida
            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            Try
                ' Unlike Insertar and Modificar, no message is shown when this method fails, and
                ' Finally only closes the connection because no parameters were added.
                myTrans.Rollback("EliminarProducto")
            Catch exRollback As Exception
                If Not myTrans.Connection Is Nothing Then
                    Return False
                End If
            End Try

            Return False
        Finally
            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            'Cerramos la conexion que se abrio
            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            ser.Cerrar(sqlc)
        End Try
    End Function

    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    'Metodo para Recorrer los codigos de los productos
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Public Function DsRecorrerCodigo(ByVal codigo As Long, ByVal filtro As Byte, ByVal codigo_Filtro As Long) As DataTable
        ' Clearing the rows also empties the table the previous call returned, since it is the
        ' same object.
        dtCodigo.Rows.Clear()
        ser.Abrir(sqlc)

        da = New SqlDataAdapter

        sql = ""

        ' Here codigo is a company code. It is not a product code. filtro picks the extra column
        ' that codigo_Filtro is compared with: 0 none, 1 family, 2 line, 3 section, 4 category,
        ' 5 subcategory, 6 brand.
        Select Case filtro
            ' Example: filtro 2 with codigo 3 and codigo_Filtro 15 selects the codes of company 3
            ' whose CODLINEA is 15. A filtro outside 0 to 6 leaves sql empty; Fill then throws,
            ' the exception is swallowed and an empty table is returned.
            Case 0
                sql = "SELECT CODPRODUCTO FROM PRODUCTOS WHERE CODEMPRESA = " & codigo & ""
            Case 1
                sql = "SELECT CODPRODUCTO FROM PRODUCTOS WHERE CODEMPRESA = " & codigo & " AND CODFAMILIA = " & codigo_Filtro
            Case 2
                sql = "SELECT CODPRODUCTO FROM PRODUCTOS WHERE CODEMPRESA = " & codigo & " AND CODLINEA = " & codigo_Filtro
            Case 3
                sql = "SELECT CODPRODUCTO FROM PRODUCTOS WHERE CODEMPRESA = " & codigo & " AND CODRUBRO = " & codigo_Filtro
            Case 4
                sql = "SELECT CODPRODUCTO FROM PRODUCTOS WHERE CODEMPRESA = " & codigo & " AND CODCATEGORIA = " & codigo_Filtro
            Case 5
                sql = "SELECT CODPRODUCTO FROM PRODUCTOS WHERE CODEMPRESA = " & codigo & " AND CODSUBCATEGORIA = " & codigo_Filtro
            Case 6
                sql = "SELECT CODPRODUCTO FROM PRODUCTOS WHERE CODEMPRESA = " & codigo & " AND CODMARCA = " & codigo_Filtro

        End Select

        Try


            cmd.Connection = sqlc
            cmd.CommandText = sql
            da = New SqlDataAdapter(cmd)
            ' One row per matching product code is added. Errors are caught without any message,
            ' leaving the table empty.
            da.Fill(dtCodigo)

        Catch ex As Exception
        Finally
            'Cerramos la conexion que se abrio
            ser.Cerrar(sqlc)
        End Try
        ' The returned table is the instance's dtCodigo itself.
        Return dtCodigo
    End Function

    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    'Metodo para Recorrer la descripcion de un producto
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Public Function DsRecorrerDescripcion(ByVal codigo As Long) As DataTable
        ' Clearing first makes the table hold only the row for this one product.
        dtDescripcion.Rows.Clear()
        ser.Abrir(sqlc)

        sql = ""
        ' One row is expected per product. Because the joins to rubro, family, line, VAT, unit,
        ' currency, discount, state, category, subcategory and brand are inner joins, a product
        ' missing a match in any of them returns no row. Size and colour match on number and the
        ' product's own company, while supplier and the three accounts are optional, with ISNULL
        ' giving 0 or empty text. Style 103 gives the date as dd/mm/yyyy text. PRECIOIVA is
        ' ULTIMOCOSTO times the VAT coefficient; for example, a cost of 100 and a coefficient of
        ' 1.1 give 110.
        sql = " SELECT P.CODPRODUCTO AS CODPRODUCTO,  RTRIM(P.CODIGOBARRA) AS CODIGOBARRA, RTRIM(P.CODIGOORIGINAL) AS CODIGOORIGINAL,  " & _
    "RTRIM(P.DESPRODUCTO) AS DESPRODUCTO,  CONVERT(VARCHAR(10), P.FECHAINGRESO, 103) AS FECHAINGRESO, P.PRODUCTOACTIVO AS PRODUCTOACTIVO,  " & _
    "ISNULL(P.COSTOANTERIOR, 0) AS COSTOANTERIOR,  ISNULL(P.ULTIMOCOSTO, 0) AS ULTIMOCOSTO,  ISNULL(P.COSTOPP, 0) AS COSTOPROMEDIO,  " & _
    "ISNULL(P.PORCENCOMI, 0) AS PORCENCOMI,  ISNULL(P.ORDPRE, 0) AS ORDENPRECIO,  ISNULL(P.STOCKMAXIMO, 0) AS STOCKMAXIMO," & _
    "ISNULL(P.STOCKMINIMO, 0) AS STOCKMINIMO,  ISNULL(P.PESOMAXIMO, 0) AS PESOMAXIMO," & _
    "ISNULL(P.PESOMINIMO, 0) AS PESOMINIMO,  ISNULL(P.CANTIDADMAYORISTA, 0) AS CANTIDADMAYORISTA,  " & _
    "ISNULL(PRO.CODPROVEEDOR,0) AS CODPROVEEDOR,  ISNULL(RTRIM(PRO.NUMPROVEEDOR),'')  AS NUMPROVEEDOR,  " & _
    "ISNULL(RTRIM(PRO.APELLIDO)+' '+ RTRIM(PRO.NOMBRE),'') AS DESPROVEEDOR,  ISNULL(P.CUENTAMERCADERIA, 0) AS CUENTAMERCADERIA,  " & _
    "ISNULL(RTRIM(CM.NUMPLANCUENTA),'') AS NUMPLANCUENTAMERCADERIA,  ISNULL(RTRIM(CM.DESPLANCUENTA),'') AS DESPLANCUENTAMERCADERIA,  " & _
    "ISNULL(P.CUENTAVENTA, 0) AS CUENTAVENTA,  ISNULL(RTRIM(CV.NUMPLANCUENTA),'') AS NUMPLANCUENTAVENTA,  " & _
    "ISNULL(RTRIM(CV.DESPLANCUENTA),'') AS DESPLANCUENTAVENTA,  ISNULL(P.CUENTACOSTO, 0) AS CUENTACOSTO,  " & _
    "ISNULL(RTRIM(CC.NUMPLANCUENTA),'') AS NUMPLANCUENTACOSTO,  ISNULL(RTRIM(CC.DESPLANCUENTA),'') AS DESPLANCUENTACOSTO,  " & _
    "R.CODRUBRO AS CODRUBRO,  RTRIM(R.NUMRUBRO) AS NUMRUBRO,  RTRIM(R.DESRUBRO) AS DESRUBRO,  F.CODFAMILIA AS CODFAMILIA,  " & _
    "RTRIM(F.NUMFAMILIA) AS NUMFAMILIA,  RTRIM(F.DESFAMILIA) AS DESFAMILIA,  L.CODLINEA AS CODLINEA,  RTRIM(L.NUMLINEA) AS NUMLINEA,  " & _
    "RTRIM(L.DESLINEA) AS DESLINEA,  ISNULL(RTRIM(CO.NUMCOLOR), '') AS NUMCOLOR,  ISNULL(RTRIM(CO.DESCOLOR), '') AS DESCOLOR,  " & _
    "ISNULL(CO.CODEMPRESA, 0) AS CO_CODEMPRESA,  ISNULL(RTRIM(TA.NUMTALLE), '') AS NUMTALLE,  ISNULL(RTRIM(TA.DESTALLE), '') AS DESTALLE,  " & _
    "ISNULL(TA.CODEMPRESA, 0) AS TA_CODEMPRESA,  I.CODIVA AS CODIVA, ISNULL(P.ULTIMOCOSTO * I.COHEFICIENTE,0) AS PRECIOIVA,  " & _
    "RTRIM(I.NUMIVA) AS NUMIVA,  RTRIM(I.DESIVA) AS DESIVA,  ME.CODMEDIDA AS CODMEDIDA,  RTRIM(ME.NUMMEDIDA) AS NUMMEDIDA,  " & _
    "RTRIM(ME.DESMEDIDA) AS DESMEDIDA,  MO.CODMONEDA AS CODMONEDA,  RTRIM(MO.NUMMONEDA) AS NUMMONEDA,  RTRIM(MO.DESMONEDA) AS DESMONEDA," & _
    "  E.CODESTADOPRODUCTO AS CODESTADOPRODUCTO,  RTRIM(E.NUMESTADOPRODUCTO) AS NUMESTADOPRODUCTO,  " & _
    "RTRIM(E.DESESTADOPRODUCTO) AS DESESTADOPRODUCTO,  D.CODDESCUENTO AS CODDESCUENTO,  RTRIM(D.NUMDESCUENTO) AS NUMDESCUENTO,  " & _
    "D.PORCENTAJEDESCUENTO AS PORCENTAJEDESCUENTO,  P.ACTUALIZARSTOCK, P.GARANTIA,  ISNULL(IMAGEN, '') AS IMAGEN,  " & _
    "CP.CODCATEGORIA AS CODCATEGORIA,  RTRIM(CP.NUMCATEGORIA) AS NUMCATEGORIA,  RTRIM(CP.DESCATEGORIA) AS DESCATEGORIA,  " & _
    "SC.CODSUBCATEGORIA AS CODSUBCATEGORIA,  RTRIM(SC.NUMSUBCATEGORIA) AS NUMSUBCATEGORIA,  RTRIM(SC.DESSUBCATEGORIA) AS DESSUBCATEGORIA,  " & _
    "MM.CODMARCA AS CODMARCA,  RTRIM(MM.NUMMARCA) AS NUMMARCA,  RTRIM(MM.DESMARCA) AS DESMARCA,  " & _
    "ISNULL(P.STOCKPAQUETE, 0 ) AS STOCKPAQUETE,  ISNULL(P.CANTIDAD,0) AS CANTIDADUNIDAD,  " & _
    "ISNULL(P.PORCENCANTIDAD,0) AS PORCENCANTIDAD,  ISNULL(RTRIM(P.OBSERVACION),'') AS OBSERVACION  " & _
    "FROM PRODUCTOS P INNER JOIN RUBRO R ON P.CODRUBRO = R.CODRUBRO  " & _
    "INNER JOIN FAMILIA F ON P.CODFAMILIA = F.CODFAMILIA  " & _
    "INNER JOIN LINEA L ON P.CODLINEA = L.CODLINEA  " & _
    "INNER JOIN IVA I ON P.CODIVA = I.CODIVA  " & _
    "INNER JOIN UNIDADMEDIDA ME ON P.CODMEDIDA = ME.CODMEDIDA  " & _
    "INNER JOIN MONEDA MO ON P.CODMONEDA = MO.CODMONEDA  " & _
    "INNER JOIN DESCUENTOPRODUCTO D ON P.CODDESCUENTO = D.CODDESCUENTO  " & _
    "INNER JOIN ESTADOPRODUCTO E ON P.CODESTADOPRODUCTO = E.CODESTADOPRODUCTO  " & _
    "INNER JOIN CATEGORIAPRODUCTO CP ON P.CODCATEGORIA = CP.CODCATEGORIA  " & _
    "INNER JOIN SUBCATEGORIAPRODUCTO SC ON P.CODSUBCATEGORIA = SC.CODSUBCATEGORIA  " & _
    "INNER JOIN MARCA MM ON P.CODMARCA = MM.CODMARCA  " & _
    "LEFT OUTER JOIN TALLE TA ON P.NUMTALLE = TA.NUMTALLE AND TA.CODEMPRESA = P.CODEMPRESA  " & _
    "LEFT OUTER JOIN COLOR CO ON P.NUMCOLOR = CO.NUMCOLOR AND CO.CODEMPRESA = P.CODEMPRESA  " & _
    "LEFT OUTER JOIN PROVEEDOR PRO ON P.CODPROVEEDOR = PRO.CODPROVEEDOR  " & _
    "LEFT OUTER JOIN PLANCUENTAS CM ON P.CUENTAMERCADERIA = CM.CODPLANCUENTA  " & _
    "LEFT OUTER JOIN PLANCUENTAS CV ON P.CUENTAVENTA = CV.CODPLANCUENTA  " & _
    "LEFT OUTER JOIN PLANCUENTAS CC ON P.CUENTACOSTO = CC.CODPLANCUENTA  " & _
    "WHERE P.CODPRODUCTO = " & codigo & ""
        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            da = New SqlDataAdapter(cmd)
            ' On an error the message box shows it and the returned table stays empty.
            da.Fill(dtDescripcion)

        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            'Cerramos la conexion que se abrio
            ser.Cerrar(sqlc)
        End Try
        Return dtDescripcion
    End Function

    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    'Metodo para Cargar los precios del producto
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Public Function CargarPrecio(ByVal codigo_de_busqueda As Long, ByVal canDecimales As Integer, ByVal empcodigo As Long, Optional ByVal opcion As Integer = 0) As DataTable
        ' opcion 0 gives the full price list, with codes and descriptions for branch, currency,
        ' priority and list. Any other value gives a short list of list name, currency, net price
        ' and gross price. Both return only the prices of this product for company empcodigo.
        dtListaPrecio.Rows.Clear()
        ser.Abrir(sqlc)

        If opcion = 0 Then

            ' PRECIOBRUTO is PRECIOVENTA times the coefficient of the product's VAT code; for
            ' example, 200 with a coefficient of 1.1 gives 220. TIPOLISTA is left-joined, so
            ' prices without a list still appear, with NULL list columns. The RTRIM columns that
            ' have no alias get default names in the filled table.
            sql = "" & _
            "SELECT PR.CODLISTA AS CODTIPOCLIENTE,  RTRIM(TC.NUMLISTA), RTRIM(TC.DESLISTA) AS LISTAPRECIO,  PR.CODSUCURSAL," & _
            "RTRIM(S.NUMSUCURSAL) + '-' + RTRIM(S.DESSUCURSAL) AS NUMSUCURSAL,  " & _
            "PR.CODMONEDA, RTRIM(M.NUMMONEDA), RTRIM(M.DESMONEDA) AS MONEDA,  " & _
            "RTRIM(TC.NUMLISTA) + ' - ' + RTRIM(TC.DESLISTA) AS NUMTIPOCLIENTE,  " & _
            "RTRIM(M.NUMMONEDA) + ' - ' + RTRIM(M.DESMONEDA) AS NUMMONEDA,  " & _
            "PR.CODPRIORIDAD,RTRIM(PP.NUMPRIORIDAD), RTRIM(PP.DESPRIORIDAD) AS PRIORIDAD,  " & _
            "PR.CODPRODUCTO,RTRIM(PO.CODIGOBARRA) AS CODIGOBARRA,RTRIM(PO.DESPRODUCTO) AS DESPRODUCTO,  " & _
            "PR.CODUSUARIO, PR.CODEMPRESA, PR.PRECIOVENTA AS PRECIOVENTA,  " & _
            "RTRIM(PP.NUMPRIORIDAD) + ' - ' + RTRIM(PP.DESPRIORIDAD) AS NUMPRIORIDAD,  " & _
            "PR.PRECIOVENTA AS PRECIONETO, PR.PRECIOVENTA * I.COHEFICIENTE  AS PRECIOBRUTO, PR.FECGRA, PR.CODLISTA  " & _
            "FROM PRECIO PR  " & _
            "INNER JOIN SUCURSAL S ON PR.CODSUCURSAL = S.CODSUCURSAL  " & _
            "INNER JOIN MONEDA M ON PR.CODMONEDA = M.CODMONEDA  " & _
            "INNER JOIN PRECIOPRIORIDAD PP ON PR.CODPRIORIDAD = PP.CODPRIORIDAD  " & _
            "INNER JOIN PRODUCTOS PO ON PR.CODPRODUCTO  = PO.CODPRODUCTO  " & _
            "INNER JOIN IVA I  ON PO.CODIVA = I.CODIVA   " & _
            "LEFT OUTER JOIN TIPOLISTA TC ON PR.CODLISTA = TC.CODLISTA  " & _
            "WHERE PR.CODPRODUCTO = " & codigo_de_busqueda & " AND PR.CODEMPRESA = " & empcodigo & " "
        Else
            ' ISNULL on both parts of the list name means a price with no list shows " - " instead
            ' of NULL.
            sql = "" & _
           " SELECT ISNULL(RTRIM(TC.NUMLISTA),'') + ' - ' + ISNULL(RTRIM(TC.DESLISTA),'') AS LISTA,  " & _
           "PR.CODMONEDA AS CODMONEDA, RTRIM(M.NUMMONEDA) AS NUMMONEDA, RTRIM(M.DESMONEDA) AS MONEDA,  " & _
           "PR.PRECIOVENTA AS PRECIOVENTA, PR.PRECIOVENTA * I.COHEFICIENTE  AS PRECIOBRUTO  " & _
           "FROM PRECIO PR  " & _
           "INNER JOIN MONEDA M ON PR.CODMONEDA = M.CODMONEDA  " & _
           "INNER JOIN PRODUCTOS PO ON PR.CODPRODUCTO  = PO.CODPRODUCTO  " & _
           "INNER JOIN IVA I  ON PO.CODIVA = I.CODIVA   " & _
           "LEFT OUTER JOIN TIPOLISTA TC ON PR.CODLISTA = TC.CODLISTA  " & _
           "WHERE PR.CODPRODUCTO = " & codigo_de_busqueda & " AND PR.CODEMPRESA = " & empcodigo & " "
        End If

        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            da = New SqlDataAdapter(cmd)
            da.Fill(dtListaPrecio)

        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            'Cerramos la conexion que se abrio
            ser.Cerrar(sqlc)
        End Try
        Return dtListaPrecio
    End Function

    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    'Metodo para Cargar las existencias
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Public Function CargarExistencia(ByVal codigo_de_busqueda As Long, ByVal canDecimales As Integer, ByVal empcodigo As Long, Optional ByVal opcion As Integer = 0) As DataTable
        ' Lists the stock held by each branch for one product.
        dtExistencia.Rows.Clear()
        ser.Abrir(sqlc)
        sql = ""

        ' Rows with a zero or NULL quantity are dropped by the WHERE clause, and the rest are
        ' ordered by branch number.
        sql = " SELECT RTRIM(S.NUMSUCURSAL) + '-' +  RTRIM(S.DESSUCURSAL) AS SUCURSAL, ISNULL(PS.CANTIDAD,0) AS CANTIDAD  " & _
        "FROM PRODUCTOSUCURSAL PS  " & _
        "INNER JOIN SUCURSAL S ON PS.CODSUCURSAL = S.CODSUCURSAL  " & _
        "WHERE PS.CODPRODUCTO = " & codigo_de_busqueda & " AND PS.CANTIDAD <> 0  ORDER BY S.NUMSUCURSAL "

        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            da = New SqlDataAdapter(cmd)
            ' The adapter runs on the already open sqlc, and any error goes to the message box,
            ' leaving an empty table.
            da.Fill(dtExistencia)

        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            'Cerramos la conexion que se abrio
            ser.Cerrar(sqlc)
        End Try
        Return dtExistencia
    End Function

    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    'Funcion que solo recupera datos y no Incluye tablas
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Public Function DsRecorrerDescripcionDs(ByVal codigo_de_busqueda As Long, ByVal decimales As Integer, ByVal codigo_empresa As Long, ByVal candecimales As Integer, ByVal CodSucursal As Long) As DataSet
        'Declaracion de las variables a utilizar
        Dim sql As String
        Dim dia_inicio As String
        cnn = New SqlConnection
        ' ser.Abrir() returns the connection used for this query, and ser.Cerrar closes it in
        ' Finally.
        cnn = ser.Abrir()
        da = New SqlDataAdapter
        ' dia_inicio takes today's short date text.
        dia_inicio = Now.ToShortDateString
        sql = ""
        ' The columns are the same kind as in DsRecorrerDescripcion, but size and colour match the
        ' company passed in rather than the product's own. Supplier number and name come from
        ' scalar subqueries cut to 10 and 40 characters. STR(PORCENTAJEDESCUENTO, 5, decimales)
        ' returns fixed-width text; for example, 12.5 with decimales 2 gives "12.50". There are no
        ' category, subcategory, brand or account joins.
        sql = "SELECT P.CODPRODUCTO AS CODPRODUCTO, RTRIM(P.CODIGOBARRA) AS CODIGOBARRA, RTRIM(P.CODIGOORIGINAL) AS CODIGOORIGINAL, RTRIM(P.DESPRODUCTO) AS DESPRODUCTO, " & _
        "ISNULL(P.COSTOANTERIOR, 0) AS COSTOANTERIOR, ISNULL(P.ULTIMOCOSTO, 0) AS ULTIMOCOSTO, ISNULL(P.COSTOPP, 0) AS COSTOPROMEDIO, CONVERT(VARCHAR(10), P.FECHAINGRESO, 103) AS FECHAINGRESO, " & _
        "ISNULL(P.ORDPRE, 0) AS ORDENPRECIO, ISNULL(P.PORCENCOMI, 0) AS PORCENCOMI, ISNULL(P.STOCKMAXIMO, 0) AS STOCKMAXIMO, ISNULL(P.STOCKMINIMO, 0) AS STOCKMINIMO, P.PRODUCTOACTIVO AS PRODUCTOACTIVO, " & _
        "ISNULL(RTRIM(CAST((SELECT RTRIM(PRO.NUMPROVEEDOR) AS NUMPROVEEDOR FROM PROVEEDOR PRO WHERE P.CODPROVEEDOR = PRO.CODPROVEEDOR) AS VARCHAR(10))),'')  AS NUMPROVEEDOR, " & _
        "ISNULL(rtrim(cast((SELECT RTRIM(RTRIM(PRO.APELLIDO)+', '+ RTRIM(PRO.NOMBRE)) AS NOMBREPROVEEDOR FROM PROVEEDOR PRO WHERE P.CODPROVEEDOR = PRO.CODPROVEEDOR) AS VARCHAR(40))),'') AS NOMBREPROVEEDOR," & _
        "R.CODRUBRO AS CODRUBRO, RTRIM(R.NUMRUBRO) AS NUMRUBRO, RTRIM(R.DESRUBRO) AS DESRUBRO, F.CODFAMILIA AS CODFAMILIA, RTRIM(F.NUMFAMILIA) AS NUMFAMILIA, RTRIM(F.DESFAMILIA) AS DESFAMILIA, L.CODLINEA AS CODLINEA, " & _
        "RTRIM(L.NUMLINEA) AS NUMLINEA, RTRIM(L.DESLINEA) AS DESLINEA, ISNULL(RTRIM(CO.NUMCOLOR), '') AS NUMCOLOR, ISNULL(RTRIM(CO.DESCOLOR), '') AS DESCOLOR, ISNULL(RTRIM(TA.NUMTALLE), '') AS NUMTALLE, " & _
        "ISNULL(RTRIM(TA.DESTALLE), '') AS DESTALLE, I.CODIVA AS CODIVA, RTRIM(I.NUMIVA) AS NUMIVA, RTRIM(I.DESIVA) AS DESIVA, ME.CODMEDIDA AS CODMEDIDA, RTRIM(ME.NUMMEDIDA) AS NUMMEDIDA, RTRIM(ME.DESMEDIDA) AS DESMEDIDA, " & _
        "MO.CODMONEDA AS CODMONEDA, RTRIM(MO.NUMMONEDA) AS NUMMONEDA, RTRIM(MO.DESMONEDA) AS DESMONEDA, E.CODESTADOPRODUCTO AS CODESTADOPRODUCTO, RTRIM(E.NUMESTADOPRODUCTO) AS NUMESTADOPRODUCTO, " & _
        "RTRIM(E.DESESTADOPRODUCTO) AS DESESTADOPRODUCTO, D.CODDESCUENTO AS CODDESCUENTO, RTRIM(D.NUMDESCUENTO) AS NUMDESCUENTO, STR(D.PORCENTAJEDESCUENTO, 5, " & _
        decimales & ") AS PORCENTAJEDESCUENTO, " & _
        " ISNULL(IMAGEN, '') AS IMAGEN FROM PRODUCTOS P INNER JOIN RUBRO R ON P.CODRUBRO = R.CODRUBRO INNER JOIN FAMILIA F ON P.CODFAMILIA = F.CODFAMILIA INNER JOIN LINEA L ON P.CODLINEA = L.CODLINEA " & _
        "INNER JOIN IVA I ON P.CODIVA = I.CODIVA INNER JOIN UNIDADMEDIDA ME ON P.CODMEDIDA = ME.CODMEDIDA INNER JOIN MONEDA MO ON P.CODMONEDA = MO.CODMONEDA INNER JOIN DESCUENTOPRODUCTO D ON P.CODDESCUENTO = D.CODDESCUENTO INNER JOIN ESTADOPRODUCTO E ON P.CODESTADOPRODUCTO = E.CODESTADOPRODUCTO " & _
        "LEFT OUTER JOIN TALLE TA ON P.NUMTALLE = TA.NUMTALLE AND TA.CODEMPRESA = " & codigo_empresa & " LEFT OUTER JOIN COLOR CO ON P.NUMCOLOR = CO.NUMCOLOR AND CO.CODEMPRESA = " & codigo_empresa & " WHERE P.CODPRODUCTO = " & codigo_de_busqueda & ""
        Try



            ' This adapter is built from the SQL text and cnn, so it does not use the shared
            ' command.
            da = New SqlDataAdapter(sql, cnn)
            ds = New DataSet
            ' Fill puts the rows in one new table named "Table", which callers reach as
            ' ds.Tables(0).
            da.Fill(ds)


        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            'Cerramos la conexion que se abrio
            ser.Cerrar(cnn)
        End Try
        ' If Fill fails after the new DataSet is made, the message box has already shown the error
        ' and the returned set has no rows.
        Return ds
    End Function


End Class
