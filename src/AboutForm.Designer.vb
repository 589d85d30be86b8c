Partial Class AboutForm
    Inherits System.Windows.Forms.Form

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
        If disposing Then
            RefreshTimer.Dispose()
            TempImage.Dispose()
            PictureImage.Dispose()
            PaintPen.Dispose()
            PaintBrush1.Dispose()
            PaintBrush2.Dispose()
        End If
    End Sub

    Friend WithEvents AppMenu As System.Windows.Forms.MainMenu
    Friend WithEvents OkButton As System.Windows.Forms.Button
    Friend WithEvents MethanePicture As System.Windows.Forms.PictureBox
    Friend WithEvents RefreshTimer As System.Windows.Forms.Timer
    Friend WithEvents EmailLabel As System.Windows.Forms.Label
    Friend WithEvents WebLabel As System.Windows.Forms.Label
    Friend WithEvents TitleLabel As System.Windows.Forms.Label
    Friend WithEvents RegisteredToLabel As System.Windows.Forms.Label
    Friend WithEvents RegisterButton As System.Windows.Forms.Button
    Friend WithEvents RegistrationTextBox As System.Windows.Forms.TextBox

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.OkButton = New System.Windows.Forms.Button
        Me.AppMenu = New System.Windows.Forms.MainMenu
        Me.MethanePicture = New System.Windows.Forms.PictureBox
        Me.RefreshTimer = New System.Windows.Forms.Timer
        Me.EmailLabel = New System.Windows.Forms.Label
        Me.WebLabel = New System.Windows.Forms.Label
        Me.TitleLabel = New System.Windows.Forms.Label
        Me.RegisteredToLabel = New System.Windows.Forms.Label
        Me.RegistrationTextBox = New System.Windows.Forms.TextBox
        Me.RegisterButton = New System.Windows.Forms.Button
        '
        'OkButton
        '
        Me.OkButton.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Regular)
        Me.OkButton.Location = New System.Drawing.Point(169, 134)
        Me.OkButton.Size = New System.Drawing.Size(46, 29)
        Me.OkButton.Text = "OK"
        '
        'MethanePicture
        '
        Me.MethanePicture.Location = New System.Drawing.Point(1, 1)
        Me.MethanePicture.Size = New System.Drawing.Size(60, 60)
        '
        'RefreshTimer
        '
        Me.RefreshTimer.Enabled = True
        '
        'EmailLabel
        '
        Me.EmailLabel.Font = New System.Drawing.Font("Arial Narrow", 9.0!, System.Drawing.FontStyle.Bold)
        Me.EmailLabel.ForeColor = System.Drawing.Color.Blue
        Me.EmailLabel.Location = New System.Drawing.Point(8, 110)
        Me.EmailLabel.Size = New System.Drawing.Size(200, 16)
        Me.EmailLabel.Text = "Email : sales@vendor.example"
        '
        'WebLabel
        '
        Me.WebLabel.Font = New System.Drawing.Font("Arial Narrow", 9.0!, System.Drawing.FontStyle.Bold)
        Me.WebLabel.ForeColor = System.Drawing.Color.Red
        Me.WebLabel.Location = New System.Drawing.Point(8, 88)
        Me.WebLabel.Size = New System.Drawing.Size(200, 16)
        Me.WebLabel.Text = "Web  : www.vendor.example"
        '
        'TitleLabel
        '
        Me.TitleLabel.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Bold)
        Me.TitleLabel.Location = New System.Drawing.Point(56, 16)
        Me.TitleLabel.Size = New System.Drawing.Size(160, 40)
        Me.TitleLabel.Text = "ChemRef Advanced 3.5"
        Me.TitleLabel.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'RegisteredToLabel
        '
        Me.RegisteredToLabel.Location = New System.Drawing.Point(8, 64)
        Me.RegisteredToLabel.Size = New System.Drawing.Size(208, 16)
        Me.RegisteredToLabel.Text = "Registered to : "
        '
        'RegistrationTextBox
        '
        Me.RegistrationTextBox.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular)
        Me.RegistrationTextBox.Location = New System.Drawing.Point(9, 138)
        Me.RegistrationTextBox.Size = New System.Drawing.Size(95, 21)
        Me.RegistrationTextBox.Text = ""
        '
        'RegisterButton
        '
        Me.RegisterButton.Font = New System.Drawing.Font("SimSun", 8.25!, System.Drawing.FontStyle.Regular)
        Me.RegisterButton.Location = New System.Drawing.Point(107, 138)
        Me.RegisterButton.Size = New System.Drawing.Size(55, 21)
        Me.RegisterButton.Text = "REGISTER"
        '
        'AboutForm
        '
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.ClientSize = New System.Drawing.Size(220, 168)
        Me.Controls.Add(Me.RegisterButton)
        Me.Controls.Add(Me.RegistrationTextBox)
        Me.Controls.Add(Me.RegisteredToLabel)
        Me.Controls.Add(Me.TitleLabel)
        Me.Controls.Add(Me.WebLabel)
        Me.Controls.Add(Me.EmailLabel)
        Me.Controls.Add(Me.MethanePicture)
        Me.Controls.Add(Me.OkButton)
        Me.Location = New System.Drawing.Point(10, 36)
        Me.Menu = Me.AppMenu
        Me.Text = "ChemRef About"

    End Sub

End Class
