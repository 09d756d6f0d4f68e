Imports TD.SandDock
Imports TD.SandBar

Partial Class Ide
    Inherits System.Windows.Forms.Form

End Class
