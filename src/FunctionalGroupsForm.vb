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
''' Shows the functional-groups chart, scrolled vertically by PageScrollBar.
''' </summary>
Public Class FunctionalGroupsForm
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
        ' Pure white pixels of the chart are keyed out, so the controls layer shows through them.
        grafxx_attr.SetColorKey(White, White)
        ' These three bitmaps come from the main form and are shared with the classes screen; only
        ' abitmapmain belongs to this form.
        bmp_output = StartupModule._mainForm.objDisplayBitmap
        abitmapbg = StartupModule._mainForm.objScreenBackBitmap
        abitmapcontrols = StartupModule._mainForm.objStaticBackground
        abitmapmain = New Bitmap(GetExecutingAssembly.GetManifestResourceStream(GetExecutingAssembly.GetName().Name + ".z2_OrganicFunctionalGroups.PNG"))
    End Function
    ''' <summary>
    ''' i is the scroll offset in pixels. With i = 30 the chart is drawn 30 pixels higher, so its
    ''' row 30 sits at the top. Every call returns the same shared output bitmap.
    ''' </summary>
    Public Function RenderPage(ByVal i As Integer) As Image
        backBuffer = Graphics.FromImage(abitmapbg)
        agraphics = Graphics.FromImage(bmp_output)
        ' The controls layer goes down first so the chart is drawn over it.
        backBuffer.DrawImage(abitmapcontrols, 0, 0)
        With destRect_graphics
            .X = 0
            .Y = -1 * i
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
        ' Only the chart loaded in LoadImages is disposed; the shared bitmaps stay alive for the
        ' main form.
        abitmapmain.Dispose()
        destRect_graphics = New Rectangle
        agraphics = Nothing
        backBuffer = Nothing
        GC.Collect()
    End Function
    Private Sub FunctionalGroupsForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ToolImages.Images.Add(RegistrationModule.LoadIcon("icon2"))
        ' Index 0 relies on the icon being the first image added to ToolImages.
        MainToolBar.Buttons.Item(0).ImageIndex = 0
        ' Must run before any rendering, which reads the bitmaps set here.
        LoadImages()
        MainPicture.Image = (RenderPage(PageScrollBar.Minimum))
        RegistrationModule.ValidateRegistration()
    End Sub
    Private Sub PageScrollBar_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PageScrollBar.ValueChanged
        MainPicture.Image = RenderPage(PageScrollBar.Value)
    End Sub
    Private Sub MainToolBar_ButtonClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ToolBarButtonClickEventArgs) Handles MainToolBar.ButtonClick
        If (e.Button Is ExitButton) Then
            Me.Close()
        End If
    End Sub
    Private Sub FunctionalGroupsForm_Closing(ByVal sender As System.Object, ByVal e As CancelEventArgs) Handles MyBase.Closing
        ReleaseResources()
        ' Closing fires however the form is closed, so the main screen always comes back.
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
