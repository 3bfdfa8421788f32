''' <summary>
''' Shows a text column of a Windows Forms DataGrid, drawing each cell's value as wrapping text
''' inside the cell. A hidden multiline TextBox is added to the owning grid as the edit control. Its
''' TextChanged event sets the edit flag and notifies the grid, Commit writes to the row when that
''' flag is set, and Abort clears the flag and unhooks the event. Paint and Edit both load the row's
''' value into the same box, so its Text holds the last cell read. Row height follows the box
''' height.
''' </summary>
Public Class DataGridTextMultiColumn
    Inherits DataGridColumnStyle

    Private textbox As TextBox
    Private isEditing As Boolean

    Public Sub New()
        MyBase.New()
        textbox = New TextBox
        textbox.ResetText()
        textbox.Text = ""
        textbox.Visible = False
        textbox.Multiline = True
        textbox.WordWrap = True
        textbox.AutoSize = True
    End Sub
    Protected Overrides Sub Abort( _
    ByVal rowNum As Integer)
        isEditing = False
        RemoveHandler textbox.TextChanged, _
        AddressOf Me.TextChanged
        Me.Invalidate()
    End Sub
    Protected Overrides Function Commit( _
    ByVal dataSource As CurrencyManager, _
    ByVal rowNum As Integer) As Boolean
        textbox.Bounds = Rectangle.Empty

        ' The TextChanged subscription is first made here, so the edit flag cannot be set before
        ' the first Commit.
        AddHandler textbox.TextChanged, _
        AddressOf Me.TextChanged

        If Not isEditing Then
            Return True
        End If

        ' The flag is cleared before the write; errors from reading or writing the row are
        ' swallowed, and True is returned either way.
        isEditing = False
        Try
            ' The row's current value is loaded into the box, and that text is what gets written
            ' back.
            textbox.Text = GetColumnValueAtRow(dataSource, rowNum)
            Dim newValue As String = textbox.Text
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
        Try
            ' Only loads the row value into the hidden box without positioning or showing it; if
            ' the value can't convert to String, the previous text stays.
            textbox.Text = GetColumnValueAtRow(source, rowNum)
        Catch ex As Exception

        End Try

    End Sub
    Protected Overrides Function GetPreferredSize( _
    ByVal g As Graphics, _
    ByVal value As Object) As Size

        ' Width is fixed at 100 and height is the box height plus 4.
        Return New Size(100, textbox.Height + 4)
    End Function
    Protected Overrides Function GetMinimumHeight() As Integer
        Return textbox.Height + 4
    End Function
    Protected Overrides Function GetPreferredHeight( _
    ByVal g As Graphics, _
     ByVal value As Object) As Integer
        Return textbox.Height + 4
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
        ' This runs outside the Try, so a failing read or conversion leaves Paint with an
        ' exception. Setting Text also raises TextChanged, so once Commit has hooked the handler,
        ' painting sets the edit flag too.
        textbox.Text = GetColumnValueAtRow(source, rowNum)
        ' Same layout as the image column: the cell is filled, then the text goes into a rectangle
        ' 2 pixels lower and 2 shorter, where DrawString wraps it.
        Dim r As Rectangle = bounds
        g.FillRectangle(backBrush, r)
        r.Offset(0, 2)
        r.Height -= 2
        Try
            Try
                g.DrawString(textbox.Text, DataGridTableStyle.DataGrid.Font, foreBrush, RectangleF.FromLTRB(r.X, r.Y, r.Right, r.Bottom))
            Catch ex As Exception

            End Try
        Finally
        End Try
    End Sub
    ''' <summary>
    ''' Moves the hidden box to the grid that now owns the column; Nothing only detaches it.
    ''' </summary>
    Protected Overrides Sub SetDataGridInColumn(ByVal value As DataGrid)
        MyBase.SetDataGridInColumn(value)

        If textbox.Parent IsNot Nothing Then
            textbox.Parent.Controls.Remove(textbox)
        End If
        If value IsNot Nothing Then
            value.Controls.Add(textbox)
        End If
    End Sub

    Private Sub TextChanged( _
    ByVal sender As Object, _
    ByVal e As EventArgs)
        isEditing = True
        MyBase.ColumnStartedEditing(textbox)
    End Sub
End Class
