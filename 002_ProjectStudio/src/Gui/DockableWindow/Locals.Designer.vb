Namespace Gui.DockableWindow
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Locals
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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Locals))
        Me.tvwLocals = New System.Windows.Forms.TreeView
        Me.imgTypes = New System.Windows.Forms.ImageList(Me.components)
        Me.SuspendLayout()
        '
        'tvwLocals
        '
        Me.tvwLocals.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.tvwLocals.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tvwLocals.FullRowSelect = True
        Me.tvwLocals.HideSelection = False
        Me.tvwLocals.ImageIndex = 0
        Me.tvwLocals.ImageList = Me.imgTypes
        Me.tvwLocals.Location = New System.Drawing.Point(0, 0)
        Me.tvwLocals.Name = "tvwLocals"
        Me.tvwLocals.SelectedImageIndex = 0
        Me.tvwLocals.ShowNodeToolTips = True
        Me.tvwLocals.Size = New System.Drawing.Size(352, 337)
        Me.tvwLocals.TabIndex = 0
        '
        'imgTypes
        '
        Me.imgTypes.ImageStream = CType(resources.GetObject("imgTypes.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imgTypes.TransparentColor = System.Drawing.Color.Transparent
        Me.imgTypes.Images.SetKeyName(0, "None.png")
        Me.imgTypes.Images.SetKeyName(1, "FunctionSub.png")
        Me.imgTypes.Images.SetKeyName(2, "Type.png")
        Me.imgTypes.Images.SetKeyName(3, "TypeProtected.png")
        Me.imgTypes.Images.SetKeyName(4, "Field.png")
        Me.imgTypes.Images.SetKeyName(5, "FieldProtected.png")
        Me.imgTypes.Images.SetKeyName(6, "Property.png")
        Me.imgTypes.Images.SetKeyName(7, "StartWithoutDebugging.gif")
        '
        'Locals
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.tvwLocals)
        Me.DoubleBuffered = True
        Me.Name = "LocalsTree"
        Me.Size = New System.Drawing.Size(352, 337)
        Me.ResumeLayout(False)

    End Sub
    Private WithEvents tvwLocals As System.Windows.Forms.TreeView
    Friend WithEvents imgTypes As System.Windows.Forms.ImageList

End Class
End Namespace
