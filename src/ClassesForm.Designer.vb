Partial Class ClassesForm

#Region " Windows Form Designer generated code "

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents AboutMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents ExitButton As System.Windows.Forms.ToolBarButton
    Friend WithEvents HelpRootMenu As System.Windows.Forms.MenuItem
    Friend WithEvents SeparatorMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents MenuBar As System.Windows.Forms.MainMenu
    Friend WithEvents MainToolBar As System.Windows.Forms.ToolBar
    Friend WithEvents MainPicture As System.Windows.Forms.PictureBox
    Friend WithEvents ToolImages As System.Windows.Forms.ImageList
    Friend WithEvents HelpMenuItem As System.Windows.Forms.MenuItem

	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.MainPicture = New System.Windows.Forms.PictureBox()
        Me.MenuBar = New System.Windows.Forms.MainMenu()
        Me.HelpRootMenu = New System.Windows.Forms.MenuItem()
        Me.HelpMenuItem = New System.Windows.Forms.MenuItem()
        Me.SeparatorMenuItem = New System.Windows.Forms.MenuItem()
        Me.AboutMenuItem = New System.Windows.Forms.MenuItem()
        Me.MainToolBar = New System.Windows.Forms.ToolBar()
        Me.ExitButton = New System.Windows.Forms.ToolBarButton()
        Me.ToolImages = New System.Windows.Forms.ImageList()
    '
    'MainPicture
    '
        Me.MainPicture.Size = New System.Drawing.Size(240, 268)
    '
    'MenuBar
    '
        Me.MenuBar.MenuItems.Add(Me.HelpRootMenu)
    '
    'HelpRootMenu
    '
        Me.HelpRootMenu.MenuItems.Add(Me.HelpMenuItem)
        Me.HelpRootMenu.MenuItems.Add(Me.SeparatorMenuItem)
        Me.HelpRootMenu.MenuItems.Add(Me.AboutMenuItem)
        Me.HelpRootMenu.Text = "Help"
    '
    'HelpMenuItem
    '
        Me.HelpMenuItem.Text = "Help"
    '
    'SeparatorMenuItem
    '
        Me.SeparatorMenuItem.Text = "-"
    '
    'AboutMenuItem
    '
        Me.AboutMenuItem.Text = "About"
    '
    'MainToolBar
    '
        Me.MainToolBar.Buttons.Add(Me.ExitButton)
        Me.MainToolBar.ImageList = Me.ToolImages
        Me.MainToolBar.Dock = System.Windows.Forms.DockStyle.Bottom
    '
    'ToolImages
    '
        Me.ToolImages.ImageSize = New System.Drawing.Size(16, 16)
    '
    'ClassesForm
    '
        Me.ClientSize = New System.Drawing.Size(250, 296)
        Me.Controls.Add(Me.MainPicture)
        Me.Controls.Add(Me.MainToolBar)
        Me.Menu = Me.MenuBar
        Me.Text = "ChemRef"

    End Sub

#End Region

End Class
