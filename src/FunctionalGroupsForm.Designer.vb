Partial Class FunctionalGroupsForm

#Region " Windows Form Designer generated code "

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents MainPicture As System.Windows.Forms.PictureBox
    Friend WithEvents AboutMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents MainToolBar As System.Windows.Forms.ToolBar
    Friend WithEvents MenuBar As System.Windows.Forms.MainMenu
    Friend WithEvents ToolImages As System.Windows.Forms.ImageList
    Friend WithEvents HelpMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents HelpRootMenu As System.Windows.Forms.MenuItem
    Friend WithEvents PageScrollBar As System.Windows.Forms.VScrollBar
    Friend WithEvents SeparatorMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents ExitButton As System.Windows.Forms.ToolBarButton

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.MenuBar = New System.Windows.Forms.MainMenu()
        Me.HelpRootMenu = New System.Windows.Forms.MenuItem()
        Me.HelpMenuItem = New System.Windows.Forms.MenuItem()
        Me.SeparatorMenuItem = New System.Windows.Forms.MenuItem()
        Me.AboutMenuItem = New System.Windows.Forms.MenuItem()
        Me.ToolImages = New System.Windows.Forms.ImageList()
        Me.MainToolBar = New System.Windows.Forms.ToolBar()
        Me.ExitButton = New System.Windows.Forms.ToolBarButton()
        Me.MainPicture = New System.Windows.Forms.PictureBox()
        Me.PageScrollBar = New System.Windows.Forms.VScrollBar()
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
    'ToolImages
    '
        Me.ToolImages.ImageSize = New System.Drawing.Size(16, 16)
    '
    'MainToolBar
    '
        Me.MainToolBar.Buttons.Add(Me.ExitButton)
        Me.MainToolBar.ImageList = Me.ToolImages
        Me.MainToolBar.Dock = System.Windows.Forms.DockStyle.Bottom
    '
    'MainPicture
    '
        Me.MainPicture.Size = New System.Drawing.Size(240, 268)
    '
    'PageScrollBar
    '
        Me.PageScrollBar.LargeChange = 30
        Me.PageScrollBar.Location = New System.Drawing.Point(227, 0)
        Me.PageScrollBar.Maximum = 278
        Me.PageScrollBar.Size = New System.Drawing.Size(13, 268)
        Me.PageScrollBar.SmallChange = 10
    '
    'FunctionalGroupsForm
    '
        Me.ClientSize = New System.Drawing.Size(258, 305)
        Me.Controls.Add(Me.PageScrollBar)
        Me.Controls.Add(Me.MainPicture)
        Me.Controls.Add(Me.MainToolBar)
        Me.Menu = Me.MenuBar
        Me.Text = "ChemRef"

    End Sub

#End Region

End Class
