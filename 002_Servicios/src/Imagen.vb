''' <summary>
''' Visor de la imagen del producto (Imagenes.MostrarImagen). Abrir elige un archivo y deja su
''' dirección en direccionImagen; Brillo y Contorno (Imagenes) trabajan sobre la imagen original.
''' </summary>
Public Class Imagen

    ''' <summary>
    ''' Path of the last file chosen with Abrir; it stays unset until a file is opened.
    ''' </summary>
    Public direccionImagen As String

    ''' <summary>
    ''' Paints a diagonal gradient from TopLeftColor to BottomRightColor. Any error while building
    ''' or filling the brush is swallowed, so the form just draws no background.
    ''' </summary>
    Protected Overrides Sub OnPaintBackground(ByVal e As System.Windows.Forms.PaintEventArgs)
        Dim b As Brush = Nothing
        Try
            b = New Drawing2D.LinearGradientBrush(Me.ClientRectangle, Me.TopLeftColor.Color, Me.BottomRightColor.Color, Drawing2D.LinearGradientMode.ForwardDiagonal)
            e.Graphics.FillRectangle(b, Me.ClientRectangle)
        Catch
        Finally
            If b IsNot Nothing Then b.Dispose()
        End Try
    End Sub

    Private Sub cmdAbrir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAbrir.Click
        Dim dlg As New OpenFileDialog
        dlg.Filter = "Imágenes (*.jpg;*.bmp;*.gif;*.png)|*.jpg;*.jpeg;*.bmp;*.gif;*.png|Todos los archivos (*.*)|*.*"
        If dlg.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            PictureBox1.Image = Image.FromFile(dlg.FileName)
            direccionImagen = dlg.FileName
            ' iAnterior keeps the loaded image, so Original can bring it back, and the Brillo and
            ' Contorno handlers do nothing until a file has been opened.
            iAnterior = PictureBox1.Image
            TrackBar1.Value = 0
        End If
        dlg.Dispose()
    End Sub

    ''' <summary>
    ''' Handles MouseUp and KeyUp, so Brillo runs once the slider is released rather than on every
    ''' step.
    ''' </summary>
    Private Sub TrackBar1_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles TrackBar1.MouseUp, TrackBar1.KeyUp
        If iAnterior Is Nothing Then Exit Sub
        Brillo(PictureBox1.Image, TrackBar1.Value, Barra)
    End Sub

    Private Sub cmdContorno_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdContorno.Click
        If iAnterior Is Nothing Then Exit Sub
        Contorno(PictureBox1.Image, 20, Barra)
    End Sub

    Private Sub cmdOriginal_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOriginal.Click
        ' Puts back the image kept by Abrir and sets the slider to 0 again.
        PictureBox1.Image = iAnterior
        TrackBar1.Value = 0
    End Sub

End Class
