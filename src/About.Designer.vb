Partial Public Class About
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
        If disposing Then
            Timer1.Dispose()
            objDisplayBitmap.Dispose()
            objDisplayBitmap2.Dispose()
            blackPen.Dispose()
            blackBrush.Dispose()
            gbrush.Dispose()
        End If
    End Sub

    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents picMethane As System.Windows.Forms.PictureBox
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents lblRegisteredTo As System.Windows.Forms.Label
    Friend WithEvents btnRegister As System.Windows.Forms.Button
    Friend WithEvents txtCool As System.Windows.Forms.TextBox

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.btnOK = New System.Windows.Forms.Button
        Me.MainMenu1 = New System.Windows.Forms.MainMenu
        Me.picMethane = New System.Windows.Forms.PictureBox
        Me.Timer1 = New System.Windows.Forms.Timer
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.lblRegisteredTo = New System.Windows.Forms.Label
        Me.txtCool = New System.Windows.Forms.TextBox
        Me.btnRegister = New System.Windows.Forms.Button
        '
        'btnOK
        '
        Me.btnOK.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Regular)
        Me.btnOK.Location = New System.Drawing.Point(169, 134)
        Me.btnOK.Size = New System.Drawing.Size(46, 29)
        Me.btnOK.Text = "OK"
        '
        'picMethane
        '
        Me.picMethane.Location = New System.Drawing.Point(1, 1)
        Me.picMethane.Size = New System.Drawing.Size(60, 60)
        '
        'Timer1
        '
        Me.Timer1.Enabled = True
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Arial Narrow", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Label1.ForeColor = System.Drawing.Color.Blue
        Me.Label1.Location = New System.Drawing.Point(8, 110)
        Me.Label1.Size = New System.Drawing.Size(200, 16)
        Me.Label1.Text = "Email : sales@vendor.example"
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Arial Narrow", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Label2.ForeColor = System.Drawing.Color.Red
        Me.Label2.Location = New System.Drawing.Point(8, 88)
        Me.Label2.Size = New System.Drawing.Size(200, 16)
        Me.Label2.Text = "Web  : www.vendor.example"
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Bold)
        Me.Label3.Location = New System.Drawing.Point(56, 16)
        Me.Label3.Size = New System.Drawing.Size(160, 40)
        Me.Label3.Text = "ChemRef Advanced 3.4"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblRegisteredTo
        '
        Me.lblRegisteredTo.Location = New System.Drawing.Point(8, 64)
        Me.lblRegisteredTo.Size = New System.Drawing.Size(208, 16)
        Me.lblRegisteredTo.Text = "Registered to : "
        '
        'txtCool
        '
        Me.txtCool.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular)
        Me.txtCool.Location = New System.Drawing.Point(9, 138)
        Me.txtCool.Size = New System.Drawing.Size(95, 21)
        Me.txtCool.Text = ""
        '
        'btnRegister
        '
        Me.btnRegister.Font = New System.Drawing.Font("SimSun", 8.25!, System.Drawing.FontStyle.Regular)
        Me.btnRegister.Location = New System.Drawing.Point(107, 138)
        Me.btnRegister.Size = New System.Drawing.Size(55, 21)
        Me.btnRegister.Text = "REGISTER"
        '
        'About
        '
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.ClientSize = New System.Drawing.Size(220, 168)
        Me.Controls.Add(Me.btnRegister)
        Me.Controls.Add(Me.txtCool)
        Me.Controls.Add(Me.lblRegisteredTo)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.picMethane)
        Me.Controls.Add(Me.btnOK)
        Me.Location = New System.Drawing.Point(10, 36)
        Me.Menu = Me.MainMenu1
        Me.Text = "ChemRef About"

    End Sub

End Class
