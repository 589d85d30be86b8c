' Event handlers that drive the molecule viewer. Each molecule menu item loads one named model by
' key, resets the scale, fits it to the view and draws it into MainPicture. The toolbar toggles
' labels, switches the arrow strip between rotating the model and shifting it as a whole, starts
' or stops the auto-rotate timer, and turns atom selection on or off. On the picture, a mouse
' press on the arrow strip only records which arrow was hit in _currentIndex, and the matching
' release applies the move to every entry of _atoms up to _lastAtomIndex. Most actions first stop
' auto-rotation and call ClearSelection, so a model change never happens while the timer runs or
' while selection numbers are showing.
Partial Public Class MoleculeViewerForm
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

#End Region


#Region " Global Variables "

#End Region


#Region " Add Item Events "
	Private Sub OnMethanolClick(ByVal sender As Object, ByVal ee As System.EventArgs) Handles MethanolMenuItem.Click
		' Every load handler follows this order: stop the rotate timer and release its button
		' together so the button never looks pushed while the timer is off, leave selection mode,
		' force stick display, load the model, reset scale, fit, reset the rotation slider and
		' redraw.
		If RotateTimer.Enabled Then RotateTimer.Enabled = False
		If AutoRotateToolButton.Pushed Then AutoRotateToolButton.Pushed = False

		ClearSelection()

		DisplayMode = ("STICK")


		' The string is the key LoadMoleculeFromLines uses to pick the model; each menu handler
		' differs from the others in this key and, for some VSEPR shapes, in a fixed coordinate
		' offset.
		LoadMoleculeFromLines("METHANOL")
		' Both scale values go back to 1 before FitSitesToView, so a new model does not inherit
		' the zoom left by the previous one.
		Zoom = 1
		Magnification = 1
		FitSitesToView()
		' The rotation slider goes back to 10 on every load, matching its value at form start.
		RotationTrackBar.Value = 10
		' RenderMolecule returns a new image from the current _atoms state; nothing is shown until
		' it is assigned here.
		MainPicture.Image = RenderMolecule()
	End Sub

	Private Sub OnEthanolClick(ByVal sender As Object, ByVal ee As System.EventArgs) Handles EthanolMenuItem.Click
		If RotateTimer.Enabled Then RotateTimer.Enabled = False
		If AutoRotateToolButton.Pushed Then AutoRotateToolButton.Pushed = False

		ClearSelection()

		DisplayMode = ("STICK")


		LoadMoleculeFromLines("ETHANOL")
		Zoom = 1
		Magnification = 1
		FitSitesToView()
		RotationTrackBar.Value = 10
		MainPicture.Image = RenderMolecule()
	End Sub

	Private Sub OnAx2Click(ByVal sender As Object, ByVal ee As System.EventArgs) Handles VseprLinearMenuItem.Click
		If RotateTimer.Enabled Then RotateTimer.Enabled = False
		If AutoRotateToolButton.Pushed Then AutoRotateToolButton.Pushed = False

		ClearSelection()

		DisplayMode = ("STICK")


		LoadMoleculeFromLines("AX2")
		Zoom = 1
		Magnification = 1
		FitSitesToView()
		RotationTrackBar.Value = 10
		MainPicture.Image = RenderMolecule()
	End Sub

	Private Sub OnAx3Click(ByVal sender As Object, ByVal ee As System.EventArgs) Handles Ax3MenuItem.Click
		If RotateTimer.Enabled Then RotateTimer.Enabled = False
		If AutoRotateToolButton.Pushed Then AutoRotateToolButton.Pushed = False

		ClearSelection()

		DisplayMode = ("STICK")


		LoadMoleculeFromLines("AX3")
		Dim fb As Integer
		' Every atom and its Bonded end point move by the same (0.346, 0.028, 0.075), so each bond
		' keeps its length and direction; the shift runs before FitSitesToView and rendering, so
		' both see the moved coordinates.
		For fb = 0 To _lastAtomIndex
			_atoms(fb).X = _atoms(fb).X + 0.346
			_atoms(fb).Y = _atoms(fb).Y + 0.028
			_atoms(fb).Z = _atoms(fb).Z + 0.075

			_atoms(fb).BondedX = _atoms(fb).BondedX + 0.346
			_atoms(fb).BondedY = _atoms(fb).BondedY + 0.028
			_atoms(fb).BondedZ = _atoms(fb).BondedZ + 0.075
		Next fb
		Zoom = 1
		Magnification = 1
		FitSitesToView()
		RotationTrackBar.Value = 10
		MainPicture.Image = RenderMolecule()
	End Sub

	Private Sub OnAx4Click(ByVal sender As Object, ByVal ee As System.EventArgs) Handles VseprTetrahedralMenuItem.Click
		If RotateTimer.Enabled Then RotateTimer.Enabled = False
		If AutoRotateToolButton.Pushed Then AutoRotateToolButton.Pushed = False

		ClearSelection()

		DisplayMode = ("STICK")


		LoadMoleculeFromLines("AX4")
		Zoom = 1
		Magnification = 1
		FitSitesToView()
		RotationTrackBar.Value = 10
		MainPicture.Image = RenderMolecule()
	End Sub

	Private Sub OnAx5Click(ByVal sender As Object, ByVal ee As System.EventArgs) Handles VseprTrigonalBipyramidalMenuItem.Click
		If RotateTimer.Enabled Then RotateTimer.Enabled = False
		If AutoRotateToolButton.Pushed Then AutoRotateToolButton.Pushed = False

		ClearSelection()

		DisplayMode = ("STICK")


		LoadMoleculeFromLines("AX5")
		Zoom = 1
		Magnification = 1
		FitSitesToView()
		RotationTrackBar.Value = 10
		MainPicture.Image = RenderMolecule()
	End Sub

	Private Sub OnAx6Click(ByVal sender As Object, ByVal ee As System.EventArgs) Handles VseprOctahedralMenuItem.Click
		If RotateTimer.Enabled Then RotateTimer.Enabled = False
		If AutoRotateToolButton.Pushed Then AutoRotateToolButton.Pushed = False

		ClearSelection()

		DisplayMode = ("STICK")


		LoadMoleculeFromLines("AX6")
		Dim fb As Integer
		' Only X and Y are offset here, by +0.049 and -0.317; the Z lines leave the values as they
		' were.
		For fb = 0 To _lastAtomIndex
			_atoms(fb).X = _atoms(fb).X + 0.049
			_atoms(fb).Y = _atoms(fb).Y - 0.317
			_atoms(fb).Z = _atoms(fb).Z

			_atoms(fb).BondedX = _atoms(fb).BondedX + 0.049
			_atoms(fb).BondedY = _atoms(fb).BondedY - 0.317
			_atoms(fb).BondedZ = _atoms(fb).BondedZ
		Next fb
		Zoom = 1
		Magnification = 1
		FitSitesToView()
		RotationTrackBar.Value = 10
		MainPicture.Image = RenderMolecule()
	End Sub

	'******************************************************************************
	' AX2E , Electron Thing
	'******************************************************************************

	Private Sub OnAx2eClick(ByVal sender As Object, ByVal ee As System.EventArgs) Handles Ax2eMenuItem.Click
		If RotateTimer.Enabled Then RotateTimer.Enabled = False
		If AutoRotateToolButton.Pushed Then AutoRotateToolButton.Pushed = False

		ClearSelection()

		DisplayMode = ("STICK")


		LoadMoleculeFromLines("AX2E")
		Zoom = 1
		Magnification = 1
		FitSitesToView()
		RotationTrackBar.Value = 10
		MainPicture.Image = RenderMolecule()
	End Sub

	Private Sub OnAx3eClick(ByVal sender As Object, ByVal ee As System.EventArgs) Handles Ax3eMenuItem.Click
		If RotateTimer.Enabled Then RotateTimer.Enabled = False
		If AutoRotateToolButton.Pushed Then AutoRotateToolButton.Pushed = False

		ClearSelection()
		DisplayMode = ("STICK")


		LoadMoleculeFromLines("AX3E")
		Dim fb As Integer
		' Same whole-model shift as the other VSEPR handlers, here (-0.073, -0.183, +0.044),
		' applied equally to atom and Bonded coordinates.
		For fb = 0 To _lastAtomIndex
			_atoms(fb).X = _atoms(fb).X - 0.073
			_atoms(fb).Y = _atoms(fb).Y - 0.183
			_atoms(fb).Z = _atoms(fb).Z + 0.044

			_atoms(fb).BondedX = _atoms(fb).BondedX - 0.073
			_atoms(fb).BondedY = _atoms(fb).BondedY - 0.183
			_atoms(fb).BondedZ = _atoms(fb).BondedZ + 0.044
		Next fb
		Zoom = 1
		Magnification = 1
		FitSitesToView()
		RotationTrackBar.Value = 10
		MainPicture.Image = RenderMolecule()
	End Sub

	Private Sub OnAx4eClick(ByVal sender As Object, ByVal ee As System.EventArgs) Handles Ax4eMenuItem.Click
		If RotateTimer.Enabled Then RotateTimer.Enabled = False
		If AutoRotateToolButton.Pushed Then AutoRotateToolButton.Pushed = False

		ClearSelection()

		DisplayMode = ("STICK")


		LoadMoleculeFromLines("AX4E")
		Zoom = 1
		Magnification = 1
		FitSitesToView()
		RotationTrackBar.Value = 10
		MainPicture.Image = RenderMolecule()
	End Sub

	Private Sub OnAx5eClick(ByVal sender As Object, ByVal ee As System.EventArgs) Handles VseprSquarePyramidalMenuItem.Click
		If RotateTimer.Enabled Then RotateTimer.Enabled = False
		If AutoRotateToolButton.Pushed Then AutoRotateToolButton.Pushed = False

		ClearSelection()

		DisplayMode = ("STICK")


		LoadMoleculeFromLines("AX5E")
		Dim fb As Integer
		' Shift of (+0.094, -0.781, +0.31) applied to every atom before fitting; for example an
		' atom at X = 0 ends at X = 0.094.
		For fb = 0 To _lastAtomIndex
			_atoms(fb).X = _atoms(fb).X + 0.094
			_atoms(fb).Y = _atoms(fb).Y - 0.781
			_atoms(fb).Z = _atoms(fb).Z + 0.31

			_atoms(fb).BondedX = _atoms(fb).BondedX + 0.094
			_atoms(fb).BondedY = _atoms(fb).BondedY - 0.781
			_atoms(fb).BondedZ = _atoms(fb).BondedZ + 0.31
		Next fb
		Zoom = 1
		Magnification = 1
		FitSitesToView()
		RotationTrackBar.Value = 10
		MainPicture.Image = RenderMolecule()
	End Sub

	Private Sub OnAx2e2Click(ByVal sender As Object, ByVal ee As System.EventArgs) Handles VseprBentTwoLonePairMenuItem.Click
		If RotateTimer.Enabled Then RotateTimer.Enabled = False
		If AutoRotateToolButton.Pushed Then AutoRotateToolButton.Pushed = False

		ClearSelection()

		DisplayMode = ("STICK")


		LoadMoleculeFromLines("AX2E2")
		Dim fb As Integer
		' Shift of (-0.07, +0.095, -0.09); atom and Bonded coordinates must move together or the
		' drawn bonds would no longer meet their atoms.
		For fb = 0 To _lastAtomIndex
			_atoms(fb).X = _atoms(fb).X - 0.07
			_atoms(fb).Y = _atoms(fb).Y + 0.095
			_atoms(fb).Z = _atoms(fb).Z - 0.09

			_atoms(fb).BondedX = _atoms(fb).BondedX - 0.07
			_atoms(fb).BondedY = _atoms(fb).BondedY + 0.095
			_atoms(fb).BondedZ = _atoms(fb).BondedZ - 0.09
		Next fb
		Zoom = 1
		Magnification = 1
		FitSitesToView()
		RotationTrackBar.Value = 10
		MainPicture.Image = RenderMolecule()
	End Sub

	Private Sub OnAx3e2Click(ByVal sender As Object, ByVal ee As System.EventArgs) Handles Ax3e2MenuItem.Click
		If RotateTimer.Enabled Then RotateTimer.Enabled = False
		If AutoRotateToolButton.Pushed Then AutoRotateToolButton.Pushed = False

		ClearSelection()

		DisplayMode = ("STICK")


		LoadMoleculeFromLines("AX3E2")
		Dim fb As Integer
		' As in the octahedral handler, only X and Y change, by +0.248 and -0.723.
		For fb = 0 To _lastAtomIndex
			_atoms(fb).X = _atoms(fb).X + 0.248
			_atoms(fb).Y = _atoms(fb).Y - 0.723
			_atoms(fb).Z = _atoms(fb).Z

			_atoms(fb).BondedX = _atoms(fb).BondedX + 0.248
			_atoms(fb).BondedY = _atoms(fb).BondedY - 0.723
			_atoms(fb).BondedZ = _atoms(fb).BondedZ
		Next fb
		Zoom = 1
		Magnification = 1
		FitSitesToView()
		RotationTrackBar.Value = 10
		MainPicture.Image = RenderMolecule()
	End Sub

	Private Sub OnAx4e2Click(ByVal sender As Object, ByVal ee As System.EventArgs) Handles VseprSquarePlanarMenuItem.Click
		If RotateTimer.Enabled Then RotateTimer.Enabled = False
		If AutoRotateToolButton.Pushed Then AutoRotateToolButton.Pushed = False

		ClearSelection()

		DisplayMode = ("STICK")


		LoadMoleculeFromLines("AX4E2")
		Dim fb As Integer
		' The largest offset in this file, (+0.853, +1.912, +0.531), applied to every atom and its
		' Bonded point.
		For fb = 0 To _lastAtomIndex
			_atoms(fb).X = _atoms(fb).X + 0.853
			_atoms(fb).Y = _atoms(fb).Y + 1.912
			_atoms(fb).Z = _atoms(fb).Z + 0.531

			_atoms(fb).BondedX = _atoms(fb).BondedX + 0.853
			_atoms(fb).BondedY = _atoms(fb).BondedY + 1.912
			_atoms(fb).BondedZ = _atoms(fb).BondedZ + 0.531
		Next fb
		Zoom = 1
		Magnification = 1
		FitSitesToView()
		RotationTrackBar.Value = 10
		MainPicture.Image = RenderMolecule()
	End Sub

	Private Sub OnFormaldehydeClick(ByVal sender As Object, ByVal ee As System.EventArgs) Handles FormaldehydeMenuItem.Click
		If RotateTimer.Enabled Then RotateTimer.Enabled = False
		If AutoRotateToolButton.Pushed Then AutoRotateToolButton.Pushed = False

		ClearSelection()

		DisplayMode = ("STICK")


		LoadMoleculeFromLines("FORMALDEHYDE")
		Zoom = 1
		Magnification = 1
		FitSitesToView()
		RotationTrackBar.Value = 10
		MainPicture.Image = RenderMolecule()
	End Sub

	Private Sub OnAcetaldehydeClick(ByVal sender As Object, ByVal ee As System.EventArgs) Handles AcetaldehydeMenuItem.Click
		If RotateTimer.Enabled Then RotateTimer.Enabled = False
		If AutoRotateToolButton.Pushed Then AutoRotateToolButton.Pushed = False

		ClearSelection()

		DisplayMode = ("STICK")


		LoadMoleculeFromLines("ACETALDEHYDE")
		Zoom = 1
		Magnification = 1
		FitSitesToView()
		RotationTrackBar.Value = 10
		MainPicture.Image = RenderMolecule()
	End Sub

	Private Sub OnBenzaldehydeClick(ByVal sender As Object, ByVal ee As System.EventArgs) Handles BenzaldehydeMenuItem.Click
		If RotateTimer.Enabled Then RotateTimer.Enabled = False
		If AutoRotateToolButton.Pushed Then AutoRotateToolButton.Pushed = False

		ClearSelection()

		DisplayMode = ("STICK")


		LoadMoleculeFromLines("BENZALDEHYDE")
		Zoom = 1
		Magnification = 1
		FitSitesToView()
		RotationTrackBar.Value = 10
		MainPicture.Image = RenderMolecule()
	End Sub

	Private Sub OnAcetoneClick(ByVal sender As Object, ByVal ee As System.EventArgs) Handles AcetoneMenuItem.Click
		If RotateTimer.Enabled Then RotateTimer.Enabled = False
		If AutoRotateToolButton.Pushed Then AutoRotateToolButton.Pushed = False

		ClearSelection()

		DisplayMode = ("STICK")


		LoadMoleculeFromLines("ACETONE")
		Zoom = 1
		Magnification = 1
		FitSitesToView()
		RotationTrackBar.Value = 10
		MainPicture.Image = RenderMolecule()
	End Sub

	Private Sub OnButanoneClick(ByVal sender As Object, ByVal ee As System.EventArgs) Handles TwoButanoneMenuItem.Click
		If RotateTimer.Enabled Then RotateTimer.Enabled = False
		If AutoRotateToolButton.Pushed Then AutoRotateToolButton.Pushed = False

		ClearSelection()

		DisplayMode = ("STICK")


		LoadMoleculeFromLines("BUTANONE")
		Zoom = 1
		Magnification = 1
		FitSitesToView()
		RotationTrackBar.Value = 10
		MainPicture.Image = RenderMolecule()
	End Sub

	Private Sub OnFormicAcidClick(ByVal sender As Object, ByVal ee As System.EventArgs) Handles FormicAcidMenuItem.Click
		If RotateTimer.Enabled Then RotateTimer.Enabled = False
		If AutoRotateToolButton.Pushed Then AutoRotateToolButton.Pushed = False

		ClearSelection()

		DisplayMode = ("STICK")


		LoadMoleculeFromLines("FORMICACID")
		Zoom = 1
		Magnification = 1
		FitSitesToView()
		RotationTrackBar.Value = 10
		MainPicture.Image = RenderMolecule()
	End Sub

	Private Sub OnAceticAcidClick(ByVal sender As Object, ByVal ee As System.EventArgs) Handles AceticAcidMenuItem.Click
		If RotateTimer.Enabled Then RotateTimer.Enabled = False
		If AutoRotateToolButton.Pushed Then AutoRotateToolButton.Pushed = False

		ClearSelection()

		DisplayMode = ("STICK")


		LoadMoleculeFromLines("ACETICACID")
		Zoom = 1
		Magnification = 1
		FitSitesToView()
		RotationTrackBar.Value = 10
		MainPicture.Image = RenderMolecule()
	End Sub

    Private Sub OnBenzoicAcidClick(ByVal sender As Object, ByVal ee As System.EventArgs) Handles BenzoicAcidMenuItem.Click
        If RotateTimer.Enabled Then RotateTimer.Enabled = False
        If AutoRotateToolButton.Pushed Then AutoRotateToolButton.Pushed = False

        ClearSelection()

        DisplayMode = ("STICK")


        LoadMoleculeFromLines("BENZOICACID")
        Zoom = 1
        Magnification = 1
        FitSitesToView()
        RotationTrackBar.Value = 10
        MainPicture.Image = RenderMolecule()
    End Sub

    Private Sub OnCaffeineClick(ByVal sender As Object, ByVal ee As System.EventArgs) Handles CaffeineMenuItem.Click
        If RotateTimer.Enabled Then RotateTimer.Enabled = False
        If AutoRotateToolButton.Pushed Then AutoRotateToolButton.Pushed = False

        ClearSelection()

        DisplayMode = ("STICK")


        LoadMoleculeFromLines("CAFFEINE")
        Zoom = 1
        Magnification = 1
        FitSitesToView()
        RotationTrackBar.Value = 10
        MainPicture.Image = RenderMolecule()
    End Sub

#End Region

#Region " Tool Bar "
	''' <summary>
	''' Each button is tested in its own If, so one click runs at most the block whose button
	''' matches ee.Button.
	''' </summary>
	Private Sub OnToolBarButtonClick(ByVal sender As Object, ByVal ee As System.Windows.Forms.ToolBarButtonClickEventArgs) Handles MainToolBar.ButtonClick

		' Loop counter shared by the selection-button branches below.
		Dim fb As Integer
		' Close Button
		If ee.Button Is CloseToolButton Then Close()


		' Labels Button
		If ee.Button Is LabelsToolButton Then
			' Showing or hiding labels also ends selection mode before the redraw.
			ClearSelection()

			If LabelsToolButton.Pushed = True Then
				_showLabels = True
				' Image index 1 is the pushed look and 2 the released look; OnFormLoad starts this
				' button at 2.
				MainToolBar.Buttons(2).ImageIndex = 1
				MainPicture.Image = RenderMolecule()
			Else
				_showLabels = False
				MainToolBar.Buttons(2).ImageIndex = 2
				MainPicture.Image = RenderMolecule()
			End If
		End If


		' Translate Button
		If ee.Button Is TranslateToolButton Then
			' Switching between shift and rotate ends selection and stops auto-rotation before the
			' mode changes.
			ClearSelection()
			If RotateTimer.Enabled Then RotateTimer.Enabled = False
			If AutoRotateToolButton.Pushed Then AutoRotateToolButton.Pushed = False


			If TranslateToolButton.Pushed = True Then
				' While _moveAllAtoms is True the x and y arrows shift the whole model by 10 and
				' the z arrows are ignored; image 3 marks it pushed and 4 released, 4 being the
				' start value.
				_moveAllAtoms = True
				MainToolBar.Buttons(3).ImageIndex = 3
				MainPicture.Image = RenderMolecule()
			Else
				_moveAllAtoms = False
				MainToolBar.Buttons(3).ImageIndex = 4
				MainPicture.Image = RenderMolecule()
			End If
		End If


		' Rotation Button
		If ee.Button Is AutoRotateToolButton Then
			ClearSelection()

			' The timer simply follows the button's pushed state; what each tick does lies outside
			' these handlers.
			If AutoRotateToolButton.Pushed = True Then

				RotateTimer.Enabled = True
			Else
				RotateTimer.Enabled = False
			End If
		End If


		' Edit Items Button
		If ee.Button Is SelectToolButton Then

			' ClearSelection is not called here because it would release SelectToolButton and undo
			' this very click.
			If SelectToolButton.Pushed Then


				' Entering selection stops auto-rotation so atom hit boxes do not move between
				' clicks.
				If RotateTimer.Enabled Then RotateTimer.Enabled = False
				If AutoRotateToolButton.Pushed Then AutoRotateToolButton.Pushed = False

				' _isSelecting marks atom selection mode.
				_isSelecting = True

				' Both branches reset the pick count and every SerialNumber; only _isSelecting
				' differs between them.
				_selectedAtom = 0
				For fb = 0 To _lastAtomIndex
					_atoms(fb).SerialNumber = 0
				Next fb

			Else

				' Leaving selection mode drops any partial pick so the next session starts at the
				' first atom.
				_isSelecting = False

				_selectedAtom = 0
				For fb = 0 To _lastAtomIndex
					_atoms(fb).SerialNumber = 0
				Next fb

			End If


		End If

	End Sub

	''' <summary>
	''' Does nothing unless the Select button is pushed; otherwise releases it, leaves selection
	''' mode and clears the pick count and every atom's SerialNumber.
	''' </summary>
	Private Sub ClearSelection()
		If SelectToolButton.Pushed Then
			SelectToolButton.Pushed = False
			_isSelecting = False

			_selectedAtom = 0
			For fb As Integer = 0 To _lastAtomIndex
				_atoms(fb).SerialNumber = 0
			Next fb

		End If
	End Sub

#End Region

#Region " Window Events "
	Private Sub OnFormLoad(ByVal sender As Object, ByVal ee As System.EventArgs) Handles MyBase.Load

		' The seven icons are added in order, so icon2 through icon8 take image indexes 0 to 6;
		' the toolbar indexes set below and in OnToolBarButtonClick depend on this order.
		ToolImages.Images.Add(RegistrationModule.LoadIcon("icon2"))
		ToolImages.Images.Add(RegistrationModule.LoadIcon("icon3"))
		ToolImages.Images.Add(RegistrationModule.LoadIcon("icon4"))
		ToolImages.Images.Add(RegistrationModule.LoadIcon("icon5"))
		ToolImages.Images.Add(RegistrationModule.LoadIcon("icon6"))
		ToolImages.Images.Add(RegistrationModule.LoadIcon("icon7"))
		ToolImages.Images.Add(RegistrationModule.LoadIcon("icon8"))

		' Buttons 2 and 3 start on their released images (2 and 4), matching their toggled-off
		' state; Buttons(1) gets no image here.
		MainToolBar.Buttons(0).ImageIndex = 0
		MainToolBar.Buttons(2).ImageIndex = 2
		MainToolBar.Buttons(3).ImageIndex = 4
		MainToolBar.Buttons(4).ImageIndex = 5
		MainToolBar.Buttons(5).ImageIndex = 6

		' For any StatusCode other than 17, these menu items are disabled and their handlers
		' cannot be reached from the menu.
		If RegistrationModule.StatusCode <> 17 Then

			ScMenuItem.Enabled = False
			BccMenuItem.Enabled = False
			Ax2eMenuItem.Enabled = False
			Ax3eMenuItem.Enabled = False
			Ax4eMenuItem.Enabled = False
			VseprSquarePyramidalMenuItem.Enabled = False
			VseprBentTwoLonePairMenuItem.Enabled = False
			Ax3e2MenuItem.Enabled = False
			VseprSquarePlanarMenuItem.Enabled = False
			PropeneMenuItem.Enabled = False
			PropyneMenuItem.Enabled = False
			EthanolMenuItem.Enabled = False
			OpenMenuItem.Enabled = False
			TwoButanoneMenuItem.Enabled = False
			AcetaldehydeMenuItem.Enabled = False
			FormaldehydeMenuItem.Enabled = False
			FormicAcidMenuItem.Enabled = False
			AceticAcidMenuItem.Enabled = False
		End If

		' Button images are loaded before the first model is drawn.
		LoadButtonImages()

		'Put up new one
		DisplayMode = ("STICK")
		' PROPANE is shown at start, prepared with the same steps the menu handlers use.
		LoadMoleculeFromLines("PROPANE")

		Zoom = 1
		Magnification = 1
		FitSitesToView()
		RotationTrackBar.Value = 10
		MainPicture.Image = RenderMolecule()
		' The form counts as loaded only after the first model has been drawn.
		_isFormLoaded = True
		' Called last, after the form is fully set up and drawn.
		RegistrationModule.ValidateRegistration()
	End Sub

	''' <summary>
	''' Closing stops the timer before ReleaseResources, so no timer tick can run during or after
	''' the release.
	''' </summary>
	Private Sub OnFormClosing(ByVal sender As Object, ByVal ee As System.ComponentModel.CancelEventArgs) Handles Me.Closing

		If RotateTimer.Enabled Then RotateTimer.Enabled = False

		' After releasing resources, the form in StartupModule._mainForm is made visible again,
		' whether the close came from the toolbar or the window.
		ReleaseResources()

		'Used for closing in a non-system menu fashion
		StartupModule._mainForm.Visible = True


	End Sub

	' Used for edit atom position
	Private Sub OnPictureMouseDown(ByVal sender As Object, ByVal ee As System.Windows.Forms.MouseEventArgs) Handles MainPicture.MouseDown

		' Any press on the picture stops auto-rotation first, so the model is still while arrows
		' or atoms are hit-tested.
		If RotateTimer.Enabled Then RotateTimer.Enabled = False
		If AutoRotateToolButton.Pushed Then AutoRotateToolButton.Pushed = False

		' Used for changing View
		If ee.X > 101 And ee.X < 122 And ee.Y > 245 And ee.Y < 265 Then ' -x
			' The press only records which arrow was hit, from 1 to 6; the move itself happens in
			' OnPictureMouseUp.
			_currentIndex = 1
			ClearSelection()

			MainPicture.Image = RenderMolecule()
		ElseIf ee.X > 124 And ee.X < 145 And ee.Y > 245 And ee.Y < 265 Then ' +x
			' Values 2, 3 and 4 are the +x, +y and -y arrows; each also leaves selection mode and
			' redraws.
			_currentIndex = 2
			ClearSelection()

			MainPicture.Image = RenderMolecule()
		ElseIf ee.X > 147 And ee.X < 168 And ee.Y > 245 And ee.Y < 265 Then ' +y
			_currentIndex = 3
			ClearSelection()

			MainPicture.Image = RenderMolecule()
		ElseIf ee.X > 170 And ee.X < 191 And ee.Y > 245 And ee.Y < 265 Then ' -y
			_currentIndex = 4
			ClearSelection()

			MainPicture.Image = RenderMolecule()
		ElseIf ee.X > 193 And ee.X < 214 And ee.Y > 245 And ee.Y < 265 And Not _moveAllAtoms Then ' +z
			_currentIndex = 5
			ClearSelection()

			MainPicture.Image = RenderMolecule()
		ElseIf ee.X > 216 And ee.X < 237 And ee.Y > 245 And ee.Y < 265 And Not _moveAllAtoms Then ' -z
			_currentIndex = 6
			ClearSelection()

			MainPicture.Image = RenderMolecule()


		ElseIf _isSelecting Then

			Dim i As Integer
			' Atoms are tested in index order and only loaded ones count; the first whose box
			' holds the point is taken.
			For i = 0 To _lastAtomIndex
				If _atoms(i).IsLoaded Then

					' The hit box is a square 2 * _atomRadius wide whose corner is the atom's X
					' and Y offset by _lastMouseX and _lastMouseY.
					If ee.X >= _atoms(i).X + _lastMouseX And ee.X <= _atoms(i).X + _lastMouseX + (2 * _atomRadius) Then
						If ee.Y >= _atoms(i).Y + _lastMouseY And ee.Y <= _atoms(i).Y + _lastMouseY + (2 * _atomRadius) Then
							' The hit atom is numbered by its place in the pick sequence: 1 for
							' the first, 2 for the second, 3 for the third.
							_atoms(i).SerialNumber = _selectedAtom + 1
							If _selectedAtom = 0 Then
								' The first pick's coordinates are saved in _firstPoint and the
								' second pick's in _secondPoint.
								_firstPoint.CoordX = _atoms(i).X
								_firstPoint.CoordY = _atoms(i).Y
								_firstPoint.CoordZ = _atoms(i).Z
							End If
							If _selectedAtom = 1 Then
								_secondPoint.CoordX = _atoms(i).X
								_secondPoint.CoordY = _atoms(i).Y
								_secondPoint.CoordZ = _atoms(i).Z
							End If
							' Each If sees the count left by the previous one, so Exit For is what
							' stops one click from advancing the count more than once.
							If _selectedAtom = 0 Then
								_selectedAtom = 1
								MainPicture.Image = RenderMolecule()
								Exit For
							End If
							If _selectedAtom = 1 Then
								_selectedAtom = 2
								MainPicture.Image = RenderMolecule()
								Exit For
							End If
							' A third pick redraws with that atom numbered 3, then resets the
							' count and clears every SerialNumber, so the next click starts a new
							' pair.
							If _selectedAtom = 2 Then
								_selectedAtom = 0
								MainPicture.Image = RenderMolecule()

								Dim fb As Integer
								For fb = 0 To _lastAtomIndex
									_atoms(fb).SerialNumber = 0
								Next fb

								Exit For
							End If
						End If
					End If
				End If

			Next i


		Else 'Start edit atom mode
			' Outside the arrows and outside selection mode, the press point is kept in
			' _dragX/_dragY.
			_dragX = ee.X
			' OnPictureMouseUp does not act on this press point; with _currentIndex at 0 the
			' release makes no move.
			_dragY = ee.Y
		End If

	End Sub


	''' <summary>
	''' Releases act only outside selection mode and only when the matching press set _currentIndex.
	''' </summary>
	Private Sub OnPictureMouseUp(ByVal sender As Object, ByVal ee As System.Windows.Forms.MouseEventArgs) Handles MainPicture.MouseUp

		' In selection mode the release is ignored; all picking happens on the press.
		If _isSelecting Then


		Else
			' _currentIndex is reset to 0 before the move, so a later release without a new arrow
			' press does nothing.
			If _currentIndex = 1 Then
				_currentIndex = 0
				Dim fb As Integer
				' Shift mode moves X and BondedX by -10 together; rotate mode replaces each atom
				' with the result of RotateX by 10.
				If _moveAllAtoms Then
					For fb = 0 To _lastAtomIndex
						_atoms(fb).X = _atoms(fb).X - 10
						_atoms(fb).BondedX = _atoms(fb).BondedX - 10
					Next fb
				Else
					For fb = 0 To _lastAtomIndex
						_atoms(fb) = RotateX(_atoms(fb), 10)
					Next fb
				End If

				' DoEvents lets pending window messages run before the new image is drawn.
				System.Windows.Forms.Application.DoEvents()
				MainPicture.Image = RenderMolecule()

			ElseIf _currentIndex = 2 Then
				_currentIndex = 0
				Dim fb As Integer
				' The +x arrow mirrors -x: shift by +10, or rotate with RotateXReverse.
				If _moveAllAtoms Then
					For fb = 0 To _lastAtomIndex
						_atoms(fb).X = _atoms(fb).X + 10
						_atoms(fb).BondedX = _atoms(fb).BondedX + 10
					Next fb
				Else
					For fb = 0 To _lastAtomIndex
						_atoms(fb) = RotateXReverse(_atoms(fb), 10)
					Next fb
				End If

				System.Windows.Forms.Application.DoEvents()
				MainPicture.Image = RenderMolecule()

			ElseIf _currentIndex = 3 Then
				_currentIndex = 0
				Dim fb As Integer
				' The +y arrow adds 10 to Y in shift mode and uses RotateYReverse in rotate mode.
				If _moveAllAtoms Then
					For fb = 0 To _lastAtomIndex
						_atoms(fb).Y = _atoms(fb).Y + 10
						_atoms(fb).BondedY = _atoms(fb).BondedY + 10
					Next fb
				Else
					For fb = 0 To _lastAtomIndex
						_atoms(fb) = RotateYReverse(_atoms(fb), 10)
					Next fb
				End If

				System.Windows.Forms.Application.DoEvents()
				MainPicture.Image = RenderMolecule()

			ElseIf _currentIndex = 4 Then
				_currentIndex = 0
				Dim fb As Integer
				' The -y arrow subtracts 10 from Y in shift mode and uses RotateY in rotate mode.
				If _moveAllAtoms Then
					For fb = 0 To _lastAtomIndex
						_atoms(fb).Y = _atoms(fb).Y - 10
						_atoms(fb).BondedY = _atoms(fb).BondedY - 10
					Next fb
				Else
					For fb = 0 To _lastAtomIndex
						_atoms(fb) = RotateY(_atoms(fb), 10)
					Next fb
				End If

				System.Windows.Forms.Application.DoEvents()
				MainPicture.Image = RenderMolecule()

			ElseIf _currentIndex = 5 Then
				_currentIndex = 0
				' The z arrows only rotate; OnPictureMouseDown never sets 5 or 6 in shift mode.
				Dim fb As Integer
				' RotateZReverse is applied to every atom index, loaded or not.
				For fb = 0 To _lastAtomIndex
					_atoms(fb) = RotateZReverse(_atoms(fb), 10)
				Next fb
				System.Windows.Forms.Application.DoEvents()
				MainPicture.Image = RenderMolecule()

			ElseIf _currentIndex = 6 Then
				_currentIndex = 0
				Dim fb As Integer
				' The -z arrow turns the model by 10 with RotateZ, the counterpart of the +z
				' branch.
				For fb = 0 To _lastAtomIndex
					_atoms(fb) = RotateZ(_atoms(fb), 10)
				Next fb
				System.Windows.Forms.Application.DoEvents()
				MainPicture.Image = RenderMolecule()

			End If
		End If

	End Sub


#End Region


End Class
