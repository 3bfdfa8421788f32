' Reemplaza a CrystalDecisions.CrystalReports.Engine (motor de Crystal Reports), que no se puede
' tener aquí. Sustituto simple: no hay diseños .rpt; el informe guarda las tablas que recibe en
' SetDataSource, el visor las muestra en grillas y PrintToPrinter imprime sus filas como texto.
Namespace CrystalReports.Engine

    Public Class ReportDocument
        Inherits Component

        Private ReadOnly mDefinicion As New ReportDefinition
        Private ReadOnly mOpciones As New PrintOptions
        Friend ReadOnly Tablas As New List(Of DataTable)

        Public ReadOnly Property ReportDefinition() As ReportDefinition
            Get
                Return mDefinicion
            End Get
        End Property

        Public ReadOnly Property PrintOptions() As PrintOptions
            Get
                Return mOpciones
            End Get
        End Property

        ''' <summary>Toma los datos del informe: un DataSet (todas sus tablas) o una DataTable.</summary>
        Public Sub SetDataSource(ByVal dataSource As Object)
            Tablas.Clear()
            If TypeOf dataSource Is DataSet Then
                For Each t As DataTable In CType(dataSource, DataSet).Tables
                    Tablas.Add(t)
                Next
            ElseIf TypeOf dataSource Is DataTable Then
                Tablas.Add(CType(dataSource, DataTable))
            Else
                Throw New ArgumentException("Origen de datos no admitido: se espera DataSet o DataTable")
            End If
        End Sub

        ''' <summary>
        ''' Imprime en la impresora PrintOptions.PrinterName (la predeterminada si está vacío) cada
        ''' tabla con sus columnas y filas. Página inicial y final 0 imprime todas.
        ''' </summary>
        Public Sub PrintToPrinter(ByVal nCopies As Integer, ByVal collated As Boolean, ByVal startPageN As Integer, ByVal endPageN As Integer)
            Dim lineas As New List(Of String)
            For Each t As DataTable In Tablas
                lineas.Add(t.TableName)
                Dim cols As New List(Of String)
                For Each c As DataColumn In t.Columns
                    cols.Add(c.ColumnName)
                Next
                lineas.Add(String.Join(" | ", cols))
                For Each r As DataRow In t.Rows
                    Dim vals As New List(Of String)
                    For Each v As Object In r.ItemArray
                        vals.Add(Convert.ToString(v))
                    Next
                    lineas.Add(String.Join(" | ", vals))
                Next
                lineas.Add("")
            Next

            Using doc As New PrintDocument, fuente As New Font(FontFamily.GenericMonospace, 8)
                If mOpciones.PrinterName <> "" Then doc.PrinterSettings.PrinterName = mOpciones.PrinterName
                doc.PrinterSettings.Copies = CShort(nCopies)
                doc.PrinterSettings.Collate = collated
                ' Márgenes en twips (1440 por pulgada); PrintDocument los quiere en centésimas de pulgada.
                Dim m As [Shared].PageMargins = mOpciones.PageMargins
                If m.leftMargin <> 0 OrElse m.topMargin <> 0 OrElse m.rightMargin <> 0 OrElse m.bottomMargin <> 0 Then
                    doc.DefaultPageSettings.Margins = New Margins(CInt(m.leftMargin / 14.4), CInt(m.rightMargin / 14.4), CInt(m.topMargin / 14.4), CInt(m.bottomMargin / 14.4))
                End If
                Dim pagina As Integer = 0
                Dim linea As Integer = 0
                AddHandler doc.PrintPage,
                    Sub(sender As Object, e As PrintPageEventArgs)
                        Dim alto As Single = fuente.GetHeight(e.Graphics)
                        Dim porPagina As Integer = Math.Max(1, CInt(Math.Floor(e.MarginBounds.Height / alto)))
                        pagina += 1
                        ' Las páginas anteriores a la inicial se saltean sin dibujarse.
                        Do While startPageN > 1 AndAlso pagina < startPageN AndAlso linea + porPagina < lineas.Count
                            linea += porPagina : pagina += 1
                        Loop
                        Dim y As Single = e.MarginBounds.Top
                        Dim n As Integer = 0
                        Do While n < porPagina AndAlso linea < lineas.Count
                            e.Graphics.DrawString(lineas(linea), fuente, Brushes.Black, e.MarginBounds.Left, y)
                            y += alto : n += 1 : linea += 1
                        Loop
                        e.HasMorePages = linea < lineas.Count AndAlso (endPageN <= 0 OrElse pagina < endPageN)
                    End Sub
                doc.Print()
            End Using
        End Sub
    End Class

    Public Class ReportClass
        Inherits ReportDocument

        Public Overridable Property ResourceName() As String
        Public Overridable Property NewGenerator() As Boolean
        Public Overridable Property FullResourceName() As String
    End Class

    Public Class ReportDefinition
        Private ReadOnly mSecciones As New Sections

        Public ReadOnly Property Sections() As Sections
            Get
                Return mSecciones
            End Get
        End Property
    End Class

    ''' <summary>Sin diseño .rpt no hay secciones fijas: cada posición pedida se crea al leerla.</summary>
    Public Class Sections
        Private ReadOnly lista As New List(Of Section)

        Default Public ReadOnly Property Item(ByVal index As Integer) As Section
            Get
                Do While lista.Count <= index
                    lista.Add(New Section("Section" & (lista.Count + 1)))
                Loop
                Return lista(index)
            End Get
        End Property
    End Class

    Public Class Section
        Public ReadOnly Name As String

        Friend Sub New(ByVal nombre As String)
            Name = nombre
        End Sub
    End Class

    Public Class PrintOptions
        Public Property PrinterName() As String = ""
        Private mMargenes As [Shared].PageMargins

        Public ReadOnly Property PageMargins() As [Shared].PageMargins
            Get
                Return mMargenes
            End Get
        End Property

        Public Sub ApplyPageMargins(ByVal margins As [Shared].PageMargins)
            mMargenes = margins
        End Sub
    End Class

End Namespace
