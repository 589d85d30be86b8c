Partial Public Class SolutionForm

#Region " Global Vars "

    Private _displayImage As Bitmap
    Private _workImage As Bitmap
    Private _blankImage As Bitmap
    Private _backImage As Bitmap
    Private _calcPressedImage As Bitmap
    Private _clearPressedImage As Bitmap
    Private _displayGraphics As Graphics
    Private _workGraphics As Graphics
    Private _imageAttributes As Imaging.ImageAttributes
    Private _drawRect As Rectangle
    Private _unitText As String
    ' 0 - none; 1 - clear; 2 - calculate
    Private _pressedButton As Integer
    ' number of significant digits
    Private _significantDigits As Integer
    ' intermediate sum 
    Private _massSum As Double
    ' string with the result
    Private _resultFormula As String
    Private _isLoaded As Boolean = False
    Private _blackPen As New Pen(Color.Black), _blackBrush As New SolidBrush(Color.Black), _whiteBrush As New SolidBrush(Color.White), _unitFont As New Font("Arial Narrow", 9, FontStyle.Regular)

#End Region

#Region " Win Form Generated Code "

    Public Sub New()
        MyBase.New()

        'This call is required by the Win Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

#End Region

#Region " Image functions "

    Public Function LoadImages() As Object
        _imageAttributes = New Imaging.ImageAttributes
        ' White pixels in the overlay images are drawn transparent.
        _imageAttributes.SetColorKey(Color.White, Color.White)
        ' Get the shared drawing images
        _displayImage = StartupModule._mainForm.objDisplayBitmap
        _workImage = StartupModule._mainForm.objScreenBackBitmap
        _blankImage = StartupModule._mainForm.objStaticBackground
        ' Extract preloaded background image from executable.
        _backImage = New Bitmap(Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream(Reflection.Assembly.GetExecutingAssembly.GetName.Name & ".z5_SolutionBack.PNG"))
        _clearPressedImage = New Bitmap(Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream(Reflection.Assembly.GetExecutingAssembly.GetName.Name & ".z5_Solution_Clear_Press.PNG"))
        _calcPressedImage = New Bitmap(Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream(Reflection.Assembly.GetExecutingAssembly.GetName.Name & ".z5_Solution_Calc_Press.PNG"))

    End Function

    Public Function RenderDisplay(ByVal p_ClearPressed As Boolean, ByVal p_CalcPressed As Boolean) As Image
        ' Each render starts again from _blankImage, so a button drawn pressed last time
        ' disappears unless it is drawn again.
        _workGraphics = Graphics.FromImage(_workImage)
        _displayGraphics = Graphics.FromImage(_displayImage)

        ' Draw clean version of empty image
        _workGraphics.DrawImage(_blankImage, 0, 0)
        ' Draw the background
        Me._drawRect.X = 0
        Me._drawRect.Y = 0
        Me._drawRect.Width = _backImage.Width
        Me._drawRect.Height = _backImage.Height
        _workGraphics.DrawImage(_backImage, _drawRect, 0, 0, _drawRect.Width, _drawRect.Height, GraphicsUnit.Pixel, _imageAttributes)

        If p_ClearPressed Then
            ' Draw the clear button
            Me._drawRect.X = 4
            ' The pressed images sit at x 4 and 122, y 165, one pixel inside the tap areas checked
            ' in MainPicture_MouseDown.
            Me._drawRect.Y = 165
            Me._drawRect.Width = _clearPressedImage.Width
            Me._drawRect.Height = _clearPressedImage.Height
            _workGraphics.DrawImage(_clearPressedImage, _drawRect, 0, 0, _drawRect.Width, _drawRect.Height, GraphicsUnit.Pixel, _imageAttributes)
        End If

        If p_CalcPressed Then
            ' Draw the calculate button
            Me._drawRect.X = 122
            Me._drawRect.Y = 165
            Me._drawRect.Width = _calcPressedImage.Width
            Me._drawRect.Height = _calcPressedImage.Height
            _workGraphics.DrawImage(_calcPressedImage, _drawRect, 0, 0, _drawRect.Width, _drawRect.Height, GraphicsUnit.Pixel, _imageAttributes)
        End If

        ' Draw the unit box
        _workGraphics.DrawRectangle(Me._blackPen, 193, 52, 45, 21)
        ' Fill the unit box background
        _workGraphics.FillRectangle(Me._whiteBrush, 194, 53, 44, 20)

        ' Draw the arrow
        _workGraphics.DrawLine(Me._blackPen, 227, 62, 233, 62)
        _workGraphics.DrawLine(Me._blackPen, 228, 63, 232, 63)
        _workGraphics.DrawLine(Me._blackPen, 229, 64, 231, 64)
        _workGraphics.DrawLine(Me._blackPen, 230, 65, 230, 64)

        ' Draw the text
        _workGraphics.DrawString(_unitText, Me._unitFont, Me._blackBrush, 197, 55)

        ' Draw the complete image onto the pictureBox
        _displayGraphics.DrawImage(_workImage, 0, 0)
        _workGraphics.Dispose()
        _displayGraphics.Dispose()
        ' The same _displayImage object is returned every time; only its pixels are replaced by
        ' the copy above.
        Return _displayImage

    End Function

    Public Function ReleaseResources() As Object
        _imageAttributes.Dispose()
        _imageAttributes = Nothing
        ' Only the three bitmaps loaded in LoadImages are disposed here; _displayImage, _workImage
        ' and _blankImage come from StartupModule._mainForm and are left as they are.
        _backImage.Dispose()
        _calcPressedImage.Dispose()
        _clearPressedImage.Dispose()
        Me._drawRect = Nothing
        _displayGraphics = Nothing
        _workGraphics = Nothing
        _blackPen.Dispose()
        _blackBrush.Dispose()
        _whiteBrush.Dispose()
        _unitFont.Dispose()
        GC.Collect()
    End Function

#End Region

#Region " Common form events "

    Private Sub Form_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        If RegistrationModule.StatusCode <> 17 Then
            FormulaInputBox.MaxLength = 6
        End If
        ' Init array of icons
        ToolImages.Images.Add(RegistrationModule.LoadIcon("icon2"))
        ' Set corresp. icons to buttons of the toolbar
        MainToolBar.Buttons(0).ImageIndex = 0
        ' Load settings for options menu
        If RegistrationModule.UseSignificantDigits = 0 Then SignificantDigitsItem.Checked = False
        ' A stored value other than 0 or 1 leaves the item as the designer created it.
        If RegistrationModule.UseSignificantDigits = 1 Then SignificantDigitsItem.Checked = True
        If RegistrationModule.CaseInsensitive = 0 Then CaseInsensitiveItem.Checked = False
        If RegistrationModule.CaseInsensitive = 1 Then CaseInsensitiveItem.Checked = True
        ' populate drop down list box with solution measurements
        VolumeUnitsBox.Items.Add("m3")
        VolumeUnitsBox.Items.Add("cc")
        VolumeUnitsBox.Items.Add("mm3")
        VolumeUnitsBox.Items.Add("L")
        VolumeUnitsBox.Items.Add("cl")
        VolumeUnitsBox.Items.Add("ml")
        VolumeUnitsBox.Items.Add("ul")
        ' hide hidden controls
        VolumeUnitsBox.Visible = False
        SolutionProgress.Visible = False
        ' initialize graphical elements
        LoadImages()
        ' display picturebox image
        MainPicture.Image = RenderDisplay(False, False)
        ' Enable the input panel
        If Not SoftInputPanel.Enabled Then SoftInputPanel.Enabled = True
        ' _isLoaded is set after LoadImages and the first render, so selecting index 0 just below
        ' runs VolumeUnitsBox_SelectedIndexChanged with the images ready and puts the first unit's
        ' text in the box.
        Me._isLoaded = True
        ' default selection
        VolumeUnitsBox.SelectedIndex = 0
        ' check the registration
        RegistrationModule.ValidateRegistration()
    End Sub

    Private Sub MainToolBar_ButtonClick(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.ToolBarButtonClickEventArgs) Handles MainToolBar.ButtonClick

        ' called when close button is pressed
        If eventArgs.Button Is CloseButton Then
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Releases this form's images, pens, brushes and font, then shows the main form again.
    ''' </summary>
    Private Sub Form_Closing(ByVal eventSender As System.Object, ByVal eventArgs As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        ' release resources
        ReleaseResources()
        ' show main form
        StartupModule._mainForm.Visible = True
    End Sub

#End Region

#Region " Below this point - menu events"

    Private Sub SignificantDigitsItem_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles SignificantDigitsItem.Click
        ' The branches differ only in the new Checked value. Both flags are written back each time
        ' so the saved record keeps the other item's state; the first five characters of the file
        ' are kept and the rest is rebuilt from the Parsed values.
        If SignificantDigitsItem.Checked Then
            SignificantDigitsItem.Checked = False
            If Not SignificantDigitsItem.Checked Then RegistrationModule.UseSignificantDigits = 0
            If SignificantDigitsItem.Checked Then RegistrationModule.UseSignificantDigits = 1
            If Not CaseInsensitiveItem.Checked Then RegistrationModule.CaseInsensitive = 0
            If CaseInsensitiveItem.Checked Then RegistrationModule.CaseInsensitive = 1
            RegistrationModule.WriteLicenseFile(RegistrationModule.ReadLicenseFile().Substring(0, 5) & "," & RegistrationModule.UseSignificantDigits.ToString & "," & RegistrationModule.CaseInsensitive.ToString & "," & RegistrationModule.ShowTrendLabels.ToString & "," & RegistrationModule.ImagePath)
        ElseIf SignificantDigitsItem.Checked = False Then
            SignificantDigitsItem.Checked = True
            If Not SignificantDigitsItem.Checked Then RegistrationModule.UseSignificantDigits = 0
            If SignificantDigitsItem.Checked Then RegistrationModule.UseSignificantDigits = 1
            If Not CaseInsensitiveItem.Checked Then RegistrationModule.CaseInsensitive = 0
            If CaseInsensitiveItem.Checked Then RegistrationModule.CaseInsensitive = 1
            RegistrationModule.WriteLicenseFile(RegistrationModule.ReadLicenseFile().Substring(0, 5) & "," & RegistrationModule.UseSignificantDigits.ToString & "," & RegistrationModule.CaseInsensitive.ToString & "," & RegistrationModule.ShowTrendLabels.ToString & "," & RegistrationModule.ImagePath)
        End If
    End Sub

    Private Sub CaseInsensitiveItem_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CaseInsensitiveItem.Click
        ' Same as SignificantDigitsItem_Click, with this item toggled instead.
        If CaseInsensitiveItem.Checked Then
            CaseInsensitiveItem.Checked = False
            If Not SignificantDigitsItem.Checked Then RegistrationModule.UseSignificantDigits = 0
            If SignificantDigitsItem.Checked Then RegistrationModule.UseSignificantDigits = 1
            If Not CaseInsensitiveItem.Checked Then RegistrationModule.CaseInsensitive = 0
            If CaseInsensitiveItem.Checked Then RegistrationModule.CaseInsensitive = 1
            RegistrationModule.WriteLicenseFile(RegistrationModule.ReadLicenseFile().Substring(0, 5) & "," & RegistrationModule.UseSignificantDigits.ToString & "," & RegistrationModule.CaseInsensitive.ToString & "," & RegistrationModule.ShowTrendLabels.ToString & "," & RegistrationModule.ImagePath)
        ElseIf CaseInsensitiveItem.Checked = False Then
            CaseInsensitiveItem.Checked = True
            If Not SignificantDigitsItem.Checked Then RegistrationModule.UseSignificantDigits = 0
            If SignificantDigitsItem.Checked Then RegistrationModule.UseSignificantDigits = 1
            If Not CaseInsensitiveItem.Checked Then RegistrationModule.CaseInsensitive = 0
            If CaseInsensitiveItem.Checked Then RegistrationModule.CaseInsensitive = 1
            RegistrationModule.WriteLicenseFile(RegistrationModule.ReadLicenseFile().Substring(0, 5) & "," & RegistrationModule.UseSignificantDigits.ToString & "," & RegistrationModule.CaseInsensitive.ToString & "," & RegistrationModule.ShowTrendLabels.ToString & "," & RegistrationModule.ImagePath)
        End If
    End Sub

    Private Sub HelpItem_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles HelpItem.Click
        RegistrationModule.OpenHelpFile()
    End Sub

#End Region

#Region " MouseDown event "

    Private Sub MainPicture_MouseDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles MainPicture.MouseDown
        ' This area lies inside the unit box drawn at 193,52 in RenderDisplay. A tap here toggles
        ' the list and exits so no button press starts; a tap anywhere else hides the list.
        If eventArgs.X >= 193 And eventArgs.X <= ((193 + 43)) And eventArgs.Y >= 54 And eventArgs.Y <= ((54 + 16)) Then
            If Not Me.VolumeUnitsBox.Visible Then
                Me.VolumeUnitsBox.Visible = True
            ElseIf Me.VolumeUnitsBox.Visible Then
                Me.VolumeUnitsBox.Visible = False
            End If

            Exit Sub
        Else
            Me.VolumeUnitsBox.Visible = False

        End If

        ' Check if user is pressing the clear or calculate buttons or not.
        If eventArgs.X >= 3 And eventArgs.X <= ((3 + 113)) And eventArgs.Y >= 165 And eventArgs.Y <= ((165 + 20)) Then
            ' Clear spans x 3 to 116 and calculate x 121 to 234, both at y 165 to 185, so a tap
            ' hits at most one of them.
            _pressedButton = 1 ' clear button has been pressed
            MainPicture.Image = RenderDisplay(True, False)
            ' Lets the pressed image paint now, before MouseUp starts the work.
            Application.DoEvents()
        End If

        If eventArgs.X >= 121 And eventArgs.X <= ((121 + 113)) And eventArgs.Y >= 165 And eventArgs.Y <= ((165 + 20)) Then
            _pressedButton = 2 ' calc button pressed
            MainPicture.Image = RenderDisplay(False, True)
            Application.DoEvents()
        End If

    End Sub

#End Region

#Region " MouseUp event "

    Private Sub MainPicture_MouseUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles MainPicture.MouseUp

        ' If the clear button has been pressed
        If _pressedButton = 1 Then
            ' The action runs on release wherever the pointer is, as long as MouseDown recorded a
            ' press. The button is drawn released before the fields change.
            Application.DoEvents()
            MainPicture.Image = RenderDisplay(False, False)
            ' clear all fields
            ClearFields()
            ' Back to 0 so a later MouseUp without a press does nothing.
            _pressedButton = 0
        End If

        ' If the calculate button has been pressed
        If _pressedButton = 2 Then
            Application.DoEvents()
            MainPicture.Image = RenderDisplay(False, False)
            Formula_Calc()
            _pressedButton = 0
        End If
    End Sub

#End Region

#Region " Other functions "

    '''<summary>Main calculation routine</summary>
    Private Sub Formula_Calc()
        ' The formula is split at "(" and ")" into segments in ls_frm, with multipliers in li_m,
        ' both indexed from 1 to li_j. Example: "Ca(OH)2" gives ls_frm = {"Ca", "OH"} and li_m =
        ' {1, 2}.
        Dim lw_con As Double, li_j, li_total_len, li_offset As Integer, ls_curr_segment As String, li_e, li_f As Integer, li_m(100) As Integer, ls_frm(100) As String
        Dim ls_curr_mul As String
        ' li_start(d) is the last segment before the "(" open at depth d; a ")" multiplies every
        ' segment after it, nested groups included.
        Dim li_start(100), li_depth, li_mult, li_k As Integer
        ' verify that input is numeric

        If IsNumeric(Me.ConcentrationInputBox.Text) And IsNumeric(Me.VolumeInputBox.Text) Then

        Else
            MsgBox("Concentration and Volume must numeric!", MsgBoxStyle.Exclamation, "Error")
            ' Non-numeric input stops here before anything is reset, so the previous results stay
            ' on screen.
            Exit Sub
        End If

        'clear result formula
        _resultFormula = ""
        ' Both are reset on every run; _significantDigits starts at 50 so the first matched weight
        ' with decimals always lowers it.
        _massSum = 0

        ' reset significant digit number
        _significantDigits = 50

        ' walk through the formula string
        For li_e = 1 To Len(Me.FormulaInputBox.Text)

            If Mid(Me.FormulaInputBox.Text, li_e, 1) = "(" Or Mid(FormulaInputBox.Text, li_e, 1) = ")" Then

                ' check for parenthesis in formula
                If Mid(Me.FormulaInputBox.Text, li_e, 1) = "(" Then

                    ' Text before "(" becomes its own segment with multiplier 1; the parenthesis
                    ' itself is not stored.
                    If ls_curr_segment <> "" Then
                        li_j = li_j + 1
                    End If

                    If ls_curr_segment <> "" Then
                        ls_frm(li_j) = ls_curr_segment
                    End If

                    If ls_curr_segment <> "" Then
                        li_m(li_j) = 1
                    End If

                    'clear for parenthesis
                    ls_curr_segment = ""
                    li_depth = li_depth + 1
                    li_start(li_depth) = li_j

                End If

                'find if we have a multiplier sign behind ")"
                If Mid(Me.FormulaInputBox.Text, li_e, 1) = ")" Then

                    ' Text inside the parentheses becomes a segment; its multiplier is read below.
                    If ls_curr_segment <> "" Then
                        li_j = li_j + 1
                    End If
                    If ls_curr_segment <> "" Then
                        ls_frm(li_j) = ls_curr_segment
                        li_m(li_j) = 1
                    End If
                    ls_curr_segment = ""
                    ls_curr_mul = ""

                    ' A ")" in the last position has no digits after it, so the multiplier is 1
                    ' and the scan below never runs.
                    If li_e = Len(Me.FormulaInputBox.Text) And Mid(Me.FormulaInputBox.Text, Len(Me.FormulaInputBox.Text), 1) = ")" Then

                        li_mult = 1

                    End If

                    ' Reads the digits right after ")" as the multiplier and moves li_e past them,
                    ' so the outer loop does not add them to the next segment. Example: in
                    ' "Ca(OH)2" li_e goes from 6 to 7, the last position, which ends the walk.
                    For li_f = ((li_e + 1)) To Len(Me.FormulaInputBox.Text)

                        If IsNumeric(Mid(Me.FormulaInputBox.Text, li_f, 1)) Then
                            ls_curr_mul = ls_curr_mul & Mid(Me.FormulaInputBox.Text, li_f, 1)
                            If li_f = Len(Me.FormulaInputBox.Text) Then

                                If ls_curr_mul = "" Then
                                    li_mult = 1
                                    li_e = li_e + Len(ls_curr_mul)
                                Else
                                    li_mult = ls_curr_mul
                                    li_e = li_e + Len(ls_curr_mul)
                                End If

                                Exit For
                            End If
                        Else

                            ' A non-digit ends the multiplier; if no digit was read, the segment
                            ' keeps multiplier 1 and li_e stays on ")".
                            If ls_curr_mul = "" Then

                                li_mult = 1
                                li_e = li_e + Len(ls_curr_mul)
                                Exit For
                            Else

                                li_mult = ls_curr_mul
                                li_e = li_e + Len(ls_curr_mul)
                                Exit For
                            End If

                        End If

                    Next
                    For li_k = li_start(li_depth) + 1 To li_j
                        li_m(li_k) = li_m(li_k) * li_mult
                    Next
                    If li_depth > 0 Then li_depth = li_depth - 1

                End If
            Else

                ls_curr_segment = ls_curr_segment & Mid(Me.FormulaInputBox.Text, li_e, 1)
            End If

            ' At the last character any pending text is flushed as a final segment with multiplier
            ' 1.
            If li_e = Len(Me.FormulaInputBox.Text) Then

                If ls_curr_segment <> "" Then
                    li_j = li_j + 1
                End If

                If ls_curr_segment <> "" Then
                    ls_frm(li_j) = ls_curr_segment
                End If

                If ls_curr_segment <> "" Then
                    li_m(li_j) = 1
                End If

                ls_curr_segment = ""
            End If

        Next

        ' find total length of formula
        For li_e = 1 To li_j
            ' li_total_len counts segment characters only, without parentheses or multiplier digits, and
            ' is the 100% mark of the progress bar. For "Ca(OH)2" it is 4.
            li_total_len = li_total_len + Len(ls_frm(li_e))
        Next

        'recalculate for parenthesis/bracket sets
        For li_e = 1 To li_j
            ' li_offset is the number of segment characters already handled, passed as the
            ' progress start of the next segment.
            Molecular_Calc(ls_frm(li_e), li_m(li_e), li_offset, li_total_len)
            li_offset = li_offset + Len(ls_frm(li_e))
        Next

        'display results
        If _massSum = 0 Then
            ' A sum of 0 also covers an empty formula or one where nothing matched a symbol; the
            ' weight below then comes out as 0.
            Me.MassResultBox.Text = ""
            ' display prompt if we found no elements
            _resultFormula = "No elements detected!"
        Else
            ' Rounding applies only to the displayed molar mass; the weight below still uses the
            ' unrounded _massSum.
            If SignificantDigitsItem.Checked Then
                ' display rounded value of mass result
                Me.MassResultBox.Text = Math.Round(_massSum, _significantDigits)
            Else
                Me.MassResultBox.Text = _massSum
            End If
        End If
        ' display formula result
        Me.FormulaResultBox.Text = _resultFormula
        ' reset progress bar
        SolutionProgress.Visible = False
        ' modify mass result depending on the solution measurement
        If VolumeUnitsBox.SelectedItem = "m3" Then lw_con = 0.001


        ' lw_con is how many of the selected unit make one litre: 0.001 m3, 1000 cc or ml, 1000000
        ' mm3 or ul, 100 cl, 1 L.
        If VolumeUnitsBox.SelectedItem = "cc" Then lw_con = 1000
        If VolumeUnitsBox.SelectedItem = "mm3" Then lw_con = 1000000
        If VolumeUnitsBox.SelectedItem = "L" Then
            lw_con = 1
        End If
        If VolumeUnitsBox.SelectedItem = "cl" Then lw_con = 100
        If VolumeUnitsBox.SelectedItem = "ml" Then lw_con = 1000
        If VolumeUnitsBox.SelectedItem = "ul" Then lw_con = 1000000
        ' calculate the result
        Me.WeightBox.Text = (_massSum * (Me.ConcentrationInputBox.Text) * (Me.VolumeInputBox.Text)) * (1 / lw_con)

    End Sub

    Private Sub VolumeUnitsBox_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles VolumeUnitsBox.SelectedIndexChanged
        ' Keeps the handler from drawing before Form_Load has loaded the images.
        If Me._isLoaded Then
            _unitText = VolumeUnitsBox.SelectedItem
            MainPicture.Image = Me.RenderDisplay(False, False)
            VolumeUnitsBox.Visible = False

        End If
    End Sub

    Private Sub ClearFields()
        Me.FormulaInputBox.Text = ""
        Me.ConcentrationInputBox.Text = ""
        Me.VolumeInputBox.Text = ""
        Me.FormulaResultBox.Text = ""
        Me.MassResultBox.Text = ""
        Me.WeightBox.Text = ""
    End Sub

    '''<summary>Updates progress bar and calculates molecular mass</summary>
    '''<param name="p_CurrFormula">current molecular sequence</param>
    '''<param name="p_Mult">multiplier value if any</param>
    '''<param name="p_Pos">current position</param>
    '''<param name="p_Len">total length of the formula string</param>
    Private Function Molecular_Calc(ByVal p_CurrFormula As String, ByVal p_Mult As Integer, ByVal p_Pos As Integer, ByVal p_Len As Integer)

        Dim cur As String, ls_sep As String, li_e, li_f As Integer, lv_len As Integer
        Dim lv_curr_z As String, li_count As Integer, li_pos_curr As Integer
        Dim li_sep_pos, li_digits As Integer
        Dim lb_found As Boolean
        Dim lv_perc As Integer
        ' reset progress bar
        SolutionProgress.Value = 0
        ' The bar restarts at 0 for every segment; Formula_Calc hides it again after the last one.
        If SolutionProgress.Visible = False Then SolutionProgress.Visible = True
        ' get the decimal separator
        ls_sep = RegistrationModule.GetLocaleSeparator()
        ' get formula length
        lv_len = Len(p_CurrFormula)

        ' Both branches try two-letter symbols before one-letter ones. With case ignored, any
        ' letter pair that spells a two-letter symbol in some casing is taken as that symbol
        ' before its letters are tried alone.
        If Me.CaseInsensitiveItem.Checked Then

            'Loop through each element in the formula string
            For li_e = 1 To lv_len

                'Set boolean variable to false
                lb_found = False

                'Scan the PT data for what element we are currently working with
                For li_f = 1 To 109
                    'Is the current element in the formula string valid?
                    If Len(ElementData.AtomicSymbol(li_f)) = 2 And UCase(Mid(p_CurrFormula, li_e, 2)) = UCase(ElementData.AtomicSymbol(li_f)) Then

                        lv_curr_z = ""

                        ' get number of elements if any
                        For li_pos_curr = ((li_e + 2)) To lv_len
                            If IsNumeric(Mid(p_CurrFormula, li_pos_curr, 1)) Then
                                lv_curr_z = lv_curr_z & Mid(p_CurrFormula, li_pos_curr, 1)
                            Else
                                Exit For
                            End If
                        Next
                        ' if number of elements is nothing then 1
                        If lv_curr_z = "" Then
                            lv_curr_z = "1"
                        End If
                        ' Each match adds atomic weight × count × segment multiplier. A missing
                        ' count was set to "1" above, so a bare symbol counts once.
                        li_count = lv_curr_z

                        ' calculate current molecular mass
                        _massSum = _massSum + CDbl(ElementData.AtomicMass(li_f)) * li_count * p_Mult

                        ' display current formula sequence
                        If li_count = 1 Then
                            cur = cur & ElementData.AtomicSymbol(li_f)
                        Else
                            cur = cur & ElementData.AtomicSymbol(li_f) & li_count
                        End If

                        ' set boolean variable to true
                        lb_found = True

                        ' check for significant digits value
                        li_sep_pos = InStr(1, ElementData.AtomicMass(li_f), ls_sep, CompareMethod.Text)
                        ' if the value is greater than 0 then continue
                        If li_sep_pos > 0 Then

                            'Number of digits after the decimal place
                            li_digits = Len(ElementData.AtomicMass(li_f)) - li_sep_pos

                            ' if number of digits is less than the current value then assign
                            If li_digits < _significantDigits Then
                                ' _significantDigits ends as the fewest decimal places among all
                                ' matched weights. Example: "12.011" has its separator at position
                                ' 3 of 6 characters, so 6 − 3 = 3 digits; a later weight with 2
                                ' decimals lowers it to 2. Weights without the separator leave it
                                ' unchanged.
                                _significantDigits = li_digits
                            End If
                        End If
                        'Since the first char in the "valid" element is defined to be 1, we only
                        'want to increment the start point by 1
                        li_e = li_e + 1 + Len(lv_curr_z) - 1
                        ' exit loop
                        Exit For

                    End If
                Next


                ' if this element is not valid then check if it is one character long
                If Not lb_found Then
                    ' scan the periodic table for one character elements only
                    For li_f = 1 To 109

                        If Len(ElementData.AtomicSymbol(li_f)) = 1 And UCase(Mid(p_CurrFormula, li_e, 1)) = UCase(ElementData.AtomicSymbol(li_f)) Then

                            lv_curr_z = ""
                            For li_pos_curr = ((li_e + 1)) To lv_len
                                If IsNumeric(Mid(p_CurrFormula, li_pos_curr, 1)) Then
                                    lv_curr_z = lv_curr_z & Mid(p_CurrFormula, li_pos_curr, 1)
                                Else
                                    Exit For
                                End If
                            Next


                            If lv_curr_z = "" Then lv_curr_z = "1"
                            li_count = lv_curr_z

                            _massSum = _massSum + CDbl(ElementData.AtomicMass(li_f)) * li_count * p_Mult

                            If li_count = 1 Then
                                cur = cur & ElementData.AtomicSymbol(li_f)
                            Else
                                cur = cur & ElementData.AtomicSymbol(li_f) & li_count
                            End If

                            lb_found = True

                            'where is the decimal separator? (doesn't exist = 0)
                            li_sep_pos = InStr(1, ElementData.AtomicMass(li_f), ls_sep, CompareMethod.Text)
                            If li_sep_pos > 0 Then
                                'Number of digits after the decimal place
                                li_digits = Len(ElementData.AtomicMass(li_f)) - li_sep_pos
                                If li_digits < _significantDigits Then
                                    _significantDigits = li_digits
                                End If
                            End If
                            ' Because a missing count is stored as "1", this leaves li_e on the
                            ' symbol when no digits follow, and the For loop's step moves on to
                            ' the next character. Example: in "HCl" the H match keeps li_e at 1
                            ' and the scan goes on at 2.
                            li_e = li_e + Len(lv_curr_z) - 1
                            Exit For

                        End If
                    Next

                End If

                ' Progress counts characters across all segments. Example: for "OH" after "Ca",
                ' p_Pos is 2 and p_Len is 4, so at li_e = 2 the bar shows (2 + 2) / 4 × 100 = 100.
                lv_perc = ((p_Pos + li_e) / p_Len) * 100
                SolutionProgress.Value = lv_perc

            Next

        Else


            For li_e = 1 To lv_len

                lb_found = False

                For li_f = 1 To 109

                    ' Here the pair must match the stored symbol exactly, so the capital letters
                    ' decide where each symbol starts.
                    If Len(ElementData.AtomicSymbol(li_f)) = 2 And Mid(p_CurrFormula, li_e, 2) = ElementData.AtomicSymbol(li_f) Then

                        lv_curr_z = ""

                        ' get number of elements if any
                        For li_pos_curr = ((li_e + 2)) To lv_len
                            If IsNumeric(Mid(p_CurrFormula, li_pos_curr, 1)) Then
                                lv_curr_z = lv_curr_z & Mid(p_CurrFormula, li_pos_curr, 1)
                            Else
                                Exit For
                            End If
                        Next
                        ' if number of elements is nothing then 1
                        If lv_curr_z = "" Then
                            lv_curr_z = "1"
                        End If
                        li_count = lv_curr_z

                        ' calculate current molecular mass
                        _massSum = _massSum + CDbl(ElementData.AtomicMass(li_f)) * li_count * p_Mult


                        ' display current formula sequence
                        If li_count = 1 Then
                            cur = cur & ElementData.AtomicSymbol(li_f)
                        Else
                            cur = cur & ElementData.AtomicSymbol(li_f) & li_count
                        End If

                        ' set boolean variable to true
                        lb_found = True

                        ' check for significant digits value
                        li_sep_pos = InStr(1, ElementData.AtomicMass(li_f), ls_sep, CompareMethod.Text)
                        ' if the value is greater than 0 then continue
                        If li_sep_pos > 0 Then

                            'Number of digits after the decimal place
                            li_digits = Len(ElementData.AtomicMass(li_f)) - li_sep_pos

                            ' if number of digits is less than the current value then assign
                            If li_digits < _significantDigits Then
                                _significantDigits = li_digits
                            End If
                        End If
                        'Since the first char in the "valid" element is defined to be 1, we only
                        'want to increment the start point by 1
                        li_e = li_e + 1 + Len(lv_curr_z) - 1
                        ' exit loop
                        Exit For

                    End If
                Next

                ' if this element is not valid then check if it is one character long
                If Not lb_found Then
                    For li_f = 1 To 109
                        If Len(ElementData.AtomicSymbol(li_f)) = 1 And Mid(p_CurrFormula, li_e, 1) = ElementData.AtomicSymbol(li_f) Then

                            lv_curr_z = ""
                            For li_pos_curr = ((li_e + 1)) To lv_len
                                If IsNumeric(Mid(p_CurrFormula, li_pos_curr, 1)) Then
                                    lv_curr_z = lv_curr_z & Mid(p_CurrFormula, li_pos_curr, 1)
                                Else
                                    Exit For
                                End If
                            Next

                            If lv_curr_z = "" Then lv_curr_z = "1"
                            li_count = lv_curr_z
                            _massSum = _massSum + CDbl(ElementData.AtomicMass(li_f)) * li_count * p_Mult


                            If li_count = 1 Then
                                cur = cur & ElementData.AtomicSymbol(li_f)
                            Else
                                cur = cur & ElementData.AtomicSymbol(li_f) & li_count
                            End If

                            lb_found = True

                            'where is the decimal separator? (doesn't exist = 0)
                            li_sep_pos = InStr(1, ElementData.AtomicMass(li_f), ls_sep, CompareMethod.Text)
                            If li_sep_pos > 0 Then
                                'Number of digits after the decimal place
                                li_digits = Len(ElementData.AtomicMass(li_f)) - li_sep_pos
                                If li_digits < _significantDigits Then
                                    _significantDigits = li_digits
                                End If
                            End If
                            li_e = li_e + Len(lv_curr_z) - 1
                            Exit For
                        End If
                    Next
                End If
                lv_perc = ((p_Pos + li_e) / p_Len) * 100

                SolutionProgress.Value = lv_perc

            Next

        End If

        ' cur holds only matched symbols, in the casing of ElementData.AtomicSymbol, with counts of 1
        ' left out; characters that matched nothing do not appear. A multiplier above 1 wraps the
        ' segment, so "OH" with multiplier 2 is shown as "(OH)2".
        If p_Mult > 1 Then
            _resultFormula = _resultFormula & "(" & cur & ")" & p_Mult
        Else
            _resultFormula = _resultFormula & cur
        End If

    End Function

#End Region

#Region " Menu items for the About option "

    Private Sub AboutItem_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles AboutItem.Click
        Dim loAbout As AboutForm
        loAbout = New AboutForm
        loAbout.ShowDialog()
        ' ShowDialog returns only after the About form closes, so it can be disposed right away.
        loAbout.Dispose()
    End Sub

#End Region


End Class
