''' <summary>
''' Main launcher window. Each edit of the search box reruns theLaunchMe.BaseSearch on the whole
''' text and refills the result list, then selects the first hit so that Enter or the Run menu item
''' can start its FullPath. Run starts the file and closes the directory window and this form only
''' if the start succeeds. Menu items flip cache settings on theLaunchMe.Config and save after each
''' change. The result list height follows the SIP, because Load hooks ResizeSIP to its
''' EnabledChanged event and the search box turns the SIP on and off as focus enters or leaves it.
''' </summary>
Public Class frmLaunchMe

    Public theLaunchMe As LaunchMe

    Private tempResults As List(Of LaunchMe.SearchFile)

    Private Sub txtSearch_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSearch.GotFocus
        SIP.Enabled = True
    End Sub

    Private Sub txtSearch_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSearch.LostFocus
        SIP.Enabled = False
    End Sub

    Private Sub ResizeSIP()

        If SIP.Enabled = True Then

            ' With the SIP shown, the list stops where the SIP begins. The SIP's Y is taken
            ' relative to the form top, so if the SIP starts at 294, the form top is 26 and the
            ' list top is 30, the height is 294 - 26 - 30 = 238.
            Dim tempValue As Integer = SIP.Bounds.Y - Me.Top - lstResults.Top
            ' A zero or negative height is skipped and the list keeps its last height.
            If tempValue > 0 Then lstResults.Height = tempValue

        Else

            Dim tempValue As Integer = Me.ClientSize.Height - lstResults.Top
            If tempValue > 0 Then lstResults.Height = tempValue

        End If

    End Sub

    Private Sub txtSearch_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSearch.TextChanged

        Cursor.Current = Cursors.WaitCursor
        lstResults.BeginUpdate()

        lstResults.Items.Clear()
        ' The full text is searched again on every keystroke, and the previous results are
        ' replaced rather than filtered.
        Me.tempResults = Me.theLaunchMe.BaseSearch(Me.txtSearch.Text)

        Dim Result As LaunchMe.SearchFile
        For Each Result In tempResults
            lstResults.Items.Add(Result)
        Next

        ' Selecting the top hit lets Enter launch it at once without touching the list.
        If lstResults.Items.Count > 0 Then lstResults.SelectedIndex = 0

        lstResults.EndUpdate()
        Cursor.Current = Cursors.Default


    End Sub

    Private Sub txtSearch_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtSearch.KeyUp

        If e.KeyCode = Keys.Enter Then

            ' With no results there is no selection, so Enter does nothing.
            If lstResults.SelectedIndex >= 0 Then
                Run(CType(Me.lstResults.SelectedItem, LaunchMe.SearchFile).FullPath)
            End If

        End If

    End Sub

    Private Sub Run(ByVal File As String)

        ' A file that cannot be started is named in a message and the launcher stays open.
        Try
            System.Diagnostics.Process.Start(New System.Diagnostics.ProcessStartInfo(File, ""))

        Catch ex As Exception
            MessageBox.Show("""" & File & """ could not be started: " & ex.Message)
            Return
        End Try

        ' This is reached only when Process.Start did not throw. Closing here also raises the
        ' Closing handler, which repeats these two steps.
        frmDirList.Close()
        SIP.Enabled = False
        Me.Close()

    End Sub

    Private Sub mniRun_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mniRun.Click

        If lstResults.SelectedIndex >= 0 Then
            Run(CType(Me.lstResults.SelectedItem, LaunchMe.SearchFile).FullPath)
        End If

    End Sub

    ''' <summary>
    ''' This runs on every route that closes the form, so the directory window and the SIP never
    ''' outlive it.
    ''' </summary>
    Private Sub frmLaunchMe_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        frmDirList.Close()
        SIP.Enabled = False
    End Sub

    Private Sub frmLaunchMe_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = myProgram.longname & " - " & myProgram.version
        frmDirList.Text = myProgram.longname & " - Directory Selection"

        theLaunchMe = New LaunchMe
        With theLaunchMe.Config
            mniUseCache.Checked = .UseCache
            mniBackgroundCaching.Checked = .BackgroundCaching
            ' The background and refresh items depend on the cache, so they start greyed out when
            ' it is off.
            If .UseCache = False Then
                mniBackgroundCaching.Enabled = False
                mniRefreshCache.Enabled = False
            End If
        End With

        ' The form is shown before the search box is focused, because focus can only go to a
        ' visible control.
        Me.Show()

        ' The handler is hooked only after the form is visible, so later SIP toggles resize the
        ' list. The direct call below sets the first height.
        AddHandler SIP.EnabledChanged, AddressOf ResizeSIP

        Me.txtSearch.Focus()
        ResizeSIP()

    End Sub

    Private Sub mniCheckForUpdates_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mniCheckForUpdates.Click

        Dim SUC As New SciLors_UpdateCheck.SciLorsUpdateCheck
        MsgBox(SUC.checkVersion(myProgram.name, myProgram.longname, myProgram.version), MsgBoxStyle.OkOnly, "Update Check")

    End Sub

    Private Sub mniVisitBelbeNo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mniVisitBelbeNo.Click

        System.Diagnostics.Process.Start(New System.Diagnostics.ProcessStartInfo("http://www.vendor-site.example", ""))

    End Sub

    Private Sub mniDonate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mniDonate.Click

        System.Diagnostics.Process.Start(New System.Diagnostics.ProcessStartInfo("http://www.vendor-site.example/donate.html", ""))

    End Sub

    Private Sub mniExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mniExit.Click
        frmDirList.Close()
        Me.Close()
    End Sub

    Private Sub mniUseCache_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mniUseCache.Click
        With theLaunchMe.Config
            .UseCache = Not .UseCache
            mniUseCache.Checked = .UseCache
            If .UseCache = False Then
                mniBackgroundCaching.Enabled = False
                mniRefreshCache.Enabled = False
            Else
                mniBackgroundCaching.Enabled = True
                mniRefreshCache.Enabled = True
            End If
            ' Each toggle is persisted right away.
            .Save()
        End With
    End Sub

    Private Sub mniBackgroundCaching_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mniBackgroundCaching.Click
        With theLaunchMe.Config
            .BackgroundCaching = Not .BackgroundCaching
            mniBackgroundCaching.Checked = .BackgroundCaching
            .Save()
        End With
    End Sub

    Private Sub mniRefreshCache_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mniRefreshCache.Click

        Cursor.Current = Cursors.WaitCursor
        MessageBox.Show("Cache is refreshed, please be patient")
        ' ReloadFiles runs on this thread, so the UI is blocked until the reload returns.
        theLaunchMe.ReloadFiles()
        Cursor.Current = Cursors.Default

    End Sub

    Private Sub mniSelectDirectories_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mniSelectDirectories.Click
        ' Its Load handler is called directly so that its setup runs again each time, not only on
        ' the first show.
        Call frmDirList.frmDirList_Load(sender, e)
        frmDirList.Show()
    End Sub
End Class

Module myProgram

    ''' <summary>
    ''' This value appears in the window title and is sent to the update check.
    ''' </summary>
    Public version As String = "v0.2.5"
    Public name As String = "launchme"
    Public longname As String = "BelbeNo's LaunchMe"

End Module
