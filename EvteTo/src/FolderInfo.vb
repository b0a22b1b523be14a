' Write access and file-system virtualization of a folder.
Friend Class FolderInfo
    Private ReadOnly _path As String
    Public Sub New(ByVal path As String)
        _path = path
    End Sub
    Public Function HasWriteAccess() As Boolean
        Dim probe As String = IO.Path.Combine(_path, IO.Path.GetRandomFileName())
        Try
            IO.File.WriteAllText(probe, String.Empty)
            IO.File.Delete(probe)
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
    ' Writes to a protected folder are redirected to the user's VirtualStore copy of it.
    Public Function IsVirtualized() As Boolean
        Dim full As String = IO.Path.GetFullPath(_path)
        Dim store As String = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "VirtualStore")
        Return IO.Directory.Exists(IO.Path.Combine(store, full.Substring(IO.Path.GetPathRoot(full).Length)))
    End Function
    Public Overrides Function ToString() As String
        Return _path
    End Function
End Class
