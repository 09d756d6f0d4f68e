Imports ProjectStudio.Gui.Controls

''' <summary>
''' The general plug-in that the framework loads from PlugIns.General.dll: the common option
''' pages, the languages of Modules.Languages and their item templates. Its option pages write to
''' ProjectStudio.Framework.Settings, which the framework saves, so it keeps no settings of its own.
''' </summary>
Public Class GeneralPlugIn
    Inherits PlugInBase

    ''' <summary>
    ''' The first priority, so its option sections and templates come before any other plug-in's.
    ''' </summary>
    Public Sub New()
        MyBase.New("General", "Project Studio General Plug-in ", "The environment, project and language options, and the Visual Basic.Net, C#, C, C++, Lua, XML, INI and text languages.", 1)
    End Sub

End Class

Partial Class PlugInOptions

    Private Shared Function NewPages() As UserOptions()
        Return New UserOptions() { _
            New Gui.Options.Environment, New Gui.Options.Documents, New Gui.Options.ProjectSolutions, _
            New Gui.Options.Editor, New Gui.Options.Tabs, New Gui.Options.FontsAndColors, _
            New Gui.Options.FileExtension, New Gui.Options.ImportAndExport, New Gui.Options.Languages, _
            New Gui.Options.TaskList, New Gui.Options.Startup, New Gui.Options.WebBrowser}
    End Function

End Class
