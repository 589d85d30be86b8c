Imports System.IO
Imports System.Linq
Imports System.Drawing.Imaging
Imports System.Runtime.InteropServices

Public Class MainWindowTests
    ''' <summary>
    ''' dup and dup2 come from the C library: dup copies a file descriptor and dup2 makes one
    ''' descriptor refer to another's file. The help test uses them to send the process's standard
    ''' output (descriptor 1) into a file and then restore it.
    ''' </summary>
    <DllImport("libc")> Private Shared Function dup(ByVal fd As Integer) As Integer
    End Function
    <DllImport("libc")> Private Shared Function dup2(ByVal fd As Integer, ByVal fd2 As Integer) As Integer
    End Function

    Private Shared Function IsYellow(ByVal b As Bitmap, ByVal x As Integer, ByVal y As Integer) As Boolean
        ' Compares the whole ARGB value, so only exact opaque yellow matches. The tests use this
        ' to find the outline drawn around the active element's cell.
        Return b.GetPixel(x, y).ToArgb() = Color.Yellow.ToArgb()
    End Function

    ''' <summary>True when some pixel in the area is dark (drawn text on the white placeholder art).</summary>
    Private Shared Function Inked(ByVal b As Bitmap, ByVal x As Integer, ByVal y As Integer, ByVal w As Integer, ByVal h As Integer) As Boolean
        ' Scans the w-by-h rectangle with its top-left at (x, y) and returns at the first pixel
        ' whose brightness is below 0.5. For example, Inked(frame, 80, 6, 50, 34) checks columns
        ' 80 to 129 and rows 6 to 39. A width or height of zero scans nothing and returns False.
        For i As Integer = x To x + w - 1
            For j As Integer = y To y + h - 1
                If b.GetPixel(i, j).GetBrightness() < 0.5 Then Return True
            Next
        Next
        Return False
    End Function

    Private Shared Function RecordField(ByVal n As Integer) As String
        ' Reads the whole settings record, splits it on commas and returns field n, counting from
        ' zero. Field 4 holds the background choice. An n past the last field throws
        ' IndexOutOfRangeException.
        Return ChemRef.RegistrationModule.ReadLicenseFile().Split(","c)(n)
    End Function

    ''' <summary>A green JPEG beside the program, where Load Background's dialog opens.</summary>
    Private Shared Function MakeJpeg(ByVal name As String) As String
        Dim file As String = Path.Combine(Folder, name)
        ' Makes a 240 by 268 picture filled with green and saves it as JPEG. JPEG compression can
        ' shift the exact colour, so later checks use the thresholds G > 100 and R < 50 rather
        ' than Color.Green.
        Using b As New Bitmap(240, 268)
            Using g As Graphics = Graphics.FromImage(b)
                g.Clear(Color.Green)
            End Using
            b.Save(file, ImageFormat.Jpeg)
        End Using
        Return file
    End Function

    <Fact>
    Public Sub TapShowsElementHoverFollowsAndDemoStopsAt36()
        Dim main As ChemRef.Main = StartMain()
        Try
            ' A press at (178, 22) lands on carbon's cell. The redraw goes into objDisplayBitmap,
            ' and the picture box shows that same object as its Image.
            Mouse(main.picMain, "OnMouseDown", 178, 22)
            Dim frame As Bitmap = main.objDisplayBitmap
            Assert.Same(frame, main.picMain.Image)
            Assert.Equal("C", GetField(main, "strActiveElement"))
            Assert.Equal("Carbon", GetField(main, "strElementName"))
            Assert.Equal("6", GetField(main, "strElementNumber"))
            ' The placeholder art is white, so any dark pixel here means text was drawn. The
            ' checks cover the large symbol and then value rows starting at y 136, 16 pixels
            ' apart: eight rows on the left and six on the right.
            Assert.True(Inked(frame, 80, 6, 50, 34), "big symbol")
            For row As Integer = 0 To 7
                Assert.True(Inked(frame, 56, 136 + 16 * row, 60, 12), "left value " & row)
                If row < 6 Then Assert.True(Inked(frame, 180, 136 + 16 * row, 55, 12), "right value " & row)
            Next
            ' Only the active element is outlined. Carbon's edge at (171, 20) is yellow, and the
            ' outline point at (2, 8), which was yellow before the tap, is not.
            Assert.True(IsYellow(frame, 171, 20), "carbon outlined")
            Assert.False(IsYellow(frame, 2, 8), "hydrogen no longer outlined")

            ' A move with no click changes the active element, so the display follows the pointer
            ' as well as taps.
            Mouse(main.picMain, "OnMouseMove", 100, 48)
            Assert.Equal("Fe", GetField(main, "strActiveElement"))
            Assert.True(IsYellow(frame, 94, 48), "iron outlined")
            ' This check runs after a frame drawn by a mouse move, so a hover redraw must also
            ' release its surfaces, not only a tap redraw.
            Assert.True(Released(main.objDisplay) AndAlso Released(main.objScreenBack), "each frame releases its drawing surfaces")

            ' A hover and then a tap on the cell at (10, 61) both leave iron active. In demo mode
            ' this cell selects nothing, which matches the 36-element limit in the test name.
            Mouse(main.picMain, "OnMouseMove", 10, 61)
            Mouse(main.picMain, "OnMouseDown", 10, 61)
            Assert.Equal("Fe", GetField(main, "strActiveElement"))
            Assert.Equal("26", GetField(main, "strElementNumber"))
        Finally
            main.Close()
        End Try
    End Sub

    <Fact>
    Public Sub ListTogglesShowSortedListsAndPickShowsElement()
        Dim main As ChemRef.Main = StartMain()
        Try
            ' A tap at (135, 12) toggles the symbol list, and a tap at (135, 30) opens the name
            ' list.
            Mouse(main.picMain, "OnMouseDown", 135, 12)
            Assert.True(main.lstSymbols.Visible)
            Dim symbols() As String = main.lstSymbols.Items.Cast(Of String)().ToArray()
            Dim sorted() As String = CType(symbols.Clone(), String())
            Array.Sort(sorted)
            ' Equality with a sorted copy shows the items are already in the order Array.Sort
            ' gives with its default string comparer.
            Assert.Equal(sorted, symbols)
            ' The list has 36 entries, includes krypton and excludes rubidium, so it stops at the
            ' same limit as the table.
            Assert.Equal(36, symbols.Length)
            Assert.Contains("Kr", symbols)
            Assert.DoesNotContain("Rb", symbols)
            Mouse(main.picMain, "OnMouseDown", 135, 12)
            Assert.False(main.lstSymbols.Visible)

            Mouse(main.picMain, "OnMouseDown", 135, 30)
            Assert.True(main.lstNames.Visible)
            Dim names() As String = main.lstNames.Items.Cast(Of String)().ToArray()
            sorted = CType(names.Clone(), String())
            Array.Sort(sorted)
            Assert.Equal(sorted, names)
            Assert.Equal(36, names.Length)
            ' Setting SelectedItem in code hides the list and makes chlorine active without any
            ' tap on the table.
            main.lstNames.SelectedItem = "Chlorine"
            Assert.False(main.lstNames.Visible)
            Assert.Equal("Cl", GetField(main, "strActiveElement"))
            Assert.Equal("17", GetField(main, "strElementNumber"))

            ' The symbol list is opened again and a symbol is picked. Both lists must end up
            ' hidden, and calcium's cell at (16, 48) is outlined.
            Mouse(main.picMain, "OnMouseDown", 135, 12)
            main.lstSymbols.SelectedItem = "Ca"
            Assert.False(main.lstSymbols.Visible)
            Assert.False(main.lstNames.Visible)
            Assert.Equal("Calcium", GetField(main, "strElementName"))
            Assert.True(IsYellow(main.objDisplayBitmap, 16, 48), "calcium outlined")
        Finally
            main.Close()
        End Try
    End Sub

    <Fact>
    Public Sub DefaultBackgroundsTickRedrawAndSave()
        Dim main As ChemRef.Main = StartMain()
        Dim record As String = ChemRef.RegistrationModule.ReadLicenseFile()
        Try
            ' Index 0 is Nothing so that items(n) lines up with menu numbers 1 to 3.
            Dim items() As MenuItem = {Nothing, main.mnuDefault1, main.mnuDefault2, main.mnuDefault3}
            ' The order ends on background 1. After the first click, each click moves away from a
            ' different background than the one it selects.
            For Each n As Integer In New Integer() {2, 3, 1}
                Dim old As Bitmap = main.objDisplayBitmap
                items(n).PerformClick()
                For k As Integer = 1 To 3
                    ' Equal(k = n, ...) requires True for the chosen item and False for the other
                    ' two, so exactly one item is checked.
                    Assert.Equal(k = n, items(k).Checked)
                Next
                Assert.Equal("Default" & n, ChemRef.RegistrationModule.ImagePath)
                Assert.Equal("Default" & n, RecordField(4))
                ' Rewriting field 4 must leave the first five characters of the record unchanged.
                Assert.Equal(record.Substring(0, 5), ChemRef.RegistrationModule.ReadLicenseFile().Substring(0, 5))
                ' Each change builds a new display bitmap, which becomes the picture box's Image.
                Assert.NotSame(old, main.objDisplayBitmap)
                Assert.Same(main.objDisplayBitmap, main.picMain.Image)
                Assert.Equal(PixelFormat.Format32bppArgb, main.picMain.Image.PixelFormat)
                ' Background 1 is read from PNG and backgrounds 2 and 3 from JPEG, as RawFormat
                ' shows. The displayed copy is always 32bpp ARGB.
                Assert.Equal(If(n = 1, ImageFormat.Png, ImageFormat.Jpeg), main.objStaticBackground.RawFormat)
                Assert.True(IsYellow(main.objDisplayBitmap, 2, 8), "frame redrawn")
            Next
        Finally
            main.Close()
            ' The settings record and ImagePath outlast this test, so both are put back to what
            ' they were before it ran.
            WriteSettings(record)
            ChemRef.RegistrationModule.ImagePath = Nothing
        End Try
    End Sub

    <Fact>
    Public Sub LoadBackgroundListsJpegSavesPathAndShowsIt()
        Dim main As ChemRef.Main = StartMain()
        Dim record As String = ChemRef.RegistrationModule.ReadLicenseFile()
        Dim file As String = MakeJpeg("own-background.jpg")
        Dim listed As Boolean
        Try
            ' Default 2 is chosen first so the check after loading shows the checkmark moving from
            ' one item to none.
            main.mnuDefault2.PerformClick()
            ' The callback runs while the dialog is modal. It finds the JPEG by name in the
            ' dialog's ListView, selects it and presses Open. If the file is not listed it presses
            ' Cancel instead, so the click returns and the assertions report the failure rather
            ' than blocking.
            Using OnModal(Sub(f)
                        Dim view As ListView = f.Controls.OfType(Of ListView)().First()
                        Dim entry As ListViewItem = view.Items.Cast(Of ListViewItem)().FirstOrDefault(Function(i) i.Text = "own-background.jpg")
                        listed = entry IsNot Nothing
                        If listed Then entry.Selected = True
                        f.Controls.OfType(Of Button)().First(Function(b) b.Text = If(listed, "Open", "Cancel")).PerformClick()
                    End Sub)
                main.mnuBackGround.PerformClick()
            End Using
            Assert.True(listed, "the dialog lists the JPEG")
            Assert.Equal(file, ChemRef.RegistrationModule.ImagePath)
            Assert.Equal(file, RecordField(4))
            ' A path to the user's own file checks none of the three default items.
            Assert.False(main.mnuDefault1.Checked Or main.mnuDefault2.Checked Or main.mnuDefault3.Checked)
            Assert.Same(main.objDisplayBitmap, main.picMain.Image)
            Assert.Equal(PixelFormat.Format32bppArgb, main.picMain.Image.PixelFormat)
            ' The pixel at (230, 260) is near the picture's bottom-right corner. Green-dominant
            ' thresholds allow for JPEG colour shifts.
            Assert.True(main.objDisplayBitmap.GetPixel(230, 260).G > 100 And main.objDisplayBitmap.GetPixel(230, 260).R < 50, "own picture shown")
            Assert.True(IsYellow(main.objDisplayBitmap, 2, 8), "frame redrawn")
        Finally
            main.Close()
            WriteSettings(record)
            ChemRef.RegistrationModule.ImagePath = Nothing
            ' The JPEG is deleted along with restoring the settings, so later listings of the
            ' folder do not see it.
            IO.File.Delete(file)
        End Try
    End Sub

    <Fact>
    Public Sub StartUsesTheSavedBackground()
        Dim file As String = MakeJpeg("saved-background.jpg")
        Try
            ' As InitializeSettings sets it from the record's field 4 when an owner name is set.
            ChemRef.RegistrationModule.ImagePath = "Default3"
            Dim main As ChemRef.Main = StartMain()
            Assert.True(main.mnuDefault3.Checked And Not main.mnuDefault1.Checked And Not main.mnuDefault2.Checked)
            ' Default 3 loads from JPEG.
            Assert.Equal(ImageFormat.Jpeg, main.objStaticBackground.RawFormat)
            main.Close()

            ' A full file path in ImagePath makes startup show that picture and leave every
            ' default item unchecked.
            ChemRef.RegistrationModule.ImagePath = file
            main = StartMain()
            Assert.False(main.mnuDefault1.Checked Or main.mnuDefault2.Checked Or main.mnuDefault3.Checked)
            ' The test reads objStaticBackground directly, which is the loaded picture before
            ' anything is drawn over it.
            Assert.True(main.objStaticBackground.GetPixel(230, 260).G > 100 And main.objStaticBackground.GetPixel(230, 260).R < 50, "saved picture")
            main.Close()

            ' A saved path whose file is gone falls back to background 1.
            ChemRef.RegistrationModule.ImagePath = file & ".gone"
            main = StartMain()
            Assert.True(main.mnuDefault1.Checked)
            ' The fallback loads PNG, the same format background 1 had in the earlier test.
            Assert.Equal(ImageFormat.Png, main.objStaticBackground.RawFormat)
            Assert.Same(main.objDisplayBitmap, main.picMain.Image)
            main.Close()
        Finally
            ChemRef.RegistrationModule.ImagePath = Nothing
            IO.File.Delete(file)
        End Try
    End Sub

    <Fact>
    Public Sub HelpAsksTheStandInToOpenHelpPage()
        Dim main As ChemRef.Main = StartMain()
        Dim said As String = Path.Combine(Folder, "help-call.txt")
        Try
            ' Keeps a copy of descriptor 1 so standard output can be restored later.
            Dim saved As Integer = dup(1)
            Using fs As New FileStream(said, FileMode.Create)
                ' From here on, anything written to standard output goes into the capture file.
                ' The Finally block restores descriptor 1 even if the click throws.
                dup2(fs.SafeFileHandle.DangerousGetHandle().ToInt32(), 1)
                Try
                    main.mnuHelpHelp.PerformClick()
                Finally
                    dup2(saved, 1)
                End Try
            End Using
            Dim page As String = ChemRef.RegistrationModule.GetAppDirectory() & "\Help.htm"
            ' The captured output must contain the process request with the page path, built with
            ' a backslash, followed by a line feed.
            Assert.Contains("CreateProcess: iexplore.exe " & page & vbLf, IO.File.ReadAllText(said))
            ' Backslashes are swapped for '/' so the existence check can find the page where '/'
            ' separates folders.
            Assert.True(IO.File.Exists(page.Replace("\", "/")))
        Finally
            main.Close()
            IO.File.Delete(said)
        End Try
    End Sub

    <Fact>
    Public Sub EachToolHidesTheTableAndClosingItShowsItAgain()
        Dim main As ChemRef.Main = StartMain()
        Try
            ' Maps each tool's menu item to the type of form it must open.
            Dim tools As New Dictionary(Of MenuItem, Type) From {
                {main.mnuCrystal, GetType(ChemRef.MoleculeViewerForm)}, {main.mnuOrganicClasses, GetType(ChemRef.ClassesForm)},
                {main.mnuOrganicGroups, GetType(ChemRef.FunctionalGroupsForm)}, {main.mnuPhysConst, GetType(ChemRef.ConstantsForm)},
                {main.mnuMolCalculator, GetType(ChemRef.MolecularWeightForm)}, {main.mnuMolAnalyse, GetType(ChemRef.WeightFractionForm)},
                {main.mnuUnit, GetType(ChemRef.UnitConverterForm)}, {main.mnuMolMassConv, GetType(ChemRef.MolMassForm)},
                {main.mnuSolution, GetType(ChemRef.SolutionForm)}, {main.mnuTrending, GetType(ChemRef.TrendForm)}}
            For Each pair As KeyValuePair(Of MenuItem, Type) In tools
                pair.Key.PerformClick()
                ' DoEvents lets pending show and hide messages run before visibility is checked.
                Application.DoEvents()
                Assert.False(main.Visible, pair.Key.Text)
                ' Single needs exactly one form besides the main window. A tool left open by an
                ' earlier pass would make this throw.
                Dim tool As Form = Application.OpenForms.Cast(Of Form)().Single(Function(f) Not f Is main)
                Assert.IsType(pair.Value, tool)
                Assert.True(tool.Visible, pair.Key.Text)
                tool.Close()
                Application.DoEvents()
                ' After a tool closes, the startup module still refers to the same main window,
                ' and that window is visible again.
                Assert.Same(main, ChemRef.StartupModule._mainForm)
                Assert.True(main.Visible, pair.Key.Text)
                ' Under Xvfb without a window manager the window system sends no activation.
                CallPrivate(main, "OnActivated", EventArgs.Empty)
                ' The point at (2, 8) being yellow shows that activation redrew the table.
                Assert.True(IsYellow(main.objDisplayBitmap, 2, 8), "table redrawn after " & pair.Key.Text)
            Next
        Finally
            main.Close()
        End Try
    End Sub

    <Fact>
    Public Sub ClosingDisposesGraphicsAndFormsAndExits()
        Dim main As ChemRef.Main = StartMain()
        ' An unrelated form is shown so the test can see whether exiting closes windows the
        ' program did not create.
        Dim other As New Form
        Try
            other.Show()
            ' The frame is kept so the test can prove it was disposed. A disposed Bitmap throws
            ' ArgumentException when its Width is read.
            Dim frame As Bitmap = main.objDisplayBitmap
            main.Close()
            Assert.True(main.IsDisposed)
            Assert.True(ChemRef.StartupModule._splashForm.IsDisposed)
            Assert.Throws(Of ArgumentException)(Function() frame.Width)
            Assert.Throws(Of ArgumentException)(Function() main.bmpMain.Width)
            Assert.True(other.IsDisposed, "Application.Exit closes every window")
        Finally
            ' Disposes the extra form even if exiting left it open.
            other.Dispose()
        End Try
    End Sub
End Class
