' Shows a tall chart image that the user scrolls through with a scroll bar, re-rendering it for
' each scroll value. LoadImages gathers the main form's shared bitmaps and loads the chart
' embedded in the assembly. RenderPage then draws the background and the chart, shifted up by the
' scroll value, in an off-screen buffer and copies the result to the shared display bitmap shown
' in the picture box. Load renders the scroll bar's minimum, each value change renders again, and
' closing releases the form's own resources and makes the main form visible again.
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
Public Class FunctionalGroupsForm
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
        ' Only pure white chart pixels become transparent, so the background shows through them.
        colorKeyAttributes.SetColorKey(White, White)
        ' These three bitmaps come from the main form and are shared with the classes screen; only
        ' chartBitmap belongs to this form.
        displayBitmap = StartupModule._mainForm.objDisplayBitmap
        bufferBitmap = StartupModule._mainForm.objScreenBackBitmap
        backgroundBitmap = StartupModule._mainForm.objStaticBackground
        ' The chart is an embedded resource named by the assembly name followed by the file
        ' suffix.
        chartBitmap = New Bitmap(GetExecutingAssembly.GetManifestResourceStream(GetExecutingAssembly.GetName().Name + ".z2_OrganicFunctionalGroups.PNG"))
    End Function
    ''' <summary>
    ''' i is a vertical offset in pixels, taken from the scroll bar's value.
    ''' </summary>
    Public Function RenderPage(ByVal i As Integer) As Image
        backBuffer = Graphics.FromImage(bufferBitmap)
        displayGraphics = Graphics.FromImage(displayBitmap)
        ' The background is repainted on every call so that no part of the previous scroll
        ' position stays in the buffer.
        backBuffer.DrawImage(backgroundBitmap, 0, 0)
        With drawRect
            .X = 0
            ' Moves the chart up by i pixels: with i = 150, chart row 150 lands on the buffer's
            ' top row and rows 0 to 149 fall outside it and are clipped.
            .Y = -1 * i
            .Width = chartBitmap.Width
            .Height = chartBitmap.Height
            ' The whole chart is drawn with the color key, and whatever lies outside the buffer is
            ' clipped.
            backBuffer.DrawImage(chartBitmap, drawRect, 0, 0, .Width, .Height, System.Drawing.GraphicsUnit.Pixel, colorKeyAttributes)
        End With
        ' Each call returns the same shared display bitmap object, now holding the new
        ' composition.
        displayGraphics.DrawImage(bufferBitmap, 0, 0)
        backBuffer.Dispose()
        displayGraphics.Dispose()
        Return displayBitmap
    End Function
    Public Function ReleaseResources() As Object
        ' Only the attributes and chart created in LoadImages are disposed, and the shared bitmaps
        ' stay with the main form.
        colorKeyAttributes.Dispose()
        colorKeyAttributes = Nothing
        chartBitmap.Dispose()
        drawRect = New Rectangle
        displayGraphics = Nothing
        backBuffer = Nothing
        GC.Collect()
    End Function
    Private Sub FunctionalGroupsForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ToolImages.Images.Add(RegistrationModule.LoadIcon("icon2"))
        MainToolBar.Buttons.Item(0).ImageIndex = 0
        LoadImages()
        ' The first render uses the scroll bar's minimum as the offset.
        MainPicture.Image = (RenderPage(PageScrollBar.Minimum))
        RegistrationModule.ValidateRegistration()
    End Sub
    Private Sub PageScrollBar_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PageScrollBar.ValueChanged
        ' Each change of the scroll value triggers a full re-render at the new offset.
        MainPicture.Image = RenderPage(PageScrollBar.Value)
    End Sub
    Private Sub MainToolBar_ButtonClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ToolBarButtonClickEventArgs) Handles MainToolBar.ButtonClick
        If (e.Button Is ExitButton) Then
            Me.Close()
        End If
    End Sub
    Private Sub FunctionalGroupsForm_Closing(ByVal sender As System.Object, ByVal e As CancelEventArgs) Handles MyBase.Closing
        ReleaseResources()
        ' The main form is made visible again after this form's resources are released.
        StartupModule._mainForm.Visible = True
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
