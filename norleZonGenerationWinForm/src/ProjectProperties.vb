''' <summary>
''' Properties dialog that copies a Project's settings into its controls on Load, then writes each
''' edit back to that Project when a box loses focus, a checkbox toggles or the output format
''' changes. Browse buttons seed a folder or file dialog with the box's current text and, on OK,
''' call that box's Leave handler directly, so picked values follow the same write-back path as
''' typed ones. Project, and frmMain via the second constructor, must be set before the form loads.
''' IsLoading stays True until Load ends, which keeps the fill-in from raising IsChanged; database
''' settings flag Project.Database.IsChanged and the rest flag Project.IsChanged.
''' </summary>
Public Class ProjectProperties

    ''' <summary>
    ''' Set only by the form-taking constructor. Load and txtSingleStoredProcedureName_Leave read
    ''' frmProjectView.CurrentProject through it, so with the parameterless constructor it stays
    ''' Nothing and Load throws.
    ''' </summary>
    Public frmMain As norleZo.nGeneration.WinForm.frmMain
    ''' <summary>
    ''' Assigned by the caller before showing; Load dereferences it without a null check, while most
    ''' handlers skip their work when it is Nothing.
    ''' </summary>
    Public Project As Project

    ''' <summary>
    ''' True from construction until the last step of Load, so handlers raised while controls are
    ''' being filled store values but do not mark anything changed.
    ''' </summary>
    Private IsLoading As Boolean = True

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    Sub New(ByVal form As norleZo.nGeneration.WinForm.frmMain)
        Me.frmMain = form
        Me.InitializeComponent()
    End Sub

    ''' <summary>
    ''' On Cancel neither the box nor the Project changes. On OK the chosen folder replaces the text
    ''' and is pushed into Project.ClassOutput through the Leave handler; the sender and e passed
    ''' along are not used by it.
    ''' </summary>
    Private Sub btnFindClassPath_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFindClassPath.Click
        Me.fldClassPath.SelectedPath = txtClassPath.Text
        Dim returnValue As DialogResult = Me.fldClassPath.ShowDialog()
        If returnValue = Windows.Forms.DialogResult.OK Then
            txtClassPath.Text = Me.fldClassPath.SelectedPath
            txtClassPath_Leave(sender, e)
        End If
    End Sub

    Private Sub btnFindSQLPath_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFindSQLPath.Click
        Me.fldSQLPath.SelectedPath = Me.txtSQLPath.Text
        Dim returnValue As DialogResult = Me.fldSQLPath.ShowDialog()
        If returnValue = Windows.Forms.DialogResult.OK Then
            Me.txtSQLPath.Text = Me.fldSQLPath.SelectedPath
            txtSQLPath_Leave(sender, e)
        End If
    End Sub

    ''' <summary>
    ''' The data namespace comes from frmMain's current project and every other value from the
    ''' Project field. The filename box and label are only made visible here, never hidden, so for
    ''' other formats they keep their designer state.
    ''' </summary>
    Private Sub ProjectProperties_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        txtDataNamespace.Text = Me.frmMain.frmProjectView.CurrentProject.DataNamespace
        txtDataName.Text = Project.DataName
        txtClassPath.Text = Project.ClassOutput
        txtDataProject.Text = Project.DataProject
        txtSQLPath.Text = Project.Database.OutputPath
        txtSQLProject.Text = Project.Database.DatabaseProject
        txtBusinessPath.Text = Project.BusinessOutput
        txtBusinessProject.Text = Project.BusinessProject
        txtBusinessNamespace.Text = Project.BusinessNamespace
        txtRootNamespace.Text = Project.RootNamespace
        Me.txtSingleStoredProcedureName.Text = Project.Database.Filename
        ' Setting the text can raise SelectedIndexChanged. While IsLoading is True that handler
        ' stores the format without flagging a change, but for any format other than "One File" it
        ' clears the filename text set just above.
        cboOutputFormat.Text = Project.Database.OutputFormat

        If Project.Database.OutputFormat = "One File" Then
            Me.txtSingleStoredProcedureName.Visible = True
            Me.lblFilename.Visible = True
        End If

        docProperties.ActiveDocument = docProperties.Documents(0)
        ' Cleared only after all controls are filled, so edits from here on mark the project
        ' changed.
        IsLoading = False

    End Sub

    ''' <summary>
    ''' Also runs when the single-file checkbox toggles. The filename is kept only while the combo
    ''' reads "One File", otherwise stored as an empty string. It writes through frmMain's current
    ''' project rather than Project, and sets no IsChanged flag.
    ''' </summary>
    Private Sub txtSingleStoredProcedureName_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSingleStoredProcedureName.Leave, chkDatabaseSingleFile.CheckedChanged
        If Me.cboOutputFormat.Text = "One File" Then
            Me.frmMain.frmProjectView.CurrentProject.Database.Filename = Me.txtSingleStoredProcedureName.Text
        Else
            Me.frmMain.frmProjectView.CurrentProject.Database.Filename = ""
        End If
    End Sub

    Private Sub txtSQLPath_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSQLPath.Leave
        If Not IsNothing(Project) Then

            ' The Database is flagged only after loading and only when the text differs from the
            ' stored path, e.g. "C:\Out" against "C:\Out" flags nothing; the path is stored either
            ' way.
            If Not IsLoading = True And Not Me.txtSQLPath.Text = Project.Database.OutputPath Then
                Project.Database.IsChanged = True
            End If
            Project.Database.OutputPath = Me.txtSQLPath.Text
        End If
    End Sub

    ''' <summary>
    ''' Unlike the namespace and path boxes, this flags Project.IsChanged on every leave after
    ''' loading, even when the text is unchanged, and that check sits outside the Nothing guard.
    ''' </summary>
    Private Sub txtClassPath_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtClassPath.Leave
        If Not IsNothing(Project) Then
            Project.ClassOutput = Me.txtClassPath.Text
        End If
        If Not IsLoading = True Then
            Project.IsChanged = True
        End If
    End Sub

    Private Sub txtDataNamespace_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDataNamespace.Leave
        If Not IsNothing(Project) Then

            If Not IsLoading = True And Not Me.txtDataNamespace.Text = Project.DataNamespace Then
                Project.IsChanged = True
            End If
            Project.DataNamespace = Me.txtDataNamespace.Text
        End If
    End Sub

    ''' <summary>
    ''' Besides storing the folder, it becomes the starting folder of the fileBusiness dialog.
    ''' </summary>
    Private Sub btnBusinessPath_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBusinessPath.Click
        Me.fldBusinessPath.SelectedPath = txtBusinessPath.Text
        Dim returnValue As DialogResult = Me.fldBusinessPath.ShowDialog()
        If returnValue = Windows.Forms.DialogResult.OK Then
            Me.txtBusinessPath.Text = Me.fldBusinessPath.SelectedPath
            Me.fileBusiness.InitialDirectory = Me.txtBusinessPath.Text
            txtBusinessPath_Leave(sender, e)
        End If
    End Sub

    Private Sub txtBusinessPath_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtBusinessPath.Leave
        If Not IsNothing(Project) Then

            If Not IsLoading = True And Not Me.txtBusinessPath.Text = Project.BusinessOutput Then
                Project.IsChanged = True
            End If
            Project.BusinessOutput = Me.txtBusinessPath.Text
        End If
    End Sub

    Private Sub txtBusinessNamespace_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtBusinessNamespace.Leave
        If Not IsNothing(Project) Then
            If Not IsLoading = True And Not Me.Project.BusinessNamespace = Me.txtBusinessNamespace.Text Then
                Project.IsChanged = True
            End If
            Project.BusinessNamespace = Me.txtBusinessNamespace.Text
        End If
    End Sub

    Private Sub btnDataProject_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDataProject.Click
        ' The current text seeds the dialog's file name, so an existing path opens at that file.
        Me.fileDataProject.FileName = Me.txtDataProject.Text

        Dim returnValue As DialogResult = Me.fileDataProject.ShowDialog()

        If returnValue = Windows.Forms.DialogResult.OK Then
            Me.txtDataProject.Text = Me.fileDataProject.FileName
            txtDataProject_Leave(sender, e)
        End If
    End Sub

    Private Sub btnBusinessProject_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBusinessProject.Click
        Me.fileBusinessProject.FileName = Me.txtBusinessProject.Text

        Dim returnValue As DialogResult = Me.fileBusinessProject.ShowDialog()

        If returnValue = Windows.Forms.DialogResult.OK Then
            txtBusinessProject.Text = Me.fileBusinessProject.FileName
            txtBusinessProject_Leave(sender, e)
        End If
    End Sub

    Private Sub btnSQLProject_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSQLProject.Click
        Me.fileSQLProject.FileName = Me.txtSQLProject.Text

        Dim returnValue As DialogResult = Me.fileSQLProject.ShowDialog()

        If returnValue = Windows.Forms.DialogResult.OK Then
            Me.txtSQLProject.Text = Me.fileSQLProject.FileName
            txtSQLProject_Leave(sender, e)
        End If
    End Sub

    ''' <summary>
    ''' Every leave after loading flags a change, whether or not the text differs.
    ''' </summary>
    Private Sub txtDataProject_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDataProject.Leave
        If Not IsNothing(Project) Then
            If Not IsLoading = True Then
                Project.IsChanged = True
            End If
            Project.DataProject = txtDataProject.Text
            ' The derived folder is only put into the text box. Project.ClassOutput is not updated
            ' until txtClassPath's own Leave handler runs.
            If Me.txtDataProject.Text <> "" And Me.txtClassPath.Text = "" Then
                Try
                    ' Fills the output folder from the project file path only when the folder is
                    ' empty. For example, C:\Src\Data\Data.vbproj gives C:\Src\Data, /src/Data/Data.vbproj
                    ' /src/Data. With no "\" or "/", Substring throws; the exception is swallowed
                    ' and the folder stays empty.
                    Me.txtClassPath.Text = Me.txtDataProject.Text.Substring(0, Me.txtDataProject.Text.LastIndexOfAny("\/".ToCharArray()))
                Catch ex As Exception
                End Try
            End If
        End If
    End Sub

    ''' <summary>
    ''' As with the data project, an empty business path is filled from the project file's folder,
    ''' but Project.BusinessOutput is only updated when txtBusinessPath later loses focus.
    ''' </summary>
    Private Sub txtBusinessProject_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtBusinessProject.Leave
        If Not IsNothing(Project) Then
            Project.BusinessProject = txtBusinessProject.Text

            If Me.txtBusinessProject.Text <> "" And Me.txtBusinessPath.Text = "" Then
                Try
                    Me.txtBusinessPath.Text = Me.txtBusinessProject.Text.Substring(0, Me.txtBusinessProject.Text.LastIndexOfAny("\/".ToCharArray()))
                Catch ex As Exception
                End Try
            End If
            If Not IsLoading = True Then
                Me.Project.IsChanged = True
            End If
        End If
    End Sub

    Private Sub txtSQLProject_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSQLProject.Leave
        If Not IsNothing(Project) Then
            Project.Database.DatabaseProject = txtSQLProject.Text

            If Me.txtSQLProject.Text <> "" And Me.txtSQLPath.Text = "" Then
                Try
                    ' Same folder derivation with a subfolder appended: C:\Src\Db\Db.sqlproj gives
                    ' C:\Src\Db\Create Scripts. Project.Database.OutputPath is set only by
                    ' txtSQLPath_Leave.
                    Me.txtSQLPath.Text = Me.txtSQLProject.Text.Substring(0, Me.txtSQLProject.Text.LastIndexOfAny("\/".ToCharArray())) & "\Create Scripts"
                Catch ex As Exception
                End Try
            End If
            If Not IsLoading = True Then
                Project.Database.IsChanged = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Checking shows the filename box and, for example, turns C:\Out into C:\Out\ and an empty
    ''' filename into StoredProcedure.sql. Unchecking clears the filename. The edited path reaches
    ''' Project.Database.OutputPath only through txtSQLPath_Leave.
    ''' </summary>
    Private Sub chkDatabaseSingleFile_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkDatabaseSingleFile.CheckedChanged
        If Not IsNothing(Project) Then
            Me.txtSingleStoredProcedureName.Visible = Me.chkDatabaseSingleFile.Checked
            Project.Database.SingleFile = Me.chkDatabaseSingleFile.Checked

            If Me.chkDatabaseSingleFile.Checked Then
                If Not Me.txtSQLPath.Text.EndsWith("\") Then Me.txtSQLPath.Text &= "\"
                If Me.txtSingleStoredProcedureName.Text = "" Then Me.txtSingleStoredProcedureName.Text = "StoredProcedure.sql"
            Else
                Me.txtSingleStoredProcedureName.Text = ""
            End If
            If Not IsLoading = True Then
                Project.Database.IsChanged = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Stores the checkbox state as Database.DataMultipleFiles and flags the Database, not the
    ''' Project, once loading has finished.
    ''' </summary>
    Private Sub chkDataMultipleFiles_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkDataMultipleFiles.CheckedChanged
        If Not IsNothing(Project) Then
            Project.Database.DataMultipleFiles = Me.chkDataMultipleFiles.Checked
            If Not IsLoading = True Then
                Project.Database.IsChanged = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' No Nothing check on Project here, and every leave after loading flags a change even when the
    ''' text is unchanged.
    ''' </summary>
    Private Sub txtRootNamespace_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtRootNamespace.Leave
        Me.Project.RootNamespace = Me.txtRootNamespace.Text
        If Not IsLoading = True Then
            Me.Project.IsChanged = True
        End If
    End Sub


    ''' <summary>
    ''' Both Project and Database are checked because the format is stored on Database. Leaving "One
    ''' File" clears and hides the filename box, but Database.Filename is only cleared when
    ''' txtSingleStoredProcedureName_Leave next runs. The change flag set is Project.IsChanged, not
    ''' Database.IsChanged.
    ''' </summary>
    Private Sub cboOutputFormat_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboOutputFormat.SelectedIndexChanged
        If Not IsNothing(Project) AndAlso Not IsNothing(Project.Database) Then

            Me.Project.Database.OutputFormat = Me.cboOutputFormat.Text

            If Me.Project.Database.OutputFormat = "One File" Then
                Me.lblFilename.Visible = True
                Me.txtSingleStoredProcedureName.Visible = True
            Else
                Me.txtSingleStoredProcedureName.Text = ""
                Me.txtSingleStoredProcedureName.Visible = False
                Me.lblFilename.Visible = False
            End If

            If Not IsLoading = True Then
                Me.Project.IsChanged = True
            End If
        End If
    End Sub
    ''' <summary>
    ''' Stores the text as Project.DataName on every leave and, after loading, flags a change even
    ''' when the text is unchanged.
    ''' </summary>
    Private Sub txtDataName_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDataName.Leave
        If Not IsNothing(Project) Then
            Me.Project.DataName = Me.txtDataName.Text
            If Not IsLoading = True Then Me.Project.IsChanged = True
        End If
    End Sub

    Private Sub txtDataProject_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtDataProject.Load

    End Sub

    Private Sub txtBusinessProject_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtBusinessProject.Load

    End Sub
End Class
