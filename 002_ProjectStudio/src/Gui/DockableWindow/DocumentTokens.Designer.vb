Namespace Gui.DockableWindow
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DocumentTokens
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DocumentTokens))
        Me.tvwDocumentTokens = New System.Windows.Forms.TreeView
        Me.tbrDocumentTokens = New TD.SandBar.ToolBar
        Me.btnRefresh = New TD.SandBar.ButtonItem
        Me.SuspendLayout()
        '
        'tvwDocumentTokens
        '
        Me.tvwDocumentTokens.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.tvwDocumentTokens.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tvwDocumentTokens.Location = New System.Drawing.Point(0, 24)
        Me.tvwDocumentTokens.Name = "tvwDocumentTokens"
        Me.tvwDocumentTokens.Size = New System.Drawing.Size(264, 213)
        Me.tvwDocumentTokens.TabIndex = 0
        '
        'tbrDocumentTokens
        '
        Me.tbrDocumentTokens.Guid = New System.Guid("8dc4ca2d-727b-4d0a-b568-d0d1c2179d0d")
        Me.tbrDocumentTokens.Items.AddRange(New TD.SandBar.ToolbarItemBase() {Me.btnRefresh})
        Me.tbrDocumentTokens.Location = New System.Drawing.Point(0, 0)
        Me.tbrDocumentTokens.Name = "tbrDocumentTokens"
        Me.tbrDocumentTokens.Size = New System.Drawing.Size(264, 24)
        Me.tbrDocumentTokens.TabIndex = 1
        Me.tbrDocumentTokens.Text = "ToolBar1"
        '
        'btnRefresh
        '
        Me.btnRefresh.Image = CType(resources.GetObject("btnRefresh.Image"), System.Drawing.Image)
        '
        'DocumentTokens
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.tvwDocumentTokens)
        Me.Controls.Add(Me.tbrDocumentTokens)
        Me.Name = "DocumentTokens"
        Me.Size = New System.Drawing.Size(264, 237)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents tvwDocumentTokens As System.Windows.Forms.TreeView
    Friend WithEvents tbrDocumentTokens As TD.SandBar.ToolBar
    Friend WithEvents btnRefresh As TD.SandBar.ButtonItem
End Class
End Namespace
