Namespace Gui.Wizards
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ImportExistingProject
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ImportExistingProject))
        Me.wzdImportExistingProject = New Divelements.WizardFramework.Wizard
        Me.wipGettingStarted = New Divelements.WizardFramework.IntroductionPage
        Me.lblHowItWorks = New System.Windows.Forms.Label
        Me.wpgSelectLocation = New Divelements.WizardFramework.WizardPage
        Me.lblExistingProjectLocation = New System.Windows.Forms.Label
        Me.txtOldProjectLocation = New System.Windows.Forms.TextBox
        Me.btnBrowseOldLocation = New System.Windows.Forms.Button
        Me.wpgAboutNewProject = New Divelements.WizardFramework.WizardPage
        Me.cboNewLocation = New System.Windows.Forms.ComboBox
        Me.btnBrowseNewLocation = New System.Windows.Forms.Button
        Me.lblLocation = New System.Windows.Forms.Label
        Me.chkCreateSolution = New System.Windows.Forms.CheckBox
        Me.cboLanguage = New System.Windows.Forms.ComboBox
        Me.lblLanguage = New System.Windows.Forms.Label
        Me.txtProjectName = New System.Windows.Forms.TextBox
        Me.lblNameOfProject = New System.Windows.Forms.Label
        Me.wpgFileTypes = New Divelements.WizardFramework.WizardPage
        Me.lblCodeFilesDescription = New System.Windows.Forms.Label
        Me.rdbCodeFiles = New System.Windows.Forms.RadioButton
        Me.lblCodeImageSoundDescription = New System.Windows.Forms.Label
        Me.rdbCodeImageSound = New System.Windows.Forms.RadioButton
        Me.lblAllFilesDescription = New System.Windows.Forms.Label
        Me.rdbAllFiles = New System.Windows.Forms.RadioButton
        Me.wpgReady = New Divelements.WizardFramework.WizardPage
        Me.wpgInProgress = New Divelements.WizardFramework.WizardPage
        Me.lblProgressSummary = New System.Windows.Forms.Label
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar
        Me.wfpFinish = New Divelements.WizardFramework.FinishPage
        Me.FolderBrowserDialog = New System.Windows.Forms.FolderBrowserDialog
        Me.wzdImportExistingProject.SuspendLayout()
        Me.wipGettingStarted.SuspendLayout()
        Me.wpgSelectLocation.SuspendLayout()
        Me.wpgAboutNewProject.SuspendLayout()
        Me.wpgFileTypes.SuspendLayout()
        Me.wpgInProgress.SuspendLayout()
        Me.SuspendLayout()
        '
        'wzdImportExistingProject
        '
        Me.wzdImportExistingProject.AutoCloseModalForm = False
        Me.wzdImportExistingProject.Controls.Add(Me.wipGettingStarted)
        Me.wzdImportExistingProject.Controls.Add(Me.wpgSelectLocation)
        Me.wzdImportExistingProject.Controls.Add(Me.wfpFinish)
        Me.wzdImportExistingProject.Controls.Add(Me.wpgFileTypes)
        Me.wzdImportExistingProject.Controls.Add(Me.wpgAboutNewProject)
        Me.wzdImportExistingProject.Controls.Add(Me.wpgReady)
        Me.wzdImportExistingProject.Controls.Add(Me.wpgInProgress)
        Me.wzdImportExistingProject.Location = New System.Drawing.Point(0, 0)
        Me.wzdImportExistingProject.Name = "wzdImportExistingProject"
        Me.wzdImportExistingProject.OwnerForm = Me
        Me.wzdImportExistingProject.Size = New System.Drawing.Size(557, 414)
        Me.wzdImportExistingProject.TabIndex = 0
        Me.wzdImportExistingProject.UserExperienceType = Divelements.WizardFramework.WizardUserExperienceType.Aero
        '
        'wipGettingStarted
        '
        Me.wipGettingStarted.BackColor = System.Drawing.Color.White
        Me.wipGettingStarted.Controls.Add(Me.lblHowItWorks)
        Me.wipGettingStarted.IntroductionText = "Importing existing projects makes it easy to bring your existing projects and file" & _
            "s into Project Studio Professional."
        Me.wipGettingStarted.Location = New System.Drawing.Point(38, 92)
        Me.wipGettingStarted.Name = "wipGettingStarted"
        Me.wipGettingStarted.NextPage = Me.wpgSelectLocation
        Me.wipGettingStarted.Size = New System.Drawing.Size(497, 252)
        Me.wipGettingStarted.TabIndex = 1004
        Me.wipGettingStarted.Text = "Getting started with importing existing projects"
        '
        'lblHowItWorks
        '
        Me.lblHowItWorks.Location = New System.Drawing.Point(-3, 36)
        Me.lblHowItWorks.Margin = New System.Windows.Forms.Padding(0)
        Me.lblHowItWorks.Name = "lblHowItWorks"
        Me.lblHowItWorks.Size = New System.Drawing.Size(500, 171)
        Me.lblHowItWorks.TabIndex = 0
        Me.lblHowItWorks.Text = resources.GetString("lblHowItWorks.Text")
        '
        'wpgSelectLocation
        '
        Me.wpgSelectLocation.BackColor = System.Drawing.Color.White
        Me.wpgSelectLocation.Controls.Add(Me.lblExistingProjectLocation)
        Me.wpgSelectLocation.Controls.Add(Me.txtOldProjectLocation)
        Me.wpgSelectLocation.Controls.Add(Me.btnBrowseOldLocation)
        Me.wpgSelectLocation.Description = "Determine the current location of your existing project you wish to import"
        Me.wpgSelectLocation.IntroductionText = "Using the browse button, select the location of your existing project to import."
        Me.wpgSelectLocation.Location = New System.Drawing.Point(38, 92)
        Me.wpgSelectLocation.Name = "wpgSelectLocation"
        Me.wpgSelectLocation.NextPage = Me.wpgAboutNewProject
        Me.wpgSelectLocation.PreviousPage = Me.wipGettingStarted
        Me.wpgSelectLocation.Size = New System.Drawing.Size(497, 252)
        Me.wpgSelectLocation.TabIndex = 1005
        Me.wpgSelectLocation.Text = "Location of your existing project"
        '
        'lblExistingProjectLocation
        '
        Me.lblExistingProjectLocation.AutoSize = True
        Me.lblExistingProjectLocation.Location = New System.Drawing.Point(31, 35)
        Me.lblExistingProjectLocation.Name = "lblExistingProjectLocation"
        Me.lblExistingProjectLocation.Size = New System.Drawing.Size(121, 13)
        Me.lblExistingProjectLocation.TabIndex = 3
        Me.lblExistingProjectLocation.Text = "Existing project location:"
        '
        'txtOldProjectLocation
        '
        Me.txtOldProjectLocation.Location = New System.Drawing.Point(34, 51)
        Me.txtOldProjectLocation.Name = "txtOldProjectLocation"
        Me.txtOldProjectLocation.ReadOnly = True
        Me.txtOldProjectLocation.Size = New System.Drawing.Size(349, 20)
        Me.txtOldProjectLocation.TabIndex = 2
        '
        'btnBrowseOldLocation
        '
        Me.btnBrowseOldLocation.Location = New System.Drawing.Point(389, 49)
        Me.btnBrowseOldLocation.Name = "btnBrowseOldLocation"
        Me.btnBrowseOldLocation.Size = New System.Drawing.Size(75, 23)
        Me.btnBrowseOldLocation.TabIndex = 1
        Me.btnBrowseOldLocation.Text = "Browse..."
        Me.btnBrowseOldLocation.UseVisualStyleBackColor = True
        '
        'wpgAboutNewProject
        '
        Me.wpgAboutNewProject.BackColor = System.Drawing.Color.White
        Me.wpgAboutNewProject.Controls.Add(Me.cboNewLocation)
        Me.wpgAboutNewProject.Controls.Add(Me.btnBrowseNewLocation)
        Me.wpgAboutNewProject.Controls.Add(Me.lblLocation)
        Me.wpgAboutNewProject.Controls.Add(Me.chkCreateSolution)
        Me.wpgAboutNewProject.Controls.Add(Me.cboLanguage)
        Me.wpgAboutNewProject.Controls.Add(Me.lblLanguage)
        Me.wpgAboutNewProject.Controls.Add(Me.txtProjectName)
        Me.wpgAboutNewProject.Controls.Add(Me.lblNameOfProject)
        Me.wpgAboutNewProject.Description = "This should be a piece of descriptive text about this page."
        Me.wpgAboutNewProject.IntroductionText = "Provide some information about the project you wish to create."
        Me.wpgAboutNewProject.Location = New System.Drawing.Point(38, 92)
        Me.wpgAboutNewProject.Name = "wpgAboutNewProject"
        Me.wpgAboutNewProject.NextPage = Me.wpgFileTypes
        Me.wpgAboutNewProject.PreviousPage = Me.wpgSelectLocation
        Me.wpgAboutNewProject.Size = New System.Drawing.Size(497, 252)
        Me.wpgAboutNewProject.TabIndex = 1008
        Me.wpgAboutNewProject.Text = "New project details"
        '
        'cboNewLocation
        '
        Me.cboNewLocation.FormattingEnabled = True
        Me.cboNewLocation.Location = New System.Drawing.Point(34, 152)
        Me.cboNewLocation.Margin = New System.Windows.Forms.Padding(0, 3, 3, 3)
        Me.cboNewLocation.MaxLength = 1024
        Me.cboNewLocation.Name = "cboNewLocation"
        Me.cboNewLocation.Size = New System.Drawing.Size(349, 21)
        Me.cboNewLocation.TabIndex = 9
        '
        'btnBrowseNewLocation
        '
        Me.btnBrowseNewLocation.Location = New System.Drawing.Point(389, 150)
        Me.btnBrowseNewLocation.Name = "btnBrowseNewLocation"
        Me.btnBrowseNewLocation.Size = New System.Drawing.Size(75, 23)
        Me.btnBrowseNewLocation.TabIndex = 8
        Me.btnBrowseNewLocation.Text = "Browse..."
        Me.btnBrowseNewLocation.UseVisualStyleBackColor = True
        '
        'lblLocation
        '
        Me.lblLocation.AutoSize = True
        Me.lblLocation.Location = New System.Drawing.Point(31, 136)
        Me.lblLocation.Margin = New System.Windows.Forms.Padding(0, 0, 3, 0)
        Me.lblLocation.Name = "lblLocation"
        Me.lblLocation.Size = New System.Drawing.Size(48, 13)
        Me.lblLocation.TabIndex = 7
        Me.lblLocation.Text = "Location"
        '
        'chkCreateSolution
        '
        Me.chkCreateSolution.AutoSize = True
        Me.chkCreateSolution.Checked = True
        Me.chkCreateSolution.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkCreateSolution.Location = New System.Drawing.Point(34, 179)
        Me.chkCreateSolution.Margin = New System.Windows.Forms.Padding(0, 3, 3, 3)
        Me.chkCreateSolution.Name = "chkCreateSolution"
        Me.chkCreateSolution.Size = New System.Drawing.Size(230, 17)
        Me.chkCreateSolution.TabIndex = 6
        Me.chkCreateSolution.Text = "Create project in a sub-folder of the solution"
        Me.chkCreateSolution.UseVisualStyleBackColor = True
        '
        'cboLanguage
        '
        Me.cboLanguage.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboLanguage.FormattingEnabled = True
        Me.cboLanguage.Location = New System.Drawing.Point(34, 102)
        Me.cboLanguage.Name = "cboLanguage"
        Me.cboLanguage.Size = New System.Drawing.Size(195, 21)
        Me.cboLanguage.TabIndex = 5
        '
        'lblLanguage
        '
        Me.lblLanguage.AutoSize = True
        Me.lblLanguage.Location = New System.Drawing.Point(31, 86)
        Me.lblLanguage.Name = "lblLanguage"
        Me.lblLanguage.Size = New System.Drawing.Size(58, 13)
        Me.lblLanguage.TabIndex = 4
        Me.lblLanguage.Text = "Language:"
        '
        'txtProjectName
        '
        Me.txtProjectName.Location = New System.Drawing.Point(34, 52)
        Me.txtProjectName.MaxLength = 50
        Me.txtProjectName.Name = "txtProjectName"
        Me.txtProjectName.Size = New System.Drawing.Size(288, 20)
        Me.txtProjectName.TabIndex = 3
        '
        'lblNameOfProject
        '
        Me.lblNameOfProject.AutoSize = True
        Me.lblNameOfProject.Location = New System.Drawing.Point(31, 36)
        Me.lblNameOfProject.Name = "lblNameOfProject"
        Me.lblNameOfProject.Size = New System.Drawing.Size(85, 13)
        Me.lblNameOfProject.TabIndex = 2
        Me.lblNameOfProject.Text = "Name of project:"
        '
        'wpgFileTypes
        '
        Me.wpgFileTypes.BackColor = System.Drawing.Color.White
        Me.wpgFileTypes.Controls.Add(Me.lblCodeFilesDescription)
        Me.wpgFileTypes.Controls.Add(Me.rdbCodeFiles)
        Me.wpgFileTypes.Controls.Add(Me.lblCodeImageSoundDescription)
        Me.wpgFileTypes.Controls.Add(Me.rdbCodeImageSound)
        Me.wpgFileTypes.Controls.Add(Me.lblAllFilesDescription)
        Me.wpgFileTypes.Controls.Add(Me.rdbAllFiles)
        Me.wpgFileTypes.Description = "Determine the type of files to be transfered into your project"
        Me.wpgFileTypes.IntroductionText = "Select the type of files to transfer into your project:"
        Me.wpgFileTypes.Location = New System.Drawing.Point(38, 92)
        Me.wpgFileTypes.Name = "wpgFileTypes"
        Me.wpgFileTypes.NextPage = Me.wpgReady
        Me.wpgFileTypes.PreviousPage = Me.wpgAboutNewProject
        Me.wpgFileTypes.Size = New System.Drawing.Size(497, 252)
        Me.wpgFileTypes.TabIndex = 1007
        Me.wpgFileTypes.Text = "Files to transfer"
        '
        'lblCodeFilesDescription
        '
        Me.lblCodeFilesDescription.Location = New System.Drawing.Point(60, 169)
        Me.lblCodeFilesDescription.Name = "lblCodeFilesDescription"
        Me.lblCodeFilesDescription.Size = New System.Drawing.Size(404, 34)
        Me.lblCodeFilesDescription.TabIndex = 6
        Me.lblCodeFilesDescription.Text = "Standard code files only.  All other files within your project will be ignored."
        '
        'rdbCodeFiles
        '
        Me.rdbCodeFiles.AutoSize = True
        Me.rdbCodeFiles.Location = New System.Drawing.Point(34, 149)
        Me.rdbCodeFiles.Name = "rdbCodeFiles"
        Me.rdbCodeFiles.Size = New System.Drawing.Size(74, 17)
        Me.rdbCodeFiles.TabIndex = 5
        Me.rdbCodeFiles.Text = "Code Files"
        Me.rdbCodeFiles.UseVisualStyleBackColor = True
        '
        'lblCodeImageSoundDescription
        '
        Me.lblCodeImageSoundDescription.Location = New System.Drawing.Point(60, 112)
        Me.lblCodeImageSoundDescription.Name = "lblCodeImageSoundDescription"
        Me.lblCodeImageSoundDescription.Size = New System.Drawing.Size(404, 34)
        Me.lblCodeImageSoundDescription.TabIndex = 4
        Me.lblCodeImageSoundDescription.Text = "All standard code, images and sound files available to the selected lanaguage.  Al" & _
            "l other files within your project will be ignored."
        '
        'rdbCodeImageSound
        '
        Me.rdbCodeImageSound.AutoSize = True
        Me.rdbCodeImageSound.Location = New System.Drawing.Point(34, 92)
        Me.rdbCodeImageSound.Name = "rdbCodeImageSound"
        Me.rdbCodeImageSound.Size = New System.Drawing.Size(169, 17)
        Me.rdbCodeImageSound.TabIndex = 3
        Me.rdbCodeImageSound.Text = "Code, Images and Sound Files"
        Me.rdbCodeImageSound.UseVisualStyleBackColor = True
        '
        'lblAllFilesDescription
        '
        Me.lblAllFilesDescription.Location = New System.Drawing.Point(60, 55)
        Me.lblAllFilesDescription.Name = "lblAllFilesDescription"
        Me.lblAllFilesDescription.Size = New System.Drawing.Size(404, 34)
        Me.lblAllFilesDescription.TabIndex = 2
        Me.lblAllFilesDescription.Text = "All files found within your project."
        '
        'rdbAllFiles
        '
        Me.rdbAllFiles.AutoSize = True
        Me.rdbAllFiles.Checked = True
        Me.rdbAllFiles.Location = New System.Drawing.Point(34, 35)
        Me.rdbAllFiles.Name = "rdbAllFiles"
        Me.rdbAllFiles.Size = New System.Drawing.Size(60, 17)
        Me.rdbAllFiles.TabIndex = 1
        Me.rdbAllFiles.TabStop = True
        Me.rdbAllFiles.Text = "All Files"
        Me.rdbAllFiles.UseVisualStyleBackColor = True
        '
        'wpgReady
        '
        Me.wpgReady.BackColor = System.Drawing.Color.White
        Me.wpgReady.Description = "This should be a piece of descriptive text about this page."
        Me.wpgReady.IntroductionText = "The wizard is ready to import your project.  Please review the information below " & _
            "to ensure it is correct before you continue."
        Me.wpgReady.Location = New System.Drawing.Point(38, 92)
        Me.wpgReady.Name = "wpgReady"
        Me.wpgReady.NextPage = Me.wpgInProgress
        Me.wpgReady.PreviousPage = Me.wpgFileTypes
        Me.wpgReady.Size = New System.Drawing.Size(497, 252)
        Me.wpgReady.TabIndex = 1009
        Me.wpgReady.Text = "Ready to import"
        '
        'wpgInProgress
        '
        Me.wpgInProgress.BackColor = System.Drawing.Color.White
        Me.wpgInProgress.Controls.Add(Me.lblProgressSummary)
        Me.wpgInProgress.Controls.Add(Me.ProgressBar1)
        Me.wpgInProgress.Description = "This should be a piece of descriptive text about this page."
        Me.wpgInProgress.IntroductionText = "Your import is is progress.  Please wait..."
        Me.wpgInProgress.Location = New System.Drawing.Point(38, 92)
        Me.wpgInProgress.Name = "wpgInProgress"
        Me.wpgInProgress.NextPage = Me.wfpFinish
        Me.wpgInProgress.PreviousPage = Me.wpgReady
        Me.wpgInProgress.Size = New System.Drawing.Size(497, 252)
        Me.wpgInProgress.TabIndex = 1010
        Me.wpgInProgress.Text = "Import in progress"
        '
        'lblProgressSummary
        '
        Me.lblProgressSummary.AutoEllipsis = True
        Me.lblProgressSummary.Location = New System.Drawing.Point(34, 43)
        Me.lblProgressSummary.Name = "lblProgressSummary"
        Me.lblProgressSummary.Size = New System.Drawing.Size(430, 16)
        Me.lblProgressSummary.TabIndex = 1
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Location = New System.Drawing.Point(34, 62)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(430, 19)
        Me.ProgressBar1.TabIndex = 0
        '
        'wfpFinish
        '
        Me.wfpFinish.BackColor = System.Drawing.Color.White
        Me.wfpFinish.FinishText = "You have successfully completed the Sample Wizard."
        Me.wfpFinish.Location = New System.Drawing.Point(38, 92)
        Me.wfpFinish.Name = "wfpFinish"
        Me.wfpFinish.PreviousPage = Me.wpgInProgress
        Me.wfpFinish.Size = New System.Drawing.Size(497, 252)
        Me.wfpFinish.TabIndex = 1006
        Me.wfpFinish.Text = "Completing the Sample Wizard"
        '
        'ImportExistingProject
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(557, 414)
        Me.Controls.Add(Me.wzdImportExistingProject)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ImportExistingProject"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.wzdImportExistingProject.ResumeLayout(False)
        Me.wipGettingStarted.ResumeLayout(False)
        Me.wpgSelectLocation.ResumeLayout(False)
        Me.wpgSelectLocation.PerformLayout()
        Me.wpgAboutNewProject.ResumeLayout(False)
        Me.wpgAboutNewProject.PerformLayout()
        Me.wpgFileTypes.ResumeLayout(False)
        Me.wpgFileTypes.PerformLayout()
        Me.wpgInProgress.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents wzdImportExistingProject As Divelements.WizardFramework.Wizard
    Friend WithEvents wipGettingStarted As Divelements.WizardFramework.IntroductionPage
    Friend WithEvents wpgSelectLocation As Divelements.WizardFramework.WizardPage
    Friend WithEvents wfpFinish As Divelements.WizardFramework.FinishPage
    Friend WithEvents lblHowItWorks As System.Windows.Forms.Label
    Friend WithEvents txtOldProjectLocation As System.Windows.Forms.TextBox
    Friend WithEvents btnBrowseOldLocation As System.Windows.Forms.Button
    Friend WithEvents wpgFileTypes As Divelements.WizardFramework.WizardPage
    Friend WithEvents wpgAboutNewProject As Divelements.WizardFramework.WizardPage
    Friend WithEvents lblCodeFilesDescription As System.Windows.Forms.Label
    Friend WithEvents rdbCodeFiles As System.Windows.Forms.RadioButton
    Friend WithEvents lblCodeImageSoundDescription As System.Windows.Forms.Label
    Friend WithEvents rdbCodeImageSound As System.Windows.Forms.RadioButton
    Friend WithEvents lblAllFilesDescription As System.Windows.Forms.Label
    Friend WithEvents rdbAllFiles As System.Windows.Forms.RadioButton
    Friend WithEvents wpgReady As Divelements.WizardFramework.WizardPage
    Friend WithEvents wpgInProgress As Divelements.WizardFramework.WizardPage
    Friend WithEvents lblExistingProjectLocation As System.Windows.Forms.Label
    Friend WithEvents cboLanguage As System.Windows.Forms.ComboBox
    Friend WithEvents lblLanguage As System.Windows.Forms.Label
    Friend WithEvents txtProjectName As System.Windows.Forms.TextBox
    Friend WithEvents lblNameOfProject As System.Windows.Forms.Label
    Friend WithEvents chkCreateSolution As System.Windows.Forms.CheckBox
    Friend WithEvents cboNewLocation As System.Windows.Forms.ComboBox
    Friend WithEvents btnBrowseNewLocation As System.Windows.Forms.Button
    Friend WithEvents lblLocation As System.Windows.Forms.Label
    Friend WithEvents FolderBrowserDialog As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents lblProgressSummary As System.Windows.Forms.Label
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
End Class
End Namespace
