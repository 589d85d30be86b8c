Partial Public Class MolMassForm
	Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "
	
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.MainPictureBox = New System.Windows.Forms.PictureBox
        Me.MenuBar = New System.Windows.Forms.MainMenu
        Me.RootMenuItem = New System.Windows.Forms.MenuItem
        Me.HelpMenuItem = New System.Windows.Forms.MenuItem
        Me.SeparatorMenuItem = New System.Windows.Forms.MenuItem
        Me.AboutMenuItem = New System.Windows.Forms.MenuItem
        Me.ToolImages = New System.Windows.Forms.ImageList
        Me.MainToolBar = New System.Windows.Forms.ToolBar
        Me.ExitToolBarButton = New System.Windows.Forms.ToolBarButton
        Me.UnitComboBox = New System.Windows.Forms.ComboBox
        Me.AmountTextBox = New System.Windows.Forms.TextBox
        Me.ResultTextBox = New System.Windows.Forms.TextBox
        Me.MolarMassTextBox = New System.Windows.Forms.TextBox
        Me.SoftKeyboard = New Microsoft.WindowsCE.Forms.InputPanel
        '
        'MainPictureBox
        '
        Me.MainPictureBox.Size = New System.Drawing.Size(240, 268)
        '
        'MenuBar
        '
        Me.MenuBar.MenuItems.Add(Me.RootMenuItem)
        '
        'RootMenuItem
        '
        Me.RootMenuItem.MenuItems.Add(Me.HelpMenuItem)
        Me.RootMenuItem.MenuItems.Add(Me.SeparatorMenuItem)
        Me.RootMenuItem.MenuItems.Add(Me.AboutMenuItem)
        Me.RootMenuItem.Text = "Help"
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
        Me.MainToolBar.Buttons.Add(Me.ExitToolBarButton)
        Me.MainToolBar.ImageList = Me.ToolImages
        Me.MainToolBar.Dock = System.Windows.Forms.DockStyle.Bottom
        '
        'UnitComboBox
        '
        Me.UnitComboBox.Font = New System.Drawing.Font("Book Antiqua", 12.0!, System.Drawing.FontStyle.Regular)
        Me.UnitComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.UnitComboBox.Location = New System.Drawing.Point(188, 110)
        Me.UnitComboBox.Size = New System.Drawing.Size(48, 28)
        '
        'AmountTextBox
        '
        Me.AmountTextBox.Location = New System.Drawing.Point(4, 110)
        Me.AmountTextBox.Multiline = True
        Me.AmountTextBox.Size = New System.Drawing.Size(185, 23)
        Me.AmountTextBox.Text = ""
        '
        'ResultTextBox
        '
        Me.ResultTextBox.Location = New System.Drawing.Point(4, 135)
        Me.ResultTextBox.Multiline = True
        Me.ResultTextBox.Size = New System.Drawing.Size(185, 23)
        Me.ResultTextBox.Text = ""
        '
        'MolarMassTextBox
        '
        Me.MolarMassTextBox.Location = New System.Drawing.Point(4, 40)
        Me.MolarMassTextBox.Multiline = True
        Me.MolarMassTextBox.Size = New System.Drawing.Size(232, 23)
        Me.MolarMassTextBox.Text = ""
        '
        'MolMassForm
        '
        Me.ClientSize = New System.Drawing.Size(274, 312)
        Me.Controls.Add(Me.UnitComboBox)
        Me.Controls.Add(Me.AmountTextBox)
        Me.Controls.Add(Me.ResultTextBox)
        Me.Controls.Add(Me.MolarMassTextBox)
        Me.Controls.Add(Me.MainPictureBox)
        Me.Controls.Add(Me.MainToolBar)
        Me.Menu = Me.MenuBar
        Me.Text = "ChemRef"

    End Sub
	
	Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
		MyBase.Dispose(disposing)
	End Sub

    Friend WithEvents MainPictureBox As System.Windows.Forms.PictureBox
    Friend WithEvents MenuBar As System.Windows.Forms.MainMenu
    Friend WithEvents RootMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents HelpMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents UnitComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents AmountTextBox As System.Windows.Forms.TextBox
    Friend WithEvents ResultTextBox As System.Windows.Forms.TextBox
    Friend WithEvents AboutMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents ToolImages As System.Windows.Forms.ImageList
    Friend WithEvents MolarMassTextBox As System.Windows.Forms.TextBox
    Friend WithEvents MainToolBar As System.Windows.Forms.ToolBar
    Friend WithEvents SoftKeyboard As Microsoft.WindowsCE.Forms.InputPanel
    Friend WithEvents SeparatorMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents ExitToolBarButton As System.Windows.Forms.ToolBarButton
#End Region

End Class
