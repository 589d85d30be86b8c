Public Class AboutForm

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

#Region "    VARIABLES"


    'The animation variables

    'We will use a 3d vector to be able to specify the x, y, z coordinates in space
    Public Structure Vector3D
        Dim X As Double 'x position in space
        Dim Y As Double 'y position in space
        Dim Z As Double 'z position in space
    End Structure

    'The positions of all 5 nuclei (=the atoms)
    Private cnucC As Vector3D 'position of the C (carbon)
    Private cnucH2 As Vector3D 'position of the second H
    Private cnucH1 As Vector3D 'position of the first H (hydrogen)
    Private cnucH3 As Vector3D 'position of the third H
    Private cnucH4 As Vector3D 'position of the fourth H
    ''' <summary>
    ''' Angle in degrees for the next rotation, reset on every timer tick.
    ''' </summary>
    Private iangle As Double 'the angle by which the nuclei are turned

    'These will be the components of the image that we will be drawing
    Private PictureGraphics As System.Drawing.Graphics 'these will become a kind of 'drawing board'
    Private PictureImage As System.Drawing.Bitmap 'this will be the image that we can actually draw into.
    Private TempGraphics As System.Drawing.Graphics
    Private TempImage As System.Drawing.Bitmap

    'This will be the pen that draw the outline of the methane molecule and all color brushes
    Dim PaintPen As New Pen(Color.Black)
    ''' <summary>
    ''' Black fills only the first atom, where every bond starts; the other four atoms use red.
    ''' </summary>
    Dim PaintBrush1 As New SolidBrush(Color.Black)
    Dim PaintBrush2 As New SolidBrush(Color.Red)


#End Region


#Region "    EVENTS"

    ''' <summary>
    ''' The atom positions must be set here before the timer's first tick draws them.
    ''' </summary>
    Private Sub AboutForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

        'First of all, we have to create a new picture that we can draw on.
        PictureImage = New System.Drawing.Bitmap(60, 60)
        ' Both bitmaps match the 60x60 MethanePicture. Points up to 20 units from the origin put
        ' circle centres between 10 and 50, so they stay inside.
        TempImage = New System.Drawing.Bitmap(60, 60)

        'In this case, we use a bitmap because that draws fast, but there are other types of pictures

        'Next, we give the positions of all 5 atoms. The positions are only numbers and imply no 
        'measurements.
        cnucC.X = 0 : cnucC.Y = 0 : cnucC.Z = 0
        cnucH2.X = -20 : cnucH2.Y = 0 : cnucH2.Z = 0
        ' Each of the other four points lies 20 units from the first. For H1, sqrt(6.66666² +
        ' 18.85618²) ≈ sqrt(44.4 + 355.6) = 20. All bonds start at the first atom, and rotations
        ' about the origin keep these lengths, so the drawing never stretches.
        cnucH1.X = 6.66666 : cnucH1.Y = -18.85618 : cnucH1.Z = 0
        cnucH3.X = 6.66666 : cnucH3.Y = 9.4281 : cnucH3.Z = 16.32994
        cnucH4.X = 6.66666 : cnucH4.Y = 9.4281 : cnucH4.Z = -16.32994

        ' Only status 17 shows the registered name; any other status shows message 8 instead.
        If (RegistrationModule.StatusCode = 17) Then
            RegisteredToLabel.Text = MessageLookup.GetMessage(7) + RegistrationModule.CleanRegistryText()
        Else
            RegisteredToLabel.Text = MessageLookup.GetMessage(8)
        End If


    End Sub

    Private Sub OkButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OkButton.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' The form has no border style, so the outline is drawn here. The width and height are reduced
    ''' by 1 because DrawRectangle covers one pixel more than its size.
    ''' </summary>
    Private Sub AboutForm_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        'This procedure only draws the outline of the form, nothing else, so it is a bit simple

        'Set the drawing color to black and draw a 'rectangle', but it will essentially be a square
        e.Graphics.DrawRectangle(PaintPen, 0, 0, Me.Width - 1, Me.Height - 1)
        ' This box frames the registration text box and button, which span 9 to 162 across and 138
        ' to 159 down.
        e.Graphics.DrawRectangle(PaintPen, 5, 134, 160, 28)

    End Sub

    Private Sub RefreshTimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RefreshTimer.Tick

        'We will change the orientation of the methane molecule (by rotating it in time).

        'First of all, we change the angle
        iangle = 8
        'Next, we calulcate the new positions and draw it
        MoveAlongY()
        ' Reseeds from the system timer on every tick before Rnd is read.
        Randomize() 'this makes sure we won't get the same values each time
        'Turn it to a totally random angle
        iangle = CInt(Rnd(1) * 7 + 1)
        AroundX()

    End Sub
#End Region

#Region "    FUNCTIONS"

    Private Function YRotation(ByVal cPoint As Vector3D, ByVal angle As Double) As Vector3D
        'This function will rotate a certain point in space around a certain angle,
        'keeping the x coordinate.

        'We have to convert to a radial angle
        Dim fangle As Double = angle * (3.14159265359 / 180)
        'Calculate the new rotation
        YRotation.X = cPoint.X
        ' X stays as it is; Y and Z turn in their plane. For example, 90 degrees takes (0, 1, 0)
        ' to (0, 0, -1).
        YRotation.Y = (Math.Cos(fangle) * cPoint.Y) + (Math.Sin(fangle) * cPoint.Z)
        YRotation.Z = (Math.Cos(fangle) * cPoint.Z) - (Math.Sin(fangle) * cPoint.Y)

    End Function

    Private Function XRotation(ByVal cPoint As Vector3D, ByVal angle As Double) As Vector3D
        'This function will rotate a certain point in space around a certain angle,
        'keeping the y coordinate.

        'We have to convert to a radial angle
        Dim fangle As Double = angle * (3.14159265359 / 180)
        'Calculate the new rotation
        XRotation.X = Math.Cos(fangle) * cPoint.X - Math.Sin(fangle) * cPoint.Z
        ' Y stays as it is; X and Z turn in their plane.
        XRotation.Y = cPoint.Y
        XRotation.Z = Math.Cos(fangle) * cPoint.Z + Math.Sin(fangle) * cPoint.X

    End Function

    Private Function ZRotation(ByVal cPoint As Vector3D, ByVal angle As Double) As Vector3D
        'This function will rotation a certain point in space aroud the z axis around a certain angle.

        'We apply the following matrix
        '[ cos(b)  sin(b)   0  0]
        '[ -sin(b) cos(b)   0  0]
        '[ 0       0        1  0]
        '[ 0       0        0  1]

        'We have to convert to a radial angle
        Dim fangle As Double = angle * (3.14159265359 / 180)
        'Calculate the new rotation
        ZRotation.X = Math.Cos(fangle) * cPoint.X + Math.Sin(fangle) * cPoint.Y
        ZRotation.Y = Math.Cos(fangle) * cPoint.Y - Math.Sin(fangle) * cPoint.X
        ZRotation.Z = cPoint.Z

    End Function

    Private Function MoveAlongY()
        'This procedure will draw the new picture using the YRotation function.

        Dim TempNuc1 As Vector3D 'this is the first nucleus, all others are connected to it
        Dim TempNuc2 As Vector3D 'this is the nucleus that is being drawn
        ' 26 across and 28 down put the origin at the bitmap's centre once the 4-pixel half circle
        ' is added.
        Dim offsetx As Double = 26 'X-offset on the drawing area
        Dim offsety As Double = 28 'Y-offset on the drawing area

        'First declare the drawing board where we will compose the image
        TempGraphics = System.Drawing.Graphics.FromImage(TempImage)
        'Then the picture that will be displayed
        PictureGraphics = System.Drawing.Graphics.FromImage(PictureImage)

        'First of all, we have to clear everything so there would not be any leftovers
        TempGraphics.Clear(Color.White)

        'Draw the new positions taking the rotation into account
        TempNuc2 = YRotation(cnucC, iangle) 'calculate the new positions
        TempNuc1 = TempNuc2
        ' Screen x comes from Y and screen y from X, so the picture shows the Y-X plane with Z as
        ' depth. With the 8x8 circle, the first atom's centre lands at (30, 32) in the 60x60
        ' bitmap.
        TempGraphics.FillEllipse(PaintBrush1, CInt(TempNuc2.Y + offsetx), CInt(TempNuc2.X + offsety), 8, 8) 'draw the circle

        'Do the same for the second one, etc...
        TempNuc2 = YRotation(cnucH2, iangle)
        ' Writing the turned point back makes each tick start from the last pose, so the molecule
        ' keeps turning instead of rocking. The first atom is not written back because it sits at
        ' the origin, which no rotation moves.
        cnucH2 = TempNuc2
        ' The +4 moves both ends to the centre of their 8x8 circles, so each bond runs centre to
        ' centre.
        TempGraphics.DrawLine(PaintPen, CInt(TempNuc1.Y + offsetx + 4), CInt(TempNuc1.X + offsety + 4), CInt(TempNuc2.Y + offsetx + 4), CInt(TempNuc2.X + offsety + 4))
        TempGraphics.FillEllipse(PaintBrush2, CInt(TempNuc2.Y + offsetx), CInt(TempNuc2.X + offsety), 8, 8)

        TempNuc2 = YRotation(cnucH1, iangle)
        cnucH1 = TempNuc2
        TempGraphics.DrawLine(PaintPen, CInt(TempNuc1.Y + offsetx + 4), CInt(TempNuc1.X + offsety + 4), CInt(TempNuc2.Y + offsetx + 4), CInt(TempNuc2.X + offsety + 4))
        TempGraphics.FillEllipse(PaintBrush2, CInt(TempNuc2.Y + offsetx), CInt(TempNuc2.X + offsety), 8, 8)

        TempNuc2 = YRotation(cnucH3, iangle)
        cnucH3 = TempNuc2
        TempGraphics.DrawLine(PaintPen, CInt(TempNuc1.Y + offsetx + 4), CInt(TempNuc1.X + offsety + 4), CInt(TempNuc2.Y + offsetx + 4), CInt(TempNuc2.X + offsety + 4))
        TempGraphics.FillEllipse(PaintBrush2, CInt(TempNuc2.Y + offsetx), CInt(TempNuc2.X + offsety), 8, 8)

        TempNuc2 = YRotation(cnucH4, iangle)
        cnucH4 = TempNuc2
        TempGraphics.DrawLine(PaintPen, CInt(TempNuc1.Y + offsetx + 4), CInt(TempNuc1.X + offsety + 4), CInt(TempNuc2.Y + offsetx + 4), CInt(TempNuc2.X + offsety + 4))
        TempGraphics.FillEllipse(PaintBrush2, CInt(TempNuc2.Y + offsetx), CInt(TempNuc2.X + offsety), 8, 8)

        ' The frame is built on TempImage and copied over as a whole, so MethanePicture is never
        ' handed a half-drawn frame.
        PictureGraphics.DrawImage(TempImage, 0, 0)

        'Display the whole result on our image in memory.
        MethanePicture.Image = PictureImage
        TempGraphics.Dispose()
        PictureGraphics.Dispose()


    End Function

    ''' <summary>
    ''' Same steps as MoveAlongY, but each point is turned with XRotation and written back in the
    ''' same way.
    ''' </summary>
    Private Function AroundX()
        'Same as MoveAlongY but then with the XRotation function


        Dim TempNuc1 As Vector3D 'this is the first nucleus, all others are connected to it
        Dim TempNuc2 As Vector3D 'this is the nucleus that is being drawn
        Dim offsetx As Double = 26 'X-offset on the drawing area
        Dim offsety As Double = 28 'Y-offset on the drawing area

        'First declare the drawing board where we will compose the image
        TempGraphics = System.Drawing.Graphics.FromImage(TempImage)
        'Then the picture that will be displayed
        PictureGraphics = System.Drawing.Graphics.FromImage(PictureImage)

        'First of all, we have to clear everything so there would not be any leftovers
        TempGraphics.Clear(Color.White)

        'Draw the new positions taking the rotation into account
        TempNuc2 = XRotation(cnucC, iangle) 'calculate the new positions
        TempNuc1 = TempNuc2
        TempGraphics.FillEllipse(PaintBrush1, CInt(TempNuc2.Y + offsetx), CInt(TempNuc2.X + offsety), 8, 8) 'draw the circle

        'Do the same for the second one, etc...
        TempNuc2 = XRotation(cnucH2, iangle)
        cnucH2 = TempNuc2
        TempGraphics.DrawLine(PaintPen, CInt(TempNuc1.Y + offsetx + 4), CInt(TempNuc1.X + offsety + 4), CInt(TempNuc2.Y + offsetx + 4), CInt(TempNuc2.X + offsety + 4))
        TempGraphics.FillEllipse(PaintBrush2, CInt(TempNuc2.Y + offsetx), CInt(TempNuc2.X + offsety), 8, 8)

        TempNuc2 = XRotation(cnucH1, iangle)
        cnucH1 = TempNuc2
        TempGraphics.DrawLine(PaintPen, CInt(TempNuc1.Y + offsetx + 4), CInt(TempNuc1.X + offsety + 4), CInt(TempNuc2.Y + offsetx + 4), CInt(TempNuc2.X + offsety + 4))
        TempGraphics.FillEllipse(PaintBrush2, CInt(TempNuc2.Y + offsetx), CInt(TempNuc2.X + offsety), 8, 8)

        TempNuc2 = XRotation(cnucH3, iangle)
        cnucH3 = TempNuc2
        TempGraphics.DrawLine(PaintPen, CInt(TempNuc1.Y + offsetx + 4), CInt(TempNuc1.X + offsety + 4), CInt(TempNuc2.Y + offsetx + 4), CInt(TempNuc2.X + offsety + 4))
        TempGraphics.FillEllipse(PaintBrush2, CInt(TempNuc2.Y + offsetx), CInt(TempNuc2.X + offsety), 8, 8)

        TempNuc2 = XRotation(cnucH4, iangle)
        cnucH4 = TempNuc2
        TempGraphics.DrawLine(PaintPen, CInt(TempNuc1.Y + offsetx + 4), CInt(TempNuc1.X + offsety + 4), CInt(TempNuc2.Y + offsetx + 4), CInt(TempNuc2.X + offsety + 4))
        TempGraphics.FillEllipse(PaintBrush2, CInt(TempNuc2.Y + offsetx), CInt(TempNuc2.X + offsety), 8, 8)

        PictureGraphics.DrawImage(TempImage, 0, 0)

        'Display the whole result on our image in memory.
        MethanePicture.Image = PictureImage
        TempGraphics.Dispose()
        PictureGraphics.Dispose()

    End Function

    Private Function AroundZ()
        'Same as MoveAlongY but then around the z axis


        Dim TempNuc1 As Vector3D 'this is the first nucleus, all others are connected to it
        Dim TempNuc2 As Vector3D 'this is the nucleus that is being drawn
        Dim offsetx As Double = 26 'X-offset on the drawing area
        Dim offsety As Double = 28 'Y-offset on the drawing area

        'First declare the drawing board where we will compose the image
        TempGraphics = System.Drawing.Graphics.FromImage(TempImage)
        'Then the picture that will be displayed
        PictureGraphics = System.Drawing.Graphics.FromImage(PictureImage)

        'First of all, we have to clear everything so there would not be any leftovers
        TempGraphics.Clear(Color.White)

        'Draw the new positions taking the z axis rotation into account
        TempNuc2 = ZRotation(cnucC, iangle) 'calculate the new positions
        TempNuc1 = TempNuc2
        TempGraphics.FillEllipse(PaintBrush1, CInt(TempNuc2.Y + offsetx), CInt(TempNuc2.X + offsety), 8, 8) 'draw the circle

        'Do the same for the second one, etc...
        TempNuc2 = ZRotation(cnucH2, iangle)
        cnucH2 = TempNuc2
        TempGraphics.DrawLine(PaintPen, CInt(TempNuc1.Y + offsetx + 4), CInt(TempNuc1.X + offsety + 4), CInt(TempNuc2.Y + offsetx + 4), CInt(TempNuc2.X + offsety + 4))
        TempGraphics.FillEllipse(PaintBrush2, CInt(TempNuc2.Y + offsetx), CInt(TempNuc2.X + offsety), 8, 8)

        TempNuc2 = ZRotation(cnucH1, iangle)
        cnucH1 = TempNuc2
        TempGraphics.DrawLine(PaintPen, CInt(TempNuc1.Y + offsetx + 4), CInt(TempNuc1.X + offsety + 4), CInt(TempNuc2.Y + offsetx + 4), CInt(TempNuc2.X + offsety + 4))
        TempGraphics.FillEllipse(PaintBrush2, CInt(TempNuc2.Y + offsetx), CInt(TempNuc2.X + offsety), 8, 8)

        TempNuc2 = ZRotation(cnucH3, iangle)
        cnucH3 = TempNuc2
        TempGraphics.DrawLine(PaintPen, CInt(TempNuc1.Y + offsetx + 4), CInt(TempNuc1.X + offsety + 4), CInt(TempNuc2.Y + offsetx + 4), CInt(TempNuc2.X + offsety + 4))
        TempGraphics.FillEllipse(PaintBrush2, CInt(TempNuc2.Y + offsetx), CInt(TempNuc2.X + offsety), 8, 8)

        TempNuc2 = ZRotation(cnucH4, iangle)
        cnucH4 = TempNuc2
        TempGraphics.DrawLine(PaintPen, CInt(TempNuc1.Y + offsetx + 4), CInt(TempNuc1.X + offsety + 4), CInt(TempNuc2.Y + offsetx + 4), CInt(TempNuc2.X + offsety + 4))
        TempGraphics.FillEllipse(PaintBrush2, CInt(TempNuc2.Y + offsetx), CInt(TempNuc2.X + offsety), 8, 8)

        PictureGraphics.DrawImage(TempImage, 0, 0)

        'Display the whole result on our image in memory.
        MethanePicture.Image = PictureImage
        TempGraphics.Dispose()
        PictureGraphics.Dispose()


    End Function

#End Region

    Private Sub RegisterButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RegisterButton.Click
        ' With no registry text, the button returns without any message.
        If (RegistrationModule.CleanRegistryText() = "") Then Exit Sub
        ' An already registered copy only gets the information box and is never checked again.
        If (RegistrationModule.StatusCode = 17) Then
            MsgBox(MessageLookup.GetMessage(9), MsgBoxStyle.Information, MessageLookup.GetMessage(10))
            Exit Sub
        End If
        If (RegistrationTextBox.Text = "") Then
            MsgBox(MessageLookup.GetMessage(11), MsgBoxStyle.Information, MessageLookup.GetMessage(12))
            Exit Sub
        End If
        ' Plain string equality, so the entry must match the computed code character for
        ' character.
        If (RegistrationTextBox.Text = RegistrationModule.ComputeRegistrationCode()) Then
            ' The licence line is comma-separated in this order: code, UseSignificantDigits,
            ' CaseInsensitive, ShowTrendLabels, then ImagePath.
            RegistrationModule.WriteLicenseFile(RegistrationModule.ComputeRegistrationCode() + "," + RegistrationModule.UseSignificantDigits.ToString + "," + RegistrationModule.CaseInsensitive.ToString + "," + RegistrationModule.ShowTrendLabels.ToString + "," + RegistrationModule.ImagePath)
            MsgBox(MessageLookup.GetMessage(13), MsgBoxStyle.Information, MessageLookup.GetMessage(14))
            ' After a successful write the form closes, the shared forms are released, and the
            ' whole application is told to exit.
            Me.Close()
            StartupModule.DisposeForms()
            Application.Exit()
        Else
            ' The failure message shows the registry text in quotes so the user can see which name
            ' the code was checked against.
            MsgBox(MessageLookup.GetMessage(15) + """" + RegistrationModule.CleanRegistryText() + """", MsgBoxStyle.Exclamation, MessageLookup.GetMessage(16))
        End If

    End Sub

End Class
