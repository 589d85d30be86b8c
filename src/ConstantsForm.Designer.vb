Partial Class ConstantsForm
    Inherits System.Windows.Forms.Form

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents MenuBar As System.Windows.Forms.MainMenu
    Friend WithEvents HelpMenu As System.Windows.Forms.MenuItem
    Friend WithEvents HelpContentsMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents AboutMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents SeparatorMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents ToolImages As System.Windows.Forms.ImageList
    Friend WithEvents MainToolBar As System.Windows.Forms.ToolBar
    Friend WithEvents CloseToolBarButton As System.Windows.Forms.ToolBarButton
    Friend WithEvents MainPictureBox As System.Windows.Forms.PictureBox
    Friend WithEvents UnitsPictureBox As System.Windows.Forms.PictureBox
    Friend WithEvents DummyTextBox As System.Windows.Forms.TextBox
    Friend WithEvents ValueLabel As System.Windows.Forms.Label
    Friend WithEvents SymbolsPictureBox As System.Windows.Forms.PictureBox
    Private WithEvents SymbolImages As System.Windows.Forms.ImageList
    Private WithEvents UnitImages As System.Windows.Forms.ImageList
    Private WithEvents SpecificComboBox As System.Windows.Forms.ComboBox
    Private WithEvents TypeComboBox As System.Windows.Forms.ComboBox

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(ConstantsForm))
        Me.MainPictureBox = New System.Windows.Forms.PictureBox
        Me.MenuBar = New System.Windows.Forms.MainMenu
        Me.HelpMenu = New System.Windows.Forms.MenuItem
        Me.HelpContentsMenuItem = New System.Windows.Forms.MenuItem
        Me.SeparatorMenuItem = New System.Windows.Forms.MenuItem
        Me.AboutMenuItem = New System.Windows.Forms.MenuItem
        Me.ToolImages = New System.Windows.Forms.ImageList
        Me.MainToolBar = New System.Windows.Forms.ToolBar
        Me.CloseToolBarButton = New System.Windows.Forms.ToolBarButton
        Me.UnitsPictureBox = New System.Windows.Forms.PictureBox
        Me.DummyTextBox = New System.Windows.Forms.TextBox
        Me.ValueLabel = New System.Windows.Forms.Label
        Me.SymbolsPictureBox = New System.Windows.Forms.PictureBox
        Me.SpecificComboBox = New System.Windows.Forms.ComboBox
        Me.TypeComboBox = New System.Windows.Forms.ComboBox
        Me.SymbolImages = New System.Windows.Forms.ImageList
        Me.UnitImages = New System.Windows.Forms.ImageList
        '
        'MainPictureBox
        '
        Me.MainPictureBox.Size = New System.Drawing.Size(240, 268)
        '
        'MenuBar
        '
        Me.MenuBar.MenuItems.Add(Me.HelpMenu)
        '
        'HelpMenu
        '
        Me.HelpMenu.MenuItems.Add(Me.HelpContentsMenuItem)
        Me.HelpMenu.MenuItems.Add(Me.SeparatorMenuItem)
        Me.HelpMenu.MenuItems.Add(Me.AboutMenuItem)
        Me.HelpMenu.Text = "Help"
        '
        'HelpContentsMenuItem
        '
        Me.HelpContentsMenuItem.Text = "Help"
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
        Me.MainToolBar.Buttons.Add(Me.CloseToolBarButton)
        Me.MainToolBar.ImageList = Me.ToolImages
        Me.MainToolBar.Dock = System.Windows.Forms.DockStyle.Bottom
        '
        'UnitsPictureBox
        '
        Me.UnitsPictureBox.Location = New System.Drawing.Point(104, 189)
        Me.UnitsPictureBox.Size = New System.Drawing.Size(94, 20)
        '
        'DummyTextBox
        '
        Me.DummyTextBox.Location = New System.Drawing.Point(168, 288)
        Me.DummyTextBox.Size = New System.Drawing.Size(72, 22)
        Me.DummyTextBox.Text = ""
        '
        'ValueLabel
        '
        Me.ValueLabel.Location = New System.Drawing.Point(95, 162)
        Me.ValueLabel.Size = New System.Drawing.Size(112, 16)
        Me.ValueLabel.Text = "299792458"
        Me.ValueLabel.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'SymbolsPictureBox
        '
        Me.SymbolsPictureBox.Location = New System.Drawing.Point(120, 130)
        Me.SymbolsPictureBox.Size = New System.Drawing.Size(58, 20)
        '
        'SpecificComboBox
        '
        Me.SpecificComboBox.Font = New System.Drawing.Font("Arial Narrow", 9.0!, System.Drawing.FontStyle.Regular)
        Me.SpecificComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.SpecificComboBox.Location = New System.Drawing.Point(29, 92)
        Me.SpecificComboBox.Size = New System.Drawing.Size(179, 24)
        '
        'TypeComboBox
        '
        Me.TypeComboBox.Font = New System.Drawing.Font("Arial Narrow", 9.0!, System.Drawing.FontStyle.Regular)
        Me.TypeComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.TypeComboBox.Location = New System.Drawing.Point(29, 43)
        Me.TypeComboBox.Size = New System.Drawing.Size(179, 24)
        '
        'SymbolImages
        '
        Me.SymbolImages.Images.Add(CType(resources.GetObject("resource"), System.Drawing.Image))
        Me.SymbolImages.Images.Add(CType(resources.GetObject("resource1"), System.Drawing.Image))
        Me.SymbolImages.Images.Add(CType(resources.GetObject("resource2"), System.Drawing.Image))
        Me.SymbolImages.Images.Add(CType(resources.GetObject("resource3"), System.Drawing.Image))
        Me.SymbolImages.Images.Add(CType(resources.GetObject("resource4"), System.Drawing.Image))
        Me.SymbolImages.Images.Add(CType(resources.GetObject("resource5"), System.Drawing.Image))
        Me.SymbolImages.Images.Add(CType(resources.GetObject("resource6"), System.Drawing.Image))
        Me.SymbolImages.Images.Add(CType(resources.GetObject("resource7"), System.Drawing.Image))
        Me.SymbolImages.Images.Add(CType(resources.GetObject("resource8"), System.Drawing.Image))
        Me.SymbolImages.Images.Add(CType(resources.GetObject("resource9"), System.Drawing.Image))
        Me.SymbolImages.Images.Add(CType(resources.GetObject("resource10"), System.Drawing.Image))
        Me.SymbolImages.Images.Add(CType(resources.GetObject("resource11"), System.Drawing.Image))
        Me.SymbolImages.Images.Add(CType(resources.GetObject("resource12"), System.Drawing.Image))
        Me.SymbolImages.Images.Add(CType(resources.GetObject("resource13"), System.Drawing.Image))
        Me.SymbolImages.Images.Add(CType(resources.GetObject("resource14"), System.Drawing.Image))
        Me.SymbolImages.Images.Add(CType(resources.GetObject("resource15"), System.Drawing.Image))
        Me.SymbolImages.Images.Add(CType(resources.GetObject("resource16"), System.Drawing.Image))
        Me.SymbolImages.Images.Add(CType(resources.GetObject("resource17"), System.Drawing.Image))
        Me.SymbolImages.Images.Add(CType(resources.GetObject("resource18"), System.Drawing.Image))
        Me.SymbolImages.Images.Add(CType(resources.GetObject("resource19"), System.Drawing.Image))
        Me.SymbolImages.Images.Add(CType(resources.GetObject("resource20"), System.Drawing.Image))
        Me.SymbolImages.Images.Add(CType(resources.GetObject("resource21"), System.Drawing.Image))
        Me.SymbolImages.Images.Add(CType(resources.GetObject("resource22"), System.Drawing.Image))
        Me.SymbolImages.Images.Add(CType(resources.GetObject("resource23"), System.Drawing.Image))
        Me.SymbolImages.Images.Add(CType(resources.GetObject("resource24"), System.Drawing.Image))
        Me.SymbolImages.Images.Add(CType(resources.GetObject("resource25"), System.Drawing.Image))
        Me.SymbolImages.Images.Add(CType(resources.GetObject("resource26"), System.Drawing.Image))
        Me.SymbolImages.Images.Add(CType(resources.GetObject("resource27"), System.Drawing.Image))
        Me.SymbolImages.Images.Add(CType(resources.GetObject("resource28"), System.Drawing.Image))
        Me.SymbolImages.Images.Add(CType(resources.GetObject("resource29"), System.Drawing.Image))
        Me.SymbolImages.Images.Add(CType(resources.GetObject("resource30"), System.Drawing.Image))
        Me.SymbolImages.Images.Add(CType(resources.GetObject("resource31"), System.Drawing.Image))
        Me.SymbolImages.Images.Add(CType(resources.GetObject("resource32"), System.Drawing.Image))
        Me.SymbolImages.Images.Add(CType(resources.GetObject("resource33"), System.Drawing.Image))
        Me.SymbolImages.Images.Add(CType(resources.GetObject("resource34"), System.Drawing.Image))
        Me.SymbolImages.ImageSize = New System.Drawing.Size(58, 20)
        '
        'UnitImages
        '
        Me.UnitImages.Images.Add(CType(resources.GetObject("resource35"), System.Drawing.Image))
        Me.UnitImages.Images.Add(CType(resources.GetObject("resource36"), System.Drawing.Image))
        Me.UnitImages.Images.Add(CType(resources.GetObject("resource37"), System.Drawing.Image))
        Me.UnitImages.Images.Add(CType(resources.GetObject("resource38"), System.Drawing.Image))
        Me.UnitImages.Images.Add(CType(resources.GetObject("resource39"), System.Drawing.Image))
        Me.UnitImages.Images.Add(CType(resources.GetObject("resource40"), System.Drawing.Image))
        Me.UnitImages.Images.Add(CType(resources.GetObject("resource41"), System.Drawing.Image))
        Me.UnitImages.Images.Add(CType(resources.GetObject("resource42"), System.Drawing.Image))
        Me.UnitImages.Images.Add(CType(resources.GetObject("resource43"), System.Drawing.Image))
        Me.UnitImages.Images.Add(CType(resources.GetObject("resource44"), System.Drawing.Image))
        Me.UnitImages.Images.Add(CType(resources.GetObject("resource45"), System.Drawing.Image))
        Me.UnitImages.Images.Add(CType(resources.GetObject("resource46"), System.Drawing.Image))
        Me.UnitImages.Images.Add(CType(resources.GetObject("resource47"), System.Drawing.Image))
        Me.UnitImages.Images.Add(CType(resources.GetObject("resource48"), System.Drawing.Image))
        Me.UnitImages.Images.Add(CType(resources.GetObject("resource49"), System.Drawing.Image))
        Me.UnitImages.Images.Add(CType(resources.GetObject("resource50"), System.Drawing.Image))
        Me.UnitImages.Images.Add(CType(resources.GetObject("resource51"), System.Drawing.Image))
        Me.UnitImages.Images.Add(CType(resources.GetObject("resource52"), System.Drawing.Image))
        Me.UnitImages.Images.Add(CType(resources.GetObject("resource53"), System.Drawing.Image))
        Me.UnitImages.Images.Add(CType(resources.GetObject("resource54"), System.Drawing.Image))
        Me.UnitImages.Images.Add(CType(resources.GetObject("resource55"), System.Drawing.Image))
        Me.UnitImages.Images.Add(CType(resources.GetObject("resource56"), System.Drawing.Image))
        Me.UnitImages.Images.Add(CType(resources.GetObject("resource57"), System.Drawing.Image))
        Me.UnitImages.Images.Add(CType(resources.GetObject("resource58"), System.Drawing.Image))
        Me.UnitImages.Images.Add(CType(resources.GetObject("resource59"), System.Drawing.Image))
        Me.UnitImages.Images.Add(CType(resources.GetObject("resource60"), System.Drawing.Image))
        Me.UnitImages.Images.Add(CType(resources.GetObject("resource61"), System.Drawing.Image))
        Me.UnitImages.Images.Add(CType(resources.GetObject("resource62"), System.Drawing.Image))
        Me.UnitImages.Images.Add(CType(resources.GetObject("resource63"), System.Drawing.Image))
        Me.UnitImages.Images.Add(CType(resources.GetObject("resource64"), System.Drawing.Image))
        Me.UnitImages.Images.Add(CType(resources.GetObject("resource65"), System.Drawing.Image))
        Me.UnitImages.Images.Add(CType(resources.GetObject("resource66"), System.Drawing.Image))
        Me.UnitImages.Images.Add(CType(resources.GetObject("resource67"), System.Drawing.Image))
        Me.UnitImages.ImageSize = New System.Drawing.Size(94, 20)
        '
        'ConstantsForm
        '
        Me.ClientSize = New System.Drawing.Size(250, 296)
        Me.Controls.Add(Me.UnitsPictureBox)
        Me.Controls.Add(Me.ValueLabel)
        Me.Controls.Add(Me.SymbolsPictureBox)
        Me.Controls.Add(Me.SpecificComboBox)
        Me.Controls.Add(Me.TypeComboBox)
        Me.Controls.Add(Me.DummyTextBox)
        Me.Controls.Add(Me.MainPictureBox)
        Me.Controls.Add(Me.MainToolBar)
        Me.MainToolBar.BringToFront()
        Me.Menu = Me.MenuBar
        Me.Text = "ChemRef"

    End Sub

End Class
