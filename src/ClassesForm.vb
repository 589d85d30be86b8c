Option Strict Off
Option Explicit On
Imports System.Windows.Forms.Form
Imports System.ComponentModel
Imports System.Drawing.Image
Imports System.Drawing.Bitmap
Imports System.Drawing.Color
Imports System.Drawing.Imaging
Imports System.Drawing.Imaging.ColorMap
Imports System.Reflection.Assembly
Imports System.Drawing.Graphics
''' <summary>
''' Shows the organic-classes chart as one fixed image, with no scrolling.
''' </summary>
Public Class ClassesForm
	Inherits System.Windows.Forms.Form

    Private grafxx_attr As ImageAttributes
    Private bmp_output As Bitmap
    Private agraphics As Graphics
    Private backBuffer As Graphics
    Private abitmapcontrols As Bitmap
    Private abitmapbg As Bitmap
    Private abitmapmain As Bitmap
    Private destRect_graphics As Rectangle

    Public Sub New()
        InitializeComponent()
    End Sub

    Public Function LoadImages() As Object
        grafxx_attr = New ImageAttributes
        ' White pixels of the chart become transparent, letting the controls layer underneath
        ' show.
        grafxx_attr.SetColorKey(White, White)
        ' Borrowed from the main form; the other chart screen draws into them too, so they are not
        ' disposed here.
        bmp_output = StartupModule._mainForm.objDisplayBitmap
        abitmapbg = StartupModule._mainForm.objScreenBackBitmap
        abitmapcontrols = StartupModule._mainForm.objStaticBackground
        abitmapmain = New Bitmap(GetExecutingAssembly.GetManifestResourceStream(GetExecutingAssembly.GetName().Name + ".z1_OrganicClasses.PNG"))
    End Function
    ''' <summary>
    ''' Always draws at offset 0 and returns the main form's shared output bitmap.
    ''' </summary>
    Public Function RenderClassesImage() As Image
        backBuffer = Graphics.FromImage(abitmapbg)
        agraphics = Graphics.FromImage(bmp_output)
        ' Drawing the controls first keeps them beneath the chart.
        backBuffer.DrawImage(abitmapcontrols, 0, 0)
        With destRect_graphics
            .X = 0
            .Y = 0
            .Width = abitmapmain.Width
            .Height = abitmapmain.Height
            backBuffer.DrawImage(abitmapmain, destRect_graphics, 0, 0, .Width, .Height, System.Drawing.GraphicsUnit.Pixel, grafxx_attr)
        End With
        agraphics.DrawImage(abitmapbg, 0, 0)
        backBuffer.Dispose()
        agraphics.Dispose()
        Return bmp_output
    End Function
    Public Function ReleaseResources() As Object
        grafxx_attr.Dispose()
        grafxx_attr = Nothing
        ' Disposes only the chart this form loaded itself.
        abitmapmain.Dispose()
        destRect_graphics = New Rectangle
        agraphics = Nothing
        backBuffer = Nothing
        GC.Collect()
    End Function
    Private Sub ClassesForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ToolImages.Images.Add(RegistrationModule.LoadIcon("icon2"))
        ' Assumes the loaded icon lands at index 0 of ToolImages.
        MainToolBar.Buttons.Item(0).ImageIndex = 0
        ' Has to come before RenderClassesImage, which uses the bitmaps set here.
        LoadImages()
        MainPicture.Image = RenderClassesImage()
        RegistrationModule.ValidateRegistration()
    End Sub
    Private Sub ClassesForm_Closing(ByVal sender As System.Object, ByVal e As CancelEventArgs) Handles MyBase.Closing
        ReleaseResources()
        ' Runs on every close, so the main screen reappears however this form is closed.
        StartupModule._mainForm.Visible = True
    End Sub
    Private Sub MainToolBar_ButtonClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ToolBarButtonClickEventArgs) Handles MainToolBar.ButtonClick
        If (e.Button Is ExitButton) Then
            Me.Close()
        End If
    End Sub
    Private Sub HelpMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HelpMenuItem.Click
        RegistrationModule.OpenHelpFile()
    End Sub
    Private Sub AboutMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AboutMenuItem.Click
        Dim oForm As New AboutForm()
        oForm.ShowDialog()
        oForm.Dispose()
    End Sub

End Class
