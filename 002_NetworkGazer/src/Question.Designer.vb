Option Strict Off
Option Explicit On 

Partial Class Question
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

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
	Friend WithEvents ListBox1 As System.Windows.Forms.ListBox
	Friend WithEvents Label1 As System.Windows.Forms.Label
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(Question))
		Me.ListBox1 = New System.Windows.Forms.ListBox
		Me.Label1 = New System.Windows.Forms.Label
		Me.SuspendLayout()
		'
		'ListBox1
		'
		Me.ListBox1.Items.AddRange(New Object() {"None"})
		Me.ListBox1.Location = New System.Drawing.Point(8, 48)
		Me.ListBox1.Name = "ListBox1"
		Me.ListBox1.ScrollAlwaysVisible = True
		Me.ListBox1.Size = New System.Drawing.Size(528, 134)
		Me.ListBox1.TabIndex = 0
		'
		'Label1
		'
		Me.Label1.Location = New System.Drawing.Point(8, 8)
		Me.Label1.Name = "Label1"
		Me.Label1.Size = New System.Drawing.Size(536, 40)
		Me.Label1.TabIndex = 1
		Me.Label1.Text = "There is more than one active user profile on this machine.  Could not determine " & _
			"needed file setting.  Select a profile you would like the history for?  To quit " & _
			"without previewing any history data click 'None'."
		'
		'Question
		'
		Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
		Me.ClientSize = New System.Drawing.Size(544, 198)
		Me.Controls.Add(Me.Label1)
		Me.Controls.Add(Me.ListBox1)
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.MaximizeBox = False
		Me.Name = "Question"
		Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		Me.Text = "Select user profile?"
		Me.ResumeLayout(False)

	End Sub

#End Region

End Class
