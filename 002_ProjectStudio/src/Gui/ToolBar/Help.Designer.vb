Namespace Gui.ToolBar
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Help
    Inherits ProjectStudio.Gui.Controls.IdeToolBar

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If (Not components Is Nothing) Then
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Help))
        Me.tbrHelp = New TD.SandBar.ToolBar
        Me.btiWebBrowserBack = New TD.SandBar.ButtonItem
        Me.btiWebBrowserForward = New TD.SandBar.ButtonItem
        Me.btiWebBrowserStop = New TD.SandBar.ButtonItem
        Me.btiWebBrowserRefresh = New TD.SandBar.ButtonItem
        Me.btiWebBrowserSearch = New TD.SandBar.ButtonItem
        Me.btiWebBrowserTextSize = New TD.SandBar.ButtonItem
        Me.SuspendLayout()
        '
        'tbrHelp
        '
        Me.tbrHelp.Guid = New System.Guid("d588fa7a-af55-4eea-abcf-6c3eaa9206f1")
        Me.tbrHelp.Items.AddRange(New TD.SandBar.ToolbarItemBase() {Me.btiWebBrowserBack, Me.btiWebBrowserForward, Me.btiWebBrowserStop, Me.btiWebBrowserRefresh, Me.btiWebBrowserSearch, Me.btiWebBrowserTextSize})
        Me.tbrHelp.Location = New System.Drawing.Point(0, 0)
        Me.tbrHelp.Name = "tbrHelp"
        Me.tbrHelp.Size = New System.Drawing.Size(464, 24)
        Me.tbrHelp.TabIndex = 0
        Me.tbrHelp.Text = "Help"
        '
        'btiWebBrowserBack
        '
        Me.btiWebBrowserBack.Image = CType(resources.GetObject("btiWebBrowserBack.Image"), System.Drawing.Image)
        Me.btiWebBrowserBack.Text = "Back"
        Me.btiWebBrowserBack.ToolTipText = "Web Browser Back"
        '
        'btiWebBrowserForward
        '
        Me.btiWebBrowserForward.Image = CType(resources.GetObject("btiWebBrowserForward.Image"), System.Drawing.Image)
        Me.btiWebBrowserForward.ToolTipText = "Web Browser Forward"
        '
        'btiWebBrowserStop
        '
        Me.btiWebBrowserStop.Image = CType(resources.GetObject("btiWebBrowserStop.Image"), System.Drawing.Image)
        Me.btiWebBrowserStop.ToolTipText = "Web Browser Stop"
        '
        'btiWebBrowserRefresh
        '
        Me.btiWebBrowserRefresh.Image = CType(resources.GetObject("btiWebBrowserRefresh.Image"), System.Drawing.Image)
        Me.btiWebBrowserRefresh.ToolTipText = "Web Browser Refresh"
        '
        'btiWebBrowserSearch
        '
        Me.btiWebBrowserSearch.Image = CType(resources.GetObject("btiWebBrowserSearch.Image"), System.Drawing.Image)
        Me.btiWebBrowserSearch.ToolTipText = "Web Browser Search"
        '
        'btiWebBrowserTextSize
        '
        Me.btiWebBrowserTextSize.Image = CType(resources.GetObject("btiWebBrowserTextSize.Image"), System.Drawing.Image)
        Me.btiWebBrowserTextSize.ToolTipText = "Text Size"
        '
        'Help
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.tbrHelp)
        Me.Name = "Help"
        Me.Size = New System.Drawing.Size(464, 31)
        Me.ResumeLayout(False)

    End Sub
    Private WithEvents tbrHelp As TD.SandBar.ToolBar
    Private WithEvents btiWebBrowserBack As TD.SandBar.ButtonItem
    Private WithEvents btiWebBrowserForward As TD.SandBar.ButtonItem
    Private WithEvents btiWebBrowserStop As TD.SandBar.ButtonItem
    Private WithEvents btiWebBrowserRefresh As TD.SandBar.ButtonItem
    Private WithEvents btiWebBrowserSearch As TD.SandBar.ButtonItem
    Private WithEvents btiWebBrowserTextSize As TD.SandBar.ButtonItem
End Class
End Namespace
