Namespace Gui.ToolBar
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Build
    Inherits ProjectStudio.Gui.Controls.IdeToolBar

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Build))
        Me.tbrBuild = New TD.SandBar.ToolBar
        Me.btiBuildApplication = New TD.SandBar.ButtonItem
        Me.btiBuildSolution = New TD.SandBar.ButtonItem
        Me.btiCancel = New TD.SandBar.ButtonItem
        Me.SuspendLayout()
        '
        'tbrBuild
        '
        Me.tbrBuild.Guid = New System.Guid("944bdf36-6cb1-4601-ad19-638c499fd936")
        Me.tbrBuild.Items.AddRange(New TD.SandBar.ToolbarItemBase() {Me.btiBuildApplication, Me.btiBuildSolution, Me.btiCancel})
        Me.tbrBuild.Location = New System.Drawing.Point(0, 0)
        Me.tbrBuild.Name = "tbrBuild"
        Me.tbrBuild.Renderer = New TD.SandBar.WhidbeyRenderer
        Me.tbrBuild.Size = New System.Drawing.Size(454, 24)
        Me.tbrBuild.TabIndex = 0
        Me.tbrBuild.Text = "Build"
        '
        'btiBuildApplication
        '
        Me.btiBuildApplication.Image = CType(resources.GetObject("btiBuildApplication.Image"), System.Drawing.Image)
        Me.btiBuildApplication.ToolTipText = "Build Application"
        '
        'btiBuildSolution
        '
        Me.btiBuildSolution.Image = CType(resources.GetObject("btiBuildSolution.Image"), System.Drawing.Image)
        Me.btiBuildSolution.ToolTipText = "Build Solution"
        '
        'btiCancel
        '
        Me.btiCancel.BeginGroup = True
        Me.btiCancel.Image = CType(resources.GetObject("btiCancel.Image"), System.Drawing.Image)
        Me.btiCancel.ToolTipText = "Cancel"
        '
        'Build
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.tbrBuild)
        Me.Name = "BuildToolBar"
        Me.Size = New System.Drawing.Size(454, 32)
        Me.ToolBarName = "Build"
        Me.ResumeLayout(False)

    End Sub
    Private WithEvents tbrBuild As TD.SandBar.ToolBar
    Private WithEvents btiBuildApplication As TD.SandBar.ButtonItem
    Private WithEvents btiBuildSolution As TD.SandBar.ButtonItem
    Private WithEvents btiCancel As TD.SandBar.ButtonItem

End Class
End Namespace
