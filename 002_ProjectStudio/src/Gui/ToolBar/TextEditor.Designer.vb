Namespace Gui.ToolBar

    <Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
    Partial Class TextEditor
        Inherits ProjectStudio.Gui.Controls.IdeToolBar

        'Form overrides dispose to clean up the component list.
        <System.Diagnostics.DebuggerNonUserCode()> _
        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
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
        <System.Diagnostics.DebuggerStepThrough()> _
        Private Sub InitializeComponent()
            Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(TextEditor))
            Me.tbrTextEditor = New TD.SandBar.ToolBar
            Me.btiDisplayObjectMemberList = New TD.SandBar.ButtonItem
            Me.btiDisplayParameterInfo = New TD.SandBar.ButtonItem
            Me.btiDisplayQuickInfo = New TD.SandBar.ButtonItem
            Me.btiDisplayWordCompletion = New TD.SandBar.ButtonItem
            Me.btiInsertSnippet = New TD.SandBar.ButtonItem
            Me.btiCodeSnippetsManager = New TD.SandBar.ButtonItem
            Me.btiDecreaseIndent = New TD.SandBar.ButtonItem
            Me.btiIncreaseIndent = New TD.SandBar.ButtonItem
            Me.btiToggleBookmark = New TD.SandBar.ButtonItem
            Me.btiPreviousBookmark = New TD.SandBar.ButtonItem
            Me.btiNextBookmark = New TD.SandBar.ButtonItem
            Me.btiClearBookmark = New TD.SandBar.ButtonItem
            Me.ButtonItem1 = New TD.SandBar.ButtonItem
            Me.SuspendLayout()
            '
            'tbrTextEditor
            '
            Me.tbrTextEditor.Guid = New System.Guid("f11fcf33-ec55-40ac-b29a-e0f38440a2a6")
            Me.tbrTextEditor.Items.AddRange(New TD.SandBar.ToolbarItemBase() {Me.btiDisplayObjectMemberList, Me.btiDisplayParameterInfo, Me.btiDisplayQuickInfo, Me.btiDisplayWordCompletion, Me.btiInsertSnippet, Me.btiCodeSnippetsManager, Me.btiDecreaseIndent, Me.btiIncreaseIndent, Me.btiToggleBookmark, Me.btiPreviousBookmark, Me.btiNextBookmark, Me.btiClearBookmark})
            Me.tbrTextEditor.Location = New System.Drawing.Point(0, 0)
            Me.tbrTextEditor.Name = "tbrTextEditor"
            Me.tbrTextEditor.Renderer = New TD.SandBar.WhidbeyRenderer
            Me.tbrTextEditor.Size = New System.Drawing.Size(294, 24)
            Me.tbrTextEditor.TabIndex = 0
            Me.tbrTextEditor.Text = "Text Editor"
            '
            'btiDisplayObjectMemberList
            '
            Me.btiDisplayObjectMemberList.Image = CType(resources.GetObject("btiDisplayObjectMemberList.Image"), System.Drawing.Image)
            Me.btiDisplayObjectMemberList.ToolTipText = "Display an Object Member List"
            '
            'btiDisplayParameterInfo
            '
            Me.btiDisplayParameterInfo.Image = CType(resources.GetObject("btiDisplayParameterInfo.Image"), System.Drawing.Image)
            Me.btiDisplayParameterInfo.ToolTipText = "Display Parameter Info."
            '
            'btiDisplayQuickInfo
            '
            Me.btiDisplayQuickInfo.Image = CType(resources.GetObject("btiDisplayQuickInfo.Image"), System.Drawing.Image)
            Me.btiDisplayQuickInfo.ToolTipText = "Display Quick Info."
            '
            'btiDisplayWordCompletion
            '
            Me.btiDisplayWordCompletion.Image = CType(resources.GetObject("btiDisplayWordCompletion.Image"), System.Drawing.Image)
            Me.btiDisplayWordCompletion.ToolTipText = "Display Word Completion"
            '
            'btiInsertSnippet
            '
            Me.btiInsertSnippet.BeginGroup = True
            Me.btiInsertSnippet.Image = CType(resources.GetObject("btiInsertSnippet.Image"), System.Drawing.Image)
            Me.btiInsertSnippet.ToolTipText = "Insert Snippet"
            '
            'btiCodeSnippetsManager
            '
            Me.btiCodeSnippetsManager.Image = CType(resources.GetObject("btiCodeSnippetsManager.Image"), System.Drawing.Image)
            Me.btiCodeSnippetsManager.ToolTipText = "Code Snippets Manager"
            '
            'btiDecreaseIndent
            '
            Me.btiDecreaseIndent.BeginGroup = True
            Me.btiDecreaseIndent.Image = CType(resources.GetObject("btiDecreaseIndent.Image"), System.Drawing.Image)
            Me.btiDecreaseIndent.ToolTipText = "Decrease Indent"
            '
            'btiIncreaseIndent
            '
            Me.btiIncreaseIndent.Image = CType(resources.GetObject("btiIncreaseIndent.Image"), System.Drawing.Image)
            Me.btiIncreaseIndent.ToolTipText = "Increase Indent"
            '
            'btiToggleBookmark
            '
            Me.btiToggleBookmark.BeginGroup = True
            Me.btiToggleBookmark.Image = CType(resources.GetObject("btiToggleBookmark.Image"), System.Drawing.Image)
            Me.btiToggleBookmark.ToolTipText = "Toggle a bookmark on the current line"
            '
            'btiPreviousBookmark
            '
            Me.btiPreviousBookmark.Image = CType(resources.GetObject("btiPreviousBookmark.Image"), System.Drawing.Image)
            Me.btiPreviousBookmark.ToolTipText = "Move the caret to the previous bookmark"
            '
            'btiNextBookmark
            '
            Me.btiNextBookmark.Image = CType(resources.GetObject("btiNextBookmark.Image"), System.Drawing.Image)
            Me.btiNextBookmark.ToolTipText = "Move the caret to the next bookmark"
            '
            'btiClearBookmark
            '
            Me.btiClearBookmark.Image = CType(resources.GetObject("btiClearBookmark.Image"), System.Drawing.Image)
            Me.btiClearBookmark.ToolTipText = "Clear all bookmarks"
            '
            'TextEditor
            '
            Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
            Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
            Me.Controls.Add(Me.tbrTextEditor)
            Me.Name = "TextEditor"
            Me.Size = New System.Drawing.Size(294, 37)
            Me.ToolBarName = "TextEditor"
            Me.ResumeLayout(False)

        End Sub
        Private WithEvents tbrTextEditor As TD.SandBar.ToolBar

#Region " Object Browser "

        Private WithEvents btiDecreaseIndent As TD.SandBar.ButtonItem
        Friend WithEvents btiIncreaseIndent As TD.SandBar.ButtonItem
        Friend WithEvents btiToggleBookmark As TD.SandBar.ButtonItem
        Friend WithEvents btiPreviousBookmark As TD.SandBar.ButtonItem
        Friend WithEvents btiNextBookmark As TD.SandBar.ButtonItem
        Friend WithEvents btiClearBookmark As TD.SandBar.ButtonItem
        Friend WithEvents btiDisplayObjectMemberList As TD.SandBar.ButtonItem
        Friend WithEvents btiDisplayParameterInfo As TD.SandBar.ButtonItem
        Friend WithEvents btiDisplayQuickInfo As TD.SandBar.ButtonItem
        Friend WithEvents btiDisplayWordCompletion As TD.SandBar.ButtonItem
        Friend WithEvents ButtonItem1 As TD.SandBar.ButtonItem
        Friend WithEvents btiInsertSnippet As TD.SandBar.ButtonItem
        Friend WithEvents btiCodeSnippetsManager As TD.SandBar.ButtonItem

#End Region

    End Class

End Namespace
