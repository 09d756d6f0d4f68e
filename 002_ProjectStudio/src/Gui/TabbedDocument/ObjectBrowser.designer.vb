Namespace Gui.TabbedDocument
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ObjectBrowser
    Inherits System.Windows.Forms.UserControl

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
        Me.tbrObjectBrowser = New TD.SandBar.ToolBar
        Me.ComboBoxItem1 = New TD.SandBar.ComboBoxItem
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer
        Me.tvwAssembly = New System.Windows.Forms.TreeView
        Me.Splitter1 = New System.Windows.Forms.Splitter
        Me.tvwCommands = New System.Windows.Forms.TreeView
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.rtbSummary = New System.Windows.Forms.RichTextBox
        Me.wbrHelp = New Madisoft.Controls.WebBrowser
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'tbrObjectBrowser
        '
        Me.tbrObjectBrowser.Guid = New System.Guid("752d6bae-cf81-48f0-9ef2-1b6227410327")
        Me.tbrObjectBrowser.Items.AddRange(New TD.SandBar.ToolbarItemBase() {Me.ComboBoxItem1})
        Me.tbrObjectBrowser.Location = New System.Drawing.Point(0, 0)
        Me.tbrObjectBrowser.Name = "tbrObjectBrowser"
        Me.tbrObjectBrowser.Size = New System.Drawing.Size(683, 24)
        Me.tbrObjectBrowser.TabIndex = 1
        Me.tbrObjectBrowser.Text = "ToolBar1"
        '
        'ComboBoxItem1
        '
        Me.ComboBoxItem1.ControlHeight = 21
        Me.ComboBoxItem1.MinimumControlWidth = 200
        Me.ComboBoxItem1.Text = "Browse:"
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 24)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.tvwAssembly)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.Panel1)
        Me.SplitContainer1.Panel2.Controls.Add(Me.Splitter1)
        Me.SplitContainer1.Panel2.Controls.Add(Me.tvwCommands)
        Me.SplitContainer1.Size = New System.Drawing.Size(683, 388)
        Me.SplitContainer1.SplitterDistance = 227
        Me.SplitContainer1.TabIndex = 2
        '
        'tvwAssembly
        '
        Me.tvwAssembly.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.tvwAssembly.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tvwAssembly.Location = New System.Drawing.Point(0, 0)
        Me.tvwAssembly.Name = "tvwAssembly"
        Me.tvwAssembly.Size = New System.Drawing.Size(227, 388)
        Me.tvwAssembly.TabIndex = 0
        '
        'Splitter1
        '
        Me.Splitter1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Splitter1.Location = New System.Drawing.Point(0, 125)
        Me.Splitter1.MinExtra = 20
        Me.Splitter1.MinSize = 20
        Me.Splitter1.Name = "Splitter1"
        Me.Splitter1.Size = New System.Drawing.Size(452, 5)
        Me.Splitter1.TabIndex = 1
        Me.Splitter1.TabStop = False
        '
        'tvwCommands
        '
        Me.tvwCommands.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.tvwCommands.Dock = System.Windows.Forms.DockStyle.Top
        Me.tvwCommands.Location = New System.Drawing.Point(0, 0)
        Me.tvwCommands.Name = "tvwCommands"
        Me.tvwCommands.Size = New System.Drawing.Size(452, 125)
        Me.tvwCommands.TabIndex = 0
        '
        'Panel1
        '
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel1.Controls.Add(Me.wbrHelp)
        Me.Panel1.Controls.Add(Me.rtbSummary)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(0, 130)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(452, 258)
        Me.Panel1.TabIndex = 5
        '
        'rtbSummary
        '
        Me.rtbSummary.BackColor = System.Drawing.SystemColors.Menu
        Me.rtbSummary.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.rtbSummary.Dock = System.Windows.Forms.DockStyle.Fill
        Me.rtbSummary.Location = New System.Drawing.Point(0, 0)
        Me.rtbSummary.Name = "rtbSummary"
        Me.rtbSummary.ReadOnly = True
        Me.rtbSummary.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.Vertical
        Me.rtbSummary.Size = New System.Drawing.Size(450, 256)
        Me.rtbSummary.TabIndex = 4
        Me.rtbSummary.Text = ""
        '
        'wbrHelp
        '
        Me.wbrHelp.Dock = System.Windows.Forms.DockStyle.Fill
        Me.wbrHelp.Location = New System.Drawing.Point(0, 0)
        Me.wbrHelp.MinimumSize = New System.Drawing.Size(20, 20)
        Me.wbrHelp.Name = "wbrHelp"
        Me.wbrHelp.Size = New System.Drawing.Size(450, 256)
        Me.wbrHelp.TabIndex = 5
        '
        'ObjectBrowser
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.SplitContainer1)
        Me.Controls.Add(Me.tbrObjectBrowser)
        Me.Name = "ObjectBrowser"
        Me.Size = New System.Drawing.Size(683, 412)
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents tbrObjectBrowser As TD.SandBar.ToolBar
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents tvwAssembly As System.Windows.Forms.TreeView
    Friend WithEvents ComboBoxItem1 As TD.SandBar.ComboBoxItem
    Friend WithEvents Splitter1 As System.Windows.Forms.Splitter
    Friend WithEvents tvwCommands As System.Windows.Forms.TreeView
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents wbrHelp As Madisoft.Controls.WebBrowser
    Friend WithEvents rtbSummary As System.Windows.Forms.RichTextBox

End Class
End Namespace
