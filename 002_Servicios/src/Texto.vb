''' <summary>
''' A document viewer form that shows a file in a rich text box. On load it fills the box from the
''' path in direccion, choosing plain or rich format, and then hooks the Escape key to close the
''' form. The menu items open an RTF file, export the contents through a save dialog, clear the box
''' or close the form.
''' </summary>
Public Class Texto

    Public Sub New()
        MyBase.New()

        'El Diseñador de Windows Forms requiere esta llamada.
        InitializeComponent()

        'Agregar cualquier inicialización después de la llamada a InitComponent

    End Sub

    ''' <summary>
    ''' Path of the document to show, read by Cargar on load. An empty value leaves the box blank.
    ''' </summary>
    Public direccion As String
    Private Sub Salir(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim Codigotecla As Short
        Codigotecla = Asc(e.KeyChar)   'Convierto el valor ASCII a Número
        Select Case Codigotecla
            ' 27 is the Escape key code.
            Case 27
                Me.Close()
        End Select
    End Sub
    Private Sub Cargar()
        If direccion = "" Then
            RichTextBox1.Text = ""
        Else
            ' The comparison is case-sensitive, so ".TXT" and every other extension go through the
            ' RichText branch.
            If System.IO.Path.GetExtension(direccion) = ".txt" Then
                RichTextBox1.LoadFile(direccion, RichTextBoxStreamType.PlainText)
            Else
                RichTextBox1.LoadFile(direccion, RichTextBoxStreamType.RichText)
            End If
        End If
        ' The Escape handler is attached only after the load finishes.
        AddHandler KeyPress, AddressOf Salir
    End Sub
    ''' <summary>
    ''' Does the same as the MenuItem8 handler: it empties the box and forgets the path.
    ''' </summary>
    Private Sub Limpiar()
        RichTextBox1.Text = ""
        direccion = ""
    End Sub
    Private Sub Texto_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Principal.AsignarEventos(Me)
        Cargar()
    End Sub
    Private Sub Abrir()
        With OpenFileDialog1
            .CheckPathExists = True
            .Title = "Seleccione un archivo..."
            .Filter = "Archivos de Texto Enriquecido(*.rtf)|*.rtf"
            .FileName = ""
            If .ShowDialog() = DialogResult.OK Then
                Select Case .FilterIndex
                    Case 1
                        RichTextBox1.LoadFile(.FileName, RichTextBoxStreamType.RichText)
                    Case 2
                        RichTextBox1.LoadFile(.FileName, RichTextBoxStreamType.PlainText)
                End Select
                ' The path is replaced only when the dialog returns OK, so cancelling keeps the
                ' earlier document's path.
                direccion = .FileName
            End If
        End With
    End Sub
    Private Sub Exportar()
        With SaveFileDialog1
            .CheckPathExists = True
            .Title = "Exportar como..."
            .Filter = "Archivos de Texto Enriquecido(*.rtf)|*.rtf|Archivos de Microsoft Word(*.doc)|*.doc|Archivos de Texto(*.txt)|*.txt"
            If .ShowDialog() = DialogResult.OK Then
                ' The text filter (3) writes plain text; the RTF and Word filters write RTF.
                RichTextBox1.SaveFile(.FileName, IIf(.FilterIndex = 3, RichTextBoxStreamType.PlainText, RichTextBoxStreamType.RichText))
            End If
        End With
    End Sub

    Private Sub MenuItem3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem3.Click
        Abrir()
    End Sub

    Private Sub MenuItem6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem6.Click
        Exportar()
    End Sub

    Private Sub MenuItem8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem8.Click
        ' Clearing direccion as well as the text keeps the path from pointing at the document that
        ' is no longer shown.
        direccion = ""
        RichTextBox1.Text = ""
    End Sub

    Private Sub MenuItem5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem5.Click
        Me.Close()
    End Sub
End Class
