Partial Public Class FullRpt
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents StatusBar1 As System.Windows.Forms.StatusBar
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents cbBios As System.Windows.Forms.CheckBox
    Friend WithEvents cbLogin As System.Windows.Forms.CheckBox
    Friend WithEvents cbAdapt As System.Windows.Forms.CheckBox
    Friend WithEvents cbProcessor As System.Windows.Forms.CheckBox
    Friend WithEvents cbOS As System.Windows.Forms.CheckBox
    Friend WithEvents cbShares As System.Windows.Forms.CheckBox
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents cbDiskDr As System.Windows.Forms.CheckBox
    Friend WithEvents cbProducts As System.Windows.Forms.CheckBox

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(FullRpt))
        Me.cbBios = New System.Windows.Forms.CheckBox
        Me.cbLogin = New System.Windows.Forms.CheckBox
        Me.cbAdapt = New System.Windows.Forms.CheckBox
        Me.cbProcessor = New System.Windows.Forms.CheckBox
        Me.cbOS = New System.Windows.Forms.CheckBox
        Me.cbShares = New System.Windows.Forms.CheckBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.Button1 = New System.Windows.Forms.Button
        Me.Button2 = New System.Windows.Forms.Button
        Me.StatusBar1 = New System.Windows.Forms.StatusBar
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.PictureBox2 = New System.Windows.Forms.PictureBox
        Me.cbDiskDr = New System.Windows.Forms.CheckBox
        Me.cbProducts = New System.Windows.Forms.CheckBox
        Me.SuspendLayout()
        '
        'cbBios
        '
        Me.cbBios.Location = New System.Drawing.Point(32, 56)
        Me.cbBios.Name = "cbBios"
        Me.cbBios.Size = New System.Drawing.Size(136, 24)
        Me.cbBios.TabIndex = 0
        Me.cbBios.Text = "Computer Bios"
        '
        'cbLogin
        '
        Me.cbLogin.Location = New System.Drawing.Point(32, 80)
        Me.cbLogin.Name = "cbLogin"
        Me.cbLogin.Size = New System.Drawing.Size(136, 24)
        Me.cbLogin.TabIndex = 1
        Me.cbLogin.Text = "Login Profile"
        '
        'cbAdapt
        '
        Me.cbAdapt.Location = New System.Drawing.Point(32, 104)
        Me.cbAdapt.Name = "cbAdapt"
        Me.cbAdapt.Size = New System.Drawing.Size(136, 24)
        Me.cbAdapt.TabIndex = 2
        Me.cbAdapt.Text = "Network Adapter"
        '
        'cbProcessor
        '
        Me.cbProcessor.Location = New System.Drawing.Point(168, 56)
        Me.cbProcessor.Name = "cbProcessor"
        Me.cbProcessor.Size = New System.Drawing.Size(136, 24)
        Me.cbProcessor.TabIndex = 3
        Me.cbProcessor.Text = "Processor Data"
        '
        'cbOS
        '
        Me.cbOS.Location = New System.Drawing.Point(168, 80)
        Me.cbOS.Name = "cbOS"
        Me.cbOS.Size = New System.Drawing.Size(136, 24)
        Me.cbOS.TabIndex = 4
        Me.cbOS.Text = "Operating System"
        '
        'cbShares
        '
        Me.cbShares.Location = New System.Drawing.Point(168, 104)
        Me.cbShares.Name = "cbShares"
        Me.cbShares.Size = New System.Drawing.Size(136, 24)
        Me.cbShares.TabIndex = 5
        Me.cbShares.Text = "Network Shares "
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.Label1.Location = New System.Drawing.Point(48, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(224, 32)
        Me.Label1.TabIndex = 6
        Me.Label1.Text = " Select items to include on report."
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(-8, 40)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(376, 8)
        Me.PictureBox1.TabIndex = 30
        Me.PictureBox1.TabStop = False
        '
        'Button1
        '
        Me.Button1.Enabled = False
        Me.Button1.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.Button1.Location = New System.Drawing.Point(72, 160)
        Me.Button1.Name = "Button1"
        Me.Button1.TabIndex = 31
        Me.Button1.Text = "OK"
        '
        'Button2
        '
        Me.Button2.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Button2.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.Button2.Location = New System.Drawing.Point(152, 160)
        Me.Button2.Name = "Button2"
        Me.Button2.TabIndex = 32
        Me.Button2.Text = "Exit"
        '
        'StatusBar1
        '
        Me.StatusBar1.Location = New System.Drawing.Point(0, 197)
        Me.StatusBar1.Name = "StatusBar1"
        Me.StatusBar1.Size = New System.Drawing.Size(312, 16)
        Me.StatusBar1.SizingGrip = False
        Me.StatusBar1.TabIndex = 33
        '
        'Timer1
        '
        Me.Timer1.Interval = 250
        '
        'PictureBox2
        '
        Me.PictureBox2.Image = CType(resources.GetObject("PictureBox2.Image"), System.Drawing.Image)
        Me.PictureBox2.Location = New System.Drawing.Point(-32, 192)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(376, 8)
        Me.PictureBox2.TabIndex = 34
        Me.PictureBox2.TabStop = False
        '
        'cbDiskDr
        '
        Me.cbDiskDr.Location = New System.Drawing.Point(32, 128)
        Me.cbDiskDr.Name = "cbDiskDr"
        Me.cbDiskDr.Size = New System.Drawing.Size(136, 24)
        Me.cbDiskDr.TabIndex = 35
        Me.cbDiskDr.Text = "Disk Drives"
        '
        'cbProducts
        '
        Me.cbProducts.Location = New System.Drawing.Point(168, 128)
        Me.cbProducts.Name = "cbProducts"
        Me.cbProducts.Size = New System.Drawing.Size(136, 24)
        Me.cbProducts.TabIndex = 36
        Me.cbProducts.Text = "Installed Products"
        '
        'FullRpt
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(312, 213)
        Me.Controls.Add(Me.StatusBar1)
        Me.Controls.Add(Me.cbProducts)
        Me.Controls.Add(Me.cbDiskDr)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.cbShares)
        Me.Controls.Add(Me.cbOS)
        Me.Controls.Add(Me.cbProcessor)
        Me.Controls.Add(Me.cbAdapt)
        Me.Controls.Add(Me.cbLogin)
        Me.Controls.Add(Me.cbBios)
        Me.Controls.Add(Me.PictureBox2)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "FullRpt"
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Select Report Items..."
        Me.ResumeLayout(False)

    End Sub
End Class
