Partial Public Class SplashForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents LogoPictureBox As System.Windows.Forms.PictureBox
    Friend WithEvents StatusLabel As System.Windows.Forms.Label
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(SplashForm))
        Me.LogoPictureBox = New System.Windows.Forms.PictureBox
        Me.StatusLabel = New System.Windows.Forms.Label
        '
        'LogoPictureBox
        '
        Me.LogoPictureBox.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.LogoPictureBox.Location = New System.Drawing.Point(35, 144)
        Me.LogoPictureBox.Size = New System.Drawing.Size(180, 150)
        '
        'StatusLabel
        '
        Me.StatusLabel.Font = New System.Drawing.Font("Tahoma", 14.25!, System.Drawing.FontStyle.Bold)
        Me.StatusLabel.ForeColor = System.Drawing.Color.White
        Me.StatusLabel.Location = New System.Drawing.Point(8, 48)
        Me.StatusLabel.Size = New System.Drawing.Size(224, 64)
        Me.StatusLabel.Text = "ChemRef Advanced 3.5 is loading..."
        Me.StatusLabel.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'SplashForm
        '
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.BackColor = System.Drawing.Color.Black
        Me.ClientSize = New System.Drawing.Size(240, 320)
        Me.ControlBox = False
        Me.Controls.Add(Me.StatusLabel)
        Me.Controls.Add(Me.LogoPictureBox)
        Me.Location = New System.Drawing.Point(50, 80)
        Me.MaximizeBox = False
        Me.MinimizeBox = False

    End Sub
End Class
