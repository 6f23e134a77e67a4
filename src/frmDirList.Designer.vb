<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDirList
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
    Private mniMain As System.Windows.Forms.MainMenu

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.mniMain = New System.Windows.Forms.MainMenu()
        Me.mniAdd = New System.Windows.Forms.MenuItem()
        Me.mniClose = New System.Windows.Forms.MenuItem()
        Me.mniCloseSave = New System.Windows.Forms.MenuItem()
        Me.mniCloseDismiss = New System.Windows.Forms.MenuItem()
        Me.lstDirectory = New System.Windows.Forms.ListView()
        Me.lblCurrentDir = New System.Windows.Forms.Label()
        Me.pnlBottomBar = New System.Windows.Forms.Panel()
        Me.chkSubDirs = New System.Windows.Forms.CheckBox()
        Me.btnRemoveExtension = New System.Windows.Forms.Button()
        Me.btnRemoveDir = New System.Windows.Forms.Button()
        Me.btnAddExtension = New System.Windows.Forms.Button()
        Me.cmbKnownExtensions = New System.Windows.Forms.ComboBox()
        Me.cmbKnownDirs = New System.Windows.Forms.ComboBox()
        Me.pnlBottomBar.SuspendLayout()
        Me.SuspendLayout()
        '
        'mniMain
        '
        Me.mniMain.MenuItems.Add(Me.mniAdd)
        Me.mniMain.MenuItems.Add(Me.mniClose)
        '
        'mniAdd
        '
        Me.mniAdd.Text = "Add Dir"
        '
        'mniClose
        '
        Me.mniClose.MenuItems.Add(Me.mniCloseSave)
        Me.mniClose.MenuItems.Add(Me.mniCloseDismiss)
        Me.mniClose.Text = "Close"
        '
        'mniCloseSave
        '
        Me.mniCloseSave.Text = "Close and Save"
        '
        'mniCloseDismiss
        '
        Me.mniCloseDismiss.Text = "Close and Dismiss"
        '
        'lstDirectory
        '
        Me.lstDirectory.Activation = System.Windows.Forms.ItemActivation.OneClick
        Me.lstDirectory.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.lstDirectory.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular)
        Me.lstDirectory.FullRowSelect = True
        Me.lstDirectory.Location = New System.Drawing.Point(3, 49)
        Me.lstDirectory.Name = "lstDirectory"
        Me.lstDirectory.Size = New System.Drawing.Size(234, 133)
        Me.lstDirectory.TabIndex = 0
        Me.lstDirectory.View = System.Windows.Forms.View.List
        '
        'lblCurrentDir
        '
        Me.lblCurrentDir.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblCurrentDir.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.lblCurrentDir.Location = New System.Drawing.Point(0, 0)
        Me.lblCurrentDir.Name = "lblCurrentDir"
        Me.lblCurrentDir.Size = New System.Drawing.Size(240, 46)
        Me.lblCurrentDir.Text = "\"
        '
        'pnlBottomBar
        '
        Me.pnlBottomBar.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlBottomBar.Controls.Add(Me.chkSubDirs)
        Me.pnlBottomBar.Controls.Add(Me.btnRemoveExtension)
        Me.pnlBottomBar.Controls.Add(Me.btnRemoveDir)
        Me.pnlBottomBar.Controls.Add(Me.btnAddExtension)
        Me.pnlBottomBar.Controls.Add(Me.cmbKnownExtensions)
        Me.pnlBottomBar.Controls.Add(Me.cmbKnownDirs)
        Me.pnlBottomBar.Location = New System.Drawing.Point(0, 188)
        Me.pnlBottomBar.Name = "pnlBottomBar"
        Me.pnlBottomBar.Size = New System.Drawing.Size(240, 80)
        '
        'chkSubDirs
        '
        Me.chkSubDirs.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkSubDirs.Location = New System.Drawing.Point(66, 60)
        Me.chkSubDirs.Name = "chkSubDirs"
        Me.chkSubDirs.Size = New System.Drawing.Size(143, 15)
        Me.chkSubDirs.TabIndex = 13
        Me.chkSubDirs.Text = "Search Sub-Dirs"
        '
        'btnRemoveExtension
        '
        Me.btnRemoveExtension.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnRemoveExtension.Location = New System.Drawing.Point(215, 32)
        Me.btnRemoveExtension.Name = "btnRemoveExtension"
        Me.btnRemoveExtension.Size = New System.Drawing.Size(22, 22)
        Me.btnRemoveExtension.TabIndex = 12
        Me.btnRemoveExtension.Text = "X"
        '
        'btnRemoveDir
        '
        Me.btnRemoveDir.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnRemoveDir.Location = New System.Drawing.Point(215, 4)
        Me.btnRemoveDir.Name = "btnRemoveDir"
        Me.btnRemoveDir.Size = New System.Drawing.Size(22, 22)
        Me.btnRemoveDir.TabIndex = 11
        Me.btnRemoveDir.Text = "X"
        '
        'btnAddExtension
        '
        Me.btnAddExtension.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnAddExtension.Location = New System.Drawing.Point(3, 32)
        Me.btnAddExtension.Name = "btnAddExtension"
        Me.btnAddExtension.Size = New System.Drawing.Size(57, 22)
        Me.btnAddExtension.TabIndex = 10
        Me.btnAddExtension.Text = "Add Ext"
        '
        'cmbKnownExtensions
        '
        Me.cmbKnownExtensions.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbKnownExtensions.Location = New System.Drawing.Point(66, 32)
        Me.cmbKnownExtensions.Name = "cmbKnownExtensions"
        Me.cmbKnownExtensions.Size = New System.Drawing.Size(143, 22)
        Me.cmbKnownExtensions.TabIndex = 9
        '
        'cmbKnownDirs
        '
        Me.cmbKnownDirs.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbKnownDirs.Location = New System.Drawing.Point(3, 4)
        Me.cmbKnownDirs.Name = "cmbKnownDirs"
        Me.cmbKnownDirs.Size = New System.Drawing.Size(206, 22)
        Me.cmbKnownDirs.TabIndex = 8
        '
        'frmDirList
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoScroll = True
        Me.ClientSize = New System.Drawing.Size(240, 268)
        Me.Controls.Add(Me.pnlBottomBar)
        Me.Controls.Add(Me.lblCurrentDir)
        Me.Controls.Add(Me.lstDirectory)
        Me.Menu = Me.mniMain
        Me.Name = "frmDirList"
        Me.Text = "frmDirList"
        Me.pnlBottomBar.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lstDirectory As System.Windows.Forms.ListView
    Friend WithEvents lblCurrentDir As System.Windows.Forms.Label
    Friend WithEvents mniAdd As System.Windows.Forms.MenuItem
    Friend WithEvents mniClose As System.Windows.Forms.MenuItem
    Friend WithEvents mniCloseSave As System.Windows.Forms.MenuItem
    Friend WithEvents mniCloseDismiss As System.Windows.Forms.MenuItem
    Friend WithEvents pnlBottomBar As System.Windows.Forms.Panel
    Friend WithEvents chkSubDirs As System.Windows.Forms.CheckBox
    Friend WithEvents btnRemoveExtension As System.Windows.Forms.Button
    Friend WithEvents btnRemoveDir As System.Windows.Forms.Button
    Friend WithEvents btnAddExtension As System.Windows.Forms.Button
    Friend WithEvents cmbKnownExtensions As System.Windows.Forms.ComboBox
    Friend WithEvents cmbKnownDirs As System.Windows.Forms.ComboBox
End Class
