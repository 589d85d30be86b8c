' Parses a chemical formula typed into InputBox, adds up its molar mass and reports each element's
' weight percentage in OutputBox. CalculateFormula splits the text at brackets into flat segments,
' each with a combined multiplier. ProcessSegment matches element symbols in each segment against
' the AtomicSymbol and AtomicMass tables and feeds AddElement. SortElements then orders the
' collected entries by mass share before the report is built. totalMass, minDecimals, resultText
' and elements are form-level state that CalculateFormula resets at the start of each run.
' DisplayPicture is drawn by RenderDisplay into bitmaps taken from the main form, so LoadImages
' must run before any render. Mouse down and up on two regions of the picture act as Clear and
' Calculate buttons.
Imports System.Windows.Forms.Application
Imports System.Drawing.Imaging

Public Class WeightFractionForm

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

#Region "Declarations"
    ''' <summary>
    ''' White-to-white color key: white pixels of each overlay are drawn transparent, so the layer
    ''' underneath shows through.
    ''' </summary>
    Dim colorKeyAttributes As ImageAttributes

    Dim displayGraphics As System.Drawing.Graphics

    Dim bufferGraphics As System.Drawing.Graphics

    ''' <summary>
    ''' Bitmap shown in DisplayPicture. It is taken from the main form rather than created here, so
    ''' ReleaseImages leaves it alone.
    ''' </summary>
    Dim displayBitmap As System.Drawing.Bitmap

    ''' <summary>
    ''' Off-screen bitmap, also from the main form, where each frame is composed before it is copied
    ''' to displayBitmap in one step.
    ''' </summary>
    Dim bufferBitmap As System.Drawing.Bitmap

    ''' <summary>
    ''' Drawn first on every render, so it wipes out whatever the previous frame showed.
    ''' </summary>
    Dim backgroundBitmap As System.Drawing.Bitmap

    Dim fractionBitmap As System.Drawing.Bitmap

    Dim calcPressBitmap As System.Drawing.Bitmap

    Dim clearPressBitmap As System.Drawing.Bitmap

    Dim drawRect As Rectangle

    ''' <summary>
    ''' Smallest count of digits after the decimal separator among the atomic masses used in the
    ''' last calculation.
    ''' </summary>
    Dim minDecimals As Integer

    ''' <summary>
    ''' Sum of atom mass × atom count × bracket multiplier over all matched symbols. It is still
    ''' zero after a run when nothing matched.
    ''' </summary>
    Dim totalMass As Double

    ''' <summary>
    ''' ProcessSegment builds this up as the echoed input, and CalculateFormula then wraps it into
    ''' the full report.
    ''' </summary>
    Dim resultText As String

    ''' <summary>
    ''' 0 means no button, 1 Clear, 2 Calculate. It is set on mouse down and consumed on mouse up.
    ''' </summary>
    Dim pressedButton As Integer

    ''' <summary>
    ''' One entry per distinct symbol. Each calculation resets it to a single empty slot.
    ''' </summary>
    Dim elements() As ElementEntry

#End Region

    ''' <summary>
    ''' Must run before RenderDisplay. It sets the color key and fetches the shared bitmaps and the
    ''' three overlay images that every render draws from.
    ''' </summary>
    Public Function LoadImages() As Object

        colorKeyAttributes = New ImageAttributes
        colorKeyAttributes.SetColorKey(Drawing.Color.White, Drawing.Color.White)

        displayBitmap = StartupModule._mainForm.objDisplayBitmap

        bufferBitmap = StartupModule._mainForm.objScreenBackBitmap
        backgroundBitmap = StartupModule._mainForm.objStaticBackground

        ' The overlays are PNG resources embedded in this assembly, looked up by assembly name
        ' followed by the file name.
        fractionBitmap = New Bitmap(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream(System.Reflection.Assembly.GetExecutingAssembly.GetName.Name + ".z9_CalcFraction.PNG"))
        calcPressBitmap = New Bitmap(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream(System.Reflection.Assembly.GetExecutingAssembly.GetName.Name + ".z3_Calc_Press.PNG"))
        clearPressBitmap = New Bitmap(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream(System.Reflection.Assembly.GetExecutingAssembly.GetName.Name + ".z3_Clear_Press.PNG"))

    End Function

    ''' <summary>
    ''' Composes a full frame from scratch on each call and copies it onto displayBitmap, which it
    ''' returns. The layers are the background, then the color-keyed fraction overlay, then a
    ''' pressed-button image for each flag that is set. Both flags false gives the idle look.
    ''' </summary>
    Public Function RenderDisplay(ByVal clearPressed As Boolean, ByVal calcPressed As Boolean) As Image

        bufferGraphics = System.Drawing.Graphics.FromImage(bufferBitmap)
        displayGraphics = System.Drawing.Graphics.FromImage(displayBitmap)

        bufferGraphics.DrawImage(backgroundBitmap, 0, 0)

        drawRect.X = 0
        drawRect.Y = 0
        drawRect.Width = fractionBitmap.Width
        drawRect.Height = fractionBitmap.Height

        ' Drawn at 0,0 at its own pixel size through the color key, so its white areas stay
        ' transparent.
        bufferGraphics.DrawImage(fractionBitmap, drawRect, 0, 0, drawRect.Width, drawRect.Height, GraphicsUnit.Pixel, colorKeyAttributes)

        If clearPressed Then
            ' The pressed Clear image sits over the Clear area that DisplayPicture_MouseDown
            ' hit-tests.
            drawRect.X = 67
            drawRect.Y = 157
            drawRect.Width = clearPressBitmap.Width
            drawRect.Height = clearPressBitmap.Height
            bufferGraphics.DrawImage(clearPressBitmap, drawRect, 0, 0, drawRect.Width, drawRect.Height, GraphicsUnit.Pixel, colorKeyAttributes)
        End If

        If calcPressed Then
            ' The pressed Calculate image sits over the Calculate area that
            ' DisplayPicture_MouseDown hit-tests.
            drawRect.X = 153
            drawRect.Y = 157
            drawRect.Width = calcPressBitmap.Width
            drawRect.Height = calcPressBitmap.Height
            bufferGraphics.DrawImage(calcPressBitmap, drawRect, 0, 0, drawRect.Width, drawRect.Height, GraphicsUnit.Pixel, colorKeyAttributes)
        End If

        ' The visible bitmap is updated by this single copy, after the frame is complete in the
        ' buffer.
        displayGraphics.DrawImage(bufferBitmap, 0, 0)
        ' Both Graphics objects are created on each call and disposed here. The fields keep the
        ' disposed objects until the next render replaces them.
        bufferGraphics.Dispose()
        displayGraphics.Dispose()

        Return displayBitmap

    End Function

    ''' <summary>
    ''' Disposes only what LoadImages created: the color key and the three overlays. The display,
    ''' buffer and background bitmaps come from the main form and are left intact. LoadImages must
    ''' run again before RenderDisplay can be used.
    ''' </summary>
    Public Function ReleaseImages() As Object
        colorKeyAttributes.Dispose()
        colorKeyAttributes = Nothing
        fractionBitmap.Dispose()
        clearPressBitmap.Dispose()
        calcPressBitmap.Dispose()
        ' Resets the rectangle to all zeros.
        drawRect = Nothing
        displayGraphics = Nothing
        bufferGraphics = Nothing
        ' Forces a collection at once, so the memory of the disposed images is reclaimed now
        ' rather than later.
        GC.Collect()
    End Function

    ''' <summary>
    ''' Order matters here. The toolbar icon is added to the image list before its index is
    ''' assigned, and LoadImages runs before the first RenderDisplay draws the idle frame.
    ''' </summary>
    Private Sub WeightFractionForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' When StatusCode is 17, InputBox keeps its designer length limit. Otherwise input is
        ' capped at 6 characters.
        If StatusCode = 17 Then
        Else
            InputBox.MaxLength = 6
        End If
        ' The icon becomes entry 0 of the image list, which toolbar button 0 then points to.
        ToolImages.Images.Add(LoadIcon("icon2"))
        MainToolbar.Buttons(0).ImageIndex = 0
        LoadImages()
        If SoftInputPanel.Enabled Then

        Else
            SoftInputPanel.Enabled = True
        End If
        DisplayPicture.Image = RenderDisplay(False, False)
        ' Only the values 0 and 1 change the check mark. Any other stored value leaves the menu
        ' item as designed.
        If CaseInsensitive = 0 Then CaseInsensitiveItem.Checked = False
        If CaseInsensitive = 1 Then CaseInsensitiveItem.Checked = True
        ValidateRegistration()
    End Sub

    Private Sub MainToolbar_ButtonClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ToolBarButtonClickEventArgs) Handles MainToolbar.ButtonClick
        If e.Button Is CloseButton Then
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Runs however the form is closed, including the toolbar Close button. It frees the overlay
    ''' images and shows the main form again.
    ''' </summary>
    Private Sub WeightFractionForm_Closing(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        ReleaseImages()
        _mainForm.Visible = True
    End Sub

    ''' <summary>
    ''' Hit-tests picture coordinates against two fixed rectangles: x 64–145 for Clear and x 156–230
    ''' for Calculate, both at y 160–180. A press is only remembered and drawn here; the action
    ''' waits for MouseUp. For example, a press at 100,170 sets pressedButton to 1 and draws the
    ''' pressed Clear image.
    ''' </summary>
    Private Sub DisplayPicture_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DisplayPicture.MouseDown
        If e.X >= 64 And e.X <= 145 And e.Y >= 160 And e.Y <= 180 Then
            pressedButton = 1
            DisplayPicture.Image = RenderDisplay(True, False)
            ' DoEvents lets the picture box repaint with the pressed image before the handler
            ' returns.
            DoEvents()
        End If
        If e.X >= 156 And e.X <= 230 And e.Y >= 160 And e.Y <= 180 Then
            pressedButton = 2
            DisplayPicture.Image = RenderDisplay(False, True)
            DoEvents()
        End If
    End Sub

    ''' <summary>
    ''' Acts on whatever pressedButton holds, wherever the pointer is released, then resets it to 0
    ''' so that a stray MouseUp does nothing. Clear empties InputBox. Calculate redraws the idle
    ''' frame first and only then runs CalculateFormula.
    ''' </summary>
    Private Sub DisplayPicture_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DisplayPicture.MouseUp
        If pressedButton = 1 Then
            DoEvents()
            DisplayPicture.Image = RenderDisplay(False, False)
            InputBox.Text = ""
            pressedButton = 0
        End If

        If pressedButton = 2 Then
            DoEvents()
            DisplayPicture.Image = RenderDisplay(False, False)
            CalculateFormula()
            pressedButton = 0
        End If
    End Sub

    ''' <summary>
    ''' Scans one bracket-free segment from left to right. Each element symbol it finds, together
    ''' with any digits after it as the atom count, is added to totalMass and to elements, scaled by
    ''' multiplier. offset and totalLength place this segment within the whole input, so the
    ''' progress bar runs from 0 to 100 across all segments. The echoed segment goes into
    ''' resultText. The two branches differ only in that the checked branch compares symbols in
    ''' upper case.
    ''' </summary>
    Private Function ProcessSegment(ByVal segment As String, ByVal multiplier As Integer, ByVal offset As Integer, ByVal totalLength As Integer)


        ProgressIndicator.Value = 0
        If ProgressIndicator.Visible Then
        Else
            ProgressIndicator.Visible = True
        End If

        ' Decimal separator of the current locale, used to count the digits after the point in the
        ' AtomicMass strings.
        Dim separator As String = GetLocaleSeparator()

        'Formula length
        Dim segmentLength As Integer
        'Loop counter
        Dim position As Integer
        'Boolean
        Dim found As Boolean
        'Digit position
        Dim digitPos As Integer
        'Element index
        Dim elementIndex As Integer
        'Integer Parse
        Dim atomCount As Integer
        'No. of digits after the decimal point
        Dim decimals As Integer
        'Temp String for integer analysis
        Dim digits As String
        Dim segmentText As String
        Dim progress As Integer

        segmentLength = Len(segment)

        ' Case-insensitive branch. Because two-letter symbols are tried first, input such as CO is
        ' read here as Co.
        If CaseInsensitiveItem.Checked Then
            For position = 1 To segmentLength

                found = False

                ' Two-letter symbols are tried before one-letter ones, so Cl is read as one symbol
                ' rather than C followed by l.
                For elementIndex = 1 To 109
                    'For extended table support, need to be 109
                    If Len(AtomicSymbol(elementIndex)) = 2 And UCase(Mid(segment, position, 2)) = UCase(AtomicSymbol(elementIndex)) Then

                        digits = ""

                        ' Collects the unbroken run of digits right after the symbol; the first
                        ' non-digit ends it.
                        For digitPos = position + 2 To segmentLength

                            If IsNumeric(Mid(segment, digitPos, 1)) = True Then
                                digits = digits + Mid(segment, digitPos, 1)
                            Else
                                Exit For
                            End If

                        Next digitPos

                        ' No digits means one atom.
                        If digits = "" Then digits = "1"

                        atomCount = CInt(digits)

                        ' Example: a mass of 12.011 with digits 3 and multiplier 2 adds 72.066.
                        totalMass += CType(AtomicMass(elementIndex), Double) * atomCount * multiplier 'Multiply by Brackets

                        If atomCount = 1 Then
                            segmentText += AtomicSymbol(elementIndex)
                        Else
                            segmentText += AtomicSymbol(elementIndex) & atomCount
                        End If


                        'Gotta send the brackets over here too :(
                        AddElement(AtomicSymbol(elementIndex), (atomCount * multiplier), CType(AtomicMass(elementIndex), Double))

                        found = True

                        ' InStr gives the 1-based position of the separator, and length minus that
                        ' position is the digit count after it. For example, 12.011 gives 6 − 3 =
                        ' 3.
                        decimals = InStr(1, AtomicMass(elementIndex), separator, CompareMethod.Text)

                        If decimals > 0 Then

                            decimals = Len(AtomicMass(elementIndex)) - decimals

                            If decimals < minDecimals Then
                                minDecimals = decimals
                            End If

                        End If

                        ' With digits defaulted to 1, this moves one extra place and the For step
                        ' adds another, so a bare two-letter symbol is passed over whole.
                        position += 1 + Len(digits) - 1

                        Exit For

                    End If

                Next

                ' Reached only when no two-letter symbol starts at this position.
                If found = False Then

                    For elementIndex = 1 To 109
                        'For extended table support, need to be 109
                        If Len(AtomicSymbol(elementIndex)) = 1 And UCase(Mid(segment, position, 1)) = UCase(AtomicSymbol(elementIndex)) Then

                            digits = ""

                            For digitPos = position + 1 To segmentLength

                                If IsNumeric(Mid(segment, digitPos, 1)) = True Then
                                    digits = digits + Mid(segment, digitPos, 1)
                                Else
                                    Exit For
                                End If

                            Next digitPos

                            If digits = "" Then digits = "1"

                            atomCount = CInt(digits)

                            totalMass += CType(AtomicMass(elementIndex), Double) * atomCount * multiplier 'Multiply by Brackets

                            If atomCount = 1 Then
                                segmentText += AtomicSymbol(elementIndex)
                            Else
                                segmentText += AtomicSymbol(elementIndex) & atomCount
                            End If


                            'Gotta send the brackets over here too :(
                            AddElement(AtomicSymbol(elementIndex), (atomCount * multiplier), CType(AtomicMass(elementIndex), Double))

                            found = True

                            decimals = InStr(1, AtomicMass(elementIndex), separator, CompareMethod.Text)

                            If decimals > 0 Then

                                decimals = Len(AtomicMass(elementIndex)) - decimals

                                If decimals < minDecimals Then
                                    minDecimals = decimals
                                End If

                            End If

                            ' A bare one-letter symbol adds 0 here and leaves the For step to move
                            ' past it. Characters that match no symbol, digits included, are
                            ' passed over without effect.
                            position += Len(digits) - 1

                            Exit For

                        End If

                    Next

                End If

                ' Progress over the whole input. For example, offset 3, position 2 and totalLength
                ' 10 give 50.
                progress = CType((offset + position) / totalLength * 100, Integer)
                ProgressIndicator.Value = progress

            Next position
        Else
            'This is the new calculation for element mass.

            For position = 1 To segmentLength

                ' Same scan as the branch above but with exact-case comparison, so CO is read as C
                ' followed by O.
                found = False


                '2 Step comes first

                For elementIndex = 1 To 109
                    'For extended table support, need to be 109
                    If Len(AtomicSymbol(elementIndex)) = 2 And Mid(segment, position, 2) = AtomicSymbol(elementIndex) Then

                        digits = ""

                        For digitPos = position + 2 To segmentLength

                            If IsNumeric(Mid(segment, digitPos, 1)) = True Then
                                digits = digits + Mid(segment, digitPos, 1)
                            Else
                                Exit For
                            End If

                        Next digitPos

                        If digits = "" Then digits = "1"

                        atomCount = CInt(digits)

                        totalMass += CType(AtomicMass(elementIndex), Double) * atomCount * multiplier 'Multiply by Brackets

                        If atomCount = 1 Then
                            segmentText += AtomicSymbol(elementIndex)
                        Else
                            segmentText += AtomicSymbol(elementIndex) & atomCount
                        End If


                        'Gotta send the brackets over here too :(
                        AddElement(AtomicSymbol(elementIndex), (atomCount * multiplier), CType(AtomicMass(elementIndex), Double))

                        found = True

                        decimals = InStr(1, AtomicMass(elementIndex), separator, CompareMethod.Text)

                        If decimals > 0 Then

                            decimals = Len(AtomicMass(elementIndex)) - decimals

                            If decimals < minDecimals Then
                                minDecimals = decimals
                            End If

                        End If

                        position += 1 + Len(digits) - 1

                        Exit For

                    End If

                Next

                If found = False Then

                    For elementIndex = 1 To 109
                        'For extended table support, need to be 109
                        If Len(AtomicSymbol(elementIndex)) = 1 And Mid(segment, position, 1) = AtomicSymbol(elementIndex) Then

                            digits = ""

                            For digitPos = position + 1 To segmentLength

                                If IsNumeric(Mid(segment, digitPos, 1)) = True Then
                                    digits = digits + Mid(segment, digitPos, 1)
                                Else
                                    Exit For
                                End If

                            Next digitPos

                            If digits = "" Then digits = "1"

                            atomCount = CInt(digits)

                            totalMass += CType(AtomicMass(elementIndex), Double) * atomCount * multiplier 'Multiply by Brackets

                            If atomCount = 1 Then
                                segmentText += AtomicSymbol(elementIndex)
                            Else
                                segmentText += AtomicSymbol(elementIndex) & atomCount
                            End If

                            'Gotta send the brackets over here too :(
                            AddElement(AtomicSymbol(elementIndex), (atomCount * multiplier), CType(AtomicMass(elementIndex), Double))

                            found = True

                            decimals = InStr(1, AtomicMass(elementIndex), separator, CompareMethod.Text)

                            If decimals > 0 Then

                                decimals = Len(AtomicMass(elementIndex)) - decimals

                                If decimals < minDecimals Then
                                    minDecimals = decimals
                                End If

                            End If

                            position += Len(digits) - 1

                            Exit For

                        End If

                    Next

                End If

                progress = CType((offset + position) / totalLength * 100, Integer)
                ProgressIndicator.Value = progress

            Next position

        End If

        ' multiplier is the combined factor of all enclosing brackets, so the echo shows that
        ' product rather than the digits typed.
        If multiplier > 1 Then
            resultText += "(" & segmentText & ")" & CStr(multiplier)
        Else
            resultText += segmentText
        End If

    End Function

    ''' <summary>
    ''' Splits the input at brackets into flat segments, each with a multiplier, then processes them
    ''' in order. Each ")" applies its count to every segment since its own "(", nested groups
    ''' included.
    ''' </summary>
    Private Function CalculateFormula()

        Dim segmentCount As Integer

        Dim index As Integer
        Dim digitPos As Integer
        Dim totalLength As Integer
        Dim offset As Integer

        ' Index 0 is never filled. Segments 1 to 100 fit, and each starts with a multiplier of 1.
        Dim segments(100) As String
        Dim multipliers(100) As Integer
        ' groupStart(d) is the last segment before the "(" open at depth d.
        Dim groupStart(100) As Integer
        Dim depth, multiplier, k As Integer

        ' Clears the state that ProcessSegment and AddElement add to, so each run starts fresh.
        resultText = ""
        totalMass = 0
        ' 50 sits above any real decimal count, so the first mass read lowers it.
        minDecimals = 50
        ' One empty entry, which AddElement fills before it grows the array.
        ReDim elements(0)


        Dim position As Integer
        Dim current As String
        Dim digits As String


        'Run through to find all the brackets and their integers

        For position = 1 To Len(InputBox.Text)

            If Mid(InputBox.Text, position, 1) = "(" Or Mid(InputBox.Text, position, 1) = ")" Then

                If Mid(InputBox.Text, position, 1) = "(" Then
                    ' Text gathered before a bracket becomes its own segment with multiplier 1. An
                    ' empty run, such as the gap between two brackets, adds no segment.
                    If current = "" Then
                    Else
                        segmentCount += 1
                    End If
                    If current = "" Then
                    Else
                        segments(segmentCount) = current
                    End If
                    If current = "" Then
                    Else
                        multipliers(segmentCount) = 1
                    End If
                    current = ""
                    depth += 1
                    ' Records how many segments exist before this group, so the matching ")"
                    ' multiplies only the segments after it.
                    groupStart(depth) = segmentCount
                End If


                If Mid(InputBox.Text, position, 1) = ")" Then
                    If current = "" Then
                    Else
                        segmentCount += 1
                    End If
                    If current = "" Then
                    Else
                        segments(segmentCount) = current
                        multipliers(segmentCount) = 1
                    End If
                    current = ""
                    digits = ""
                    ' A ")" at the very end has no digits to read, so its count is 1.
                    If position = Len(InputBox.Text) And Mid(InputBox.Text, Len(InputBox.Text), 1) = ")" Then
                        multiplier = 1
                    End If

                    ' Reads the digits after ")" as the group count and moves position past them,
                    ' so they do not join the next segment. Example: Ca((OH)2)3 gives OH a
                    ' multiplier of 2 at the inner ")" and 6 at the outer one, while Ca stays at
                    ' 1.
                    For digitPos = position + 1 To Len(InputBox.Text)
                        If IsNumeric(Mid(InputBox.Text, digitPos, 1)) = True Then

                            digits += Mid(InputBox.Text, digitPos, 1)

                            ' Digits that run to the end of the text also end the read.
                            If digitPos = Len(InputBox.Text) Then
                                If digits = "" Then
                                    multiplier = 1
                                    position = position + Len(digits)
                                    Exit For
                                Else
                                    multiplier = CInt(digits)
                                    position = position + Len(digits)
                                    Exit For
                                End If
                            End If

                        Else

                            If digits = "" Then
                                multiplier = 1
                                position = position + Len(digits)
                                Exit For
                            Else
                                multiplier = CInt(digits)
                                position = position + Len(digits)
                                Exit For
                            End If

                        End If
                    Next
                    ' Applies the count to every segment since the matching "(", including
                    ' segments of groups that closed inside it.
                    For k = groupStart(depth) + 1 To segmentCount
                        multipliers(k) = multipliers(k) * multiplier
                    Next
                    ' A ")" with no open "(" leaves depth at 0. groupStart(0) is always 0, so that
                    ' count applies to every segment so far.
                    If depth > 0 Then depth -= 1

                End If

            Else

                current = current & Mid(InputBox.Text, position, 1)

            End If

            ' At the end of the text, any remaining run of characters becomes the last segment.
            If position = Len(InputBox.Text) Then

                If current = "" Then
                Else
                    segmentCount += 1
                End If
                If current = "" Then
                Else
                    segments(segmentCount) = current
                End If
                If current = "" Then
                Else
                    multipliers(segmentCount) = 1
                End If
                current = ""

            End If

        Next position



        'We now have an array of all the regions to process, so loop through them!

        For index = 1 To segmentCount

            ' Total character count of all segments, used as the denominator for the progress bar.
            totalLength = totalLength + Len(segments(index))

        Next index

        For index = 1 To segmentCount

            'This now calls the remaining sub-routines.
            ProcessSegment(segments(index), multipliers(index), offset, totalLength)

            ' offset is where the next segment starts within that total.
            offset = offset + Len(segments(index))

        Next index


        ' A zero total means no symbol matched anywhere in the input.
        If totalMass = 0 Then
            resultText = "No elements detected!"
        Else
            ' Sorted first, so both the summary line and the table list the largest mass share
            ' first.
            SortElements()


            'Sort through All results and add them to resultText

            resultText = "Input As: " & resultText & vbCr & vbLf
            resultText += "Elemental: "

            ' Summary line: each symbol followed by its total count, with the count left out when
            ' it is 1.
            For index = 0 To elements.GetUpperBound(0)
                resultText += elements(index).Symbol
                If elements(index).Count = 1 Then
                Else
                    resultText += elements(index).Count.ToString
                End If
            Next
            resultText += vbCr & vbLf & "Total Mass: " & totalMass.ToString & " g/mol"
            resultText += vbCr & vbLf & "-------------------------------" & vbCr & vbLf

            For index = 0 To elements.GetUpperBound(0)

                resultText += PadText(elements(index).Symbol, 3)
                resultText += PadText(elements(index).Count.ToString, 5)
                ' Weight percent is molar mass × count ÷ totalMass × 100, rounded to 2 places. For
                ' example, 12 × 2 ÷ 60 gives 40.
                resultText = resultText & PadText(Math.Round(elements(index).MolarMass * elements(index).Count / totalMass * 100, 2).ToString, 6) & "% wt."

                ' No line break is added after the last row.
                If index = elements.GetUpperBound(0) Then

                Else
                    resultText += vbCrLf
                End If

            Next

        End If

        'Pass new results


        OutputBox.Text = resultText
        ' Hidden again once the report is written; ProcessSegment shows it at the start of each
        ' segment.
        ProgressIndicator.Visible = False

    End Function


    ''' <summary>
    ''' Merges one match into elements. An existing symbol has its count increased, and a new symbol
    ''' is appended with its molar mass. The first symbol of a run fills the empty slot 0 left by
    ''' CalculateFormula, because that slot's unset Symbol compares equal to an empty string.
    ''' </summary>
    Private Function AddElement(ByVal symbol As String, ByVal atomCount As Integer, ByVal molarMass As Double)

        Dim startIndex As Integer = 0
        Dim found As Boolean

        Dim index As Integer

        For index = startIndex To elements.GetUpperBound(0)

            If symbol = elements(index).Symbol Then

                found = True

                Exit For

            End If

        Next

        If found = False And elements(0).Symbol <> "" Then
            ReDim Preserve elements(elements.GetUpperBound(0) + 1)
        End If

        ' On a repeated symbol only Count grows, and MolarMass keeps the value from the first
        ' match.
        If found = True Then

            elements(index).Symbol = symbol
            elements(index).Count += atomCount

        Else

            elements(elements.GetUpperBound(0)).Symbol = symbol
            elements(elements.GetUpperBound(0)).Count = atomCount
            elements(elements.GetUpperBound(0)).MolarMass = molarMass

        End If

    End Function

    ''' <summary>
    ''' Left-aligns text in a column of width characters. Text that is already that long or longer
    ''' gets one trailing space so the columns stay apart. For example, Cl at width 3 gives Cl plus
    ''' one space, and 12345 at width 5 gives 12345 plus one space.
    ''' </summary>
    Private Function PadText(ByVal text As String, ByVal width As Integer) As String

        If text.Length >= width Then
            PadText = text & " "
        Else
            Dim index As Integer
            For index = 1 To width - text.Length
                text += " "
            Next
            PadText = text
        End If

    End Function

    ''' <summary>
    ''' Orders elements by mass share, largest first. Each entry is packed into a text key that
    ''' starts with its share, the keys are sorted, and they are unpacked starting from the end.
    ''' </summary>
    Private Sub SortElements()

        'This will sort the array of structure variables.

        Dim keys(elements.GetUpperBound(0)) As String
        Dim index As Integer

        For index = 0 To elements.GetUpperBound(0)
            ' The key layout is share|symbol|count|mass. The share comes first so it decides the
            ' order, and equal shares fall back to the symbol text.
            keys(index) = (elements(index).MolarMass * elements(index).Count / totalMass).ToString & "|" & elements(index).Symbol & "|" & elements(index).Count & "|" & elements(index).MolarMass
        Next

        ' Sorts the keys as strings, so the order follows the text of the share rather than its
        ' numeric value.
        Array.Sort(keys)

        Dim parts() As String
        Dim ch() As Char
        ReDim ch(0)
        ch(0) = CChar("|")
        Dim position As Integer
        For position = 0 To elements.GetUpperBound(0)
            ' Reading from the last key fills position 0 with the highest share.
            parts = keys(elements.GetUpperBound(0) - position).Split(ch)
            elements(position).Symbol = parts(1)
            elements(position).Count = CInt(parts(2))
            ' CDbl parses the mass text written by ToString above, using the same culture.
            elements(position).MolarMass = CDbl(parts(3))
        Next

    End Sub

    ''' <summary>
    ''' Toggles case-insensitive matching and saves it at once. CaseInsensitive holds the state: 1
    ''' checked, 0 unchecked.
    ''' </summary>
    Private Sub CaseInsensitiveItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CaseInsensitiveItem.Click
        ' A checked item becomes unchecked here, so this branch always stores 0 and the other
        ' branch always stores 1.
        If CaseInsensitiveItem.Checked Then
            CaseInsensitiveItem.Checked = False
            If CaseInsensitiveItem.Checked Then

            Else
                CaseInsensitive = 0
            End If
            If CaseInsensitiveItem.Checked Then
                CaseInsensitive = 1
            End If
            ' The first 5 characters of the stored record are kept and the rest is rewritten, with
            ' CaseInsensitive as the third field. The record must be at least 5 characters long.
            WriteLicenseFile(ReadLicenseFile().Substring(0, 5) & "," & UseSignificantDigits.ToString & "," & CaseInsensitive.ToString & "," & ShowTrendLabels.ToString & "," & ImagePath)
        ElseIf CaseInsensitiveItem.Checked = False Then
            CaseInsensitiveItem.Checked = True
            If CaseInsensitiveItem.Checked Then

            Else
                CaseInsensitive = 0
            End If
            If CaseInsensitiveItem.Checked Then
                CaseInsensitive = 1
            End If
            WriteLicenseFile(ReadLicenseFile().Substring(0, 5) & "," & UseSignificantDigits.ToString & "," & CaseInsensitive.ToString & "," & ShowTrendLabels.ToString & "," & ImagePath)
        End If
    End Sub

    Private Sub HelpItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HelpItem.Click
        OpenHelpFile()
    End Sub

    Private Sub AboutItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AboutItem.Click
        ' The dialog is modal. It is disposed after ShowDialog returns because closing a dialog
        ' shown this way does not dispose it.
        Dim aboutDialog As New AboutForm
        aboutDialog.ShowDialog()
        aboutDialog.Dispose()
    End Sub

    ''' <summary>
    ''' Count is the total number of atoms across all segments with bracket factors applied, and
    ''' MolarMass is the mass of one atom.
    ''' </summary>
    Private Structure ElementEntry
        Public Symbol As String
        Public Count As Integer
        Public MolarMass As Double
    End Structure

End Class
