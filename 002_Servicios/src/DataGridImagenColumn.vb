' Shows a byte-array column of a Windows Forms DataGrid as pictures. Each cell's value is read
' through the CurrencyManager, decoded with Image.FromStream and drawn stretched into the cell,
' and the text "NO" is drawn when reading or decoding fails. A hidden PictureBox is placed inside
' the grid as the editing control. Its BackgroundImageChanged event sets the edit flag and tells
' the grid that editing began. Commit then writes the box's Image back to the row, Abort clears
' the flag and detaches the handler, and row height follows the box's height.
Imports System
Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.Drawing.Text
Imports System.IO
Imports System.Windows.Forms

Public Class DataGridImagenColumn
    Inherits DataGridColumnStyle

    ''' <summary>
    ''' Stream over the current cell's bytes; it is replaced on every Paint call and disposed there.
    ''' </summary>
    Private MemoryFile As MemoryStream
    Private datos() As Byte
    Private picture As PictureBox
    ''' <summary>
    ''' Set only by PictureBackgroundImageChanged; Commit writes a value back only while it is True.
    ''' </summary>
    Private isEditing As Boolean

    Sub New()
        MyBase.New()
        ' Never made visible; it gives the grid a hosted control to pass to ColumnStartedEditing.
        picture = New PictureBox
        picture.Visible = False
    End Sub
    Protected Overrides Sub Abort( _
    ByVal rowNum As Integer)
        isEditing = False
        RemoveHandler picture.BackgroundImageChanged, _
        AddressOf Me.PictureBackgroundImageChanged
        Me.Invalidate()
    End Sub
    Protected Overrides Function Commit( _
    ByVal dataSource As CurrencyManager, _
    ByVal rowNum As Integer) As Boolean
        ' Shrinks the hidden box to nothing once the edit ends.
        picture.Bounds = Rectangle.Empty

        ' The event is hooked only here, and removing before adding keeps a single subscription
        ' however many times Commit runs.
        RemoveHandler picture.BackgroundImageChanged, _
        AddressOf Me.PictureBackgroundImageChanged
        AddHandler picture.BackgroundImageChanged, _
        AddressOf Me.PictureBackgroundImageChanged

        If Not isEditing Then
            Return True
        End If

        ' The flag is cleared before saving, so a failing write still ends the edit; its exception
        ' is swallowed and Commit still reports success.
        isEditing = False
        Try
            Dim newValue As Image = picture.Image
            SetColumnValueAtRow(dataSource, rowNum, newValue)
        Catch
        End Try

        Me.Invalidate()
        Return True
    End Function 'Commit
    Protected Overrides Sub Edit( _
     ByVal source As CurrencyManager, _
     ByVal rowNum As Integer, _
     ByVal bounds As Rectangle, _
     ByVal [readOnly] As Boolean, _
     ByVal instantText As String, _
     ByVal cellIsVisible As Boolean)
        'nada
    End Sub
    Protected Overrides Function GetPreferredSize( _
    ByVal g As Graphics, _
    ByVal value As Object) As Size

        ' Width is fixed at 100 and height is the box height plus 4, so a 50-pixel box gives
        ' 54-pixel rows.
        Return New Size(100, picture.Height + 4)
    End Function
    Protected Overrides Function GetMinimumHeight() As Integer
        Return picture.Height + 4
    End Function
    Protected Overrides Function GetPreferredHeight( _
    ByVal g As Graphics, _
     ByVal value As Object) As Integer
        Return picture.Height + 4
    End Function
    Protected Overrides Sub Paint(ByVal g As Graphics, _
    ByVal bounds As Rectangle, ByVal source As CurrencyManager, _
    ByVal rowNum As Integer)

        Paint(g, bounds, source, rowNum, False)
    End Sub
    Protected Overrides Sub Paint(ByVal g As Graphics, _
    ByVal bounds As Rectangle, ByVal source As CurrencyManager, _
    ByVal rowNum As Integer, ByVal alignToRight As Boolean)

        Paint(g, bounds, source, rowNum, Brushes.Red, Brushes.Blue, alignToRight)
    End Sub
    Protected Overrides Sub Paint( _
    ByVal g As Graphics, _
    ByVal bounds As Rectangle, _
    ByVal source As CurrencyManager, _
    ByVal rowNum As Integer, _
    ByVal backBrush As Brush, _
    ByVal foreBrush As Brush, _
    ByVal alignToRight As Boolean)

        ' The whole cell is filled, then the image goes 2 pixels lower and 2 shorter: bounds
        ' (0,0,100,54) become (0,2,100,52).
        Dim r As Rectangle = bounds
        g.FillRectangle(backBrush, r)
        r.Offset(0, 2)
        r.Height -= 2
        Try
            ' The cell value is converted to a byte array; a null, a value of another type or
            ' undecodable bytes all end in the Catch.
            datos = GetColumnValueAtRow(source, rowNum)
            MemoryFile = New MemoryStream(datos)
            Using img As Image = Image.FromStream(MemoryFile)
                g.DrawImage(img, RectangleF.FromLTRB(r.X, r.Y, r.Right, r.Bottom))
            End Using
        Catch ex As Exception
            g.DrawString("NO", DataGridTableStyle.DataGrid.Font, foreBrush, RectangleF.FromLTRB(r.X, r.Y, r.Right, r.Bottom))
        Finally
            If MemoryFile IsNot Nothing Then
                MemoryFile.Dispose()
            End If
        End Try

    End Sub
    ''' <summary>
    ''' Keeps the hidden box a child of whichever grid owns the column, taking it off the previous
    ''' parent first; passing Nothing only detaches it.
    ''' </summary>
    Protected Overrides Sub SetDataGridInColumn(ByVal value As DataGrid)
        MyBase.SetDataGridInColumn(value)

        If picture.Parent IsNot Nothing Then
            picture.Parent.Controls.Remove(picture)
        End If
        If value IsNot Nothing Then
            value.Controls.Add(picture)
        End If

    End Sub

    Private Sub PictureBackgroundImageChanged( _
    ByVal sender As Object, _
    ByVal e As EventArgs)
        isEditing = True
        MyBase.ColumnStartedEditing(picture)
    End Sub
End Class
