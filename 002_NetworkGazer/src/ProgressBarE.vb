''' <summary>
''' Shows a countdown form that fills a progress bar drawn inside a status bar panel, and closes
''' itself once iAddSec seconds have passed since it loaded. Callers set StatusBarText, iMin, iMax
''' and iAddSec before the form loads. Load builds the status bar and fixes the deadline. Each
''' Timer1 tick updates the bar, the panel text and the title, and closes the form once the deadline
''' has passed. ProgressStatus lays its progress bar over whichever panel it is told to owner-draw.
''' </summary>
Public Class ProgressBarE

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

	Public StatusBarText As String
	Public StatusBar As New ProgressStatus
	Public iMax As Long = 0
	Public iMin As Long = 0
	Public iAddSec As Long = 0
	Public iBeginning As DateTime
	Private RunTimerCount As Long = 0
	Private RanTimer As Boolean = False


	Private Sub InitializeStatusBar()
		Dim sbp1, sbp2 As New StatusBarPanel
		With sbp1
			.Text = StatusBarText
			.Width = 250
		End With
		With sbp2
			.AutoSize = StatusBarPanelAutoSize.Spring
		End With
		With StatusBar
			.Panels.Add(sbp1)
			.Panels.Add(sbp2)
			.ShowPanels = True
			' This must come after the Panels.Add calls, because the setter indexes Panels with
			' this value. Panel 1 is the spring-sized panel, so the bar fills the width left after
			' the fixed 250-pixel text panel.
			.setProgressBar = 1
			.progressBar.Minimum = iMin
			.progressBar.Maximum = iMax
			.SizingGrip = False
		End With
		Me.Controls.Add(Me.StatusBar)
	End Sub

	Private Sub ProgressBarE_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
		On Error Resume Next
		Call InitializeStatusBar()
		' Despite its name, iBeginning holds the end time: the load time plus iAddSec seconds.
		iBeginning = DateAdd("s", iAddSec, Now)
		Me.Show()
	End Sub

	Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
		On Error Resume Next
		StatusBar.Panels(0).Text = StatusBarText & iAddSec - RunTimerCount & " seconds..."
		' DateDiff is negative until the deadline, so adding iAddSec gives the seconds elapsed.
		' For example, with iAddSec = 10, three seconds in gives -7 + 10 = 3. Only values from 1
		' to iAddSec reach the bar.
		If ((DateDiff(DateInterval.Second, iBeginning, Now) + iAddSec > 0) And (DateDiff(DateInterval.Second, iBeginning, Now) + iAddSec < iAddSec + 1)) Then
			StatusBar.progressBar.Value = DateDiff(DateInterval.Second, iBeginning, Now) + iAddSec
			RunTimerCount = StatusBar.progressBar.Value
		End If
		Me.Text = StatusBarText & iAddSec - RunTimerCount & " seconds..."
		' The form closes on the first tick after the deadline, whatever the bar shows.
		If iBeginning < Now Then
			Me.Controls.Remove(StatusBar)
			Me.Close()
		End If
	End Sub

	Private Sub ProgressBarE_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseDown
		MsgBox("Please wait...")
	End Sub

End Class

Public Class ProgressStatus
	Inherits System.Windows.Forms.StatusBar
	Public progressBar As New System.Windows.Forms.ProgressBar
	Private _progressBar As Integer = -1
	Public Sub New()
		progressBar.Hide()
		Controls.Add(progressBar)
	End Sub
	Property setProgressBar() As Integer
		Get
			Return _progressBar
		End Get
		Set(ByVal value As Integer)
			_progressBar = value
			' Owner-draw makes the status bar raise DrawItem for this panel, and Reposition uses
			' that event to place the bar.
			Me.Panels(_progressBar).Style = StatusBarPanelStyle.OwnerDraw
		End Set
	End Property
	Private Sub Reposition(ByVal sender As Object, ByVal sbdevent As StatusBarDrawItemEventArgs) Handles MyBase.DrawItem
		On Error Resume Next
		' Bounds is the drawn panel's rectangle, so the bar follows the panel when it is redrawn.
		' The bar stays hidden until the first draw.
		progressBar.Location = New Point(sbdevent.Bounds.X, sbdevent.Bounds.Y)
		progressBar.Size = New Size(sbdevent.Bounds.Width, sbdevent.Bounds.Height)
		progressBar.Show()
	End Sub
End Class
