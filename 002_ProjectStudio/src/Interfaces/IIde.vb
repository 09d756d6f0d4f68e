' Gives components access to the main window. It exposes the active SandDock control, a Refresh
' call, a switch for the project menu and a write-only status bar switch. It also exposes the
' status bar's information, icon, line, column, character and progress items, and the form, a
' Locked flag and the cursor, all read-write.
Imports TD.SandDock


Namespace Interfaces
    Public Interface IIde

        Property ActiveDockControl() As DockControl
        Sub Refresh()
        Sub EnableProjectMenu(ByVal enabled As Boolean)
        WriteOnly Property ShowStatusBar() As Boolean
        ReadOnly Property StatusBarInformation() As System.Windows.Forms.ToolStripStatusLabel
        ReadOnly Property StatusBarIcon() As System.Windows.Forms.ToolStripStatusLabel
        ReadOnly Property StatusBarLine() As System.Windows.Forms.ToolStripStatusLabel
        ReadOnly Property StatusBarColumn() As System.Windows.Forms.ToolStripStatusLabel
        ReadOnly Property StatusBarChar() As System.Windows.Forms.ToolStripStatusLabel
        ReadOnly Property StatusBarProgress() As System.Windows.Forms.ToolStripProgressBar
        Property IdeForm() As System.Windows.Forms.Form
        Property Locked() As Boolean
        Property Cursor() As System.Windows.Forms.Cursor

    End Interface
End Namespace
