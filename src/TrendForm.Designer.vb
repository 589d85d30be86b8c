Partial Class TrendForm
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub

    'NOTE: The following procedure is required by the Windows Form Designer.
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents MainMenu As System.Windows.Forms.MainMenu
    Friend WithEvents HelpMenu As System.Windows.Forms.MenuItem
    Friend WithEvents HelpItem As System.Windows.Forms.MenuItem
    Friend WithEvents SeparatorMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents AboutMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents MainToolBar As System.Windows.Forms.ToolBar
    Friend WithEvents ToolImages As System.Windows.Forms.ImageList
    Friend WithEvents CloseButton As System.Windows.Forms.ToolBarButton
    Friend WithEvents OptionsMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents LabelsMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents ValueLabel As System.Windows.Forms.Label
    Friend WithEvents NumberLabel As System.Windows.Forms.Label
    Friend WithEvents NameLabel As System.Windows.Forms.Label
    Friend WithEvents EndComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents StartComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents TrendComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents PlotBox As System.Windows.Forms.PictureBox
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.MainMenu = New System.Windows.Forms.MainMenu
        Me.OptionsMenuItem = New System.Windows.Forms.MenuItem
        Me.LabelsMenuItem = New System.Windows.Forms.MenuItem
        Me.HelpMenu = New System.Windows.Forms.MenuItem
        Me.HelpItem = New System.Windows.Forms.MenuItem
        Me.SeparatorMenuItem = New System.Windows.Forms.MenuItem
        Me.AboutMenuItem = New System.Windows.Forms.MenuItem
        Me.MainToolBar = New System.Windows.Forms.ToolBar
        Me.CloseButton = New System.Windows.Forms.ToolBarButton
        Me.ToolImages = New System.Windows.Forms.ImageList
        Me.PlotBox = New System.Windows.Forms.PictureBox
        Me.ValueLabel = New System.Windows.Forms.Label
        Me.NumberLabel = New System.Windows.Forms.Label
        Me.NameLabel = New System.Windows.Forms.Label
        Me.EndComboBox = New System.Windows.Forms.ComboBox
        Me.StartComboBox = New System.Windows.Forms.ComboBox
        Me.TrendComboBox = New System.Windows.Forms.ComboBox
        '
        'MainMenu
        '
        Me.MainMenu.MenuItems.Add(Me.OptionsMenuItem)
        Me.MainMenu.MenuItems.Add(Me.HelpMenu)
        '
        'OptionsMenuItem
        '
        Me.OptionsMenuItem.MenuItems.Add(Me.LabelsMenuItem)
        Me.OptionsMenuItem.Text = "Options"
        '
        'LabelsMenuItem
        '
        Me.LabelsMenuItem.Text = "Draw Labels"
        '
        'HelpMenu
        '
        Me.HelpMenu.MenuItems.Add(Me.HelpItem)
        Me.HelpMenu.MenuItems.Add(Me.SeparatorMenuItem)
        Me.HelpMenu.MenuItems.Add(Me.AboutMenuItem)
        Me.HelpMenu.Text = "Help"
        '
        'HelpItem
        '
        Me.HelpItem.Text = "Help"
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
        Me.MainToolBar.Buttons.Add(Me.CloseButton)
        Me.MainToolBar.ImageList = Me.ToolImages
        Me.MainToolBar.Dock = System.Windows.Forms.DockStyle.Bottom
        '
        'ToolImages
        '
        Me.ToolImages.ImageSize = New System.Drawing.Size(16, 16)
        '
        'PlotBox
        '
        Me.PlotBox.Size = New System.Drawing.Size(240, 268)
        '
        'ValueLabel
        '
        Me.ValueLabel.Font = New System.Drawing.Font("Arial Narrow", 11.25!, System.Drawing.FontStyle.Bold)
        Me.ValueLabel.ForeColor = System.Drawing.Color.Red
        Me.ValueLabel.Location = New System.Drawing.Point(2, 247)
        Me.ValueLabel.Size = New System.Drawing.Size(87, 19)
        Me.ValueLabel.Text = "Value"
        '
        'NumberLabel
        '
        Me.NumberLabel.Font = New System.Drawing.Font("Arial Narrow", 11.25!, System.Drawing.FontStyle.Bold)
        Me.NumberLabel.ForeColor = System.Drawing.Color.Red
        Me.NumberLabel.Location = New System.Drawing.Point(90, 247)
        Me.NumberLabel.Size = New System.Drawing.Size(45, 19)
        Me.NumberLabel.Text = "A#"
        '
        'NameLabel
        '
        Me.NameLabel.Font = New System.Drawing.Font("Arial Narrow", 11.25!, System.Drawing.FontStyle.Bold)
        Me.NameLabel.ForeColor = System.Drawing.Color.Red
        Me.NameLabel.Location = New System.Drawing.Point(136, 247)
        Me.NameLabel.Size = New System.Drawing.Size(102, 19)
        Me.NameLabel.Text = "Name"
        '
        'EndComboBox
        '
        Me.EndComboBox.Font = New System.Drawing.Font("SimSun", 11.25!, System.Drawing.FontStyle.Regular)
        Me.EndComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.EndComboBox.Location = New System.Drawing.Point(135, 223)
        Me.EndComboBox.Size = New System.Drawing.Size(47, 23)
        '
        'StartComboBox
        '
        Me.StartComboBox.Font = New System.Drawing.Font("SimSun", 11.25!, System.Drawing.FontStyle.Regular)
        Me.StartComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.StartComboBox.Location = New System.Drawing.Point(89, 223)
        Me.StartComboBox.Size = New System.Drawing.Size(47, 23)
        '
        'TrendComboBox
        '
        Me.TrendComboBox.Font = New System.Drawing.Font("SimSun", 11.25!, System.Drawing.FontStyle.Regular)
        Me.TrendComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.TrendComboBox.Location = New System.Drawing.Point(1, 223)
        Me.TrendComboBox.Size = New System.Drawing.Size(89, 23)
        '
        'TrendForm
        '
        Me.ClientSize = New System.Drawing.Size(282, 313)
        Me.Controls.Add(Me.ValueLabel)
        Me.Controls.Add(Me.NumberLabel)
        Me.Controls.Add(Me.NameLabel)
        Me.Controls.Add(Me.EndComboBox)
        Me.Controls.Add(Me.StartComboBox)
        Me.Controls.Add(Me.TrendComboBox)
        Me.Controls.Add(Me.PlotBox)
        Me.Controls.Add(Me.MainToolBar)
        Me.Menu = Me.MainMenu
        Me.Text = "ChemRef"

    End Sub

#End Region

End Class
