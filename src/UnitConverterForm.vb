' Runs a unit converter screen that draws its own interface into a shared bitmap and converts a
' typed value between units of nine categories. On load, LoadImages fetches the embedded artwork
' and borrows three bitmaps from the main form, and BuildUnitTables fills the "factor|name"
' tables. Clicks on the picture are hit-tested by pixel region: tab regions set _category, redraw
' through RenderDisplay and refill both combo boxes and _unitFactors. The Clear and Calc regions
' record _pressedButton on MouseDown so that MouseUp can redraw and then clear the fields or call
' Calculate. Closing calls ReleaseResources and shows the main form again.
Partial Public Class UnitConverterForm

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Color-key attributes shared by every overlay draw in RenderDisplay, so pure white pixels in
    ''' the artwork come out transparent.
    ''' </summary>
    Dim _imageAttributes As System.Drawing.Imaging.ImageAttributes
    ''' <summary>
    ''' Graphics for _canvasImage, created and disposed inside each RenderDisplay call rather than
    ''' kept open between calls.
    ''' </summary>
    Dim _canvasGraphics As Graphics
    Dim _bufferGraphics As Graphics
    ''' <summary>
    ''' Both this bitmap and _bufferImage belong to the main form; RenderDisplay composes into the
    ''' buffer first and copies the finished frame here in one draw.
    ''' </summary>
    Dim _canvasImage As Bitmap
    Dim _bufferImage As Bitmap
    ''' <summary>
    ''' Base layer painted first on every render; it also comes from the main form, and
    ''' ReleaseResources leaves it undisposed.
    ''' </summary>
    Dim _backgroundImage As Bitmap
    Dim _leftPartImage As Bitmap
    Dim _angleTabImage As Bitmap
    Dim _energyTabImage As Bitmap
    Dim _forceTabImage As Bitmap
    Dim _lengthTabImage As Bitmap
    Dim _massTabImage As Bitmap
    Dim _powerTabImage As Bitmap
    Dim _pressureTabImage As Bitmap
    Dim _temperatureTabImage As Bitmap
    Dim _volumeTabImage As Bitmap
    Dim _calcPressedImage As Bitmap
    Dim _clearPressedImage As Bitmap
    Dim _labelsImage As Bitmap
    ''' <summary>
    ''' Scratch destination rectangle reused by every draw in RenderDisplay; each draw sets all four
    ''' fields before use, so no earlier value carries over.
    ''' </summary>
    Dim _drawRect As Rectangle
    ''' <summary>
    ''' Also selects which tab image RenderDisplay draws and whether Calculate uses factor division
    ''' or the temperature formulas (8).
    ''' </summary>
    Dim _category As Integer = 1 ' 1=angle; 2=energy; 3=force; 4=length; 5=mass; 6=power; 7=pressure; 8=temperature; 9=volume
    ''' <summary>
    ''' Each entry is "factor|name", where factor is how many of that unit make one base unit of the
    ''' category.
    ''' </summary>
    Dim _lengthUnits(18) As String  'length array
    Dim _massUnits(14) As String 'mass array
    Dim _volumeUnits(25) As String 'volume array
    Dim _powerUnits(24) As String 'power array
    Dim _energyUnits(22) As String 'energy array
    Dim _forceUnits(13) As String 'force array
    Dim _pressureUnits(13) As String 'pressure array
    Dim _angleUnits(1) As String 'angles
    ''' <summary>
    ''' Factors for the category shown now, indexed like the combo boxes; 26 slots fit the largest
    ''' table (volume). When a smaller table is loaded, slots past its length keep older values, but
    ''' the combos never offer those indices.
    ''' </summary>
    Dim _unitFactors(25) As Double ' total values array
    ''' <summary>
    ''' 1 = Clear, 2 = Calc, 0 = none; set on MouseDown and read and reset on MouseUp.
    ''' </summary>
    Dim _pressedButton As Integer 'the button area that is clicked

    ''' <summary>
    ''' Must run before the first RenderDisplay call, since every overlay bitmap used there is
    ''' created here. Resources are found under the assembly name plus a file name, and the tab
    ''' images zu_con1 to zu_con9 are stored in _category order. The return value is always Nothing.
    ''' </summary>
    Public Function LoadImages() As Object
        Me._imageAttributes = New System.Drawing.Imaging.ImageAttributes
        ' White is both the low and the high end of the key range, so only exact white turns
        ' transparent.
        Me._imageAttributes.SetColorKey(Color.White, Color.White)
        ' These three are references to the main form's bitmaps, not copies made here, so drawing
        ' into them changes what the main form holds.
        Me._canvasImage = StartupModule._mainForm.objDisplayBitmap
        Me._bufferImage = StartupModule._mainForm.objScreenBackBitmap
        Me._backgroundImage = StartupModule._mainForm.objStaticBackground
        Me._angleTabImage = New Bitmap(System.Reflection.Assembly.GetExecutingAssembly().GetManifestResourceStream(System.Reflection.Assembly.GetExecutingAssembly().GetName().Name & ".zu_con1.PNG"))
        Me._energyTabImage = New Bitmap(System.Reflection.Assembly.GetExecutingAssembly().GetManifestResourceStream(System.Reflection.Assembly.GetExecutingAssembly().GetName().Name & ".zu_con2.PNG"))
        Me._forceTabImage = New Bitmap(System.Reflection.Assembly.GetExecutingAssembly().GetManifestResourceStream(System.Reflection.Assembly.GetExecutingAssembly().GetName().Name & ".zu_con3.PNG"))
        Me._lengthTabImage = New Bitmap(System.Reflection.Assembly.GetExecutingAssembly().GetManifestResourceStream(System.Reflection.Assembly.GetExecutingAssembly().GetName().Name & ".zu_con4.PNG"))
        Me._massTabImage = New Bitmap(System.Reflection.Assembly.GetExecutingAssembly().GetManifestResourceStream(System.Reflection.Assembly.GetExecutingAssembly().GetName().Name & ".zu_con5.PNG"))
        Me._powerTabImage = New Bitmap(System.Reflection.Assembly.GetExecutingAssembly().GetManifestResourceStream(System.Reflection.Assembly.GetExecutingAssembly().GetName().Name & ".zu_con6.PNG"))
        Me._pressureTabImage = New Bitmap(System.Reflection.Assembly.GetExecutingAssembly().GetManifestResourceStream(System.Reflection.Assembly.GetExecutingAssembly().GetName().Name & ".zu_con7.PNG"))
        Me._temperatureTabImage = New Bitmap(System.Reflection.Assembly.GetExecutingAssembly().GetManifestResourceStream(System.Reflection.Assembly.GetExecutingAssembly().GetName().Name & ".zu_con8.PNG"))
        Me._volumeTabImage = New Bitmap(System.Reflection.Assembly.GetExecutingAssembly().GetManifestResourceStream(System.Reflection.Assembly.GetExecutingAssembly().GetName().Name & ".zu_con9.PNG"))
        Me._leftPartImage = New Bitmap(System.Reflection.Assembly.GetExecutingAssembly().GetManifestResourceStream(System.Reflection.Assembly.GetExecutingAssembly().GetName().Name & ".zu_LeftPart.PNG"))
        Me._calcPressedImage = New Bitmap(System.Reflection.Assembly.GetExecutingAssembly().GetManifestResourceStream(System.Reflection.Assembly.GetExecutingAssembly().GetName().Name & ".z3_Calc_Press.PNG"))
        Me._clearPressedImage = New Bitmap(System.Reflection.Assembly.GetExecutingAssembly().GetManifestResourceStream(System.Reflection.Assembly.GetExecutingAssembly().GetName().Name & ".z3_Clear_Press.PNG"))
        Me._labelsImage = New Bitmap(System.Reflection.Assembly.GetExecutingAssembly().GetManifestResourceStream(System.Reflection.Assembly.GetExecutingAssembly().GetName().Name & ".zu_Conv_Labels.PNG"))
        Return Nothing
    End Function

    ''' <summary>
    ''' Builds a complete frame from scratch on each call in a fixed layer order: background,
    ''' labels, left part, current category tab, then optional pressed-button overlays. Each later
    ''' layer covers the earlier ones except where it is white. The result is copied to the canvas,
    ''' which is returned.
    ''' </summary>
    Public Function RenderDisplay(ByVal clearPressed As Boolean, ByVal calcPressed As Boolean) As Image
        ' Graphics objects are made fresh per call and disposed at the end, so nothing stays
        ' locked on the bitmaps between renders.
        Me._bufferGraphics = Graphics.FromImage(Me._bufferImage)
        Me._canvasGraphics = Graphics.FromImage(Me._canvasImage)
        ' The background is drawn without the color key, so it covers everything from the previous
        ' frame, including old tab and pressed-button art.
        Me._bufferGraphics.DrawImage(Me._backgroundImage, 0, 0)
        Me._drawRect.X = 0
        Me._drawRect.Y = 0
        Me._drawRect.Width = Me._labelsImage.Width
        Me._drawRect.Height = Me._labelsImage.Height
        ' Source and destination are the same size, so the image is drawn 1:1 at the rectangle's
        ' top-left corner.
        Me._bufferGraphics.DrawImage(Me._labelsImage, Me._drawRect, 0, 0, Me._drawRect.Width, Me._drawRect.Height, GraphicsUnit.Pixel, Me._imageAttributes)
        Me._drawRect.X = 0
        Me._drawRect.Y = 0
        Me._drawRect.Width = Me._leftPartImage.Width
        Me._drawRect.Height = Me._leftPartImage.Height
        Me._bufferGraphics.DrawImage(Me._leftPartImage, Me._drawRect, 0, 0, Me._drawRect.Width, Me._drawRect.Height, GraphicsUnit.Pixel, Me._imageAttributes)
        ' Every tab image is drawn at x = 171, y = 0. A _category outside 1 to 9 matches no case,
        ' and the frame then shows no tab.
        Select Case Me._category
            Case 1
                Me._drawRect.X = 171
                Me._drawRect.Y = 0
                Me._drawRect.Width = Me._angleTabImage.Width
                Me._drawRect.Height = Me._angleTabImage.Height
                Me._bufferGraphics.DrawImage(Me._angleTabImage, Me._drawRect, 0, 0, Me._drawRect.Width, Me._drawRect.Height, GraphicsUnit.Pixel, Me._imageAttributes)
            Case 2
                Me._drawRect.X = 171
                Me._drawRect.Y = 0
                Me._drawRect.Width = Me._energyTabImage.Width
                Me._drawRect.Height = Me._energyTabImage.Height
                Me._bufferGraphics.DrawImage(Me._energyTabImage, Me._drawRect, 0, 0, Me._drawRect.Width, Me._drawRect.Height, GraphicsUnit.Pixel, Me._imageAttributes)
            Case 3
                Me._drawRect.X = 171
                Me._drawRect.Y = 0
                Me._drawRect.Width = Me._forceTabImage.Width
                Me._drawRect.Height = Me._forceTabImage.Height
                Me._bufferGraphics.DrawImage(Me._forceTabImage, Me._drawRect, 0, 0, Me._drawRect.Width, Me._drawRect.Height, GraphicsUnit.Pixel, Me._imageAttributes)
            Case 4
                Me._drawRect.X = 171
                Me._drawRect.Y = 0
                Me._drawRect.Width = Me._lengthTabImage.Width
                Me._drawRect.Height = Me._lengthTabImage.Height
                Me._bufferGraphics.DrawImage(Me._lengthTabImage, Me._drawRect, 0, 0, Me._drawRect.Width, Me._drawRect.Height, GraphicsUnit.Pixel, Me._imageAttributes)
            Case 5
                Me._drawRect.X = 171
                Me._drawRect.Y = 0
                Me._drawRect.Width = Me._massTabImage.Width
                Me._drawRect.Height = Me._massTabImage.Height
                Me._bufferGraphics.DrawImage(Me._massTabImage, Me._drawRect, 0, 0, Me._drawRect.Width, Me._drawRect.Height, GraphicsUnit.Pixel, Me._imageAttributes)
            Case 6
                Me._drawRect.X = 171
                Me._drawRect.Y = 0
                Me._drawRect.Width = Me._powerTabImage.Width
                Me._drawRect.Height = Me._powerTabImage.Height
                Me._bufferGraphics.DrawImage(Me._powerTabImage, Me._drawRect, 0, 0, Me._drawRect.Width, Me._drawRect.Height, GraphicsUnit.Pixel, Me._imageAttributes)
            Case 7
                Me._drawRect.X = 171
                Me._drawRect.Y = 0
                Me._drawRect.Width = Me._pressureTabImage.Width
                Me._drawRect.Height = Me._pressureTabImage.Height
                Me._bufferGraphics.DrawImage(Me._pressureTabImage, Me._drawRect, 0, 0, Me._drawRect.Width, Me._drawRect.Height, GraphicsUnit.Pixel, Me._imageAttributes)
            Case 8
                Me._drawRect.X = 171
                Me._drawRect.Y = 0
                Me._drawRect.Width = Me._temperatureTabImage.Width
                Me._drawRect.Height = Me._temperatureTabImage.Height
                Me._bufferGraphics.DrawImage(Me._temperatureTabImage, Me._drawRect, 0, 0, Me._drawRect.Width, Me._drawRect.Height, GraphicsUnit.Pixel, Me._imageAttributes)
            Case 9
                Me._drawRect.X = 171
                Me._drawRect.Y = 0
                Me._drawRect.Width = Me._volumeTabImage.Width
                Me._drawRect.Height = Me._volumeTabImage.Height
                Me._bufferGraphics.DrawImage(Me._volumeTabImage, Me._drawRect, 0, 0, Me._drawRect.Width, Me._drawRect.Height, GraphicsUnit.Pixel, Me._imageAttributes)
        End Select
        ' Overlays the pressed Clear art at (8,134), close to the hit region that MouseDown tests
        ' (x 7 to 83, y 136 to 156).
        If clearPressed Then
            Me._drawRect.X = 8
            Me._drawRect.Y = 134
            Me._drawRect.Width = Me._clearPressedImage.Width
            Me._drawRect.Height = Me._clearPressedImage.Height
            Me._bufferGraphics.DrawImage(Me._clearPressedImage, Me._drawRect, 0, 0, Me._drawRect.Width, Me._drawRect.Height, GraphicsUnit.Pixel, Me._imageAttributes)
        End If
        ' Both flags may be True at once, and then both overlays are drawn; the callers shown pass
        ' at most one.
        If calcPressed Then
            Me._drawRect.X = 88
            Me._drawRect.Y = 134
            Me._drawRect.Width = Me._calcPressedImage.Width
            Me._drawRect.Height = Me._calcPressedImage.Height
            Me._bufferGraphics.DrawImage(Me._calcPressedImage, Me._drawRect, 0, 0, Me._drawRect.Width, Me._drawRect.Height, GraphicsUnit.Pixel, Me._imageAttributes)
        End If
        ' Copying the finished buffer in a single draw means the visible canvas never shows a
        ' half-built frame.
        Me._canvasGraphics.DrawImage(Me._bufferImage, 0, 0)
        Me._bufferGraphics.Dispose()
        Me._canvasGraphics.Dispose()
        Return Me._canvasImage
    End Function

    ''' <summary>
    ''' Disposes only the bitmaps and attributes that LoadImages created; the three bitmaps borrowed
    ''' from the main form are left alone because the main form still holds them. After this,
    ''' RenderDisplay cannot be used until LoadImages runs again.
    ''' </summary>
    Public Function ReleaseResources() As Object
        Me._imageAttributes.Dispose()
        Me._imageAttributes = Nothing
        Me._leftPartImage.Dispose()
        Me._angleTabImage.Dispose()
        Me._energyTabImage.Dispose()
        Me._forceTabImage.Dispose()
        Me._lengthTabImage.Dispose()
        Me._massTabImage.Dispose()
        Me._powerTabImage.Dispose()
        Me._pressureTabImage.Dispose()
        Me._temperatureTabImage.Dispose()
        Me._volumeTabImage.Dispose()
        Me._calcPressedImage.Dispose()
        Me._clearPressedImage.Dispose()
        Me._labelsImage.Dispose()
        ' _drawRect is a structure, so assigning Nothing resets it to an empty rectangle at (0,0).
        Me._drawRect = Nothing
        Me._canvasGraphics = Nothing
        Me._bufferGraphics = Nothing
        ' Array.Clear sets every element back to Nothing (or 0 for _unitFactors); the arrays keep
        ' their sizes.
        Array.Clear(Me._lengthUnits, 0, Me._lengthUnits.Length)
        Array.Clear(Me._massUnits, 0, Me._massUnits.Length)
        Array.Clear(Me._volumeUnits, 0, Me._volumeUnits.Length)
        Array.Clear(Me._powerUnits, 0, Me._powerUnits.Length)
        Array.Clear(Me._energyUnits, 0, Me._energyUnits.Length)
        Array.Clear(Me._forceUnits, 0, Me._forceUnits.Length)
        Array.Clear(Me._pressureUnits, 0, Me._pressureUnits.Length)
        Array.Clear(Me._angleUnits, 0, Me._angleUnits.Length)
        Array.Clear(Me._unitFactors, 0, Me._unitFactors.Length)
        GC.Collect()
        Return Nothing
    End Function

    ''' <summary>
    ''' The order matters: images must load before the first render, and the tables must be built
    ''' before the combo boxes are filled from them. The startup view is angles, which matches the
    ''' initial _category of 1.
    ''' </summary>
    Private Sub UnitConverterForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Unless the registration status code is exactly 17, the input box accepts at most 6
        ' characters.
        If RegistrationModule.StatusCode <> 17 Then
            Me.UnitValueBox.MaxLength = 6
        End If
        ' The size given here is unused, because Split returns a new array that replaces it.
        Dim parts(1) As String
        Me.ToolImages.Images.Add(RegistrationModule.LoadIcon("icon2"))
        Me.ButtonToolBar.Buttons.Item(0).ImageIndex = 0
        Me.LoadImages()
        Me.BuildUnitTables()
        Me.MainPicture.Image = RenderDisplay(False, False)
        Me.ToUnitCombo.Items.Clear()
        Me.FromUnitCombo.Items.Clear()
        Dim i, upper As Integer
        upper = Me._angleUnits.GetUpperBound(0)
        For i = 0 To upper
            Dim entry As String = Me._angleUnits(i)
            Dim charSep(0) As Char
            charSep(0) = "|"c
            ' Each entry splits into parts(0), the factor, and parts(1), the name shown in both
            ' combos. CDbl then reads the factor using the separator that BuildUnitTables
            ' inserted.
            parts = entry.Split(charSep)
            Me.ToUnitCombo.Items.Add(parts(1))
            Me.FromUnitCombo.Items.Add(parts(1))
            Me._unitFactors(i) = CDbl(parts(0))
        Next i

        ' To defaults to the last unit and From to the first, so angles open as Degrees to
        ' Radians.
        Me.ToUnitCombo.SelectedIndex = Me._angleUnits.GetUpperBound(0)
        Me.FromUnitCombo.SelectedIndex = 0
        RegistrationModule.ValidateRegistration()
    End Sub

    ''' <summary>
    ''' Frees this form's images first, then shows the main form again, whose bitmaps this form had
    ''' been drawing into.
    ''' </summary>
    Private Sub UnitConverterForm_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Me.ReleaseResources()
        StartupModule._mainForm.Visible = True
    End Sub

    Private Sub ButtonToolBar_ButtonClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ToolBarButtonClickEventArgs) Handles ButtonToolBar.ButtonClick
        If e.Button Is CloseButton Then
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Hit-testing uses strict inequalities. Tabs sit in the column with x from 182 to 234, stacked
    ''' in bands about 30 pixels tall, so a click exactly on a boundary such as y = 32 selects
    ''' nothing. The bands do not overlap, so at most one tab block runs per click.
    ''' </summary>
    Private Sub MainPicture_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MainPicture.MouseDown
        Dim parts(1) As String
        If e.X > 181 And e.X < 235 And e.Y > 3 And e.Y < 32 Then
            ' Disables SipPanel when the user switches category, the same way Calculate does
            ' before it shows a result.
            If Me.SipPanel.Enabled = True Then
                Me.SipPanel.Enabled = False
            End If
            Me._category = 1
            Me.MainPicture.Image = Me.RenderDisplay(False, False)
            ' Lets the redrawn tab paint before the slower work of refilling the combo boxes.
            Application.DoEvents()
            Me.ToUnitCombo.Items.Clear()
            Me.FromUnitCombo.Items.Clear()
            Dim i, upper As Integer
            upper = Me._angleUnits.GetUpperBound(0)
            For i = 0 To upper
                Dim entry As String = Me._angleUnits(i)
                Dim charSep(0) As Char
                charSep(0) = "|"c
                parts = entry.Split(charSep)
                Me.ToUnitCombo.Items.Add(parts(1))
                Me.FromUnitCombo.Items.Add(parts(1))
                ' Only indices 0 to upper are overwritten here; higher _unitFactors slots keep
                ' values from an earlier category, but the combos cannot select them.
                Me._unitFactors(i) = CDbl(parts(0))
            Next i
            Me.ToUnitCombo.SelectedIndex = Me._angleUnits.GetUpperBound(0)
            Me.FromUnitCombo.SelectedIndex = 0
        End If
        If e.X > 181 And e.X < 235 And e.Y > 32 And e.Y < 61 Then
            If Me.SipPanel.Enabled = True Then
                Me.SipPanel.Enabled = False
            End If
            Me._category = 2
            Me.MainPicture.Image = Me.RenderDisplay(False, False)
            Application.DoEvents()
            Me.ToUnitCombo.Items.Clear()
            Me.FromUnitCombo.Items.Clear()
            Dim i, upper As Integer
            upper = Me._energyUnits.GetUpperBound(0)
            For i = 0 To upper
                Dim entry As String = Me._energyUnits(i)
                Dim charSep(0) As Char
                charSep(0) = "|"c
                parts = entry.Split(charSep)
                Me.ToUnitCombo.Items.Add(parts(1))
                Me.FromUnitCombo.Items.Add(parts(1))
                Me._unitFactors(i) = CDbl(parts(0))
            Next i
            Me.ToUnitCombo.SelectedIndex = Me._energyUnits.GetUpperBound(0)
            Me.FromUnitCombo.SelectedIndex = 0
        End If

        If e.X > 181 And e.X < 235 And e.Y > 61 And e.Y < 92 Then
            If Me.SipPanel.Enabled = True Then
                Me.SipPanel.Enabled = False
            End If
            Me._category = 3
            Me.MainPicture.Image = Me.RenderDisplay(False, False)
            Application.DoEvents()
            Me.ToUnitCombo.Items.Clear()
            Me.FromUnitCombo.Items.Clear()
            Dim i, upper As Integer
            upper = Me._forceUnits.GetUpperBound(0)
            For i = 0 To upper
                Dim entry As String = Me._forceUnits(i)
                Dim charSep(0) As Char
                charSep(0) = "|"c
                parts = entry.Split(charSep)
                Me.ToUnitCombo.Items.Add(parts(1))
                Me.FromUnitCombo.Items.Add(parts(1))
                Me._unitFactors(i) = CDbl(parts(0))
            Next i
            Me.ToUnitCombo.SelectedIndex = Me._forceUnits.GetUpperBound(0)
            Me.FromUnitCombo.SelectedIndex = 0
        End If

        If e.X > 181 And e.X < 235 And e.Y > 92 And e.Y < 122 Then
            If Me.SipPanel.Enabled = True Then
                Me.SipPanel.Enabled = False
            End If
            Me._category = 4
            Me.MainPicture.Image = Me.RenderDisplay(False, False)
            Application.DoEvents()
            Me.ToUnitCombo.Items.Clear()
            Me.FromUnitCombo.Items.Clear()
            Dim i, upper As Integer
            upper = Me._lengthUnits.GetUpperBound(0)
            For i = 0 To upper
                Dim entry As String = Me._lengthUnits(i)
                Dim charSep(0) As Char
                charSep(0) = "|"c
                parts = entry.Split(charSep)
                Me.ToUnitCombo.Items.Add(parts(1))
                Me.FromUnitCombo.Items.Add(parts(1))
                Me._unitFactors(i) = CDbl(parts(0))
            Next i
            Me.ToUnitCombo.SelectedIndex = Me._lengthUnits.GetUpperBound(0)
            Me.FromUnitCombo.SelectedIndex = 0
        End If

        If e.X > 181 And e.X < 235 And e.Y > 122 And e.Y < 150 Then
            If Me.SipPanel.Enabled = True Then
                Me.SipPanel.Enabled = False
            End If
            Me._category = 5
            Me.MainPicture.Image = Me.RenderDisplay(False, False)
            Application.DoEvents()
            Me.ToUnitCombo.Items.Clear()
            Me.FromUnitCombo.Items.Clear()
            Dim i, upper As Integer
            upper = Me._massUnits.GetUpperBound(0)
            For i = 0 To upper
                Dim entry As String = Me._massUnits(i)
                Dim charSep(0) As Char
                charSep(0) = "|"c
                parts = entry.Split(charSep)
                Me.ToUnitCombo.Items.Add(parts(1))
                Me.FromUnitCombo.Items.Add(parts(1))
                Me._unitFactors(i) = CDbl(parts(0))
            Next i
            Me.ToUnitCombo.SelectedIndex = Me._massUnits.GetUpperBound(0)
            Me.FromUnitCombo.SelectedIndex = 0
        End If

        If e.X > 181 And e.X < 235 And e.Y > 150 And e.Y < 180 Then
            If Me.SipPanel.Enabled = True Then
                Me.SipPanel.Enabled = False
            End If
            Me._category = 6
            Me.MainPicture.Image = Me.RenderDisplay(False, False)
            Application.DoEvents()
            Me.ToUnitCombo.Items.Clear()
            Me.FromUnitCombo.Items.Clear()
            Dim i, upper As Integer
            upper = Me._powerUnits.GetUpperBound(0)
            For i = 0 To upper
                Dim entry As String = Me._powerUnits(i)
                Dim charSep(0) As Char
                charSep(0) = "|"c
                parts = entry.Split(charSep)
                Me.ToUnitCombo.Items.Add(parts(1))
                Me.FromUnitCombo.Items.Add(parts(1))
                Me._unitFactors(i) = CDbl(parts(0))
            Next i
            Me.ToUnitCombo.SelectedIndex = Me._powerUnits.GetUpperBound(0)
            Me.FromUnitCombo.SelectedIndex = 0
        End If

        If e.X > 181 And e.X < 235 And e.Y > 180 And e.Y < 208 Then
            If Me.SipPanel.Enabled = True Then
                Me.SipPanel.Enabled = False
            End If
            Me._category = 7
            Me.MainPicture.Image = Me.RenderDisplay(False, False)
            Application.DoEvents()
            Me.ToUnitCombo.Items.Clear()
            Me.FromUnitCombo.Items.Clear()
            Dim i, upper As Integer
            upper = Me._pressureUnits.GetUpperBound(0)
            For i = 0 To upper
                Dim entry As String = Me._pressureUnits(i)
                Dim charSep(0) As Char
                charSep(0) = "|"c
                parts = entry.Split(charSep)
                Me.ToUnitCombo.Items.Add(parts(1))
                Me.FromUnitCombo.Items.Add(parts(1))
                Me._unitFactors(i) = CDbl(parts(0))
            Next i
            Me.ToUnitCombo.SelectedIndex = Me._pressureUnits.GetUpperBound(0)
            Me.FromUnitCombo.SelectedIndex = 0
        End If

        ' Temperature has no factor table, and _unitFactors is not touched here. The combo order
        ' Celsius=0, Fahrenheit=1, Kelvin=2 is what Calculate's index cases depend on.
        If e.X > 181 And e.X < 235 And e.Y > 208 And e.Y < 238 Then
            If Me.SipPanel.Enabled = True Then
                Me.SipPanel.Enabled = False
            End If
            Me._category = 8
            Me.MainPicture.Image = Me.RenderDisplay(False, False)
            Application.DoEvents()
            Me.ToUnitCombo.Items.Clear()
            Me.FromUnitCombo.Items.Clear()
            Me.ToUnitCombo.Items.Add("Celsius")
            Me.ToUnitCombo.Items.Add("Fahrenheit")
            Me.ToUnitCombo.Items.Add("Kelvin")
            Me.FromUnitCombo.Items.Add("Celsius")
            Me.FromUnitCombo.Items.Add("Fahrenheit")
            Me.FromUnitCombo.Items.Add("Kelvin")
            ' Defaults to Celsius to Kelvin.
            Me.ToUnitCombo.SelectedIndex = 2
            Me.FromUnitCombo.SelectedIndex = 0
        End If

        If e.X > 181 And e.X < 235 And e.Y > 238 And e.Y < 266 Then
            If Me.SipPanel.Enabled = True Then
                Me.SipPanel.Enabled = False
            End If
            Me._category = 9
            Me.MainPicture.Image = Me.RenderDisplay(False, False)
            Application.DoEvents()
            Me.ToUnitCombo.Items.Clear()
            Me.FromUnitCombo.Items.Clear()
            Dim i, upper As Integer
            upper = Me._volumeUnits.GetUpperBound(0)
            For i = 0 To upper
                Dim entry As String = Me._volumeUnits(i)
                Dim charSep(0) As Char
                charSep(0) = "|"c
                parts = entry.Split(charSep)
                Me.ToUnitCombo.Items.Add(parts(1))
                Me.FromUnitCombo.Items.Add(parts(1))
                Me._unitFactors(i) = CDbl(parts(0))
            Next i
            Me.ToUnitCombo.SelectedIndex = Me._volumeUnits.GetUpperBound(0)
            Me.FromUnitCombo.SelectedIndex = 0
        End If
        ' A press on Clear only draws the pressed look and records the button; the fields are
        ' cleared on MouseUp.
        If (e.X > 6 And e.X < 84) And (e.Y > 135 And e.Y < 157) Then
            Me._pressedButton = 1
            Me.MainPicture.Image = Me.RenderDisplay(True, False)
            Application.DoEvents()
        End If
        ' A press on Calc works the same way; the conversion runs on MouseUp.
        If (e.X > 88 And e.X < 166) And (e.Y > 135 And e.Y < 157) Then
            Me._pressedButton = 2
            Me.MainPicture.Image = Me.RenderDisplay(False, True)
            Application.DoEvents()
        End If
    End Sub

    ''' <summary>
    ''' Completes the press started in MouseDown wherever the pointer is released. Resetting
    ''' _pressedButton to 0 keeps a later release from repeating the action.
    ''' </summary>
    Private Sub MainPicture_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MainPicture.MouseUp
        If Me._pressedButton = 1 Then
            Application.DoEvents()
            Me.MainPicture.Image = Me.RenderDisplay(False, False)
            ' Clear empties both the input and the result.
            Me.UnitValueBox.Text = ""
            Me.UnitResultBox.Text = ""
            Me._pressedButton = 0
        End If
        If Me._pressedButton = 2 Then
            Application.DoEvents()
            Me.MainPicture.Image = Me.RenderDisplay(False, False)
            ' The unpressed frame is drawn before Calculate runs, so a message box from Calculate
            ' appears over the normal-looking button.
            Me.Calculate()
            Me._pressedButton = 0
        End If
    End Sub

    ''' <summary>
    ''' Focusing the input box turns SipPanel back on if a tab switch or a calculation had disabled
    ''' it.
    ''' </summary>
    Private Sub UnitValueBox_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles UnitValueBox.GotFocus
        If Me.SipPanel.Enabled = False Then
            Me.SipPanel.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Reads UnitValueBox and writes UnitResultBox. An empty input returns without a message, and a
    ''' non-numeric one shows a message and leaves the result unchanged.
    ''' </summary>
    Private Sub Calculate()
        If Me.UnitValueBox.Text = "" Then
            Exit Sub
        End If
        If RegistrationModule.IsNumericString(Me.UnitValueBox.Text) = False Then
            MsgBox("One or more fields contain non-numeric entries.", MsgBoxStyle.Exclamation, "Calculation Error")
            Exit Sub
        End If
        If Me.SipPanel.Enabled = True Then
            Me.SipPanel.Enabled = False
        End If
        ' Factor categories convert through the base unit: value / (fromFactor / toFactor), which
        ' equals value × toFactor / fromFactor. For example, 2 feet to inches gives 2 / (3.28084 /
        ' 39.370079) ≈ 24.
        If Me._category <> 8 Then
            Dim fromIndex As Integer = Me.FromUnitCombo.SelectedIndex
            Dim toIndex As Integer = Me.ToUnitCombo.SelectedIndex
            Dim digits As Integer
            ' FindDecimalPosition looks at the factors turned back into text with CStr. If either
            ' call returns -1, digits is 0; otherwise MinNonZero picks the value from the two
            ' results, and that value sets the rounding.
            Dim fromDecimals As Integer = RegistrationModule.FindDecimalPosition(CStr(Me._unitFactors(fromIndex)))
            Dim toDecimals As Integer = RegistrationModule.FindDecimalPosition(CStr(Me._unitFactors(toIndex)))
            If fromDecimals = -1 Or toDecimals = -1 Then
                digits = 0
            Else
                digits = RegistrationModule.MinNonZero(toDecimals, fromDecimals)
            End If
            If digits <> 0 Then
                ' Math.Round to digits decimal places, applied only when digits is non-zero.
                Me.UnitResultBox.Text = CStr(System.Math.Round(CDbl(Me.UnitValueBox.Text) / (Me._unitFactors(fromIndex) / Me._unitFactors(toIndex)), digits))
            Else
                ' With digits = 0 the result is shown unrounded, at whatever precision CStr gives
                ' the Double.
                Me.UnitResultBox.Text = CStr(CDbl(Me.UnitValueBox.Text) / (Me._unitFactors(fromIndex) / Me._unitFactors(toIndex)))
            End If
        ElseIf Me._category = 8 Then
            Dim fromIndex As Integer = Me.FromUnitCombo.SelectedIndex
            Dim toIndex As Integer = Me.ToUnitCombo.SelectedIndex
            Select Case fromIndex
                Case 0
                    Select Case toIndex
                        Case 0
                            Me.UnitResultBox.Text = Me.UnitValueBox.Text
                        Case 1
                            ' C to F: 1.8 × C + 32, so 100 gives 212.
                            Me.UnitResultBox.Text = CStr(1.8 * CDbl(Me.UnitValueBox.Text) + 32)
                        Case 2
                            ' C to K: C + 273.15, so 25 gives 298.15.
                            Me.UnitResultBox.Text = CStr(CDbl(CStr(CDbl(Me.UnitValueBox.Text))) + 273.15)
                    End Select
                    Exit Sub
                Case 1
                    Select Case toIndex
                        Case 0
                            ' F to C: 5/9 × (F − 32), so 212 gives 100.
                            Me.UnitResultBox.Text = CStr(5 / 9 * (CDbl(Me.UnitValueBox.Text) - 32))
                        Case 1
                            Me.UnitResultBox.Text = Me.UnitValueBox.Text
                        Case 2
                            ' F to K goes through Celsius: 5/9 × (212 − 32) + 273.15 = 373.15.
                            Me.UnitResultBox.Text = CStr(5 / 9 * (CDbl(Me.UnitValueBox.Text) - 32) + 273.15)
                    End Select
                    Exit Sub
                Case 2
                    Select Case toIndex
                        Case 0
                            ' K to C: K − 273.15, so 373.15 gives 100.
                            Me.UnitResultBox.Text = CStr(CDbl(CStr(CDbl(Me.UnitValueBox.Text))) - 273.15)
                            Exit Sub
                        Case 1
                            ' K to F: 1.8 × (K − 273.15) + 32, so 273.15 gives 32.
                            Me.UnitResultBox.Text = CStr(1.8 * (CDbl(Me.UnitValueBox.Text) - 273.15) + 32)
                            Exit Sub
                        Case 2
                            Me.UnitResultBox.Text = Me.UnitValueBox.Text
                            Exit Sub
                    End Select
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Fills every category table with "factor|name" strings in which the base unit of each
    ''' category has factor 1: meters, kilogram, liter, watt/joule per second, joule, newton, pascal
    ''' and degrees. It then puts the locale's decimal separator in place of "." so that CDbl can
    ''' read the factors later. The return value is always Nothing.
    ''' </summary>
    Private Function BuildUnitTables() As Object
        '**** Create strings for length conversion
        Dim separator As String = RegistrationModule.GetLocaleSeparator()
        ' The factor is the number of units in one meter, for example 3.28084 feet or 100
        ' centimeters. Exponent forms like E-12 are left for CDbl to read.
        Me._lengthUnits(0) = "6.68457808276715E-12|AU"
        Me._lengthUnits(1) = "10000000000|angstrom"
        Me._lengthUnits(2) = "100|centimeters"
        Me._lengthUnits(3) = "10|decimeters"
        Me._lengthUnits(4) = "0.546807|fathoms"
        Me._lengthUnits(5) = "3.28084|feet"
        Me._lengthUnits(6) = "0.004971|furlongs"
        Me._lengthUnits(7) = "0.01|hectometers"
        Me._lengthUnits(8) = "39.370079|inches"
        Me._lengthUnits(9) = "0.001|kilometers"
        Me._lengthUnits(10) = "1.05699830700627E-16|light-year"
        Me._lengthUnits(11) = "1|meters"
        Me._lengthUnits(12) = "1000000|micrometers"
        Me._lengthUnits(13) = "0.000621|miles"
        Me._lengthUnits(14) = "1000|milimeters"
        Me._lengthUnits(15) = "1000000000|nanometers"
        Me._lengthUnits(16) = "3.24077884989944E-17|parsec "
        Me._lengthUnits(17) = "1000000000000|picometers"
        Me._lengthUnits(18) = "1.093613|yards"

        '*** create strings for mass conversion 
        Me._massUnits(0) = "5000|carats"
        Me._massUnits(1) = "100000|centigram"
        Me._massUnits(2) = "10000|decigram"
        Me._massUnits(3) = "100|dekagram"
        Me._massUnits(4) = "15432.358353|grains"
        Me._massUnits(5) = "1000|grams"
        Me._massUnits(6) = "10|hectogram"
        Me._massUnits(7) = "1|kilogram"
        Me._massUnits(8) = "0.001|megagram"
        Me._massUnits(9) = "1000000000|microgram"
        Me._massUnits(10) = "1000000|milligram"
        Me._massUnits(11) = "35.273962|ounces"
        Me._massUnits(12) = "2.204623|pounds"
        Me._massUnits(13) = "0.0009842|tons(UK)"
        Me._massUnits(14) = "0.0011023|tons(US)"

        'create strings for volume conversion
        Me._volumeUnits(0) = "100|centiliter"
        Me._volumeUnits(1) = "1000|cubic centimeter "
        Me._volumeUnits(2) = "0.0353147|cubic foot"
        Me._volumeUnits(3) = "61.0237438|cubic inch"
        Me._volumeUnits(4) = "0.001|cubic meter"
        Me._volumeUnits(5) = "4.399385|cup (Canada)"
        Me._volumeUnits(6) = "4.2267528|cup (US)"
        Me._volumeUnits(7) = "10|deciliter"
        Me._volumeUnits(8) = "0.1|dekaliter"
        Me._volumeUnits(9) = "0.2199692|gallon (UK)"
        Me._volumeUnits(10) = "0.2270207|gallon (US-Dry)"
        Me._volumeUnits(11) = "0.2641721|gallon (US-Liquid)"
        Me._volumeUnits(12) = "0.01|hectoliter"
        Me._volumeUnits(13) = "0.001|kiloliter"
        Me._volumeUnits(14) = "1|liter"
        Me._volumeUnits(15) = "0.000001|megaliter"
        Me._volumeUnits(16) = "1000000|microliter"
        Me._volumeUnits(17) = "1000|milliliter"
        Me._volumeUnits(18) = "35.1950797|ounce (UK-Liquid)"
        Me._volumeUnits(19) = "33.8140226|ounce (US-Liquid)"
        Me._volumeUnits(20) = "1.759754|pint (UK)"
        Me._volumeUnits(21) = "1.816166|pint (US-Dry)"
        Me._volumeUnits(22) = "2.1133764|pint (US-Liquid)"
        Me._volumeUnits(23) = "0.879877|quart (UK)"
        Me._volumeUnits(24) = "0.908083|quart (US-Dry)"
        Me._volumeUnits(25) = "1.0566882|quart (US-Liquid)"

        'create strings for power conversion
        Me._powerUnits(0) = "3.4121416|Btu/hour"
        Me._powerUnits(1) = "0.056869|Btu/minute "
        Me._powerUnits(2) = "0.0009478|Btu/second "
        Me._powerUnits(3) = "859.8452279|calorie/hour"
        Me._powerUnits(4) = "14.3307538|calorie/minute"
        Me._powerUnits(5) = "0.2388459|calorie/second "
        Me._powerUnits(6) = "100|centiwatt"
        Me._powerUnits(7) = "10|deciwatt"
        Me._powerUnits(8) = "0.1|dekawatt"
        Me._powerUnits(9) = "36000000000|erg/hour"
        Me._powerUnits(10) = "600000000|erg/minute"
        Me._powerUnits(11) = "10000000|erg/second"
        Me._powerUnits(12) = "0.000000001|gigawatt"
        Me._powerUnits(13) = "0.01|hectowatt"
        Me._powerUnits(14) = "0.001341|horsepower (Int)"
        Me._powerUnits(15) = "0.0013596|horsepower (Metric)"
        Me._powerUnits(16) = "3600|joule/hour"
        Me._powerUnits(17) = "60|joule/minute"
        Me._powerUnits(18) = "1|joule/second"
        Me._powerUnits(19) = "0.001|kilowatt"
        Me._powerUnits(20) = "0.000001|megawatt"
        Me._powerUnits(21) = "1000000|microwatt"
        Me._powerUnits(22) = "1000|milliwatt"
        Me._powerUnits(23) = "1000000000|nanowatt"
        Me._powerUnits(24) = "1|watt"

        'create strings for energy conversion
        Me._energyUnits(0) = "0.0009478|Btu"
        Me._energyUnits(1) = "0.2388459|calorie"
        Me._energyUnits(2) = "0.0002388|Calorie"
        Me._energyUnits(3) = "100|centijoule"
        Me._energyUnits(4) = "10|decijoule"
        Me._energyUnits(5) = "0.1|dekajoule"
        Me._energyUnits(6) = "6241506479963234304 |electronvolt"
        Me._energyUnits(7) = "10000000|erg"
        Me._energyUnits(8) = "0.7375622|foot pound"
        Me._energyUnits(9) = "229371044869059200|hartree"
        Me._energyUnits(10) = "0.01|hectojoule"
        Me._energyUnits(11) = "1|joule"
        Me._energyUnits(12) = "0.1019716|kilogram meter"
        Me._energyUnits(13) = "0.001|kilojoule"
        Me._energyUnits(14) = "0.0000002778|kilowatt hour"
        Me._energyUnits(15) = "0.0098692|liter atmosphere"
        Me._energyUnits(16) = "0.000001|megajoule"
        Me._energyUnits(17) = "1000000|microjoule"
        Me._energyUnits(18) = "1000|millijoule"
        Me._energyUnits(19) = "1000000000|nanojoule"
        Me._energyUnits(20) = "1|newton meter"
        Me._energyUnits(21) = "0.0002778|watt hour"
        Me._energyUnits(22) = "1|watt second"

        'create strings for force conversion
        Me._forceUnits(0) = "100|centinewton"
        Me._forceUnits(1) = "10|decinewton"
        Me._forceUnits(2) = "0.1|dekanewton"
        Me._forceUnits(3) = "100000|dyne"
        Me._forceUnits(4) = "0.01|hectonewton"
        Me._forceUnits(5) = "1|joule/meter"
        Me._forceUnits(6) = "0.1019716|kilogram-force"
        Me._forceUnits(7) = "0.001|kilonewton"
        Me._forceUnits(8) = "0.000001|meganewton"
        Me._forceUnits(9) = "1000000|micronewton"
        Me._forceUnits(10) = "1000|millinewton"
        Me._forceUnits(11) = "1000000000|nanonewton"
        Me._forceUnits(12) = "1|newton"
        Me._forceUnits(13) = "0.2248089|pound-force"

        'create strings for pressure conversion
        Me._pressureUnits(0) = "0.0000098692|atmosphere "
        Me._pressureUnits(1) = "0.00001|bar"
        Me._pressureUnits(2) = "0.0007501|cm of mercury"
        Me._pressureUnits(3) = "100|centipascal"
        Me._pressureUnits(4) = "10|decipascal"
        Me._pressureUnits(5) = "0.000001|dekabar"
        Me._pressureUnits(6) = "0.1|dekapascal"
        Me._pressureUnits(7) = "0.0002953|inch of mercury"
        Me._pressureUnits(8) = "0.001|kilopascal"
        Me._pressureUnits(9) = "0.000001|megapascal"
        Me._pressureUnits(10) = "1000000|micropascal"
        Me._pressureUnits(11) = "0.0075006|mm of mercury"
        Me._pressureUnits(12) = "1|pascal"
        Me._pressureUnits(13) = "0.0075006|torr"

        'create array for angles
        Me._angleUnits(0) = "1|Degrees"
        Me._angleUnits(1) = "0.0174532925|Radians"

        ' Each loop's upper bound is written out by hand and must match its array's upper bound,
        ' or entries are skipped or an index goes out of range. Only "." is replaced, so the "|"
        ' between factor and name is unaffected; when the separator is "." itself the text stays
        ' the same.
        Dim index As Integer
        For index = 0 To 18
            Me._lengthUnits(index) = Replace(Me._lengthUnits(index), ".", separator)
        Next
        For index = 0 To 14
            Me._massUnits(index) = Replace(Me._massUnits(index), ".", separator)
        Next
        For index = 0 To 25
            Me._volumeUnits(index) = Replace(Me._volumeUnits(index), ".", separator)
        Next
        For index = 0 To 24
            Me._powerUnits(index) = Replace(Me._powerUnits(index), ".", separator)
        Next
        For index = 0 To 22
            Me._energyUnits(index) = Replace(Me._energyUnits(index), ".", separator)
        Next
        For index = 0 To 13
            Me._forceUnits(index) = Replace(Me._forceUnits(index), ".", separator)
        Next
        For index = 0 To 13
            Me._pressureUnits(index) = Replace(Me._pressureUnits(index), ".", separator)
        Next
        For index = 0 To 1
            Me._angleUnits(index) = Replace(Me._angleUnits(index), ".", separator)
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Opening the help file is left entirely to RegistrationModule.
    ''' </summary>
    Private Sub HelpMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles HelpMenuItem.Click
        RegistrationModule.OpenHelpFile()
    End Sub

    ''' <summary>
    ''' The About box is shown modally and disposed as soon as it closes.
    ''' </summary>
    Private Sub AboutMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles AboutMenuItem.Click
        Dim about As New AboutForm
        about.ShowDialog()
        about.Dispose()
    End Sub

End Class
