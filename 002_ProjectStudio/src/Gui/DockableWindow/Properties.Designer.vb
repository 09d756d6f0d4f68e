Namespace Gui.DockableWindow
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Properties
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
    <System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Security", "CA2122:DoNotIndirectlyExposeMethodsWithLinkDemands")> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Properties))
        Me.prgPropertyGrid = New System.Windows.Forms.PropertyGrid
        Me.tbrProperties = New TD.SandBar.ToolBar
        Me.btiCategorised = New TD.SandBar.ButtonItem
        Me.btiAlphabetical = New TD.SandBar.ButtonItem
        Me.btiProperties = New TD.SandBar.ButtonItem
        Me.pnlCombo = New System.Windows.Forms.Panel
        Me.cboProperties = New System.Windows.Forms.ComboBox
        Me.pnlCombo.SuspendLayout()
        Me.SuspendLayout()
        '
        'prgPropertyGrid
        '
        Me.prgPropertyGrid.Location = New System.Drawing.Point(15, 109)
        Me.prgPropertyGrid.Margin = New System.Windows.Forms.Padding(0)
        Me.prgPropertyGrid.Name = "prgPropertyGrid"
        Me.prgPropertyGrid.Size = New System.Drawing.Size(299, 109)
        Me.prgPropertyGrid.TabIndex = 0
        Me.prgPropertyGrid.ToolbarVisible = False
        '
        'tbrProperties
        '
        Me.tbrProperties.DrawActionsButton = False
        Me.tbrProperties.Guid = New System.Guid("26b481a9-7b30-4b7d-a83a-b524ed00935e")
        Me.tbrProperties.Items.AddRange(New TD.SandBar.ToolbarItemBase() {Me.btiCategorised, Me.btiAlphabetical, Me.btiProperties})
        Me.tbrProperties.Location = New System.Drawing.Point(0, 27)
        Me.tbrProperties.Movable = False
        Me.tbrProperties.Name = "tbrProperties"
        Me.tbrProperties.Resizable = False
        Me.tbrProperties.Size = New System.Drawing.Size(341, 24)
        Me.tbrProperties.Stretch = True
        Me.tbrProperties.TabIndex = 1
        Me.tbrProperties.Text = "Properties"
        '
        'btiCategorised
        '
        Me.btiCategorised.Image = CType(resources.GetObject("btiCategorised.Image"), System.Drawing.Image)
        Me.btiCategorised.ToolTipText = "Categorised"
        '
        'btiAlphabetical
        '
        Me.btiAlphabetical.Image = CType(resources.GetObject("btiAlphabetical.Image"), System.Drawing.Image)
        Me.btiAlphabetical.ToolTipText = "Alphabetical"
        '
        'btiProperties
        '
        Me.btiProperties.BeginGroup = True
        Me.btiProperties.Image = CType(resources.GetObject("btiProperties.Image"), System.Drawing.Image)
        Me.btiProperties.ToolTipText = "Properties"
        '
        'pnlCombo
        '
        Me.pnlCombo.Controls.Add(Me.cboProperties)
        Me.pnlCombo.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlCombo.Location = New System.Drawing.Point(0, 0)
        Me.pnlCombo.Margin = New System.Windows.Forms.Padding(0)
        Me.pnlCombo.Name = "pnlCombo"
        Me.pnlCombo.Padding = New System.Windows.Forms.Padding(1, 3, 1, 3)
        Me.pnlCombo.Size = New System.Drawing.Size(341, 27)
        Me.pnlCombo.TabIndex = 3
        '
        'cboProperties
        '
        Me.cboProperties.Dock = System.Windows.Forms.DockStyle.Top
        Me.cboProperties.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboProperties.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cboProperties.FormattingEnabled = True
        Me.cboProperties.Location = New System.Drawing.Point(1, 3)
        Me.cboProperties.Name = "cboProperties"
        Me.cboProperties.Size = New System.Drawing.Size(339, 21)
        Me.cboProperties.TabIndex = 0
        '
        'Properties
        '
        Me.Controls.Add(Me.prgPropertyGrid)
        Me.Controls.Add(Me.tbrProperties)
        Me.Controls.Add(Me.pnlCombo)
        Me.DoubleBuffered = True
        Me.Name = "Properties"
        Me.Size = New System.Drawing.Size(341, 234)
        Me.pnlCombo.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Private WithEvents prgPropertyGrid As System.Windows.Forms.PropertyGrid
    Private WithEvents tbrProperties As TD.SandBar.ToolBar
    Private WithEvents btiCategorised As TD.SandBar.ButtonItem
    Private WithEvents btiAlphabetical As TD.SandBar.ButtonItem
    Private WithEvents btiProperties As TD.SandBar.ButtonItem
    Friend WithEvents pnlCombo As System.Windows.Forms.Panel
    Friend WithEvents cboProperties As System.Windows.Forms.ComboBox
End Class
End Namespace
