Imports System.Xml.Linq

''' <summary>
''' One test a job, each through the launcher as the program opens it.
''' </summary>
Public Class JobTests

    <Fact>
    Public Sub Start_FirstStartWritesTheDefaultsAndBuildsTheCache()
        ' The program's own entry point is run below, so the forms an earlier test left open are
        ' closed and config.xml and the cache are deleted first; this makes the start a first
        ' start.
        CloseLeftovers()
        ResetProgramFiles()
        Dim title As String = Nothing
        ' The Answerer clicks OK on the first start's message, and the closer ends the run by
        ' closing the main window once it is visible and its theLaunchMe is set. The title is read
        ' just before that close.
        Using box As New Answerer("OK"), closer As New Timer With {.Interval = 100}
            AddHandler closer.Tick, Sub()
                                        Dim launcher = Application.OpenForms.OfType(Of frmLaunchMe).FirstOrDefault
                                        If launcher Is Nothing OrElse launcher.theLaunchMe Is Nothing OrElse Not launcher.Visible Then Return
                                        title = launcher.Text
                                        launcher.Close()
                                    End Sub
            closer.Start()
            GetType(frmLaunchMe).Assembly.EntryPoint.Invoke(Nothing, Nothing)
            ' Single fails on no box or on more than one, so the first start must show exactly
            ' this one message.
            Assert.StartsWith("Initial Cache is created", box.Said.Single)
        End Using
        Assert.Equal("BelbeNo's LaunchMe - v0.2.5", title)
        Dim general = XDocument.Load(ConfigFile).Root.Element("GeneralConfig")
        Assert.Equal("true", general.Element("UseCache").Value)
        Assert.Equal("true", general.Element("BackgroundCaching").Value)
        Assert.True(File.Exists(CacheFile))
    End Sub

    <Fact>
    Public Sub Search_WithTheCache_ListsNamesThatStartWithTheTextFirst()
        Configure(True, False, MakeFolder("notwork.exe", "Word.exe", "word.txt"))
        Dim launcher = StartLauncher()
        launcher.txtSearch.Text = "wO"
        ' Only ".exe" is configured, so word.txt is left out. Matching ignores case: Word.exe
        ' starts with "wO" and comes first, and notwork.exe only contains it.
        Assert.Equal({"Word.exe", "notwork.exe"}, Names(launcher.lstResults.Items))
        launcher.txtSearch.Text = "/:"
        ' "/:" holds only characters that StripIllegalFileName removes, so nothing is left to
        ' search for and nothing is listed.
        Assert.Empty(launcher.lstResults.Items)
    End Sub

    <Fact>
    Public Sub Search_WithoutTheCache_WalksTheFoldersAndSortsThePrefixBlock()
        Dim folder = MakeFolder("wobble.exe", "notwork.exe")
        Configure(False, False, folder)
        Dim launcher = StartLauncher()
        ' Added after the launcher started, yet found: without the cache the folders are walked at
        ' search time, sub-folders included.
        AddProgram(folder, "sub/word.exe")
        launcher.txtSearch.Text = "wo"
        ' Both word.exe and wobble.exe start with "wo". The expected order is that of full paths,
        ' case ignored: "…/sub/word.exe" comes before "…/wobble.exe" because 's' sorts before 'w',
        ' though by name alone wobble would come first.
        Assert.Equal({"word.exe", "wobble.exe", "notwork.exe"}, Names(launcher.lstResults.Items))
    End Sub

    <Fact>
    Public Sub Run_StartsTheSelectedFileAndClosesTheLauncher()
        Dim folder = MakeFolder("word.exe")
        Configure(True, False, folder)
        Dim launcher = StartLauncher()
        launcher.txtSearch.Text = "word"
        launcher.mniRun.PerformClick()
        ' word.exe is the only match, so it is the one run. StartedProgram waits up to 100 × 50 ms
        ' for it to write started.txt.
        Assert.Equal(Path.Combine(folder, "word.exe"), StartedProgram(folder))
        Assert.True(launcher.IsDisposed)
    End Sub

    <Fact>
    Public Sub Caching_TogglesAreSavedAtOnceAndTheCacheItemsFollowUseCache()
        Configure(True, False)
        Dim launcher = StartLauncher()
        launcher.mniUseCache.PerformClick()
        ' A fresh Settings reads config.xml, so this shows that the click saved at once.
        Assert.False(New Settings().UseCache)
        Assert.False(launcher.mniBackgroundCaching.Enabled)
        Assert.False(launcher.mniRefreshCache.Enabled)
        launcher.mniUseCache.PerformClick()
        Assert.True(launcher.mniBackgroundCaching.Enabled)
        Assert.True(launcher.mniRefreshCache.Enabled)
        launcher.mniBackgroundCaching.PerformClick()
        Assert.True(launcher.mniBackgroundCaching.Checked)
        Assert.True(New Settings().BackgroundCaching)
    End Sub

    <Fact>
    Public Sub ManualCacheRefresh_RebuildsTheListAndTheCacheFile()
        Dim folder = MakeFolder("word.exe")
        Configure(True, False, folder)
        Dim launcher = StartLauncher()
        AddProgram(folder, "wobble.exe")
        Using New Answerer("OK")
            ' wobble.exe is not in the cache until this refresh. The Answerer dismisses the box
            ' that the refresh shows.
            launcher.mniRefreshCache.PerformClick()
        End Using
        launcher.txtSearch.Text = "wobble"
        Assert.Equal({"wobble.exe"}, Names(launcher.lstResults.Items))
        ' The cache file is read as Unicode, one full path a line.
        Assert.Contains(Path.Combine(folder, "wobble.exe"), File.ReadAllLines(CacheFile, Text.Encoding.Unicode))
    End Sub

    ''' <summary>
    ''' Taps the named entry of the folder list, as a user does.
    ''' </summary>
    Private Shared Sub Tap(ByVal dirList As frmDirList, ByVal name As String)
        ' OnItemActivate is protected, so it is called by reflection. The focused item is set
        ' first as the entry being activated.
        dirList.lstDirectory.FocusedItem = dirList.lstDirectory.Items.Cast(Of ListViewItem).Single(Function(item) item.Text = name)
        dirList.lstDirectory.GetType.GetMethod("OnItemActivate", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(dirList.lstDirectory, {EventArgs.Empty})
    End Sub

    <Fact>
    Public Sub SelectDirectories_AddsABrowsedFolderAndCloseAndSaveRebuildsTheList()
        Dim folder = MakeFolder("sub/word.exe", "sub/word.sh")
        Configure(True, True)
        Dim launcher = StartLauncher()
        launcher.mniSelectDirectories.PerformClick()
        Dim dirList = DefaultForms.frmDirList
        Dim parts = folder.Split({"/"c}, StringSplitOptions.RemoveEmptyEntries)
        ' The folder list opens at the root, where the first part of the temp path is listed.
        ' Entering it and going back checks the root listing.
        Tap(dirList, parts(0))
        Tap(dirList, "[..]")
        ' Back at the root, which has no parent; the folders are listed in alphabetical order.
        Dim atRoot = dirList.lstDirectory.Items.Cast(Of ListViewItem).Select(Function(item) item.Text).ToList
        Assert.DoesNotContain("[..]", atRoot)
        Assert.Equal(atRoot.OrderBy(Function(folderName) folderName, System.StringComparer.CurrentCultureIgnoreCase), atRoot)
        ' This walks down to the made folder, into sub and back up with "[..]", so the folder
        ' added next is the made one itself.
        For Each part In parts.Concat({"sub", "[..]"})
            Tap(dirList, part)
        Next
        dirList.mniAdd.PerformClick()
        Using New Answerer("OK", ".sh")
            ' The Answerer types ".sh" into the box that asks for an extension.
            dirList.btnAddExtension.PerformClick()
        End Using
        dirList.chkSubDirs.CheckState = CheckState.Checked
        dirList.mniCloseSave.PerformClick()
        ' Configure turned background caching on, so Close and Save rebuilds the list on
        ' CacheThread; Join waits for it before searching.
        launcher.theLaunchMe.CacheThread.Join()
        launcher.txtSearch.Text = "word"
        ' word.sh is found only because of the added extension, and both files are found only
        ' because sub-folders are searched.
        Assert.Equal({"word.exe", "word.sh"}, Names(launcher.lstResults.Items))
        Dim saved = New Settings().SearchDirectories.Single
        Assert.Equal(folder, saved.FullPath)
        Assert.True(saved.SearchSubDirs)
    End Sub

    <Fact>
    Public Sub SelectDirectories_RemovesOnlyOnYesAndCloseAndDismissSavesNothing()
        Dim folder = MakeFolder()
        Configure(True, False, folder)
        StartLauncher().mniSelectDirectories.PerformClick()
        Dim dirList = DefaultForms.frmDirList
        Using New Answerer("No")
            dirList.btnRemoveExtension.PerformClick()
        End Using
        Assert.Equal({".exe"}, Names(dirList.cmbKnownExtensions.Items))
        Using New Answerer("Yes")
            dirList.btnRemoveExtension.PerformClick()
            dirList.btnRemoveDir.PerformClick()
        End Using
        Assert.Empty(dirList.cmbKnownExtensions.Items)
        Assert.Empty(dirList.cmbKnownDirs.Items)
        ' Closing with dismiss discards the removals, so config.xml still holds the folder.
        dirList.mniCloseDismiss.PerformClick()
        Assert.Equal(folder, New Settings().SearchDirectories.Single.FullPath)
    End Sub

    <Fact>
    Public Sub CheckForUpdates_ShowsTheAnswerOfTheUpdateAddress()
        Dim folder = MakeFolder()
        File.WriteAllText(Path.Combine(folder, "launchme"), "v0.3.0")
        ' checkVersion appends the program's name straight onto this address, so the trailing "/"
        ' is what makes it point at the "launchme" file in the folder.
        Environment.SetEnvironmentVariable("SCILORS_UPDATE_URL", New Uri(folder & "/").AbsoluteUri)
        Configure(True, False)
        Using box As New Answerer("OK")
            StartLauncher().mniCheckForUpdates.PerformClick()
            ' "v0.3.0" is newer than the running v0.2.5, so the message names it.
            Assert.Contains("v0.3.0", box.Said.Single)
        End Using
    End Sub

    <Fact>
    Public Sub InputPanel_ShownWithTheSearchBoxFocusedAndTheListFitsAboveIt()
        Configure(True, False)
        Dim launcher = StartLauncher()
        launcher.txtSearch.Focus()
        Application.DoEvents()
        Assert.True(launcher.SIP.Enabled)
        ' The list's bottom in screen terms must not reach the panel's top edge, which lies at the
        ' screen's bottom minus the panel's height.
        Assert.True(launcher.Top + launcher.lstResults.Bottom <= launcher.SIP.Bounds.Y)
        Dim heightAbovePanel = launcher.lstResults.Height
        launcher.lstResults.Focus()
        Application.DoEvents()
        Assert.False(launcher.SIP.Enabled)
        ' With the panel hidden, the list is given back the height it had ceded.
        Assert.True(launcher.lstResults.Height > heightAbovePanel)
    End Sub

    <Fact>
    Public Sub Exit_ClosesTheLauncherAndTheDirectoryForm()
        Configure(True, False)
        Dim launcher = StartLauncher()
        launcher.mniSelectDirectories.PerformClick()
        Dim dirList = DefaultForms.frmDirList
        launcher.mniExit.PerformClick()
        Assert.True(launcher.IsDisposed)
        ' Exit also disposes the folder form that was left open.
        Assert.True(dirList.IsDisposed)
    End Sub
End Class
