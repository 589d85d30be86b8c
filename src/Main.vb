' Runs the periodic-table screen: it paints a table image over a chosen background, shows the data
' of one selected element beside it, and opens the other tool forms from the menu. GraphicsInit
' loads the background into three bitmaps and loads the table sprite. After that, each selection
' path (load, tap, hover, list pick) copies one element's entries from the AtomicSymbol,
' AtomicName and related arrays into the strElement fields. It then calls
' GraphicsDrawBackgroundAndSprite, which rebuilds the whole picture and returns the bitmap that
' picMain shows. ClickMap turns a mouse point into an element number, and GetHighlightRect turns
' that number back into the yellow outline; both hard-code the cell grid of the table image.
' Background choices are written to the settings record and reloaded the same way GraphicsInit
' loads them, and GraphicsDisposeAll releases the drawing objects when the form closes.
Imports System.IO
Imports System.ComponentModel
Imports System.Reflection
Imports System.Drawing.Imaging
Imports System.Drawing.Drawing2D

Partial Public Class Main
    ''' <summary>
    ''' Colour key used only when drawing the table sprite. GraphicsInit sets it so that exact white
    ''' pixels of the sprite are skipped and the background shows through them.
    ''' </summary>
    Public atrImage As ImageAttributes
    ''' <summary>
    ''' Graphics for objDisplayBitmap. It is created at the start of each draw and disposed at its
    ''' end, so between draws this field holds a disposed object.
    ''' </summary>
    Public objDisplay As Graphics
    ''' <summary>
    ''' Graphics for objScreenBackBitmap, the buffer where a whole frame is composed before it is
    ''' copied onto the display bitmap. It has the same per-draw lifetime as objDisplay.
    ''' </summary>
    Public objScreenBack As Graphics
    ''' <summary>
    ''' The bitmap assigned to picMain.Image. The draw method returns this same instance on every
    ''' call until a background change replaces it.
    ''' </summary>
    Public objDisplayBitmap As Bitmap
    Public objScreenBackBitmap As Bitmap
    ''' <summary>
    ''' Untouched copy of the background. It is drawn first on every frame, so text and the outline
    ''' left by the previous element are wiped before anything new is drawn.
    ''' </summary>
    Public objStaticBackground As Bitmap
    ''' <summary>
    ''' Table image from the embedded resources, drawn over the background at rctSprite on every
    ''' frame.
    ''' </summary>
    Public bmpMain As Bitmap
    ''' <summary>
    ''' Target rectangle for the table sprite: top-left at (2, 2) and the sprite's own width and
    ''' height, reset on each draw.
    ''' </summary>
    Public rctSprite As Rectangle

    ''' <summary>
    ''' Embedded background resources chosen by the markers "Default1", "Default2" and "Default3"
    ''' stored in ImagePath.
    ''' </summary>
    Dim strBackground1 As String = "z_Back_Bubbles.PNG"
    Dim strBackground2 As String = "z_Back_Fern.jpg"
    Dim strBackground3 As String = "z_Back_Stone.jpg"
    ''' <summary>
    ''' Symbol drawn large in the header; its character count picks the x position of the text.
    ''' </summary>
    Dim strActiveElement As String
    ''' <summary>
    ''' The strElement fields hold the text shown for the current element. Every selection path
    ''' fills all of them from the same index of the Atomic arrays, so setting one without the
    ''' others would show a mixed record.
    ''' </summary>
    Dim strElementName As String
    ''' <summary>
    ''' Besides being drawn as text, this value is passed to GetHighlightRect, whose parameter is an
    ''' Integer, so it is converted to a number on every draw.
    ''' </summary>
    Dim strElementNumber As String
    Dim strElementMass As String
    Dim strElementState As String
    Dim strElementFamily As String
    Dim strElementEneg As String
    Dim strElementOx As String
    Dim strElementEconfig As String
    Dim strElementCrystal As String
    Dim strElementDensity As String
    Dim strElementRadius As String
    Dim strElementIE As String
    Dim strElementMP As String
    Dim strElementBP As String
    ''' <summary>
    ''' Pen, brushes and fonts are created once with the form and reused by every draw.
    ''' GraphicsDisposeAll releases them, so a draw after that would use disposed objects.
    ''' </summary>
    Dim yellowPen As New Pen(Color.Yellow)
    Dim LabelBrush As New SolidBrush(Color.DarkBlue)
    Dim DataBrush As New SolidBrush(Color.Black)
    Dim myfont As New Font("Arial Narrow", 19, FontStyle.Bold)
    Dim SmallLabelFont As New Font("Arial", 7, FontStyle.Regular)
    ''' <summary>
    ''' Number of the last element selected by tap, hover or list pick. It starts at 0, a value
    ''' ClickMap uses for "no cell".
    ''' </summary>
    Dim LastClick As Integer
    ''' <summary>
    ''' Becomes True only at the end of Main_Load. Main_Activated checks it before redrawing,
    ''' because the bitmaps and element fields are not ready earlier.
    ''' </summary>
    Dim Loaded As Boolean

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
    End Sub

    ''' <summary>
    ''' Loads the background named by ImagePath into the three working bitmaps, and the table
    ''' sprite from resources. Must run before any draw.
    ''' </summary>
    Function GraphicsInit()
        ' The executing assembly supplies both the embedded backgrounds and the table sprite. Each
        ' resource name is the assembly name, a dot, then the file name, for example the assembly
        ' name followed by ".z_Table.PNG".
        Dim asm As [Assembly] = System.Reflection.[Assembly].GetExecutingAssembly()
        atrImage = New ImageAttributes
        ' A key range from white to white makes only pure white transparent; near-white pixels of
        ' the sprite are still drawn.
        atrImage.SetColorKey(Color.White, Color.White)
        ' ImagePath holds either a file path from the image picker or one of the markers
        ' "Default1" to "Default3". Three other cases all fall through to background 1: a path
        ' whose file no longer exists, an empty value, and any other text. The bitmap shown is a
        ' 32-bit copy where the source may be 24-bit (JPEG, BMP): Mono's PictureBox paints no 24-bit
        ' image.
        If ImagePath <> "" And File.Exists(ImagePath) = True Then
            objDisplayBitmap = New Bitmap(New Bitmap(ImagePath))
            ' All three bitmaps come from the same image, so they share one size. That lets the
            ' back buffer cover the display bitmap exactly when it is copied at (0, 0) on each
            ' draw.
            objScreenBackBitmap = New Bitmap(ImagePath)
            objStaticBackground = New Bitmap(ImagePath)
        Else

            ' Each marker picks one embedded background. All three bitmaps are loaded from
            ' separate resource streams, so none of them shares pixels with another.
            If ImagePath = "Default1" Or ImagePath = "Default2" Or ImagePath = "Default3" Then
                If ImagePath = "Default1" Then
                    objDisplayBitmap = New Bitmap(asm.GetManifestResourceStream(asm.GetName.Name & "." & strBackground1))
                    objScreenBackBitmap = New Bitmap(asm.GetManifestResourceStream(asm.GetName.Name & "." & strBackground1))
                    objStaticBackground = New Bitmap(asm.GetManifestResourceStream(asm.GetName.Name & "." & strBackground1))
                End If
                If ImagePath = "Default2" Then
                    objDisplayBitmap = New Bitmap(New Bitmap(asm.GetManifestResourceStream(asm.GetName.Name & "." & strBackground2)))
                    objScreenBackBitmap = New Bitmap(asm.GetManifestResourceStream(asm.GetName.Name & "." & strBackground2))
                    objStaticBackground = New Bitmap(asm.GetManifestResourceStream(asm.GetName.Name & "." & strBackground2))
                End If
                If ImagePath = "Default3" Then
                    objDisplayBitmap = New Bitmap(New Bitmap(asm.GetManifestResourceStream(asm.GetName.Name & "." & strBackground3)))
                    objScreenBackBitmap = New Bitmap(asm.GetManifestResourceStream(asm.GetName.Name & "." & strBackground3))
                    objStaticBackground = New Bitmap(asm.GetManifestResourceStream(asm.GetName.Name & "." & strBackground3))
                End If
            Else

                ' Fallback for anything that is neither an existing file nor a marker: embedded
                ' background 1.
                objDisplayBitmap = New Bitmap(asm.GetManifestResourceStream(asm.GetName.Name & "." & strBackground1))
                objScreenBackBitmap = New Bitmap(asm.GetManifestResourceStream(asm.GetName.Name & "." & strBackground1))
                objStaticBackground = New Bitmap(asm.GetManifestResourceStream(asm.GetName.Name & "." & strBackground1))
                ' Only this branch ticks a menu item inside GraphicsInit. For the three markers,
                ' Main_Load sets the matching tick after this returns.
                mnuDefault1.Checked = True
            End If

        End If
        ' The table sprite is loaded the same way whatever background was chosen.
        bmpMain = New Bitmap(asm.GetManifestResourceStream(asm.GetName.Name & ".z_Table.PNG"))

    End Function

    ''' <summary>
    ''' Rebuilds the full frame from scratch: background, table sprite, header symbol, two columns
    ''' of labels and values, then the yellow outline of the current element. The frame is composed
    ''' on objScreenBackBitmap, copied to objDisplayBitmap, and that bitmap is returned for the
    ''' caller to assign to picMain.Image. GraphicsInit must have run first, and the strElement
    ''' fields should already describe one element.
    ''' </summary>
    Public Function GraphicsDrawBackgroundAndSprite() As Image
        Dim a As Integer

        ' Fresh Graphics objects are made here and disposed before returning, so neither stays
        ' usable between calls.
        objScreenBack = Graphics.FromImage(objScreenBackBitmap)
        objDisplay = Graphics.FromImage(objDisplayBitmap)
        ' Covering the whole buffer with the clean background first is what erases the previous
        ' element's symbol, values and outline.
        objScreenBack.DrawImage(objStaticBackground, 0, 0)

        rctSprite.X = 2
        rctSprite.Y = 2
        rctSprite.Width = bmpMain.Width
        rctSprite.Height = bmpMain.Height

        ' The source rectangle starts at (0, 0) with the sprite's full size, so the sprite is
        ' drawn unscaled. Passing atrImage applies the white colour key.
        objScreenBack.DrawImage(bmpMain, rctSprite, 0, 0, rctSprite.Width, rctSprite.Height, GraphicsUnit.Pixel, atrImage)

        ' A one-character symbol starts at x 90 and anything longer at x 80. For example, "H" has
        ' length 1 and lands at 90, while "He" has length 2 and lands at 80, which keeps short and
        ' long symbols roughly centred.
        a = Len(strActiveElement)
        If a = 1 Then
            objScreenBack.DrawString(strActiveElement, myfont, DataBrush, 90, 6)
        Else
            objScreenBack.DrawString(strActiveElement, myfont, DataBrush, 80, 6)
        End If

        ' Labels sit in two columns with rows 16 pixels apart. The left column runs from y 136 to
        ' 248 with labels at x 4, and the right column from y 136 to 216 with labels at x 121.
        objScreenBack.DrawString("Name", SmallLabelFont, LabelBrush, 4, 136)
        objScreenBack.DrawString("Atomic #", SmallLabelFont, LabelBrush, 4, 152)
        objScreenBack.DrawString("Mass g/mol", SmallLabelFont, LabelBrush, 4, 168)
        objScreenBack.DrawString("State", SmallLabelFont, LabelBrush, 4, 184)
        objScreenBack.DrawString("Family", SmallLabelFont, LabelBrush, 4, 200)
        objScreenBack.DrawString("Elec neg", SmallLabelFont, LabelBrush, 4, 216)
        objScreenBack.DrawString("Ox States", SmallLabelFont, LabelBrush, 4, 232)
        objScreenBack.DrawString("Elec Config", SmallLabelFont, LabelBrush, 4, 248)
        objScreenBack.DrawString("Crystal", SmallLabelFont, LabelBrush, 121, 136)
        objScreenBack.DrawString("Density g/ml", SmallLabelFont, LabelBrush, 121, 152)
        objScreenBack.DrawString("Radius (pm)", SmallLabelFont, LabelBrush, 121, 168)
        objScreenBack.DrawString("IE KJ/mol", SmallLabelFont, LabelBrush, 121, 184)
        objScreenBack.DrawString("M.P. (K)", SmallLabelFont, LabelBrush, 121, 200)
        objScreenBack.DrawString("B.P. (K)", SmallLabelFont, LabelBrush, 121, 216)

        ' Each value is drawn at its label's y: left-column values at x 56 and right-column values
        ' at x 180. Changing a label row means changing the matching value row too.
        objScreenBack.DrawString(strElementName, SmallLabelFont, DataBrush, 56, 136)
        objScreenBack.DrawString(strElementNumber, SmallLabelFont, DataBrush, 56, 152)
        objScreenBack.DrawString(strElementMass, SmallLabelFont, DataBrush, 56, 168)
        objScreenBack.DrawString(strElementState, SmallLabelFont, DataBrush, 56, 184)
        objScreenBack.DrawString(strElementFamily, SmallLabelFont, DataBrush, 56, 200)
        objScreenBack.DrawString(strElementEneg, SmallLabelFont, DataBrush, 56, 216)
        objScreenBack.DrawString(strElementOx, SmallLabelFont, DataBrush, 56, 232)
        objScreenBack.DrawString(strElementEconfig, SmallLabelFont, DataBrush, 56, 248)
        objScreenBack.DrawString(strElementCrystal, SmallLabelFont, DataBrush, 180, 136)
        objScreenBack.DrawString(strElementDensity, SmallLabelFont, DataBrush, 180, 152)
        objScreenBack.DrawString(strElementRadius, SmallLabelFont, DataBrush, 180, 168)
        objScreenBack.DrawString(strElementIE, SmallLabelFont, DataBrush, 180, 184)
        objScreenBack.DrawString(strElementMP, SmallLabelFont, DataBrush, 180, 200)
        objScreenBack.DrawString(strElementBP, SmallLabelFont, DataBrush, 180, 216)


        ' The outline rectangle comes from the element number. A number with no case in
        ' GetHighlightRect gives a rectangle with every field 0.
        objScreenBack.DrawRectangle(yellowPen, GetHighlightRect(strElementNumber))
        ' The finished frame goes onto the display bitmap only after every layer is drawn, so
        ' picMain is handed a complete picture.
        objDisplay.DrawImage(objScreenBackBitmap, 0, 0)
        ' Both Graphics are released here; the bitmaps they drew on stay alive and are still
        ' referenced by the fields.
        objScreenBack.Dispose()
        objDisplay.Dispose()
        Return objDisplayBitmap
    End Function
    ''' <summary>
    ''' Releases the drawing objects held by the form: the four bitmaps, the colour key, the pen,
    ''' the brushes and the fonts. Main_Closing calls it as the form closes.
    ''' </summary>
    Public Function GraphicsDisposeAll()
        atrImage.Dispose()
        atrImage = Nothing
        objDisplayBitmap.Dispose()
        objScreenBackBitmap.Dispose()
        objStaticBackground.Dispose()
        bmpMain.Dispose()
        yellowPen.Dispose()
        LabelBrush.Dispose()
        DataBrush.Dispose()
        myfont.Dispose()
        SmallLabelFont.Dispose()
        ' Assigning Nothing to the Rectangle structure resets it to an empty rectangle; it does
        ' not make it null.
        rctSprite = Nothing
        objDisplay = Nothing
        objScreenBack = Nothing
    End Function

    ''' <summary>
    ''' Drawing resources are released first, then the other forms, then the application is told to
    ''' exit.
    ''' </summary>
    Private Sub Main_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        GraphicsDisposeAll()
        StartupModule.DisposeForms()
        Application.Exit()
    End Sub

    ''' <summary>
    ''' Loads the graphics, fills the two pick lists, then shows element 1. GraphicsInit runs first
    ''' so that the bitmaps exist for the draw at the end of this handler.
    ''' </summary>
    Private Sub Main_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' a(36) has indices 0 to 36. Slot 0 is never filled and stays Nothing.
        Dim a(36) As String
        Dim b As Integer

        GraphicsInit()

        ' These checks tick the menu item that matches a marker. A file path matches none of them,
        ' so no item is ticked.
        If ImagePath = "Default1" Then
            mnuDefault1.Checked = True
        End If

        If ImagePath = "Default2" Then
            mnuDefault2.Checked = True
        End If

        If ImagePath = "Default3" Then
            mnuDefault3.Checked = True
        End If

        ' The splash form is closed only after the background and sprite have loaded.
        StartupModule._splashForm.Close()
        StartupModule._splashForm.Dispose()

        ' When StatusCode is anything other than 17, only entries 1 to 36 are listed. ClickMap
        ' also turns any cell above 36 into 0 in that case.
        If RegistrationModule.StatusCode <> 17 Then
            For b = 1 To 36
                a(b) = AtomicSymbol(b)
            Next
            ' Array.Sort puts the Nothing in slot 0 ahead of every string, so slots 1 to 36 hold
            ' the 36 entries in order. For example, "C", "A", "B" in slots 1 to 3 come back as
            ' "A", "B", "C" in slots 1 to 3.
            Array.Sort(a)
            For b = 1 To 36
                lstSymbols.Items.Add(a(b))
            Next

            ' The same buffer is refilled for the names. Slot 0 is still Nothing, so the sort
            ' shifts nothing into the listed range.
            For b = 1 To 36
                a(b) = AtomicName(b)
            Next
            Array.Sort(a)
            For b = 1 To 36
                lstNames.Items.Add(a(b))
            Next

        Else
            ' This branch sorts AtomicSymbol and AtomicName themselves rather than a copy. Their
            ' index order therefore changes before PopulateArrays() runs and before index 1 is
            ' read below.
            Array.Sort(AtomicSymbol)
            For b = 1 To 109
                lstSymbols.Items.Add(AtomicSymbol(b))
            Next

            Array.Sort(AtomicName)
            For b = 1 To 109
                lstNames.Items.Add(AtomicName(b))
            Next
        End If

        PopulateArrays()

        ' Element 1 is shown on start. LastClick is left at 0, so the first hover over cell 1
        ' still redraws it once.
        strActiveElement = AtomicSymbol(1)
        strElementName = AtomicName(1)
        strElementNumber = AtomicNumber(1)
        strElementMass = AtomicMass(1)
        strElementState = AtomicState(1)
        strElementFamily = AtomicFamily(1)
        strElementEneg = AtomicElectroNegativities(1)
        strElementOx = AtomicOxidationStates(1)
        strElementEconfig = AtomicElectronConfigurations(1)
        strElementCrystal = AtomicCrystalStructure(1)
        strElementDensity = AtomicDensity(1)
        strElementRadius = AtomicRadius(1)
        strElementIE = AtomicFirstIE(1)
        strElementMP = AtomicMeltingPoint(1)
        strElementBP = AtomicBoilingPoint(1)
        picMain.Image = GraphicsDrawBackgroundAndSprite()
        ' Set only after the first full draw, so Main_Activated skips drawing until the form is
        ' ready.
        Loaded = True
    End Sub

    ''' <summary>
    ''' A tap does two separate things. A tap on a cell selects that element and redraws even when
    ''' it is already shown, unlike hover. Taps on two small spots beside the table toggle the pick
    ''' lists; ClickMap returns 0 for those spots, so they never select an element.
    ''' </summary>
    Private Sub picMain_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picMain.MouseDown

        Dim x As Integer

        x = ClickMap(e.X, e.Y)
        ' A tap in a gap between cells gives 0 and keeps the element already shown.
        If x <> 0 Then
            strActiveElement = AtomicSymbol(x)
            strElementName = AtomicName(x)
            strElementNumber = AtomicNumber(x)
            strElementMass = AtomicMass(x)
            strElementState = AtomicState(x)
            strElementFamily = AtomicFamily(x)
            strElementEneg = AtomicElectroNegativities(x)
            strElementOx = AtomicOxidationStates(x)
            strElementEconfig = AtomicElectronConfigurations(x)
            strElementCrystal = AtomicCrystalStructure(x)
            strElementDensity = AtomicDensity(x)
            strElementRadius = AtomicRadius(x)
            strElementIE = AtomicFirstIE(x)
            strElementMP = AtomicMeltingPoint(x)
            strElementBP = AtomicBoilingPoint(x)
            LastClick = x
            picMain.Image = GraphicsDrawBackgroundAndSprite()
        End If
        ' Symbol-list spot: X 130 to 142 and Y 6 to 21 under the strict bounds. A tap there flips
        ' lstSymbols and returns at once, so lstNames is left as it was. A tap anywhere else hides
        ' lstSymbols.
        If e.Y > 5 And e.Y < 22 And e.X > 129 And e.X < 143 Then

            If lstSymbols.Visible = True Then
                lstSymbols.Visible = False
                Exit Sub
            ElseIf lstSymbols.Visible = False Then
                lstSymbols.Visible = True
                Exit Sub
            End If
        Else
            lstSymbols.Visible = False
        End If

        ' Name-list spot: the same X range with Y 23 to 37; Y = 22 falls in neither spot. A tap
        ' elsewhere hides lstNames, so a tap on a cell closes both lists.
        If e.Y > 22 And e.Y < 38 And e.X > 129 And e.X < 143 Then

            If lstNames.Visible = True Then
                lstNames.Visible = False

            ElseIf lstNames.Visible = False Then
                lstNames.Visible = True

            End If
        Else
            lstNames.Visible = False
        End If

    End Sub

    Private Sub picMain_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picMain.MouseMove
        Dim x As Integer

        ' Moving over a gap between cells gives 0, and the element already shown stays in place.
        x = ClickMap(e.X, e.Y)
        ' Hover redraws only when the cell changes. LastClick is shared with taps and list picks,
        ' so hovering over the element just tapped or picked does nothing.
        If x <> 0 And x <> LastClick Then
            strActiveElement = AtomicSymbol(x)
            strElementName = AtomicName(x)
            strElementNumber = AtomicNumber(x)
            strElementMass = AtomicMass(x)
            strElementState = AtomicState(x)
            strElementFamily = AtomicFamily(x)
            strElementEneg = AtomicElectroNegativities(x)
            strElementOx = AtomicOxidationStates(x)
            strElementEconfig = AtomicElectronConfigurations(x)
            strElementCrystal = AtomicCrystalStructure(x)
            strElementDensity = AtomicDensity(x)
            strElementRadius = AtomicRadius(x)
            strElementIE = AtomicFirstIE(x)
            strElementMP = AtomicMeltingPoint(x)
            strElementBP = AtomicBoilingPoint(x)
            LastClick = x
            picMain.Image = GraphicsDrawBackgroundAndSprite()
        End If
    End Sub

    ''' <summary>
    ''' Maps an element number to the outline around its cell on the table image. Main-block rows
    ''' start at y 2, 15, 29, 42, 55, 68 and 81, and x steps by 13 within a row. Cells are 13 pixels
    ''' wide, except in the first and last columns, where they are 14. Any number with no case
    ''' returns the default Rectangle. Every case is tested even after a match, but no two cases
    ''' share a number. For example, element 26 gives X 94, Y 42, 13 by 13.
    ''' </summary>
    Private Function GetHighlightRect(ByVal SelectedElement As Integer) As Rectangle
        Dim retVal As New Rectangle

        If SelectedElement = 1 Then
            retVal.X = 2
            retVal.Y = 2
            retVal.Width = 14
            retVal.Height = 13
        End If
        If SelectedElement = 2 Then
            retVal.X = 223
            retVal.Y = 2
            retVal.Width = 14
            retVal.Height = 13
        End If

        If SelectedElement = 3 Then
            retVal.X = 2
            retVal.Y = 15
            retVal.Width = 14
            retVal.Height = 13
        End If
        If SelectedElement = 4 Then
            retVal.X = 16
            retVal.Y = 15
            retVal.Width = 13
            retVal.Height = 13
        End If

        If SelectedElement = 5 Then
            retVal.X = 158
            retVal.Y = 15
            retVal.Width = 13
            retVal.Height = 13
        End If

        If SelectedElement = 6 Then
            retVal.X = 171
            retVal.Y = 15
            retVal.Width = 13
            retVal.Height = 13
        End If


        If SelectedElement = 7 Then
            retVal.X = 184
            retVal.Y = 15
            retVal.Width = 13
            retVal.Height = 13
        End If
        If SelectedElement = 8 Then
            retVal.X = 197
            retVal.Y = 15
            retVal.Width = 13
            retVal.Height = 13
        End If
        If SelectedElement = 9 Then
            retVal.X = 210
            retVal.Y = 15
            retVal.Width = 13
            retVal.Height = 13
        End If
        If SelectedElement = 10 Then
            retVal.X = 223
            retVal.Y = 15
            retVal.Width = 14
            retVal.Height = 13
        End If

        If SelectedElement = 11 Then
            retVal.X = 2
            retVal.Y = 29
            retVal.Width = 14
            retVal.Height = 13
        End If
        If SelectedElement = 12 Then
            retVal.X = 16
            retVal.Y = 29
            retVal.Width = 13
            retVal.Height = 13
        End If
        If SelectedElement = 13 Then
            retVal.X = 158
            retVal.Y = 29
            retVal.Width = 13
            retVal.Height = 13
        End If
        If SelectedElement = 14 Then
            retVal.X = 171
            retVal.Y = 29
            retVal.Width = 13
            retVal.Height = 13
        End If
        If SelectedElement = 15 Then
            retVal.X = 184
            retVal.Y = 29
            retVal.Width = 13
            retVal.Height = 13
        End If
        If SelectedElement = 16 Then
            retVal.X = 197
            retVal.Y = 29
            retVal.Width = 13
            retVal.Height = 13
        End If
        If SelectedElement = 17 Then
            retVal.X = 210
            retVal.Y = 29
            retVal.Width = 13
            retVal.Height = 13
        End If
        If SelectedElement = 18 Then
            retVal.X = 223
            retVal.Y = 29
            retVal.Width = 14
            retVal.Height = 13
        End If
        If SelectedElement = 19 Then
            retVal.X = 2
            retVal.Y = 42
            retVal.Width = 14
            retVal.Height = 13
        End If
        If SelectedElement = 20 Then
            retVal.X = 16
            retVal.Y = 42
            retVal.Width = 13
            retVal.Height = 13
        End If
        If SelectedElement = 21 Then
            retVal.X = 29
            retVal.Y = 42
            retVal.Width = 13
            retVal.Height = 13
        End If
        If SelectedElement = 22 Then
            retVal.X = 42
            retVal.Y = 42
            retVal.Width = 13
            retVal.Height = 13
        End If
        If SelectedElement = 23 Then
            retVal.X = 55
            retVal.Y = 42
            retVal.Width = 13
            retVal.Height = 13
        End If
        If SelectedElement = 24 Then
            retVal.X = 68
            retVal.Y = 42
            retVal.Width = 13
            retVal.Height = 13
        End If
        If SelectedElement = 25 Then
            retVal.X = 81
            retVal.Y = 42
            retVal.Width = 13
            retVal.Height = 13
        End If
        If SelectedElement = 26 Then
            retVal.X = 94
            retVal.Y = 42
            retVal.Width = 13
            retVal.Height = 13
        End If
        If SelectedElement = 27 Then
            retVal.X = 107
            retVal.Y = 42
            retVal.Width = 13
            retVal.Height = 13
        End If
        If SelectedElement = 28 Then
            retVal.X = 120
            retVal.Y = 42
            retVal.Width = 13
            retVal.Height = 13
        End If
        If SelectedElement = 29 Then
            retVal.X = 133
            retVal.Y = 42
            retVal.Width = 13
            retVal.Height = 13
        End If
        If SelectedElement = 30 Then
            retVal.X = 146
            retVal.Y = 42
            retVal.Width = 13
            retVal.Height = 13
        End If
        If SelectedElement = 31 Then
            retVal.X = 158
            retVal.Y = 42
            retVal.Width = 13
            retVal.Height = 13
        End If
        If SelectedElement = 32 Then
            retVal.X = 171
            retVal.Y = 42
            retVal.Width = 13
            retVal.Height = 13
        End If
        If SelectedElement = 33 Then
            retVal.X = 184
            retVal.Y = 42
            retVal.Width = 13
            retVal.Height = 13
        End If
        If SelectedElement = 34 Then
            retVal.X = 197
            retVal.Y = 42
            retVal.Width = 13
            retVal.Height = 13
        End If
        If SelectedElement = 35 Then
            retVal.X = 210
            retVal.Y = 42
            retVal.Width = 13
            retVal.Height = 13
        End If
        If SelectedElement = 36 Then
            retVal.X = 223
            retVal.Y = 42
            retVal.Width = 14
            retVal.Height = 13
        End If
        If SelectedElement = 37 Then
            retVal.X = 2
            retVal.Y = 55
            retVal.Width = 14
            retVal.Height = 13
        End If
        If SelectedElement = 38 Then
            retVal.X = 16
            retVal.Y = 55
            retVal.Width = 13
            retVal.Height = 13
        End If
        If SelectedElement = 39 Then
            retVal.X = 29
            retVal.Y = 55
            retVal.Width = 13
            retVal.Height = 13
        End If
        If SelectedElement = 40 Then
            retVal.X = 42
            retVal.Y = 55
            retVal.Width = 13
            retVal.Height = 13
        End If
        If SelectedElement = 41 Then
            retVal.X = 55
            retVal.Y = 55
            retVal.Width = 13
            retVal.Height = 13
        End If
        If SelectedElement = 42 Then
            retVal.X = 68
            retVal.Y = 55
            retVal.Width = 13
            retVal.Height = 13
        End If
        If SelectedElement = 43 Then
            retVal.X = 81
            retVal.Y = 55
            retVal.Width = 13
            retVal.Height = 13
        End If
        If SelectedElement = 44 Then
            retVal.X = 94
            retVal.Y = 55
            retVal.Width = 13
            retVal.Height = 13
        End If
        If SelectedElement = 45 Then
            retVal.X = 107
            retVal.Y = 55
            retVal.Width = 13
            retVal.Height = 13
        End If
        If SelectedElement = 46 Then
            retVal.X = 120
            retVal.Y = 55
            retVal.Width = 13
            retVal.Height = 13
        End If
        If SelectedElement = 47 Then
            retVal.X = 133
            retVal.Y = 55
            retVal.Width = 13
            retVal.Height = 13
        End If


        If SelectedElement = 48 Then
            retVal.X = 146
            retVal.Y = 55
            retVal.Width = 13
            retVal.Height = 13
        End If
        If SelectedElement = 49 Then
            retVal.X = 158
            retVal.Y = 55
            retVal.Width = 13
            retVal.Height = 13
        End If
        If SelectedElement = 50 Then
            retVal.X = 171
            retVal.Y = 55
            retVal.Width = 13
            retVal.Height = 13
        End If


        If SelectedElement = 51 Then
            retVal.X = 184
            retVal.Y = 55
            retVal.Width = 13
            retVal.Height = 13
        End If
        If SelectedElement = 52 Then
            retVal.X = 197
            retVal.Y = 55
            retVal.Width = 13
            retVal.Height = 13
        End If
        If SelectedElement = 53 Then
            retVal.X = 210
            retVal.Y = 55
            retVal.Width = 13
            retVal.Height = 13
        End If
        If SelectedElement = 54 Then
            retVal.X = 223
            retVal.Y = 55
            retVal.Width = 14
            retVal.Height = 13
        End If
        If SelectedElement = 55 Then
            retVal.X = 2
            retVal.Y = 68
            retVal.Width = 14
            retVal.Height = 13
        End If
        If SelectedElement = 56 Then
            retVal.X = 16
            retVal.Y = 68
            retVal.Width = 13
            retVal.Height = 13
        End If
        If SelectedElement = 57 Then
            retVal.X = 29
            retVal.Y = 68
            retVal.Width = 13
            retVal.Height = 13
        End If

        ' After 57 the sixth row continues with 72 at x 42; elements 58 to 71 are placed in the
        ' separate row further down.
        If SelectedElement = 72 Then
            retVal.X = 42
            retVal.Y = 68
            retVal.Width = 13
            retVal.Height = 13
        End If

        If SelectedElement = 73 Then
            retVal.X = 55
            retVal.Y = 68
            retVal.Width = 13
            retVal.Height = 13
        End If

        If SelectedElement = 74 Then
            retVal.X = 68
            retVal.Y = 68
            retVal.Width = 13
            retVal.Height = 13
        End If
        If SelectedElement = 75 Then
            retVal.X = 81
            retVal.Y = 68
            retVal.Width = 13
            retVal.Height = 13
        End If
        If SelectedElement = 76 Then
            retVal.X = 94
            retVal.Y = 68
            retVal.Width = 13
            retVal.Height = 13
        End If
        If SelectedElement = 77 Then
            retVal.X = 107
            retVal.Y = 68
            retVal.Width = 13
            retVal.Height = 13
        End If
        If SelectedElement = 78 Then
            retVal.X = 120
            retVal.Y = 68
            retVal.Width = 13
            retVal.Height = 13
        End If
        If SelectedElement = 79 Then
            retVal.X = 133
            retVal.Y = 68
            retVal.Width = 13
            retVal.Height = 13
        End If
        If SelectedElement = 80 Then
            retVal.X = 146
            retVal.Y = 68
            retVal.Width = 13
            retVal.Height = 13
        End If
        If SelectedElement = 81 Then
            retVal.X = 158
            retVal.Y = 68
            retVal.Width = 13
            retVal.Height = 13
        End If
        If SelectedElement = 82 Then
            retVal.X = 171
            retVal.Y = 68
            retVal.Width = 13
            retVal.Height = 13
        End If
        If SelectedElement = 83 Then
            retVal.X = 184
            retVal.Y = 68
            retVal.Width = 13
            retVal.Height = 13
        End If


        If SelectedElement = 84 Then
            retVal.X = 197
            retVal.Y = 68
            retVal.Width = 13
            retVal.Height = 13
        End If

        If SelectedElement = 85 Then
            retVal.X = 210
            retVal.Y = 68
            retVal.Width = 13
            retVal.Height = 13
        End If


        If SelectedElement = 86 Then
            retVal.X = 223
            retVal.Y = 68
            retVal.Width = 14
            retVal.Height = 13
        End If

        If SelectedElement = 87 Then
            retVal.X = 2
            retVal.Y = 81
            retVal.Width = 14
            retVal.Height = 13
        End If
        If SelectedElement = 88 Then
            retVal.X = 16
            retVal.Y = 81
            retVal.Width = 13
            retVal.Height = 13
        End If
        If SelectedElement = 89 Then
            retVal.X = 29
            retVal.Y = 81
            retVal.Width = 13
            retVal.Height = 13
        End If

        ' After 89 the seventh row continues with 104 at x 42; elements 90 to 103 are placed in
        ' the last separate row.
        If SelectedElement = 104 Then
            retVal.X = 42
            retVal.Y = 81
            retVal.Width = 13
            retVal.Height = 13
        End If
        If SelectedElement = 105 Then
            retVal.X = 55
            retVal.Y = 81
            retVal.Width = 13
            retVal.Height = 13
        End If
        If SelectedElement = 106 Then
            retVal.X = 68
            retVal.Y = 81
            retVal.Width = 13
            retVal.Height = 13
        End If
        If SelectedElement = 107 Then
            retVal.X = 81
            retVal.Y = 81
            retVal.Width = 13
            retVal.Height = 13
        End If
        If SelectedElement = 108 Then
            retVal.X = 94
            retVal.Y = 81
            retVal.Width = 13
            retVal.Height = 13
        End If
        If SelectedElement = 109 Then
            retVal.X = 107
            retVal.Y = 81
            retVal.Width = 13
            retVal.Height = 13
        End If

        ' Separate row at y 99, starting under the third column at x 29. From element 68 on, x is
        ' 159, 172, 185 and 198, one more than the main-block columns at 158, 171, 184 and 197.
        If SelectedElement = 58 Then
            retVal.X = 29
            retVal.Y = 99
            retVal.Width = 13
            retVal.Height = 13
        End If
        If SelectedElement = 59 Then
            retVal.X = 42
            retVal.Y = 99
            retVal.Width = 13
            retVal.Height = 13
        End If
        If SelectedElement = 60 Then
            retVal.X = 55
            retVal.Y = 99
            retVal.Width = 13
            retVal.Height = 13
        End If
        If SelectedElement = 61 Then
            retVal.X = 68
            retVal.Y = 99
            retVal.Width = 13
            retVal.Height = 13
        End If
        If SelectedElement = 62 Then
            retVal.X = 81
            retVal.Y = 99
            retVal.Width = 13
            retVal.Height = 13
        End If
        If SelectedElement = 63 Then
            retVal.X = 94
            retVal.Y = 99
            retVal.Width = 13
            retVal.Height = 13
        End If
        If SelectedElement = 64 Then
            retVal.X = 107
            retVal.Y = 99
            retVal.Width = 13
            retVal.Height = 13
        End If
        If SelectedElement = 65 Then
            retVal.X = 120
            retVal.Y = 99
            retVal.Width = 13
            retVal.Height = 13
        End If
        If SelectedElement = 66 Then
            retVal.X = 133
            retVal.Y = 99
            retVal.Width = 13
            retVal.Height = 13
        End If
        If SelectedElement = 67 Then
            retVal.X = 146
            retVal.Y = 99
            retVal.Width = 13
            retVal.Height = 13
        End If
        If SelectedElement = 68 Then
            retVal.X = 159
            retVal.Y = 99
            retVal.Width = 13
            retVal.Height = 13
        End If
        If SelectedElement = 69 Then
            retVal.X = 172
            retVal.Y = 99
            retVal.Width = 13
            retVal.Height = 13
        End If
        If SelectedElement = 70 Then
            retVal.X = 185
            retVal.Y = 99
            retVal.Width = 13
            retVal.Height = 13
        End If
        If SelectedElement = 71 Then
            retVal.X = 198
            retVal.Y = 99
            retVal.Width = 14
            retVal.Height = 13
        End If

        ' Last row at y 112, with the same x positions and widths as the row at y 99.
        If SelectedElement = 90 Then
            retVal.X = 29
            retVal.Y = 112
            retVal.Width = 13
            retVal.Height = 13
        End If
        If SelectedElement = 91 Then
            retVal.X = 42
            retVal.Y = 112
            retVal.Width = 13
            retVal.Height = 13
        End If
        If SelectedElement = 92 Then
            retVal.X = 55
            retVal.Y = 112
            retVal.Width = 13
            retVal.Height = 13
        End If
        If SelectedElement = 93 Then
            retVal.X = 68
            retVal.Y = 112
            retVal.Width = 13
            retVal.Height = 13
        End If
        If SelectedElement = 94 Then
            retVal.X = 81
            retVal.Y = 112
            retVal.Width = 13
            retVal.Height = 13
        End If
        If SelectedElement = 95 Then
            retVal.X = 94
            retVal.Y = 112
            retVal.Width = 13
            retVal.Height = 13
        End If
        If SelectedElement = 96 Then
            retVal.X = 107
            retVal.Y = 112
            retVal.Width = 13
            retVal.Height = 13
        End If
        If SelectedElement = 97 Then
            retVal.X = 120
            retVal.Y = 112
            retVal.Width = 13
            retVal.Height = 13
        End If
        If SelectedElement = 98 Then
            retVal.X = 133
            retVal.Y = 112
            retVal.Width = 13
            retVal.Height = 13
        End If
        If SelectedElement = 99 Then
            retVal.X = 146
            retVal.Y = 112
            retVal.Width = 13
            retVal.Height = 13
        End If
        If SelectedElement = 100 Then
            retVal.X = 159
            retVal.Y = 112
            retVal.Width = 13
            retVal.Height = 13
        End If
        If SelectedElement = 101 Then
            retVal.X = 172
            retVal.Y = 112
            retVal.Width = 13
            retVal.Height = 13
        End If
        If SelectedElement = 102 Then
            retVal.X = 185
            retVal.Y = 112
            retVal.Width = 13
            retVal.Height = 13
        End If
        If SelectedElement = 103 Then
            retVal.X = 198
            retVal.Y = 112
            retVal.Width = 14
            retVal.Height = 13
        End If
        Return retVal
    End Function

    ''' <summary>
    ''' Turns a point on picMain into an element number, or 0 when the point hits no cell. All
    ''' bounds are strict, so each hit area lies one pixel inside the grid lines. For cell 4, X and
    ''' Y from 17 to 28 hit, while X = 16 or X = 29 gives 0. Later matches would overwrite earlier
    ''' ones, but no two areas overlap. For example, (20, 45) passes Y 43 to 54 and X 17 to 28 and
    ''' returns 20.
    ''' </summary>
    Private Function ClickMap(ByVal X As Integer, ByVal Y As Integer) As Integer
        Dim ReturnVal As Integer = 0

        ' Row 1 holds only two cells, at the far left and far right; every other point with Y 4 to
        ' 15 gives 0.
        If Y > 3 And Y < 16 And X > 3 And X < 16 Then ReturnVal = 1
        If Y > 3 And Y < 16 And X > 224 And X < 237 Then ReturnVal = 2
        If Y > 16 And Y < 29 And X > 3 And X < 16 Then ReturnVal = 3
        If Y > 16 And Y < 29 And X > 16 And X < 29 Then ReturnVal = 4
        If Y > 16 And Y < 29 And X > 159 And X < 172 Then ReturnVal = 5
        If Y > 16 And Y < 29 And X > 172 And X < 185 Then ReturnVal = 6
        If Y > 16 And Y < 29 And X > 185 And X < 198 Then ReturnVal = 7
        If Y > 16 And Y < 29 And X > 198 And X < 211 Then ReturnVal = 8
        If Y > 16 And Y < 29 And X > 211 And X < 224 Then ReturnVal = 9
        If Y > 16 And Y < 29 And X > 224 And X < 237 Then ReturnVal = 10

        If Y > 29 And Y < 42 And X > 3 And X < 16 Then ReturnVal = 11
        If Y > 29 And Y < 42 And X > 16 And X < 29 Then ReturnVal = 12
        If Y > 29 And Y < 42 And X > 159 And X < 172 Then ReturnVal = 13
        If Y > 29 And Y < 42 And X > 172 And X < 185 Then ReturnVal = 14
        If Y > 29 And Y < 42 And X > 185 And X < 198 Then ReturnVal = 15
        If Y > 29 And Y < 42 And X > 198 And X < 211 Then ReturnVal = 16
        If Y > 29 And Y < 42 And X > 211 And X < 224 Then ReturnVal = 17
        If Y > 29 And Y < 42 And X > 224 And X < 237 Then ReturnVal = 18

        If Y > 42 And Y < 55 And X > 3 And X < 16 Then ReturnVal = 19
        If Y > 42 And Y < 55 And X > 16 And X < 29 Then ReturnVal = 20
        If Y > 42 And Y < 55 And X > 29 And X < 42 Then ReturnVal = 21
        If Y > 42 And Y < 55 And X > 42 And X < 55 Then ReturnVal = 22
        If Y > 42 And Y < 55 And X > 55 And X < 68 Then ReturnVal = 23
        If Y > 42 And Y < 55 And X > 68 And X < 81 Then ReturnVal = 24
        If Y > 42 And Y < 55 And X > 81 And X < 94 Then ReturnVal = 25
        If Y > 42 And Y < 55 And X > 94 And X < 107 Then ReturnVal = 26
        If Y > 42 And Y < 55 And X > 107 And X < 120 Then ReturnVal = 27
        If Y > 42 And Y < 55 And X > 120 And X < 133 Then ReturnVal = 28
        If Y > 42 And Y < 55 And X > 133 And X < 146 Then ReturnVal = 29
        If Y > 42 And Y < 55 And X > 146 And X < 159 Then ReturnVal = 30
        If Y > 42 And Y < 55 And X > 159 And X < 172 Then ReturnVal = 31
        If Y > 42 And Y < 55 And X > 172 And X < 185 Then ReturnVal = 32
        If Y > 42 And Y < 55 And X > 185 And X < 198 Then ReturnVal = 33
        If Y > 42 And Y < 55 And X > 198 And X < 211 Then ReturnVal = 34
        If Y > 42 And Y < 55 And X > 211 And X < 224 Then ReturnVal = 35
        If Y > 42 And Y < 55 And X > 224 And X < 237 Then ReturnVal = 36

        If Y > 55 And Y < 68 And X > 3 And X < 16 Then ReturnVal = 37
        If Y > 55 And Y < 68 And X > 16 And X < 29 Then ReturnVal = 38
        If Y > 55 And Y < 68 And X > 29 And X < 42 Then ReturnVal = 39
        If Y > 55 And Y < 68 And X > 42 And X < 55 Then ReturnVal = 40
        If Y > 55 And Y < 68 And X > 55 And X < 68 Then ReturnVal = 41
        If Y > 55 And Y < 68 And X > 68 And X < 81 Then ReturnVal = 42
        If Y > 55 And Y < 68 And X > 81 And X < 94 Then ReturnVal = 43
        If Y > 55 And Y < 68 And X > 94 And X < 107 Then ReturnVal = 44
        If Y > 55 And Y < 68 And X > 107 And X < 120 Then ReturnVal = 45
        If Y > 55 And Y < 68 And X > 120 And X < 133 Then ReturnVal = 46

        If Y > 55 And Y < 68 And X > 133 And X < 146 Then ReturnVal = 47
        If Y > 55 And Y < 68 And X > 146 And X < 159 Then ReturnVal = 48
        If Y > 55 And Y < 68 And X > 159 And X < 172 Then ReturnVal = 49
        If Y > 55 And Y < 68 And X > 172 And X < 185 Then ReturnVal = 50
        If Y > 55 And Y < 68 And X > 185 And X < 198 Then ReturnVal = 51
        If Y > 55 And Y < 68 And X > 198 And X < 211 Then ReturnVal = 52
        If Y > 55 And Y < 68 And X > 211 And X < 224 Then ReturnVal = 53

        If Y > 55 And Y < 68 And X > 224 And X < 237 Then ReturnVal = 54

        If Y > 68 And Y < 81 And X > 3 And X < 16 Then ReturnVal = 55
        If Y > 68 And Y < 81 And X > 16 And X < 29 Then ReturnVal = 56
        ' Element 57 is the last main-row cell before the gap. Elements 58 to 71 hit along Y 102
        ' to 113, and the sixth row then resumes with 72 at X 43 to 54.
        If Y > 68 And Y < 81 And X > 29 And X < 42 Then ReturnVal = 57
        'Lanth
        If Y > 101 And Y < 114 And X > 29 And X < 42 Then ReturnVal = 58
        If Y > 101 And Y < 114 And X > 42 And X < 55 Then ReturnVal = 59
        If Y > 101 And Y < 114 And X > 55 And X < 68 Then ReturnVal = 60
        If Y > 101 And Y < 114 And X > 68 And X < 81 Then ReturnVal = 61
        If Y > 101 And Y < 114 And X > 81 And X < 94 Then ReturnVal = 62
        If Y > 101 And Y < 114 And X > 94 And X < 107 Then ReturnVal = 63
        If Y > 101 And Y < 114 And X > 107 And X < 120 Then ReturnVal = 64
        If Y > 101 And Y < 114 And X > 120 And X < 133 Then ReturnVal = 65
        If Y > 101 And Y < 114 And X > 133 And X < 146 Then ReturnVal = 66
        If Y > 101 And Y < 114 And X > 146 And X < 159 Then ReturnVal = 67
        If Y > 101 And Y < 114 And X > 159 And X < 172 Then ReturnVal = 68
        If Y > 101 And Y < 114 And X > 172 And X < 185 Then ReturnVal = 69
        If Y > 101 And Y < 114 And X > 185 And X < 198 Then ReturnVal = 70
        If Y > 101 And Y < 114 And X > 198 And X < 211 Then ReturnVal = 71
        'Lanth
        If Y > 68 And Y < 81 And X > 42 And X < 55 Then ReturnVal = 72
        If Y > 68 And Y < 81 And X > 55 And X < 68 Then ReturnVal = 73
        If Y > 68 And Y < 81 And X > 68 And X < 81 Then ReturnVal = 74
        If Y > 68 And Y < 81 And X > 81 And X < 94 Then ReturnVal = 75
        If Y > 68 And Y < 81 And X > 94 And X < 107 Then ReturnVal = 76
        If Y > 68 And Y < 81 And X > 107 And X < 120 Then ReturnVal = 77
        If Y > 68 And Y < 81 And X > 120 And X < 133 Then ReturnVal = 78
        If Y > 68 And Y < 81 And X > 133 And X < 146 Then ReturnVal = 79
        If Y > 68 And Y < 81 And X > 146 And X < 159 Then ReturnVal = 80
        If Y > 68 And Y < 81 And X > 159 And X < 172 Then ReturnVal = 81
        If Y > 68 And Y < 81 And X > 172 And X < 185 Then ReturnVal = 82
        If Y > 68 And Y < 81 And X > 185 And X < 198 Then ReturnVal = 83
        If Y > 68 And Y < 81 And X > 198 And X < 211 Then ReturnVal = 84
        If Y > 68 And Y < 81 And X > 211 And X < 224 Then ReturnVal = 85
        If Y > 68 And Y < 81 And X > 224 And X < 237 Then ReturnVal = 86

        If Y > 81 And Y < 94 And X > 3 And X < 16 Then ReturnVal = 87
        If Y > 81 And Y < 94 And X > 16 And X < 29 Then ReturnVal = 88
        ' Element 89 is the last main-row cell before the gap. Elements 90 to 103 hit along Y 115
        ' to 126, and the seventh row then resumes with 104 at X 43 to 54.
        If Y > 81 And Y < 94 And X > 29 And X < 42 Then ReturnVal = 89

        'ACT
        If Y > 114 And Y < 127 And X > 29 And X < 42 Then ReturnVal = 90
        If Y > 114 And Y < 127 And X > 42 And X < 55 Then ReturnVal = 91
        If Y > 114 And Y < 127 And X > 55 And X < 68 Then ReturnVal = 92
        If Y > 114 And Y < 127 And X > 68 And X < 81 Then ReturnVal = 93
        If Y > 114 And Y < 127 And X > 81 And X < 94 Then ReturnVal = 94
        If Y > 114 And Y < 127 And X > 94 And X < 107 Then ReturnVal = 95
        If Y > 114 And Y < 127 And X > 107 And X < 120 Then ReturnVal = 96
        If Y > 114 And Y < 127 And X > 120 And X < 133 Then ReturnVal = 97
        If Y > 114 And Y < 127 And X > 133 And X < 146 Then ReturnVal = 98
        If Y > 114 And Y < 127 And X > 146 And X < 159 Then ReturnVal = 99
        If Y > 114 And Y < 127 And X > 159 And X < 172 Then ReturnVal = 100
        If Y > 114 And Y < 127 And X > 172 And X < 185 Then ReturnVal = 101
        If Y > 114 And Y < 127 And X > 185 And X < 198 Then ReturnVal = 102
        If Y > 114 And Y < 127 And X > 198 And X < 211 Then ReturnVal = 103
        'ACT
        If Y > 81 And Y < 94 And X > 42 And X < 55 Then ReturnVal = 104
        If Y > 81 And Y < 94 And X > 55 And X < 68 Then ReturnVal = 105
        If Y > 81 And Y < 94 And X > 68 And X < 81 Then ReturnVal = 106
        If Y > 81 And Y < 94 And X > 81 And X < 94 Then ReturnVal = 107
        If Y > 81 And Y < 94 And X > 94 And X < 107 Then ReturnVal = 108
        If Y > 81 And Y < 94 And X > 107 And X < 120 Then ReturnVal = 109


        ' When StatusCode is not 17, any match above 36 becomes 0. Those cells then neither select
        ' on tap nor on hover; for example, a point that maps to 37 returns 0.
        If RegistrationModule.StatusCode <> 17 Then
            If ReturnVal > 36 Then
                ReturnVal = 0
            End If
        End If

        Return ReturnVal
    End Function

    ''' <summary>
    ''' Each tool menu handler below follows this pattern: it creates a new instance of its form,
    ''' shows it without waiting, and hides this form through StartupModule._mainForm. None of these
    ''' handlers keeps a reference to the new form, and none makes the main form visible again.
    ''' </summary>
    Private Sub mnuOrganicClasses_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuOrganicClasses.Click
        Dim thisForm As New ClassesForm
        thisForm.Show()
        StartupModule._mainForm.Visible = False
    End Sub

    Private Sub mnuOrganicGroups_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuOrganicGroups.Click
        Dim thisForm As New FunctionalGroupsForm
        thisForm.Show()
        StartupModule._mainForm.Visible = False
    End Sub

    Private Sub mnuMolCalculator_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuMolCalculator.Click
        Dim thisForm As New MolecularWeightForm
        thisForm.Show()
        StartupModule._mainForm.Visible = False
    End Sub

    Private Sub mnuUnit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuUnit.Click
        Dim thisForm As New UnitConverterForm
        thisForm.Show()
        StartupModule._mainForm.Visible = False
    End Sub

    Private Sub mnuPhysConst_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPhysConst.Click
        Dim thisForm As New ConstantsForm
        thisForm.Show()
        StartupModule._mainForm.Visible = False
    End Sub

    Private Sub mnuTrending_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTrending.Click
        Dim thisForm As New TrendForm
        thisForm.Show()
        StartupModule._mainForm.Visible = False
    End Sub

    Private Sub mnuSolution_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSolution.Click
        Dim thisForm As New SolutionForm
        thisForm.Show()
        StartupModule._mainForm.Visible = False
    End Sub

    Private Sub mnuMolMassConv_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuMolMassConv.Click
        Dim thisForm As New MolMassForm
        thisForm.Show()
        StartupModule._mainForm.Visible = False
    End Sub

    Private Sub mnuCrystal_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCrystal.Click
        Dim thisForm As New MoleculeViewerForm
        thisForm.Show()
        StartupModule._mainForm.Visible = False
    End Sub

    Private Sub mnuMolAnalyse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuMolAnalyse.Click
        Dim thisForm As New WeightFractionForm
        thisForm.Show()
        StartupModule._mainForm.Visible = False
    End Sub

    ''' <summary>
    ''' Lets the user pick a background file and saves the choice in the settings record. If the
    ''' file exists, the handler replaces all three background bitmaps, redraws, and clears the
    ''' default ticks.
    ''' </summary>
    Private Sub mnuBackground_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuBackGround.Click

        ' The filter offers only .bmp and .jpg files, both handled through the 32-bit display copy
        ' described in GraphicsInit.
        OpenFileDialog1.Filter = "Image Files (*.bmp;*.jpg)|*.bmp;*.jpg"
        OpenFileDialog1.InitialDirectory = GetAppDirectory()
        OpenFileDialog1.ShowDialog()
        If OpenFileDialog1.FileName <> "" Then
            ImagePath = OpenFileDialog1.FileName
            ' The settings record is comma-separated: the first five characters of the current
            ' settings string, then UseSignificantDigits, CaseInsensitive, ShowTrendLabels, then the image path. ReadLicenseFile()
            ' must return at least five characters, or Substring throws.
            WriteLicenseFile(ReadLicenseFile().Substring(0, 5) & "," & _
                            UseSignificantDigits.ToString() & "," & _
                            CaseInsensitive.ToString() & "," & _
                            ShowTrendLabels.ToString() & "," & _
                            ImagePath)

            ' The path is written to the settings record before this check. A chosen file that no
            ' longer exists is therefore still recorded while the current background stays on
            ' screen, and GraphicsInit falls back for it on the next start.
            If ImagePath <> "" And File.Exists(ImagePath) = True Then
                objDisplayBitmap.Dispose()
                objScreenBackBitmap.Dispose()
                objStaticBackground.Dispose()

                ' All three bitmaps are rebuilt from the same file so they keep one size, which
                ' the copy in GraphicsDrawBackgroundAndSprite relies on.
                objDisplayBitmap = New Bitmap(New Bitmap(ImagePath))
                objScreenBackBitmap = New Bitmap(ImagePath)
                objStaticBackground = New Bitmap(ImagePath)
                picMain.Image = GraphicsDrawBackgroundAndSprite()
                ' A file path matches no marker, so all three default ticks are cleared.
                mnuDefault1.Checked = False
                mnuDefault2.Checked = False
                mnuDefault3.Checked = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' Switches to embedded background 1. It ticks only its own menu item, saves the marker in the
    ''' settings record in the same layout as mnuBackground_Click, then replaces all three bitmaps
    ''' and redraws. Background 1 is a PNG and is loaded without the extra 32-bit copy used for the
    ''' JPEG backgrounds, as in GraphicsInit.
    ''' </summary>
    Private Sub mnuDefault1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDefault1.Click
        Dim asm As [Assembly] = System.Reflection.[Assembly].GetExecutingAssembly()
        mnuDefault1.Checked = True
        mnuDefault2.Checked = False
        mnuDefault3.Checked = False
        ImagePath = "Default1"
        WriteLicenseFile(ReadLicenseFile().Substring(0, 5) & "," & _
                            UseSignificantDigits.ToString() & "," & _
                            CaseInsensitive.ToString() & "," & _
                            ShowTrendLabels.ToString() & "," & _
                            ImagePath)

        ' The old bitmaps are disposed before the new ones are loaded, so the form does not hold
        ' two backgrounds at once.
        objDisplayBitmap.Dispose()
        objScreenBackBitmap.Dispose()
        objStaticBackground.Dispose()
        objDisplayBitmap = New Bitmap(asm.GetManifestResourceStream(asm.GetName.Name & "." & strBackground1))
        objScreenBackBitmap = New Bitmap(asm.GetManifestResourceStream(asm.GetName.Name & "." & strBackground1))
        objStaticBackground = New Bitmap(asm.GetManifestResourceStream(asm.GetName.Name & "." & strBackground1))
        picMain.Image = GraphicsDrawBackgroundAndSprite()
    End Sub

    ''' <summary>
    ''' Same steps as mnuDefault1_Click for background 2. It is a JPEG, so the display bitmap is the
    ''' 32-bit copy.
    ''' </summary>
    Private Sub mnuDefault2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDefault2.Click
        Dim asm As [Assembly] = System.Reflection.[Assembly].GetExecutingAssembly()
        mnuDefault1.Checked = False
        mnuDefault2.Checked = True
        mnuDefault3.Checked = False
        ImagePath = "Default2"
        WriteLicenseFile(ReadLicenseFile().Substring(0, 5) & "," & _
                            UseSignificantDigits.ToString() & "," & _
                            CaseInsensitive.ToString() & "," & _
                            ShowTrendLabels.ToString() & "," & _
                            ImagePath)


        objDisplayBitmap.Dispose()
        objScreenBackBitmap.Dispose()
        objStaticBackground.Dispose()
        objDisplayBitmap = New Bitmap(New Bitmap(asm.GetManifestResourceStream(asm.GetName.Name & "." & strBackground2)))
        objScreenBackBitmap = New Bitmap(asm.GetManifestResourceStream(asm.GetName.Name & "." & strBackground2))
        objStaticBackground = New Bitmap(asm.GetManifestResourceStream(asm.GetName.Name & "." & strBackground2))
        picMain.Image = GraphicsDrawBackgroundAndSprite()
    End Sub


    ''' <summary>
    ''' Same steps as mnuDefault1_Click for background 3. It is a JPEG, so the display bitmap is the
    ''' 32-bit copy.
    ''' </summary>
    Private Sub mnuDefault3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDefault3.Click
        Dim asm As [Assembly] = System.Reflection.[Assembly].GetExecutingAssembly()
        mnuDefault1.Checked = False
        mnuDefault2.Checked = False
        mnuDefault3.Checked = True
        ImagePath = "Default3"
        WriteLicenseFile(ReadLicenseFile().Substring(0, 5) & "," & _
                            UseSignificantDigits.ToString() & "," & _
                            CaseInsensitive.ToString() & "," & _
                            ShowTrendLabels.ToString() & "," & _
                            ImagePath)

        objDisplayBitmap.Dispose()
        objScreenBackBitmap.Dispose()
        objStaticBackground.Dispose()
        objDisplayBitmap = New Bitmap(New Bitmap(asm.GetManifestResourceStream(asm.GetName.Name & "." & strBackground3)))
        objScreenBackBitmap = New Bitmap(asm.GetManifestResourceStream(asm.GetName.Name & "." & strBackground3))
        objStaticBackground = New Bitmap(asm.GetManifestResourceStream(asm.GetName.Name & "." & strBackground3))
        picMain.Image = GraphicsDrawBackgroundAndSprite()
    End Sub


    ''' <summary>
    ''' Selects the element whose name was picked, in the same way as a tap. Both lists are hidden
    ''' first. A linear scan of AtomicName from 1 to 109 stops on the first equal text, leaving a at
    ''' that index; for example, a name held in AtomicName(8) stops the loop with a = 8.
    ''' </summary>
    Private Sub lstNames_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstNames.SelectedIndexChanged
        Dim a As Integer

        lstNames.Visible = False
        lstSymbols.Visible = False
        ' The match is plain text equality against SelectedItem, so two entries with the same text
        ' would resolve to the lower index.
        For a = 1 To 109
            If AtomicName(a) = lstNames.SelectedItem Then
                Exit For
            End If
        Next
        strActiveElement = AtomicSymbol(a)
        strElementName = AtomicName(a)
        strElementNumber = AtomicNumber(a)
        strElementMass = AtomicMass(a)
        strElementState = AtomicState(a)
        strElementFamily = AtomicFamily(a)
        strElementEneg = AtomicElectroNegativities(a)
        strElementOx = AtomicOxidationStates(a)
        strElementEconfig = AtomicElectronConfigurations(a)
        strElementCrystal = AtomicCrystalStructure(a)
        strElementDensity = AtomicDensity(a)
        strElementRadius = AtomicRadius(a)
        strElementIE = AtomicFirstIE(a)
        strElementMP = AtomicMeltingPoint(a)
        strElementBP = AtomicBoilingPoint(a)
        LastClick = a
        picMain.Image = GraphicsDrawBackgroundAndSprite()
    End Sub

    ''' <summary>
    ''' Same steps as lstNames_SelectedIndexChanged, matching the picked symbol against AtomicSymbol
    ''' instead.
    ''' </summary>
    Private Sub lstSymbols_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstSymbols.SelectedIndexChanged
        Dim a As Integer

        lstSymbols.Visible = False
        lstNames.Visible = False
        For a = 1 To 109
            If AtomicSymbol(a) = lstSymbols.SelectedItem Then
                Exit For
            End If
        Next
        strActiveElement = AtomicSymbol(a)
        strElementName = AtomicName(a)
        strElementNumber = AtomicNumber(a)
        strElementMass = AtomicMass(a)
        strElementState = AtomicState(a)
        strElementFamily = AtomicFamily(a)
        strElementEneg = AtomicElectroNegativities(a)
        strElementOx = AtomicOxidationStates(a)
        strElementEconfig = AtomicElectronConfigurations(a)
        strElementCrystal = AtomicCrystalStructure(a)
        strElementDensity = AtomicDensity(a)
        strElementRadius = AtomicRadius(a)
        strElementIE = AtomicFirstIE(a)
        strElementMP = AtomicMeltingPoint(a)
        strElementBP = AtomicBoilingPoint(a)
        LastClick = a
        picMain.Image = GraphicsDrawBackgroundAndSprite()
    End Sub

    ''' <summary>
    ''' The About form is shown modally and then disposed here, because a form shown with ShowDialog
    ''' is not disposed when it closes.
    ''' </summary>
    Private Sub mnuHelpAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHelpAbout.Click
        Dim a As New About
        a.ShowDialog()
        a.Dispose()
    End Sub

    Private Sub mnuHelpHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHelpHelp.Click
        OpenHelpFile()
    End Sub

    ''' <summary>
    ''' Runs each time the form is activated, for example when it is shown again after being hidden
    ''' by a tool form. InputPanel1 is switched off, and the picture is redrawn once Main_Load has
    ''' finished.
    ''' </summary>
    Private Sub Main_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        If InputPanel1.Enabled Then
            InputPanel1.Enabled = False
        End If
        If Loaded Then
            picMain.Image = GraphicsDrawBackgroundAndSprite()
        End If
    End Sub
End Class
