' Holds the search settings and keeps them in config.xml in the application directory. The
' constructor calls Load, which sets the general defaults and then reads the file section by
' section. A section that fails to read falls back to defaults, and the result is written back
' through Save. Save writes the elements Load reads, so a saved file loads back to the same
' values.
Imports System.Xml.Linq

Public Class Settings
    Const SettingsFileName = "config.xml"
    Public SearchDirectories As List(Of LaunchMe.DirListEntry)
    Public UseCache As Boolean
    Public BackgroundCaching As Boolean
    Public Sub New()
        Load()
    End Sub

    ''' <summary>
    ''' The default roots are the Start Menu with its subdirectories and "\Windows" on the current
    ''' drive without them; both entries share one extension list instance.
    ''' </summary>
    Private Sub SetSearchDirDefaults()
        Dim myBaseExtensions As New List(Of String)

        With myBaseExtensions
            .Add(".lnk")
            .Add(".exe")
        End With

        SearchDirectories = New List(Of LaunchMe.DirListEntry)
        With SearchDirectories
            .Add(New LaunchMe.DirListEntry(Environment.GetFolderPath(Environment.SpecialFolder.StartMenu), myBaseExtensions, True))
            .Add(New LaunchMe.DirListEntry("\Windows", myBaseExtensions, False))
        End With
    End Sub

    Private Sub SetConfigDefaults()
        UseCache = True
        BackgroundCaching = True
    End Sub

    Public Sub Load()
        ' Set by any failed section, so the file is rewritten with what was read plus defaults.
        Dim SaveDefaults As Boolean = False
        SetConfigDefaults()
        Try
            Dim cFile As XDocument = XDocument.Load(IO.Path.Combine(GetAppPath(), SettingsFileName))

            'general
            Try
                With cFile.Root.Element("GeneralConfig")
                    ' A missing element or text that is not a boolean throws here. If UseCache was
                    ' read before BackgroundCaching failed, UseCache keeps the value read and only
                    ' BackgroundCaching stays at its default.
                    UseCache = .Element("UseCache")
                    BackgroundCaching = .Element("BackgroundCaching")
                End With
            Catch
                SaveDefaults = True
            End Try
            'searchdirs
            Try
                ' An error in any directory entry discards the entries read so far, and the
                ' defaults are used instead.
                SearchDirectories = New List(Of LaunchMe.DirListEntry)
                Dim myDirEntry As LaunchMe.DirListEntry
                ' Every child of SearchDirectories counts as an entry, whatever its name.
                For Each dirElement As XElement In cFile.Root.Element("SearchDirectories").Elements

                    myDirEntry.FullPath = dirElement.Element("BasePath").Value

                    ' A new list for each entry, so entries don't share extensions even though
                    ' myDirEntry is reused.
                    myDirEntry.BaseExtensions = New List(Of String)
                    For Each extElement As XElement In dirElement.Element("Extensions").Elements
                        myDirEntry.BaseExtensions.Add(extElement.Value)
                    Next

                    myDirEntry.SearchSubDirs = dirElement.Element("SearchSubDirs")

                    SearchDirectories.Add(New LaunchMe.DirListEntry(myDirEntry.FullPath, myDirEntry.BaseExtensions, myDirEntry.SearchSubDirs))

                Next
            Catch
                SetSearchDirDefaults()
                SaveDefaults = True
            End Try
        Catch
            ' Reached when the file is missing or is not valid XML; the general settings keep the
            ' defaults set above.
            SetSearchDirDefaults()
            SaveDefaults = True
        End Try
        If SaveDefaults Then Save()
    End Sub

    Public Sub Save()
        ' Layout: the root holds GeneralConfig, with UseCache and BackgroundCaching, and
        ' SearchDirectories, with one Directory per entry holding BasePath, Extensions of Name
        ' elements, and SearchSubDirs.
        Dim mySettingsDoc As New XDocument(New XElement("RenreRenSettings"))

        'general config
        Dim elemGeneralCfg As New XElement("GeneralConfig")
        Dim elemSearchDirs As New XElement("SearchDirectories")
        elemGeneralCfg.Add(New XElement("UseCache", UseCache))
        elemGeneralCfg.Add(New XElement("BackgroundCaching", BackgroundCaching))

        'searchdirs
        For Each sDir In SearchDirectories
            Dim elemsDir As New XElement("Directory")
            Dim elemBasePath As New XElement("BasePath", sDir.FullPath)

            Dim elemExtensions As New XElement("Extensions")

            Dim elemSearchSubDirs As New XElement("SearchSubDirs", sDir.SearchSubDirs)

            For Each baseExt In sDir.BaseExtensions
                elemExtensions.Add(New XElement("Name", baseExt))
            Next

            elemsDir.Add(elemBasePath)
            elemsDir.Add(elemExtensions)
            elemsDir.Add(elemSearchSubDirs)
            elemSearchDirs.Add(elemsDir)
        Next

        mySettingsDoc.Root.Add(elemGeneralCfg)
        mySettingsDoc.Root.Add(elemSearchDirs)
        ' Only a missing write permission is ignored, which leaves the settings in memory only;
        ' other errors reach the caller.
        Try
            mySettingsDoc.Save(IO.Path.Combine(GetAppPath(), SettingsFileName))
        Catch ex As System.UnauthorizedAccessException
        End Try

    End Sub
    ''' <summary>
    ''' Shared, so LaunchMe also places its cache file in this directory.
    ''' </summary>
    Public Shared Function GetAppPath() As String
        Dim myAppPath As String = IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly.GetName.CodeBase)
        ' A leading "file:" is cut off so the result can be combined as a plain path: "file:\C:\x"
        ' gives "C:\x" on Windows, "file:/x" gives "/x" on Unix.
        If myAppPath.StartsWith("file:") Then myAppPath = myAppPath.Substring(5).TrimStart("\"c)
        Return myAppPath
    End Function
End Class
