''' <summary>
''' Orders folder names alphabetically, case ignored.
''' </summary>
Public Class StringComparer
    Implements IComparer(Of String)

    Public Function Compare(ByVal x As String, ByVal y As String) As Integer Implements IComparer(Of String).Compare
        Return String.Compare(x, y, True)
    End Function
End Class
