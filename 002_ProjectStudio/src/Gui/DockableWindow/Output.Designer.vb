Namespace Gui.DockableWindow
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Output
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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

        Dim Document1 As ActiproSoftware.SyntaxEditor.Document = New ActiproSoftware.SyntaxEditor.Document
        Dim VisualStudio2005SyntaxEditorRenderer1 As ActiproSoftware.SyntaxEditor.VisualStudio2005SyntaxEditorRenderer = New ActiproSoftware.SyntaxEditor.VisualStudio2005SyntaxEditorRenderer
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Output))
        Me.steOutput = New ActiproSoftware.SyntaxEditor.SyntaxEditor
        Me.tbrOutput = New TD.SandBar.ToolBar
        Me.cboOutput = New TD.SandBar.ComboBoxItem
        Me.btiClearAll = New TD.SandBar.ButtonItem
        Me.btiWordWrap = New TD.SandBar.ButtonItem
        Me.SuspendLayout()
        '
        'steOutput
        '
        Me.steOutput.Dock = System.Windows.Forms.DockStyle.Fill
        Document1.SemanticParsingEnabled = False
        Me.steOutput.Document = Document1
        Me.steOutput.Font = New System.Drawing.Font("Courier New", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.steOutput.IndentationGuidesVisible = False
        Me.steOutput.LineNumberMarginFont = New System.Drawing.Font("Courier New", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.steOutput.Location = New System.Drawing.Point(0, 24)
        Me.steOutput.Name = "steOutput"
        VisualStudio2005SyntaxEditorRenderer1.ResetAllPropertiesOnSystemColorChange = False
        Me.steOutput.Renderer = VisualStudio2005SyntaxEditorRenderer1
        Me.steOutput.Size = New System.Drawing.Size(472, 134)
        Me.steOutput.SplitType = ActiproSoftware.SyntaxEditor.SyntaxEditorSplitType.None
        Me.steOutput.TabIndex = 4
        '
        'tbrOutput
        '
        Me.tbrOutput.AddRemoveButtonsVisible = False
        Me.tbrOutput.Closable = False
        Me.tbrOutput.DockLine = 1
        Me.tbrOutput.DrawActionsButton = False
        Me.tbrOutput.Guid = New System.Guid("61eebe62-1a1d-49ab-ba05-85eb0896e67e")
        Me.tbrOutput.Items.AddRange(New TD.SandBar.ToolbarItemBase() {Me.cboOutput, Me.btiClearAll, Me.btiWordWrap})
        Me.tbrOutput.Location = New System.Drawing.Point(0, 0)
        Me.tbrOutput.Movable = False
        Me.tbrOutput.Name = "tbrOutput"
        Me.tbrOutput.Size = New System.Drawing.Size(472, 24)
        Me.tbrOutput.Stretch = True
        Me.tbrOutput.TabIndex = 5
        '
        'cboOutput
        '
        Me.cboOutput.ControlHeight = 21
        Me.cboOutput.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboOutput.MinimumControlWidth = 200
        Me.cboOutput.Text = "Show output from:"
        '
        'btiClearAll
        '
        Me.btiClearAll.BeginGroup = True
        Me.btiClearAll.Image = CType(resources.GetObject("btiClearAll.Image"), System.Drawing.Image)
        Me.btiClearAll.ToolTipText = "Clear All"
        '
        'btiWordWrap
        '
        Me.btiWordWrap.BeginGroup = True
        Me.btiWordWrap.Image = CType(resources.GetObject("btiWordWrap.Image"), System.Drawing.Image)
        Me.btiWordWrap.ToolTipText = "Toggle Word Wrap"
        '
        'Output
        '
        Me.Controls.Add(Me.steOutput)
        Me.Controls.Add(Me.tbrOutput)
        Me.DoubleBuffered = True
        Me.Name = "Output"
        Me.Padding = New System.Windows.Forms.Padding(0, 0, 0, 2)
        Me.Size = New System.Drawing.Size(472, 160)
        Me.ResumeLayout(False)

    End Sub
    Private WithEvents steOutput As ActiproSoftware.SyntaxEditor.SyntaxEditor
    Private WithEvents tbrOutput As TD.SandBar.ToolBar
    Private WithEvents cboOutput As TD.SandBar.ComboBoxItem
    Private WithEvents btiClearAll As TD.SandBar.ButtonItem
    Private WithEvents btiWordWrap As TD.SandBar.ButtonItem

End Class
End Namespace
