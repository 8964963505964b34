Partial Class AllGridFullRpt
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
    Friend WithEvents cbDiskDr As System.Windows.Forms.CheckBox
    Friend WithEvents cbProducts As System.Windows.Forms.CheckBox
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents PictureBox3 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox4 As System.Windows.Forms.PictureBox

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer. 
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(AllGridFullRpt))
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
        Me.cbDiskDr = New System.Windows.Forms.CheckBox
        Me.cbProducts = New System.Windows.Forms.CheckBox
        Me.PictureBox3 = New System.Windows.Forms.PictureBox
        Me.PictureBox4 = New System.Windows.Forms.PictureBox
        Me.Button3 = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'cbBios
        '
        Me.cbBios.Location = New System.Drawing.Point(64, 40)
        Me.cbBios.Name = "cbBios"
        Me.cbBios.Size = New System.Drawing.Size(136, 24)
        Me.cbBios.TabIndex = 0
        Me.cbBios.Text = "Computer Bios"
        '
        'cbLogin
        '
        Me.cbLogin.Location = New System.Drawing.Point(64, 64)
        Me.cbLogin.Name = "cbLogin"
        Me.cbLogin.Size = New System.Drawing.Size(136, 24)
        Me.cbLogin.TabIndex = 1
        Me.cbLogin.Text = "Login Profile"
        '
        'cbAdapt
        '
        Me.cbAdapt.Location = New System.Drawing.Point(64, 88)
        Me.cbAdapt.Name = "cbAdapt"
        Me.cbAdapt.Size = New System.Drawing.Size(136, 24)
        Me.cbAdapt.TabIndex = 2
        Me.cbAdapt.Text = "Network Adapter"
        '
        'cbProcessor
        '
        Me.cbProcessor.Location = New System.Drawing.Point(200, 40)
        Me.cbProcessor.Name = "cbProcessor"
        Me.cbProcessor.Size = New System.Drawing.Size(136, 24)
        Me.cbProcessor.TabIndex = 3
        Me.cbProcessor.Text = "Processor Data"
        '
        'cbOS
        '
        Me.cbOS.Location = New System.Drawing.Point(200, 64)
        Me.cbOS.Name = "cbOS"
        Me.cbOS.Size = New System.Drawing.Size(136, 24)
        Me.cbOS.TabIndex = 4
        Me.cbOS.Text = "Operating System"
        '
        'cbShares
        '
        Me.cbShares.Location = New System.Drawing.Point(200, 88)
        Me.cbShares.Name = "cbShares"
        Me.cbShares.Size = New System.Drawing.Size(136, 24)
        Me.cbShares.TabIndex = 5
        Me.cbShares.Text = "Network Shares "
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.Label1.Location = New System.Drawing.Point(64, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(272, 23)
        Me.Label1.TabIndex = 6
        Me.Label1.Text = " Select items to include on the report."
        '
        'PictureBox1
        '
        Me.PictureBox1.Location = New System.Drawing.Point(-8, 24)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(376, 8)
        Me.PictureBox1.TabIndex = 30
        Me.PictureBox1.TabStop = False
        '
        'Button1
        '
        Me.Button1.Enabled = False
        Me.Button1.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.Button1.Location = New System.Drawing.Point(64, 144)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(80, 23)
        Me.Button1.TabIndex = 31
        Me.Button1.Text = "OK"
        '
        'Button2
        '
        Me.Button2.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Button2.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.Button2.Location = New System.Drawing.Point(224, 144)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(80, 23)
        Me.Button2.TabIndex = 32
        Me.Button2.Text = "Exit"
        '
        'StatusBar1
        '
        Me.StatusBar1.Location = New System.Drawing.Point(0, 181)
        Me.StatusBar1.Name = "StatusBar1"
        Me.StatusBar1.Size = New System.Drawing.Size(360, 16)
        Me.StatusBar1.SizingGrip = False
        Me.StatusBar1.TabIndex = 33
        '
        'Timer1
        '
        Me.Timer1.Interval = 250
        '
        'cbDiskDr
        '
        Me.cbDiskDr.Location = New System.Drawing.Point(64, 112)
        Me.cbDiskDr.Name = "cbDiskDr"
        Me.cbDiskDr.Size = New System.Drawing.Size(136, 24)
        Me.cbDiskDr.TabIndex = 35
        Me.cbDiskDr.Text = "Disk Drives"
        '
        'cbProducts
        '
        Me.cbProducts.Location = New System.Drawing.Point(200, 112)
        Me.cbProducts.Name = "cbProducts"
        Me.cbProducts.Size = New System.Drawing.Size(136, 24)
        Me.cbProducts.TabIndex = 36
        Me.cbProducts.Text = "Installed Products"
        '
        'PictureBox3
        '
        Me.PictureBox3.Image = CType(resources.GetObject("PictureBox3.Image"), System.Drawing.Image)
        Me.PictureBox3.Location = New System.Drawing.Point(-16, 24)
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.Size = New System.Drawing.Size(376, 8)
        Me.PictureBox3.TabIndex = 37
        Me.PictureBox3.TabStop = False
        '
        'PictureBox4
        '
        Me.PictureBox4.Image = CType(resources.GetObject("PictureBox4.Image"), System.Drawing.Image)
        Me.PictureBox4.Location = New System.Drawing.Point(-8, 176)
        Me.PictureBox4.Name = "PictureBox4"
        Me.PictureBox4.Size = New System.Drawing.Size(376, 8)
        Me.PictureBox4.TabIndex = 38
        Me.PictureBox4.TabStop = False
        '
        'Button3
        '
        Me.Button3.Enabled = False
        Me.Button3.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.Button3.Location = New System.Drawing.Point(144, 144)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(80, 23)
        Me.Button3.TabIndex = 39
        Me.Button3.Text = "Abort Report"
        '
        'AllGridFullRpt
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(360, 197)
        Me.Controls.Add(Me.Button3)
        Me.Controls.Add(Me.PictureBox4)
        Me.Controls.Add(Me.PictureBox3)
        Me.Controls.Add(Me.cbProducts)
        Me.Controls.Add(Me.cbDiskDr)
        Me.Controls.Add(Me.StatusBar1)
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
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "AllGridFullRpt"
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Select Report Items..."
        Me.ResumeLayout(False)

    End Sub

End Class
