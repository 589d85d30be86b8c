Partial Class WeightFractionForm
    Inherits System.Windows.Forms.Form

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents ToolImages As System.Windows.Forms.ImageList
    Friend WithEvents MainToolbar As System.Windows.Forms.ToolBar
    Friend WithEvents CloseButton As System.Windows.Forms.ToolBarButton
    Friend WithEvents MenuBar As System.Windows.Forms.MainMenu
    Friend WithEvents OptionsMenu As System.Windows.Forms.MenuItem
    Friend WithEvents CaseInsensitiveItem As System.Windows.Forms.MenuItem
    Friend WithEvents HelpMenu As System.Windows.Forms.MenuItem
    Friend WithEvents HelpItem As System.Windows.Forms.MenuItem
    Friend WithEvents SeparatorItem As System.Windows.Forms.MenuItem
    Friend WithEvents AboutItem As System.Windows.Forms.MenuItem
    Friend WithEvents DisplayPicture As System.Windows.Forms.PictureBox
    Friend WithEvents SoftInputPanel As Microsoft.WindowsCE.Forms.InputPanel
    Friend WithEvents ProgressIndicator As System.Windows.Forms.ProgressBar
    Friend WithEvents OutputBox As System.Windows.Forms.TextBox
    Friend WithEvents InputBox As System.Windows.Forms.TextBox

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.ToolImages = New System.Windows.Forms.ImageList
        Me.MainToolbar = New System.Windows.Forms.ToolBar
        Me.CloseButton = New System.Windows.Forms.ToolBarButton
        Me.MenuBar = New System.Windows.Forms.MainMenu
        Me.OptionsMenu = New System.Windows.Forms.MenuItem
        Me.CaseInsensitiveItem = New System.Windows.Forms.MenuItem
        Me.HelpMenu = New System.Windows.Forms.MenuItem
        Me.HelpItem = New System.Windows.Forms.MenuItem
        Me.SeparatorItem = New System.Windows.Forms.MenuItem
        Me.AboutItem = New System.Windows.Forms.MenuItem
        Me.DisplayPicture = New System.Windows.Forms.PictureBox
        Me.SoftInputPanel = New Microsoft.WindowsCE.Forms.InputPanel
        Me.ProgressIndicator = New System.Windows.Forms.ProgressBar
        Me.OutputBox = New System.Windows.Forms.TextBox
        Me.InputBox = New System.Windows.Forms.TextBox
        '
        'ToolImages
        '
        Me.ToolImages.ImageSize = New System.Drawing.Size(16, 16)
        '
        'MainToolbar
        '
        Me.MainToolbar.Buttons.Add(Me.CloseButton)
        Me.MainToolbar.ImageList = Me.ToolImages
        Me.MainToolbar.Dock = System.Windows.Forms.DockStyle.Bottom
        '
        'CloseButton
        '
        '
        'MenuBar
        '
        Me.MenuBar.MenuItems.Add(Me.OptionsMenu)
        Me.MenuBar.MenuItems.Add(Me.HelpMenu)
        '
        'OptionsMenu
        '
        Me.OptionsMenu.MenuItems.Add(Me.CaseInsensitiveItem)
        Me.OptionsMenu.Text = "Options"
        '
        'CaseInsensitiveItem
        '
        Me.CaseInsensitiveItem.Text = "Case Insensitive"
        '
        'HelpMenu
        '
        Me.HelpMenu.MenuItems.Add(Me.HelpItem)
        Me.HelpMenu.MenuItems.Add(Me.SeparatorItem)
        Me.HelpMenu.MenuItems.Add(Me.AboutItem)
        Me.HelpMenu.Text = "Help"
        '
        'HelpItem
        '
        Me.HelpItem.Text = "Help"
        '
        'SeparatorItem
        '
        Me.SeparatorItem.Text = "-"
        '
        'AboutItem
        '
        Me.AboutItem.Text = "About"
        '
        'DisplayPicture
        '
        Me.DisplayPicture.Size = New System.Drawing.Size(240, 268)
        '
        'SoftInputPanel
        '
        '
        'ProgressIndicator
        '
        Me.ProgressIndicator.Location = New System.Drawing.Point(1, 52)
        Me.ProgressIndicator.Size = New System.Drawing.Size(238, 10)
        Me.ProgressIndicator.Visible = False
        '
        'OutputBox
        '
        Me.OutputBox.Font = New System.Drawing.Font("Courier New", 9.0!, System.Drawing.FontStyle.Regular)
        Me.OutputBox.Location = New System.Drawing.Point(1, 65)
        Me.OutputBox.Multiline = True
        Me.OutputBox.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.OutputBox.Size = New System.Drawing.Size(238, 88)
        Me.OutputBox.Text = ""
        '
        'InputBox
        '
        Me.InputBox.Location = New System.Drawing.Point(1, 29)
        Me.InputBox.Multiline = True
        Me.InputBox.Size = New System.Drawing.Size(238, 20)
        Me.InputBox.Text = ""
        '
        'WeightFractionForm
        '
        Me.ClientSize = New System.Drawing.Size(258, 296)
        Me.Controls.Add(Me.ProgressIndicator)
        Me.Controls.Add(Me.OutputBox)
        Me.Controls.Add(Me.InputBox)
        Me.Controls.Add(Me.DisplayPicture)
        Me.Controls.Add(Me.MainToolbar)
        Me.Menu = Me.MenuBar
        Me.Text = "ChemRef"

    End Sub

End Class
