Namespace Gui.TabbedDocument
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class WebBrowser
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
        Me.wbrWebBrowser = New Madisoft.Controls.WebBrowser()
        Me.tbrUrl = New TD.SandBar.ToolBar()
        Me.cboUrl = New TD.SandBar.ComboBoxItem()
        Me.bkgLoader = New System.ComponentModel.BackgroundWorker()
        Me.SuspendLayout()
        '
        'wbrWebBrowser
        '
        Me.wbrWebBrowser.AllowWebBrowserDrop = False
        Me.wbrWebBrowser.CausesValidation = False
        Me.wbrWebBrowser.Dock = System.Windows.Forms.DockStyle.Fill
        Me.wbrWebBrowser.Location = New System.Drawing.Point(0, 24)
        Me.wbrWebBrowser.MinimumSize = New System.Drawing.Size(20, 20)
        Me.wbrWebBrowser.Name = "wbrWebBrowser"
        Me.wbrWebBrowser.ScriptErrorsSuppressed = True
        Me.wbrWebBrowser.Size = New System.Drawing.Size(613, 271)
        Me.wbrWebBrowser.TabIndex = 0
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
        '
        'cboUrl
        '
        Me.cboUrl.ControlHeight = 21
        Me.cboUrl.MinimumControlWidth = 250
        Me.cboUrl.Stretch = True
        Me.cboUrl.Text = "Url:"
        '
        'WebBrowser
        '
        Me.Controls.Add(Me.wbrWebBrowser)
        Me.Controls.Add(Me.tbrUrl)
        Me.DoubleBuffered = True
        Me.Name = "WebBrowser"
        Me.Size = New System.Drawing.Size(613, 295)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents tbrUrl As TD.SandBar.ToolBar
    Friend WithEvents cboUrl As TD.SandBar.ComboBoxItem
    Private WithEvents wbrWebBrowser As Madisoft.Controls.WebBrowser
    Friend WithEvents bkgLoader As System.ComponentModel.BackgroundWorker

End Class
End Namespace
