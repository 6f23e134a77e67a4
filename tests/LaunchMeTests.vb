''' <summary>
''' The rules that the searches rest on: the typed text made safe, and the cache.
''' </summary>
Public Class LaunchMeTests

    <Fact>
    Public Sub StripIllegalFileName_RemovesSeparatorsAndInvalidCharacters()
        ' The slash, the colon and the NUL are all dropped, so only "abc" remains; Nothing comes
        ' back as Nothing.
        Assert.Equal("abc", LaunchMe.StripIllegalFileName("a/b:" & ChrW(0) & "c"))
        Assert.Null(LaunchMe.StripIllegalFileName(Nothing))
    End Sub

    <Fact>
    Public Sub ReloadFiles_WalksSubFoldersOnlyWhereAskedAndListsAFileOnce()
        Dim folder = MakeFolder("A/a.exe", "A/sub/hidden.exe", "B/b.exe", "B/sub/deep.exe")
        ' With no folders given, this only writes a fresh config.xml; the entries are set below in
        ' memory.
        Configure(False, False)
        Dim launcher As New LaunchMe
        Dim exe As New List(Of String) From {".exe"}
        launcher.Config.SearchDirectories = New List(Of LaunchMe.DirListEntry) From {
            New LaunchMe.DirListEntry(Path.Combine(folder, "A"), exe, False),
            New LaunchMe.DirListEntry(Path.Combine(folder, "B"), exe, True),
            New LaunchMe.DirListEntry(Path.Combine(folder, "B/sub"), exe, False)}
        launcher.ReloadFiles()
        ' A is not searched deeper, so hidden.exe is missing. deep.exe is reached from B and from
        ' B/sub, yet is listed once.
        Assert.Equal({"a.exe", "b.exe", "deep.exe"}, Names(launcher.CacheList))
    End Sub

    <Fact>
    Public Sub GetCache_ReadsTheCacheFileThenRebuildsItInTheBackground()
        Dim folder = MakeFolder("word.exe")
        Configure(True, False, folder)
        AddProgram(folder, "wobble.exe")
        Dim launcher As New LaunchMe
        ' The constructor reads the cache file that Configure built, before wobble.exe was added.
        Assert.Equal({"word.exe"}, Names(launcher.CacheList))
        launcher.Config.BackgroundCaching = True
        launcher.CacheList = Nothing
        launcher.GetCache()
        launcher.CacheThread.Join()
        Assert.Equal({"wobble.exe", "word.exe"}, Names(launcher.CacheList))
        ' The rebuilt cache file holds one line a file, two here.
        Assert.Equal(2, File.ReadAllLines(CacheFile, Text.Encoding.Unicode).Length)
    End Sub
End Class
