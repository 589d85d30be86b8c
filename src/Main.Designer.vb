Partial Public Class Main
    Inherits System.Windows.Forms.Form

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents MenuItem3 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuPhysConst As System.Windows.Forms.MenuItem
    Friend WithEvents mnuOrganicClasses As System.Windows.Forms.MenuItem
    Friend WithEvents mnuOrganicGroups As System.Windows.Forms.MenuItem
    Friend WithEvents lstNames As System.Windows.Forms.ListBox
    Friend WithEvents lstSymbols As System.Windows.Forms.ListBox
    Friend WithEvents MenuItem9 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuHelpHelp As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem11 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuHelpAbout As System.Windows.Forms.MenuItem
    Friend WithEvents InputPanel1 As Microsoft.WindowsCE.Forms.InputPanel
    Friend WithEvents picMain As System.Windows.Forms.PictureBox
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents MenuItem5 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuMolCalculator As System.Windows.Forms.MenuItem
    Friend WithEvents mnuUnit As System.Windows.Forms.MenuItem
    Friend WithEvents mnuMolMassConv As System.Windows.Forms.MenuItem
    Friend WithEvents mnuSolution As System.Windows.Forms.MenuItem
    Friend WithEvents mnuTrending As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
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
        Me.MenuItem1 = New System.Windows.Forms.MenuItem
        Me.mnuCrystal = New System.Windows.Forms.MenuItem
        Me.MenuItem3 = New System.Windows.Forms.MenuItem
        Me.mnuOrganicClasses = New System.Windows.Forms.MenuItem
        Me.mnuOrganicGroups = New System.Windows.Forms.MenuItem
        Me.mnuPhysConst = New System.Windows.Forms.MenuItem
        Me.MenuItem5 = New System.Windows.Forms.MenuItem
        Me.mnuMolCalculator = New System.Windows.Forms.MenuItem
        Me.mnuMolAnalyse = New System.Windows.Forms.MenuItem
        Me.MenuItem7 = New System.Windows.Forms.MenuItem
        Me.mnuUnit = New System.Windows.Forms.MenuItem
        Me.MenuItem6 = New System.Windows.Forms.MenuItem
        Me.mnuMolMassConv = New System.Windows.Forms.MenuItem
        Me.mnuSolution = New System.Windows.Forms.MenuItem
        Me.mnuTrending = New System.Windows.Forms.MenuItem
        Me.MenuItem2 = New System.Windows.Forms.MenuItem
        Me.MenuItem4 = New System.Windows.Forms.MenuItem
        Me.mnuDefault1 = New System.Windows.Forms.MenuItem
        Me.mnuDefault2 = New System.Windows.Forms.MenuItem
        Me.mnuDefault3 = New System.Windows.Forms.MenuItem
        Me.MenuItem10 = New System.Windows.Forms.MenuItem
        Me.mnuBackGround = New System.Windows.Forms.MenuItem
        Me.MenuItem9 = New System.Windows.Forms.MenuItem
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
        Me.MainMenu1.MenuItems.Add(Me.MenuItem1)
        Me.MainMenu1.MenuItems.Add(Me.MenuItem5)
        Me.MainMenu1.MenuItems.Add(Me.MenuItem2)
        Me.MainMenu1.MenuItems.Add(Me.MenuItem9)
        '
        'MenuItem1
        '
        Me.MenuItem1.MenuItems.Add(Me.mnuCrystal)
        Me.MenuItem1.MenuItems.Add(Me.MenuItem3)
        Me.MenuItem1.MenuItems.Add(Me.mnuOrganicClasses)
        Me.MenuItem1.MenuItems.Add(Me.mnuOrganicGroups)
        Me.MenuItem1.MenuItems.Add(Me.mnuPhysConst)
        Me.MenuItem1.Text = "Reference"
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
        'MenuItem5
        '
        Me.MenuItem5.MenuItems.Add(Me.mnuMolCalculator)
        Me.MenuItem5.MenuItems.Add(Me.mnuMolAnalyse)
        Me.MenuItem5.MenuItems.Add(Me.MenuItem7)
        Me.MenuItem5.MenuItems.Add(Me.mnuUnit)
        Me.MenuItem5.MenuItems.Add(Me.MenuItem6)
        Me.MenuItem5.MenuItems.Add(Me.mnuMolMassConv)
        Me.MenuItem5.MenuItems.Add(Me.mnuSolution)
        Me.MenuItem5.MenuItems.Add(Me.mnuTrending)
        Me.MenuItem5.Text = "Tools"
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
        'MenuItem2
        '
        Me.MenuItem2.MenuItems.Add(Me.MenuItem4)
        Me.MenuItem2.Text = "Options"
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
        'MenuItem9
        '
        Me.MenuItem9.MenuItems.Add(Me.mnuHelpHelp)
        Me.MenuItem9.MenuItems.Add(Me.MenuItem11)
        Me.MenuItem9.MenuItems.Add(Me.mnuHelpAbout)
        Me.MenuItem9.Text = "Help"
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
