''' <summary>
''' The four calculators, opened from the main window's Tools menu, their keys pressed on the
''' picture where MouseDown/MouseUp look for them.
''' </summary>
Public MustInherit Class CalculatorTestBase
    ''' <summary>Starts the main window with both options off and opens a tool from its menu.</summary>
    Protected Shared Function Open(Of T As Form)(ByVal item As Func(Of ChemRef.Main, MenuItem)) As T
        Dim main As ChemRef.Main = StartMain()
        ' These options are shared fields, so they are reset here to keep one test's settings from
        ' leaking into the next.
        ChemRef.RegistrationModule.UseSignificantDigits = 0
        ChemRef.RegistrationModule.CaseInsensitive = 0
        item(main).PerformClick()
        ' The first open form of the requested type is returned; if none opened, the main window
        ' is closed and Nothing is returned.
        For Each f As Form In Application.OpenForms
            If TypeOf f Is T Then Return f
        Next
        main.Close()
        Return Nothing
    End Function

    ''' <summary>Closes a tool and then the main window.</summary>
    Protected Shared Sub CloseAll(ByVal tool As Form)
        If tool IsNot Nothing AndAlso Not tool.IsDisposed Then tool.Close()
        ' The main window is closed even when the tool is Nothing, so a failed Open still leaves
        ' no main window open.
        ChemRef.StartupModule._mainForm.Close()
    End Sub

    ''' <summary>The two option fields of the saved settings record.</summary>
    Protected Shared Function SavedOptions() As String
        ' Fields 1 and 2 of the comma-separated record are the significant-digits and case
        ' options, so "10" means rounding on and case matching strict; a record with fewer than
        ' three fields throws here.
        Dim parts() As String = ChemRef.RegistrationModule.ReadLicenseFile().Split(","c)
        Return parts(1) & parts(2)
    End Function
End Class

Public Class MolecularWeightTests
    Inherits CalculatorTestBase
    ' Keys: Clear at (100, 170), "=" at (190, 170).

    <Fact>
    Public Sub EqualsShowsFormulaAndMassAndKeepsTheMass()
        Dim f As ChemRef.MolecularWeightForm = Open(Of ChemRef.MolecularWeightForm)(Function(m) m.mnuMolCalculator)
        Try
            ' The main window stays hidden while a tool is open, and closing the tool shows it
            ' again.
            Assert.False(ChemRef.StartupModule._mainForm.Visible)
            f.FormulaInput.Text = "H2O"
            Tap(f.MainPicture, 190, 170)
            Assert.Equal("H2O", f.FormulaOutput.Text)
            Assert.Equal("18.015", f.MassOutput.Text)
            ' The mass is compared to 9 decimal places: 2 × 1.008 + 15.999 = 18.015.
            Assert.Equal(18.015, ChemRef.RegistrationModule.LastMolarMass, 9)
            Tap(f.MainPicture, 100, 170)
            Assert.Equal("", f.FormulaInput.Text)
            f.Close()
            Assert.True(ChemRef.StartupModule._mainForm.Visible)
        Finally
            CloseAll(f)
        End Try
    End Sub

    <Fact>
    Public Sub BracketsMultiplyAndNoElementsIsReported()
        Dim f As ChemRef.MolecularWeightForm = Open(Of ChemRef.MolecularWeightForm)(Function(m) m.mnuMolCalculator)
        Try
            Assert.NotEqual(17, ChemRef.RegistrationModule.StatusCode)
            ' The six-character limit is why every formula in these tests has six characters or
            ' fewer.
            Assert.Equal(6, f.FormulaInput.MaxLength)
            f.FormulaInput.Text = "(NH4)2"
            Tap(f.MainPicture, 190, 170)
            Assert.Equal("(NH4)2", f.FormulaOutput.Text)
            ' Here 14.007 + 4 × 1.008 = 18.039, and the trailing 2 doubles it to 36.078.
            Assert.Equal(36.078, CDbl(f.MassOutput.Text), 9)
            f.FormulaInput.Text = "K(OH)2"
            Tap(f.MainPicture, 190, 170)
            Assert.Equal("K(OH)2", f.FormulaOutput.Text)
            ' Here 39.098 + 2 × (15.999 + 1.008) = 73.112.
            Assert.Equal(73.112, CDbl(f.MassOutput.Text), 9)
            ' A closing bracket keeps the inner group's count and multiplies by its own.
            f.FormulaInput.Text = "((O)2)"
            Tap(f.MainPicture, 190, 170)
            ' The inner 2 gives 31.998, and the outer bracket has no count, so the total is not
            ' multiplied again.
            Assert.Equal(31.998, CDbl(f.MassOutput.Text), 9)
            ' This sentinel shows that a formula with no elements leaves the last mass unchanged.
            ChemRef.RegistrationModule.LastMolarMass = 1
            f.FormulaInput.Text = "xyz"
            Tap(f.MainPicture, 190, 170)
            Assert.Equal("No elements detected!", f.FormulaOutput.Text)
            Assert.Equal("", f.MassOutput.Text)
            Assert.Equal(1, ChemRef.RegistrationModule.LastMolarMass)
        Finally
            CloseAll(f)
        End Try
    End Sub

    <Fact>
    Public Sub OptionsRoundAndIgnoreCaseAndAreRestoredAtLoad()
        Dim f As ChemRef.MolecularWeightForm = Open(Of ChemRef.MolecularWeightForm)(Function(m) m.mnuMolCalculator)
        Try
            ' With case matching strict, "zno" yields no elements; "ZnO" gives 65.38 + 15.999 =
            ' 81.379.
            f.FormulaInput.Text = "zno"
            Tap(f.MainPicture, 190, 170)
            Assert.Equal("No elements detected!", f.FormulaOutput.Text)
            f.FormulaInput.Text = "ZnO"
            Tap(f.MainPicture, 190, 170)
            Assert.Equal("81.379", f.MassOutput.Text)

            ' Toggling an option writes the record at once.
            f.SignificantDigitsItem.PerformClick()
            Assert.Equal("10", SavedOptions())
            Tap(f.MainPicture, 190, 170)
            Assert.Equal("81.38", f.MassOutput.Text)
            ' Rounding affects only the displayed text; the kept mass stays 81.379.
            Assert.Equal(81.379, ChemRef.RegistrationModule.LastMolarMass, 9)

            f.CaseInsensitiveItem.PerformClick()
            Assert.Equal("11", SavedOptions())
            f.FormulaInput.Text = "zno"
            Tap(f.MainPicture, 190, 170)
            Assert.Equal("ZnO", f.FormulaOutput.Text)
            Assert.Equal("81.38", f.MassOutput.Text)
            f.Close()

            ' A freshly opened calculator restores both options from the record when it loads.
            ChemRef.StartupModule._mainForm.mnuMolCalculator.PerformClick()
            For Each o As Form In Application.OpenForms
                If TypeOf o Is ChemRef.MolecularWeightForm Then f = o
            Next
            Assert.True(f.SignificantDigitsItem.Checked)
            Assert.True(f.CaseInsensitiveItem.Checked)
            ' Both options are switched back off so that the record ends as "00" for later tests.
            f.SignificantDigitsItem.PerformClick()
            f.CaseInsensitiveItem.PerformClick()
            Assert.Equal("00", SavedOptions())
            Assert.Equal(0, ChemRef.RegistrationModule.UseSignificantDigits)
        Finally
            CloseAll(f)
        End Try
    End Sub
End Class

Public Class WeightFractionTests
    Inherits CalculatorTestBase
    ' Keys: Clear at (100, 170), "=" at (190, 170).

    <Fact>
    Public Sub EqualsListsTotalAndSharesLargestFirst()
        Dim f As ChemRef.WeightFractionForm = Open(Of ChemRef.WeightFractionForm)(Function(m) m.mnuMolAnalyse)
        Try
            f.InputBox.Text = "H2O"
            Tap(f.DisplayPicture, 190, 170)
            Dim lines() As String = f.OutputBox.Text.Split(New String() {vbCrLf}, StringSplitOptions.None)
            Assert.Equal("Input As: H2O", lines(0))
            Assert.Equal("Elemental: OH2", lines(1))
            Assert.Equal("Total Mass: 18.015 g/mol", lines(2))
            ' The shares are 15.999 / 18.015 = 88.81 % for O and 2.016 / 18.015 = 11.19 % for H,
            ' so O comes first even though H has the larger count.
            Assert.Equal("O  1    88.81 % wt.", lines(4))
            Assert.Equal("H  2    11.19 % wt.", lines(5))
            Tap(f.DisplayPicture, 100, 170)
            Assert.Equal("", f.InputBox.Text)
            f.Close()
            Assert.True(ChemRef.StartupModule._mainForm.Visible)
        Finally
            CloseAll(f)
        End Try
    End Sub

    <Fact>
    Public Sub CountsMergeBracketsMultiplyAndCaseOption()
        Dim f As ChemRef.WeightFractionForm = Open(Of ChemRef.WeightFractionForm)(Function(m) m.mnuMolAnalyse)
        Try
            Assert.Equal(6, f.InputBox.MaxLength)
            f.InputBox.Text = "C2H5OH"
            Tap(f.DisplayPicture, 190, 170)
            Dim lines() As String = f.OutputBox.Text.Split(New String() {vbCrLf}, StringSplitOptions.None)
            ' H5 and the trailing H merge into H6, so the total is 24.022 + 15.999 + 6.048 =
            ' 46.069; C gets 52.14 % of it.
            Assert.Equal("Elemental: C2OH6", lines(1))
            Assert.Equal("Total Mass: 46.069 g/mol", lines(2))
            Assert.Equal(New String() {"C  2    52.14 % wt.", "O  1    34.73 % wt.", "H  6    13.13 % wt."}, New String() {lines(4), lines(5), lines(6)})

            f.InputBox.Text = "K(OH)2"
            Tap(f.DisplayPicture, 190, 170)
            lines = f.OutputBox.Text.Split(New String() {vbCrLf}, StringSplitOptions.None)
            Assert.Equal("Input As: K(OH)2", lines(0))
            Assert.Equal("Elemental: KO2H2", lines(1))
            f.InputBox.Text = "((O)2)"
            Tap(f.DisplayPicture, 190, 170)
            Assert.Equal("Elemental: O2", f.OutputBox.Text.Split(New String() {vbCrLf}, StringSplitOptions.None)(1))

            f.InputBox.Text = "h2o"
            Tap(f.DisplayPicture, 190, 170)
            ' When parsing fails, the output holds only the message, with no header lines.
            Assert.Equal("No elements detected!", f.OutputBox.Text)
            f.CaseInsensitiveItem.PerformClick()
            Assert.Equal("01", SavedOptions())
            ' Pressing "=" again reads the same text, now matched without regard to case.
            Tap(f.DisplayPicture, 190, 170)
            Assert.StartsWith("Input As: H2O", f.OutputBox.Text)
            f.CaseInsensitiveItem.PerformClick()
            Assert.Equal("00", SavedOptions())
        Finally
            CloseAll(f)
        End Try
    End Sub
End Class

Public Class SolutionTests
    Inherits CalculatorTestBase
    ' Unit box at (210, 60), Clear at (50, 175), Calculate at (180, 175).

    <Fact>
    Public Sub CalculateGivesMolarMassAndMassToWeighOut()
        Dim f As ChemRef.SolutionForm = Open(Of ChemRef.SolutionForm)(Function(m) m.mnuSolution)
        Try
            f.FormulaInputBox.Text = "NaCl"
            f.ConcentrationInputBox.Text = "1"
            f.VolumeInputBox.Text = "250"
            ' Tapping the unit area shows the unit list, and picking an entry hides it again.
            Tap(f.MainPicture, 210, 60)
            Assert.True(f.VolumeUnitsBox.Visible)
            f.VolumeUnitsBox.SelectedIndex = f.VolumeUnitsBox.Items.IndexOf("ml")
            Assert.False(f.VolumeUnitsBox.Visible)
            Tap(f.MainPicture, 180, 175)
            Assert.Equal("NaCl", f.FormulaResultBox.Text)
            Assert.Equal("58.443", f.MassResultBox.Text)
            ' The weight is 58.443 × 1 × 250 / 1000 = 14.61075.
            Assert.Equal(14.61075, CDbl(f.WeightBox.Text), 9)
            ' The drawing field is read by its private name, so renaming it breaks this check.
            Assert.True(Released(GetField(f, "_workGraphics")), "each frame releases its drawing surfaces")
            Tap(f.MainPicture, 50, 175)
            For Each box As TextBox In New TextBox() {f.FormulaInputBox, f.ConcentrationInputBox, f.VolumeInputBox, f.FormulaResultBox, f.MassResultBox, f.WeightBox}
                Assert.Equal("", box.Text)
            Next
            f.Close()
            Assert.True(ChemRef.StartupModule._mainForm.Visible)
        Finally
            CloseAll(f)
        End Try
    End Sub

    <Fact>
    Public Sub UnitsBracketsOptionsAndNoElements()
        Dim f As ChemRef.SolutionForm = Open(Of ChemRef.SolutionForm)(Function(m) m.mnuSolution)
        Try
            Assert.Equal(6, f.FormulaInputBox.MaxLength)
            f.FormulaInputBox.Text = "Ca(OH)"
            f.ConcentrationInputBox.Text = "2"
            f.VolumeInputBox.Text = "1"
            ' Each index's divisor turns one unit of the volume into its litre share, so the
            ' weight is 57.085 × 2 × 1 / divisor; Ca(OH) is 40.078 + 15.999 + 1.008 = 57.085.
            Dim perLitre() As Double = {0.001, 1000, 1000000, 1, 100, 1000, 1000000}
            For i As Integer = 0 To 6
                f.VolumeUnitsBox.SelectedIndex = i
                Tap(f.MainPicture, 180, 175)
                Assert.Equal(57.085 * 2 / perLitre(i), CDbl(f.WeightBox.Text), 9)
            Next

            f.FormulaInputBox.Text = "(OH)2"
            Tap(f.MainPicture, 180, 175)
            Assert.Equal("(OH)2", f.FormulaResultBox.Text)
            Assert.Equal(34.014, CDbl(f.MassResultBox.Text), 9)
            f.FormulaInputBox.Text = "((O)2)"
            Tap(f.MainPicture, 180, 175)
            Assert.Equal(31.998, CDbl(f.MassResultBox.Text), 9)

            f.FormulaInputBox.Text = "zno"
            Tap(f.MainPicture, 180, 175)
            Assert.Equal("No elements detected!", f.FormulaResultBox.Text)
            Assert.Equal("", f.MassResultBox.Text)
            ' On failure the weight shows 0 rather than going blank.
            Assert.Equal(0, CDbl(f.WeightBox.Text))
            f.CaseInsensitiveItem.PerformClick()
            f.SignificantDigitsItem.PerformClick()
            Assert.Equal("11", SavedOptions())
            Tap(f.MainPicture, 180, 175)
            Assert.Equal("ZnO", f.FormulaResultBox.Text)
            Assert.Equal("81.38", f.MassResultBox.Text)
            f.CaseInsensitiveItem.PerformClick()
            f.SignificantDigitsItem.PerformClick()
            Assert.Equal("00", SavedOptions())
        Finally
            CloseAll(f)
        End Try
    End Sub
End Class

Public Class MolMassTests
    Inherits CalculatorTestBase
    ' Retrieve at (180, 75), Clear at (50, 170), Calculate at (180, 170); mol/g in the list.

    <Fact>
    Public Sub RetrieveTheWeightCalculatorsMassAndConvertBothWays()
        Dim w As ChemRef.MolecularWeightForm = Open(Of ChemRef.MolecularWeightForm)(Function(m) m.mnuMolCalculator)
        Dim f As ChemRef.MolMassForm = Nothing
        Try
            w.FormulaInput.Text = "H2O"
            Tap(w.MainPicture, 190, 170)
            w.Close()
            ChemRef.StartupModule._mainForm.mnuMolMassConv.PerformClick()
            For Each o As Form In Application.OpenForms
                If TypeOf o Is ChemRef.MolMassForm Then f = o
            Next
            ' Retrieve copies the mass kept by the weight calculator (18.015 for H2O) and leaves
            ' "mol" as the unit.
            Tap(f.MainPictureBox, 180, 75)
            Assert.Equal("18.015", f.MolarMassTextBox.Text)
            Assert.Equal("mol", f.UnitComboBox.Text)
            f.AmountTextBox.Text = "2"
            Tap(f.MainPictureBox, 180, 170)
            ' 2 mol × 18.015 = 36.03 g; after the switch to index 1, 36.03 / 18.015 gives back 2.
            Assert.Equal(36.03, CDbl(f.ResultTextBox.Text), 9)
            f.UnitComboBox.SelectedIndex = 1
            f.AmountTextBox.Text = "36.03"
            Tap(f.MainPictureBox, 180, 170)
            Assert.Equal(2, CDbl(f.ResultTextBox.Text), 9)
            Tap(f.MainPictureBox, 50, 170)
            Assert.Equal("", f.AmountTextBox.Text)
            Assert.Equal("", f.ResultTextBox.Text)
            ' Clear empties only the amount and the result and keeps the retrieved molar mass.
            Assert.Equal("18.015", f.MolarMassTextBox.Text)
            f.Close()
            Assert.True(ChemRef.StartupModule._mainForm.Visible)
        Finally
            ' The weight calculator is closed here only if it was not closed earlier; CloseAll
            ' then closes the converter and the main window.
            If Not w.IsDisposed Then w.Close()
            CloseAll(f)
        End Try
    End Sub
End Class

Public Class CalculatorAboutTests
    Inherits CalculatorTestBase
    <Fact>
    Public Sub AboutOfEachCalculatorShowsTheDialogUntilOk()
        ' The expected text comes from the message lookup, so changing the wording there does not
        ' break this test.
        Dim unregistered As String = ChemRef.MessageLookup.GetMessage(8)
        Dim f As Form = Open(Of ChemRef.MolecularWeightForm)(Function(m) m.mnuMolCalculator)
        Try
            Assert.Equal(unregistered, ShowAbout(CType(f, ChemRef.MolecularWeightForm).AboutItem))
            CloseAll(f)
            f = Open(Of ChemRef.WeightFractionForm)(Function(m) m.mnuMolAnalyse)
            Assert.Equal(unregistered, ShowAbout(CType(f, ChemRef.WeightFractionForm).AboutItem))
            CloseAll(f)
            f = Open(Of ChemRef.SolutionForm)(Function(m) m.mnuSolution)
            Assert.Equal(unregistered, ShowAbout(CType(f, ChemRef.SolutionForm).AboutItem))
            CloseAll(f)
            f = Open(Of ChemRef.MolMassForm)(Function(m) m.mnuMolMassConv)
            Assert.Equal(unregistered, ShowAbout(CType(f, ChemRef.MolMassForm).AboutMenuItem))
            ' The converter stays open after its About dialog closes.
            Assert.True(f.Visible)
        Finally
            CloseAll(f)
        End Try
    End Sub
End Class
