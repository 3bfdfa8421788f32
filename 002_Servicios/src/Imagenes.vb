' Shows an image-editing dialog and applies brightness and edge-detection filters to the image it
' holds. MostrarImagen fills the form, keeps the incoming image in iAnterior, shows the form
' modally, and returns the form's final image and path through its ByRef parameters before
' clearing iAnterior. Brillo and Contorno build their output from iAnterior rather than from the
' image passed in. So each call starts from the image as it was when the dialog opened, not from
' earlier filter results.
Option Explicit On 

Imports System.Windows.Forms
Imports System.Drawing

Module Imagenes
    Dim verImagen As Imagen
    Dim R As Integer, G As Integer, B As Integer, largo As Integer, alto As Integer
    Dim mColor(,) As Color, mContorno(,) As Integer
    Dim aColor As Color
    Public iAnterior As Image

    Public Sub MostrarImagen(ByVal color1 As Color, ByVal color2 As Color, ByVal titulo1 As String, _
                                ByVal titulo2 As String, ByVal texto1 As String, ByVal texto2 As String, _
                                ByRef imagen As Image, ByRef direccionImagen As String)
        verImagen = New Imagen
        verImagen.TopLeftColor.Color = color1
        verImagen.BottomRightColor.Color = color2
        verImagen.Label1.Text = titulo1
        verImagen.Label2.Text = titulo2
        verImagen.TextBox1.Text = texto1
        verImagen.TextBox2.Text = texto2
        verImagen.PictureBox1.Image = imagen
        verImagen.direccionImagen = direccionImagen
        ' Keeping the starting image here means filters applied one after another do not stack;
        ' each one recomputes from this copy.
        iAnterior = imagen
        Try
            verImagen.ShowDialog()
        Catch ex As System.Exception
            MsgBox(ex.ToString)
        End Try
        imagen = verImagen.PictureBox1.Image
        direccionImagen = verImagen.direccionImagen
        iAnterior = Nothing
        verImagen.Dispose()
    End Sub

    Public Sub Brillo(ByRef imagen As Image, ByVal valor As Integer, ByRef barra As Object)
        ' The pixels are read from m and written into the copy m1, so reading is never affected by
        ' pixels already changed.
        Dim m As New Bitmap(iAnterior), m1 As New Bitmap(iAnterior)
        largo = m.Width
        alto = m.Height
        ReDim mColor(alto, largo)
        barra.Maximum = largo
        barra.Visible = True
        Dim i As Integer, j As Integer
        For j = 0 To largo - 1
            For i = 0 To alto - 1
                mColor(i, j) = m.GetPixel(j, i)
                aColor = mColor(i, j)
                ' Each channel is clamped to 0–255; for example, R=250 with valor=10 gives 255,
                ' and R=20 with valor=-30 gives 0.
                R = IIf(aColor.R + valor < 0, 0, IIf(aColor.R + valor > 255, 255, aColor.R + valor))
                G = IIf(aColor.G + valor < 0, 0, IIf(aColor.G + valor > 255, 255, aColor.G + valor))
                B = IIf(aColor.B + valor < 0, 0, IIf(aColor.B + valor > 255, 255, aColor.B + valor))
                aColor = Color.FromArgb(aColor.A, R, G, B)
                m1.SetPixel(j, i, aColor)
            Next
            barra.Value = j
        Next
        barra.Visible = False
        m.Dispose()
        imagen = m1
        ' Shrinking the buffer frees the full-size pixel array once the filter is done.
        ReDim mColor(10, 10)
    End Sub

    Public Sub Contorno(ByRef imagen As Image, ByVal valor As Integer, ByRef barra As Object)
        On Error Resume Next
        Dim m As New Bitmap(iAnterior), m1 As New Bitmap(iAnterior)
        largo = m.Width
        alto = m.Height
        ReDim mContorno(largo, alto)
        barra.Maximum = alto
        barra.Visible = True
        Dim i As Integer, j As Integer
        For i = 0 To alto - 1
            For j = 0 To largo - 1
                aColor = m.GetPixel(j, i)
                ' The weights 70, 150 and 29 sum to 249, so pure white (255) maps to about 248.
                mContorno(j, i) = ((aColor.R * 70) + (aColor.G * 150) + (aColor.B * 29)) / 256
            Next
        Next
        ' Loops start at 1 because each pixel is compared with its upper and left neighbours; row
        ' 0 and column 0 keep their original colours from m1.
        For i = 1 To alto - 1
            For j = 1 To largo - 1
                If Math.Abs(mContorno(j, i) - mContorno(j, i - 1)) > valor _
                    Or Math.Abs(mContorno(j, i) - mContorno(j - 1, i)) > valor Then
                    m1.SetPixel(j, i, Color.Black)
                Else
                    m1.SetPixel(j, i, Color.White)
                End If
            Next
            barra.Value = i
        Next
        barra.Visible = False
        m.Dispose()
        imagen = m1
        ReDim mContorno(10, 10)
    End Sub

End Module
