' An options page that shows three folder paths and three solution-opening flags from Settings,
' lets the user edit them directly or through folder browser dialogs, and writes them back.
' LoadSettings fills the controls and then clears a dirty flag, and every text or check change
' handler sets that flag again, so Changed reports edits made since the last load. Saving goes
' through SaveSettings, which also runs whenever focus leaves the page. It stores the trimmed
' values and then creates any of the three folders that do not yet exist.
Imports ProjectStudio.Framework
Imports ProjectStudio.Gui
Imports ProjectStudio.Gui.Controls

Namespace Gui.Options
Public Class ProjectSolutions
	Inherits UserOptions

	''' <summary>
	''' Dirty flag behind Changed. The six change handlers set it, and only LoadSettings clears it.
	''' </summary>
	Private _changed As Boolean

#Region "Constructor"
	Public Sub New()
		MyBase.New()

		' Llamada obligatoria para el diseñador.
		Me.InitializeComponent()

		' Agregue cualquier inicialización después de la llamada a InitializeComponent().
		InitialiseForm()

	End Sub

	''' <summary>
	''' Runs after InitializeComponent, so the font from Functions.GetSystemFont replaces whatever
	''' font the designer set on the page.
	''' </summary>
	Private Sub InitialiseForm()
		Dim Font As Font = Functions.GetSystemFont(False)
		Me.Font = Font
	End Sub
#End Region

#Region "Public Properties and Methods associated to UserOptions"
	Public Overrides ReadOnly Property Changed() As Boolean
		Get
			Return _changed
		End Get
	End Property

	Public Overrides Sub WarningMessage()
	End Sub

	Public Overrides ReadOnly Property Id() As String
		Get
			' Fixed string that this page returns as its UserOptions Id.
			Return "CommonProjectSolutions"
		End Get
	End Property
#End Region

#Region "Enter and Leave functions"
	Private Sub ProjectSolutions_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Enter
	End Sub

	''' <summary>
	''' Saves on every Leave whether or not Changed is True, so the folder creation and any error
	''' box can repeat each time focus moves away.
	''' </summary>
	Private Sub ProjectSolutions_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Leave
		Me.SaveSettings()
	End Sub
#End Region

#Region "Project Handling"
	Public Overrides Sub LoadSettings()
		Me.GetSolutionInformation()
		' Must come after GetSolutionInformation. Filling the text boxes and check boxes can raise
		' their change handlers, which set _changed to True, and clearing it here leaves a freshly
		' loaded page unchanged.
		_changed = False
	End Sub

	Private Sub GetSolutionInformation()
		Me.txtProjectsLocationFolder.Text = Settings.ProjectLocationFolder
		Me.txtProjectsTemplatesFolder.Text = Settings.ProjectTemplateFolder
		Me.txtItemsTemplatesFolderPath.Text = Settings.ItemTemplateFolder

		Me.chkOpenFilesWhenOpenSolution.Checked = Settings.OpenStartupFiles
		Me.chkOpenExistingFilesAutomatically.Checked = Settings.OpenExistingFiles
		Me.chkTrackActiveItem.Checked = Settings.TrackActiveItemSolutionExplorer
	End Sub

	Public Overrides Sub SaveSettings()
		Me.SetSolutionInformation()
	End Sub


	''' <summary>
	''' Values are trimmed both before storing and before the folder checks, so " C:\Work " is saved
	''' and created as "C:\Work".
	''' </summary>
	Private Sub SetSolutionInformation()
		Settings.ProjectLocationFolder = Me.txtProjectsLocationFolder.Text.Trim
		Settings.ProjectTemplateFolder = Me.txtProjectsTemplatesFolder.Text.Trim
		Settings.ItemTemplateFolder = Me.txtItemsTemplatesFolderPath.Text.Trim

		Settings.OpenStartupFiles = chkOpenFilesWhenOpenSolution.Checked
		Settings.OpenExistingFiles = Me.chkOpenExistingFilesAutomatically.Checked
		Settings.TrackActiveItemSolutionExplorer = (chkTrackActiveItem.Checked)

		' Settings are already stored before these folders are created, so a failure here leaves
		' the new paths saved and is reported. An empty path makes CreateDirectory throw
		' ArgumentException.
		Try
			If System.IO.Directory.Exists(Settings.ProjectLocationFolder) = False Then
				System.IO.Directory.CreateDirectory(Settings.ProjectLocationFolder)
			End If

			If System.IO.Directory.Exists(Settings.ProjectTemplateFolder) = False Then
				System.IO.Directory.CreateDirectory(Settings.ProjectTemplateFolder)
			End If

			If System.IO.Directory.Exists(Settings.ItemTemplateFolder) = False Then
				System.IO.Directory.CreateDirectory(Settings.ItemTemplateFolder)
			End If
		Catch ex As System.Exception
			MessageBox.Show("An error has occurred attempting to create the project and template folders." & ControlChars.CrLf & ex.Message, "System Error", MessageBoxButtons.OK)
		End Try
	End Sub

#End Region

	''' <summary>
	''' The dialog opens at the path currently in the box, and only an OK result can change that
	''' box. A pick that differs only in letter case, such as "c:\work" against "C:\Work", is
	''' ignored, so it neither rewrites the text nor marks the page changed.
	''' </summary>
	Private Sub btnBrowseProjects_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowseProjects.Click
		Dim dlg As New FolderBrowserDialog
		Dim dlgResult As DialogResult

		dlg.SelectedPath = txtProjectsLocationFolder.Text
		dlg.ShowNewFolderButton = True
		dlg.Description = "Select the base folder where your projects are located:"

		dlgResult = dlg.ShowDialog()

		Select Case dlgResult
			Case DialogResult.OK
				If dlg.SelectedPath.Equals(Me.txtProjectsLocationFolder.Text, StringComparison.CurrentCultureIgnoreCase) = False Then
					txtProjectsLocationFolder.Text = dlg.SelectedPath
				End If
			Case Else
				'don't really care
		End Select
		' A new dialog is created on each click and disposed here after either outcome.
		dlg.Dispose()

	End Sub

	''' <summary>
	''' Same flow as btnBrowseProjects_Click, applied to the project templates folder box.
	''' </summary>
	Private Sub btnBrowseProjectTemplates_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowseProjectTemplates.Click
		Dim dlg As New FolderBrowserDialog
		Dim dlgResult As DialogResult

		dlg.SelectedPath = txtProjectsTemplatesFolder.Text
		dlg.ShowNewFolderButton = True
		dlg.Description = "Select the base folder where your project templates are located:"

		dlgResult = dlg.ShowDialog()

		Select Case dlgResult
			Case DialogResult.OK
				If dlg.SelectedPath.Equals(Me.txtProjectsTemplatesFolder.Text, StringComparison.CurrentCultureIgnoreCase) = False Then
					txtProjectsTemplatesFolder.Text = dlg.SelectedPath
				End If
			Case Else
				'don't really care
		End Select
		dlg.Dispose()
	End Sub

	''' <summary>
	''' Same flow as btnBrowseProjects_Click, applied to the item templates folder box.
	''' </summary>
	Private Sub btnBrowseItemTemplates_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowseItemTemplates.Click
		Dim dlg As New FolderBrowserDialog
		Dim dlgResult As DialogResult

		dlg.SelectedPath = txtItemsTemplatesFolderPath.Text
		dlg.ShowNewFolderButton = True
		dlg.Description = "Select the base folder where your item templates are located:"

		dlgResult = dlg.ShowDialog()

		Select Case dlgResult
			Case DialogResult.OK
				If dlg.SelectedPath.Equals(Me.txtItemsTemplatesFolderPath.Text, StringComparison.CurrentCultureIgnoreCase) = False Then
					txtItemsTemplatesFolderPath.Text = dlg.SelectedPath
				End If
			Case Else
				'don't really care
		End Select
		dlg.Dispose()
	End Sub

	''' <summary>
	''' This handler and the five below all set the same single flag, so Changed cannot tell which
	''' setting was edited.
	''' </summary>
	Private Sub txtProjectsLocationFolder_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtProjectsLocationFolder.TextChanged
		Me._changed = True
	End Sub

	Private Sub txtProjectsTemplatesFolder_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtProjectsTemplatesFolder.TextChanged
		_changed = True
	End Sub

	Private Sub txtItemsTemplatesFolderPath_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtItemsTemplatesFolderPath.TextChanged
		_changed = True
	End Sub

	Private Sub chkOpenFilesWhenOpenSolution_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkOpenFilesWhenOpenSolution.CheckedChanged
		_changed = True
	End Sub

	Private Sub chkOpenExistingFilesAutomatically_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkOpenExistingFilesAutomatically.CheckedChanged
		_changed = True
	End Sub

	Private Sub chkTrackActiveItem_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkTrackActiveItem.CheckedChanged
		_changed = True
	End Sub
End Class
End Namespace
