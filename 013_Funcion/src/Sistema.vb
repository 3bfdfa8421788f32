''' <summary>
''' Reports the folder or file name of either the assembly that calls these methods or the assembly
''' holding this class, optionally with a trailing backslash or the full path.
''' </summary>
Public Class Sistema

#Region "Ruta de Acceso"
    Function AppPath(Optional ByVal backSlash As Boolean = False) As String
        ' GetCallingAssembly resolves to the caller's assembly, so a program referencing this
        ' library gets its own folder, not the library's.
        Dim path As String = System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetCallingAssembly.Location)
        ' GetDirectoryName returns no trailing separator, so the flag adds one for plain
        ' concatenation.
        If backSlash Then path = path & "\"
        Return path
    End Function

    Function AppExeName(Optional ByVal fullPath As Boolean = False) As String
        Dim path As String = System.Reflection.Assembly.GetCallingAssembly.Location
        Dim info As New System.IO.FileInfo(path)
        If fullPath Then
            path = info.FullName
        Else
            path = info.Name
        End If
        Return path
    End Function

    Function DLLPath(Optional ByVal backSlash As Boolean = False) As String
        ' GetExecutingAssembly is the assembly containing this code, so this yields the library's
        ' own location whoever calls it.
        Dim path As String = System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly.Location)
        If backSlash Then path = path & "\"
        Return path
    End Function

    Function DLLName(Optional ByVal fullPath As Boolean = False) As String
        Dim path As String = System.Reflection.Assembly.GetExecutingAssembly.Location
        Dim info As New System.IO.FileInfo(path)
        If fullPath Then
            path = info.FullName
        Else
            path = info.Name
        End If
        Return path
    End Function
#End Region

End Class
