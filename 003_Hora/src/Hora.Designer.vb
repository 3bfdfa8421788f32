Partial Class Hora
	Inherits System.Windows.Forms.TextBox

#Region " Controles Windows Forms Designer "
	Friend WithEvents txtHora As System.Windows.Forms.TextBox
	Private components As System.ComponentModel.IContainer

    'El control reemplaza a Dispose para limpiar la lista de componentes.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
		End If
		MyBase.Dispose(disposing)
	End Sub

	'Requerido por el Diseñador de Windows Forms
	'NOTA: el siguiente procedimiento es necesario para el Diseñador de Windows Forms
	'Se puede modificar usando el Diseñador de Windows Forms.
	'No lo modifique con el editor de código.
	<System.Diagnostics.DebuggerStepThrough()> _
	Private Sub InitializeComponent()
		Me.txtHora = New System.Windows.Forms.TextBox()
		Me.txtHora.Location = New System.Drawing.Point(17, 17)
		Me.MaxLength = 5
		Me.txtHora.Name = "txtHora"
		Me.txtHora.TabIndex = 0
		Me.txtHora.Text = ""
	End Sub

#End Region

End Class
