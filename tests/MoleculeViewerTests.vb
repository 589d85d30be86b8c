Imports ChemRef
Imports Atom = ChemRef.MoleculeViewerForm.Atom

''' <summary>
''' Each test opens the viewer through the main window and closes both windows in Finally with
''' CloseAll, because the viewer hides the main window while it is open.
''' </summary>
Public Class MoleculeViewerTests
    ''' <summary>Opens the viewer from the main window's "3D Model Viewer" item, as a user does.</summary>
    Private Shared Function OpenViewer() As MoleculeViewerForm
        ' The main window redraws the bitmaps it shares with the viewer when it is activated, so
        ' the user's click comes after that.
        Dim main As ChemRef.Main = StartMain()
        ' Waits at most about 500 ms, pumping messages, for the first Activated event. The timeout
        ' also ends the wait, so a window that is never activated does not stall the test.
        Dim activated As Boolean = False
        AddHandler main.Activated, Sub() activated = True
        Dim clock As Diagnostics.Stopwatch = Diagnostics.Stopwatch.StartNew()
        Do Until activated Or clock.ElapsedMilliseconds > 500
            Application.DoEvents()
            Threading.Thread.Sleep(5)
        Loop
        ' The click opens the viewer, and DoEvents lets it show before the open forms are
        ' searched.
        main.mnuCrystal.PerformClick()
        Application.DoEvents()
        ' Returns the first open MoleculeViewerForm, or Nothing if none opened. CloseAll accepts
        ' Nothing.
        For Each f As Form In Application.OpenForms
            If TypeOf f Is MoleculeViewerForm Then Return f
        Next
        Return Nothing
    End Function

    Private Shared Sub CloseAll(ByVal v As MoleculeViewerForm)
        ' Closes the viewer only if it is still open, since a test may already have closed it with
        ' its Close button. The main window is then closed through StartupModule._mainForm.
        If v IsNot Nothing AndAlso Not v.IsDisposed Then v.Close()
        StartupModule._mainForm.Close()
    End Sub

    Private Shared Function Atoms(ByVal v As MoleculeViewerForm) As Atom()
        Dim a() As Atom = GetField(v, "_atoms")
        ' Returns a clone, so the caller holds an array separate from the viewer's field.
        Return CType(a.Clone(), Atom())
    End Function

    Private Shared Function Radius(ByVal v As MoleculeViewerForm) As Double
        Return GetField(v, "_atomRadius")
    End Function

    ''' <summary>Where atom i's ball centre is drawn in the picture.</summary>
    Private Shared Function Centre(ByVal v As MoleculeViewerForm, ByVal i As Integer) As Point
        Dim a As Atom = Atoms(v)(i)
        ' Screen position is the model coordinate plus _lastMouseX (or _lastMouseY) plus the ball
        ' radius. For example, X 10 with _lastMouseX 100 and radius 32.5 gives 142.5, which CInt
        ' rounds to even as 142.
        Return New Point(CInt(a.X + GetField(v, "_lastMouseX") + Radius(v)), CInt(a.Y + GetField(v, "_lastMouseY") + Radius(v)))
    End Function

    ''' <summary>How many pixels of each colour the picture holds above the arrow strip.</summary>
    Private Shared Function Pixels(ByVal v As MoleculeViewerForm) As Dictionary(Of Integer, Integer)
        Dim bmp As Bitmap = v.MainPicture.Image
        ' Counts pixels by ARGB value over every column and rows 0 to 240 inclusive. That keeps
        ' the arrow strip, which is tapped at y 255, out of the count. The keys show which colours
        ' appear and the values show how many pixels have each.
        Dim n As New Dictionary(Of Integer, Integer)
        For x As Integer = 0 To bmp.Width - 1
            For y As Integer = 0 To 240
                Dim c As Integer = bmp.GetPixel(x, y).ToArgb()
                n(c) = If(n.ContainsKey(c), n(c), 0) + 1
            Next
        Next
        Return n
    End Function

    ''' <summary>Raises the toolbar's ButtonClick with the button, toggling it first as a click does.</summary>
    Private Shared Sub Press(ByVal v As MoleculeViewerForm, ByVal b As ToolBarButton)
        ' A real click flips a toggle button's Pushed state before ButtonClick fires, so the
        ' helper flips it the same way. Push buttons are left unchanged.
        If b.Style = ToolBarButtonStyle.ToggleButton Then b.Pushed = Not b.Pushed
        CallPrivate(v.MainToolBar, "OnButtonClick", New ToolBarButtonClickEventArgs(b))
    End Sub

    ''' <summary>The point turned by deg degrees about an axis, in the viewer's sense (RotateX/Y/Z).</summary>
    Private Shared Function Turn(ByVal p As Atom, ByVal axis As Char, ByVal deg As Double) As Double()
        ' Degrees are converted to radians. For example, about y by -10 degrees, c is about 0.9848
        ' and s about -0.1736, so (100, 0, 0) becomes about (98.48, 0, -17.36).
        Dim c As Double = Math.Cos(deg * Math.PI / 180), s As Double = Math.Sin(deg * Math.PI / 180)
        Select Case axis
            Case "x"c : Return New Double() {p.X, c * p.Y + s * p.Z, c * p.Z - s * p.Y}
            Case "y"c : Return New Double() {c * p.X - s * p.Z, p.Y, c * p.Z + s * p.X}
            Case Else : Return New Double() {c * p.X + s * p.Y, c * p.Y - s * p.X, p.Z}
        End Select
    End Function

    Private Shared Sub AssertAt(ByVal expected() As Double, ByVal a As Atom)
        ' Compares to four decimal places to allow for floating-point rounding in repeated
        ' rotations.
        Assert.Equal(expected(0), a.X, 4)
        Assert.Equal(expected(1), a.Y, 4)
        Assert.Equal(expected(2), a.Z, 4)
    End Sub

    ''' <summary>Every bond entry still runs from one atom's centre to another's.</summary>
    Private Shared Sub AssertBondsAttached(ByVal v As MoleculeViewerForm)
        Dim a() As Atom = Atoms(v)
        ' Entries with IsLoaded set are atoms and the rest are bonds. Each bond's start (X, Y, Z)
        ' and end (BondedX, BondedY, BondedZ) must match some atom, with summed absolute
        ' differences under 1e-6. So any move or turn must carry both ends of every bond with the
        ' atoms.
        Dim loaded = a.Where(Function(t) t.IsLoaded).ToList()
        For Each b In a.Where(Function(t) Not t.IsLoaded)
            Assert.Contains(loaded, Function(t) Math.Abs(t.X - b.X) + Math.Abs(t.Y - b.Y) + Math.Abs(t.Z - b.Z) < 0.000001)
            Assert.Contains(loaded, Function(t) Math.Abs(t.X - b.BondedX) + Math.Abs(t.Y - b.BondedY) + Math.Abs(t.Z - b.BondedZ) < 0.000001)
        Next
    End Sub

    <Fact>
    Public Sub ViewerOpensWithPropaneAndDemoModeDisablesTheNamedItems()
        Dim v As MoleculeViewerForm = OpenViewer()
        Try
            Assert.True(v.Visible)
            Assert.False(StartupModule._mainForm.Visible)
            Assert.NotEqual(17, RegistrationModule.StatusCode)
            ' Propane has 11 loaded atoms among 21 entries, which leaves 10 bond entries.
            Assert.Equal(11, Atoms(v).Count(Function(t) t.IsLoaded))
            Assert.Equal(21, Atoms(v).Length)
            ' The viewer draws into the main window's display bitmap rather than a bitmap of its
            ' own.
            Assert.Same(StartupModule._mainForm.objDisplayBitmap, v.MainPicture.Image)
            ' Grey (128, 128, 128) is the carbon colour used in the element colour table below.
            Assert.Contains(Color.FromArgb(128, 128, 128).ToArgb(), Pixels(v).Keys)
            Assert.True(Released(GetField(v, "_overlayGraphics")), "each frame releases its drawing surfaces")
            ' In demo mode these items must be disabled and the next group enabled. Item.Text
            ' names the failing item.
            For Each item As MenuItem In {v.ScMenuItem, v.BccMenuItem, v.Ax2eMenuItem, v.Ax3eMenuItem, v.Ax4eMenuItem, v.VseprSquarePyramidalMenuItem, v.VseprBentTwoLonePairMenuItem, v.Ax3e2MenuItem, v.VseprSquarePlanarMenuItem, v.PropeneMenuItem, v.PropyneMenuItem, v.EthanolMenuItem, v.OpenMenuItem, v.TwoButanoneMenuItem, v.AcetaldehydeMenuItem, v.FormaldehydeMenuItem, v.FormicAcidMenuItem, v.AceticAcidMenuItem}
                Assert.False(item.Enabled, item.Text)
            Next
            For Each item As MenuItem In {v.FccMenuItem, v.HcpMenuItem, v.VseprLinearMenuItem, v.Ax3MenuItem, v.VseprTetrahedralMenuItem, v.VseprTrigonalBipyramidalMenuItem, v.VseprOctahedralMenuItem, v.MethaneMenuItem, v.EthaneMenuItem, v.PropaneMenuItem, v.ButaneMenuItem, v.PentaneMenuItem, v.EtheneMenuItem, v.EthyneMenuItem, v.MethanolMenuItem, v.BenzaldehydeMenuItem, v.AcetoneMenuItem, v.BenzoicAcidMenuItem, v.CaffeineMenuItem, v.HelpMenuItem, v.AboutMenuItem}
                Assert.True(item.Enabled, item.Text)
            Next
        Finally
            CloseAll(v)
        End Try
    End Sub

    <Fact>
    Public Sub CrystalStructuresBuildLatticesOfTouchingBalls()
        Dim v As MoleculeViewerForm = OpenViewer()
        Try
            ' Each tuple holds the menu item, the expected DisplayMode and the number of lattice
            ' sites: 14 for FCC and 17 for HCP.
            For Each c In {Tuple.Create(v.FccMenuItem, "FCC", 14), Tuple.Create(v.HcpMenuItem, "HCP", 17)}
                c.Item1.PerformClick()
                Dim a() As Atom = Atoms(v)
                Assert.Equal(c.Item2, GetField(v, "DisplayMode"))
                Assert.Equal(c.Item3, a.Length)
                Assert.All(a, Sub(t) Assert.True(t.IsLoaded))
                ' Nearest neighbours touch: the shortest distance between sites is one diameter, 65.
                Dim nearest As Double = Double.MaxValue
                ' Checks every pair of sites once to find the shortest distance between centres.
                For i As Integer = 0 To a.Length - 1
                    For j As Integer = i + 1 To a.Length - 1
                        nearest = Math.Min(nearest, Math.Sqrt((a(i).X - a(j).X) ^ 2 + (a(i).Y - a(j).Y) ^ 2 + (a(i).Z - a(j).Z) ^ 2))
                    Next
                Next
                Assert.Equal(65.0, nearest, 2)
                ' A radius of 32.5 is half the 65 spacing, so neighbouring balls just touch.
                Assert.Equal(32.5, Radius(v), 6)
                ' Labels and selection do not apply to lattices, so both tools are disabled.
                Assert.False(v.LabelsToolButton.Enabled)
                Assert.False(v.SelectToolButton.Enabled)
                Assert.Same(v.MainPicture.Image, StartupModule._mainForm.objDisplayBitmap)
                Assert.Contains(Color.FromArgb(255, 40, 40).ToArgb(), Pixels(v).Keys)
            Next
        Finally
            CloseAll(v)
        End Try
    End Sub

    <Fact>
    Public Sub VseprModelsDrawBallAndStickAroundTheCentralAtom()
        Dim v As MoleculeViewerForm = OpenViewer()
        Try
            ' The first five items; the others are disabled in demo mode.
            Dim ligands() As Integer = {2, 3, 4, 5, 6}
            Dim items As Menu.MenuItemCollection = v.VseprModelsMenuItem.MenuItems
            ' The menu has 12 models, and only the first five are run here.
            Assert.Equal(12, items.Count)
            For k As Integer = 0 To 4
                items(k).PerformClick()
                Dim a() As Atom = Atoms(v)
                Assert.Equal("STICK", GetField(v, "DisplayMode"))
                ' There is one central atom plus the ligands, and one bond entry per ligand. For
                ' example, with 5 ligands there are 6 atoms and 11 entries.
                Assert.Equal(ligands(k) + 1, a.Count(Function(t) t.IsLoaded))
                Assert.Equal(2 * ligands(k) + 1, a.Length)
                ' The central atom sits at the picture's centre after the handler's offset.
                Assert.True(Math.Abs(a(0).X) < 0.5 And Math.Abs(a(0).Y) < 0.5 And Math.Abs(a(0).Z) < 0.5, items(k).Text)
                ' Every bond entry after the atoms starts at the central atom's X and Y.
                Assert.True(a.Skip(ligands(k) + 1).All(Function(b) b.X = a(0).X And b.Y = a(0).Y), items(k).Text)
                Dim seen As ICollection(Of Integer) = Pixels(v).Keys
                Assert.Contains(Color.Black.ToArgb(), seen)
                ' The picture must contain black and at least three distinct colours above the
                ' arrow strip.
                Assert.True(seen.Count >= 3, items(k).Text)
            Next
        Finally
            CloseAll(v)
        End Try
    End Sub

    <Fact>
    Public Sub MoleculesAreDrawnColouredByElementAndFitted()
        Dim v As MoleculeViewerForm = OpenViewer()
        Try
            Dim counts As New Dictionary(Of MenuItem, Integer) From {{v.MethaneMenuItem, 5}, {v.EthaneMenuItem, 8}, {v.PropaneMenuItem, 11}, {v.ButaneMenuItem, 14}, {v.PentaneMenuItem, 17}, {v.EtheneMenuItem, 6}, {v.EthyneMenuItem, 4}, {v.MethanolMenuItem, 6}, {v.BenzaldehydeMenuItem, 14}, {v.AcetoneMenuItem, 10}, {v.BenzoicAcidMenuItem, 15}, {v.CaffeineMenuItem, 24}}
            Dim brush As New Dictionary(Of String, Color) From {{"C", Color.FromArgb(128, 128, 128)}, {"H", Color.PapayaWhip}, {"O", Color.FromArgb(240, 0, 0)}, {"N", Color.FromArgb(143, 143, 255)}}
            For Each item In counts.Keys
                ' The slider is moved off 10 before each load, so the check after loading shows
                ' that loading resets it to 10.
                v.RotationTrackBar.Value = 15
                item.PerformClick()
                Dim atomsLoaded = Atoms(v).Where(Function(t) t.IsLoaded).ToList()
                Assert.Equal(counts(item), atomsLoaded.Count)
                Assert.Equal(10, v.RotationTrackBar.Value)
                ' Fit to the view: the largest extent becomes 160 and the ball radius a fifth of the scale.
                Dim ext As Double = 0
                For Each f As Func(Of Atom, Double) In {Function(t As Atom) t.X, Function(t As Atom) t.Y, Function(t As Atom) t.Z}
                    ext = Math.Max(ext, atomsLoaded.Max(f) - atomsLoaded.Min(f))
                Next
                ' The largest span of atom positions along x, y or z must be 160 to six decimals.
                Assert.Equal(160.0, ext, 6)
                Dim seen As ICollection(Of Integer) = Pixels(v).Keys
                ' Element names are trimmed and upper-cased before the lookup. Each distinct
                ' element must show its colour somewhere, and an element outside C, H, O and N
                ' would make the lookup throw KeyNotFoundException.
                For Each el In atomsLoaded.Select(Function(t) UCase(Trim(t.Element))).Distinct()
                    Assert.Contains(brush(el).ToArgb(), seen)
                Next
            Next
        Finally
            CloseAll(v)
        End Try
    End Sub

    <Fact>
    Public Sub ToolbarLabelsTranslateAutoRotateAndClose()
        Dim v As MoleculeViewerForm = OpenViewer()
        Try
            ' Black pixels are counted with labels off. Labels must add more than 20 black pixels,
            ' and turning them off must give back exactly the original count.
            Dim black As Integer = Pixels(v)(Color.Black.ToArgb())
            Press(v, v.LabelsToolButton)
            Assert.True(Pixels(v)(Color.Black.ToArgb()) > black + 20)
            Press(v, v.LabelsToolButton)
            Assert.False(GetField(v, "_showLabels"))
            Assert.False(v.LabelsToolButton.Pushed)
            Assert.Equal(black, Pixels(v)(Color.Black.ToArgb()))

            Press(v, v.TranslateToolButton)
            Dim before() As Atom = Atoms(v)
            ' In translate mode, a tap on the arrow at (135, 255) moves the model 10 along +x and
            ' leaves z unchanged.
            Tap(v.MainPicture, 135, 255)
            Assert.Equal(before(0).X + 10, Atoms(v)(0).X, 6)
            Assert.Equal(before(0).Z, Atoms(v)(0).Z, 6)
            Press(v, v.TranslateToolButton)
            Assert.False(GetField(v, "_moveAllAtoms"))

            Press(v, v.AutoRotateToolButton)
            Assert.True(v.RotateTimer.Enabled)
            ' The interval is 500 ms between rotation steps.
            Assert.Equal(500, v.RotateTimer.Interval)
            before = Atoms(v)
            Dim clock As Diagnostics.Stopwatch = Diagnostics.Stopwatch.StartNew()
            ' Waits up to 10 s, pumping messages, until atom 0's X changes. Then every entry must
            ' equal its old position turned -10 degrees about y, which is one tick's step.
            Do While Atoms(v)(0).X = before(0).X And clock.ElapsedMilliseconds < 10000
                Application.DoEvents()
                Threading.Thread.Sleep(10)
            Loop
            Dim turned() As Atom = Atoms(v)
            For i As Integer = 0 To before.Length - 1
                AssertAt(Turn(before(i), "y"c, -10), turned(i))
            Next
            Press(v, v.AutoRotateToolButton)
            Assert.False(v.RotateTimer.Enabled)

            ' The Close button disposes the viewer and shows the main window again.
            Press(v, v.CloseToolButton)
            Assert.True(v.IsDisposed)
            Assert.True(StartupModule._mainForm.Visible)
        Finally
            CloseAll(v)
        End Try
    End Sub

    ''' <summary>Methane's H-C-H angle, taps on H3, C and H4, printed at (5, 218) as 109.516.</summary>
    <Fact>
    Public Sub AngleToolMarksThreeAtomsAndPrintsTheAngleAtTheSecond()
        Dim v As MoleculeViewerForm = OpenViewer()
        Try
            v.MethaneMenuItem.PerformClick()
            ' Moved off the origin first (translate mode, +x and -y arrows).
            Press(v, v.TranslateToolButton)
            ' The second tap, at x 181, is the -y arrow.
            Tap(v.MainPicture, 135, 255)
            Tap(v.MainPicture, 181, 255)
            Press(v, v.TranslateToolButton)
            Press(v, v.SelectToolButton)
            ' Taps hydrogen 3, carbon and hydrogen 4 by index.
            Dim order() As Integer = {2, 0, 3}
            For k As Integer = 0 To 2
                Dim p As Point = Centre(v, order(k))
                Tap(v.MainPicture, p.X, p.Y)
                If k < 2 Then
                    ' The first two taps number their atoms 1 and 2 and paint the tapped centre
                    ' yellow. The third tap finishes the angle, after which every serial number is
                    ' 0.
                    Assert.Equal(k + 1, Atoms(v)(order(k)).SerialNumber)
                    Assert.Equal(Color.Yellow.ToArgb(), CType(v.MainPicture.Image, Bitmap).GetPixel(p.X, p.Y).ToArgb())
                End If
            Next
            Assert.All(Atoms(v), Sub(t) Assert.Equal(0, t.SerialNumber))
            ' The expected picture is the screenshot with a white box and the angle text drawn
            ' over it in Arial 16 at (5, 218). Pixel equality over the 100 by 28 box then requires
            ' the viewer's text to match exactly in font, position and number formatting.
            Dim shot As New Bitmap(v.MainPicture.Image)
            Dim expected As New Bitmap(shot)
            Using g As Graphics = Graphics.FromImage(expected), f As New Font("Arial", 16)
                g.FillRectangle(Brushes.White, 0, 216, 100, 28)
                g.DrawString((109.516).ToString(), f, Brushes.Black, 5.0F, 218.0F)
            End Using
            For x As Integer = 0 To 99
                For y As Integer = 216 To 243
                    Assert.Equal(expected.GetPixel(x, y).ToArgb(), shot.GetPixel(x, y).ToArgb())
                Next
            Next
            ' Makes sure a black pixel appears on row 230, so the equality above cannot pass on
            ' two blank boxes.
            Assert.Contains(Color.Black.ToArgb(), Enumerable.Range(5, 80).Select(Function(x) shot.GetPixel(x, 230).ToArgb()))
        Finally
            CloseAll(v)
        End Try
    End Sub

    <Fact>
    Public Sub ArrowsShowThePressedArrowAndTurnOrMoveOnRelease()
        Dim v As MoleculeViewerForm = OpenViewer()
        Try
            ' These arrays are indexed by arrow k, whose tap point is x = 112 + 23k. For example,
            ' k = 2 taps x 158, turning -10 degrees about y or moving +10 in y.
            Dim axes() As Char = {"x"c, "x"c, "y"c, "y"c, "z"c, "z"c}
            Dim degrees() As Integer = {10, -10, -10, 10, -10, 10}
            Dim shifts(,) As Integer = {{-10, 0}, {10, 0}, {0, 10}, {0, -10}, {0, 0}, {0, 0}}
            For Each translate As Boolean In {False, True}
                If translate Then Press(v, v.TranslateToolButton)
                For k As Integer = 0 To 5
                    Dim before() As Atom = Atoms(v)
                    Mouse(v.MainPicture, "OnMouseDown", 112 + 23 * k, 255)
                    ' In translate mode only the first four arrows, the x and y moves, respond.
                    ' The z arrows leave _currentIndex at 0 and move nothing.
                    Dim pressed As Boolean = Not translate Or k < 4
                    Assert.Equal(If(pressed, k + 1, 0), GetField(v, "_currentIndex"))
                    ' While the button is held, the pressed arrow is highlighted yellow at x 102 +
                    ' 23k, 10 pixels left of its tap point.
                    Assert.Equal(pressed, CType(v.MainPicture.Image, Bitmap).GetPixel(102 + 23 * k, 255).ToArgb() = Color.Yellow.ToArgb())
                    ' Pressing changes nothing; the turn or move is applied on release.
                    Assert.Equal(before(0).X, Atoms(v)(0).X)
                    Mouse(v.MainPicture, "OnMouseUp", 112 + 23 * k, 255)
                    Dim after() As Atom = Atoms(v)
                    For i As Integer = 0 To before.Length - 1
                        If translate Then
                            AssertAt({before(i).X + shifts(k, 0), before(i).Y + shifts(k, 1), before(i).Z}, after(i))
                        Else
                            AssertAt(Turn(before(i), axes(k), degrees(k)), after(i))
                        End If
                    Next
                    AssertBondsAttached(v)
                    ' The highlight is cleared after release.
                    Assert.NotEqual(Color.Yellow.ToArgb(), CType(v.MainPicture.Image, Bitmap).GetPixel(102 + 23 * k, 255).ToArgb())
                Next
            Next
        Finally
            CloseAll(v)
        End Try
    End Sub

    ''' <summary>A move with no button down (the desktop's passing pointer) leaves the model alone.</summary>
    <Fact>
    Public Sub DraggingTurnsOrMovesInStepsOfTenAndTheSliderZooms()
        Dim v As MoleculeViewerForm = OpenViewer()
        Try
            Dim start() As Atom = Atoms(v)
            ' Moves with no button held must leave the model unchanged.
            Mouse(v.MainPicture, "OnMouseMove", 60, 100, MouseButtons.None)
            Mouse(v.MainPicture, "OnMouseMove", 200, 200, MouseButtons.None)
            Assert.Equal(start(0).X, Atoms(v)(0).X)
            Assert.Equal(start(0).Y, Atoms(v)(0).Y)

            Mouse(v.MainPicture, "OnMouseDown", 50, 100)
            ' Dragging 15 pixels right from the press point turns atom 1 by -10 degrees about y.
            ' The next 15 pixels up turns it -10 degrees about x.
            Mouse(v.MainPicture, "OnMouseMove", 65, 100)
            Dim a() As Atom = Atoms(v)
            AssertAt(Turn(start(1), "y"c, -10), a(1))
            Mouse(v.MainPicture, "OnMouseMove", 65, 85)
            AssertAt(Turn(a(1), "x"c, -10), Atoms(v)(1))
            a = Atoms(v)
            ' A 5-pixel move left and up, the release, and a buttonless move all leave atom 1
            ' where it was.
            Mouse(v.MainPicture, "OnMouseMove", 60, 80)
            Mouse(v.MainPicture, "OnMouseUp", 60, 80)
            Mouse(v.MainPicture, "OnMouseMove", 150, 20, MouseButtons.None)
            AssertAt({a(1).X, a(1).Y, a(1).Z}, Atoms(v)(1))
            AssertBondsAttached(v)

            Press(v, v.TranslateToolButton)
            Mouse(v.MainPicture, "OnMouseDown", 50, 100)
            ' The move is measured from the new press point at (50, 100). Moving 15 left and 15
            ' down shifts the model -10 in X and +10 in Y.
            Mouse(v.MainPicture, "OnMouseMove", 35, 115)
            AssertAt({a(1).X - 10, a(1).Y + 10, a(1).Z}, Atoms(v)(1))
            AssertBondsAttached(v)

            a = Atoms(v)
            Dim r As Double = Radius(v)
            ' Positions are compared with those read before the slider changed, so scale follows
            ' the slider value relative to 10. For example, X 30 becomes 60 at 20 and 15 at 5, and
            ' the radius scales the same way.
            v.RotationTrackBar.Value = 20
            AssertAt({2 * a(1).X, 2 * a(1).Y, 2 * a(1).Z}, Atoms(v)(1))
            Assert.Equal(2 * r, Radius(v), 6)
            v.RotationTrackBar.Value = 5
            AssertAt({0.5 * a(1).X, 0.5 * a(1).Y, 0.5 * a(1).Z}, Atoms(v)(1))
            Assert.Equal(0.5 * r, Radius(v), 6)
            AssertBondsAttached(v)
        Finally
            CloseAll(v)
        End Try
    End Sub

    ''' <summary>The About box is modal: a timer inside its loop records and closes it.</summary>
    <Fact>
    Public Sub HelpStopsAutoRotationAndAboutShowsTheAboutBox()
        Dim v As MoleculeViewerForm = OpenViewer()
        Dim shown As Form = Nothing
        Dim ticker As Timer = Nothing
        Try
            Press(v, v.AutoRotateToolButton)
            ' Help turns auto-rotation off and releases its toolbar button.
            v.HelpMenuItem.PerformClick()
            Assert.False(v.RotateTimer.Enabled)
            Assert.False(v.AutoRotateToolButton.Pushed)
            ' The callback must be set up before the click, because the About box blocks until it
            ' closes. The callback records the form and closes it.
            ticker = OnModal(Sub(f)
                                 shown = f
                                 f.Close()
                             End Sub)
            v.AboutMenuItem.PerformClick()
            Assert.IsType(Of AboutForm)(shown)
            Assert.True(shown.IsDisposed)
            Assert.True(v.Visible)
        Finally
            ' ticker stays Nothing if an earlier step threw, hence the null-conditional call.
            ticker?.Dispose()
            CloseAll(v)
        End Try
    End Sub
End Class
