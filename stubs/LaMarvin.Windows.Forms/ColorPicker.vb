' Reemplaza a LaMarvin.Windows.Forms.ColorPicker (selector de colores de terceros que no se puede
' tener aquí): un recuadro pintado con el color elegido (y su nombre si TextDisplayed); un clic
' abre el cuadro de colores estándar y, al cambiar el color, se produce ColorChanged.
Public Class ColorPicker
    Inherits System.Windows.Forms.Control

    Private mColor As System.Drawing.Color = System.Drawing.SystemColors.Control
    Private mTextDisplayed As Boolean = True

    Public Event ColorChanged As EventHandler

    Public Property Color() As System.Drawing.Color
        Get
            Return mColor
        End Get
        Set(ByVal value As System.Drawing.Color)
            If Not value.Equals(mColor) Then
                mColor = value
                Invalidate()
                RaiseEvent ColorChanged(Me, EventArgs.Empty)
            End If
        End Set
    End Property

    Public Property TextDisplayed() As Boolean
        Get
            Return mTextDisplayed
        End Get
        Set(ByVal value As Boolean)
            mTextDisplayed = value
            Invalidate()
        End Set
    End Property

    Protected Overrides Sub OnClick(ByVal e As EventArgs)
        MyBase.OnClick(e)
        Using dialogo As New ColorDialog
            dialogo.Color = mColor
            If dialogo.ShowDialog(FindForm()) = DialogResult.OK Then Color = ConNombre(dialogo.Color)
        End Using
    End Sub

    ' El cuadro devuelve colores sin nombre; si el valor es el de un color con nombre se usa ese,
    ' para que Color.Name se pueda volver a leer con Color.FromName.
    Private Shared Function ConNombre(ByVal elegido As System.Drawing.Color) As System.Drawing.Color
        For Each conocido As KnownColor In [Enum].GetValues(GetType(KnownColor))
            Dim c As System.Drawing.Color = System.Drawing.Color.FromKnownColor(conocido)
            If Not c.IsSystemColor AndAlso c.ToArgb = elegido.ToArgb Then Return c
        Next
        Return elegido
    End Function

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        Dim muestra As New Rectangle(0, 0, Height - 1, Height - 1)
        If Not mTextDisplayed Then muestra.Width = Width - 1
        Using pincel As New SolidBrush(mColor)
            e.Graphics.FillRectangle(pincel, muestra)
        End Using
        e.Graphics.DrawRectangle(SystemPens.ControlDark, muestra)
        If mTextDisplayed Then
            Using letra As New SolidBrush(ForeColor)
                e.Graphics.DrawString(mColor.Name, Font, letra, Height + 2, 0)
            End Using
        End If
    End Sub

End Class
