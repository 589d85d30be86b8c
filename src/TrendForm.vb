''' <summary>
''' Plots one chosen element property against atomic number over a picked range and shows a clicked
''' point's name, number and value. LoadImages must run before RenderPlot; it borrows three bitmaps
''' from the main form and loads the overlay images from embedded resources. RenderPlot builds each
''' frame on b2 and copies it onto b, which it returns. DrawGraph fills the shared arrays fValue,
''' fNumber, lX and lY, sets lNum and bDraw, and ClearGraph empties them. The mouse handlers pass a
''' button press from MouseDown to MouseUp through iActive, and Closing calls ReleaseResources
''' before showing the main form again.
''' </summary>
Public Class TrendForm

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' Set in LoadImages to key out pure white, so white pixels of each overlay let the layer
    ''' beneath show through.
    ''' </summary>
    Dim ia As System.Drawing.Imaging.ImageAttributes
    Dim g As System.Drawing.Graphics
    Dim g1 As System.Drawing.Graphics
    Dim b As Bitmap
    Dim b2 As Bitmap
    Dim b3 As Bitmap
    Dim bPlotPress As Bitmap
    Dim bClearPress As Bitmap
    Dim bPlotBack As Bitmap
    Dim Z As Rectangle
    Dim frpen As New Pen(Color.Black)
    Dim fr As New SolidBrush(Color.LightGreen)
    Dim fr2 As New SolidBrush(Color.Blue)
    Dim fsR As New Font("Arial Narrow", 11, FontStyle.Regular)
    ''' <summary>
    ''' The four arrays share slots 1 to lNum, one per plotted point in rising atomic number, and
    ''' slot 0 stays zero; lX and lY hold pixel positions in PlotBox.
    ''' </summary>
    Dim fValue(109) As Double
    Dim fNumber(109) As Double
    Dim lX(109) As Integer
    Dim lY(109) As Integer
    Dim lNum As Integer
    Dim strName As String
    Dim strValue As String
    Dim strNumber As String
    Dim bDraw As Boolean
    ''' <summary>
    ''' 0 means no button is held, 1 means Plot is held and 2 means Clear is held, set on MouseDown
    ''' and acted on at MouseUp.
    ''' </summary>
    Dim iActive As Integer


    ''' <summary>
    ''' Declared as a Function but returns Nothing; each resource name is the assembly name followed
    ''' by the file name.
    ''' </summary>
    Public Function LoadImages() As Object
        ia = New System.Drawing.Imaging.ImageAttributes()
        ia.SetColorKey(System.Drawing.Color.White, System.Drawing.Color.White)
        b = StartupModule._mainForm.objDisplayBitmap
        b2 = StartupModule._mainForm.objScreenBackBitmap
        b3 = StartupModule._mainForm.objStaticBackground
        bPlotPress = New Bitmap(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream(System.Reflection.Assembly.GetExecutingAssembly.GetName.Name & ".z4_Plot_Press.PNG"))
        bClearPress = New Bitmap(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream(System.Reflection.Assembly.GetExecutingAssembly.GetName.Name & ".z4_Clear_Press.PNG"))
        bPlotBack = New Bitmap(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream(System.Reflection.Assembly.GetExecutingAssembly.GetName.Name & ".z4_PlotBack.PNG"))
    End Function

    Public Function RenderPlot(ByVal bPlotPressed As Boolean, ByVal bClearPressed As Boolean) As System.Drawing.Image
        g1 = Graphics.FromImage(b2)
        g = Graphics.FromImage(b)
        ' Copying the static background first wipes the previous frame, so old points and
        ' pressed-button images vanish on every call.
        g1.DrawImage(b3, 0, 0)
        Z.X = 0
        Z.Y = 182
        Z.Width = bPlotBack.Width
        Z.Height = bPlotBack.Height
        g1.DrawImage(bPlotBack, Z, 0, 0, Z.Width, Z.Height, GraphicsUnit.Pixel, ia)

     
        ' The pressed image lands on the same area that MouseDown tests for the Plot button, x 185
        ' to 234 and y 201 to 221.
        If bPlotPressed = True Then
            Z.X = 186
            Z.Y = 201
            Z.Width = bPlotPress.Width
            Z.Height = bPlotPress.Height
            g1.DrawImage(bPlotPress, Z, 0, 0, Z.Width, Z.Height, GraphicsUnit.Pixel, ia)
        End If

        If bClearPressed = True Then
            Z.X = 186
            Z.Y = 223
            Z.Width = bClearPress.Width
            Z.Height = bClearPress.Height
            g1.DrawImage(bClearPress, Z, 0, 0, Z.Width, Z.Height, GraphicsUnit.Pixel, ia)
        End If

        g1.DrawRectangle(frpen, 1, 1, 237, 198)
        g1.DrawRectangle(frpen, 1, 246, 237, 20)
        g1.DrawRectangle(frpen, 89, 246, 46, 20)

        '****************************************************
        Dim lXT As Integer
        Dim lYT As Integer
        Dim iPoint As Integer

        'draw scale
        If bDraw = True And bClearPressed = False And bPlotPressed = False Then
            For iPoint = 1 To lNum
                g1.DrawEllipse(frpen, lX(iPoint) - 3, lY(iPoint) - 3, 6, 6)
                g1.FillEllipse(fr, lX(iPoint) - 2, lY(iPoint) - 2, 4, 4)

                ' Labels follow the menu item's state at render time, so toggling it only shows on
                ' the next render.
                If LabelsMenuItem.Checked = True Then
                    ' fNumber holds the atomic number, which indexes AtomicSymbol.
                    g1.DrawString(ElementData.AtomicSymbol(CInt(fNumber(iPoint))), fsR, fr2, lX(iPoint) + 5, lY(iPoint) - 7)
                End If

                ' The first point has no predecessor; lXT and lYT carry the previous point so each
                ' point joins the next in atomic-number order.
                If iPoint = 1 Then
                Else
                    g1.DrawLine(frpen, lXT, lYT, lX(iPoint), lY(iPoint))
                End If

                lXT = lX(iPoint)
                lYT = lY(iPoint)
            Next
        End If

        ' The finished frame goes onto b, and the same bitmap object is returned on every call.
        g.DrawImage(b2, 0, 0)
        g1.Dispose()
        g.Dispose()
        Return b
    End Function

    ''' <summary>
    ''' Returns Nothing. The fonts, pens and brushes disposed here are the form's only ones, so the
    ''' form must not render again afterwards.
    ''' </summary>
    Public Function ReleaseResources() As Object
        ia.Dispose()
        ia = Nothing
        ' Only the bitmaps LoadImages created are disposed here. b, b2 and b3 come from
        ' StartupModule._mainForm and are left alone. RenderPlot cannot run after this.
        bPlotPress.Dispose()
        bClearPress.Dispose()
        bPlotBack.Dispose()
        Z = New Rectangle
        g = Nothing
        g1 = Nothing
        frpen.Dispose()
        fr.Dispose()
        fr2.Dispose()
        fsR.Dispose()
        GC.Collect()
    End Function

    ''' <summary>
    ''' The combo boxes are filled before the first render, and because bDraw starts False that
    ''' render shows an empty plot.
    ''' </summary>
    Private Sub TrendForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' ShowTrendLabels restores the saved label choice. Any value other than 0 or 1 leaves the
        ' menu item as designed.
        If RegistrationModule.ShowTrendLabels = 0 Then
            LabelsMenuItem.Checked = False
        End If
        If RegistrationModule.ShowTrendLabels = 1 Then

            LabelsMenuItem.Checked = True
        End If

        Me.ToolImages.Images.Add(RegistrationModule.LoadIcon("icon2"))
        Me.MainToolBar.Buttons.Item(0).ImageIndex = 0

        Dim IndexVal As Integer

        ' Items are the text "1" to "109", so index 0 is atomic number 1 and index 108 is 109,
        ' giving a full-table default range.
        For IndexVal = 1 To 109
            StartComboBox.Items.Add(CStr(IndexVal))
            EndComboBox.Items.Add(CStr(IndexVal))
        Next

        StartComboBox.SelectedIndex = 0
        EndComboBox.SelectedIndex = 108

        ' Only a StatusCode of 17 offers all seven properties; any other value leaves Radius as
        ' the sole choice.
        If Not RegistrationModule.StatusCode = 17 Then
            Me.TrendComboBox.Items.Add("Radius")
            TrendComboBox.SelectedIndex = 0
        Else

            Me.TrendComboBox.Items.Add("Mass")
            Me.TrendComboBox.Items.Add("Elec. Neg.")
            Me.TrendComboBox.Items.Add("Density")
            Me.TrendComboBox.Items.Add("Radius")
            Me.TrendComboBox.Items.Add("1st IE")
            Me.TrendComboBox.Items.Add("M.P.")
            Me.TrendComboBox.Items.Add("B.P.")
            TrendComboBox.SelectedIndex = 0

        End If

        LoadImages()
        PlotBox.Image = RenderPlot(False, False)
        RegistrationModule.ValidateRegistration()
    End Sub

    Private Sub MainToolBar_ButtonClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ToolBarButtonClickEventArgs) Handles MainToolBar.ButtonClick
        If e.Button Is Me.CloseButton Then Me.Close()
    End Sub

    ''' <summary>
    ''' Resources go before the main form is shown, and closing can happen only once, so the release
    ''' runs once.
    ''' </summary>
    Private Sub TrendForm_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        ReleaseResources()
        StartupModule._mainForm.Visible = True
    End Sub

    Private Sub PlotBox_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PlotBox.MouseDown
        Dim ii As Integer

        ' Point hit-testing is limited to y below 199, the bottom of the frame drawn at y 1 with
        ' height 198.
        If e.Y < 199 Then
            For ii = 1 To lNum
                ' A hit is within 3 pixels of a point centre, matching its 6-pixel circle. For a
                ' point at (120, 80), clicks at x 117 to 123 and y 77 to 83 match, and the first
                ' match in the list wins.
                If e.X >= lX(ii) - 3 And e.X <= lX(ii) + 3 Then
                    If e.Y >= lY(ii) - 3 And e.Y <= lY(ii) + 3 Then
                        strName = ElementData.AtomicName(CInt(fNumber(ii)))
                        strNumber = CStr(fNumber(ii))
                        strValue = CStr(fValue(ii))
                        Exit For
                    End If
                End If
            Next
            ' If nothing was hit, the labels show the fields from the last hit, or remain empty.
            NameLabel.Text = strName
            NumberLabel.Text = strNumber
            ValueLabel.Text = strValue
        End If

        If e.X >= 185 And e.X <= 234 And e.Y >= 201 And e.Y <= 221 Then
            iActive = 1
            PlotBox.Image = RenderPlot(True, False)
            Application.DoEvents()
        End If

        If e.X >= 185 And e.X <= 234 And e.Y >= 223 And e.Y <= 244 Then
            iActive = 2
            ' bDraw is cleared at press, so the MouseUp redraw already omits points before
            ' ClearGraph resets the arrays.
            bDraw = False
            PlotBox.Image = RenderPlot(False, True)
            Application.DoEvents()
        End If

    End Sub

    ''' <summary>
    ''' Rendering unpressed first makes the button look released. For Plot, DrawGraph then renders
    ''' again with the new points.
    ''' </summary>
    Private Sub PlotBox_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PlotBox.MouseUp
        If iActive = 1 Then
            Application.DoEvents()
            PlotBox.Image = RenderPlot(False, False)
            Call DrawGraph()
            iActive = 0
        End If

        If iActive = 2 Then
            Application.DoEvents()
            PlotBox.Image = RenderPlot(False, False)
            Call ClearGraph()
            iActive = 0
        End If

    End Sub

    ''' <summary>
    ''' Arrays are zeroed before filling, so if the range has no data the plot stays empty after the
    ''' message.
    ''' </summary>
    Private Sub DrawGraph()
        Dim ib1 As Integer
        Dim bField As Boolean
        Dim ib As Integer

        For ib = 0 To 109
            fValue(ib) = 0
            fNumber(ib) = 0
            lY(ib) = 0
            lX(ib) = 0
        Next
        lNum = 0

        Dim strInfo() As String

        ' The property array is chosen by the combo box's exact text, and each array is indexed by
        ' atomic number.
        If TrendComboBox.Text = "Mass" Then strInfo = ElementData.AtomicMass
        If TrendComboBox.Text = "Elec. Neg." Then strInfo = ElementData.AtomicElectroNegativities
        If TrendComboBox.Text = "Density" Then strInfo = ElementData.AtomicDensity
        If TrendComboBox.Text = "Radius" Then strInfo = ElementData.AtomicRadius
        If TrendComboBox.Text = "1st IE" Then strInfo = ElementData.AtomicFirstIE
        If TrendComboBox.Text = "M.P." Then strInfo = ElementData.AtomicMeltingPoint
        If TrendComboBox.Text = "B.P." Then strInfo = ElementData.AtomicBoilingPoint

        bField = True

        Dim dFirst As Double
        Dim dLast As Double

        ' The loop runs from the start to the end atomic number. If start is above end it runs
        ' zero times and the no-data message follows. Entries of "?" are skipped, so ib1 counts
        ' only stored points and fNumber holds their atomic numbers.
        For ib = CInt(StartComboBox.Text) To CInt(EndComboBox.Text)
            If strInfo(ib) <> "?" Then
                Dim YC As String

                If bField = True Then dFirst = ib

                ib1 = ib1 + 1
                YC = RegistrationModule.GetLocaleSeparator()
                ' The stored text is written back with the locale's decimal separator before CDbl,
                ' so parsing follows the current locale.
                strInfo(ib) = Replace(strInfo(ib), ".", YC)
                fValue(ib1) = CDbl(strInfo(ib))
                fNumber(ib1) = ib

                dLast = ib
                bField = False

            End If
        Next
        If bField = True Then
            MsgBox("No valid data exists for selected atomic number range", MsgBoxStyle.Exclamation, "Error")
            Exit Sub
        End If
        Dim fS As Double
        Dim fL As Double

        ' Seeding from fValue(1) holds because reaching this line means at least one point was
        ' stored.
        fS = fValue(1)
        fL = fValue(1)

        For ib = 1 To ib1
            If fValue(ib) < fS Then fS = fValue(ib)
            If fValue(ib) > fL Then fL = fValue(ib)
        Next

        ' x maps the range onto pixels 10 to 230. For a range 1 to 10, atomic number 5 gives
        ' CInt(4 / 9 × 220) + 10 = 108. A single atomic number sits at 120.
        For ib = 1 To ib1
            If dLast = dFirst Then
                lX(ib) = 120
            Else
                lX(ib) = CInt(((fNumber(ib) - dFirst) / (dLast - dFirst)) * 220) + 10
            End If

            If fL = fS Then
                lY(ib) = 80
            Else
                ' y maps the smallest value to 190 and the largest to 10. For fS 0 and fL 4, a
                ' value of 1 gives CInt(200 − 45) − 10 = 145. Equal values all sit at 80.
                lY(ib) = CInt(200 - ((fValue(ib) - fS) / (fL - fS)) * 180) - 10

            End If
        Next

        ' lNum and bDraw are set only after every position is computed, so RenderPlot never reads
        ' a half-filled set.
        bDraw = True
        lNum = ib1
        PlotBox.Image = RenderPlot(False, False)
    End Sub

    ''' <summary>
    ''' Does not render; the plot is already empty from the MouseUp redraw, which ran with bDraw
    ''' False.
    ''' </summary>
    Private Sub ClearGraph()
        Dim ib As Integer
        For ib = 0 To 109
            fValue(ib) = 0
            fNumber(ib) = 0
            lY(ib) = 0
            lX(ib) = 0
        Next
        lNum = 0


        ValueLabel.Text = ""
        NumberLabel.Text = ""
        NameLabel.Text = ""
        bDraw = False

    End Sub

    ''' <summary>
    ''' Flips the check, sets ShowTrendLabels to 1 or 0 to match, and rewrites the settings file.
    ''' That file keeps the first five characters of its current contents, followed by the
    ''' comma-separated settings. The plot is not redrawn here.
    ''' </summary>
    Private Sub LabelsMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LabelsMenuItem.Click
        If LabelsMenuItem.Checked = True Then
            LabelsMenuItem.Checked = False
            If LabelsMenuItem.Checked = False Then
                RegistrationModule.ShowTrendLabels = 0
            End If
            If LabelsMenuItem.Checked = True Then
                RegistrationModule.ShowTrendLabels = 1
            End If

            RegistrationModule.WriteLicenseFile(RegistrationModule.ReadLicenseFile().Substring(0, 5) & "," & RegistrationModule.UseSignificantDigits.ToString & "," & RegistrationModule.CaseInsensitive.ToString & "," & RegistrationModule.ShowTrendLabels.ToString & "," & RegistrationModule.ImagePath)
        Else
            If LabelsMenuItem.Checked = False Then
                LabelsMenuItem.Checked = True
                If LabelsMenuItem.Checked = False Then
                    RegistrationModule.ShowTrendLabels = 0
                End If
                If LabelsMenuItem.Checked = True Then
                    RegistrationModule.ShowTrendLabels = 1
                End If


                RegistrationModule.WriteLicenseFile(RegistrationModule.ReadLicenseFile().Substring(0, 5) & "," & RegistrationModule.UseSignificantDigits.ToString & "," & RegistrationModule.CaseInsensitive.ToString & "," & RegistrationModule.ShowTrendLabels.ToString & "," & RegistrationModule.ImagePath)
            End If
        End If
    End Sub

    Private Sub HelpItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HelpItem.Click
        RegistrationModule.OpenHelpFile()
    End Sub

    Private Sub AboutMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AboutMenuItem.Click
        ' The About dialog is modal, and it is disposed as soon as it closes.
        Dim fAbout As New AboutForm
        fAbout.ShowDialog()
        fAbout.Dispose()
    End Sub
End Class
