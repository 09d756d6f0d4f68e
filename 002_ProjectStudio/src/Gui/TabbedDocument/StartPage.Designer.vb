Namespace Gui.TabbedDocument
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class StartPage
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
        Me.wbrStartPage = New Madisoft.Controls.WebBrowser
        Me.bkgLoader = New System.ComponentModel.BackgroundWorker
        Me.bkgRSSLoader = New System.ComponentModel.BackgroundWorker
        Me.SuspendLayout()
        '
        'wbrStartPage
        '
        Me.wbrStartPage.AllowWebBrowserDrop = False
        Me.wbrStartPage.Dock = System.Windows.Forms.DockStyle.Fill
        Me.wbrStartPage.IsWebBrowserContextMenuEnabled = False
        Me.wbrStartPage.Location = New System.Drawing.Point(0, 0)
        Me.wbrStartPage.MinimumSize = New System.Drawing.Size(20, 20)
        Me.wbrStartPage.Name = "wbrStartPage"
        Me.wbrStartPage.Size = New System.Drawing.Size(395, 159)
        Me.wbrStartPage.TabIndex = 0
        Me.wbrStartPage.WebBrowserShortcutsEnabled = False
        '
        'bkgLoader
        '
        '
        'bkgRSSLoader
        '
        '
        'StartPage
        '
        Me.Controls.Add(Me.wbrStartPage)
        Me.DoubleBuffered = True
        Me.Name = "StartPage"
        Me.Size = New System.Drawing.Size(395, 159)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents wbrStartPage As Madisoft.Controls.WebBrowser
    Friend WithEvents bkgLoader As System.ComponentModel.BackgroundWorker
    Friend WithEvents bkgRSSLoader As System.ComponentModel.BackgroundWorker

End Class
End Namespace
