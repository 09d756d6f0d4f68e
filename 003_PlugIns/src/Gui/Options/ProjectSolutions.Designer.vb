Namespace Gui.Options
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ProjectSolutions
    'UserControl reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.gpbGeneral = New System.Windows.Forms.GroupBox
        Me.lblGeneralDescription = New System.Windows.Forms.Label
        Me.chkOpenExistingFilesAutomatically = New System.Windows.Forms.CheckBox
        Me.chkSaveNewProjects = New System.Windows.Forms.CheckBox
        Me.chkOpenFilesWhenOpenSolution = New System.Windows.Forms.CheckBox
        Me.chkTrackActiveItem = New System.Windows.Forms.CheckBox
        Me.btnBrowseItemTemplates = New System.Windows.Forms.Button
        Me.txtItemsTemplatesFolderPath = New System.Windows.Forms.TextBox
        Me.lblUserItemsTemplatesLocation = New System.Windows.Forms.Label
        Me.btnBrowseProjectTemplates = New System.Windows.Forms.Button
        Me.txtProjectsTemplatesFolder = New System.Windows.Forms.TextBox
        Me.lblUserProjectsTemplatesLocation = New System.Windows.Forms.Label
        Me.btnBrowseProjects = New System.Windows.Forms.Button
        Me.txtProjectsLocationFolder = New System.Windows.Forms.TextBox
        Me.lblProjectsLocation = New System.Windows.Forms.Label
        Me.gpbGeneral.SuspendLayout()
        Me.SuspendLayout()
        '
        'gpbGeneral
        '
        Me.gpbGeneral.Controls.Add(Me.lblGeneralDescription)
        Me.gpbGeneral.Controls.Add(Me.chkOpenExistingFilesAutomatically)
        Me.gpbGeneral.Controls.Add(Me.chkSaveNewProjects)
        Me.gpbGeneral.Controls.Add(Me.chkOpenFilesWhenOpenSolution)
        Me.gpbGeneral.Controls.Add(Me.chkTrackActiveItem)
        Me.gpbGeneral.Controls.Add(Me.btnBrowseItemTemplates)
        Me.gpbGeneral.Controls.Add(Me.txtItemsTemplatesFolderPath)
        Me.gpbGeneral.Controls.Add(Me.lblUserItemsTemplatesLocation)
        Me.gpbGeneral.Controls.Add(Me.btnBrowseProjectTemplates)
        Me.gpbGeneral.Controls.Add(Me.txtProjectsTemplatesFolder)
        Me.gpbGeneral.Controls.Add(Me.lblUserProjectsTemplatesLocation)
        Me.gpbGeneral.Controls.Add(Me.btnBrowseProjects)
        Me.gpbGeneral.Controls.Add(Me.txtProjectsLocationFolder)
        Me.gpbGeneral.Controls.Add(Me.lblProjectsLocation)
        Me.gpbGeneral.Location = New System.Drawing.Point(3, 3)
        Me.gpbGeneral.Name = "gpbGeneral"
        Me.gpbGeneral.Padding = New System.Windows.Forms.Padding(9)
        Me.gpbGeneral.Size = New System.Drawing.Size(444, 344)
        Me.gpbGeneral.TabIndex = 0
        Me.gpbGeneral.TabStop = False
        Me.gpbGeneral.Text = "General"
        '
        'lblGeneralDescription
        '
        Me.lblGeneralDescription.Location = New System.Drawing.Point(12, 22)
        Me.lblGeneralDescription.Name = "lblGeneralDescription"
        Me.lblGeneralDescription.Size = New System.Drawing.Size(420, 30)
        Me.lblGeneralDescription.TabIndex = 15
        Me.lblGeneralDescription.Text = "General settings for solutions and projects in Project Studio."
        '
        'chkOpenExistingFilesAutomatically
        '
        Me.chkOpenExistingFilesAutomatically.AutoSize = True
        Me.chkOpenExistingFilesAutomatically.Location = New System.Drawing.Point(15, 230)
        Me.chkOpenExistingFilesAutomatically.Name = "chkOpenExistingFilesAutomatically"
        Me.chkOpenExistingFilesAutomatically.Size = New System.Drawing.Size(354, 17)
        Me.chkOpenExistingFilesAutomatically.TabIndex = 14
        Me.chkOpenExistingFilesAutomatically.Text = "When adding existing files to a project, automatically open documents"
        Me.chkOpenExistingFilesAutomatically.UseVisualStyleBackColor = True
        '
        'chkSaveNewProjects
        '
        Me.chkSaveNewProjects.AutoSize = True
        Me.chkSaveNewProjects.Enabled = False
        Me.chkSaveNewProjects.Location = New System.Drawing.Point(15, 253)
        Me.chkSaveNewProjects.Name = "chkSaveNewProjects"
        Me.chkSaveNewProjects.Size = New System.Drawing.Size(182, 17)
        Me.chkSaveNewProjects.TabIndex = 13
        Me.chkSaveNewProjects.Text = "Save new projects when created"
        Me.chkSaveNewProjects.UseVisualStyleBackColor = True
        Me.chkSaveNewProjects.Visible = False
        '
        'chkOpenFilesWhenOpenSolution
        '
        Me.chkOpenFilesWhenOpenSolution.AutoSize = True
        Me.chkOpenFilesWhenOpenSolution.Location = New System.Drawing.Point(15, 207)
        Me.chkOpenFilesWhenOpenSolution.Name = "chkOpenFilesWhenOpenSolution"
        Me.chkOpenFilesWhenOpenSolution.Size = New System.Drawing.Size(323, 17)
        Me.chkOpenFilesWhenOpenSolution.TabIndex = 12
        Me.chkOpenFilesWhenOpenSolution.Text = "Reload previously opened project files when opening a solution"
        Me.chkOpenFilesWhenOpenSolution.UseVisualStyleBackColor = True
        '
        'chkTrackActiveItem
        '
        Me.chkTrackActiveItem.AutoSize = True
        Me.chkTrackActiveItem.Location = New System.Drawing.Point(15, 184)
        Me.chkTrackActiveItem.Name = "chkTrackActiveItem"
        Me.chkTrackActiveItem.Size = New System.Drawing.Size(201, 17)
        Me.chkTrackActiveItem.TabIndex = 11
        Me.chkTrackActiveItem.Text = "Track active item in Solution Explorer"
        Me.chkTrackActiveItem.UseVisualStyleBackColor = True
        '
        'btnBrowseItemTemplates
        '
        Me.btnBrowseItemTemplates.Enabled = False
        Me.btnBrowseItemTemplates.Location = New System.Drawing.Point(357, 156)
        Me.btnBrowseItemTemplates.Name = "btnBrowseItemTemplates"
        Me.btnBrowseItemTemplates.Size = New System.Drawing.Size(75, 23)
        Me.btnBrowseItemTemplates.TabIndex = 10
        Me.btnBrowseItemTemplates.Text = "Browse..."
        Me.btnBrowseItemTemplates.UseVisualStyleBackColor = True
        '
        'txtItemsTemplatesFolderPath
        '
        Me.txtItemsTemplatesFolderPath.BackColor = System.Drawing.SystemColors.Window
        Me.txtItemsTemplatesFolderPath.Enabled = False
        Me.txtItemsTemplatesFolderPath.Location = New System.Drawing.Point(15, 158)
        Me.txtItemsTemplatesFolderPath.Name = "txtItemsTemplatesFolderPath"
        Me.txtItemsTemplatesFolderPath.ReadOnly = True
        Me.txtItemsTemplatesFolderPath.Size = New System.Drawing.Size(336, 20)
        Me.txtItemsTemplatesFolderPath.TabIndex = 9
        '
        'lblUserItemsTemplatesLocation
        '
        Me.lblUserItemsTemplatesLocation.AutoSize = True
        Me.lblUserItemsTemplatesLocation.Enabled = False
        Me.lblUserItemsTemplatesLocation.Location = New System.Drawing.Point(12, 142)
        Me.lblUserItemsTemplatesLocation.Name = "lblUserItemsTemplatesLocation"
        Me.lblUserItemsTemplatesLocation.Size = New System.Drawing.Size(212, 13)
        Me.lblUserItemsTemplatesLocation.TabIndex = 8
        Me.lblUserItemsTemplatesLocation.Text = "Project Studio user items template location: "
        '
        'btnBrowseProjectTemplates
        '
        Me.btnBrowseProjectTemplates.Enabled = False
        Me.btnBrowseProjectTemplates.Location = New System.Drawing.Point(357, 117)
        Me.btnBrowseProjectTemplates.Name = "btnBrowseProjectTemplates"
        Me.btnBrowseProjectTemplates.Size = New System.Drawing.Size(75, 23)
        Me.btnBrowseProjectTemplates.TabIndex = 7
        Me.btnBrowseProjectTemplates.Text = "Browse..."
        Me.btnBrowseProjectTemplates.UseVisualStyleBackColor = True
        '
        'txtProjectsTemplatesFolder
        '
        Me.txtProjectsTemplatesFolder.BackColor = System.Drawing.SystemColors.Window
        Me.txtProjectsTemplatesFolder.Enabled = False
        Me.txtProjectsTemplatesFolder.Location = New System.Drawing.Point(15, 119)
        Me.txtProjectsTemplatesFolder.Name = "txtProjectsTemplatesFolder"
        Me.txtProjectsTemplatesFolder.ReadOnly = True
        Me.txtProjectsTemplatesFolder.Size = New System.Drawing.Size(336, 20)
        Me.txtProjectsTemplatesFolder.TabIndex = 6
        '
        'lblUserProjectsTemplatesLocation
        '
        Me.lblUserProjectsTemplatesLocation.AutoSize = True
        Me.lblUserProjectsTemplatesLocation.Enabled = False
        Me.lblUserProjectsTemplatesLocation.Location = New System.Drawing.Point(12, 100)
        Me.lblUserProjectsTemplatesLocation.Name = "lblUserProjectsTemplatesLocation"
        Me.lblUserProjectsTemplatesLocation.Size = New System.Drawing.Size(225, 13)
        Me.lblUserProjectsTemplatesLocation.TabIndex = 5
        Me.lblUserProjectsTemplatesLocation.Text = "Project Studio user projects template location: "
        '
        'btnBrowseProjects
        '
        Me.btnBrowseProjects.Location = New System.Drawing.Point(357, 75)
        Me.btnBrowseProjects.Name = "btnBrowseProjects"
        Me.btnBrowseProjects.Size = New System.Drawing.Size(75, 23)
        Me.btnBrowseProjects.TabIndex = 4
        Me.btnBrowseProjects.Text = "Browse..."
        Me.btnBrowseProjects.UseVisualStyleBackColor = True
        '
        'txtProjectsLocationFolder
        '
        Me.txtProjectsLocationFolder.BackColor = System.Drawing.SystemColors.Window
        Me.txtProjectsLocationFolder.Location = New System.Drawing.Point(15, 77)
        Me.txtProjectsLocationFolder.Name = "txtProjectsLocationFolder"
        Me.txtProjectsLocationFolder.ReadOnly = True
        Me.txtProjectsLocationFolder.Size = New System.Drawing.Size(336, 20)
        Me.txtProjectsLocationFolder.TabIndex = 3
        '
        'lblProjectsLocation
        '
        Me.lblProjectsLocation.AutoSize = True
        Me.lblProjectsLocation.Location = New System.Drawing.Point(12, 61)
        Me.lblProjectsLocation.Name = "lblProjectsLocation"
        Me.lblProjectsLocation.Size = New System.Drawing.Size(159, 13)
        Me.lblProjectsLocation.TabIndex = 0
        Me.lblProjectsLocation.Text = "Project Studio projects location: "
        '
        'ProjectSolutions
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.gpbGeneral)
        Me.MaximumSize = New System.Drawing.Size(450, 350)
        Me.MinimumSize = New System.Drawing.Size(450, 350)
        Me.Name = "ProjectSolutions"
        Me.Size = New System.Drawing.Size(450, 350)
        Me.gpbGeneral.ResumeLayout(False)
        Me.gpbGeneral.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents gpbGeneral As System.Windows.Forms.GroupBox
    Friend WithEvents lblProjectsLocation As System.Windows.Forms.Label
    Friend WithEvents btnBrowseProjects As System.Windows.Forms.Button
    Friend WithEvents txtProjectsLocationFolder As System.Windows.Forms.TextBox
    Friend WithEvents btnBrowseItemTemplates As System.Windows.Forms.Button
    Friend WithEvents txtItemsTemplatesFolderPath As System.Windows.Forms.TextBox
    Friend WithEvents lblUserItemsTemplatesLocation As System.Windows.Forms.Label
    Friend WithEvents btnBrowseProjectTemplates As System.Windows.Forms.Button
    Friend WithEvents txtProjectsTemplatesFolder As System.Windows.Forms.TextBox
    Friend WithEvents lblUserProjectsTemplatesLocation As System.Windows.Forms.Label
    Friend WithEvents chkSaveNewProjects As System.Windows.Forms.CheckBox
    Friend WithEvents chkOpenFilesWhenOpenSolution As System.Windows.Forms.CheckBox
    Friend WithEvents chkTrackActiveItem As System.Windows.Forms.CheckBox
    Friend WithEvents chkOpenExistingFilesAutomatically As System.Windows.Forms.CheckBox
    Friend WithEvents lblGeneralDescription As System.Windows.Forms.Label


End Class
End Namespace
