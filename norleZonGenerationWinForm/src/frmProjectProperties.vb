' Shows a properties control for the main form's current project below a toolbar. The Save button
' commits the edit in progress and saves the project, and any toolbar click closes the form.
Option Strict On
Option Explicit On 

Partial Public Class frmProjectProperties

	Public Sub New()
		MyBase.New()

		'This call is required by the Windows Form Designer.
		InitializeComponent()

	End Sub

	Private frmMain As frmMain
	''' <summary>
	''' Load reads frmMain.frmProjectView, so the form must be opened through this overload. The
	''' parameterless one leaves frmMain Nothing.
	''' </summary>
	Public Sub New(ByVal form As frmMain)
		MyBase.New()

		Me.frmMain = form
		'This call is required by the Windows Form Designer.
		InitializeComponent()

	End Sub

	Private ProjectProperties As ProjectProperties
	Private Sub frmProjectProperties_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
		ProjectProperties = New ProjectProperties(frmMain)
		ProjectProperties.Top = toolMain.Height
		ProjectProperties.Left = 0
		' Leaves a 30-pixel margin at the bottom. For example, a form height of 400 with a
		' 25-pixel toolbar gives 345.
		ProjectProperties.Height = Me.Height - ProjectProperties.Top - 30
		ProjectProperties.Width = Me.Width
		ProjectProperties.Project = frmMain.frmProjectView.CurrentProject
		Controls.Add(ProjectProperties)
	End Sub

       Private Sub toolMain_ButtonClick(ByVal sender As Object, ByVal e As TD.SandBar.ToolBarItemEventArgs) Handles toolMain.ButtonClick
		If e.Item.Text = "Save" Then
			' Moving focus off the field being edited lets its Leave and Validating handlers run
			' before Save.
			ProjectProperties.SelectNextControl(ProjectProperties.Controls(0), True, False, True, True)
			frmMain.frmProjectView.CurrentProject.Save()
		End If

		' Runs for every button, not only Save.
		Me.Close()
	End Sub
End Class
