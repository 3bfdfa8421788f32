''' <summary>
''' Opens modal search dialogs over a database table and hands the chosen row back through the
''' module's public fields, which act as the return value for every caller. Each routine first
''' resets those fields to "0", writes the table and column names into shared fields on Principal,
''' copies its filter, grouping and extra-column options onto a new BuscadoresGrilla or BuscadorF9,
''' and shows it modally. Only an OK result copies the dialog's ResultadoBusqueda into the fields,
''' and any other close leaves them at "0". Buscar_Tabla_Complejo runs a FiltroGarteRo step first
''' and feeds its condition into the grid search, while Buscar_TablaF9 replaces most of its
''' arguments with a fixed search over active products.
''' </summary>
Module MdBuscador
    ''' <summary>
    ''' Code column value of the last selected row. The routines return nothing, so callers read
    ''' this field right after a Buscar_ routine returns, and it reads "0" after a cancelled search.
    ''' </summary>
    Public Campo_clave_tablas As String
    Public Campo_numero_tablas As String
    Public Campo_descripcion_tablas As String
    ''' <summary>
    ''' Values of the extra columns opCampo1 to opCampo4 for the chosen row, in the same order as
    ''' they were passed.
    ''' </summary>
    Public Campo1_clave As String
    Public Campo2_clave As String
    Public Campo3_clave As String
    Public Campo4_clave As String
    ''' <summary>
    ''' Resets the result fields, shows a BuscadoresGrilla over nombre_tabla and stores the chosen
    ''' row. Empty option strings are passed through unchanged, so the dialog decides what an empty
    ''' where, group_by, having or extra column means. Unlike Buscar_Tabla it sets no
    ''' PrimerasPalabras, so the dialog keeps its own value for that property.
    ''' </summary>
    Public Sub Buscar_Tabla_Productos(ByVal nombre_tabla As String, ByVal nombre_campo_descripcion As String, ByVal nombre_campo_codigo As String, ByVal nombre_campo_numcodigo As String, Optional ByVal Titulo_Buscador As String = "", Optional ByVal sentencia_where As String = "", Optional ByVal group_by As String = "", Optional ByVal having As String = "", Optional ByVal opCampo1 As String = "", Optional ByVal opCampo1Text As String = "", Optional ByVal opCampo2 As String = "", Optional ByVal opCampo2Text As String = "", Optional ByVal opCampo3 As String = "", Optional ByVal opCampo3Text As String = "", Optional ByVal opCampo4 As String = "", Optional ByVal opCampo4Text As String = "")
        Dim Buscador As New BuscadoresGrilla
        ' Integer 0 assigned to a String field becomes "0" by implicit conversion. Resetting first
        ' means a cancelled dialog never leaves the previous search's row in these fields.
        Campo_clave_tablas = 0
        Campo_numero_tablas = 0
        Campo_descripcion_tablas = 0
        Campo1_clave = 0
        Campo2_clave = 0
        Campo3_clave = 0
        Campo4_clave = 0

        ' Column and table names travel through shared fields on Principal, not dialog properties.
        ' The dialog was already constructed above, so it can only see these new values from code
        ' that runs once it is shown.
        Principal.CodigoBus = nombre_campo_codigo
        Principal.NumCodigoBus = nombre_campo_numcodigo
        Principal.DescripcionBus = nombre_campo_descripcion
        Principal.NombretablaBus = nombre_tabla
        Buscador.Titulo_Buscador = Titulo_Buscador
        Buscador.sentencia_where = sentencia_where
        Buscador.group_by = group_by
        Buscador.having = having

        Buscador.opCampo1 = opCampo1
        Buscador.opCampo2 = opCampo2
        Buscador.opCampo3 = opCampo3
        Buscador.opCampo4 = opCampo4

        Buscador.opCampo1Text = opCampo1Text
        Buscador.opCampo2Text = opCampo2Text
        Buscador.opCampo3Text = opCampo3Text
        Buscador.opCampo4Text = opCampo4Text

        ' ShowDialog blocks until the user closes the grid, and the results are then read from the
        ' form before it is disposed.
        Buscador.ShowDialog()

        ' Only OK copies results. Cancel or closing the window keeps every field at "0".
        If Buscador.DialogResult = Windows.Forms.DialogResult.OK Then
            Dim param As parametros = Buscador.ResultadoBusqueda
            Campo_clave_tablas = param.CodigoBuscar
            Campo_numero_tablas = param.NumeroBuscar
            Campo_descripcion_tablas = param.DescripcionBuscar
            Campo1_clave = param.Campo1
            Campo2_clave = param.Campo2
            Campo3_clave = param.Campo3
            Campo4_clave = param.Campo4
        End If
        ' A form shown with ShowDialog is not disposed when it closes, so it is released here,
        ' after ResultadoBusqueda has been read.
        Buscador.Dispose()
    End Sub
    ''' <summary>
    ''' Same flow as Buscar_Tabla_Productos, plus PrimerasPalabras, which is forwarded to the grid
    ''' dialog before it is shown.
    ''' </summary>
    Public Sub Buscar_Tabla(ByVal nombre_tabla As String, ByVal nombre_campo_descripcion As String, ByVal nombre_campo_codigo As String, ByVal nombre_campo_numcodigo As String, Optional ByVal Titulo_Buscador As String = "", Optional ByVal sentencia_where As String = "", Optional ByVal group_by As String = "", Optional ByVal having As String = "", Optional ByVal opCampo1 As String = "", Optional ByVal opCampo1Text As String = "", Optional ByVal opCampo2 As String = "", Optional ByVal opCampo2Text As String = "", Optional ByVal opCampo3 As String = "", Optional ByVal opCampo3Text As String = "", Optional ByVal opCampo4 As String = "", Optional ByVal opCampo4Text As String = "", Optional ByVal PrimerasPalabras As String = "")
        Dim Buscador As New BuscadoresGrilla
        Campo_clave_tablas = 0
        Campo_numero_tablas = 0
        Campo_descripcion_tablas = 0
        Campo1_clave = 0
        Campo2_clave = 0
        Campo3_clave = 0
        Campo4_clave = 0

        Principal.CodigoBus = nombre_campo_codigo
        Principal.NumCodigoBus = nombre_campo_numcodigo
        Principal.DescripcionBus = nombre_campo_descripcion
        Principal.NombretablaBus = nombre_tabla
        Buscador.Titulo_Buscador = Titulo_Buscador
        Buscador.sentencia_where = sentencia_where
        Buscador.group_by = group_by
        Buscador.having = having

        Buscador.opCampo1 = opCampo1
        Buscador.opCampo2 = opCampo2
        Buscador.opCampo3 = opCampo3
        Buscador.opCampo4 = opCampo4

        Buscador.opCampo1Text = opCampo1Text
        Buscador.opCampo2Text = opCampo2Text
        Buscador.opCampo3Text = opCampo3Text
        Buscador.opCampo4Text = opCampo4Text
        Buscador.PrimerasPalabras = PrimerasPalabras
        Buscador.ShowDialog()

        If Buscador.DialogResult = Windows.Forms.DialogResult.OK Then
            Dim param As parametros = Buscador.ResultadoBusqueda
            Campo_clave_tablas = param.CodigoBuscar
            Campo_numero_tablas = param.NumeroBuscar
            Campo_descripcion_tablas = param.DescripcionBuscar
            Campo1_clave = param.Campo1
            Campo2_clave = param.Campo2
            Campo3_clave = param.Campo3
            Campo4_clave = param.Campo4
        End If
        Buscador.Dispose()
    End Sub
    ''' <summary>
    ''' Two-step search. A FiltroGarteRo dialog first builds a condition from the code, description
    ''' and number column names. Then a BuscadoresGrilla runs over nombre_tabla with that condition
    ''' joined to the caller's where clause. If the filter dialog is not confirmed, the grid is
    ''' never shown and all result fields stay "0". nombre_tabla, group_by, having and
    ''' PrimerasPalabras reach only the second dialog.
    ''' </summary>
    Public Sub Buscar_Tabla_Complejo(ByVal nombre_tabla As String, ByVal nombre_campo_descripcion As String, ByVal nombre_campo_codigo As String, ByVal nombre_campo_numcodigo As String, Optional ByVal Titulo_Buscador As String = "", Optional ByVal sentencia_where As String = "", Optional ByVal group_by As String = "", Optional ByVal having As String = "", Optional ByVal opCampo1 As String = "", Optional ByVal opCampo1Text As String = "", Optional ByVal opCampo2 As String = "", Optional ByVal opCampo2Text As String = "", Optional ByVal opCampo3 As String = "", Optional ByVal opCampo3Text As String = "", Optional ByVal opCampo4 As String = "", Optional ByVal opCampo4Text As String = "", Optional ByVal PrimerasPalabras As String = "")
        Dim Buscador1 As New FiltroGarteRo
        Buscador1.Titulo_Buscador = Titulo_Buscador
        Campo_clave_tablas = 0
        Campo_numero_tablas = 0
        Campo_descripcion_tablas = 0
        Campo1_clave = 0
        Campo2_clave = 0
        Campo3_clave = 0
        Campo4_clave = 0

        Buscador1.Codigo = nombre_campo_codigo
        Buscador1.Descripcion = nombre_campo_descripcion
        Buscador1.NumCodigo = nombre_campo_numcodigo

        Buscador1.opCampo1 = opCampo1
        Buscador1.opCampo2 = opCampo2
        Buscador1.opCampo3 = opCampo3
        Buscador1.opCampo4 = opCampo4

        Buscador1.opCampo1Text = opCampo1Text
        Buscador1.opCampo2Text = opCampo2Text
        Buscador1.opCampo3Text = opCampo3Text
        Buscador1.opCampo4Text = opCampo4Text
        ' The grid step runs only when the filter step returns OK.
        If Buscador1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Dim Buscador As New BuscadoresGrilla
            ' Cleared again just before the grid opens, so the fields hold "0" whenever this grid
            ' is cancelled.
            Campo_clave_tablas = 0
            Campo_numero_tablas = 0
            Campo_descripcion_tablas = 0
            Campo1_clave = 0
            Campo2_clave = 0
            Campo3_clave = 0
            Campo4_clave = 0

            Principal.CodigoBus = nombre_campo_codigo
            Principal.NumCodigoBus = nombre_campo_numcodigo
            Principal.DescripcionBus = nombre_campo_descripcion
            Principal.NombretablaBus = nombre_tabla
            Buscador.Titulo_Buscador = Titulo_Buscador
            ' Joins the filter's condition to the caller's clause with AND. For example, a filter
            ' sentencia of "A = 1 " and a sentencia_where of "B = 2" give "A = 1 AND B = 2". A
            ' blank or whitespace-only caller clause is replaced by the text " AND CODEMPRESA = ",
            ' the same trailing form that Buscar_TablaF9 sets.
            If sentencia_where.Trim <> "" Then
                Buscador.sentencia_where = Buscador1.sentencia.Trim & " AND " & sentencia_where
            Else
                Buscador.sentencia_where = Buscador1.sentencia.Trim & " AND CODEMPRESA = "
            End If
            Buscador.group_by = group_by
            Buscador.having = having

            Buscador.opCampo1 = opCampo1
            Buscador.opCampo2 = opCampo2
            Buscador.opCampo3 = opCampo3
            Buscador.opCampo4 = opCampo4

            Buscador.opCampo1Text = opCampo1Text
            Buscador.opCampo2Text = opCampo2Text
            Buscador.opCampo3Text = opCampo3Text
            Buscador.opCampo4Text = opCampo4Text
            Buscador.PrimerasPalabras = PrimerasPalabras
            Buscador.ShowDialog()

            If Buscador.DialogResult = Windows.Forms.DialogResult.OK Then
                Dim param As parametros = Buscador.ResultadoBusqueda
                Campo_clave_tablas = param.CodigoBuscar
                Campo_numero_tablas = param.NumeroBuscar
                Campo_descripcion_tablas = param.DescripcionBuscar
                Campo1_clave = param.Campo1
                Campo2_clave = param.Campo2
                Campo3_clave = param.Campo3
                Campo4_clave = param.Campo4
            End If
            ' The inner grid is disposed inside the If because it exists only when the filter step
            ' was confirmed. The filter dialog is disposed after it, on both paths.
            Buscador.Dispose()
        End If
        Buscador1.Dispose()
    End Sub
    ''' <summary>
    ''' Same flow and options as Buscar_Tabla_Productos: one grid dialog over nombre_tabla, with no
    ''' PrimerasPalabras.
    ''' </summary>
    Public Sub Buscar_Tabla_Ultimo(ByVal nombre_tabla As String, ByVal nombre_campo_descripcion As String, ByVal nombre_campo_codigo As String, ByVal nombre_campo_numcodigo As String, Optional ByVal Titulo_Buscador As String = "", Optional ByVal sentencia_where As String = "", Optional ByVal group_by As String = "", Optional ByVal having As String = "", Optional ByVal opCampo1 As String = "", Optional ByVal opCampo1Text As String = "", Optional ByVal opCampo2 As String = "", Optional ByVal opCampo2Text As String = "", Optional ByVal opCampo3 As String = "", Optional ByVal opCampo3Text As String = "", Optional ByVal opCampo4 As String = "", Optional ByVal opCampo4Text As String = "")
        Dim Buscador As New BuscadoresGrilla
        Campo_clave_tablas = 0
        Campo_numero_tablas = 0
        Campo_descripcion_tablas = 0
        Campo1_clave = 0
        Campo2_clave = 0
        Campo3_clave = 0
        Campo4_clave = 0

        Principal.CodigoBus = nombre_campo_codigo
        Principal.NumCodigoBus = nombre_campo_numcodigo
        Principal.DescripcionBus = nombre_campo_descripcion
        Principal.NombretablaBus = nombre_tabla
        Buscador.Titulo_Buscador = Titulo_Buscador
        Buscador.sentencia_where = sentencia_where
        Buscador.group_by = group_by
        Buscador.having = having

        Buscador.opCampo1 = opCampo1
        Buscador.opCampo2 = opCampo2
        Buscador.opCampo3 = opCampo3
        Buscador.opCampo4 = opCampo4

        Buscador.opCampo1Text = opCampo1Text
        Buscador.opCampo2Text = opCampo2Text
        Buscador.opCampo3Text = opCampo3Text
        Buscador.opCampo4Text = opCampo4Text

        Buscador.ShowDialog()

        If Buscador.DialogResult = Windows.Forms.DialogResult.OK Then
            Dim param As parametros = Buscador.ResultadoBusqueda
            Campo_clave_tablas = param.CodigoBuscar
            Campo_numero_tablas = param.NumeroBuscar
            Campo_descripcion_tablas = param.DescripcionBuscar
            Campo1_clave = param.Campo1
            Campo2_clave = param.Campo2
            Campo3_clave = param.Campo3
            Campo4_clave = param.Campo4
        End If
        Buscador.Dispose()
    End Sub

    ''' <summary>
    ''' Product search on a BuscadorF9 with a fixed setup. The table, its code, barcode and
    ''' description columns, the where clause and the first three extra columns are all set here. As
    ''' a result, the caller's nombre_tabla, column names, sentencia_where, opCampo1 to opCampo3 and
    ''' their captions have no effect. Titulo_Buscador, group_by, having, opCampo4 with its caption,
    ''' and PrimerasPalabras still pass through.
    ''' </summary>
    Public Sub Buscar_TablaF9(ByVal nombre_tabla As String, ByVal nombre_campo_descripcion As String, ByVal nombre_campo_codigo As String, ByVal nombre_campo_numcodigo As String, Optional ByVal Titulo_Buscador As String = "", Optional ByVal sentencia_where As String = "", Optional ByVal group_by As String = "", Optional ByVal having As String = "", Optional ByVal opCampo1 As String = "", Optional ByVal opCampo1Text As String = "", Optional ByVal opCampo2 As String = "", Optional ByVal opCampo2Text As String = "", Optional ByVal opCampo3 As String = "", Optional ByVal opCampo3Text As String = "", Optional ByVal opCampo4 As String = "", Optional ByVal opCampo4Text As String = "", Optional ByVal PrimerasPalabras As String = "", Optional ByVal opcion As Integer = 0)
        Dim Buscador As New BuscadorF9
        Campo_clave_tablas = 0
        Campo_numero_tablas = 0
        Campo_descripcion_tablas = 0
        Campo1_clave = 0
        Campo2_clave = 0
        Campo3_clave = 0
        Campo4_clave = 0

        ' The code column text carries a SQL Server TOP 500 prefix. It gives a valid row limit
        ' only where the query places this column directly after SELECT.
        Principal.CodigoBus = "TOP 500 CODPRODUCTO"

        Principal.NumCodigoBus = "CODIGOBARRA"
        Principal.DescripcionBus = "DESPRODUCTO"
        Principal.NombretablaBus = "PRODUCTOS"
        Buscador.Titulo_Buscador = Titulo_Buscador
        ' Fixed filter on active products. The caller's sentencia_where is replaced, not combined
        ' with this one.
        Buscador.sentencia_where = "PRODUCTOACTIVO = 1 AND CODEMPRESA = "
        Buscador.group_by = group_by
        Buscador.having = having

        ' ISNULL wraps the SQL Server STR conversions, so a NULL stock, quantity or percentage
        ' shows as 0 in the grid instead of an empty cell. STR with length 2 produces a
        ' two-character text with no decimals, so the percentage is rounded to a whole number.
        Buscador.opCampo1 = "ISNULL(STR(STOCKPAQUETE), 0)"
        Buscador.opCampo2 = "ISNULL(STR(CANTIDAD),0)"
        Buscador.opCampo3 = "ISNULL(STR(PORCENCANTIDAD,2),0)"
        Buscador.opCampo4 = opCampo4

        ' Captions pair with the three fixed extra columns above, in the same order.
        Buscador.opCampo1Text = "S. Paquete"
        Buscador.opCampo2Text = "Cant. p/Desc."
        Buscador.opCampo3Text = " %Desc. "
        Buscador.opCampo4Text = opCampo4Text
        Buscador.PrimerasPalabras = PrimerasPalabras
        Buscador.ShowDialog()

        ' Result copying matches the other routines, so callers read the product's code, barcode,
        ' description and extra columns from the same module fields.
        If Buscador.DialogResult = Windows.Forms.DialogResult.OK Then
            Dim param As parametros = Buscador.ResultadoBusqueda
            Campo_clave_tablas = param.CodigoBuscar
            Campo_numero_tablas = param.NumeroBuscar
            Campo_descripcion_tablas = param.DescripcionBuscar
            Campo1_clave = param.Campo1
            Campo2_clave = param.Campo2
            Campo3_clave = param.Campo3
            Campo4_clave = param.Campo4
        End If
        Buscador.Dispose()
    End Sub
End Module
