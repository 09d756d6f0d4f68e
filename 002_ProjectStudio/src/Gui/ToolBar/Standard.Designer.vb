Imports ProjectStudio.Framework

Namespace Gui.ToolBar
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class Standard
    Inherits ProjectStudio.Gui.Controls.IdeToolBar

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Standard))
        Me.tbrStandard = New TD.SandBar.ToolBar
        Me.btiNewSolution = New TD.SandBar.ButtonItem
        Me.btiOpenFile = New TD.SandBar.ButtonItem
        Me.btiAddNewItem = New TD.SandBar.ButtonItem
        Me.btiSaveFile = New TD.SandBar.ButtonItem
        Me.btiSaveAll = New TD.SandBar.ButtonItem
        Me.btiCut = New TD.SandBar.ButtonItem
        Me.btiCopy = New TD.SandBar.ButtonItem
        Me.btiPaste = New TD.SandBar.ButtonItem
        Me.btiFind = New TD.SandBar.ButtonItem
        Me.btiComment = New TD.SandBar.ButtonItem
        Me.btiUnComment = New TD.SandBar.ButtonItem
        Me.btiUndo = New TD.SandBar.ButtonItem
        Me.btiRedo = New TD.SandBar.ButtonItem
        Me.btiStartDebugging = New TD.SandBar.ButtonItem
        Me.cboConfiguration = New TD.SandBar.ComboBoxItem
        Me.btiBreakAll = New TD.SandBar.ButtonItem
        Me.btiStopDebugging = New TD.SandBar.ButtonItem
        Me.btiStepInto = New TD.SandBar.ButtonItem
        Me.btiStepOver = New TD.SandBar.ButtonItem
        Me.btiStepOut = New TD.SandBar.ButtonItem
        Me.btiSolutionExplorer = New TD.SandBar.ButtonItem
        Me.btiProperties = New TD.SandBar.ButtonItem
        Me.btiObjectBrowser = New TD.SandBar.ButtonItem
        Me.SuspendLayout()
        '
        'tbrStandard
        '
        Me.tbrStandard.Guid = New System.Guid("37574a73-ef18-4a47-9b86-4ff6b1beb0d1")
        Me.tbrStandard.Items.AddRange(New TD.SandBar.ToolbarItemBase() {Me.btiNewSolution, Me.btiOpenFile, Me.btiAddNewItem, Me.btiSaveFile, Me.btiSaveAll, Me.btiCut, Me.btiCopy, Me.btiPaste, Me.btiFind, Me.btiComment, Me.btiUnComment, Me.btiUndo, Me.btiRedo, Me.btiStartDebugging, Me.cboConfiguration, Me.btiBreakAll, Me.btiStopDebugging, Me.btiStepInto, Me.btiStepOver, Me.btiStepOut, Me.btiSolutionExplorer, Me.btiProperties, Me.btiObjectBrowser})
        Me.tbrStandard.Location = New System.Drawing.Point(0, 0)
        Me.tbrStandard.Name = "tbrStandard"
        Me.tbrStandard.Renderer = New TD.SandBar.WhidbeyRenderer
        Me.tbrStandard.Size = New System.Drawing.Size(669, 24)
        Me.tbrStandard.TabIndex = 0
        Me.tbrStandard.Text = "Standard"
        '
        'btiNewSolution
        '
        Me.btiNewSolution.Image = CType(resources.GetObject("btiNewSolution.Image"), System.Drawing.Image)
        Me.btiNewSolution.ToolTipText = "New Solution"
        '
        'btiOpenFile
        '
        Me.btiOpenFile.Image = CType(resources.GetObject("btiOpenFile.Image"), System.Drawing.Image)
        Me.btiOpenFile.ToolTipText = "Open File"
        '
        'btiAddNewItem
        '
        Me.btiAddNewItem.Image = CType(resources.GetObject("btiAddNewItem.Image"), System.Drawing.Image)
        Me.btiAddNewItem.ToolTipText = "Add New Item"
        '
        'btiSaveFile
        '
        Me.btiSaveFile.Image = CType(resources.GetObject("btiSaveFile.Image"), System.Drawing.Image)
        Me.btiSaveFile.ToolTipText = "Save Selected Items"
        '
        'btiSaveAll
        '
        Me.btiSaveAll.Image = CType(resources.GetObject("btiSaveAll.Image"), System.Drawing.Image)
        Me.btiSaveAll.ToolTipText = "Save All"
        '
        'btiCut
        '
        Me.btiCut.BeginGroup = True
        Me.btiCut.Image = CType(resources.GetObject("btiCut.Image"), System.Drawing.Image)
        Me.btiCut.ToolTipText = "Cut"
        '
        'btiCopy
        '
        Me.btiCopy.Image = CType(resources.GetObject("btiCopy.Image"), System.Drawing.Image)
        Me.btiCopy.ToolTipText = "Copy"
        '
        'btiPaste
        '
        Me.btiPaste.Image = CType(resources.GetObject("btiPaste.Image"), System.Drawing.Image)
        Me.btiPaste.ToolTipText = "Paste"
        '
        'btiFind
        '
        Me.btiFind.BeginGroup = True
        Me.btiFind.Image = CType(resources.GetObject("btiFind.Image"), System.Drawing.Image)
        Me.btiFind.ToolTipText = "Find"
        '
        'btiComment
        '
        Me.btiComment.BeginGroup = True
        Me.btiComment.Image = CType(resources.GetObject("btiComment.Image"), System.Drawing.Image)
        Me.btiComment.ToolTipText = "Comment out the selected lines"
        '
        'btiUnComment
        '
        Me.btiUnComment.Image = CType(resources.GetObject("btiUnComment.Image"), System.Drawing.Image)
        Me.btiUnComment.ToolTipText = "Uncomment the selected lines"
        '
        'btiUndo
        '
        Me.btiUndo.BeginGroup = True
        Me.btiUndo.Image = CType(resources.GetObject("btiUndo.Image"), System.Drawing.Image)
        Me.btiUndo.ToolTipText = "Undo"
        '
        'btiRedo
        '
        Me.btiRedo.Image = CType(resources.GetObject("btiRedo.Image"), System.Drawing.Image)
        Me.btiRedo.ToolTipText = "Redo"
        '
        'btiStartDebugging
        '
        Me.btiStartDebugging.BeginGroup = True
        Me.btiStartDebugging.Image = CType(resources.GetObject("btiStartDebugging.Image"), System.Drawing.Image)
        Me.btiStartDebugging.ToolTipText = "Start Debugging"
        '
        'cboConfiguration
        '
        Me.cboConfiguration.ControlHeight = 21
        Me.cboConfiguration.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboConfiguration.Enabled = False
        Me.cboConfiguration.MinimumControlWidth = 90
        Me.cboConfiguration.Visible = False
        '
        'btiBreakAll
        '
        Me.btiBreakAll.Image = CType(resources.GetObject("btiBreakAll.Image"), System.Drawing.Image)
        Me.btiBreakAll.ToolTipText = "Break All"
        '
        'btiStopDebugging
        '
        Me.btiStopDebugging.Image = CType(resources.GetObject("btiStopDebugging.Image"), System.Drawing.Image)
        Me.btiStopDebugging.ToolTipText = "Stop Debugging"
        '
        'btiStepInto
        '
        Me.btiStepInto.Image = CType(resources.GetObject("btiStepInto.Image"), System.Drawing.Image)
        Me.btiStepInto.ToolTipText = "Step Into"
        '
        'btiStepOver
        '
        Me.btiStepOver.Image = CType(resources.GetObject("btiStepOver.Image"), System.Drawing.Image)
        Me.btiStepOver.ToolTipText = "Step Over"
        '
        'btiStepOut
        '
        Me.btiStepOut.Image = CType(resources.GetObject("btiStepOut.Image"), System.Drawing.Image)
        Me.btiStepOut.ToolTipText = "Step Out"
        '
        'btiSolutionExplorer
        '
        Me.btiSolutionExplorer.BeginGroup = True
        Me.btiSolutionExplorer.Image = CType(resources.GetObject("btiSolutionExplorer.Image"), System.Drawing.Image)
        Me.btiSolutionExplorer.ToolTipText = "Solution Explorer"
        '
        'btiProperties
        '
        Me.btiProperties.Image = CType(resources.GetObject("btiProperties.Image"), System.Drawing.Image)
        Me.btiProperties.ToolTipText = "Properties"
        '
        'btiObjectBrowser
        '
        Me.btiObjectBrowser.Enabled = False
        Me.btiObjectBrowser.Image = CType(resources.GetObject("btiObjectBrowser.Image"), System.Drawing.Image)
        Me.btiObjectBrowser.ToolTipText = "Object Browser"
        Me.btiObjectBrowser.Visible = False
        '
        'Standard
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.tbrStandard)
        Me.Name = "Standard"
        Me.Size = New System.Drawing.Size(669, 36)
        Me.ToolBarName = "Standard"
        Me.ResumeLayout(False)

    End Sub
    Private WithEvents tbrStandard As TD.SandBar.ToolBar
    Private WithEvents btiNewSolution As TD.SandBar.ButtonItem
    Private WithEvents btiOpenFile As TD.SandBar.ButtonItem
    Private WithEvents btiSaveFile As TD.SandBar.ButtonItem
    Private WithEvents btiSaveAll As TD.SandBar.ButtonItem
    Friend WithEvents btiSolutionExplorer As TD.SandBar.ButtonItem
    Friend WithEvents btiProperties As TD.SandBar.ButtonItem
    Friend WithEvents btiCut As TD.SandBar.ButtonItem
    Friend WithEvents btiCopy As TD.SandBar.ButtonItem
    Friend WithEvents btiPaste As TD.SandBar.ButtonItem
    Friend WithEvents btiFind As TD.SandBar.ButtonItem
    Friend WithEvents btiComment As TD.SandBar.ButtonItem
    Friend WithEvents btiUnComment As TD.SandBar.ButtonItem
    Friend WithEvents btiUndo As TD.SandBar.ButtonItem
    Friend WithEvents btiRedo As TD.SandBar.ButtonItem
    Friend WithEvents btiStartDebugging As TD.SandBar.ButtonItem
    Friend WithEvents btiBreakAll As TD.SandBar.ButtonItem
    Friend WithEvents btiStopDebugging As TD.SandBar.ButtonItem
    Friend WithEvents btiStepInto As TD.SandBar.ButtonItem
    Friend WithEvents btiStepOver As TD.SandBar.ButtonItem
    Friend WithEvents btiStepOut As TD.SandBar.ButtonItem
    Friend WithEvents cboConfiguration As TD.SandBar.ComboBoxItem
    Friend WithEvents btiObjectBrowser As TD.SandBar.ButtonItem
    Friend WithEvents btiAddNewItem As TD.SandBar.ButtonItem

End Class
End Namespace
