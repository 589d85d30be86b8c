' The reference tools, each opened from the main window's menu (the newest open form is the tool).

Public Class ConstantsTests
    ''' <summary>
    ''' Main hides while a tool is open and shows again once the tool closes; the later asserts
    ''' check both sides of that.
    ''' </summary>
    <Fact>
    Public Sub PickingAConstantShowsValueSymbolAndUnit()
        Dim main As ChemRef.Main = StartMain()
        main.mnuPhysConst.PerformClick()
        Dim f As ChemRef.ConstantsForm = Application.OpenForms(Application.OpenForms.Count - 1)
        Try
            Assert.False(main.Visible)
            ' Both lists are private fields, so they are read by reflection through GetField.
            Dim types As ComboBox = GetField(f, "_TypeComboBox")
            Dim specific As ComboBox = GetField(f, "_SpecificComboBox")
            ' Demo mode: the general constants only.
            Assert.Equal(New Object() {"General Constants"}, types.Items.Cast(Of Object).ToArray())
            Assert.Equal(10, specific.Items.Count)
            ' Before any pick, the value label already holds the first constant's value.
            Assert.Equal("299792458", f.ValueLabel.Text)
            specific.SelectedIndex = 4
            ' Choosing index 4 updates the label at once; the digits in parentheses are part of
            ' the shown text.
            Assert.Equal("6.6260755(40)", f.ValueLabel.Text)
            ' The symbol and unit are drawn as images, so checking their sizes confirms the
            ' pictures for entry 4 were loaded.
            Assert.Equal(New Size(58, 20), f.SymbolsPictureBox.Image.Size)
            Assert.Equal(New Size(94, 20), f.UnitsPictureBox.Image.Size)
            f.Close()
            Assert.True(main.Visible)
        Finally
            ' Reached with the tool still open only when an assert fails first; the main window is
            ' closed last in every case.
            If Not f.IsDisposed Then f.Close()
            main.Close()
        End Try
    End Sub
End Class

Public Class UnitConverterTests
    ' Middle of each category tab on the picture's right edge, in category order 1 to 9.
    Private Shared ReadOnly TabY() As Integer = {17, 46, 76, 107, 136, 165, 194, 223, 252}

    ''' <summary>
    ''' Each tool opens from its menu item, and the form it creates is the last one in
    ''' Application.OpenForms.
    ''' </summary>
    Private Shared Function OpenConverter(ByVal main As ChemRef.Main) As ChemRef.UnitConverterForm
        main.mnuUnit.PerformClick()
        Return Application.OpenForms(Application.OpenForms.Count - 1)
    End Function

    ' Tab, units, value, then Calc; returns the result box.
    Private Shared Function Convert(ByVal f As ChemRef.UnitConverterForm, ByVal category As Integer, ByVal fromIndex As Integer, ByVal toIndex As Integer, ByVal value As String) As String
        ' x = 200 with a TabY entry lands on that category's tab, so category 4 taps at (200,
        ' 107).
        Tap(f.MainPicture, 200, TabY(category - 1))
        ' Unit choices are set by index straight on the private combos rather than by tapping.
        CType(GetField(f, "_FromUnitCombo"), ComboBox).SelectedIndex = fromIndex
        CType(GetField(f, "_ToUnitCombo"), ComboBox).SelectedIndex = toIndex
        f.UnitValueBox.Text = value
        Tap(f.MainPicture, 120, 146)
        ' The result box is read right after Calc, so the returned text is the converted value.
        Return f.UnitResultBox.Text
    End Function

    <Fact>
    Public Sub TabsFillUnitsAndCalcConvertsKilometersToMeters()
        Dim main As ChemRef.Main = StartMain()
        Dim f As ChemRef.UnitConverterForm = OpenConverter(main)
        Try
            Dim fromCombo As ComboBox = GetField(f, "_FromUnitCombo")
            Dim toCombo As ComboBox = GetField(f, "_ToUnitCombo")
            ' angle, energy, force, length, mass, power, pressure, temperature, volume
            Dim counts() As Integer = {2, 23, 14, 19, 15, 25, 14, 3, 26}
            ' Each tab refills both combos with the same unit list; for example, tab 8
            ' (temperature) gives 3 entries in each.
            For c As Integer = 1 To 9
                Tap(f.MainPicture, 200, TabY(c - 1))
                Assert.Equal(counts(c - 1), fromCombo.Items.Count)
                Assert.Equal(counts(c - 1), toCombo.Items.Count)
            Next
            ' Demo mode caps the value at six characters.
            Assert.Equal(6, f.UnitValueBox.MaxLength)
            ' Category 4 is length; index 9 is kilometers and index 11 is meters, as the two
            ' asserts below confirm.
            Assert.Equal("1000", Convert(f, 4, 9, 11, "1"))
            Assert.Equal("kilometers", fromCombo.Text)
            Assert.Equal("meters", toCombo.Text)
            ' Checked after several taps, each of which redrew the picture.
            Assert.True(Released(GetField(f, "_bufferGraphics")), "each frame releases its drawing surfaces")
            f.Close()
            Assert.True(main.Visible)
        Finally
            If Not f.IsDisposed Then f.Close()
            main.Close()
        End Try
    End Sub

    <Fact>
    Public Sub ClearEmptiesBothBoxes()
        Dim main As ChemRef.Main = StartMain()
        Dim f As ChemRef.UnitConverterForm = OpenConverter(main)
        Try
            Assert.Equal("1000", Convert(f, 4, 9, 11, "1"))
            ' The press at (40, 146) sits left of Calc on the same row, and it empties both the
            ' value and the result.
            Tap(f.MainPicture, 40, 146)
            Assert.Equal("", f.UnitValueBox.Text)
            Assert.Equal("", f.UnitResultBox.Text)
        Finally
            f.Close()
            main.Close()
        End Try
    End Sub

    ''' <summary>
    ''' The pressure results go through CDbl and Math.Round, so float noise in an unrounded result
    ''' cannot fail them.
    ''' </summary>
    <Fact>
    Public Sub FactorsRoundingAndTemperatureFormulas()
        Dim main As ChemRef.Main = StartMain()
        Dim f As ChemRef.UnitConverterForm = OpenConverter(main)
        Try
            ' The standard atmosphere: 760 torr, 101325 Pa, 1.01325 bar (a factor shown in E
            ' notation leaves the result unrounded).
            Assert.Equal(760.0, Math.Round(CDbl(Convert(f, 7, 0, 13, "1")), 2))
            ' One atmosphere at index 0 to pascals at index 12 is about 101325, compared after
            ' rounding to whole units.
            Assert.Equal(101325.0, Math.Round(CDbl(Convert(f, 7, 0, 12, "1")), 0))
            Assert.Equal(1.01325, Math.Round(CDbl(Convert(f, 7, 0, 1, "1")), 5))
            ' Rounded to the fewer decimals of the two factors (feet 5, inches 6).
            Assert.Equal("120", Convert(f, 4, 5, 8, "10"))
            ' Temperature: 0 Celsius, 1 Fahrenheit, 2 Kelvin; the same scale copies the text.
            Assert.Equal("212", Convert(f, 8, 0, 1, "100"))
            ' From Celsius to Kelvin adds 273.15: 0 gives "273.15" exactly as text.
            Assert.Equal("273.15", Convert(f, 8, 0, 2, "0"))
            ' Fahrenheit to Celsius: (98.6 - 32) * 5 / 9 = 37; rounding to 9 decimals absorbs the
            ' binary error in 98.6.
            Assert.Equal(37.0, Math.Round(CDbl(Convert(f, 8, 1, 0, "98.6")), 9))
            Assert.Equal("273.15", Convert(f, 8, 1, 2, "32"))
            ' Kelvin to Celsius subtracts 273.15, and the result prints as "0" with no trailing
            ' decimals.
            Assert.Equal("0", Convert(f, 8, 2, 0, "273.15"))
            ' Kelvin to Fahrenheit: (300 - 273.15) * 9 / 5 + 32 = 48.33 + 32 = 80.33.
            Assert.Equal(80.33, Math.Round(CDbl(Convert(f, 8, 2, 1, "300")), 9))
            ' With the same scale on both sides the input text comes back unchanged, so "5.0"
            ' keeps its trailing zero.
            Assert.Equal("5.0", Convert(f, 8, 2, 2, "5.0"))
        Finally
            f.Close()
            main.Close()
        End Try
    End Sub
End Class

Public Class TrendTests
    Private Shared Function OpenTrend(ByVal main As ChemRef.Main) As ChemRef.TrendForm
        main.mnuTrending.PerformClick()
        Return Application.OpenForms(Application.OpenForms.Count - 1)
    End Function

    ' Picks the first and last atomic number and presses Plot (it acts on release).
    Private Shared Sub Plot(ByVal f As ChemRef.TrendForm, ByVal first As Integer, ByVal last As Integer)
        ' Combo index is atomic number minus 1, so first = 3 selects lithium.
        f.StartComboBox.SelectedIndex = first - 1
        f.EndComboBox.SelectedIndex = last - 1
        Tap(f.PlotBox, 210, 210)
    End Sub

    ' The plotted points' entries (1 to lNum) of one of the form's arrays.
    Private Shared Function Points(Of T)(ByVal f As ChemRef.TrendForm, ByVal field As String) As T()
        ' Each array starts at index 1, so entry 0 is skipped and only the lNum filled entries are
        ' taken; leftovers from a longer earlier plot are ignored.
        Dim all() As T = GetField(f, field)
        Return all.Skip(1).Take(CInt(GetField(f, "lNum"))).ToArray()
    End Function

    <Fact>
    Public Sub PlotSkipsUnknownValuesAndScales()
        Dim main As ChemRef.Main = StartMain()
        Dim f As ChemRef.TrendForm = OpenTrend(main)
        Try
            Assert.False(main.Visible)
            ' Demo mode: radius only.
            Assert.Equal(New Object() {"Radius"}, f.TrendComboBox.Items.Cast(Of Object).ToArray())
            ' 1 to 11: He and Ne have no radius; H 25 is the lowest, Na 180 the highest.
            f.EndComboBox.SelectedIndex = 10
            ' The press alone leaves bDraw False; only the release plots.
            Mouse(f.PlotBox, "OnMouseDown", 210, 210)
            Assert.False(GetField(f, "bDraw"))
            Mouse(f.PlotBox, "OnMouseUp", 210, 210)
            Assert.True(GetField(f, "bDraw"))
            ' Atomic numbers 2 and 10 are missing, so the 11-element range yields 9 points and
            ' lNum is 9.
            Assert.Equal(New Double() {1, 3, 4, 5, 6, 7, 8, 9, 11}, Points(Of Double)(f, "fNumber"))
            Assert.Equal(New Double() {25, 145, 105, 85, 70, 65, 60, 50, 180}, Points(Of Double)(f, "fValue"))
            ' X is spaced by atomic number: (230 - 10) / (11 - 1) = 22 pixels per step, so Li (3)
            ' sits at 10 + 2 * 22 = 54.
            Assert.Equal(New Integer() {10, 54, 76, 98, 120, 142, 164, 186, 230}, Points(Of Integer)(f, "lX"))
            ' The expected values fit a linear scale from 25 at y = 190 down to 180 at y = 10; for
            ' Li, 190 - (145 - 25) * 180 / 155 ≈ 51.
            Assert.Equal(New Integer() {190, 51, 97, 120, 138, 144, 149, 161, 10}, Points(Of Integer)(f, "lY"))
            ' The plot is drawn into the main window's display bitmap, which the picture box
            ' shows.
            Assert.Same(main.objDisplayBitmap, f.PlotBox.Image)
            ' One point sits in the middle; equal values (Cr, Mn, Fe: 140) on one line.
            Plot(f, 3, 3)
            ' With a single point there is no spread to scale, and it lands at (120, 80).
            Assert.Equal(New Integer() {120}, Points(Of Integer)(f, "lX"))
            Assert.Equal(New Integer() {80}, Points(Of Integer)(f, "lY"))
            Plot(f, 24, 26)
            ' Three equal values give a zero range, so all three share the middle height of 80.
            Assert.Equal(New Integer() {80, 80, 80}, Points(Of Integer)(f, "lY"))
            ' A range with no data (start above end) is reported and leaves no points behind.
            Using OnModal(Sub(m) m.Close())
                ' An empty range shows a modal message; OnModal closes it from a timer, and the
                ' Using disposes that timer once Plot returns.
                Plot(f, 11, 1)
            End Using
            ' lNum drops to 0, so Points returns no entries.
            Assert.Empty(Points(Of Integer)(f, "lX"))
            f.Close()
            Assert.True(main.Visible)
        Finally
            If Not f.IsDisposed Then f.Close()
            main.Close()
        End Try
    End Sub

    <Fact>
    Public Sub TappingAPointShowsItsElement()
        Dim main As ChemRef.Main = StartMain()
        Dim f As ChemRef.TrendForm = OpenTrend(main)
        Try
            Plot(f, 1, 11)
            ' Li is the second point, drawn around (54, 51).
            Mouse(f.PlotBox, "OnMouseDown", 56, 49)
            Assert.Equal("Lithium", f.NameLabel.Text)
            Assert.Equal("3", f.NumberLabel.Text)
            Assert.Equal("145", f.ValueLabel.Text)
        Finally
            f.Close()
            main.Close()
        End Try
    End Sub

    <Fact>
    Public Sub ClearErasesThePlot()
        Dim main As ChemRef.Main = StartMain()
        Dim f As ChemRef.TrendForm = OpenTrend(main)
        Try
            Plot(f, 1, 11)
            ' (10, 190) is hydrogen's point from the lX and lY values in the first test.
            Mouse(f.PlotBox, "OnMouseDown", 10, 190)
            Assert.Equal("Hydrogen", f.NameLabel.Text)
            ' Pressing and releasing at (210, 233) clears the plot, as the asserts below show.
            Mouse(f.PlotBox, "OnMouseDown", 210, 233)
            Mouse(f.PlotBox, "OnMouseUp", 210, 233)
            Assert.False(GetField(f, "bDraw"))
            ' Summing rather than testing for empty also passes if lNum stays the same but every X
            ' has been zeroed.
            Assert.Equal(0, Points(Of Integer)(f, "lX").Sum())
            Assert.Equal("", f.NameLabel.Text & f.NumberLabel.Text & f.ValueLabel.Text)
        Finally
            f.Close()
            main.Close()
        End Try
    End Sub

    <Fact>
    Public Sub DrawLabelsAddsSymbolsAndSavesTheChoice()
        Dim main As ChemRef.Main = StartMain()
        Dim f As ChemRef.TrendForm = OpenTrend(main)
        Dim again As ChemRef.TrendForm = Nothing
        ' The settings record is saved so the Finally block can restore it, since toggling labels
        ' rewrites the file.
        Dim saved As String = ChemRef.RegistrationModule.ReadLicenseFile()
        Try
            Assert.False(f.LabelsMenuItem.Checked)
            Plot(f, 1, 11)
            ' Labels start off, so the first plot draws no pure-blue pixels.
            Assert.Equal(0, BluePixels(main.objDisplayBitmap))
            f.LabelsMenuItem.PerformClick()
            Assert.True(f.LabelsMenuItem.Checked)
            Assert.Equal(1, ChemRef.RegistrationModule.ShowTrendLabels)
            ' The record is comma-separated, and field 3 holds the labels flag that the menu item
            ' writes straight away.
            Assert.Equal("1", ChemRef.RegistrationModule.ReadLicenseFile().Split(","c)(3))
            Plot(f, 1, 11)
            Assert.True(BluePixels(main.objDisplayBitmap) > 0)
            f.Close()
            ' A newly opened TrendForm reads the saved flag, so its menu item starts checked.
            again = OpenTrend(main)
            Assert.True(again.LabelsMenuItem.Checked)
            again.LabelsMenuItem.PerformClick()
            Assert.Equal("0", ChemRef.RegistrationModule.ReadLicenseFile().Split(","c)(3))
        Finally
            ' Both the shared flag and the file are reset, so later tests start with labels off.
            ChemRef.RegistrationModule.ShowTrendLabels = 0
            WriteSettings(saved)
            If Not f.IsDisposed Then f.Close()
            If again IsNot Nothing Then again.Close()
            main.Close()
        End Try
    End Sub

    ' The symbols are drawn in pure blue, which nothing else on the plot uses.
    Private Shared Function BluePixels(ByVal b As Bitmap) As Integer
        Dim n As Integer
        For x As Integer = 0 To b.Width - 1
            ' Only rows 0 to 199 are counted, across the full width.
            For y As Integer = 0 To 199
                If b.GetPixel(x, y).ToArgb() = Color.Blue.ToArgb() Then n += 1
            Next
        Next
        Return n
    End Function
End Class

Public Class OrganicChartTests
    <Fact>
    Public Sub ClassesChartShowsOverTheBackground()
        Dim main As ChemRef.Main = StartMain()
        main.mnuOrganicClasses.PerformClick()
        Dim f As ChemRef.ClassesForm = Application.OpenForms(Application.OpenForms.Count - 1)
        Try
            Assert.False(main.Visible)
            ' Like the trend plot, the chart is shown through the main window's shared display
            ' bitmap.
            Assert.Same(main.objDisplayBitmap, f.MainPicture.Image)
            ' The chart bitmap is sized to the picture, so the classes chart needs no scrolling.
            Assert.Equal(f.MainPicture.Size, CType(GetField(f, "chartBitmap"), Bitmap).Size)
            f.Close()
            Assert.True(main.Visible)
        Finally
            If Not f.IsDisposed Then f.Close()
            main.Close()
        End Try
    End Sub

    <Fact>
    Public Sub ScrollBarScrollsTheGroupsChart()
        Dim main As ChemRef.Main = StartMain()
        main.mnuOrganicGroups.PerformClick()
        Dim f As ChemRef.FunctionalGroupsForm = Application.OpenForms(Application.OpenForms.Count - 1)
        Try
            Assert.False(main.Visible)
            ' The chart starts drawn at its top edge, with no offset.
            Assert.Equal(0, CType(GetField(f, "drawRect"), Rectangle).Y)
            ' The scroll bar's last value brings the chart's bottom edge to the picture's.
            Dim chart As Bitmap = GetField(f, "chartBitmap")
            Dim bar As VScrollBar = f.PageScrollBar
            ' Maximum - LargeChange + 1 is the highest value a user can reach with a WinForms
            ' scroll bar.
            bar.Value = bar.Maximum - bar.LargeChange + 1
            ' At that value drawRect.Y is the picture height minus the chart height, a negative
            ' offset when the chart is taller.
            Assert.Equal(f.MainPicture.Height - chart.Height, CType(GetField(f, "drawRect"), Rectangle).Y)
            Assert.Same(main.objDisplayBitmap, f.MainPicture.Image)
            f.Close()
            Assert.True(main.Visible)
        Finally
            If Not f.IsDisposed Then f.Close()
            main.Close()
        End Try
    End Sub
End Class

Public Class ReferenceHelpTests
    ' Help starts the browser (the stand-in prints it); About shows the shared AboutForm, closed
    ' here by a timer through its OK button.
    <Fact>
    Public Sub HelpAndAboutFromEachReferenceTool()
        Dim main As ChemRef.Main = StartMain()
        Try
            ' The same Help and About checks run for each of the five reference tools.
            For Each item As MenuItem In New MenuItem() {main.mnuPhysConst, main.mnuUnit, main.mnuTrending, main.mnuOrganicClasses, main.mnuOrganicGroups}
                item.PerformClick()
                Dim f As Form = Application.OpenForms(Application.OpenForms.Count - 1)
                Assert.NotSame(main, f)
                Assert.False(main.Visible)
                ' The last top-level menu of each tool is its Help menu.
                Dim helpMenu As Menu = f.Menu.MenuItems(f.Menu.MenuItems.Count - 1)
                Assert.Equal(New String() {"Help", "-", "About"}, helpMenu.MenuItems.Cast(Of MenuItem).Select(Function(m) m.Text).ToArray())
                ' Help is clicked only to show that it returns without blocking; nothing is
                ' checked about its effect.
                helpMenu.MenuItems(0).PerformClick()
                Dim shown As String = ShowAbout(helpMenu.MenuItems(2))
                ' Under StartMain's setup every tool's About shows the same status text, message 8
                ' of MessageLookup.
                Assert.Equal(ChemRef.MessageLookup.GetMessage(8), shown)
                f.Close()
                Assert.True(main.Visible)
            Next
        Finally
            main.Close()
        End Try
    End Sub
End Class
