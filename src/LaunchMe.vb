' Finds files by name in a set of configured directories and can keep the full file list in a
' cache file next to the application. Settings are loaded first. Then, if caching is on, GetCache
' fills CacheList from the cache file or builds it through CreateCache. BaseSearch either filters
' CacheList or scans the disk directly with file patterns. Both paths put names starting with the
' text ahead of names that only contain it. ReloadFiles rebuilds the list on a thread and replaces
' CacheList when it is done.
Imports System.IO
Imports System.Threading

Public Class LaunchMe
    ''' <summary>
    ''' Name of the cache file, combined with the directory from Settings.GetAppPath; the file holds
    ''' one full path per line.
    ''' </summary>
    Private CacheFileName As String = "SciLorsCache"
    ''' <summary>
    ''' Stays Nothing until GetCache or ReloadFiles fills it; once it is set, GetCache returns it as
    ''' is, and ReloadFiles replaces the reference whole.
    ''' </summary>
    Public CacheList As List(Of SearchFile)
    ''' <summary>
    ''' Field initializers run before the constructor body, so the settings are already loaded from
    ''' config.xml when New checks UseCache.
    ''' </summary>
    Public Config As New Settings
    ''' <summary>
    ''' Created unstarted here; each time GetCache loads from the cache file with BackgroundCaching
    ''' on, it replaces this with a new below-normal thread.
    ''' </summary>
    Public CacheThread As New Thread(AddressOf ReloadFiles)
    ''' <summary>
    ''' One configured search root: the extensions to collect there and whether its subdirectories
    ''' are walked too.
    ''' </summary>
    Public Structure DirListEntry
        Public FullPath As String
        Public BaseExtensions As List(Of String)
        Public SearchSubDirs As Boolean
        Public Sub New(ByVal myFullPath As String, ByVal myBaseExtensions As List(Of String), ByVal mySearchSubDirs As Boolean)
            FullPath = myFullPath
            BaseExtensions = myBaseExtensions
            SearchSubDirs = mySearchSubDirs
        End Sub
        Public Overrides Function ToString() As String
            Return FullPath
        End Function
    End Structure
    ''' <summary>
    ''' One found file. Being a structure, it compares by field values, so List.Contains treats two
    ''' entries with the same full path as duplicates; ToString shows only the name.
    ''' </summary>
    Public Structure SearchFile
        Public FullPath As String
        Public FileName As String
        Public Sub New(ByVal myFullPath As String)
            FullPath = myFullPath
            FileName = Path.GetFileName(myFullPath)
        End Sub
        Public Overrides Function ToString() As String
            Return FileName
        End Function
    End Structure
    ''' <summary>
    ''' Without UseCache the list is left Nothing, and BaseSearch scans the disk on each call.
    ''' </summary>
    Public Sub New()
        If Config.UseCache Then CacheList = GetCache()
    End Sub
    ''' <summary>
    ''' Removes invalid path characters and each separator so the text can be used inside a file
    ''' pattern; on Windows "C:\Tools" becomes "CTools". Nothing is returned unchanged.
    ''' </summary>
    Public Shared Function StripIllegalFileName(ByVal myString As String) As String
        If Not myString Is Nothing Then
            For Each c As Char In System.IO.Path.GetInvalidPathChars
                myString = myString.Replace(c, "")
            Next
            myString = myString.Replace(System.IO.Path.AltDirectorySeparatorChar, "")
            myString = myString.Replace(System.IO.Path.DirectorySeparatorChar, "")
            myString = myString.Replace(System.IO.Path.PathSeparator, "")
            myString = myString.Replace(System.IO.Path.VolumeSeparatorChar, "")
        End If
        Return myString
    End Function
    ''' <summary>
    ''' Builds the list fresh from disk, sorts it, and overwrites the cache file with it, so the
    ''' file matches the last build.
    ''' </summary>
    Private Function CreateCache() As List(Of SearchFile)
        Dim myCacheList As New List(Of SearchFile)
        For Each sDir As DirListEntry In Config.SearchDirectories
            If Directory.Exists(sDir.FullPath) Then
                Dim mySearchDirs As New List(Of String)
                mySearchDirs.Add(sDir.FullPath)
                If (sDir.SearchSubDirs = True) Then
                    ' Breadth-first walk: the list grows while i runs over it, so each newly found
                    ' subdirectory is visited in turn; the Contains check keeps a path from being
                    ' queued twice.
                    Dim i As Integer = 0
                    Do While i < mySearchDirs.Count
                        Dim currentDirInfo As New System.IO.DirectoryInfo(mySearchDirs(i))
                        For Each subDirInfo In currentDirInfo.GetDirectories()
                            If Not mySearchDirs.Contains(subDirInfo.FullName) Then
                                mySearchDirs.Add(subDirInfo.FullName)
                            End If
                        Next
                        i += 1
                    Loop
                End If
                For Each searchDir As String In mySearchDirs
                    Dim searchDirInfo As New System.IO.DirectoryInfo(searchDir)
                    For Each ext As String In sDir.BaseExtensions
                        ' An extension ".lnk" gives the pattern "*.lnk". A file found under more
                        ' than one root or by more than one extension is added once.
                        For Each foundFile As System.IO.FileInfo In searchDirInfo.GetFiles("*" & ext)
                            Dim sfile As New SearchFile(foundFile.FullName)
                            If Not myCacheList.Contains(sfile) Then myCacheList.Add(sfile)
                        Next
                    Next
                Next
            End If
        Next
        'sort and cache
        myCacheList.Sort(New PathComparer)
        ' False overwrites any old file; UTF-16 matches the encoding GetCache reads with.
        Dim cacheWriter As New IO.StreamWriter(Path.Combine(Settings.GetAppPath, CacheFileName), False, System.Text.Encoding.Unicode)
        For Each sfile As SearchFile In myCacheList
            cacheWriter.WriteLine(sfile.FullPath)
        Next
        cacheWriter.Flush()
        cacheWriter.Close()
        Return myCacheList
    End Function
    ''' <summary>
    ''' Entry point of CacheThread; CacheList keeps the old list until CreateCache has finished and
    ''' returned the new one.
    ''' </summary>
    Public Sub ReloadFiles()
        CacheList = CreateCache()
    End Sub
    Public Function GetCache() As List(Of SearchFile)
        'If filecache exists, take cachelist
        'Else rebuild filelist

        Dim myCacheList As New List(Of SearchFile)
        ' Once loaded, later calls, including each BaseSearch, reuse the list in memory without
        ' reading the disk.
        If Not CacheList Is Nothing Then Return CacheList
        ' A stored cache is used at once and then refreshed in the background; only when no cache
        ' file exists does the caller wait for a full disk scan.
        If File.Exists(Path.Combine(Settings.GetAppPath, CacheFileName)) Then
            Windows.Forms.Cursor.Current = Cursors.WaitCursor
            Dim cacheReader As New IO.StreamReader(Path.Combine(Settings.GetAppPath, CacheFileName), System.Text.Encoding.Unicode)
            Do Until cacheReader.EndOfStream
                ' Only full paths are stored; the file name is derived again from each line.
                Dim myfile As New SearchFile(cacheReader.ReadLine)
                myCacheList.Add(myfile)
            Loop
            cacheReader.Close()
            Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
            CacheList = myCacheList
            If Config.BackgroundCaching Then
                ' The old thread is aborted before a new one is started, so CacheThread refers
                ' only to the newest rebuild.
                CacheThread.Abort()
                CacheThread = New Thread(AddressOf ReloadFiles)
                CacheThread.Priority = ThreadPriority.BelowNormal
                CacheThread.Start()
            End If
        Else
            Windows.Forms.MessageBox.Show("Initial Cache is created, please have patience")
            Windows.Forms.Cursor.Current = Cursors.WaitCursor
            CacheList = CreateCache()
            Windows.Forms.Cursor.Current = Cursors.Default
        End If
        Return CacheList
    End Function
    ''' <summary>
    ''' Returns files whose names contain the text, with names starting with it first; the cached
    ''' path compares without regard to case. Text that is empty after cleaning gives an empty list.
    ''' </summary>
    Public Function BaseSearch(ByVal SearchString As String) As List(Of SearchFile)
        Dim mySearchResult As New List(Of SearchFile)
        Dim myresindex As Integer
        SearchString = StripIllegalFileName(SearchString)
        If SearchString = "" Then Return mySearchResult
        If Config.UseCache Then
            ' The names are lowered below, so the text is lowered too.
            SearchString = SearchString.ToLower
            For Each sfile As SearchFile In GetCache()
                'Search Filename
                Dim lowerName As String = sfile.FileName.ToLower
                ' Prefix matches are inserted at myresindex, which counts them, so they stay ahead
                ' of the appended substring matches and keep cache order among themselves. For
                ' "note", "notepad.lnk" goes to the front and "onenote.lnk" to the end.
                If lowerName.StartsWith(SearchString) Then
                    mySearchResult.Insert(myresindex, sfile)
                    myresindex += 1
                ElseIf lowerName.Contains(SearchString) Then
                    mySearchResult.Add(sfile)
                End If
            Next
        Else
            For Each sDir As DirListEntry In Config.SearchDirectories
                If Directory.Exists(sDir.FullPath) Then
                    Dim mySearchDirs As New List(Of String)
                    mySearchDirs.Add(sDir.FullPath)
                    If (sDir.SearchSubDirs = True) Then
                        Dim i As Integer = 0
                        Do While i < mySearchDirs.Count
                            Dim currentDirInfo As New System.IO.DirectoryInfo(mySearchDirs(i))
                            For Each subDirInfo In currentDirInfo.GetDirectories()
                                If Not mySearchDirs.Contains(subDirInfo.FullName) Then
                                    mySearchDirs.Add(subDirInfo.FullName)
                                End If
                            Next
                            i += 1
                        Loop
                    End If
                    For Each searchDir As String In mySearchDirs
                        Dim searchDirInfo As New System.IO.DirectoryInfo(searchDir)
                        For Each ext As String In sDir.BaseExtensions
                            ' With "note" and ".exe" the pattern is "note*.exe", which finds names
                            ' starting with the text.
                            For Each foundFile As System.IO.FileInfo In searchDirInfo.GetFiles(SearchString & "*" & ext)
                                Dim sfile As New SearchFile(foundFile.FullName)
                                If Not mySearchResult.Contains(sfile) Then
                                    mySearchResult.Insert(myresindex, sfile)
                                    myresindex += 1
                                End If
                            Next
                            ' "*?note*.exe" needs at least one character before the text, so it
                            ' finds names containing it further in; the Contains check also drops
                            ' files already found.
                            For Each foundFile As System.IO.FileInfo In searchDirInfo.GetFiles("*?" & SearchString & "*" & ext)
                                Dim sfile As New SearchFile(foundFile.FullName)
                                If Not mySearchResult.Contains(sfile) Then
                                    mySearchResult.Add(sfile)
                                End If
                            Next
                        Next
                    Next
                End If
            Next
            ' Only the prefix block, positions 0 up to myresindex, is sorted; substring matches
            ' stay in the order they were found.
            mySearchResult.Sort(0, myresindex, New PathComparer)
        End If
        Return mySearchResult

    End Function

End Class
