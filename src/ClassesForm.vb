' Shows one static chart image. On load, the form takes shared bitmaps from the main form and
' loads a chart image embedded in the assembly. It draws the chart over the background in an
' off-screen buffer and puts the result in the picture box. LoadImages must run before
' RenderClassesImage, and ReleaseResources disposes only what LoadImages created. Closing the form
' releases these resources and makes the main form visible again.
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
Public Class ClassesForm
	Inherits System.Windows.Forms.Form

    Private colorKeyAttributes As ImageAttributes
    Private displayBitmap As Bitmap
    Private displayGraphics As Graphics
    Private backBuffer As Graphics
    Private backgroundBitmap As Bitmap
    Private bufferBitmap As Bitmap
    Private chartBitmap As Bitmap
    Private drawRect As Rectangle

    Public Sub New()
        InitializeComponent()
    End Sub

    Public Function LoadImages() As Object
        colorKeyAttributes = New ImageAttributes
        ' Using a key range of white to white makes only pure white chart pixels transparent, so
        ' the background shows through them.
        colorKeyAttributes.SetColorKey(White, White)
        ' These three bitmaps belong to the main form, so ReleaseResources leaves them undisposed.
        displayBitmap = StartupModule._mainForm.objDisplayBitmap
        bufferBitmap = StartupModule._mainForm.objScreenBackBitmap
        backgroundBitmap = StartupModule._mainForm.objStaticBackground
        ' The chart is read from a resource embedded in this assembly, named by the assembly name
        ' followed by the file suffix.
        chartBitmap = New Bitmap(GetExecutingAssembly.GetManifestResourceStream(GetExecutingAssembly.GetName().Name + ".z1_OrganicClasses.PNG"))
    End Function
    Public Function RenderClassesImage() As Image
        backBuffer = Graphics.FromImage(bufferBitmap)
        displayGraphics = Graphics.FromImage(displayBitmap)
        ' The background is repainted first on every call, so nothing left in the shared buffer
        ' from an earlier render survives under the chart.
        backBuffer.DrawImage(backgroundBitmap, 0, 0)
        With drawRect
            .X = 0
            .Y = 0
            .Width = chartBitmap.Width
            .Height = chartBitmap.Height
            ' Draws the whole chart at its own pixel size at the top-left corner, with the white
            ' color key applied.
            backBuffer.DrawImage(chartBitmap, drawRect, 0, 0, .Width, .Height, System.Drawing.GraphicsUnit.Pixel, colorKeyAttributes)
        End With
        ' The image is built in the buffer and copied to the display bitmap in one step, and the
        ' returned Image is the same shared display bitmap object on every call.
        displayGraphics.DrawImage(bufferBitmap, 0, 0)
        backBuffer.Dispose()
        displayGraphics.Dispose()
        Return displayBitmap
    End Function
    Public Function ReleaseResources() As Object
        colorKeyAttributes.Dispose()
        colorKeyAttributes = Nothing
        chartBitmap.Dispose()
        drawRect = New Rectangle
        displayGraphics = Nothing
        backBuffer = Nothing
        GC.Collect()
    End Function
    Private Sub ClassesForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ToolImages.Images.Add(RegistrationModule.LoadIcon("icon2"))
        MainToolBar.Buttons.Item(0).ImageIndex = 0
        ' LoadImages has to come before the render because the render uses the bitmaps and
        ' attributes it sets.
        LoadImages()
        MainPicture.Image = RenderClassesImage()
        RegistrationModule.ValidateRegistration()
    End Sub
    Private Sub ClassesForm_Closing(ByVal sender As System.Object, ByVal e As CancelEventArgs) Handles MyBase.Closing
        ReleaseResources()
        ' The main form becomes visible again only after this form's resources are released.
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
