Imports System.ComponentModel
Imports System.Resources

Imports TD.SandBar
Imports TD.SandDock

Imports ProjectStudio.Classes
Imports ProjectStudio.Classes.Ide
Imports ProjectStudio.Classes.Utility
Imports ProjectStudio.Gui.Controls
Imports ProjectStudio.Gui.Documents

Partial Public Class Ide
    Inherits Form

#Region " Windows Form Designer generated code "

#End Region

End Class
