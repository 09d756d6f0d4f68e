Namespace Gui.Options
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Editor
    Inherits ProjectStudio.Gui.Controls.UserOptions

    'UserControl overrides dispose to clean up the component list.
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
        Me.gpbEditor = New System.Windows.Forms.GroupBox()
        Me.chkEndLineIndicator = New System.Windows.Forms.CheckBox()
        Me.chkForceStartLineOnHome = New System.Windows.Forms.CheckBox()
        Me.chkAutoInsertEndConstructs = New System.Windows.Forms.CheckBox()
        Me.chkCurrentLineHighlight = New System.Windows.Forms.CheckBox()
        Me.lblEditorDescription = New System.Windows.Forms.Label()
        Me.chkContentDividers = New System.Windows.Forms.CheckBox()
        Me.chkTrackChanges = New System.Windows.Forms.CheckBox()
        Me.chkLineNumbers = New System.Windows.Forms.CheckBox()
        Me.chkShowVisualGlyphs = New System.Windows.Forms.CheckBox()
        Me.chkWordWrap = New System.Windows.Forms.CheckBox()
        Me.chkVirtualSpace = New System.Windows.Forms.CheckBox()
        Me.gpbMarginsAndScrollBars = New System.Windows.Forms.GroupBox()
        Me.chkShowScrollBarLineHints = New System.Windows.Forms.CheckBox()
        Me.chkHorizontalScrollBar = New System.Windows.Forms.CheckBox()
        Me.chkVerticalScrollBar = New System.Windows.Forms.CheckBox()
        Me.chkIndicatorMargin = New System.Windows.Forms.CheckBox()
        Me.chkSelectionMargin = New System.Windows.Forms.CheckBox()
        Me.lblMarginsDescription = New System.Windows.Forms.Label()
        Me.gpbEditor.SuspendLayout()
        Me.gpbMarginsAndScrollBars.SuspendLayout()
        Me.SuspendLayout()
        '
        'gpbEditor
        '
        Me.gpbEditor.Controls.Add(Me.chkEndLineIndicator)
        Me.gpbEditor.Controls.Add(Me.chkForceStartLineOnHome)
        Me.gpbEditor.Controls.Add(Me.chkAutoInsertEndConstructs)
        Me.gpbEditor.Controls.Add(Me.chkCurrentLineHighlight)
        Me.gpbEditor.Controls.Add(Me.lblEditorDescription)
        Me.gpbEditor.Controls.Add(Me.chkContentDividers)
        Me.gpbEditor.Controls.Add(Me.chkTrackChanges)
        Me.gpbEditor.Controls.Add(Me.chkLineNumbers)
        Me.gpbEditor.Controls.Add(Me.chkShowVisualGlyphs)
        Me.gpbEditor.Controls.Add(Me.chkWordWrap)
        Me.gpbEditor.Controls.Add(Me.chkVirtualSpace)
        Me.gpbEditor.Location = New System.Drawing.Point(3, 3)
        Me.gpbEditor.Name = "gpbEditor"
        Me.gpbEditor.Padding = New System.Windows.Forms.Padding(9)
        Me.gpbEditor.Size = New System.Drawing.Size(444, 197)
        Me.gpbEditor.TabIndex = 0
        Me.gpbEditor.TabStop = False
        Me.gpbEditor.Text = "Editor"
        '
        'chkEndLineIndicator
        '
        Me.chkEndLineIndicator.AutoSize = True
        Me.chkEndLineIndicator.Location = New System.Drawing.Point(228, 134)
        Me.chkEndLineIndicator.Name = "chkEndLineIndicator"
        Me.chkEndLineIndicator.Size = New System.Drawing.Size(119, 17)
        Me.chkEndLineIndicator.TabIndex = 19
        Me.chkEndLineIndicator.Text = "End of line indicator"
        Me.chkEndLineIndicator.UseVisualStyleBackColor = True
        '
        'chkForceStartLineOnHome
        '
        Me.chkForceStartLineOnHome.AutoSize = True
        Me.chkForceStartLineOnHome.Location = New System.Drawing.Point(228, 157)
        Me.chkForceStartLineOnHome.Name = "chkForceStartLineOnHome"
        Me.chkForceStartLineOnHome.Size = New System.Drawing.Size(201, 17)
        Me.chkForceStartLineOnHome.TabIndex = 21
        Me.chkForceStartLineOnHome.Text = "Force cursor to start of line on HOME"
        Me.chkForceStartLineOnHome.UseVisualStyleBackColor = True
        '
        'chkAutoInsertEndConstructs
        '
        Me.chkAutoInsertEndConstructs.AutoSize = True
        Me.chkAutoInsertEndConstructs.Location = New System.Drawing.Point(15, 157)
        Me.chkAutoInsertEndConstructs.Name = "chkAutoInsertEndConstructs"
        Me.chkAutoInsertEndConstructs.Size = New System.Drawing.Size(189, 17)
        Me.chkAutoInsertEndConstructs.TabIndex = 20
        Me.chkAutoInsertEndConstructs.Text = "Automatically insert end constructs"
        Me.chkAutoInsertEndConstructs.UseVisualStyleBackColor = True
        '
        'chkCurrentLineHighlight
        '
        Me.chkCurrentLineHighlight.AutoSize = True
        Me.chkCurrentLineHighlight.Location = New System.Drawing.Point(15, 134)
        Me.chkCurrentLineHighlight.Name = "chkCurrentLineHighlight"
        Me.chkCurrentLineHighlight.Size = New System.Drawing.Size(122, 17)
        Me.chkCurrentLineHighlight.TabIndex = 18
        Me.chkCurrentLineHighlight.Text = "Highlight current line"
        Me.chkCurrentLineHighlight.UseVisualStyleBackColor = True
        '
        'lblEditorDescription
        '
        Me.lblEditorDescription.Location = New System.Drawing.Point(12, 22)
        Me.lblEditorDescription.Name = "lblEditorDescription"
        Me.lblEditorDescription.Size = New System.Drawing.Size(420, 30)
        Me.lblEditorDescription.TabIndex = 17
        Me.lblEditorDescription.Text = "Determine the advanced visual functionality of your editing enviroment. "
        '
        'chkContentDividers
        '
        Me.chkContentDividers.AutoSize = True
        Me.chkContentDividers.Location = New System.Drawing.Point(228, 110)
        Me.chkContentDividers.Name = "chkContentDividers"
        Me.chkContentDividers.Size = New System.Drawing.Size(175, 17)
        Me.chkContentDividers.TabIndex = 9
        Me.chkContentDividers.Text = "Show procedure line seperators"
        Me.chkContentDividers.UseVisualStyleBackColor = True
        '
        'chkTrackChanges
        '
        Me.chkTrackChanges.AutoSize = True
        Me.chkTrackChanges.Location = New System.Drawing.Point(228, 87)
        Me.chkTrackChanges.Name = "chkTrackChanges"
        Me.chkTrackChanges.Size = New System.Drawing.Size(98, 17)
        Me.chkTrackChanges.TabIndex = 8
        Me.chkTrackChanges.Text = "Track changes"
        Me.chkTrackChanges.UseVisualStyleBackColor = True
        '
        'chkLineNumbers
        '
        Me.chkLineNumbers.AutoSize = True
        Me.chkLineNumbers.Location = New System.Drawing.Point(228, 64)
        Me.chkLineNumbers.Name = "chkLineNumbers"
        Me.chkLineNumbers.Size = New System.Drawing.Size(89, 17)
        Me.chkLineNumbers.TabIndex = 3
        Me.chkLineNumbers.Text = "Line numbers"
        Me.chkLineNumbers.UseVisualStyleBackColor = True
        '
        'chkShowVisualGlyphs
        '
        Me.chkShowVisualGlyphs.AutoSize = True
        Me.chkShowVisualGlyphs.Location = New System.Drawing.Point(35, 87)
        Me.chkShowVisualGlyphs.Name = "chkShowVisualGlyphs"
        Me.chkShowVisualGlyphs.Size = New System.Drawing.Size(183, 17)
        Me.chkShowVisualGlyphs.TabIndex = 2
        Me.chkShowVisualGlyphs.Text = "Show visual glyphs for word wrap"
        Me.chkShowVisualGlyphs.UseVisualStyleBackColor = True
        '
        'chkWordWrap
        '
        Me.chkWordWrap.AutoSize = True
        Me.chkWordWrap.Location = New System.Drawing.Point(15, 64)
        Me.chkWordWrap.Name = "chkWordWrap"
        Me.chkWordWrap.Size = New System.Drawing.Size(78, 17)
        Me.chkWordWrap.TabIndex = 1
        Me.chkWordWrap.Text = "Word wrap"
        Me.chkWordWrap.UseVisualStyleBackColor = True
        '
        'chkVirtualSpace
        '
        Me.chkVirtualSpace.AutoSize = True
        Me.chkVirtualSpace.Location = New System.Drawing.Point(15, 110)
        Me.chkVirtualSpace.Name = "chkVirtualSpace"
        Me.chkVirtualSpace.Size = New System.Drawing.Size(122, 17)
        Me.chkVirtualSpace.TabIndex = 0
        Me.chkVirtualSpace.Text = "Enable virtual space"
        Me.chkVirtualSpace.UseVisualStyleBackColor = True
        '
        'gpbMarginsAndScrollBars
        '
        Me.gpbMarginsAndScrollBars.Controls.Add(Me.chkShowScrollBarLineHints)
        Me.gpbMarginsAndScrollBars.Controls.Add(Me.chkHorizontalScrollBar)
        Me.gpbMarginsAndScrollBars.Controls.Add(Me.chkVerticalScrollBar)
        Me.gpbMarginsAndScrollBars.Controls.Add(Me.chkIndicatorMargin)
        Me.gpbMarginsAndScrollBars.Controls.Add(Me.chkSelectionMargin)
        Me.gpbMarginsAndScrollBars.Controls.Add(Me.lblMarginsDescription)
        Me.gpbMarginsAndScrollBars.Location = New System.Drawing.Point(3, 206)
        Me.gpbMarginsAndScrollBars.Name = "gpbMarginsAndScrollBars"
        Me.gpbMarginsAndScrollBars.Padding = New System.Windows.Forms.Padding(9)
        Me.gpbMarginsAndScrollBars.Size = New System.Drawing.Size(444, 141)
        Me.gpbMarginsAndScrollBars.TabIndex = 2
        Me.gpbMarginsAndScrollBars.TabStop = False
        Me.gpbMarginsAndScrollBars.Text = "Margins and scroll bars"
        '
        'chkShowScrollBarLineHints
        '
        Me.chkShowScrollBarLineHints.AutoSize = True
        Me.chkShowScrollBarLineHints.Location = New System.Drawing.Point(228, 110)
        Me.chkShowScrollBarLineHints.Name = "chkShowScrollBarLineHints"
        Me.chkShowScrollBarLineHints.Size = New System.Drawing.Size(142, 17)
        Me.chkShowScrollBarLineHints.TabIndex = 23
        Me.chkShowScrollBarLineHints.Text = "Show scroll bar line hints"
        Me.chkShowScrollBarLineHints.UseVisualStyleBackColor = True
        '
        'chkHorizontalScrollBar
        '
        Me.chkHorizontalScrollBar.AutoSize = True
        Me.chkHorizontalScrollBar.Location = New System.Drawing.Point(228, 87)
        Me.chkHorizontalScrollBar.Name = "chkHorizontalScrollBar"
        Me.chkHorizontalScrollBar.Size = New System.Drawing.Size(118, 17)
        Me.chkHorizontalScrollBar.TabIndex = 22
        Me.chkHorizontalScrollBar.Text = "Horizontal scroll bar"
        Me.chkHorizontalScrollBar.UseVisualStyleBackColor = True
        '
        'chkVerticalScrollBar
        '
        Me.chkVerticalScrollBar.AutoSize = True
        Me.chkVerticalScrollBar.Location = New System.Drawing.Point(228, 64)
        Me.chkVerticalScrollBar.Name = "chkVerticalScrollBar"
        Me.chkVerticalScrollBar.Size = New System.Drawing.Size(106, 17)
        Me.chkVerticalScrollBar.TabIndex = 21
        Me.chkVerticalScrollBar.Text = "Vertical scroll bar"
        Me.chkVerticalScrollBar.UseVisualStyleBackColor = True
        '
        'chkIndicatorMargin
        '
        Me.chkIndicatorMargin.AutoSize = True
        Me.chkIndicatorMargin.Location = New System.Drawing.Point(15, 87)
        Me.chkIndicatorMargin.Name = "chkIndicatorMargin"
        Me.chkIndicatorMargin.Size = New System.Drawing.Size(101, 17)
        Me.chkIndicatorMargin.TabIndex = 20
        Me.chkIndicatorMargin.Text = "Indicator margin"
        Me.chkIndicatorMargin.UseVisualStyleBackColor = True
        '
        'chkSelectionMargin
        '
        Me.chkSelectionMargin.AutoSize = True
        Me.chkSelectionMargin.Location = New System.Drawing.Point(15, 64)
        Me.chkSelectionMargin.Name = "chkSelectionMargin"
        Me.chkSelectionMargin.Size = New System.Drawing.Size(104, 17)
        Me.chkSelectionMargin.TabIndex = 19
        Me.chkSelectionMargin.Text = "Selection margin"
        Me.chkSelectionMargin.UseVisualStyleBackColor = True
        '
        'lblMarginsDescription
        '
        Me.lblMarginsDescription.Location = New System.Drawing.Point(12, 22)
        Me.lblMarginsDescription.Name = "lblMarginsDescription"
        Me.lblMarginsDescription.Size = New System.Drawing.Size(420, 30)
        Me.lblMarginsDescription.TabIndex = 18
        Me.lblMarginsDescription.Text = "Determine the margin and scroll bar functionality of your editing environment."
        '
        'Editor
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.gpbMarginsAndScrollBars)
        Me.Controls.Add(Me.gpbEditor)
        Me.MaximumSize = New System.Drawing.Size(450, 350)
        Me.MinimumSize = New System.Drawing.Size(450, 350)
        Me.Name = "Editor"
        Me.Size = New System.Drawing.Size(450, 350)
        Me.gpbEditor.ResumeLayout(False)
        Me.gpbEditor.PerformLayout()
        Me.gpbMarginsAndScrollBars.ResumeLayout(False)
        Me.gpbMarginsAndScrollBars.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents gpbEditor As System.Windows.Forms.GroupBox
    Friend WithEvents chkShowVisualGlyphs As System.Windows.Forms.CheckBox
    Friend WithEvents chkWordWrap As System.Windows.Forms.CheckBox
    Friend WithEvents chkVirtualSpace As System.Windows.Forms.CheckBox
    Friend WithEvents chkLineNumbers As System.Windows.Forms.CheckBox
    Friend WithEvents chkTrackChanges As System.Windows.Forms.CheckBox
    Friend WithEvents chkContentDividers As System.Windows.Forms.CheckBox
    Friend WithEvents lblEditorDescription As System.Windows.Forms.Label
    Friend WithEvents gpbMarginsAndScrollBars As System.Windows.Forms.GroupBox
    Friend WithEvents chkHorizontalScrollBar As System.Windows.Forms.CheckBox
    Friend WithEvents chkVerticalScrollBar As System.Windows.Forms.CheckBox
    Friend WithEvents chkIndicatorMargin As System.Windows.Forms.CheckBox
    Friend WithEvents chkSelectionMargin As System.Windows.Forms.CheckBox
    Friend WithEvents lblMarginsDescription As System.Windows.Forms.Label
    Friend WithEvents chkShowScrollBarLineHints As System.Windows.Forms.CheckBox
    Friend WithEvents chkCurrentLineHighlight As System.Windows.Forms.CheckBox
    Friend WithEvents chkEndLineIndicator As System.Windows.Forms.CheckBox
    Friend WithEvents chkAutoInsertEndConstructs As System.Windows.Forms.CheckBox
    Friend WithEvents chkForceStartLineOnHome As System.Windows.Forms.CheckBox
End Class
End Namespace
