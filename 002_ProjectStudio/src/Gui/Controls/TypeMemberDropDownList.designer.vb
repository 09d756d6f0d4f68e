Namespace Gui.Controls
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TypeMemberDropDownList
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
        Me.components = New System.ComponentModel.Container
        Me.cboMemberList = New ProjectStudio.Gui.Controls.ImageComboBox
        Me.cboTypeList = New ProjectStudio.Gui.Controls.ImageComboBox
        Me.SuspendLayout()
        '
        'cboMemberList
        '
        Me.cboMemberList.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cboMemberList.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboMemberList.FormattingEnabled = True
        Me.cboMemberList.Location = New System.Drawing.Point(130, 3)
        Me.cboMemberList.MaxDropDownItems = 30
        Me.cboMemberList.Name = "cboMemberList"
        Me.cboMemberList.Size = New System.Drawing.Size(121, 21)
        Me.cboMemberList.Sorted = True
        Me.cboMemberList.TabIndex = 1
        '
        'cboTypeList
        '
        Me.cboTypeList.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cboTypeList.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTypeList.FormattingEnabled = True
        Me.cboTypeList.Location = New System.Drawing.Point(3, 3)
        Me.cboTypeList.MaxDropDownItems = 30
        Me.cboTypeList.Name = "cboTypeList"
        Me.cboTypeList.Size = New System.Drawing.Size(121, 21)
        Me.cboTypeList.Sorted = True
        Me.cboTypeList.TabIndex = 0
        '
        'TypeMemberDropDownList
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.cboMemberList)
        Me.Controls.Add(Me.cboTypeList)
        Me.Name = "TypeMemberDropDownList"
        Me.Size = New System.Drawing.Size(255, 30)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents cboTypeList As ProjectStudio.Gui.Controls.ImageComboBox
    Friend WithEvents cboMemberList As ProjectStudio.Gui.Controls.ImageComboBox

End Class
End Namespace
