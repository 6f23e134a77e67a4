''' <summary>
''' Orders found files by their full paths, as the file system names them, case ignored.
''' </summary>
Public Class PathComparer
    Implements IComparer(Of LaunchMe.SearchFile)

    Public Function Compare(ByVal x As LaunchMe.SearchFile, ByVal y As LaunchMe.SearchFile) As Integer Implements IComparer(Of LaunchMe.SearchFile).Compare
        Return String.Compare(x.FullPath, y.FullPath, True)
    End Function
End Class
