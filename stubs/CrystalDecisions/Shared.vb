' Reemplaza a CrystalDecisions.Shared (tipos comunes de Crystal Reports): márgenes de página en
' twips, y los tipos que Reportes solo nombra (RequestContext, ExportOptions).
Namespace [Shared]

    Public Structure PageMargins
        Public leftMargin As Integer
        Public topMargin As Integer
        Public rightMargin As Integer
        Public bottomMargin As Integer

        Public Sub New(ByVal leftMargin As Integer, ByVal topMargin As Integer, ByVal rightMargin As Integer, ByVal bottomMargin As Integer)
            Me.leftMargin = leftMargin
            Me.topMargin = topMargin
            Me.rightMargin = rightMargin
            Me.bottomMargin = bottomMargin
        End Sub
    End Structure

    Public Class RequestContext
    End Class

    Public Class ExportOptions
    End Class

End Namespace
