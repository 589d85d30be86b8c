Partial Public Class About
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Timer1 is enabled in InitializeComponent, so the molecule starts turning as soon as the form
    ''' pumps messages, at the Timer's default interval of 100 ms.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
    End Sub

    'Setup class globals


    Dim P1 As Pointdata
    ''' <summary>
    ''' P2 to P5 hold the current rotated positions and are overwritten on every draw, so each
    ''' tick's rotation adds to the previous ones.
    ''' </summary>
    Dim P2 As Pointdata
    Dim P3 As Pointdata
    Dim P4 As Pointdata
    Dim P5 As Pointdata

    Dim CurrentAngle As Double
    Dim CurrentAngleY As Double

    ''' <summary>
    ''' The back bitmap is cleared and redrawn, then copied onto the bitmap shown in picMethane.
    ''' </summary>
    Dim objDisplay2 As Graphics
    Dim objDisplayBitmap2 As Bitmap
    Dim objDisplay As Graphics
    Dim objDisplayBitmap As Bitmap
    Dim blackPen As New Pen(Color.Black)
    Dim blackBrush As New SolidBrush(Color.Black)
    Dim gbrush As New SolidBrush(Color.Red)


    ''' <summary>
    ''' The registration label is set only here, so a code accepted later is not reflected until the
    ''' form is opened again.
    ''' </summary>
    Private Sub About_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Create the objects and other variables
        objDisplayBitmap2 = New Bitmap(60, 60)
        ' Both bitmaps are 60x60 to match picMethane.
        objDisplayBitmap = New Bitmap(60, 60)

        'Setup the pointdata structure with the five points in three-dimensional space
        P1.x = 0
        P1.y = 0
        P1.z = 0 'Center point 
        ' Each outer point is 20 units from the centre, e.g. P3: 6.66666² + 18.85618² = 44.4 +
        ' 355.6 = 400, and 400 = 20².
        P2.x = -20
        P2.y = 0
        P2.z = 0
        P3.x = 6.66666
        P3.y = -18.85618
        P3.z = 0
        P4.x = 6.66666
        P4.y = 9.4281
        P4.z = 16.32994

        P5.x = 6.66666
        P5.y = 9.4281
        P5.z = -16.32994

        If RegistrationModule.StatusCode = 17 = True Then
            lblRegisteredTo.Text = "Registered to : " & RegistrationModule.CleanRegistryText()
        Else : lblRegisteredTo.Text = "Unregistered!"
        End If
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Me.Close()
    End Sub

    Private Sub About_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint
        ' The form has no border style, so this rectangle is its only visible edge.
        e.Graphics.DrawRectangle(blackPen, 0, 0, Me.Width - 1, Me.Height - 1)
        ' This frames the code box at (9,138) and the REGISTER button ending at x = 162.
        e.Graphics.DrawRectangle(blackPen, 5, 134, 160, 28)
    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        ' Each tick turns the molecule a fixed 8 degrees about x, then by a random amount about y.
        CurrentAngle = 8
        DoNextX()
        Randomize()
        ' Rnd() is in [0,1), so Rnd() * 7 + 1 is in [1,8), and CInt rounds that to a whole angle
        ' from 1 to 8 degrees.
        CurrentAngle = CInt(Rnd() * 7 + 1)
        DoNextY()
    End Sub

    'Function to rotate the point supplied routine will rotate clockwise about the x-axis by theta
    'Usage pointtoreturn = RotateX(PointToRotate,theta)
    Private Function RotateX(ByVal PointToRotate As Pointdata, ByVal Theta As Double) As Pointdata
        Dim ThetaInRadians As Double
        Dim TempPoint As Pointdata

        'Convert to Radians
        ThetaInRadians = Theta * 0.017453292519444445

        'Perform the rotation around the x-axis
        TempPoint.x = PointToRotate.x
        TempPoint.y = Math.Cos(ThetaInRadians) * PointToRotate.y + Math.Sin(ThetaInRadians) * PointToRotate.z
        TempPoint.z = Math.Cos(ThetaInRadians) * PointToRotate.z - Math.Sin(ThetaInRadians) * PointToRotate.y
        RotateX = TempPoint
    End Function

    'Function to rotate the point supplied routine will rotate clockwise about the y-axis by theta
    'Usage pointtoreturn = RotateY(PointToRotate,theta)
    Private Function RotateY(ByVal PointToRotate As Pointdata, ByVal Theta As Double) As Pointdata
        Dim ThetaInRadians As Double
        Dim TempPoint As Pointdata

        'Convert to Radians
        ThetaInRadians = Theta * 0.017453292519444445

        'Perform the rotation around the y-axis
        TempPoint.x = Math.Cos(ThetaInRadians) * PointToRotate.x - Math.Sin(ThetaInRadians) * PointToRotate.z
        TempPoint.y = PointToRotate.y
        TempPoint.z = Math.Cos(ThetaInRadians) * PointToRotate.z + Math.Sin(ThetaInRadians) * PointToRotate.x
        RotateY = TempPoint
    End Function

    'Function to rotate the point supplied routine will rotate clockwise about the z-axis by theta
    'Usage pointtoreturn = RotateZ(PointToRotate,theta)
    Private Function RotateZ(ByVal PointToRotate As Pointdata, ByVal Theta As Double) As Pointdata
        Dim ThetaInRadians As Double
        Dim TempPoint As Pointdata

        'Convert to Radians
        ThetaInRadians = Theta * 0.017453292519444445

        'Perform the rotation around the z-axis
        TempPoint.x = Math.Cos(ThetaInRadians) * PointToRotate.x + Math.Sin(ThetaInRadians) * PointToRotate.y
        TempPoint.y = Math.Cos(ThetaInRadians) * PointToRotate.y - Math.Sin(ThetaInRadians) * PointToRotate.x
        TempPoint.z = PointToRotate.z
        RotateZ = TempPoint
    End Function

    'Rotates the molecule about the x-axis, draws it on the back bitmap
    'and copies the back bitmap to the front
    Private Function DoNextX() As Object
        Dim Temp As Pointdata
        Dim NewP1, NewP2, NewP3, NewP4, NewP5 As Pointdata
        Dim CenterX As Double
        Dim CenterY As Double

        ' An atom at offset 0 is drawn as an 8x8 ellipse at (26,28). An offset of ±20 keeps every
        ' ellipse between x 6..54 and y 8..56, inside the 60x60 bitmap.
        CenterX = 26
        CenterY = 28
        'Calculate and draw the rotated points 
        'Setup the initial canvas with the front canvas.
        'Clears the backbitmap ready for redraw

        objDisplay = Graphics.FromImage(objDisplayBitmap)
        objDisplay2 = Graphics.FromImage(objDisplayBitmap2)

        objDisplay.Clear(Color.White)

        ' P1 is not written back; it sits at the origin, so every rotation leaves it unchanged.
        NewP1 = RotateX(P1, CurrentAngle) 'Rotate the center point
        Temp = NewP1

        ' Screen x is taken from the point's y and screen y from its x; the same mapping must be
        ' used for the lines.
        objDisplay.FillEllipse(blackBrush, CInt(NewP1.y + CenterX), CInt(NewP1.x + CenterY), 8, 8)

        NewP2 = RotateX(P2, CurrentAngle)
        P2 = NewP2
        ' The +4 is half the 8-pixel ellipse, so each bond runs from centre to centre.
        objDisplay.DrawLine(blackPen, CInt(Temp.y + CenterX + 4), CInt(Temp.x + CenterY + 4), CInt(NewP2.y + CenterX + 4), CInt(NewP2.x + CenterY + 4))
        objDisplay.FillEllipse(gbrush, CInt(NewP2.y + CenterX), CInt(NewP2.x + CenterY), 8, 8)

        NewP3 = RotateX(P3, CurrentAngle)
        P3 = NewP3
        objDisplay.DrawLine(blackPen, CInt(Temp.y + CenterX + 4), CInt(Temp.x + CenterY + 4), CInt(NewP3.y + CenterX + 4), CInt(NewP3.x + CenterY + 4))
        objDisplay.FillEllipse(gbrush, CInt(NewP3.y + CenterX), CInt(NewP3.x + CenterY), 8, 8)

        NewP4 = RotateX(P4, CurrentAngle)
        P4 = NewP4
        objDisplay.DrawLine(blackPen, CInt(Temp.y + CenterX + 4), CInt(Temp.x + CenterY + 4), CInt(NewP4.y + CenterX + 4), CInt(NewP4.x + CenterY + 4))
        objDisplay.FillEllipse(gbrush, CInt(NewP4.y + CenterX), CInt(NewP4.x + CenterY), 8, 8)

        NewP5 = RotateX(P5, CurrentAngle)
        P5 = NewP5
        objDisplay.DrawLine(blackPen, CInt(Temp.y + CenterX + 4), CInt(Temp.x + CenterY + 4), CInt(NewP5.y + CenterX + 4), CInt(NewP5.x + CenterY + 4))
        objDisplay.FillEllipse(gbrush, CInt(NewP5.y + CenterX), CInt(NewP5.x + CenterY), 8, 8)

        ' This is the only step that puts the finished frame on the visible bitmap; the back
        ' bitmap is cleared before each frame.
        objDisplay2.DrawImage(objDisplayBitmap, 0, 0)

        'Draw the changes to the image to the front canvas.
        picMethane.Image = objDisplayBitmap2
        objDisplay.Dispose()
        objDisplay2.Dispose()

    End Function

    ''' <summary>
    ''' This is called after DoNextX in the same tick, so the frame it draws is the one left
    ''' showing.
    ''' </summary>
    Private Function DoNextY() As Object
        Dim Temp As Pointdata
        Dim NewP1, NewP2, NewP3, NewP4, NewP5 As Pointdata
        Dim CenterX, CenterY As Double

        CenterX = 26
        CenterY = 28
        'Calculate and draw the rotated points 
        'Setup the initial canvas with the front canvas.
        'Clears the backbitmap ready for redraw

        objDisplay = Graphics.FromImage(objDisplayBitmap)
        objDisplay2 = Graphics.FromImage(objDisplayBitmap2)

        objDisplay.Clear(Color.White)

        NewP1 = RotateY(P1, CurrentAngle) 'Rotate the center point
        Temp = NewP1

        objDisplay.FillEllipse(blackBrush, CInt(NewP1.y + CenterX), CInt(NewP1.x + CenterY), 8, 8)

        NewP2 = RotateY(P2, CurrentAngle)
        P2 = NewP2
        objDisplay.DrawLine(blackPen, CInt(Temp.y + CenterX + 4), CInt(Temp.x + CenterY + 4), CInt(NewP2.y + CenterX + 4), CInt(NewP2.x + CenterY + 4))
        objDisplay.FillEllipse(gbrush, CInt(NewP2.y + CenterX), CInt(NewP2.x + CenterY), 8, 8)

        NewP3 = RotateY(P3, CurrentAngle)
        P3 = NewP3
        objDisplay.DrawLine(blackPen, CInt(Temp.y + CenterX + 4), CInt(Temp.x + CenterY + 4), CInt(NewP3.y + CenterX + 4), CInt(NewP3.x + CenterY + 4))
        objDisplay.FillEllipse(gbrush, CInt(NewP3.y + CenterX), CInt(NewP3.x + CenterY), 8, 8)

        NewP4 = RotateY(P4, CurrentAngle)
        P4 = NewP4
        objDisplay.DrawLine(blackPen, CInt(Temp.y + CenterX + 4), CInt(Temp.x + CenterY + 4), CInt(NewP4.y + CenterX + 4), CInt(NewP4.x + CenterY + 4))
        objDisplay.FillEllipse(gbrush, CInt(NewP4.y + CenterX), CInt(NewP4.x + CenterY), 8, 8)

        NewP5 = RotateY(P5, CurrentAngle)
        P5 = NewP5
        objDisplay.DrawLine(blackPen, CInt(Temp.y + CenterX + 4), CInt(Temp.x + CenterY + 4), CInt(NewP5.y + CenterX + 4), CInt(NewP5.x + CenterY + 4))
        objDisplay.FillEllipse(gbrush, CInt(NewP5.y + CenterX), CInt(NewP5.x + CenterY), 8, 8)

        objDisplay2.DrawImage(objDisplayBitmap, 0, 0)

        'Draw the changes to the image to the front canvas.
        picMethane.Image = objDisplayBitmap2
        objDisplay.Dispose()
        objDisplay2.Dispose()

    End Function

    Private Function DoNextZ() As Object
        Dim Temp As Pointdata
        Dim NewP1, NewP2, NewP3, NewP4, NewP5 As Pointdata
        Dim CenterX, CenterY As Double

        CenterX = 26
        CenterY = 28

        'Calculate and draw the rotated points 
        'Setup the initial canvas with the front canvas.
        'Clears the backbitmap ready for redraw

        objDisplay = Graphics.FromImage(objDisplayBitmap)
        objDisplay2 = Graphics.FromImage(objDisplayBitmap2)

        objDisplay.Clear(Color.White)

        NewP1 = RotateZ(P1, CurrentAngle) 'Rotate the center point
        Temp = NewP1

        objDisplay.FillEllipse(blackBrush, CInt(NewP1.y + CenterX), CInt(NewP1.x + CenterY), 8, 8)

        NewP2 = RotateZ(P2, CurrentAngle)
        P2 = NewP2
        objDisplay.DrawLine(blackPen, CInt(Temp.y + CenterX + 4), CInt(Temp.x + CenterY + 4), CInt(NewP2.y + CenterX + 4), CInt(NewP2.x + CenterY + 4))
        objDisplay.FillEllipse(gbrush, CInt(NewP2.y + CenterX), CInt(NewP2.x + CenterY), 8, 8)

        NewP3 = RotateZ(P3, CurrentAngle)
        P3 = NewP3
        objDisplay.DrawLine(blackPen, CInt(Temp.y + CenterX + 4), CInt(Temp.x + CenterY + 4), CInt(NewP3.y + CenterX + 4), CInt(NewP3.x + CenterY + 4))
        objDisplay.FillEllipse(gbrush, CInt(NewP3.y + CenterX), CInt(NewP3.x + CenterY), 8, 8)

        NewP4 = RotateZ(P4, CurrentAngle)
        P4 = NewP4
        objDisplay.DrawLine(blackPen, CInt(Temp.y + CenterX + 4), CInt(Temp.x + CenterY + 4), CInt(NewP4.y + CenterX + 4), CInt(NewP4.x + CenterY + 4))
        objDisplay.FillEllipse(gbrush, CInt(NewP4.y + CenterX), CInt(NewP4.x + CenterY), 8, 8)

        NewP5 = RotateZ(P5, CurrentAngle)
        P5 = NewP5
        objDisplay.DrawLine(blackPen, CInt(Temp.y + CenterX + 4), CInt(Temp.x + CenterY + 4), CInt(NewP5.y + CenterX + 4), CInt(NewP5.x + CenterY + 4))
        objDisplay.FillEllipse(gbrush, CInt(NewP5.y + CenterX), CInt(NewP5.x + CenterY), 8, 8)
        objDisplay2.DrawImage(objDisplayBitmap, 0, 0)

        'Draw the changes to the image to the front canvas.
        picMethane.Image = objDisplayBitmap2
        objDisplay.Dispose()
        objDisplay2.Dispose()
    End Function

    Public Structure Pointdata
        Public x As Double
        Public y As Double
        Public z As Double
    End Structure

    Private Sub btnRegister_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRegister.Click
        ' With no stored short user name, the click does nothing and shows no message.
        If RegistrationModule.CleanRegistryText = "" Then
            Exit Sub
        End If
        ' An already registered copy is never rewritten.
        If RegistrationModule.StatusCode = 17 Then
            MsgBox("This software is already registered.", MsgBoxStyle.Information, "Already Registered")
            Exit Sub
        End If

        ' An empty box is reported separately from a wrong code.
        If txtCool.Text = "" Then
            MsgBox("No code entered!", MsgBoxStyle.Information, "No Code")
        Else
            ' The match is a plain string compare, so case and surrounding spaces must agree
            ' exactly.
            If txtCool.Text = RegistrationModule.ComputeRegistrationCode Then
                ' The stored record is five comma-separated fields in this order: user value,
                ' UseSignificantDigits, CaseInsensitive, ShowTrendLabels, image path.
                RegistrationModule.WriteLicenseFile(RegistrationModule.ComputeRegistrationCode & "," & RegistrationModule.UseSignificantDigits.ToString & "," & RegistrationModule.CaseInsensitive.ToString & "," & RegistrationModule.ShowTrendLabels.ToString & "," & RegistrationModule.ImagePath)
                ' Registered status is only read at load, so the user is told to restart before
                ' the change shows.
                MsgBox("Registration was successful!  Please click ok to terminate the application, and restart for changes to take effect.", MsgBoxStyle.Information, "Registration Success!")
                Me.Close()
                StartupModule.DisposeForms()
                Application.Exit()
            Else
                MsgBox("The code entered is not valid.", MsgBoxStyle.Information, "Invalid Code")
            End If
        End If
    End Sub
End Class
