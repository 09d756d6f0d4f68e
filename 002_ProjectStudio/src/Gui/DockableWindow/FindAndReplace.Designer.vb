Namespace Gui.DockableWindow
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FindAndReplace
    Inherits System.Windows.Forms.UserControl

    'Control overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Control form designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Component form designer
    'It can be modified using the Component form designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FindAndReplace))
        Me.tbrSearch = New TD.SandBar.ToolBar
        Me.mbiFind = New TD.SandBar.ButtonItem
        Me.mbiReplace = New TD.SandBar.ButtonItem
        Me.lblFindWhat = New System.Windows.Forms.Label
        Me.cboFindWhat = New System.Windows.Forms.ComboBox
        Me.cboReplaceWith = New System.Windows.Forms.ComboBox
        Me.lblReplaceWith = New System.Windows.Forms.Label
        Me.cboLookIn = New System.Windows.Forms.ComboBox
        Me.lblLookIn = New System.Windows.Forms.Label
        Me.gpbFindOptions = New System.Windows.Forms.GroupBox
        Me.cboUse = New System.Windows.Forms.ComboBox
        Me.chkUse = New System.Windows.Forms.CheckBox
        Me.chkSearchUp = New System.Windows.Forms.CheckBox
        Me.chkMatchWholeWord = New System.Windows.Forms.CheckBox
        Me.chkMatchCase = New System.Windows.Forms.CheckBox
        Me.btnFindNext = New System.Windows.Forms.Button
        Me.btnReplace = New System.Windows.Forms.Button
        Me.btnReplaceAll = New System.Windows.Forms.Button
        Me.btnBookmarkAll = New System.Windows.Forms.Button
        Me.gpbFindOptions.SuspendLayout()
        Me.SuspendLayout()
        '
        'tbrSearch
        '
        Me.tbrSearch.Guid = New System.Guid("490cd1bb-b1b4-4628-bd6e-560ad7a45a40")
        Me.tbrSearch.Items.AddRange(New TD.SandBar.ToolbarItemBase() {Me.mbiFind, Me.mbiReplace})
        Me.tbrSearch.Location = New System.Drawing.Point(0, 0)
        Me.tbrSearch.Name = "tbrSearch"
        Me.tbrSearch.Size = New System.Drawing.Size(350, 24)
        Me.tbrSearch.TabIndex = 0
        Me.tbrSearch.Text = "ToolBar1"
        '
        'mbiFind
        '
        Me.mbiFind.Image = CType(resources.GetObject("mbiFind.Image"), System.Drawing.Image)
        Me.mbiFind.Text = "Quick Find"
        '
        'mbiReplace
        '
        Me.mbiReplace.BeginGroup = True
        Me.mbiReplace.Image = CType(resources.GetObject("mbiReplace.Image"), System.Drawing.Image)
        Me.mbiReplace.Text = "Quick Replace"
        '
        'lblFindWhat
        '
        Me.lblFindWhat.AutoSize = True
        Me.lblFindWhat.Location = New System.Drawing.Point(3, 27)
        Me.lblFindWhat.Name = "lblFindWhat"
        Me.lblFindWhat.Size = New System.Drawing.Size(56, 13)
        Me.lblFindWhat.TabIndex = 1
        Me.lblFindWhat.Text = "Find what:"
        '
        'cboFindWhat
        '
        Me.cboFindWhat.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboFindWhat.FormattingEnabled = True
        Me.cboFindWhat.Location = New System.Drawing.Point(6, 43)
        Me.cboFindWhat.Name = "cboFindWhat"
        Me.cboFindWhat.Size = New System.Drawing.Size(341, 21)
        Me.cboFindWhat.TabIndex = 2
        '
        'cboReplaceWith
        '
        Me.cboReplaceWith.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboReplaceWith.FormattingEnabled = True
        Me.cboReplaceWith.Location = New System.Drawing.Point(6, 83)
        Me.cboReplaceWith.Name = "cboReplaceWith"
        Me.cboReplaceWith.Size = New System.Drawing.Size(341, 21)
        Me.cboReplaceWith.TabIndex = 4
        '
        'lblReplaceWith
        '
        Me.lblReplaceWith.AutoSize = True
        Me.lblReplaceWith.Location = New System.Drawing.Point(3, 67)
        Me.lblReplaceWith.Name = "lblReplaceWith"
        Me.lblReplaceWith.Size = New System.Drawing.Size(72, 13)
        Me.lblReplaceWith.TabIndex = 3
        Me.lblReplaceWith.Text = "Replace with:"
        '
        'cboLookIn
        '
        Me.cboLookIn.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboLookIn.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboLookIn.Enabled = False
        Me.cboLookIn.FormattingEnabled = True
        Me.cboLookIn.Location = New System.Drawing.Point(6, 123)
        Me.cboLookIn.Name = "cboLookIn"
        Me.cboLookIn.Size = New System.Drawing.Size(341, 21)
        Me.cboLookIn.TabIndex = 6
        '
        'lblLookIn
        '
        Me.lblLookIn.AutoSize = True
        Me.lblLookIn.Location = New System.Drawing.Point(3, 107)
        Me.lblLookIn.Name = "lblLookIn"
        Me.lblLookIn.Size = New System.Drawing.Size(45, 13)
        Me.lblLookIn.TabIndex = 5
        Me.lblLookIn.Text = "Look in:"
        '
        'gpbFindOptions
        '
        Me.gpbFindOptions.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gpbFindOptions.Controls.Add(Me.cboUse)
        Me.gpbFindOptions.Controls.Add(Me.chkUse)
        Me.gpbFindOptions.Controls.Add(Me.chkSearchUp)
        Me.gpbFindOptions.Controls.Add(Me.chkMatchWholeWord)
        Me.gpbFindOptions.Controls.Add(Me.chkMatchCase)
        Me.gpbFindOptions.Location = New System.Drawing.Point(6, 149)
        Me.gpbFindOptions.Name = "gpbFindOptions"
        Me.gpbFindOptions.Size = New System.Drawing.Size(341, 141)
        Me.gpbFindOptions.TabIndex = 7
        Me.gpbFindOptions.TabStop = False
        Me.gpbFindOptions.Text = "Find options"
        '
        'cboUse
        '
        Me.cboUse.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboUse.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboUse.Enabled = False
        Me.cboUse.FormattingEnabled = True
        Me.cboUse.Location = New System.Drawing.Point(32, 111)
        Me.cboUse.Name = "cboUse"
        Me.cboUse.Size = New System.Drawing.Size(303, 21)
        Me.cboUse.TabIndex = 4
        '
        'chkUse
        '
        Me.chkUse.AutoSize = True
        Me.chkUse.Enabled = False
        Me.chkUse.Location = New System.Drawing.Point(15, 88)
        Me.chkUse.Name = "chkUse"
        Me.chkUse.Size = New System.Drawing.Size(48, 17)
        Me.chkUse.TabIndex = 3
        Me.chkUse.Text = "Use:"
        Me.chkUse.UseVisualStyleBackColor = True
        '
        'chkSearchUp
        '
        Me.chkSearchUp.AutoSize = True
        Me.chkSearchUp.Location = New System.Drawing.Point(15, 65)
        Me.chkSearchUp.Name = "chkSearchUp"
        Me.chkSearchUp.Size = New System.Drawing.Size(75, 17)
        Me.chkSearchUp.TabIndex = 2
        Me.chkSearchUp.Text = "Search up"
        Me.chkSearchUp.UseVisualStyleBackColor = True
        '
        'chkMatchWholeWord
        '
        Me.chkMatchWholeWord.AutoSize = True
        Me.chkMatchWholeWord.Location = New System.Drawing.Point(15, 42)
        Me.chkMatchWholeWord.Name = "chkMatchWholeWord"
        Me.chkMatchWholeWord.Size = New System.Drawing.Size(113, 17)
        Me.chkMatchWholeWord.TabIndex = 1
        Me.chkMatchWholeWord.Text = "Match whole word"
        Me.chkMatchWholeWord.UseVisualStyleBackColor = True
        '
        'chkMatchCase
        '
        Me.chkMatchCase.AutoSize = True
        Me.chkMatchCase.Location = New System.Drawing.Point(15, 19)
        Me.chkMatchCase.Name = "chkMatchCase"
        Me.chkMatchCase.Size = New System.Drawing.Size(82, 17)
        Me.chkMatchCase.TabIndex = 0
        Me.chkMatchCase.Text = "Match case"
        Me.chkMatchCase.UseVisualStyleBackColor = True
        '
        'btnFindNext
        '
        Me.btnFindNext.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnFindNext.Location = New System.Drawing.Point(161, 296)
        Me.btnFindNext.Name = "btnFindNext"
        Me.btnFindNext.Size = New System.Drawing.Size(90, 23)
        Me.btnFindNext.TabIndex = 8
        Me.btnFindNext.Text = "Find Next"
        Me.btnFindNext.UseVisualStyleBackColor = True
        '
        'btnReplace
        '
        Me.btnReplace.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnReplace.Location = New System.Drawing.Point(257, 296)
        Me.btnReplace.Name = "btnReplace"
        Me.btnReplace.Size = New System.Drawing.Size(90, 23)
        Me.btnReplace.TabIndex = 10
        Me.btnReplace.Text = "Replace"
        Me.btnReplace.UseVisualStyleBackColor = True
        '
        'btnReplaceAll
        '
        Me.btnReplaceAll.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnReplaceAll.Location = New System.Drawing.Point(257, 325)
        Me.btnReplaceAll.Name = "btnReplaceAll"
        Me.btnReplaceAll.Size = New System.Drawing.Size(90, 23)
        Me.btnReplaceAll.TabIndex = 11
        Me.btnReplaceAll.Text = "Replace All"
        Me.btnReplaceAll.UseVisualStyleBackColor = True
        '
        'btnBookmarkAll
        '
        Me.btnBookmarkAll.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnBookmarkAll.Location = New System.Drawing.Point(257, 296)
        Me.btnBookmarkAll.Name = "btnBookmarkAll"
        Me.btnBookmarkAll.Size = New System.Drawing.Size(90, 23)
        Me.btnBookmarkAll.TabIndex = 9
        Me.btnBookmarkAll.Text = "Bookmark All"
        Me.btnBookmarkAll.UseVisualStyleBackColor = True
        '
        'FindAndReplace
        '
        Me.Controls.Add(Me.btnBookmarkAll)
        Me.Controls.Add(Me.btnReplaceAll)
        Me.Controls.Add(Me.btnReplace)
        Me.Controls.Add(Me.btnFindNext)
        Me.Controls.Add(Me.gpbFindOptions)
        Me.Controls.Add(Me.cboLookIn)
        Me.Controls.Add(Me.cboReplaceWith)
        Me.Controls.Add(Me.cboFindWhat)
        Me.Controls.Add(Me.lblFindWhat)
        Me.Controls.Add(Me.tbrSearch)
        Me.Controls.Add(Me.lblLookIn)
        Me.Controls.Add(Me.lblReplaceWith)
        Me.DoubleBuffered = True
        Me.Name = "FindAndReplace"
        Me.Size = New System.Drawing.Size(350, 354)
        Me.gpbFindOptions.ResumeLayout(False)
        Me.gpbFindOptions.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents tbrSearch As TD.SandBar.ToolBar
    Friend WithEvents mbiFind As TD.SandBar.ButtonItem
    Friend WithEvents mbiReplace As TD.SandBar.ButtonItem
    Friend WithEvents lblFindWhat As System.Windows.Forms.Label
    Friend WithEvents cboFindWhat As System.Windows.Forms.ComboBox
    Friend WithEvents cboReplaceWith As System.Windows.Forms.ComboBox
    Friend WithEvents lblReplaceWith As System.Windows.Forms.Label
    Friend WithEvents cboLookIn As System.Windows.Forms.ComboBox
    Friend WithEvents lblLookIn As System.Windows.Forms.Label
    Friend WithEvents gpbFindOptions As System.Windows.Forms.GroupBox
    Friend WithEvents chkMatchCase As System.Windows.Forms.CheckBox
    Friend WithEvents chkUse As System.Windows.Forms.CheckBox
    Friend WithEvents chkSearchUp As System.Windows.Forms.CheckBox
    Friend WithEvents chkMatchWholeWord As System.Windows.Forms.CheckBox
    Friend WithEvents cboUse As System.Windows.Forms.ComboBox
    Friend WithEvents btnFindNext As System.Windows.Forms.Button
    Friend WithEvents btnReplace As System.Windows.Forms.Button
    Friend WithEvents btnReplaceAll As System.Windows.Forms.Button
    Friend WithEvents btnBookmarkAll As System.Windows.Forms.Button

End Class
End Namespace
