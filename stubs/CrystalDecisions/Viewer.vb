' Reemplaza a CrystalDecisions.Windows.Forms.CrystalReportViewer (visor de Crystal Reports).
' Sustituto simple: muestra cada tabla que recibió el informe en una grilla de solo lectura,
' una pestaña por tabla.
Namespace Windows.Forms

    Public Class CrystalReportViewer
        Inherits System.Windows.Forms.Control

        Private mOrigen As Object
        Private ReadOnly pestanas As New TabControl

        Public Sub New()
            pestanas.Dock = DockStyle.Fill
            Controls.Add(pestanas)
        End Sub

        ''' <summary>No hay árbol de grupos en el sustituto; el valor solo se guarda.</summary>
        Public Property DisplayGroupTree() As Boolean = True

        Public Property ReportSource() As Object
            Get
                Return mOrigen
            End Get
            Set(ByVal value As Object)
                mOrigen = value
                pestanas.TabPages.Clear()
                Dim informe = TryCast(value, CrystalReports.Engine.ReportDocument)
                If informe Is Nothing Then Exit Property
                For Each t As DataTable In informe.Tablas
                    Dim grilla As New DataGridView
                    grilla.Dock = DockStyle.Fill
                    grilla.ReadOnly = True
                    grilla.AllowUserToAddRows = False
                    grilla.DataSource = t
                    Dim pagina As New TabPage(t.TableName)
                    pagina.Controls.Add(grilla)
                    pestanas.TabPages.Add(pagina)
                Next
            End Set
        End Property
    End Class

End Namespace
