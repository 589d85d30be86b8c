' Declares a form's controls and the state it keeps for drawing a set of atoms. The constructor
' runs InitializeComponent, and the WithEvents fields hold a main menu, a toolbar with its image
' list, a picture box, a track bar, a timer and a file-open dialog. Private fields keep drawing
' surfaces and bitmaps, the atom array, zoom factors, drag and mouse positions, selection state,
' and reusable pens, brushes and fonts. Field initializers create the drawing tools before
' InitializeComponent runs. Dispose releases the timer, image list and dialog and then hands off
' to the base Form.
Partial Public Class MoleculeViewerForm
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' WithEvents lets methods attach to these controls' events through Handles clauses, and it
    ''' rewires those handlers whenever a field is reassigned.
    ''' </summary>
    Friend WithEvents MainMenuBar As System.Windows.Forms.MainMenu
    Friend WithEvents Ax2EMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents Ax3EMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents Ax4EMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents PropeneMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents Ax3MenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents AlkanesMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents CaffeineMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents AcetoneMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents HelpRootMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents EtheneMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents EthyneMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents BenzoicAcidMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents AceticAcidMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents HelpMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents Ax3E2MenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents FormicAcidMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents AboutMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents FourthMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents BenzaldehydeMenuItem As System.Windows.Forms.MenuItem
    ''' <summary>
    ''' A Windows Forms Timer raises Tick on the UI thread, so its handlers can touch these controls
    ''' and bitmaps without marshalling.
    ''' </summary>
    Friend WithEvents RotateTimer As System.Windows.Forms.Timer
    Friend WithEvents ToolImages As System.Windows.Forms.ImageList
    Friend WithEvents MainToolBar As System.Windows.Forms.ToolBar
    Friend WithEvents CloseToolButton As System.Windows.Forms.ToolBarButton
    Friend WithEvents ThirdMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents MainPicture As System.Windows.Forms.PictureBox
    Friend WithEvents AcetaldehydeMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents EthanolMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents ViewMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents FormaldehydeMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents FccMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents MethanolMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents BccMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents HcpMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents ScMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents RotationTrackBar As System.Windows.Forms.TrackBar
    Friend WithEvents MethaneMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents PropyneMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents ButaneMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents FileMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents OpenMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents PropaneMenuItem As System.Windows.Forms.MenuItem
    ''' <summary>
    ''' Dispose calls Dispose on this field with no Nothing check, so it must hold an instance
    ''' before the form is disposed with disposing set to True.
    ''' </summary>
    Friend WithEvents OpenFileDialog As System.Windows.Forms.OpenFileDialog
    Friend WithEvents SeparatorToolButton As System.Windows.Forms.ToolBarButton
    Friend WithEvents EthaneMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents LabelsToolButton As System.Windows.Forms.ToolBarButton
    Friend WithEvents PentaneMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents CrystalStructuresMenuItem As System.Windows.Forms.MenuItem

#End Region


#Region "Protected Rotational Vars"


    ''' <summary>
    ''' The drawing surfaces are held as fields, so they persist between paint and event calls
    ''' instead of being rebuilt in each method.
    ''' </summary>
    Private _imageAttributes As System.Drawing.Imaging.ImageAttributes
    Private _displayGraphics As Graphics
    Private _overlayGraphics As Graphics
    Private _displayBitmap As Bitmap
    Private _baseBitmap As Bitmap
    Private _backgroundBitmap As Bitmap
    Private _crystalButtonsNormal As Bitmap
    Private _crystalButtonsTranslate As Bitmap
    Private _drawBounds As Rectangle
    Private _atomRadius As Double
    Private _dragX As Double
    Private _dragY As Double
    Private _currentIndex As Integer = 0
    Private _atoms() As Atom
    Private _lastAtomIndex As Integer
    ''' <summary>
    ''' Both factors start at 1 rather than the Double default of 0.
    ''' </summary>
    Private Zoom As Double = 1
    Private Magnification As Double = 1
    ''' <summary>
    ''' With no initializer this starts False.
    ''' </summary>
    Private _isFormLoaded As Boolean
    Private DisplayMode As String
    Private _showLabels As Boolean = False
    Private _moveAllAtoms As Boolean = False
    Private _lastMouseX As Integer
    Private _lastMouseY As Integer
    Private _isSelecting As Boolean
    Private _selectedAtom As Integer
    Private _firstPoint As Point3D
    Private _secondPoint As Point3D
    ''' <summary>
    ''' Field initializers run right after MyBase.New and before the rest of the constructor body,
    ''' so these tools exist before InitializeComponent is called.
    ''' </summary>
    Private _blackPen As New System.Drawing.Pen(Color.Black)
    Private _blackBrush As New System.Drawing.SolidBrush(Color.Black)


    ''' <summary>
    ''' FromArgb with three arguments sets red, green and blue at full opacity, so 255, 40, 40 gives
    ''' a strong red.
    ''' </summary>
    Private _defaultAtomBrush As New System.Drawing.SolidBrush(Color.FromArgb(255, 40, 40))

    ''' <summary>
    ''' At class level Dim declares a Private field, the same access as the fields above.
    ''' </summary>
    Dim _selectionPen As New Pen(Color.Yellow)
    Dim _highlightBrush As New SolidBrush(Color.Yellow)
    Dim _carbonBrush As New SolidBrush(Color.FromArgb(128, 128, 128))
    Dim _darkRedBrush As New SolidBrush(Color.FromArgb(240, 0, 0))
    Dim _lavenderBrush As New SolidBrush(Color.FromArgb(143, 143, 255))
    Dim _hydrogenBrush As New SolidBrush(Color.PapayaWhip)

    Dim _goldBrush As New SolidBrush(Color.FromArgb(255, 200, 50))
    Dim _orangeBrush As New SolidBrush(Color.FromArgb(255, 165, 0))
    Dim _chlorineBrush As New SolidBrush(Color.FromArgb(0, 255, 0))
    Dim _bromineBrush As New SolidBrush(Color.FromArgb(165, 42, 42))
    Dim _otherAtomBrush As New SolidBrush(Color.FromArgb(255, 20, 147))

    ''' <summary>
    ''' Font sizes here are in points, the default unit for this Font constructor.
    ''' </summary>
    Dim _boldLabelFont As New Font("Arial", 10, FontStyle.Bold)
    Dim _titleFont As New Font("Arial", 16, FontStyle.Regular)


#End Region


    Public Sub New()
    ' A call to the base constructor must be the first statement of a constructor.
    MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Disposes the timer, image list and file dialog, which no container holds, and passes the
    ''' disposing flag to the Form version so the base cleanup still runs.
    ''' </summary>
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
    ' When this is False the call comes from finalization, where other managed objects may already
    ' be finalized, so they are touched only on the True path.
    If disposing Then
        RotateTimer.Dispose()
        ToolImages.Dispose()
        OpenFileDialog.Dispose()
    End If
    ' This call sits outside the If, so the base cleanup runs on both paths.
    MyBase.Dispose(disposing)
    End Sub


End Class
