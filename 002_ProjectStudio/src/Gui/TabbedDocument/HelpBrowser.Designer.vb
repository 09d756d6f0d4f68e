Namespace Gui.TabbedDocument
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class HelpBrowser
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
        Me.wbrHelpBrowser = New Madisoft.Controls.WebBrowser
        Me.tbrUrl = New TD.SandBar.ToolBar
        Me.cboUrl = New TD.SandBar.ComboBoxItem
        Me.SuspendLayout()
        '
        'wbrHelpBrowser
        '
        Me.wbrHelpBrowser.AllowWebBrowserDrop = False
        Me.wbrHelpBrowser.CausesValidation = False
        Me.wbrHelpBrowser.Dock = System.Windows.Forms.DockStyle.Fill
        Me.wbrHelpBrowser.Location = New System.Drawing.Point(0, 24)
        Me.wbrHelpBrowser.MinimumSize = New System.Drawing.Size(20, 20)
        Me.wbrHelpBrowser.Name = "wbrHelpBrowser"
        Me.wbrHelpBrowser.ScriptErrorsSuppressed = True
        Me.wbrHelpBrowser.Size = New System.Drawing.Size(613, 271)
        Me.wbrHelpBrowser.TabIndex = 0
        '
        'tbrUrl
        '
        Me.tbrUrl.Guid = New System.Guid("24b234c9-5865-46e7-b314-2c511c1ffe59")
        Me.tbrUrl.Items.AddRange(New TD.SandBar.ToolbarItemBase() {Me.cboUrl})
        Me.tbrUrl.Location = New System.Drawing.Point(0, 0)
        Me.tbrUrl.Name = "tbrUrl"
        Me.tbrUrl.Size = New System.Drawing.Size(613, 24)
        Me.tbrUrl.TabIndex = 1
        Me.tbrUrl.Text = "ToolBar1"
        Me.tbrUrl.Visible = False
        '
        'cboUrl
        '
        Me.cboUrl.ControlHeight = 21
        Me.cboUrl.MinimumControlWidth = 250
        Me.cboUrl.Stretch = True
        Me.cboUrl.Text = "Url:"
        '
        'HelpBrowser
        '
        Me.Controls.Add(Me.wbrHelpBrowser)
        Me.Controls.Add(Me.tbrUrl)
        Me.DoubleBuffered = True
        Me.Name = "HelpBrowser"
        Me.Size = New System.Drawing.Size(613, 295)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents tbrUrl As TD.SandBar.ToolBar
    Friend WithEvents cboUrl As TD.SandBar.ComboBoxItem
    Private WithEvents wbrHelpBrowser As Madisoft.Controls.WebBrowser

End Class
End Namespace
