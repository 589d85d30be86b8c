Partial Public Class UnitConverterForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Friend WithEvents UnitResultBox As System.Windows.Forms.TextBox
    Friend WithEvents UnitValueBox As System.Windows.Forms.TextBox
    Private WithEvents ToUnitCombo As System.Windows.Forms.ComboBox
    Private WithEvents FromUnitCombo As System.Windows.Forms.ComboBox
    Friend WithEvents SipPanel As Microsoft.WindowsCE.Forms.InputPanel
    Friend WithEvents ButtonToolBar As System.Windows.Forms.ToolBar
    Friend WithEvents MainMenuBar As System.Windows.Forms.MainMenu
    Friend WithEvents MainPicture As System.Windows.Forms.PictureBox
    Friend WithEvents HelpMenu As System.Windows.Forms.MenuItem
    Friend WithEvents HelpMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents SeparatorMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents AboutMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents CloseButton As System.Windows.Forms.ToolBarButton
    Friend WithEvents ToolImages As System.Windows.Forms.ImageList

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.SipPanel = New Microsoft.WindowsCE.Forms.InputPanel
        Me.ButtonToolBar = New System.Windows.Forms.ToolBar
        Me.CloseButton = New System.Windows.Forms.ToolBarButton
        Me.ToolImages = New System.Windows.Forms.ImageList
        Me.MainMenuBar = New System.Windows.Forms.MainMenu
        Me.HelpMenu = New System.Windows.Forms.MenuItem
        Me.HelpMenuItem = New System.Windows.Forms.MenuItem
        Me.SeparatorMenuItem = New System.Windows.Forms.MenuItem
        Me.AboutMenuItem = New System.Windows.Forms.MenuItem
        Me.MainPicture = New System.Windows.Forms.PictureBox
        Me.UnitResultBox = New System.Windows.Forms.TextBox
        Me.UnitValueBox = New System.Windows.Forms.TextBox
        Me.ToUnitCombo = New System.Windows.Forms.ComboBox
        Me.FromUnitCombo = New System.Windows.Forms.ComboBox
        Me.ButtonToolBar.Buttons.Add(Me.CloseButton)
        Me.ButtonToolBar.ImageList = Me.ToolImages
        Me.ButtonToolBar.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.ToolImages.ImageSize = New System.Drawing.Size(16, 16)
        Me.MainMenuBar.MenuItems.Add(Me.HelpMenu)
        Me.HelpMenu.MenuItems.Add(Me.HelpMenuItem)
        Me.HelpMenu.MenuItems.Add(Me.SeparatorMenuItem)
        Me.HelpMenu.MenuItems.Add(Me.AboutMenuItem)
        Me.HelpMenu.Text = "Help"
        Me.HelpMenuItem.Text = "Help"
        Me.SeparatorMenuItem.Text = "-"
        Me.AboutMenuItem.Text = "About"
        Me.MainPicture.Size = New System.Drawing.Size(240, 268)
        Me.UnitResultBox.Location = New System.Drawing.Point(8, 164)
        Me.UnitResultBox.Size = New System.Drawing.Size(160, 22)
        Me.UnitResultBox.Text = ""
        Me.UnitValueBox.Location = New System.Drawing.Point(8, 108)
        Me.UnitValueBox.Size = New System.Drawing.Size(160, 22)
        Me.UnitValueBox.Text = ""
        Me.ToUnitCombo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ToUnitCombo.Location = New System.Drawing.Point(8, 80)
        Me.ToUnitCombo.Size = New System.Drawing.Size(160, 22)
        Me.FromUnitCombo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.FromUnitCombo.Location = New System.Drawing.Point(8, 32)
        Me.FromUnitCombo.Size = New System.Drawing.Size(160, 22)
        Me.ClientSize = New System.Drawing.Size(266, 313)
        Me.Controls.Add(Me.UnitResultBox)
        Me.Controls.Add(Me.UnitValueBox)
        Me.Controls.Add(Me.ToUnitCombo)
        Me.Controls.Add(Me.FromUnitCombo)
        Me.Controls.Add(Me.MainPicture)
        Me.Controls.Add(Me.ButtonToolBar)
        Me.Menu = Me.MainMenuBar
        Me.Text = "ChemRef"

    End Sub

End Class
