Option Explicit On 

Imports System.Drawing.Imaging
Partial Public Class MolecularWeightForm

    Private aTransformedAttributes As ImageAttributes
    Private aTargetGraphics, aTargetGraphicsDoubleBuffer As Graphics
    Private aBmpTarget, aBmpDoubleBuffer, aSourceBackground, aSourceCalculator, aSourceEqualsDown, aSourceClearDown As Bitmap

    Private bRectangleDest As Rectangle
    ''' <summary>
    ''' This holds the fewest decimal places seen in any element mass used by the current
    ''' calculation. It starts at 50 and only ever shrinks.
    ''' </summary>
    Private minDecimals As Integer

    ''' <summary>
    ''' This is the running total over every segment. CalculateFormula resets it before each run.
    ''' </summary>
    Private totalMass As Double
    Private formulaText As String
    ''' <summary>
    ''' 0 means nothing is pressed, 1 means clear is down and 2 means equals is down.
    ''' </summary>
    Private pressedButton As Integer

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Public Function LoadButtonImages()
        'load pictures for the calc screen

        aTransformedAttributes = New ImageAttributes()
        'make the background on the pics white transparent
        aTransformedAttributes.SetColorKey(Color.White, Color.White)

        ' These three bitmaps belong to StartupModule._mainForm. ReleaseImages leaves them
        ' alone and disposes only the three loaded below.
        aBmpTarget = StartupModule._mainForm.objDisplayBitmap
        aBmpDoubleBuffer = StartupModule._mainForm.objScreenBackBitmap
        aSourceBackground = StartupModule._mainForm.objStaticBackground

        ' Embedded resource names are the assembly name plus the file name, so renaming either one
        ' breaks these loads.
        aSourceCalculator = New Bitmap(System.Reflection.Assembly.GetExecutingAssembly().GetManifestResourceStream(System.Reflection.Assembly.GetExecutingAssembly().GetName().Name & ".z3_CalcBack.PNG"))
        aSourceEqualsDown = New Bitmap(System.Reflection.Assembly.GetExecutingAssembly().GetManifestResourceStream(System.Reflection.Assembly.GetExecutingAssembly().GetName().Name & ".z3_Calc_Press.PNG"))
        aSourceClearDown = New Bitmap(System.Reflection.Assembly.GetExecutingAssembly().GetManifestResourceStream(System.Reflection.Assembly.GetExecutingAssembly().GetName().Name & ".z3_Clear_Press.PNG"))

    End Function

    ''' <summary>
    ''' This always draws into and returns the same aBmpTarget instance. LoadButtonImages must have
    ''' run first.
    ''' </summary>
    Public Function ComposeImage(ByVal clearDown As Boolean, ByVal equalsDown As Boolean) As Image
        'redraws the calc picture
        'clearDown = clear is down
        'equalsDown = equals is down

        aTargetGraphicsDoubleBuffer = Graphics.FromImage(aBmpDoubleBuffer)
        aTargetGraphics = Graphics.FromImage(aBmpTarget)

        ' Everything is drawn into the double buffer first and copied to the target in one step,
        ' so the picture never shows a half-drawn frame.
        aTargetGraphicsDoubleBuffer.DrawImage(aSourceBackground, 0, 0)

        'caluclator background
        bRectangleDest.X = 0
        ' bRectangleDest is shared by every draw, so each one sets all four fields again.
        bRectangleDest.Y = 0
        bRectangleDest.Width = aSourceCalculator.Width
        bRectangleDest.Height = aSourceCalculator.Height
        aTargetGraphicsDoubleBuffer.DrawImage(aSourceCalculator, _
               bRectangleDest, _
               0, 0, _
               bRectangleDest.Width, bRectangleDest.Height, _
               GraphicsUnit.Pixel, _
               aTransformedAttributes)

        If clearDown = True Then
            'clear
            bRectangleDest.X = 67
            ' The overlay positions here and the hit areas in MainPicture_MouseDown describe the
            ' same keys; move both together.
            bRectangleDest.Y = 157
            bRectangleDest.Width = aSourceClearDown.Width
            bRectangleDest.Height = aSourceClearDown.Height
            aTargetGraphicsDoubleBuffer.DrawImage(aSourceClearDown, _
                   bRectangleDest, _
                   0, 0, _
                   bRectangleDest.Width, bRectangleDest.Height, _
                   GraphicsUnit.Pixel, _
                   aTransformedAttributes)
        End If

        If equalsDown = True Then
            'equals
            bRectangleDest.X = 153
            bRectangleDest.Y = 157
            bRectangleDest.Width = aSourceEqualsDown.Width
            bRectangleDest.Height = aSourceEqualsDown.Height
            aTargetGraphicsDoubleBuffer.DrawImage(aSourceEqualsDown, _
                   bRectangleDest, _
                   0, 0, _
                   bRectangleDest.Width, bRectangleDest.Height, _
                   GraphicsUnit.Pixel, _
                   aTransformedAttributes)
        End If

        ' This single copy is what makes the finished frame appear.
        aTargetGraphics.DrawImage(aBmpDoubleBuffer, 0, 0)
        aTargetGraphicsDoubleBuffer.Dispose()
        aTargetGraphics.Dispose()

        Return aBmpTarget

    End Function

    Public Function ReleaseImages() As Object
        'end of load
        aTransformedAttributes.Dispose()
        aTransformedAttributes = Nothing
        ' Only the bitmaps this form loaded from resources are disposed here.
        aSourceCalculator.Dispose()
        aSourceClearDown.Dispose()
        aSourceEqualsDown.Dispose()
        bRectangleDest = Nothing

        aTargetGraphics = Nothing
        aTargetGraphicsDoubleBuffer = Nothing
        System.GC.Collect()

    End Function

    Private Sub MolecularWeightForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Unless StatusCode is 17, the input is capped at six characters.
        If RegistrationModule.StatusCode <> 17 Then
            FormulaInput.MaxLength = 6
        End If

        'load command bar icon
        ToolImages.Images.Add(RegistrationModule.LoadIcon("icon2"))
        ' The icon was just added as the first image, so index 0 refers to it.
        MainToolBar.Buttons(0).ImageIndex = 0

        'load calculator pictures
        LoadButtonImages()

        If InputPanel.Enabled = False Then
            InputPanel.Enabled = True
        End If

        ' The button bitmaps must already be loaded before this first compose.
        MainPicture.Image = ComposeImage(False, False)

        'menu
        If RegistrationModule.UseSignificantDigits = 0 Then
            SignificantDigitsItem.Checked = False
        End If
        If RegistrationModule.UseSignificantDigits = 1 Then
            SignificantDigitsItem.Checked = True
        End If
        If RegistrationModule.CaseInsensitive = 0 Then
            CaseInsensitiveItem.Checked = False
        End If
        If RegistrationModule.CaseInsensitive = 1 Then
            CaseInsensitiveItem.Checked = True
        End If

        RegistrationModule.ValidateRegistration()
    End Sub
    Private Sub MainToolBar_ButtonClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolBarButtonClickEventArgs) Handles MainToolBar.ButtonClick
        If e.Button Is ExitButton Then
            Me.Close()
        End If
    End Sub
    Private Sub MolecularWeightForm_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        'show the main screen again
        ReleaseImages()
        ' The main form is shown again on every close, including a close from the toolbar exit
        ' button.
        StartupModule._mainForm.Visible = True
    End Sub

    Private Sub MainPicture_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MainPicture.MouseDown
        'make the press picture show
        If e.X >= 64 And e.X <= 145 And e.Y >= 160 And e.Y <= 180 Then
            'this is what you use to keep track of when something is really pressed.
            pressedButton = 1
            'show the pressed down buttons on the calc
            MainPicture.Image = ComposeImage(True, False)
            ' This lets the pressed key repaint before the handler returns.
            System.Windows.Forms.Application.DoEvents()
        End If

        ' The two hit areas do not overlap, so at most one press is recorded.
        If e.X >= 156 And e.X <= 230 And e.Y >= 160 And e.Y <= 180 Then
            'this is what you use to keep track of when something is really pressed.
            pressedButton = 2
            'show the pressed down buttons on the calc
            MainPicture.Image = ComposeImage(False, True)
            System.Windows.Forms.Application.DoEvents()
        End If
    End Sub
    Private Sub MainPicture_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MainPicture.MouseUp

        ' The action fires on release wherever the stylus is lifted, as long as the press began on
        ' a key.
        If pressedButton = 1 Then
            'show the button all the way up again
            System.Windows.Forms.Application.DoEvents()
            MainPicture.Image = ComposeImage(False, False)

            'put your code for clear press here
            FormulaInput.Text = ""

            'set the pressedButton back to zero to show there is nothing pressed now
            pressedButton = 0
        End If

        If pressedButton = 2 Then
            'show the button all the way up again
            System.Windows.Forms.Application.DoEvents()
            MainPicture.Image = ComposeImage(False, False)

            'put your code for equals press here
            CalculateFormula()

            'set the pressedButton back to zero to show there is nothing pressed now
            pressedButton = 0
        End If

    End Sub

    ''' <summary>
    ''' This adds qty times the mass of each symbol in estr to totalMass and appends the normalised
    ''' segment to formulaText. startpos and totallength only drive the progress bar. Characters that
    ''' match no symbol are passed over silently.
    ''' </summary>
    Private Function ParseSegment(ByVal estr As String, ByVal qty As Integer, ByVal startpos As Integer, ByVal totallength As Integer)

        ' The bar is reset and shown for every segment; CalculateFormula hides it once all
        ' segments are done.
        StatusProgress.Value = 0
        If StatusProgress.Visible = False Then StatusProgress.Visible = True

        Dim separator As String = RegistrationModule.GetLocaleSeparator()
        Dim seppos, decimals As Integer
        Dim recognized As Boolean
        Dim atomcount As Integer
        Dim segmentlength As Integer
        Dim comissipos, elementindex, abstdpos As Integer
        Dim segformula, tempv As String
        Dim progress As Integer


        segmentlength = Len(estr)
        ' Only the matching step differs between the two branches. The counting, mass, formula and
        ' precision steps are the same in both.
        If CaseInsensitiveItem.Checked = True Then
            'Case insensitive chemical formula searching.

            'Greedy pattern matching.
            'This uses the maximum size element that it possibly can not the smaller.
            For comissipos = 1 To segmentlength
                'comissipos is the start position of the current  element in the string
                recognized = False
                ' Two-letter symbols are tried before one-letter ones at each position. With case
                ' folding, any two letters that spell a two-letter symbol are read as that symbol
                ' rather than as two one-letter symbols.
                For elementindex = 1 To 109
                    'Start scanning for 2 character atomic symbols
                    If Len(ElementData.AtomicSymbol(elementindex)) = 2 And UCase(Mid(estr, comissipos, 2)) = UCase(ElementData.AtomicSymbol(elementindex)) Then
                        'Now scan for a number just after the found atomic symbol
                        tempv = ""
                        For abstdpos = comissipos + 2 To segmentlength
                            If IsNumeric(Mid(estr, abstdpos, 1)) = True Then
                                tempv = tempv & Mid(estr, abstdpos, 1)
                            Else
                                Exit For
                            End If
                        Next abstdpos

                        'Assume the exponent is 1 for no numbers found.
                        If tempv = "" Then tempv = "1"

                        ' A count too large for Integer makes CInt throw.
                        atomcount = CInt(tempv)

                        'Count the exponent times of this element from start
                        totalMass = totalMass + (CDbl(ElementData.AtomicMass(elementindex)) * atomcount * qty)

                        ' A count of 1 is never written out, so H1 normalises to H.
                        If atomcount = 1 Then
                            'update entire input combined formula string
                            segformula = segformula & ElementData.AtomicSymbol(elementindex)
                        Else
                            'update entire input combined formula string
                            segformula = segformula & ElementData.AtomicSymbol(elementindex) & atomcount
                        End If

                        'take note of one species found
                        recognized = True

                        'update maximum allowable significant digits
                        seppos = InStr(1, ElementData.AtomicMass(elementindex), separator, CompareMethod.Text)
                        If seppos > 0 Then
                            decimals = Len(ElementData.AtomicMass(elementindex)) - seppos
                            If decimals < minDecimals Then
                                minDecimals = decimals
                            End If
                        End If

                        'skip over the size of the atomic symbol and any numbers following it
                        comissipos = comissipos + 1 + Len(tempv) - 1

                        Exit For
                    End If
                Next elementindex

                'If no big matches take only one character left as the element name.
                'If double letter element can not be found take the single follow element
                '  and then there is a chance of reading a double letter element on the
                '  next loop
                If recognized = False Then
                    'Then recognize the small element which is either one character or a two letter element missing
                    'Scan only one letter in the bigger elements list
                    For elementindex = 1 To 109
                        ' This is tried only when no two-letter symbol matched at this position.
                        If Len(ElementData.AtomicSymbol(elementindex)) = 1 And UCase(Mid(estr, comissipos, 1)) = UCase(ElementData.AtomicSymbol(elementindex)) Then
                            'Now scan for a number just after the found  element
                            tempv = ""
                            For abstdpos = comissipos + 1 To segmentlength
                                If IsNumeric(Mid(estr, abstdpos, 1)) = True Then
                                    tempv = tempv & Mid(estr, abstdpos, 1)
                                Else
                                    Exit For
                                End If
                            Next abstdpos

                            'Assume the exponent is 1 for no numbers found.
                            If tempv = "" Then tempv = "1"

                            atomcount = CInt(tempv)

                            'Count the exponent times of this element from start
                            totalMass = totalMass + (CDbl(ElementData.AtomicMass(elementindex)) * atomcount * qty)

                            If atomcount = 1 Then
                                'update entire input combined formula string
                                segformula = segformula & ElementData.AtomicSymbol(elementindex)
                            Else
                                'update entire input combined formula string
                                segformula = segformula & ElementData.AtomicSymbol(elementindex) & atomcount
                            End If

                            recognized = True

                            'update maximum allowable significant digits
                            seppos = InStr(1, ElementData.AtomicMass(elementindex), separator, CompareMethod.Text)
                            If seppos > 0 Then
                                decimals = Len(ElementData.AtomicMass(elementindex)) - seppos
                                If decimals < minDecimals Then
                                    minDecimals = decimals
                                End If
                            End If

                            'skip past the one letter element that was found
                            comissipos = comissipos + Len(tempv) - 1

                            Exit For
                        End If
                    Next elementindex
                End If

                ' For segments H2O and SO4, totallength is 6. At the second character of SO4, startpos
                ' is 3, which gives 5 / 6 × 100 = 83.
                progress = CInt(((startpos + comissipos) / totallength) * 100)
                StatusProgress.Value = progress
            Next comissipos
        Else
            'Case sensitive chemical formula searching.

            'Greedy pattern matching.
            'This uses the maximum size element that it possibly can not the smaller.
            For comissipos = 1 To segmentlength
                'comissipos is the start position of the current  element in the string
                recognized = False
                ' This branch uses exact matching, so characters whose case differs from the
                ' stored symbol are never recognised.
                For elementindex = 1 To 109
                    'Start scanning for 2 character atomic symbols
                    If Len(ElementData.AtomicSymbol(elementindex)) = 2 And Mid(estr, comissipos, 2) = ElementData.AtomicSymbol(elementindex) Then
                        'Now scan for a number just after the found atomic symbol
                        tempv = ""
                        For abstdpos = comissipos + 2 To segmentlength
                            If IsNumeric(Mid(estr, abstdpos, 1)) = True Then
                                tempv = tempv & Mid(estr, abstdpos, 1)
                            Else
                                Exit For
                            End If
                        Next abstdpos
                        'Assume the exponent is 1 for no numbers found.
                        If tempv = "" Then tempv = "1"

                        atomcount = CInt(tempv)

                        'Count the exponent times of this element from start
                        totalMass = totalMass + (CDbl(ElementData.AtomicMass(elementindex)) * atomcount * qty)

                        If atomcount = 1 Then
                            'update entire input combined formula string
                            segformula = segformula & ElementData.AtomicSymbol(elementindex)
                        Else
                            'update entire input combined formula string
                            segformula = segformula & ElementData.AtomicSymbol(elementindex) & atomcount
                        End If

                        'take note of one species found
                        recognized = True

                        'update maximum allowable significant digits
                        seppos = InStr(1, ElementData.AtomicMass(elementindex), separator, CompareMethod.Text)
                        If seppos > 0 Then
                            decimals = Len(ElementData.AtomicMass(elementindex)) - seppos
                            If decimals < minDecimals Then
                                minDecimals = decimals
                            End If
                        End If

                        'skip over the size of the atomic symbol and any numbers following it
                        comissipos = comissipos + 1 + Len(tempv) - 1

                        Exit For
                    End If
                Next elementindex

                'If no big matches take only one character left as the element name.
                'If double letter element can not be found take the single follow element
                '  and then there is a chance of reading a double letter element on the
                '  next loop
                If recognized = False Then
                    'Then recognize the small element which is either one character or a two letter element missing
                    'Scan only one letter in the bigger elements list
                    For elementindex = 1 To 109
                        If Len(ElementData.AtomicSymbol(elementindex)) = 1 And Mid(estr, comissipos, 1) = ElementData.AtomicSymbol(elementindex) Then
                            'Now scan for a number just after the found  element
                            tempv = ""
                            For abstdpos = comissipos + 1 To segmentlength
                                If IsNumeric(Mid(estr, abstdpos, 1)) = True Then
                                    tempv = tempv & Mid(estr, abstdpos, 1)
                                Else
                                    Exit For
                                End If
                            Next abstdpos
                            'Assume the exponent is 1 for no numbers found.
                            If tempv = "" Then tempv = "1"

                            atomcount = CInt(tempv)

                            'Count the exponent times of this element from start
                            totalMass = totalMass + (CDbl(ElementData.AtomicMass(elementindex)) * atomcount * qty)

                            If atomcount = 1 Then
                                'update entire input combined formula string
                                segformula = segformula & ElementData.AtomicSymbol(elementindex)
                            Else
                                'update entire input combined formula string
                                segformula = segformula & ElementData.AtomicSymbol(elementindex) & atomcount
                            End If


                            recognized = True

                            'update maximum allowable significant digits
                            seppos = InStr(1, ElementData.AtomicMass(elementindex), separator, CompareMethod.Text)
                            If seppos > 0 Then
                                decimals = Len(ElementData.AtomicMass(elementindex)) - seppos
                                If decimals < minDecimals Then
                                    minDecimals = decimals
                                End If
                            End If

                            'skip past the one letter element that was found
                            comissipos = comissipos + Len(tempv) - 1

                            Exit For
                        End If
                    Next elementindex
                End If


                progress = CInt(((startpos + comissipos) / totallength) * 100)
                StatusProgress.Value = progress
            Next comissipos
        End If

        ' A segment with a multiplier is shown bracketed with its count. A segment with a count of
        ' 1 is shown bare, so (OH) becomes OH.
        If qty > 1 Then
            formulaText = formulaText & "(" & segformula & ")" & CStr(qty)
        Else
            formulaText = formulaText & segformula
        End If

    End Function

    ''' <summary>
    ''' This splits the input into segments at the brackets, stores each segment with its
    ''' multiplier, then parses the segments in input order. Empty input, or input with no known
    ''' symbol, reports "No elements detected!".
    ''' </summary>
    Private Function CalculateFormula()
        'this is the main subroutine for reading the formula
        Dim izocount As Integer
        Dim bigstrlen, izo1, tempv, offset As Integer
        Dim izopos() As String
        Dim izoqty() As Integer
        ' izostart(d) is the last segment before the bracket open at depth d, so a closing
        ' bracket multiplies every segment after it, nested groups included.
        Dim izostart(100) As Integer
        Dim izodepth, izomult, izok As Integer
        ' Segments are stored from index 1 up to izocount; index 0 is never used.
        ReDim izopos(100)
        ReDim izoqty(100)
        formulaText = ""
        totalMass = 0
        ' Rounding later uses the smallest precision found, so the start value must be larger than
        ' any real one.
        minDecimals = 50
        Dim posbeg, seepos As String

        ' For Ca(OH)2 this stores "Ca" with multiplier 1 and "OH" with multiplier 2.
        For izo1 = 1 To Len(FormulaInput.Text)
            If Mid(FormulaInput.Text, izo1, 1) = "(" Or Mid(FormulaInput.Text, izo1, 1) = ")" Then
                'parentheses found first scan to see if an element preceeds the parentheses
                If Mid(FormulaInput.Text, izo1, 1) = "(" Then
                    ' Text collected before "(" becomes a segment of its own with multiplier 1.
                    If posbeg <> "" Then izocount = izocount + 1
                    If posbeg <> "" Then izopos(izocount) = posbeg
                    If posbeg <> "" Then izoqty(izocount) = 1
                    posbeg = ""
                    izodepth = izodepth + 1
                    izostart(izodepth) = izocount
                End If

                'end parenthesis found after "(" was found read for multiplier
                If Mid(FormulaInput.Text, izo1, 1) = ")" Then
                    'Start a new element here
                    If posbeg <> "" Then izocount = izocount + 1
                    If posbeg <> "" Then izopos(izocount) = posbeg
                    If posbeg <> "" Then izoqty(izocount) = 1
                    posbeg = ""
                    seepos = ""
                    'last element is a parenthesis
                    If izo1 = Len(FormulaInput.Text) And Mid(FormulaInput.Text, Len(FormulaInput.Text), 1) = ")" Then
                        izomult = 1
                    End If
                    'If last item is ) then we need to assume a 1
                    'Now scan for a number just after the found ")"
                    For tempv = izo1 + 1 To Len(FormulaInput.Text)
                        'read a number if preceeded by the number ") just after parenthesis
                        If IsNumeric(Mid(FormulaInput.Text, tempv, 1)) = True Then
                            seepos = seepos & Mid(FormulaInput.Text, tempv, 1)
                            'If last item is a number
                            If tempv = Len(FormulaInput.Text) Then
                                If seepos = "" Then
                                    izomult = 1

                                    izo1 = izo1 + Len(seepos)
                                Else
                                    izomult = CInt(seepos)
                                    ' Advancing izo1 past the digits keeps the outer loop from
                                    ' reading them as formula text.
                                    izo1 = izo1 + Len(seepos)
                                End If
                                Exit For
                            End If
                        Else
                            'if last item is not a number then default to 1
                            If seepos = "" Then
                                izomult = 1

                                izo1 = izo1 + Len(seepos)
                                Exit For
                            Else
                                izomult = CInt(seepos)
                                'add the length of izoqty to the current text seek pos
                                izo1 = izo1 + Len(seepos)
                                Exit For
                            End If
                        End If
                    Next tempv
                    For izok = izostart(izodepth) + 1 To izocount
                        izoqty(izok) = izoqty(izok) * izomult
                    Next izok
                    If izodepth > 0 Then izodepth = izodepth - 1
                End If
            Else
                ' Any character that is not a bracket, digits included, is collected into the
                ' current segment.
                posbeg = posbeg & Mid(FormulaInput.Text, izo1, 1)
            End If
            'formula doesnt end with a ")" and you need to increment izoqty.
            If izo1 = Len(FormulaInput.Text) Then
                If posbeg <> "" Then izocount = izocount + 1
                If posbeg <> "" Then izopos(izocount) = posbeg
                If posbeg <> "" Then izoqty(izocount) = 1

                posbeg = ""
            End If
        Next izo1

        'find the total characters in izopos() array
        For izo1 = 1 To izocount
            ' The total characters over all segments serve as the progress bar's denominator.
            bigstrlen = bigstrlen + Len(izopos(izo1))
        Next izo1

        For izo1 = 1 To izocount
            ' Each segment's start offset is passed in so the progress keeps rising across
            ' segments.
            ParseSegment(izopos(izo1), izoqty(izo1), offset, bigstrlen)
            offset = offset + Len(izopos(izo1))
        Next izo1

        ' A formula whose characters all went unrecognised ends here with no mass shown.
        If totalMass = 0 Then
            MassOutput.Text = ""
            formulaText = "No elements detected!"
        Else
            If SignificantDigitsItem.Checked = True Then
                ' The result is rounded to the decimal places of the least precise mass string
                ' used. If the coarsest had two decimals, the total is shown to two places.
                MassOutput.Text = CStr(Math.Round(totalMass, minDecimals))
                ' The unrounded mass is stored in both branches.
                RegistrationModule.LastMolarMass = totalMass
            Else
                MassOutput.Text = CStr(totalMass)
                RegistrationModule.LastMolarMass = totalMass
            End If
        End If


        FormulaOutput.Text = formulaText

        StatusProgress.Visible = False

    End Function

    ''' <summary>
    ''' This toggles the item and then saves both menu flags together, so neither stored flag goes
    ''' stale.
    ''' </summary>
    Private Sub SignificantDigitsItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SignificantDigitsItem.Click
        If SignificantDigitsItem.Checked = True Then
            SignificantDigitsItem.Checked = False

            If SignificantDigitsItem.Checked = False Then
                RegistrationModule.UseSignificantDigits = 0
            End If
            If SignificantDigitsItem.Checked = True Then
                RegistrationModule.UseSignificantDigits = 1
            End If
            If CaseInsensitiveItem.Checked = False Then
                RegistrationModule.CaseInsensitive = 0
            End If
            If CaseInsensitiveItem.Checked = True Then
                RegistrationModule.CaseInsensitive = 1
            End If

            ' The record is rewritten as the first five characters of the current file, then
            ' UseSignificantDigits, CaseInsensitive, ShowTrendLabels and ImagePath, all separated by
            ' commas.
            RegistrationModule.WriteLicenseFile(RegistrationModule.ReadLicenseFile().Substring(0, 5) & "," & RegistrationModule.UseSignificantDigits.ToString & "," & RegistrationModule.CaseInsensitive.ToString & "," & RegistrationModule.ShowTrendLabels.ToString & "," & RegistrationModule.ImagePath)
        Else
            If SignificantDigitsItem.Checked = False Then
                SignificantDigitsItem.Checked = True

                If SignificantDigitsItem.Checked = False Then
                    RegistrationModule.UseSignificantDigits = 0
                End If
                If SignificantDigitsItem.Checked = True Then
                    RegistrationModule.UseSignificantDigits = 1
                End If
                If CaseInsensitiveItem.Checked = False Then
                    RegistrationModule.CaseInsensitive = 0
                End If
                If CaseInsensitiveItem.Checked = True Then
                    RegistrationModule.CaseInsensitive = 1
                End If
                RegistrationModule.WriteLicenseFile(RegistrationModule.ReadLicenseFile().Substring(0, 5) & "," & RegistrationModule.UseSignificantDigits.ToString & "," & RegistrationModule.CaseInsensitive.ToString & "," & RegistrationModule.ShowTrendLabels.ToString & "," & RegistrationModule.ImagePath)
            End If
        End If
    End Sub

    ''' <summary>
    ''' This mirrors SignificantDigitsItem_Click and writes the same record layout.
    ''' </summary>
    Private Sub CaseInsensitiveItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CaseInsensitiveItem.Click
        If CaseInsensitiveItem.Checked = True Then
            CaseInsensitiveItem.Checked = False

            If SignificantDigitsItem.Checked = False Then
                RegistrationModule.UseSignificantDigits = 0
            End If
            If SignificantDigitsItem.Checked = True Then
                RegistrationModule.UseSignificantDigits = 1
            End If
            If CaseInsensitiveItem.Checked = False Then
                RegistrationModule.CaseInsensitive = 0
            End If
            If CaseInsensitiveItem.Checked = True Then
                RegistrationModule.CaseInsensitive = 1
            End If
            RegistrationModule.WriteLicenseFile(RegistrationModule.ReadLicenseFile().Substring(0, 5) & "," & RegistrationModule.UseSignificantDigits.ToString & "," & RegistrationModule.CaseInsensitive.ToString & "," & RegistrationModule.ShowTrendLabels.ToString & "," & RegistrationModule.ImagePath)

        Else
            If CaseInsensitiveItem.Checked = False Then
                CaseInsensitiveItem.Checked = True

                If SignificantDigitsItem.Checked = False Then
                    RegistrationModule.UseSignificantDigits = 0
                End If
                If SignificantDigitsItem.Checked = True Then
                    RegistrationModule.UseSignificantDigits = 1
                End If
                If CaseInsensitiveItem.Checked = False Then
                    RegistrationModule.CaseInsensitive = 0
                End If
                If CaseInsensitiveItem.Checked = True Then
                    RegistrationModule.CaseInsensitive = 1
                End If
                RegistrationModule.WriteLicenseFile(RegistrationModule.ReadLicenseFile().Substring(0, 5) & "," & RegistrationModule.UseSignificantDigits.ToString & "," & RegistrationModule.CaseInsensitive.ToString & "," & RegistrationModule.ShowTrendLabels.ToString & "," & RegistrationModule.ImagePath)
            End If
        End If

    End Sub

    Private Sub HelpItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles HelpItem.Click
        RegistrationModule.OpenHelpFile()
    End Sub
    Private Sub AboutItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles AboutItem.Click
        ' The dialog is modal, so it is disposed once the user closes it.
        Dim aboutDialog As New AboutForm
        aboutDialog.ShowDialog()
        'This is the correct way to dispose of it.
        aboutDialog.Dispose()
    End Sub

End Class
