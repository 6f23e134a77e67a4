<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmLaunchMe
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
    Private mnuMain As System.Windows.Forms.MainMenu

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.mnuMain = New System.Windows.Forms.MainMenu
        Me.mniMenu = New System.Windows.Forms.MenuItem
        Me.mniCheckForUpdates = New System.Windows.Forms.MenuItem
        Me.mniVisitBelbeNo = New System.Windows.Forms.MenuItem
        Me.mniDonate = New System.Windows.Forms.MenuItem
        Me.MenuItem1 = New System.Windows.Forms.MenuItem
        Me.mniExit = New System.Windows.Forms.MenuItem
        Me.mniRun = New System.Windows.Forms.MenuItem
        Me.txtSearch = New System.Windows.Forms.TextBox
        Me.lstResults = New System.Windows.Forms.ListBox
        Me.SIP = New Microsoft.WindowsCE.Forms.InputPanel(Me.components)
        Me.mniConfig = New System.Windows.Forms.MenuItem
        Me.MenuItem3 = New System.Windows.Forms.MenuItem
        Me.mniCaching = New System.Windows.Forms.MenuItem
        Me.mniUseCache = New System.Windows.Forms.MenuItem
        Me.mniBackgroundCaching = New System.Windows.Forms.MenuItem
        Me.mniTools = New System.Windows.Forms.MenuItem
        Me.mniRefreshCache = New System.Windows.Forms.MenuItem
        Me.mniSelectDirectories = New System.Windows.Forms.MenuItem
        Me.SuspendLayout()
        '
        'mnuMain
        '
        Me.mnuMain.MenuItems.Add(Me.mniMenu)
        Me.mnuMain.MenuItems.Add(Me.mniRun)
        '
        'mniMenu
        '
        Me.mniMenu.MenuItems.Add(Me.mniCheckForUpdates)
        Me.mniMenu.MenuItems.Add(Me.mniVisitBelbeNo)
        Me.mniMenu.MenuItems.Add(Me.mniDonate)
        Me.mniMenu.MenuItems.Add(Me.MenuItem3)
        Me.mniMenu.MenuItems.Add(Me.mniConfig)
        Me.mniMenu.MenuItems.Add(Me.mniTools)
        Me.mniMenu.MenuItems.Add(Me.MenuItem1)
        Me.mniMenu.MenuItems.Add(Me.mniExit)
        Me.mniMenu.Text = "Menu"
        '
        'mniCheckForUpdates
        '
        Me.mniCheckForUpdates.Text = "Check for Updates"
        '
        'mniVisitBelbeNo
        '
        Me.mniVisitBelbeNo.Text = "Visit vendor-site.example"
        '
        'mniDonate
        '
        Me.mniDonate.Text = "Donate"
        '
        'MenuItem1
        '
        Me.MenuItem1.Text = "-"
        '
        'mniExit
        '
        Me.mniExit.Text = "Exit"
        '
        'mniRun
        '
        Me.mniRun.Text = "Run"
        '
        'txtSearch
        '
        Me.txtSearch.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtSearch.Location = New System.Drawing.Point(0, 0)
        Me.txtSearch.Name = "txtSearch"
        Me.txtSearch.Size = New System.Drawing.Size(240, 21)
        Me.txtSearch.TabIndex = 0
        '
        'lstResults
        '
        Me.lstResults.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lstResults.Location = New System.Drawing.Point(0, 25)
        Me.lstResults.Name = "lstResults"
        Me.lstResults.Size = New System.Drawing.Size(240, 240)
        Me.lstResults.TabIndex = 1
        '
        'mniConfig
        '
        Me.mniConfig.MenuItems.Add(Me.mniCaching)
        Me.mniConfig.MenuItems.Add(Me.mniSelectDirectories)
        Me.mniConfig.Text = "Config"
        '
        'MenuItem3
        '
        Me.MenuItem3.Text = "-"
        '
        'mniCaching
        '
        Me.mniCaching.MenuItems.Add(Me.mniUseCache)
        Me.mniCaching.MenuItems.Add(Me.mniBackgroundCaching)
        Me.mniCaching.Text = "Caching"
        '
        'mniUseCache
        '
        Me.mniUseCache.Text = "Use Cache"
        '
        'mniBackgroundCaching
        '
        Me.mniBackgroundCaching.Text = "Allow Background Caching"
        '
        'mniTools
        '
        Me.mniTools.MenuItems.Add(Me.mniRefreshCache)
        Me.mniTools.Text = "Tools"
        '
        'mniRefreshCache
        '
        Me.mniRefreshCache.Text = "Manual Cache Refresh"
        '
        'mniSelectDirectories
        '
        Me.mniSelectDirectories.Text = "Select Directories"
        '
        'frmLaunchMe
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoScroll = True
        Me.ClientSize = New System.Drawing.Size(240, 268)
        Me.Controls.Add(Me.lstResults)
        Me.Controls.Add(Me.txtSearch)
        Me.Menu = Me.mnuMain
        Me.Name = "frmLaunchMe"
        Me.Text = "BelbeNo's LaunchMe"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents txtSearch As System.Windows.Forms.TextBox
    Friend WithEvents lstResults As System.Windows.Forms.ListBox
    Friend WithEvents mniMenu As System.Windows.Forms.MenuItem
    Friend WithEvents mniRun As System.Windows.Forms.MenuItem
    Friend WithEvents mniCheckForUpdates As System.Windows.Forms.MenuItem
    Friend WithEvents mniVisitBelbeNo As System.Windows.Forms.MenuItem
    Friend WithEvents mniDonate As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents mniExit As System.Windows.Forms.MenuItem
    Friend WithEvents SIP As Microsoft.WindowsCE.Forms.InputPanel
    Friend WithEvents MenuItem3 As System.Windows.Forms.MenuItem
    Friend WithEvents mniConfig As System.Windows.Forms.MenuItem
    Friend WithEvents mniCaching As System.Windows.Forms.MenuItem
    Friend WithEvents mniUseCache As System.Windows.Forms.MenuItem
    Friend WithEvents mniBackgroundCaching As System.Windows.Forms.MenuItem
    Friend WithEvents mniTools As System.Windows.Forms.MenuItem
    Friend WithEvents mniRefreshCache As System.Windows.Forms.MenuItem
    Friend WithEvents mniSelectDirectories As System.Windows.Forms.MenuItem

End Class
