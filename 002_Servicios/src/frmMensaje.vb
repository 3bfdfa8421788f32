''' <summary>
''' Confirmación Sí/No: quien la abre pone la pregunta en lblMensaje y compara DialogResult con
''' DialogResult.Yes. Los botones cierran el diálogo con Yes o No; Escape responde No.
''' </summary>
Public Class frmMensaje

End Class
