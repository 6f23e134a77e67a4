Imports System.Xml.Linq

''' <summary>
''' How config.xml is read and written.
''' </summary>
Public Class SettingsTests

    <Fact>
    Public Sub Load_WithNoFile_WritesTheDefaults()
        ResetProgramFiles()
        Dim config As New Settings
        Assert.True(config.UseCache)
        Assert.True(config.BackgroundCaching)
        ' Index 1 is the second default entry.
        Assert.Equal("\Windows", config.SearchDirectories(1).FullPath)
        Assert.Equal({".lnk", ".exe"}, config.SearchDirectories(1).BaseExtensions)
        Assert.True(File.Exists(ConfigFile))
    End Sub

    ''' <summary>
    ''' Writes config.xml with the given GeneralConfig and one Directory.
    ''' </summary>
    Private Shared Sub WriteConfig(ByVal general As XElement, ByVal directory As XElement)
        ResetProgramFiles()
        Call New XDocument(New XElement("RenreRenSettings", general, New XElement("SearchDirectories", directory))).Save(ConfigFile)
    End Sub

    Private Shared ReadOnly GoodDirectory As New XElement("Directory", New XElement("BasePath", "/apps"),
        New XElement("Extensions", New XElement("Name", ".sh")), New XElement("SearchSubDirs", "true"))

    <Fact>
    Public Sub Load_ABrokenGeneralConfig_KeepsWhatWasReadAndRewritesTheFile()
        ' "maybe" is not a Boolean, so BackgroundCaching keeps its default of true. The UseCache
        ' that was read before it is kept.
        WriteConfig(New XElement("GeneralConfig", New XElement("UseCache", "false"), New XElement("BackgroundCaching", "maybe")), GoodDirectory)
        Dim config As New Settings
        Assert.False(config.UseCache)
        Assert.True(config.BackgroundCaching)
        Assert.Equal("/apps", config.SearchDirectories.Single.FullPath)
        ' After a broken read, the file is rewritten with the values that were kept.
        Assert.Equal("true", XDocument.Load(ConfigFile).Root.Element("GeneralConfig").Element("BackgroundCaching").Value)
    End Sub

    <Fact>
    Public Sub Load_ABrokenDirectory_PutsBackTheDefaultDirectories()
        ' This Directory lacks Extensions and SearchSubDirs, so it counts as broken.
        WriteConfig(New XElement("GeneralConfig", New XElement("UseCache", "false"), New XElement("BackgroundCaching", "false")),
                    New XElement("Directory", New XElement("BasePath", "/apps")))
        Dim config As New Settings
        Assert.False(config.UseCache)
        Assert.Equal("\Windows", config.SearchDirectories(1).FullPath)
        ' The rewritten file holds the two default directories in place of the broken one.
        Assert.Equal(2, XDocument.Load(ConfigFile).Root.Element("SearchDirectories").Elements.Count)
    End Sub

    <Fact>
    Public Sub SaveThenLoad_GivesBackEveryEntry()
        WriteConfig(New XElement("GeneralConfig", New XElement("UseCache", "false"), New XElement("BackgroundCaching", "false")), GoodDirectory)
        Dim saved As New Settings
        saved.SearchDirectories.Add(New LaunchMe.DirListEntry("/more", New List(Of String) From {".exe", ".com"}, False))
        saved.Save()
        Dim loaded As New Settings
        Assert.False(loaded.UseCache)
        Assert.False(loaded.BackgroundCaching)
        ' Each entry is written as path, extensions joined by ",", and SearchSubDirs, whose
        ' Boolean text is "True" or "False". The entries come back in the order they were saved.
        Assert.Equal({"/apps:.sh:True", "/more:.exe,.com:False"},
                     loaded.SearchDirectories.Select(Function(entry) entry.FullPath & ":" & String.Join(",", entry.BaseExtensions) & ":" & entry.SearchSubDirs))
    End Sub
End Class
