Namespace Gui.Forms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Options
  Inherits System.Windows.Forms.Form

  'Form overrides dispose to clean up the component list.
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
    Me.btnCancel = New System.Windows.Forms.Button
    Me.btnOK = New System.Windows.Forms.Button
    Me.tvwOptions = New System.Windows.Forms.TreeView
    Me.lblLine = New System.Windows.Forms.Label
    Me.pnlComponent = New System.Windows.Forms.Panel
    Me.SuspendLayout()
    '
    'btnCancel
    '
    Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.btnCancel.Location = New System.Drawing.Point(595, 365)
    Me.btnCancel.Name = "btnCancel"
    Me.btnCancel.Size = New System.Drawing.Size(75, 23)
    Me.btnCancel.TabIndex = 4
    Me.btnCancel.Text = "Cancel"
    Me.btnCancel.UseVisualStyleBackColor = True
    '
    'btnOK
    '
    Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.btnOK.Location = New System.Drawing.Point(514, 365)
    Me.btnOK.Name = "btnOK"
    Me.btnOK.Size = New System.Drawing.Size(75, 23)
    Me.btnOK.TabIndex = 5
    Me.btnOK.Text = "OK"
    Me.btnOK.UseVisualStyleBackColor = True
    '
    'tvwOptions
    '
    Me.tvwOptions.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
    Me.tvwOptions.HideSelection = False
    Me.tvwOptions.Location = New System.Drawing.Point(8, 8)
    Me.tvwOptions.Name = "tvwOptions"
    Me.tvwOptions.Size = New System.Drawing.Size(204, 350)
    Me.tvwOptions.TabIndex = 6
    '
    'lblLine
    '
    Me.lblLine.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
    Me.lblLine.Location = New System.Drawing.Point(220, 300)
    Me.lblLine.Name = "lblLine"
    Me.lblLine.Size = New System.Drawing.Size(406, 2)
    Me.lblLine.TabIndex = 11
    Me.lblLine.Visible = False
    '
    'pnlComponent
    '
    Me.pnlComponent.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                Or System.Windows.Forms.AnchorStyles.Left) _
                Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.pnlComponent.Location = New System.Drawing.Point(220, 8)
    Me.pnlComponent.Name = "pnlComponent"
    Me.pnlComponent.Size = New System.Drawing.Size(450, 350)
    Me.pnlComponent.TabIndex = 12
    '
    'Options
    '
    Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.ClientSize = New System.Drawing.Size(680, 395)
    Me.Controls.Add(Me.pnlComponent)
    Me.Controls.Add(Me.lblLine)
    Me.Controls.Add(Me.tvwOptions)
    Me.Controls.Add(Me.btnOK)
    Me.Controls.Add(Me.btnCancel)
    Me.DoubleBuffered = True
    Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
    Me.MaximizeBox = False
    Me.MinimizeBox = False
    Me.Name = "Options"
    Me.ShowInTaskbar = False
    Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
    Me.Text = "Options"
    Me.ResumeLayout(False)

  End Sub
  Friend WithEvents btnCancel As System.Windows.Forms.Button
  Friend WithEvents btnOK As System.Windows.Forms.Button
  Friend WithEvents tvwOptions As System.Windows.Forms.TreeView
  Friend WithEvents lblLine As System.Windows.Forms.Label
  Friend WithEvents pnlComponent As System.Windows.Forms.Panel
End Class
End Namespace
