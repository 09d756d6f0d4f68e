Namespace Gui.Options
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class WebBrowser
    Inherits ProjectStudio.Gui.Controls.UserOptions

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
        Me.gpbWebBrowser = New System.Windows.Forms.GroupBox
        Me.lblExplorerOptionsNote = New System.Windows.Forms.Label
        Me.btnInternetExplorerOptions = New System.Windows.Forms.Button
        Me.txtHomePage = New System.Windows.Forms.TextBox
        Me.lblHomePage = New System.Windows.Forms.Label
        Me.lblWebBrowserDescription = New System.Windows.Forms.Label
        Me.gpbWebBrowser.SuspendLayout()
        Me.SuspendLayout()
        '
        'gpbWebBrowser
        '
        Me.gpbWebBrowser.Controls.Add(Me.lblWebBrowserDescription)
        Me.gpbWebBrowser.Controls.Add(Me.lblExplorerOptionsNote)
        Me.gpbWebBrowser.Controls.Add(Me.btnInternetExplorerOptions)
        Me.gpbWebBrowser.Controls.Add(Me.txtHomePage)
        Me.gpbWebBrowser.Controls.Add(Me.lblHomePage)
        Me.gpbWebBrowser.Location = New System.Drawing.Point(3, 3)
        Me.gpbWebBrowser.Name = "gpbWebBrowser"
        Me.gpbWebBrowser.Padding = New System.Windows.Forms.Padding(9)
        Me.gpbWebBrowser.Size = New System.Drawing.Size(444, 344)
        Me.gpbWebBrowser.TabIndex = 0
        Me.gpbWebBrowser.TabStop = False
        Me.gpbWebBrowser.Text = "Web Browser"
        '
        'lblExplorerOptionsNote
        '
        Me.lblExplorerOptionsNote.Location = New System.Drawing.Point(12, 129)
        Me.lblExplorerOptionsNote.Name = "lblExplorerOptionsNote"
        Me.lblExplorerOptionsNote.Size = New System.Drawing.Size(420, 30)
        Me.lblExplorerOptionsNote.TabIndex = 3
        Me.lblExplorerOptionsNote.Text = "Note: Except for the home page setting, all changes made to Internet Explorer op" & _
            "tions will affect both Internet Explorer and the internal web browser."
        '
        'btnInternetExplorerOptions
        '
        Me.btnInternetExplorerOptions.Location = New System.Drawing.Point(15, 103)
        Me.btnInternetExplorerOptions.Name = "btnInternetExplorerOptions"
        Me.btnInternetExplorerOptions.Size = New System.Drawing.Size(190, 23)
        Me.btnInternetExplorerOptions.TabIndex = 2
        Me.btnInternetExplorerOptions.Text = "Internet Explorer Options"
        Me.btnInternetExplorerOptions.UseVisualStyleBackColor = True
        '
        'txtHomePage
        '
        Me.txtHomePage.Location = New System.Drawing.Point(15, 77)
        Me.txtHomePage.MaxLength = 1024
        Me.txtHomePage.Name = "txtHomePage"
        Me.txtHomePage.Size = New System.Drawing.Size(417, 20)
        Me.txtHomePage.TabIndex = 1
        '
        'lblHomePage
        '
        Me.lblHomePage.AutoSize = True
        Me.lblHomePage.Location = New System.Drawing.Point(12, 61)
        Me.lblHomePage.Name = "lblHomePage"
        Me.lblHomePage.Size = New System.Drawing.Size(65, 13)
        Me.lblHomePage.TabIndex = 0
        Me.lblHomePage.Text = "Home page:"
        '
        'lblWebBrowserDescription
        '
        Me.lblWebBrowserDescription.Location = New System.Drawing.Point(12, 22)
        Me.lblWebBrowserDescription.Name = "lblWebBrowserDescription"
        Me.lblWebBrowserDescription.Size = New System.Drawing.Size(420, 30)
        Me.lblWebBrowserDescription.TabIndex = 18
        Me.lblWebBrowserDescription.Text = "Set the home page when opening the Web Browser in Project Studio."
        '
        'WebBrowser
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.gpbWebBrowser)
        Me.MaximumSize = New System.Drawing.Size(450, 350)
        Me.MinimumSize = New System.Drawing.Size(450, 350)
        Me.Name = "WebBrowser"
        Me.Size = New System.Drawing.Size(450, 350)
        Me.gpbWebBrowser.ResumeLayout(False)
        Me.gpbWebBrowser.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents gpbWebBrowser As System.Windows.Forms.GroupBox
    Friend WithEvents lblExplorerOptionsNote As System.Windows.Forms.Label
    Friend WithEvents btnInternetExplorerOptions As System.Windows.Forms.Button
    Friend WithEvents txtHomePage As System.Windows.Forms.TextBox
    Friend WithEvents lblHomePage As System.Windows.Forms.Label
    Friend WithEvents lblWebBrowserDescription As System.Windows.Forms.Label
End Class
End Namespace
