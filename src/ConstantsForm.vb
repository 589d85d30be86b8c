Option Strict On
Option Explicit On 
Public Class ConstantsForm

    Private ImgAttr As Imaging.ImageAttributes
    Private ActGraphics As Graphics
    Private BuffGraphics As Graphics

    Private BmpAct As Bitmap
    Private BmpBuff As Bitmap
    Private BmpBack As Bitmap
    Private BmpConstantBack As Bitmap

    Private RCopy As System.Drawing.Rectangle

    Private pn As Pen = New Pen(System.Drawing.Color.Black)
    Private sb As SolidBrush = New SolidBrush(System.Drawing.Color.White)

    ''' <summary>
    ''' Rows are categories and columns are constants: 3 x 21 slots, of which 10, 19 and 6 are used.
    ''' Values are mantissas only. Any power of ten is drawn by the unit picture, and the digits in
    ''' brackets are the uncertainty in the last digits.
    ''' </summary>
    Private Constants As String(,) = New String(2, 20) {}
    Private FirstRun As Boolean

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Public Function LoadImages() As Object

        ImgAttr = New Imaging.ImageAttributes

        ' White pixels of the constants background are drawn transparent over the shared
        ' background.
        ImgAttr.SetColorKey(System.Drawing.Color.White, System.Drawing.Color.White)

        ' These bitmaps belong to the main form and are drawn into, not copied. ReleaseResources
        ' leaves them undisposed.
        BmpAct = StartupModule._mainForm.objDisplayBitmap
        BmpBuff = StartupModule._mainForm.objScreenBackBitmap
        BmpBack = StartupModule._mainForm.objStaticBackground

        ' The resource name is prefixed with the assembly name and must match the embedded file
        ' exactly.
        BmpConstantBack = New Bitmap(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream(System.Reflection.Assembly.GetExecutingAssembly.GetName.Name + ".z7_ConstantsBack.PNG"))

    End Function

    Public Function ComposeImage() As System.Drawing.Image

        BuffGraphics = Graphics.FromImage(BmpBuff)
        ActGraphics = Graphics.FromImage(BmpAct)

        'draws background
        BuffGraphics.DrawImage(BmpBack, 0, 0)

        'draws constant image
        RCopy.X = 0
        RCopy.Y = 0
        RCopy.Width = BmpConstantBack.Width
        RCopy.Height = BmpConstantBack.Height
        BuffGraphics.DrawImage(BmpConstantBack, RCopy, 0, 0, RCopy.Width, RCopy.Height, GraphicsUnit.Pixel, ImgAttr)

        'draw border/shades
        BuffGraphics.DrawRectangle(pn, 94, 124, 113, 90)
        ' Inset by one pixel so the fill leaves the border drawn above intact.
        BuffGraphics.FillRectangle(sb, 95, 125, 112, 89)
        ' These lines split the box into three rows, matching SymbolsPictureBox at y 130,
        ' ValueLabel at y 162 and UnitsPictureBox at y 189.
        BuffGraphics.DrawLine(pn, 94, 154, 207, 154)
        BuffGraphics.DrawLine(pn, 94, 184, 207, 184)
        BuffGraphics.DrawLine(pn, 94, 126, 94, 214)

        'draws constants image on main image
        ActGraphics.DrawImage(BmpBuff, 0, 0)
        BuffGraphics.Dispose()
        ActGraphics.Dispose()

        ' Returns the main form's bitmap itself, so MainPictureBox shows the same object the main
        ' form holds.
        ComposeImage = BmpAct

    End Function
    Public Function ReleaseResources() As Object

        ImgAttr.Dispose()
        ImgAttr = Nothing
        ' Only this bitmap was created here, so only it is disposed.
        BmpConstantBack.Dispose()
        RCopy = New System.Drawing.Rectangle
        ActGraphics = Nothing
        BuffGraphics = Nothing
        sb.Dispose()
        ' Pen and brush are created once with the form, so ComposeImage cannot run again after
        ' this.
        pn.Dispose()

        ' After this only Constants(0, 0) exists, so selection handlers must not run once release
        ' has started.
        Constants = New String(0, 0) {}

        System.GC.Collect()

    End Function

    Private Sub ConstantsForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        '////////////////////// TOOLBAR BUTTONS INITIALIZATION //////////////////////
        ToolImages.Images.Add(RegistrationModule.LoadIcon("icon2"))
        MainToolBar.Buttons.Item(0).ImageIndex = 0

        '////////////////////// TYPE COMBOBOX INITIALIZATION //////////////////////
        If RegistrationModule.StatusCode <> 17 Then
            TypeComboBox.Items.Add("General Constants")
            TypeComboBox.SelectedIndex = 0
        Else
            TypeComboBox.Items.Add("General Constants")
            TypeComboBox.Items.Add("Atomic Constants")
            TypeComboBox.Items.Add("Physical Chemistry Constants")
            TypeComboBox.SelectedIndex = 0
        End If

        '//////////////////////////// FORM INITIALIZATION //////////////////////////////

        'GENERAL CONSTANTS
        Constants(0, 0) = "299792458" 'speed of light [$m s^-1$]
        Constants(0, 1) = "12.566370614" 'permeability of vacuum [$N A^-2$]
        Constants(0, 2) = "8.854187817" 'permittivity of vacuum [$F m^-1$]
        Constants(0, 3) = "6.67259(85)" 'Newtonian constant of gravitation [$m^3 kg^-1 s^-2$]
        Constants(0, 4) = "6.6260755(40)" 'Planck constant [$J s$]
        Constants(0, 5) = "1.05457266(63)" 'Planck constant (h / 2Pi) [$J s$]
        Constants(0, 6) = "1.60217733(49)" 'elementary charge [$C$]
        Constants(0, 7) = "2.06783461(61)" 'magnetic flux quantum, h / 2e [$Wb$]
        Constants(0, 8) = "9.2740154(31)" 'Bohr magneton [$J T^-1$]
        Constants(0, 9) = "5.0507866(17)" 'nuclear magneton [$J T^-1$]

        'ATOMIC CONSTANTS
        Constants(1, 0) = "10973731.534(13)" 'Rydberg constant [$m^-1$]
        Constants(1, 1) = "7.29735308(33)" 'fine-structure constant [dimensionless]
        Constants(1, 2) = "0.529177249(24)" 'Bohr radius [$ * 10^-10 m$]
        Constants(1, 3) = "4.3597482(26)" 'Hartree energy [$ * 10^-18 J$]
        Constants(1, 4) = "2.81794092(38)" 'classical electron radius [$ * 10^-15 m$]
        Constants(1, 5) = "26752.2128(81)" 'proton gyromagnetic ratio [$ * 10^4 s^-1 T^-1$]
        Constants(1, 6) = "928.47701(31)" 'electron magnetic moment [$ * 10^-26 J T^-1$]
        Constants(1, 7) = "1.41060761(47)" 'proton magnetic moment [$ * 10^-26 J T^-1$]
        Constants(1, 8) = "0.96623707(40)" 'neutron magnetic moment [$ * 10^-26 J T^-1$]
        Constants(1, 9) = "9.1093897(54)" 'electron mass (at rest) [$ * 10^-31 kg$]
        Constants(1, 10) = "1.6726231(10)" 'proton mass (at rest) [$ * 10^-27 kg$]
        Constants(1, 11) = "1.6749286(10)" 'neutron mass (at rest) [$ * 10^-27 kg$]
        Constants(1, 12) = "2.42631058(22)" 'electron Compton wavelength, h / mc [$ * 10^-12 m$]
        Constants(1, 13) = "1.32141002(12)" 'proton Compton wavelength [$ * 10^-15 m$]
        Constants(1, 14) = "1.31959110(12)" 'neutron Compton wavelength [$ * 10^-15 m$]
        Constants(1, 15) = "1836.152701(37)" 'proton-electron mass ratio [dimensionless]
        Constants(1, 16) = "5.44617013(11)" 'electron-proton mass ratio [$ * 10^-4$]
        Constants(1, 17) = "1838.683662(40)" 'neutron-electron mass ratio [dimensionless]
        Constants(1, 18) = "1.001378404(9)" 'neutron-proton mass ratio [dimensionless]

        'PHYSICAL CHEMISTRY CONSTANTS
        Constants(2, 0) = "6.0221367(36)" 'Avogadro constant [$ * 10^23 mol^-1$]
        Constants(2, 1) = "1.6605402(10)" 'atomic mass constant [$ * 10^-27 kg$]
        Constants(2, 2) = "96485.309(29)" 'Faraday constant [$C mol^-1$]
        Constants(2, 3) = "8.314510(70)" 'molar gas constant [$J mol^-1 K^-1$]
        Constants(2, 4) = "1.380658(12)" 'Boltzmann constant [$ * 10^-23 J K^-1$]
        Constants(2, 5) = "5.67051(19)" 'Stefan-Boltzman constant [$ * 10^-8 W m^-2 K^-4$]

        'NON-EXTERNAL GLOBAL ASSIGNMENTS
        Call LoadImages()

        'SETS BACKGROUND BITMAP TO ACTIVE BITMAP
        MainPictureBox.Image = ComposeImage()

        ' Set last because setting SelectedIndex in Load already fires the selection handlers
        ' while Constants is still empty. FirstRun keeps that early pass from reading the array.
        FirstRun = True

        RegistrationModule.ValidateRegistration()

    End Sub

    Private Sub TypeComboBox_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TypeComboBox.SelectedIndexChanged

        SpecificComboBox.Items.Clear()

        ' Matched by display text, so these strings must equal those added in Load.
        If TypeComboBox.Text = "General Constants" Then
            SpecificComboBox.Items.Add("speed of light in vacuum")
            SpecificComboBox.Items.Add("permeability of vacuum")
            SpecificComboBox.Items.Add("permittivity of vacuum")
            SpecificComboBox.Items.Add("Newtonian constant")
            SpecificComboBox.Items.Add("Planck constant")
            SpecificComboBox.Items.Add("Planck constant (h / 2Pi)")
            SpecificComboBox.Items.Add("elementary charge")
            SpecificComboBox.Items.Add("magnetic flux quantum")
            SpecificComboBox.Items.Add("Bohr magneton")
            SpecificComboBox.Items.Add("nuclear magneton")
            ' DummyTextBox sits at y 288, behind the toolbar, so focus moves to a control that is
            ' not visible.
            DummyTextBox.Focus()
            SpecificComboBox.SelectedIndex = 0
        ElseIf TypeComboBox.Text = "Atomic Constants" Then
            SpecificComboBox.Items.Add("Rydberg constant")
            SpecificComboBox.Items.Add("Fine-structure constant")
            SpecificComboBox.Items.Add("Bohr radius")
            SpecificComboBox.Items.Add("Hartree energy")
            SpecificComboBox.Items.Add("electron radius")
            SpecificComboBox.Items.Add("proton gyromagnetic ratio")
            SpecificComboBox.Items.Add("electron magnetic moment")
            SpecificComboBox.Items.Add("proton magnetic moment")
            SpecificComboBox.Items.Add("neutron magnetic moment")
            SpecificComboBox.Items.Add("electron mass")
            SpecificComboBox.Items.Add("proton mass")
            SpecificComboBox.Items.Add("neutron mass")
            SpecificComboBox.Items.Add("electron Compton wavelength")
            SpecificComboBox.Items.Add("proton Compton wavelength")
            SpecificComboBox.Items.Add("neutron Compton wavelength")
            SpecificComboBox.Items.Add("proton-electron mass ratio")
            SpecificComboBox.Items.Add("electron-proton mass ratio")
            SpecificComboBox.Items.Add("neutron-electron mass ratio")
            SpecificComboBox.Items.Add("neutron-proton mass ratio")
            DummyTextBox.Focus()
            SpecificComboBox.SelectedIndex = 0
        ElseIf TypeComboBox.Text = "Physical Chemistry Constants" Then
            SpecificComboBox.Items.Add("Avogadro constant")
            SpecificComboBox.Items.Add("atomic mass constant")
            SpecificComboBox.Items.Add("Faraday constant")
            SpecificComboBox.Items.Add("molar gas constant")
            SpecificComboBox.Items.Add("Boltzman constant")
            SpecificComboBox.Items.Add("Stefan-Boltzman constant")
            DummyTextBox.Focus()
            SpecificComboBox.SelectedIndex = 0
        End If

    End Sub

    Private Sub SpecificComboBox_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles SpecificComboBox.SelectedIndexChanged

        Dim TypeNo As Integer
        Dim SpecificNo As Integer
        Dim SymbolImage As Integer
        Dim UnitImage As Integer

        TypeNo = TypeComboBox.SelectedIndex
        SpecificNo = SpecificComboBox.SelectedIndex

        ' Symbol and unit pictures are indexed across all categories. Symbols run 0-9 general,
        ' 10-28 atomic, 29-34 physical chemistry. Units run 0-9 general, 10-24 atomic and 26-31
        ' physical chemistry, with 32 shared by the dimensionless ratios.
        If TypeNo = 0 And SpecificNo >= 0 And SpecificNo <= 9 Then
            SymbolImage = SpecificNo
            UnitImage = SpecificNo
        End If

        If TypeNo = 1 And SpecificNo >= 0 And SpecificNo <= 14 Then
            SymbolImage = SpecificNo + 10
            UnitImage = SpecificNo + 10
        End If

        If TypeNo = 1 And SpecificNo = 15 Then
            SymbolImage = SpecificNo + 10
            UnitImage = 32
        End If

        ' The electron-proton ratio carries a power of ten, so it gets its own unit picture. For
        ' example SpecificNo 16 gives symbol 26 and unit 25.
        If TypeNo = 1 And SpecificNo = 16 Then
            SymbolImage = SpecificNo + 10
            UnitImage = SpecificNo + 9
        End If

        If TypeNo = 1 And SpecificNo >= 17 And SpecificNo <= 18 Then
            SymbolImage = SpecificNo + 10
            UnitImage = 32
        End If

        ' For example Avogadro (SpecificNo 0) gives symbol 29 and unit 26.
        If TypeNo = 2 And SpecificNo >= 0 And SpecificNo <= 5 Then
            SymbolImage = SpecificNo + 29
            UnitImage = SpecificNo + 26
        End If

        'If value is already calculated then change values accordingly
        If FirstRun = True Then
            ' Only the first "." becomes the locale separator, so "6.6260755(40)" keeps its
            ' bracketed uncertainty. This runs only after Load has filled the array. During Load
            ' the label keeps its designer text "299792458", which equals Constants(0, 0).
            ValueLabel.Text = Replace(Constants(TypeNo, SpecificNo), ".", RegistrationModule.GetLocaleSeparator(), 1)
        End If

        'Change images in pictureboxes
        SymbolsPictureBox.Image = SymbolImages.Images.Item(SymbolImage)
        UnitsPictureBox.Image = UnitImages.Images.Item(UnitImage)
        DummyTextBox.Focus()

    End Sub

    Private Sub MainToolBar_ButtonClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolBarButtonClickEventArgs) Handles MainToolBar.ButtonClick

        If e.Button Is CloseToolBarButton Then
            Me.Close()
        End If

    End Sub

    Private Sub ConstantsForm_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing

        ' Releases drawing resources first, then shows the main form again.
        Call ReleaseResources()
        StartupModule._mainForm.Visible = True

    End Sub

    Private Sub HelpContentsMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles HelpContentsMenuItem.Click

        RegistrationModule.OpenHelpFile()

    End Sub

    Private Sub AboutMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AboutMenuItem.Click

        Dim frmAbout As New AboutForm
        frmAbout.ShowDialog()
        ' ShowDialog does not dispose the form, so it is disposed here once it returns.
        frmAbout.Dispose()

    End Sub
End Class
