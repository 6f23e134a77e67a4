' Lets the user browse the file system and edit the list of search directories, each with its own
' extensions and a subdirectory flag. Load copies the configured directories into cmbKnownDirs.
' Every edit works on those combo entries and the cmbKnownExtensions box until Close and Save
' rebuilds Config.SearchDirectories, saves it and rebuilds the launcher cache. Browsing keeps the
' current path in CurrentDir, and SetDirList redraws lstDirectory from it. The Add menu then
' registers that path. AllowCheckFunction stops programmatic checkbox changes from being treated
' as user edits.
Partial Public Class frmDirList
    ''' <summary>
    ''' Browsing starts at the file system root. Every navigation step replaces this path, and the
    ''' Add menu records it as a new search directory.
    ''' </summary>
    Private CurrentDir As String = "\"
    ''' <summary>
    ''' This text is shown as the first list entry below the root. ItemActivate compares the
    ''' activated item's text against it to decide whether to go up instead of down.
    ''' </summary>
    Private BackDir As String = "[..]"
    ''' <summary>
    ''' While this is False, chkSubDirs_CheckStateChanged ignores the change. It is cleared only
    ''' around code that sets the checkbox to mirror the selected entry.
    ''' </summary>
    Private AllowCheckFunction As Boolean = True

    Sub frmDirList_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' The path is reset on each load, so browsing always opens at the root.
        CurrentDir = "\"
        lblCurrentDir.Text = CurrentDir
        SetDirList()

        With cmbKnownDirs
            .BeginUpdate()
            .Items.Clear()
            Dim de As LaunchMe.DirListEntry
            For Each de In frmLaunchMe.theLaunchMe.Config.SearchDirectories
                ' The box gets its own copy of the extensions, so Close and Dismiss leaves the
                ' settings as they were.
                de.BaseExtensions = New List(Of String)(de.BaseExtensions)
                .Items.Add(de)
            Next
            If cmbKnownDirs.Items.Count > 0 Then
                cmbKnownDirs.SelectedIndex = 0
            End If

            .EndUpdate()
        End With
    End Sub

    ''' <summary>
    ''' Rebuilds lstDirectory for CurrentDir: subfolder names only, sorted, with the back entry on
    ''' top when there is a parent. Files are never listed.
    ''' </summary>
    Private Sub SetDirList()
        ' The wait cursor covers the directory scan, which can be slow on large folders. It is put
        ' back at the end.
        Windows.Forms.Cursor.Current = Windows.Forms.Cursors.WaitCursor
        Dim di As New System.IO.DirectoryInfo(CurrentDir)
        Dim sdi As System.IO.DirectoryInfo
        Dim s As String
        Dim DirNames = New List(Of String)
        For Each sdi In di.GetDirectories
            DirNames.Add(sdi.Name)
        Next
        ' Names are sorted with StringComparer before they are added, so the list order doesn't
        ' depend on the order GetDirectories returns.
        DirNames.Sort(New StringComparer)

        With lstDirectory
            .BeginUpdate()
            .Items.Clear()
            ' The root has no parent, so the back entry is only offered below it.
            ' DirectoryInfo.Parent is Nothing at the root, "\" or "/".
            If di.Parent IsNot Nothing Then
                .Items.Add(New ListViewItem(BackDir))
            End If
            For Each s In DirNames
                .Items.Add(New ListViewItem(s))
            Next
            .EndUpdate()
        End With
        Windows.Forms.Cursor.Current = Windows.Forms.Cursors.Default
    End Sub

    ''' <summary>
    ''' Moves one level into the focused folder, or up one level for the back entry. It then
    ''' refreshes the label and the list.
    ''' </summary>
    Private Sub lstDirectory_ItemActivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstDirectory.ItemActivate
        Dim ItemName As String = lstDirectory.FocusedItem.Text
        If ItemName = BackDir Then
            Dim di As New System.IO.DirectoryInfo(CurrentDir)
            ' The back entry is listed only when Parent exists, so Parent is not Nothing here.
            CurrentDir = di.Parent.FullName
        Else
            ' Path.Combine joins the segment with the right separator. For example, "\" and
            ' "Windows" give "\Windows".
            CurrentDir = IO.Path.Combine(CurrentDir, ItemName)
        End If

        lblCurrentDir.Text = CurrentDir

        SetDirList()
    End Sub

    Private Sub mniClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mniClose.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Fills the extension box and the subdirectory checkbox from the newly selected entry, and
    ''' selects the first extension if there is one.
    ''' </summary>
    Private Sub cmbKnownDirs_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbKnownDirs.SelectedIndexChanged
        If cmbKnownDirs.SelectedItem IsNot Nothing Then
            Dim ListEntry As LaunchMe.DirListEntry = cmbKnownDirs.SelectedItem

            With cmbKnownExtensions
                .BeginUpdate()
                .Items.Clear()
                Dim s As String
                For Each s In ListEntry.BaseExtensions
                    .Items.Add(s)
                Next
                If .Items.Count > 0 Then
                    .SelectedIndex = 0
                End If
                .EndUpdate()
                ' The guard keeps the checkbox handler from removing and reinserting the entry it
                ' is only displaying.
                AllowCheckFunction = False
                chkSubDirs.Checked = ListEntry.SearchSubDirs
                AllowCheckFunction = True
            End With
        End If
    End Sub

    Private Sub btnRemoveDir_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnRemoveDir.Click
        If cmbKnownDirs.SelectedItem Is Nothing Then
            Return
        End If

        If Windows.Forms.MessageBox.Show("Remove Directory """ & cmbKnownDirs.SelectedItem.ToString & """?", _
                                         "Remove?", Windows.Forms.MessageBoxButtons.YesNo, _
                                         Windows.Forms.MessageBoxIcon.Question, _
                                         Windows.Forms.MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.Yes Then
            ' The entry is removed from the combo only. The configuration changes when Close and
            ' Save copies the combo back.
            cmbKnownDirs.Items.Remove(cmbKnownDirs.SelectedItem)
            If cmbKnownDirs.Items.Count > 0 Then
                cmbKnownDirs.SelectedIndex = 0
            End If
        End If
    End Sub

    Private Sub btnAddExtension_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAddExtension.Click
        If cmbKnownDirs.SelectedItem Is Nothing Then
            Return
        End If

        ' A cancelled InputBox returns an empty string, and so does input that is stripped to
        ' nothing. Both end in the early return below.
        Dim NewExtension As String = LaunchMe.StripIllegalFileName(InputBox("Please enter an extension", , ".exe"))

        If NewExtension = "" Then
            Return
        End If

        ' Duplicates are dropped with a case-sensitive match, so ".EXE" and ".exe" can both be
        ' added.
        If CType(cmbKnownDirs.SelectedItem, LaunchMe.DirListEntry).BaseExtensions.Contains(NewExtension) Then
            Return
        Else
            CType(cmbKnownDirs.SelectedItem, LaunchMe.DirListEntry).BaseExtensions.Add(NewExtension)
            cmbKnownExtensions.Items.Add(NewExtension)
        End If
    End Sub

    Private Sub btnRemoveExtension_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnRemoveExtension.Click
        If cmbKnownDirs.SelectedItem Is Nothing Then
            Return
        End If

        If cmbKnownExtensions.SelectedItem Is Nothing Then
            Return
        End If

        If Windows.Forms.MessageBox.Show("Remove Extension """ & cmbKnownExtensions.SelectedItem.ToString & """?", _
                                         "Remove?", Windows.Forms.MessageBoxButtons.YesNo, _
                                         Windows.Forms.MessageBoxIcon.Question, _
                                         Windows.Forms.MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.Yes Then
            ' The extension is removed from the entry's own list first, and then from the visible
            ' box, so the two stay in step.
            CType(cmbKnownDirs.SelectedItem, LaunchMe.DirListEntry).BaseExtensions.Remove(CStr(cmbKnownExtensions.SelectedItem))
            cmbKnownExtensions.Items.Remove(cmbKnownExtensions.SelectedItem)
            If cmbKnownExtensions.Items.Count > 0 Then
                cmbKnownExtensions.SelectedIndex = 0
            End If
        End If
    End Sub

    ''' <summary>
    ''' Registers CurrentDir as a search directory with the defaults ".lnk" and ".exe" and no
    ''' subdirectory search. A path already in the list, compared as an exact string, is ignored.
    ''' </summary>
    Private Sub mniAdd_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mniAdd.Click
        Dim DefaultExtensions = New List(Of String)
        DefaultExtensions.Add(".lnk")
        DefaultExtensions.Add(".exe")
        Dim NewAllowed As Boolean = True

        Dim s As LaunchMe.DirListEntry

        For Each s In cmbKnownDirs.Items
            If CurrentDir = s.FullPath Then
                NewAllowed = False
                Exit For
            End If
        Next

        If NewAllowed Then
            Dim de As New LaunchMe.DirListEntry(CurrentDir, DefaultExtensions, False)
            cmbKnownDirs.Items.Add(de)
            ' Selecting the new entry fires SelectedIndexChanged, which loads its extensions and
            ' flag into the controls.
            cmbKnownDirs.SelectedItem = de
        End If
    End Sub

    Private Sub mniCloseSave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mniCloseSave.Click
        With frmLaunchMe.theLaunchMe.Config
            ' A new list is built in the combo's order, so removed entries are dropped and added
            ' ones are kept.
            .SearchDirectories = New List(Of LaunchMe.DirListEntry)
            Dim de As LaunchMe.DirListEntry
            For Each de In cmbKnownDirs.Items
                .SearchDirectories.Add(de)
            Next
            .Save()
        End With
        Me.Hide()
        With frmLaunchMe.theLaunchMe
            ' The cache is cleared before GetCache so that the next lookup reflects the saved
            ' directories.
            .CacheList = Nothing
            .GetCache()
        End With
    End Sub

    Private Sub mniCloseDismiss_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mniCloseDismiss.Click
        ' Only hides the form. Config.SearchDirectories is not written back.
        Me.Hide()
    End Sub

    Private Sub chkSubDirs_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkSubDirs.CheckStateChanged
        If Not AllowCheckFunction Then
            Return
        End If
        If cmbKnownDirs.SelectedItem IsNot Nothing Then
            Dim de As LaunchMe.DirListEntry = cmbKnownDirs.SelectedItem
            With cmbKnownDirs
                Dim index As Integer = .SelectedIndex
                Dim li = .Items
                ' The selected entry is removed, updated and reinserted at the same index. The
                ' combo then holds the changed SearchSubDirs value, and the selection is restored
                ' to it.
                li.Remove(de)
                de.SearchSubDirs = chkSubDirs.Checked
                li.Insert(index, de)
                .SelectedIndex = index
            End With
        End If
    End Sub
End Class
