Imports System.Drawing.Imaging

Partial Public Class MoleculeViewerForm
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.MainPicture = New System.Windows.Forms.PictureBox()
        Me.MainMenuBar = New System.Windows.Forms.MainMenu()
        Me.ViewMenuItem = New System.Windows.Forms.MenuItem()
        Me.CrystalStructuresMenuItem = New System.Windows.Forms.MenuItem()
        Me.ScMenuItem = New System.Windows.Forms.MenuItem()
        Me.BccMenuItem = New System.Windows.Forms.MenuItem()
        Me.FccMenuItem = New System.Windows.Forms.MenuItem()
        Me.HcpMenuItem = New System.Windows.Forms.MenuItem()
        Me.FourthMenuItem = New System.Windows.Forms.MenuItem()
        Me.VseprModelsMenuItem = New System.Windows.Forms.MenuItem()
        Me.VseprLinearMenuItem = New System.Windows.Forms.MenuItem()
        Me.Ax3MenuItem = New System.Windows.Forms.MenuItem()
        Me.VseprTetrahedralMenuItem = New System.Windows.Forms.MenuItem()
        Me.VseprTrigonalBipyramidalMenuItem = New System.Windows.Forms.MenuItem()
        Me.VseprOctahedralMenuItem = New System.Windows.Forms.MenuItem()
        Me.Ax2eMenuItem = New System.Windows.Forms.MenuItem()
        Me.Ax3eMenuItem = New System.Windows.Forms.MenuItem()
        Me.Ax4eMenuItem = New System.Windows.Forms.MenuItem()
        Me.VseprSquarePyramidalMenuItem = New System.Windows.Forms.MenuItem()
        Me.VseprBentTwoLonePairMenuItem = New System.Windows.Forms.MenuItem()
        Me.Ax3e2MenuItem = New System.Windows.Forms.MenuItem()
        Me.VseprSquarePlanarMenuItem = New System.Windows.Forms.MenuItem()
        Me.MenuSectionThirteen = New System.Windows.Forms.MenuItem()
        Me.AlkanesMenuItem = New System.Windows.Forms.MenuItem()
        Me.MethaneMenuItem = New System.Windows.Forms.MenuItem()
        Me.EthaneMenuItem = New System.Windows.Forms.MenuItem()
        Me.PropaneMenuItem = New System.Windows.Forms.MenuItem()
        Me.ButaneMenuItem = New System.Windows.Forms.MenuItem()
        Me.PentaneMenuItem = New System.Windows.Forms.MenuItem()
        Me.AlkenesMenuItem = New System.Windows.Forms.MenuItem()
        Me.EtheneMenuItem = New System.Windows.Forms.MenuItem()
        Me.PropeneMenuItem = New System.Windows.Forms.MenuItem()
        Me.AlkynesMenuItem = New System.Windows.Forms.MenuItem()
        Me.EthyneMenuItem = New System.Windows.Forms.MenuItem()
        Me.PropyneMenuItem = New System.Windows.Forms.MenuItem()
        Me.AlcoholsMenuItem = New System.Windows.Forms.MenuItem()
        Me.MethanolMenuItem = New System.Windows.Forms.MenuItem()
        Me.EthanolMenuItem = New System.Windows.Forms.MenuItem()
        Me.AldehydesMenuItem = New System.Windows.Forms.MenuItem()
        Me.FormaldehydeMenuItem = New System.Windows.Forms.MenuItem()
        Me.AcetaldehydeMenuItem = New System.Windows.Forms.MenuItem()
        Me.BenzaldehydeMenuItem = New System.Windows.Forms.MenuItem()
        Me.KetonesMenuItem = New System.Windows.Forms.MenuItem()
        Me.AcetoneMenuItem = New System.Windows.Forms.MenuItem()
        Me.TwoButanoneMenuItem = New System.Windows.Forms.MenuItem()
        Me.CarboxylicAcidsMenuItem = New System.Windows.Forms.MenuItem()
        Me.FormicAcidMenuItem = New System.Windows.Forms.MenuItem()
        Me.AceticAcidMenuItem = New System.Windows.Forms.MenuItem()
        Me.BenzoicAcidMenuItem = New System.Windows.Forms.MenuItem()
        Me.MenuSectionEight = New System.Windows.Forms.MenuItem()
        Me.CaffeineMenuItem = New System.Windows.Forms.MenuItem()
        Me.FileMenuItem = New System.Windows.Forms.MenuItem()
        Me.OpenMenuItem = New System.Windows.Forms.MenuItem()
        Me.HelpRootMenuItem = New System.Windows.Forms.MenuItem()
        Me.HelpMenuItem = New System.Windows.Forms.MenuItem()
        Me.ThirdMenuItem = New System.Windows.Forms.MenuItem()
        Me.AboutMenuItem = New System.Windows.Forms.MenuItem()
        Me.ToolImages = New System.Windows.Forms.ImageList()
        Me.MainToolBar = New System.Windows.Forms.ToolBar()
        Me.CloseToolButton = New System.Windows.Forms.ToolBarButton()
        Me.SeparatorToolButton = New System.Windows.Forms.ToolBarButton()
        Me.LabelsToolButton = New System.Windows.Forms.ToolBarButton()
        Me.TranslateToolButton = New System.Windows.Forms.ToolBarButton()
        Me.AutoRotateToolButton = New System.Windows.Forms.ToolBarButton()
        Me.SelectToolButton = New System.Windows.Forms.ToolBarButton()
        Me.RotationTrackBar = New System.Windows.Forms.TrackBar()
        Me.OpenFileDialog = New System.Windows.Forms.OpenFileDialog()
        Me.RotateTimer = New System.Windows.Forms.Timer()
        '
        'MainPicture
        '
        Me.MainPicture.Size = New System.Drawing.Size(240, 268)
        '
        'MainMenuBar
        '
        Me.MainMenuBar.MenuItems.Add(Me.ViewMenuItem)
        Me.MainMenuBar.MenuItems.Add(Me.FileMenuItem)
        Me.MainMenuBar.MenuItems.Add(Me.HelpRootMenuItem)
        '
        'ViewMenuItem
        '
        Me.ViewMenuItem.MenuItems.Add(Me.CrystalStructuresMenuItem)
        Me.ViewMenuItem.MenuItems.Add(Me.FourthMenuItem)
        Me.ViewMenuItem.MenuItems.Add(Me.VseprModelsMenuItem)
        Me.ViewMenuItem.MenuItems.Add(Me.MenuSectionThirteen)
        Me.ViewMenuItem.MenuItems.Add(Me.AlkanesMenuItem)
        Me.ViewMenuItem.MenuItems.Add(Me.AlkenesMenuItem)
        Me.ViewMenuItem.MenuItems.Add(Me.AlkynesMenuItem)
        Me.ViewMenuItem.MenuItems.Add(Me.AlcoholsMenuItem)
        Me.ViewMenuItem.MenuItems.Add(Me.AldehydesMenuItem)
        Me.ViewMenuItem.MenuItems.Add(Me.KetonesMenuItem)
        Me.ViewMenuItem.MenuItems.Add(Me.CarboxylicAcidsMenuItem)
        Me.ViewMenuItem.MenuItems.Add(Me.MenuSectionEight)
        Me.ViewMenuItem.MenuItems.Add(Me.CaffeineMenuItem)
        Me.ViewMenuItem.Text = "View"
        '
        'CrystalStructuresMenuItem
        '
        Me.CrystalStructuresMenuItem.MenuItems.Add(Me.ScMenuItem)
        Me.CrystalStructuresMenuItem.MenuItems.Add(Me.BccMenuItem)
        Me.CrystalStructuresMenuItem.MenuItems.Add(Me.FccMenuItem)
        Me.CrystalStructuresMenuItem.MenuItems.Add(Me.HcpMenuItem)
        Me.CrystalStructuresMenuItem.Text = "Crystal Structures"
        '
        'ScMenuItem
        '
        Me.ScMenuItem.Text = "Simple Cubic (SC)"
        '
        'BccMenuItem
        '
        Me.BccMenuItem.Text = "Body Centered Cubic (BCC)"
        '
        'FccMenuItem
        '
        Me.FccMenuItem.Text = "Face Centered Cubic (FCC)"
        '
        'HcpMenuItem
        '
        Me.HcpMenuItem.Text = "Hexagonal Close Packed (HCP)"
        '
        'FourthMenuItem
        '
        Me.FourthMenuItem.Text = "-"
        '
        'VseprModelsMenuItem
        '
        Me.VseprModelsMenuItem.MenuItems.Add(Me.VseprLinearMenuItem)
        Me.VseprModelsMenuItem.MenuItems.Add(Me.Ax3MenuItem)
        Me.VseprModelsMenuItem.MenuItems.Add(Me.VseprTetrahedralMenuItem)
        Me.VseprModelsMenuItem.MenuItems.Add(Me.VseprTrigonalBipyramidalMenuItem)
        Me.VseprModelsMenuItem.MenuItems.Add(Me.VseprOctahedralMenuItem)
        Me.VseprModelsMenuItem.MenuItems.Add(Me.Ax2eMenuItem)
        Me.VseprModelsMenuItem.MenuItems.Add(Me.Ax3eMenuItem)
        Me.VseprModelsMenuItem.MenuItems.Add(Me.Ax4eMenuItem)
        Me.VseprModelsMenuItem.MenuItems.Add(Me.VseprSquarePyramidalMenuItem)
        Me.VseprModelsMenuItem.MenuItems.Add(Me.VseprBentTwoLonePairMenuItem)
        Me.VseprModelsMenuItem.MenuItems.Add(Me.Ax3e2MenuItem)
        Me.VseprModelsMenuItem.MenuItems.Add(Me.VseprSquarePlanarMenuItem)
        Me.VseprModelsMenuItem.Text = "VSEPR Models"
        '
        'VseprLinearMenuItem
        '
        Me.VseprLinearMenuItem.Text = "AX2 (CO2)"
        '
        'Ax3MenuItem
        '
        Me.Ax3MenuItem.Text = "AX3 (BF3)"
        '
        'VseprTetrahedralMenuItem
        '
        Me.VseprTetrahedralMenuItem.Text = "AX4 (CH4)"
        '
        'VseprTrigonalBipyramidalMenuItem
        '
        Me.VseprTrigonalBipyramidalMenuItem.Text = "AX5 (PCl5)"
        '
        'VseprOctahedralMenuItem
        '
        Me.VseprOctahedralMenuItem.Text = "AX6 (SF6)"
        '
        'Ax2eMenuItem
        '
        Me.Ax2eMenuItem.Text = "AX2E (SO2)"
        '
        'Ax3eMenuItem
        '
        Me.Ax3eMenuItem.Text = "AX3E (NH3)"
        '
        'Ax4eMenuItem
        '
        Me.Ax4eMenuItem.Text = "AX4E (TeCl4)"
        '
        'VseprSquarePyramidalMenuItem
        '
        Me.VseprSquarePyramidalMenuItem.Text = "AX5E (BrF5)"
        '
        'VseprBentTwoLonePairMenuItem
        '
        Me.VseprBentTwoLonePairMenuItem.Text = "AX2E2 (H2O)"
        '
        'Ax3e2MenuItem
        '
        Me.Ax3e2MenuItem.Text = "AX3E2 (BrF3)"
        '
        'VseprSquarePlanarMenuItem
        '
        Me.VseprSquarePlanarMenuItem.Text = "AX4E2 (XeF4)"
        '
        'MenuSectionThirteen
        '
        Me.MenuSectionThirteen.Text = "-"
        '
        'AlkanesMenuItem
        '
        Me.AlkanesMenuItem.MenuItems.Add(Me.MethaneMenuItem)
        Me.AlkanesMenuItem.MenuItems.Add(Me.EthaneMenuItem)
        Me.AlkanesMenuItem.MenuItems.Add(Me.PropaneMenuItem)
        Me.AlkanesMenuItem.MenuItems.Add(Me.ButaneMenuItem)
        Me.AlkanesMenuItem.MenuItems.Add(Me.PentaneMenuItem)
        Me.AlkanesMenuItem.Text = "Alkanes"
        '
        'MethaneMenuItem
        '
        Me.MethaneMenuItem.Text = "Methane"
        '
        'EthaneMenuItem
        '
        Me.EthaneMenuItem.Text = "Ethane"
        '
        'PropaneMenuItem
        '
        Me.PropaneMenuItem.Text = "Propane"
        '
        'ButaneMenuItem
        '
        Me.ButaneMenuItem.Text = "Butane"
        '
        'PentaneMenuItem
        '
        Me.PentaneMenuItem.Text = "Pentane"
        '
        'AlkenesMenuItem
        '
        Me.AlkenesMenuItem.MenuItems.Add(Me.EtheneMenuItem)
        Me.AlkenesMenuItem.MenuItems.Add(Me.PropeneMenuItem)
        Me.AlkenesMenuItem.Text = "Alkenes"
        '
        'EtheneMenuItem
        '
        Me.EtheneMenuItem.Text = "Ethene"
        '
        'PropeneMenuItem
        '
        Me.PropeneMenuItem.Text = "Propene"
        '
        'AlkynesMenuItem
        '
        Me.AlkynesMenuItem.MenuItems.Add(Me.EthyneMenuItem)
        Me.AlkynesMenuItem.MenuItems.Add(Me.PropyneMenuItem)
        Me.AlkynesMenuItem.Text = "Alkynes"
        '
        'EthyneMenuItem
        '
        Me.EthyneMenuItem.Text = "Ethyne"
        '
        'PropyneMenuItem
        '
        Me.PropyneMenuItem.Text = "Propyne"
        '
        'AlcoholsMenuItem
        '
        Me.AlcoholsMenuItem.MenuItems.Add(Me.MethanolMenuItem)
        Me.AlcoholsMenuItem.MenuItems.Add(Me.EthanolMenuItem)
        Me.AlcoholsMenuItem.Text = "Alcohols"
        '
        'MethanolMenuItem
        '
        Me.MethanolMenuItem.Text = "Methanol"
        '
        'EthanolMenuItem
        '
        Me.EthanolMenuItem.Text = "Ethanol"
        '
        'AldehydesMenuItem
        '
        Me.AldehydesMenuItem.MenuItems.Add(Me.FormaldehydeMenuItem)
        Me.AldehydesMenuItem.MenuItems.Add(Me.AcetaldehydeMenuItem)
        Me.AldehydesMenuItem.MenuItems.Add(Me.BenzaldehydeMenuItem)
        Me.AldehydesMenuItem.Text = "Aldehydes"
        '
        'FormaldehydeMenuItem
        '
        Me.FormaldehydeMenuItem.Text = "Formaldehyde"
        '
        'AcetaldehydeMenuItem
        '
        Me.AcetaldehydeMenuItem.Text = "Acetaldehyde"
        '
        'BenzaldehydeMenuItem
        '
        Me.BenzaldehydeMenuItem.Text = "Benzaldehyde"
        '
        'KetonesMenuItem
        '
        Me.KetonesMenuItem.MenuItems.Add(Me.AcetoneMenuItem)
        Me.KetonesMenuItem.MenuItems.Add(Me.TwoButanoneMenuItem)
        Me.KetonesMenuItem.Text = "Ketones"
        '
        'AcetoneMenuItem
        '
        Me.AcetoneMenuItem.Text = "Acetone"
        '
        'TwoButanoneMenuItem
        '
        Me.TwoButanoneMenuItem.Text = "2-Butanone"
        '
        'CarboxylicAcidsMenuItem
        '
        Me.CarboxylicAcidsMenuItem.MenuItems.Add(Me.FormicAcidMenuItem)
        Me.CarboxylicAcidsMenuItem.MenuItems.Add(Me.AceticAcidMenuItem)
        Me.CarboxylicAcidsMenuItem.MenuItems.Add(Me.BenzoicAcidMenuItem)
        Me.CarboxylicAcidsMenuItem.Text = "Carboxylic Acids"
        '
        'FormicAcidMenuItem
        '
        Me.FormicAcidMenuItem.Text = "Formic Acid"
        '
        'AceticAcidMenuItem
        '
        Me.AceticAcidMenuItem.Text = "Acetic Acid"
        '
        'BenzoicAcidMenuItem
        '
        Me.BenzoicAcidMenuItem.Text = "Benzoic Acid"
        '
        'MenuSectionEight
        '
        Me.MenuSectionEight.Text = "-"
        '
        'CaffeineMenuItem
        '
        Me.CaffeineMenuItem.Text = "Caffeine"
        '
        'FileMenuItem
        '
        Me.FileMenuItem.MenuItems.Add(Me.OpenMenuItem)
        Me.FileMenuItem.Text = "File"
        '
        'OpenMenuItem
        '
        Me.OpenMenuItem.Text = "Open..."
        '
        'HelpRootMenuItem
        '
        Me.HelpRootMenuItem.MenuItems.Add(Me.HelpMenuItem)
        Me.HelpRootMenuItem.MenuItems.Add(Me.ThirdMenuItem)
        Me.HelpRootMenuItem.MenuItems.Add(Me.AboutMenuItem)
        Me.HelpRootMenuItem.Text = "Help"
        '
        'HelpMenuItem
        '
        Me.HelpMenuItem.Text = "Help"
        '
        'ThirdMenuItem
        '
        Me.ThirdMenuItem.Text = "-"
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
        Me.MainToolBar.Buttons.Add(Me.CloseToolButton)
        Me.MainToolBar.Buttons.Add(Me.SeparatorToolButton)
        Me.MainToolBar.Buttons.Add(Me.LabelsToolButton)
        Me.MainToolBar.Buttons.Add(Me.TranslateToolButton)
        Me.MainToolBar.Buttons.Add(Me.AutoRotateToolButton)
        Me.MainToolBar.Buttons.Add(Me.SelectToolButton)
        Me.MainToolBar.ImageList = Me.ToolImages
        Me.MainToolBar.Dock = System.Windows.Forms.DockStyle.Bottom
        '
        'SeparatorToolButton
        '
        Me.SeparatorToolButton.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        '
        'LabelsToolButton
        '
        Me.LabelsToolButton.Style = System.Windows.Forms.ToolBarButtonStyle.ToggleButton
        '
        'TranslateToolButton
        '
        Me.TranslateToolButton.Style = System.Windows.Forms.ToolBarButtonStyle.ToggleButton
        '
        'AutoRotateToolButton
        '
        Me.AutoRotateToolButton.Style = System.Windows.Forms.ToolBarButtonStyle.ToggleButton
        '
        'SelectToolButton
        '
        Me.SelectToolButton.Style = System.Windows.Forms.ToolBarButtonStyle.ToggleButton
        '
        'RotationTrackBar
        '
        Me.RotationTrackBar.LargeChange = 1
        Me.RotationTrackBar.Location = New System.Drawing.Point(2, 246)
        Me.RotationTrackBar.Maximum = 24
        Me.RotationTrackBar.Minimum = 1
        Me.RotationTrackBar.Size = New System.Drawing.Size(98, 20)
        Me.RotationTrackBar.Value = 10
        '
        'RotateTimer
        '
        Me.RotateTimer.Interval = 500
        '
        'MoleculeViewerForm
        '
        Me.ClientSize = New System.Drawing.Size(250, 320)
        Me.Controls.Add(Me.RotationTrackBar)
        Me.Controls.Add(Me.MainPicture)
        Me.Controls.Add(Me.MainToolBar)
        Me.Menu = Me.MainMenuBar
        Me.Text = "ChemRef"

    End Sub
#End Region

    Public Function LoadButtonImages() As Object
        _imageAttributes = New ImageAttributes()
        ' Only exact pure white becomes transparent when a bitmap is drawn with these
        ' attributes, so button art needs a pure white background to show through.
        _imageAttributes.SetColorKey(Color.White, Color.White)
        _displayBitmap = StartupModule._mainForm.objDisplayBitmap
        _baseBitmap = StartupModule._mainForm.objScreenBackBitmap
        _backgroundBitmap = StartupModule._mainForm.objStaticBackground
        ' The manifest name is the assembly name, a dot, then the file name. Renaming the PNG
        ' or the assembly makes the stream lookup return Nothing, and building the bitmap then
        ' fails.
        _crystalButtonsNormal = New Bitmap(Reflection.Assembly.GetExecutingAssembly().GetManifestResourceStream( _
            Reflection.Assembly.GetExecutingAssembly().GetName().Name & ".z8_CrystalButtonsNormal.PNG"))
        _crystalButtonsTranslate = New Bitmap(Reflection.Assembly.GetExecutingAssembly().GetManifestResourceStream( _
            Reflection.Assembly.GetExecutingAssembly().GetName().Name & ".z8_CrystalButtonsTranslate.PNG"))
    End Function

End Class
