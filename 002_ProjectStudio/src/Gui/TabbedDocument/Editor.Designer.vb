Namespace Gui.TabbedDocument
  <Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
  Partial Class Editor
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
      Me.components = New System.ComponentModel.Container
      Dim Document1 As ActiproSoftware.SyntaxEditor.Document
      Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Editor))
      Document1 = New ActiproSoftware.SyntaxEditor.Document
      Dim VisualStudio2005SyntaxEditorRenderer1 As ActiproSoftware.SyntaxEditor.VisualStudio2005SyntaxEditorRenderer = New ActiproSoftware.SyntaxEditor.VisualStudio2005SyntaxEditorRenderer
      Me.ilsCombo = New System.Windows.Forms.ImageList(Me.components)
      Me.mbrPopup = New TD.SandBar.MenuBar
      Me.mbrEdit = New TD.SandBar.MenuBarItem
      Me.mbiInsertSnippet = New TD.SandBar.MenuButtonItem
      Me.mbiGotoDefinition = New TD.SandBar.MenuButtonItem
      Me.mbiCut = New TD.SandBar.MenuButtonItem
      Me.mbiCopy = New TD.SandBar.MenuButtonItem
      Me.mbiPaste = New TD.SandBar.MenuButtonItem
      Me.mbiOutlining = New TD.SandBar.MenuButtonItem
      Me.mbiToggleOutliningExpansion = New TD.SandBar.MenuButtonItem
      Me.mbiToggleAllOutlining = New TD.SandBar.MenuButtonItem
      Me.mbiStopOutlining = New TD.SandBar.MenuButtonItem
      Me.mbiCollapseToDefinitions = New TD.SandBar.MenuButtonItem
      Me.mbiStartAutomaticOutlining = New TD.SandBar.MenuButtonItem
      Me.steEditor = New ActiproSoftware.SyntaxEditor.SyntaxEditor
      Me.FileSystemWatcher = New System.IO.FileSystemWatcher
      Me.mbiCommentSelection = New TD.SandBar.MenuButtonItem
      Me.TypeMemberDropDownList = New ProjectStudio.Gui.Controls.TypeMemberDropDownList
      CType(Me.FileSystemWatcher, System.ComponentModel.ISupportInitialize).BeginInit()
      Me.SuspendLayout()
      '
      'ilsCombo
      '
      Me.ilsCombo.ImageStream = CType(resources.GetObject("ilsCombo.ImageStream"), System.Windows.Forms.ImageListStreamer)
      Me.ilsCombo.TransparentColor = System.Drawing.Color.Transparent
      Me.ilsCombo.Images.SetKeyName(0, "Declaration.png")
      Me.ilsCombo.Images.SetKeyName(1, "")
      Me.ilsCombo.Images.SetKeyName(2, "")
      Me.ilsCombo.Images.SetKeyName(3, "")
      '
      'mbrPopup
      '
      Me.mbrPopup.Guid = New System.Guid("fbb8e074-7708-45e3-861e-c564f62866af")
      Me.mbrPopup.Items.AddRange(New TD.SandBar.ToolbarItemBase() {Me.mbrEdit})
      Me.mbrPopup.Location = New System.Drawing.Point(0, 0)
      Me.mbrPopup.Movable = False
      Me.mbrPopup.Name = "mbrPopup"
      Me.mbrPopup.OwnerForm = Nothing
      Me.mbrPopup.Size = New System.Drawing.Size(514, 21)
      Me.mbrPopup.TabIndex = 2
      Me.mbrPopup.Text = "Popup"
      Me.mbrPopup.Visible = False
      '
      'mbrEdit
      '
      Me.mbrEdit.Items.AddRange(New TD.SandBar.ToolbarItemBase() {Me.mbiInsertSnippet, Me.mbiGotoDefinition, Me.mbiCommentSelection, Me.mbiCut, Me.mbiCopy, Me.mbiPaste, Me.mbiOutlining})
      Me.mbrEdit.Text = "&Edit"
      '
      'mbiInsertSnippet
      '
      Me.mbiInsertSnippet.Image = CType(resources.GetObject("mbiInsertSnippet.Image"), System.Drawing.Image)
      Me.mbiInsertSnippet.Text = "Insert Snippet..."
      '
      'mbiGotoDefinition
      '
      Me.mbiGotoDefinition.BeginGroup = True
      Me.mbiGotoDefinition.Image = CType(resources.GetObject("mbiGotoDefinition.Image"), System.Drawing.Image)
      Me.mbiGotoDefinition.Text = "Go To Definition"
      '
      'mbiCut
      '
      Me.mbiCut.BeginGroup = True
      Me.mbiCut.Image = CType(resources.GetObject("mbiCut.Image"), System.Drawing.Image)
      Me.mbiCut.Text = "Cut"
      '
      'mbiCopy
      '
      Me.mbiCopy.Image = CType(resources.GetObject("mbiCopy.Image"), System.Drawing.Image)
      Me.mbiCopy.Text = "Copy"
      '
      'mbiPaste
      '
      Me.mbiPaste.Image = CType(resources.GetObject("mbiPaste.Image"), System.Drawing.Image)
      Me.mbiPaste.Text = "Paste"
      '
      'mbiOutlining
      '
      Me.mbiOutlining.BeginGroup = True
      Me.mbiOutlining.Items.AddRange(New TD.SandBar.ToolbarItemBase() {Me.mbiToggleOutliningExpansion, Me.mbiToggleAllOutlining, Me.mbiStopOutlining, Me.mbiCollapseToDefinitions, Me.mbiStartAutomaticOutlining})
      Me.mbiOutlining.Text = "Outlining"
      '
      'mbiToggleOutliningExpansion
      '
      Me.mbiToggleOutliningExpansion.Text = "Toggle Outlining Expansion"
      '
      'mbiToggleAllOutlining
      '
      Me.mbiToggleAllOutlining.Text = "Toggle All Outlining"
      '
      'mbiStopOutlining
      '
      Me.mbiStopOutlining.Text = "Stop Outlining"
      '
      'mbiCollapseToDefinitions
      '
      Me.mbiCollapseToDefinitions.Text = "Collapse To Definitions"
      '
      'mbiStartAutomaticOutlining
      '
      Me.mbiStartAutomaticOutlining.Text = "Start Automatic Outlining"
      Me.mbiStartAutomaticOutlining.Visible = False
      '
      'steEditor
      '
      Me.steEditor.BracketHighlightingVisible = True
      Me.steEditor.CurrentLineHighlightingVisible = True
      Me.steEditor.Dock = System.Windows.Forms.DockStyle.Fill
      Document1.AutoCaseCorrectEnabled = True
      Document1.LineModificationMarkingEnabled = True
      Me.steEditor.Document = Document1
      Me.steEditor.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
      Me.steEditor.IndentationGuidesVisible = False
      Me.steEditor.IntelliPrompt.ParameterInfo.HideOnParentFormDeactivate = True
      Me.steEditor.IntelliPrompt.QuickInfo.CollapsedOutliningNodeSyntaxHighlightingEnabled = False
      Me.steEditor.IntelliPrompt.QuickInfo.HideOnParentFormDeactivate = True
      Me.steEditor.LineNumberMarginFont = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
      Me.steEditor.LineNumberMarginVisible = True
      Me.steEditor.Location = New System.Drawing.Point(0, 51)
      Me.steEditor.Name = "steEditor"
      VisualStudio2005SyntaxEditorRenderer1.ResetAllPropertiesOnSystemColorChange = False
      Me.steEditor.Renderer = VisualStudio2005SyntaxEditorRenderer1
      Me.mbrPopup.SetSandBarMenu(Me.steEditor, Me.mbrEdit)
      Me.steEditor.Size = New System.Drawing.Size(514, 243)
      Me.steEditor.TabIndex = 3
      Me.steEditor.VerticalScrollBarHintEnabled = True
      '
      'FileSystemWatcher
      '
      Me.FileSystemWatcher.EnableRaisingEvents = True
      Me.FileSystemWatcher.NotifyFilter = System.IO.NotifyFilters.LastWrite
      Me.FileSystemWatcher.SynchronizingObject = Me
      '
      'mbiCommentSelection
      '
      Me.mbiCommentSelection.Image = CType(resources.GetObject("mbiCommentSelection.Image"), System.Drawing.Image)
      Me.mbiCommentSelection.Text = "Comment Selection"
      '
      'TypeMemberDropDownList
      '
      Me.TypeMemberDropDownList.Dock = System.Windows.Forms.DockStyle.Top
      Me.TypeMemberDropDownList.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
      Me.TypeMemberDropDownList.Location = New System.Drawing.Point(0, 21)
      Me.TypeMemberDropDownList.MaximumSize = New System.Drawing.Size(2048, 27)
      Me.TypeMemberDropDownList.MinimumSize = New System.Drawing.Size(0, 30)
      Me.TypeMemberDropDownList.Name = "TypeMemberDropDownList"
      Me.TypeMemberDropDownList.Size = New System.Drawing.Size(514, 30)
      Me.TypeMemberDropDownList.SyntaxEditor = Me.steEditor
      Me.TypeMemberDropDownList.TabIndex = 4
      Me.TypeMemberDropDownList.Tokens = Nothing
      Me.TypeMemberDropDownList.Visible = False
      '
      'Editor
      '
      Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
      Me.Controls.Add(Me.steEditor)
      Me.Controls.Add(Me.TypeMemberDropDownList)
      Me.Controls.Add(Me.mbrPopup)
      Me.MinimumSize = New System.Drawing.Size(30, 30)
      Me.Name = "Editor"
      Me.Padding = New System.Windows.Forms.Padding(0, 0, 2, 2)
      Me.Size = New System.Drawing.Size(516, 296)
      CType(Me.FileSystemWatcher, System.ComponentModel.ISupportInitialize).EndInit()
      Me.ResumeLayout(False)

    End Sub
    Friend WithEvents mbrPopup As TD.SandBar.MenuBar
    Friend WithEvents mbrEdit As TD.SandBar.MenuBarItem
    Friend WithEvents mbiCut As TD.SandBar.MenuButtonItem
    Friend WithEvents mbiCopy As TD.SandBar.MenuButtonItem
    Friend WithEvents mbiPaste As TD.SandBar.MenuButtonItem
    Friend WithEvents mbiOutlining As TD.SandBar.MenuButtonItem
    Friend WithEvents mbiToggleOutliningExpansion As TD.SandBar.MenuButtonItem
    Friend WithEvents mbiToggleAllOutlining As TD.SandBar.MenuButtonItem
    Friend WithEvents mbiStopOutlining As TD.SandBar.MenuButtonItem
    Friend WithEvents mbiCollapseToDefinitions As TD.SandBar.MenuButtonItem
    Friend WithEvents mbiStartAutomaticOutlining As TD.SandBar.MenuButtonItem
    Friend WithEvents ilsCombo As System.Windows.Forms.ImageList
    Friend WithEvents FileSystemWatcher As System.IO.FileSystemWatcher
    Friend WithEvents steEditor As ActiproSoftware.SyntaxEditor.SyntaxEditor
    Friend WithEvents TypeMemberDropDownList As ProjectStudio.Gui.Controls.TypeMemberDropDownList
    Friend WithEvents mbiGotoDefinition As TD.SandBar.MenuButtonItem
    Friend WithEvents mbiInsertSnippet As TD.SandBar.MenuButtonItem
    Friend WithEvents mbiCommentSelection As TD.SandBar.MenuButtonItem

  End Class
End Namespace
