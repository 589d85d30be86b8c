Partial Public Class Main
    Inherits System.Windows.Forms.Form

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents mnuReference As System.Windows.Forms.MenuItem
    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents MenuItem3 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuPhysConst As System.Windows.Forms.MenuItem
    Friend WithEvents mnuOrganicClasses As System.Windows.Forms.MenuItem
    Friend WithEvents mnuOrganicGroups As System.Windows.Forms.MenuItem
    Friend WithEvents lstNames As System.Windows.Forms.ListBox
    Friend WithEvents lstSymbols As System.Windows.Forms.ListBox
    Friend WithEvents mnuHelp As System.Windows.Forms.MenuItem
    Friend WithEvents mnuHelpHelp As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem11 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuHelpAbout As System.Windows.Forms.MenuItem
    Friend WithEvents InputPanel1 As Microsoft.WindowsCE.Forms.InputPanel
    Friend WithEvents picMain As System.Windows.Forms.PictureBox
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents mnuTools As System.Windows.Forms.MenuItem
    Friend WithEvents mnuMolCalculator As System.Windows.Forms.MenuItem
    Friend WithEvents mnuUnit As System.Windows.Forms.MenuItem
    Friend WithEvents mnuMolMassConv As System.Windows.Forms.MenuItem
    Friend WithEvents mnuSolution As System.Windows.Forms.MenuItem
    Friend WithEvents mnuTrending As System.Windows.Forms.MenuItem
    Friend WithEvents mnuOptions As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem4 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem10 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuDefault1 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuDefault2 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuDefault3 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuBackGround As System.Windows.Forms.MenuItem
    Friend WithEvents mnuCrystal As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem6 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem7 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuMolAnalyse As System.Windows.Forms.MenuItem

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Private Sub InitializeComponent()
        Me.MainMenu1 = New System.Windows.Forms.MainMenu
        Me.mnuReference = New System.Windows.Forms.MenuItem
        Me.mnuCrystal = New System.Windows.Forms.MenuItem
        Me.MenuItem3 = New System.Windows.Forms.MenuItem
        Me.mnuOrganicClasses = New System.Windows.Forms.MenuItem
        Me.mnuOrganicGroups = New System.Windows.Forms.MenuItem
        Me.mnuPhysConst = New System.Windows.Forms.MenuItem
        Me.mnuTools = New System.Windows.Forms.MenuItem
        Me.mnuMolCalculator = New System.Windows.Forms.MenuItem
        Me.mnuMolAnalyse = New System.Windows.Forms.MenuItem
        Me.MenuItem7 = New System.Windows.Forms.MenuItem
        Me.mnuUnit = New System.Windows.Forms.MenuItem
        Me.MenuItem6 = New System.Windows.Forms.MenuItem
        Me.mnuMolMassConv = New System.Windows.Forms.MenuItem
        Me.mnuSolution = New System.Windows.Forms.MenuItem
        Me.mnuTrending = New System.Windows.Forms.MenuItem
        Me.mnuOptions = New System.Windows.Forms.MenuItem
        Me.MenuItem4 = New System.Windows.Forms.MenuItem
        Me.mnuDefault1 = New System.Windows.Forms.MenuItem
        Me.mnuDefault2 = New System.Windows.Forms.MenuItem
        Me.mnuDefault3 = New System.Windows.Forms.MenuItem
        Me.MenuItem10 = New System.Windows.Forms.MenuItem
        Me.mnuBackGround = New System.Windows.Forms.MenuItem
        Me.mnuHelp = New System.Windows.Forms.MenuItem
        Me.mnuHelpHelp = New System.Windows.Forms.MenuItem
        Me.MenuItem11 = New System.Windows.Forms.MenuItem
        Me.mnuHelpAbout = New System.Windows.Forms.MenuItem
        Me.picMain = New System.Windows.Forms.PictureBox
        Me.lstNames = New System.Windows.Forms.ListBox
        Me.lstSymbols = New System.Windows.Forms.ListBox
        Me.InputPanel1 = New Microsoft.WindowsCE.Forms.InputPanel
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog
        '
        'MainMenu1
        '
        Me.MainMenu1.MenuItems.Add(Me.mnuReference)
        Me.MainMenu1.MenuItems.Add(Me.mnuTools)
        Me.MainMenu1.MenuItems.Add(Me.mnuOptions)
        Me.MainMenu1.MenuItems.Add(Me.mnuHelp)
        '
        'mnuReference
        '
        Me.mnuReference.MenuItems.Add(Me.mnuCrystal)
        Me.mnuReference.MenuItems.Add(Me.MenuItem3)
        Me.mnuReference.MenuItems.Add(Me.mnuOrganicClasses)
        Me.mnuReference.MenuItems.Add(Me.mnuOrganicGroups)
        Me.mnuReference.MenuItems.Add(Me.mnuPhysConst)
        Me.mnuReference.Text = "Reference"
        '
        'mnuCrystal
        '
        Me.mnuCrystal.Text = "3D Model Viewer"
        '
        'MenuItem3
        '
        Me.MenuItem3.Text = "-"
        '
        'mnuOrganicClasses
        '
        Me.mnuOrganicClasses.Text = "Common Organic Classes"
        '
        'mnuOrganicGroups
        '
        Me.mnuOrganicGroups.Text = "Organic Functional Groups"
        '
        'mnuPhysConst
        '
        Me.mnuPhysConst.Text = "Physical Constants"
        '
        'mnuTools
        '
        Me.mnuTools.MenuItems.Add(Me.mnuMolCalculator)
        Me.mnuTools.MenuItems.Add(Me.mnuMolAnalyse)
        Me.mnuTools.MenuItems.Add(Me.MenuItem7)
        Me.mnuTools.MenuItems.Add(Me.mnuUnit)
        Me.mnuTools.MenuItems.Add(Me.MenuItem6)
        Me.mnuTools.MenuItems.Add(Me.mnuMolMassConv)
        Me.mnuTools.MenuItems.Add(Me.mnuSolution)
        Me.mnuTools.MenuItems.Add(Me.mnuTrending)
        Me.mnuTools.Text = "Tools"
        '
        'mnuMolCalculator
        '
        Me.mnuMolCalculator.Text = "Molecular Weight Calculator"
        '
        'mnuMolAnalyse
        '
        Me.mnuMolAnalyse.Text = "Weight Fraction Analysis"
        '
        'MenuItem7
        '
        Me.MenuItem7.Text = "-"
        '
        'mnuUnit
        '
        Me.mnuUnit.Text = "Unit Converter"
        '
        'MenuItem6
        '
        Me.MenuItem6.Text = "-"
        '
        'mnuMolMassConv
        '
        Me.mnuMolMassConv.Text = "Mol - Mass Converter"
        '
        'mnuSolution
        '
        Me.mnuSolution.Text = "Solution Conc Calculator"
        '
        'mnuTrending
        '
        Me.mnuTrending.Text = "Periodic Trend Analysis"
        '
        'mnuOptions
        '
        Me.mnuOptions.MenuItems.Add(Me.MenuItem4)
        Me.mnuOptions.Text = "Options"
        '
        'MenuItem4
        '
        Me.MenuItem4.MenuItems.Add(Me.mnuDefault1)
        Me.MenuItem4.MenuItems.Add(Me.mnuDefault2)
        Me.MenuItem4.MenuItems.Add(Me.mnuDefault3)
        Me.MenuItem4.MenuItems.Add(Me.MenuItem10)
        Me.MenuItem4.MenuItems.Add(Me.mnuBackGround)
        Me.MenuItem4.Text = "Image"
        '
        'mnuDefault1
        '
        Me.mnuDefault1.Text = "Default Background 1"
        '
        'mnuDefault2
        '
        Me.mnuDefault2.Text = "Default Background 2"
        '
        'mnuDefault3
        '
        Me.mnuDefault3.Text = "Default Background 3"
        '
        'MenuItem10
        '
        Me.MenuItem10.Text = "-"
        '
        'mnuBackGround
        '
        Me.mnuBackGround.Text = "Load Background ..."
        '
        'mnuHelp
        '
        Me.mnuHelp.MenuItems.Add(Me.mnuHelpHelp)
        Me.mnuHelp.MenuItems.Add(Me.MenuItem11)
        Me.mnuHelp.MenuItems.Add(Me.mnuHelpAbout)
        Me.mnuHelp.Text = "Help"
        '
        'mnuHelpHelp
        '
        Me.mnuHelpHelp.Text = "Help"
        '
        'MenuItem11
        '
        Me.MenuItem11.Text = "-"
        '
        'mnuHelpAbout
        '
        Me.mnuHelpAbout.Text = "About"
        '
        'picMain
        '
        Me.picMain.Size = New System.Drawing.Size(240, 268)
        '
        'lstNames
        '
        Me.lstNames.Font = New System.Drawing.Font("SimSun", 8.25!, System.Drawing.FontStyle.Regular)
        Me.lstNames.Location = New System.Drawing.Point(68, 38)
        Me.lstNames.Size = New System.Drawing.Size(78, 233)
        Me.lstNames.Visible = False
        '
        'lstSymbols
        '
        Me.lstSymbols.Font = New System.Drawing.Font("SimSun", 8.25!, System.Drawing.FontStyle.Regular)
        Me.lstSymbols.Location = New System.Drawing.Point(106, 22)
        Me.lstSymbols.Size = New System.Drawing.Size(40, 244)
        Me.lstSymbols.Visible = False
        '
        'Main
        '
        Me.ClientSize = New System.Drawing.Size(250, 289)
        Me.Controls.Add(Me.lstSymbols)
        Me.Controls.Add(Me.lstNames)
        Me.Controls.Add(Me.picMain)
        Me.Menu = Me.MainMenu1
        Me.Text = "ChemRef"

    End Sub

End Class
