Partial Public Class SolutionForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents MainMenuBar As System.Windows.Forms.MainMenu
    Friend WithEvents HelpMenu As System.Windows.Forms.MenuItem
    Friend WithEvents SeparatorItem As System.Windows.Forms.MenuItem
    Friend WithEvents HelpItem As System.Windows.Forms.MenuItem
    Friend WithEvents VolumeUnitsBox As System.Windows.Forms.ListBox
    Friend WithEvents SolutionProgress As System.Windows.Forms.ProgressBar
    Friend WithEvents WeightBox As System.Windows.Forms.TextBox
    Friend WithEvents MassResultBox As System.Windows.Forms.TextBox
    Friend WithEvents FormulaResultBox As System.Windows.Forms.TextBox
    Friend WithEvents VolumeInputBox As System.Windows.Forms.TextBox
    Friend WithEvents ConcentrationInputBox As System.Windows.Forms.TextBox
    Friend WithEvents FormulaInputBox As System.Windows.Forms.TextBox
    Friend WithEvents MainPicture As System.Windows.Forms.PictureBox
    Friend WithEvents ToolImages As System.Windows.Forms.ImageList
    Friend WithEvents MainToolBar As System.Windows.Forms.ToolBar
    Friend WithEvents CloseButton As System.Windows.Forms.ToolBarButton
    Friend WithEvents OptionsMenu As System.Windows.Forms.MenuItem
    Friend WithEvents AboutItem As System.Windows.Forms.MenuItem
    Friend WithEvents SignificantDigitsItem As System.Windows.Forms.MenuItem
    Friend WithEvents CaseInsensitiveItem As System.Windows.Forms.MenuItem
    Friend WithEvents SoftInputPanel As Microsoft.WindowsCE.Forms.InputPanel

    ' Do UI elements init here.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.MainPicture = New System.Windows.Forms.PictureBox
        Me.MainMenuBar = New System.Windows.Forms.MainMenu
        Me.OptionsMenu = New System.Windows.Forms.MenuItem
        Me.SignificantDigitsItem = New System.Windows.Forms.MenuItem
        Me.CaseInsensitiveItem = New System.Windows.Forms.MenuItem
        Me.HelpMenu = New System.Windows.Forms.MenuItem
        Me.HelpItem = New System.Windows.Forms.MenuItem
        Me.SeparatorItem = New System.Windows.Forms.MenuItem
        Me.AboutItem = New System.Windows.Forms.MenuItem
        Me.VolumeUnitsBox = New System.Windows.Forms.ListBox
        Me.SolutionProgress = New System.Windows.Forms.ProgressBar
        Me.WeightBox = New System.Windows.Forms.TextBox
        Me.MassResultBox = New System.Windows.Forms.TextBox
        Me.FormulaResultBox = New System.Windows.Forms.TextBox
        Me.VolumeInputBox = New System.Windows.Forms.TextBox
        Me.ConcentrationInputBox = New System.Windows.Forms.TextBox
        Me.FormulaInputBox = New System.Windows.Forms.TextBox
        Me.ToolImages = New System.Windows.Forms.ImageList
        Me.MainToolBar = New System.Windows.Forms.ToolBar
        Me.CloseButton = New System.Windows.Forms.ToolBarButton
        Me.SoftInputPanel = New Microsoft.WindowsCE.Forms.InputPanel
        '
        'MainPicture
        '
        Me.MainPicture.Size = New System.Drawing.Size(240, 268)
        '
        'MainMenuBar
        '
        Me.MainMenuBar.MenuItems.Add(Me.OptionsMenu)
        Me.MainMenuBar.MenuItems.Add(Me.HelpMenu)
        '
        'OptionsMenu
        '
        Me.OptionsMenu.MenuItems.Add(Me.SignificantDigitsItem)
        Me.OptionsMenu.MenuItems.Add(Me.CaseInsensitiveItem)
        Me.OptionsMenu.Text = "Options"
        '
        'SignificantDigitsItem
        '
        Me.SignificantDigitsItem.Text = "Use Significant Digits"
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
        'VolumeUnitsBox
        '
        Me.VolumeUnitsBox.Location = New System.Drawing.Point(193, 73)
        Me.VolumeUnitsBox.Size = New System.Drawing.Size(45, 100)
        '
        'SolutionProgress
        '
        Me.SolutionProgress.Location = New System.Drawing.Point(4, 78)
        Me.SolutionProgress.Size = New System.Drawing.Size(232, 12)
        '
        'WeightBox
        '
        Me.WeightBox.Location = New System.Drawing.Point(64, 141)
        Me.WeightBox.Size = New System.Drawing.Size(128, 22)
        Me.WeightBox.Text = ""
        '
        'MassResultBox
        '
        Me.MassResultBox.Location = New System.Drawing.Point(64, 117)
        Me.MassResultBox.Size = New System.Drawing.Size(128, 22)
        Me.MassResultBox.Text = ""
        '
        'FormulaResultBox
        '
        Me.FormulaResultBox.Location = New System.Drawing.Point(64, 93)
        Me.FormulaResultBox.Size = New System.Drawing.Size(175, 22)
        Me.FormulaResultBox.Text = ""
        '
        'VolumeInputBox
        '
        Me.VolumeInputBox.Location = New System.Drawing.Point(64, 52)
        Me.VolumeInputBox.Size = New System.Drawing.Size(128, 22)
        Me.VolumeInputBox.Text = ""
        '
        'ConcentrationInputBox
        '
        Me.ConcentrationInputBox.Location = New System.Drawing.Point(64, 28)
        Me.ConcentrationInputBox.Size = New System.Drawing.Size(128, 22)
        Me.ConcentrationInputBox.Text = ""
        '
        'FormulaInputBox
        '
        Me.FormulaInputBox.Location = New System.Drawing.Point(64, 4)
        Me.FormulaInputBox.Size = New System.Drawing.Size(175, 22)
        Me.FormulaInputBox.Text = ""
        '
        'ToolImages
        '
        Me.ToolImages.ImageSize = New System.Drawing.Size(16, 16)
        '
        'MainToolBar
        '
        Me.MainToolBar.Buttons.Add(Me.CloseButton)
        Me.MainToolBar.ImageList = Me.ToolImages
        Me.MainToolBar.Dock = System.Windows.Forms.DockStyle.Bottom
        '
        'SolutionForm
        '
        Me.ClientSize = New System.Drawing.Size(258, 305)
        Me.Controls.Add(Me.VolumeUnitsBox)
        Me.Controls.Add(Me.SolutionProgress)
        Me.Controls.Add(Me.WeightBox)
        Me.Controls.Add(Me.MassResultBox)
        Me.Controls.Add(Me.FormulaResultBox)
        Me.Controls.Add(Me.VolumeInputBox)
        Me.Controls.Add(Me.ConcentrationInputBox)
        Me.Controls.Add(Me.FormulaInputBox)
        Me.Controls.Add(Me.MainPicture)
        Me.Controls.Add(Me.MainToolBar)
        Me.Menu = Me.MainMenuBar
        Me.Text = "ChemRef"

    End Sub

End Class
