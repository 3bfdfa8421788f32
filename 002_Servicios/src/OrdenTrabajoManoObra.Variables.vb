Partial Public Class OrdenTrabajoManoObra
    Inherits System.Windows.Forms.Form

#Region "Variables Módulo"
    ''' <summary>
    ''' WithEvents lets methods in any part of this partial class attach to these buttons through
    ''' Handles clauses.
    ''' </summary>
    Friend WithEvents cmdNuevo As System.Windows.Forms.Button
    Friend WithEvents cmdManoObra As System.Windows.Forms.Button
    Friend WithEvents cmdSolucion As System.Windows.Forms.Button

    Dim newRow1 As DataRow
    Dim i As Integer
#End Region

End Class
