' Converts an amount between moles and grams using a molar mass that is typed in or retrieved from
' RegistrationModule.LastMolarMass, and draws its own button panel by layering bitmaps onto a
' picture box. LoadImages must run before RenderDisplay, which paints the background, any
' pressed-button overlay and a unit label into work_image, then copies the result into
' display_image. A mouse down inside a button's hit box sets pressState and shows that button
' pressed; the matching mouse up redraws it released and runs the action. Closing releases the
' loaded bitmaps and shows StartupModule._mainForm again.
Option Strict Off
Option Explicit On 
Imports System.Drawing.Imaging

Partial Public Class MolMassForm

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    'Declare Global Variables
    Dim myImageAttributes As ImageAttributes
    Dim display_image, work_image, blank_image, back_image As Bitmap
    Dim text_clear_pressed, mol_label As Bitmap
    Dim retrieve_pressed, state_calculate_pressed As Bitmap
    Dim grams_label As Bitmap
    Dim target_rect As Rectangle
    Dim work_graphics, display_graphics As Graphics
    Dim convert_To_Grams As Boolean
    Dim load_check As Boolean
    Dim pressState As Integer

    ''' <summary>
    ''' Must run before any RenderDisplay call. The first three bitmaps are taken from
    ''' StartupModule._mainForm, and the rest are loaded from embedded PNG resources by name.
    ''' </summary>
    Public Function LoadImages() As Object
        'purpose: Load images into bitmap variables for load performance 
        myImageAttributes = New ImageAttributes
        ' Pure white pixels become transparent in every DrawImage call that passes
        ' myImageAttributes, so the white around each overlay does not cover what is already
        ' drawn.
        myImageAttributes.SetColorKey(Color.White, Color.White)
        ' These three are the same Bitmap objects the main form holds, so RenderDisplay draws into
        ' the main form's buffers rather than into copies.
        display_image = StartupModule._mainForm.objDisplayBitmap
        work_image = StartupModule._mainForm.objScreenBackBitmap
        blank_image = StartupModule._mainForm.objStaticBackground
        ' Each resource name is the assembly name plus the embedded file name; a name that does
        ' not match makes GetManifestResourceStream return Nothing, and the Bitmap cannot be
        ' built.
        text_clear_pressed = New Bitmap(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream(System.Reflection.Assembly.GetExecutingAssembly.GetName.Name & ".z5_Solution_Clear_Press.PNG"))
        state_calculate_pressed = New Bitmap(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream(System.Reflection.Assembly.GetExecutingAssembly.GetName.Name & ".z5_Solution_Calc_Press.PNG"))
        back_image = New Bitmap(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream(System.Reflection.Assembly.GetExecutingAssembly.GetName.Name & ".z6_MolMassBack.PNG"))
        retrieve_pressed = New Bitmap(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream(System.Reflection.Assembly.GetExecutingAssembly.GetName.Name & ".z6_MolMassRetrievePress.PNG"))
        mol_label = New Bitmap(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream(System.Reflection.Assembly.GetExecutingAssembly.GetName.Name & ".z6_MolMassMol.PNG"))
        grams_label = New Bitmap(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream(System.Reflection.Assembly.GetExecutingAssembly.GetName.Name & ".z6_MolMassGrams.PNG"))
    End Function

    ''' <summary>
    ''' The first three flags each add one pressed-button overlay and may be combined; the fourth
    ''' picks the result label: True draws grams_label at x 196, False draws mol_label at x 192.
    ''' </summary>
    Public Function RenderDisplay(ByVal display_text_clear As Boolean, ByVal display_state_calculate As Boolean, ByVal display_retrieve As Boolean, ByVal display_text_switch As Boolean) As Image
        'Purpose: Construct the main image from bitmap parts  
        'Create graphics
        work_graphics = Graphics.FromImage(work_image)
        display_graphics = Graphics.FromImage(display_image)
        ' Drawn without the color key so it fully covers the previous frame before the layers go
        ' on top.
        work_graphics.DrawImage(blank_image, 0, 0)  'write background
        ' target_rect is one shared field reused for every layer, so each block sets all four
        ' members before drawing.
        target_rect.X = 0
        target_rect.Y = 0
        target_rect.Width = back_image.Width
        target_rect.Height = back_image.Height
        ' The source rectangle is the whole bitmap at the same size as the target, so layers are
        ' drawn at 1:1 with no scaling.
        work_graphics.DrawImage(back_image, target_rect, 0, 0, target_rect.Width, target_rect.Height, GraphicsUnit.Pixel, Me.myImageAttributes)
        'Display text clear push button
        If display_text_clear Then
            ' (4,162) lines up with the clear hit box in MainPictureBox_MouseDown (x 3–116, y
            ' 162–182); moving either needs the other moved too.
            target_rect.X = 4
            target_rect.Y = 162
            target_rect.Width = text_clear_pressed.Width
            target_rect.Height = text_clear_pressed.Height
            work_graphics.DrawImage(text_clear_pressed, target_rect, 0, 0, target_rect.Width, target_rect.Height, GraphicsUnit.Pixel, Me.myImageAttributes)
        End If
        'Display State Calculate push button
        If display_state_calculate Then
            ' Matches the calculate hit box at x 121–234, y 162–182.
            target_rect.X = 122
            target_rect.Y = 162
            target_rect.Width = state_calculate_pressed.Width
            target_rect.Height = state_calculate_pressed.Height
            work_graphics.DrawImage(state_calculate_pressed, target_rect, 0, 0, target_rect.Width, target_rect.Height, GraphicsUnit.Pixel, Me.myImageAttributes)
        End If
        'Display retrieve push button
        If display_retrieve Then
            ' Matches the retrieve hit box at x 121–234, y 65–85.
            target_rect.X = 121
            target_rect.Y = 66
            target_rect.Width = retrieve_pressed.Width
            target_rect.Height = retrieve_pressed.Height
            work_graphics.DrawImage(retrieve_pressed, target_rect, 0, 0, target_rect.Width, target_rect.Height, GraphicsUnit.Pixel, Me.myImageAttributes)
        End If
        'Display text switch
        If display_text_switch Then
            target_rect.X = 196
            target_rect.Y = 136
            target_rect.Width = grams_label.Width
            target_rect.Height = grams_label.Height
            work_graphics.DrawImage(grams_label, target_rect, 0, 0, target_rect.Width, target_rect.Height, GraphicsUnit.Pixel, Me.myImageAttributes)
        Else

            target_rect.X = 192
            target_rect.Y = 136
            target_rect.Width = mol_label.Width
            target_rect.Height = mol_label.Height
            work_graphics.DrawImage(mol_label, target_rect, 0, 0, target_rect.Width, target_rect.Height, GraphicsUnit.Pixel, Me.myImageAttributes)

        End If
        ' The finished frame is copied into display_image. The same Bitmap is returned on every call, so
        ' the picture box always holds that one instance.
        display_graphics.DrawImage(work_image, 0, 0)
        ' Only the Graphics objects made by this call are disposed; the bitmaps stay alive for the
        ' next frame.
        work_graphics.Dispose()
        display_graphics.Dispose()
        Return display_image
    End Function

    ''' <summary>
    ''' Only disposes the bitmaps that LoadImages created from resources. The three taken from
    ''' StartupModule._mainForm are not disposed here. RenderDisplay cannot be used after this.
    ''' </summary>
    Public Function ReleaseImages() As Object
        'Purpose: Released images from memory
        Me.myImageAttributes.Dispose()
        Me.myImageAttributes = Nothing
        Me.back_image.Dispose()
        Me.retrieve_pressed.Dispose()
        Me.state_calculate_pressed.Dispose()
        Me.text_clear_pressed.Dispose()
        Me.mol_label.Dispose()
        Me.grams_label.Dispose()
        ' Assigning Nothing to a Rectangle structure resets it to an all-zero rectangle.
        target_rect = Nothing
        Me.display_graphics = Nothing
        Me.work_graphics = Nothing
        ' Forces a collection right after the resource bitmaps are disposed.
        GC.Collect()
    End Function

#Region " Form Load Code "
    Private Sub MolMassForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'PURPOSE: Perform initialization tasks such as loading, clearing and hiding controls
        ToolImages.Images.Add(RegistrationModule.LoadIcon("icon2"))
        ' Index 0 points at the icon just added, which holds only if ToolImages had no images
        ' before this Add.
        MainToolBar.Buttons.Item(0).ImageIndex = 0
        UnitComboBox.Items.Add("mol")
        UnitComboBox.Items.Add(" g")
        LoadImages()
        ' convert_To_Grams is still False here, so the first frame shows the mol label until the
        ' SelectedIndex assignment below redraws it.
        MainPictureBox.Image = RenderDisplay(False, False, False, convert_To_Grams)
        If SoftKeyboard.Enabled = False Then
            SoftKeyboard.Enabled = True
        End If
        ' The dropdown handler ignores changes until this flag is set. Setting it before
        ' SelectedIndex = 0 makes that assignment set convert_To_Grams to True and redraw.
        load_check = True
        UnitComboBox.SelectedIndex = 0
        RegistrationModule.ValidateRegistration()
    End Sub
#End Region

#Region " Dropdown Change Code "
    Private Sub UnitComboBox_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UnitComboBox.SelectedIndexChanged
        'PURPOSE - Switch the conversion between mols and grams
        If load_check = True Then
            ' These strings must match the items added in MolMassForm_Load exactly, including the
            ' leading space in " g".
            If UnitComboBox.SelectedItem = "mol" Then
                ' "mol" means the amount is in moles and the result in grams, so True selects the
                ' grams label and index 0 in convertMols.
                convert_To_Grams = True
                MainPictureBox.Image = RenderDisplay(False, False, False, convert_To_Grams)
            ElseIf UnitComboBox.SelectedItem = " g" Then
                convert_To_Grams = False
                MainPictureBox.Image = RenderDisplay(False, False, False, convert_To_Grams)
            End If
        End If
    End Sub
#End Region

#Region " ToolBar Click Event "
    ''' <summary>
    ''' Only the exit button does anything; clicks on any other toolbar button are ignored.
    ''' </summary>
    Private Sub MainToolBar_ButtonClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolBarButtonClickEventArgs) Handles MainToolBar.ButtonClick
        If e.Button Is ExitToolBarButton Then Me.Close()
    End Sub
#End Region

#Region " Form Closing Code "
    ''' <summary>
    ''' Runs ReleaseImages first, so nothing may call RenderDisplay after this point.
    ''' </summary>
    Private Sub MolMassForm_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Me.ReleaseImages()
        StartupModule._mainForm.Visible = True
    End Sub
#End Region

#Region " Push Button Code "
    ''' <summary>
    ''' The three hit boxes do not overlap, so at most one branch runs; a press outside all of them
    ''' leaves pressState as it was. DoEvents lets the pressed image paint before MouseUp arrives.
    ''' </summary>
    Private Sub MainPictureBox_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MainPictureBox.MouseDown
        If e.X >= 3 And e.X <= 116 And e.Y >= 162 And e.Y <= 182 Then 'text clear
            pressState = 1
            MainPictureBox.Image = RenderDisplay(True, False, False, convert_To_Grams)
            Application.DoEvents()
        End If
        If e.X >= 121 And e.X <= 234 And e.Y >= 162 And e.Y <= 182 Then 'state switch
            pressState = 2
            MainPictureBox.Image = RenderDisplay(False, True, False, convert_To_Grams)
            Application.DoEvents()
        End If
        If e.X >= 121 And e.X <= 234 And e.Y >= 65 And e.Y <= 85 Then 'retrieve
            pressState = 3
            MainPictureBox.Image = RenderDisplay(False, False, True, convert_To_Grams)
            Application.DoEvents()
        End If
    End Sub

    ''' <summary>
    ''' The action depends only on pressState from MouseDown, not on where the pointer is released.
    ''' Each branch resets pressState to 0, so the later checks cannot also fire, and each redraws
    ''' the released button before acting.
    ''' </summary>
    Private Sub MainPictureBox_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MainPictureBox.MouseUp
        If pressState = 1 Then
            Application.DoEvents()
            MainPictureBox.Image = RenderDisplay(False, False, False, convert_To_Grams)
            AmountTextBox.Text = ""
            ResultTextBox.Text = ""
            pressState = 0
        End If
        If pressState = 2 Then
            Application.DoEvents()
            MainPictureBox.Image = RenderDisplay(False, False, False, convert_To_Grams)
            ' Runs after the redraw, so any error message appears over the released button.
            convertMols()
            pressState = 0
        End If
        If pressState = 3 Then
            Application.DoEvents()
            MainPictureBox.Image = RenderDisplay(False, False, False, convert_To_Grams)
            ' Overwrites any typed molar mass with RegistrationModule.LastMolarMass.
            MolarMassTextBox.Text = RegistrationModule.LastMolarMass.ToString
            pressState = 0
        End If
    End Sub
#End Region

    ''' <summary>
    ''' Checks the molar mass first, then picks the formula from SelectedIndex: 0 multiplies (moles
    ''' to grams), 1 divides (grams to moles). With an amount of 2 and a molar mass of 18, index 0
    ''' gives 36 and index 1 gives about 0.111.
    ''' </summary>
    Private Sub convertMols()
        'Purpose: Convert between grams and mols
        If MolarMassTextBox.Text = "" Or Not IsNumeric(MolarMassTextBox.Text) Then
            MsgBox("You didn't enter a valid Molar Mass", MsgBoxStyle.Exclamation, "Error!")
            Exit Sub
        End If
        If UnitComboBox.SelectedIndex = 0 Then
            If IsNumeric(AmountTextBox.Text) Then
                ResultTextBox.Text = CStr(CDbl(AmountTextBox.Text) * CDbl(MolarMassTextBox.Text))
            Else
                MsgBox("A value entered is non-numeric", MsgBoxStyle.Exclamation, "Error!")
            End If
        End If
        ' A molar mass of 0 passes the checks above, so with index 1 the Double division gives
        ' Infinity (or NaN when the amount is also 0) instead of raising an error.
        If UnitComboBox.SelectedIndex = 1 Then
            If IsNumeric(AmountTextBox.Text) Then
                ResultTextBox.Text = CStr(CDbl(AmountTextBox.Text) / CDbl(MolarMassTextBox.Text))
            Else
                MsgBox("A value entered is non-numeric", MsgBoxStyle.Exclamation, "Error!")
            End If
        End If
    End Sub
    
    Private Sub mnuHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HelpMenuItem.Click
        'PURPOSE - Open the help file
        RegistrationModule.OpenHelpFile()
    End Sub

    ''' <summary>
    ''' ShowDialog blocks until the About form closes; a form shown this way is not disposed on
    ''' close, so Dispose is called right after.
    ''' </summary>
    Private Sub mnuAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AboutMenuItem.Click
        'PURPOSE: Open the About form
        Dim aboutDialog As AboutForm = New AboutForm
        With aboutDialog
            .ShowDialog()
            .Dispose()
        End With
    End Sub
End Class
