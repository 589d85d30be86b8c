Partial Public Class MolecularWeightForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)

    End Sub

    ''' <summary>
    ''' ToolImages receives the toolbar icon at load, and ExitButton points at index 0 of it, so the
    ''' icon must be added before that index is set.
    ''' </summary>
    Friend WithEvents ToolImages As System.Windows.Forms.ImageList
    Friend WithEvents MainToolBar As System.Windows.Forms.ToolBar
    Friend WithEvents MainMenuBar As System.Windows.Forms.MainMenu
    Friend WithEvents HelpMenu As System.Windows.Forms.MenuItem
    Friend WithEvents OptionsMenu As System.Windows.Forms.MenuItem
    Friend WithEvents HelpItem As System.Windows.Forms.MenuItem
    Friend WithEvents HelpSeparator As System.Windows.Forms.MenuItem
    Friend WithEvents AboutItem As System.Windows.Forms.MenuItem
    ''' <summary>
    ''' MainPicture shows the composed calculator bitmap, and its mouse events carry the hit tests
    ''' for the clear and equals keys.
    ''' </summary>
    Friend WithEvents MainPicture As System.Windows.Forms.PictureBox
    Friend WithEvents ExitButton As System.Windows.Forms.ToolBarButton
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.ToolImages = New System.Windows.Forms.ImageList
        Me.MainToolBar = New System.Windows.Forms.ToolBar
        Me.ExitButton = New System.Windows.Forms.ToolBarButton
        Me.MainMenuBar = New System.Windows.Forms.MainMenu
        Me.OptionsMenu = New System.Windows.Forms.MenuItem
        Me.SignificantDigitsItem = New System.Windows.Forms.MenuItem
        Me.CaseInsensitiveItem = New System.Windows.Forms.MenuItem
        Me.HelpMenu = New System.Windows.Forms.MenuItem
        Me.HelpItem = New System.Windows.Forms.MenuItem
        Me.HelpSeparator = New System.Windows.Forms.MenuItem
        Me.AboutItem = New System.Windows.Forms.MenuItem
        Me.MainPicture = New System.Windows.Forms.PictureBox
        Me.InputPanel = New Microsoft.WindowsCE.Forms.InputPanel
        Me.StatusProgress = New System.Windows.Forms.ProgressBar
        Me.FormulaOutput = New System.Windows.Forms.TextBox
        Me.FormulaInput = New System.Windows.Forms.TextBox
        Me.MassOutput = New System.Windows.Forms.TextBox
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
        Me.HelpMenu.MenuItems.Add(Me.HelpSeparator)
        Me.HelpMenu.MenuItems.Add(Me.AboutItem)
        Me.HelpMenu.Text = "Help"
        '
        'HelpItem
        '
        Me.HelpItem.Text = "Help"
        '
        'HelpSeparator
        '
        Me.HelpSeparator.Text = "-"
        '
        'AboutItem
        '
        Me.AboutItem.Text = "About"
        '
        'MainPicture
        '
        Me.MainPicture.Size = New System.Drawing.Size(240, 268)
        '
        'StatusProgress
        '
        Me.StatusProgress.Location = New System.Drawing.Point(1, 72)
        Me.StatusProgress.Size = New System.Drawing.Size(238, 10)
        Me.StatusProgress.Visible = False
        '
        'FormulaOutput
        '
        Me.FormulaOutput.Location = New System.Drawing.Point(1, 85)
        Me.FormulaOutput.Multiline = True
        Me.FormulaOutput.Size = New System.Drawing.Size(238, 40)
        Me.FormulaOutput.Text = ""
        '
        'FormulaInput
        '
        Me.FormulaInput.Location = New System.Drawing.Point(1, 29)
        Me.FormulaInput.Multiline = True
        Me.FormulaInput.Size = New System.Drawing.Size(238, 40)
        Me.FormulaInput.Text = ""
        '
        'MassOutput
        '
        Me.MassOutput.BackColor = System.Drawing.SystemColors.Window
        Me.MassOutput.Location = New System.Drawing.Point(53, 128)
        Me.MassOutput.Size = New System.Drawing.Size(138, 22)
        Me.MassOutput.Text = ""
        '
        'MolecularWeightForm
        '
        Me.ClientSize = New System.Drawing.Size(258, 296)
        Me.Controls.Add(Me.StatusProgress)
        Me.Controls.Add(Me.FormulaOutput)
        Me.Controls.Add(Me.FormulaInput)
        Me.Controls.Add(Me.MassOutput)
        Me.Controls.Add(Me.MainPicture)
        Me.Controls.Add(Me.MainToolBar)
        Me.Menu = Me.MainMenuBar
        Me.Text = "ChemRef"

    End Sub
    ''' <summary>
    ''' InputPanel is switched on at load so the formula can be typed with the soft keyboard.
    ''' </summary>
    Friend WithEvents InputPanel As Microsoft.WindowsCE.Forms.InputPanel
    ''' <summary>
    ''' StatusProgress stays hidden except while a formula is being parsed.
    ''' </summary>
    Friend WithEvents StatusProgress As System.Windows.Forms.ProgressBar
    Friend WithEvents FormulaOutput As System.Windows.Forms.TextBox
    Friend WithEvents FormulaInput As System.Windows.Forms.TextBox
    Friend WithEvents MassOutput As System.Windows.Forms.TextBox
    ''' <summary>
    ''' The checked state of these two items is saved on every click and restored at load.
    ''' </summary>
    Friend WithEvents SignificantDigitsItem As System.Windows.Forms.MenuItem
    Friend WithEvents CaseInsensitiveItem As System.Windows.Forms.MenuItem
End Class
