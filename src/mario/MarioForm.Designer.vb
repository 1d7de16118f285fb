Namespace mario
Partial Public Class MarioForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents marioPictureBox As System.Windows.Forms.PictureBox
    Friend WithEvents coinPictureBox As System.Windows.Forms.PictureBox
    Friend WithEvents countLabel As System.Windows.Forms.Label
    Friend WithEvents backPictureBox As System.Windows.Forms.PictureBox
    Friend WithEvents MenuItem3 As System.Windows.Forms.MenuItem
    Friend WithEvents Label1 As System.Windows.Forms.Label
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(MarioForm))
        Me.marioPictureBox = New System.Windows.Forms.PictureBox
        Me.MainMenu1 = New System.Windows.Forms.MainMenu
        Me.MenuItem1 = New System.Windows.Forms.MenuItem
        Me.MenuItem2 = New System.Windows.Forms.MenuItem
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.coinPictureBox = New System.Windows.Forms.PictureBox
        Me.countLabel = New System.Windows.Forms.Label
        Me.backPictureBox = New System.Windows.Forms.PictureBox
        Me.MenuItem3 = New System.Windows.Forms.MenuItem
        Me.Label1 = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'marioPictureBox
        '
        Me.marioPictureBox.BackColor = System.Drawing.Color.Transparent
        Me.marioPictureBox.Location = New System.Drawing.Point(192, 272)
        Me.marioPictureBox.Name = "marioPictureBox"
        Me.marioPictureBox.Size = New System.Drawing.Size(64, 64)
        Me.marioPictureBox.TabIndex = 0
        Me.marioPictureBox.TabStop = False
        '
        'MainMenu1
        '
        Me.MainMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem1, Me.MenuItem3})
        '
        'MenuItem1
        '
        Me.MenuItem1.Index = 0
        Me.MenuItem1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem2})
        Me.MenuItem1.Text = "&File"
        '
        'MenuItem2
        '
        Me.MenuItem2.Index = 0
        Me.MenuItem2.Text = "E&xit"
        '
        'Timer1
        '
        Me.Timer1.Interval = 1
        '
        'coinPictureBox
        '
        Me.coinPictureBox.Location = New System.Drawing.Point(520, 280)
        Me.coinPictureBox.Name = "coinPictureBox"
        Me.coinPictureBox.Size = New System.Drawing.Size(48, 64)
        Me.coinPictureBox.TabIndex = 4
        Me.coinPictureBox.TabStop = False
        '
        'countLabel
        '
        Me.countLabel.BackColor = System.Drawing.Color.DeepSkyBlue
        Me.countLabel.Location = New System.Drawing.Point(16, 8)
        Me.countLabel.Name = "countLabel"
        Me.countLabel.Size = New System.Drawing.Size(80, 16)
        Me.countLabel.TabIndex = 5
        '
        'backPictureBox
        '
        Me.backPictureBox.Image = CType(resources.GetObject("backPictureBox.Image"), System.Drawing.Image)
        Me.backPictureBox.Location = New System.Drawing.Point(-24, -120)
        Me.backPictureBox.Name = "backPictureBox"
        Me.backPictureBox.Size = New System.Drawing.Size(672, 520)
        Me.backPictureBox.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.backPictureBox.TabIndex = 1
        Me.backPictureBox.TabStop = False
        '
        'MenuItem3
        '
        Me.MenuItem3.Index = 1
        Me.MenuItem3.Text = ""
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Maroon
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.Label1.Location = New System.Drawing.Point(0, 384)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(168, 24)
        Me.Label1.TabIndex = 6
        Me.Label1.Text = "Programmed By: Jordan Lee"
        '
        'MarioForm
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(608, 399)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.marioPictureBox)
        Me.Controls.Add(Me.coinPictureBox)
        Me.Controls.Add(Me.countLabel)
        Me.Controls.Add(Me.backPictureBox)
        Me.Menu = Me.MainMenu1
        Me.Name = "MarioForm"
        Me.Text = "Mario"
        Me.ResumeLayout(False)

    End Sub

End Class
End Namespace
