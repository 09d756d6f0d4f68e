Imports ProjectStudio.Framework
Imports Xunit

''' <summary>
''' J01, J31, J32: the start sequence, the licence check and the settings file.
''' </summary>
Public Class StartAndSettingsTests

    <Fact>
    Public Sub StartLoadsThePlugInsAndOpensTheMainWindowWithTheStartPage()
        Dim ide = Program.Ide()
        Assert.Contains(PlugIns.Collection.Cast(Of Collections.PlugIn), Function(p) p.ClassName = "PlugIns.BlitzBasicPlugIn")
        Assert.True(OnUi(Function() ide.Visible))
        Assert.Contains(OnUi(Function() Environment.DockingManager.Documents.Select(Function(d) d.Text).ToList()), Function(t) t.Contains("Start Page"))
    End Sub

    <Fact>
    Public Sub NoLicenceKeyRunsAsExpress()
        Licence.Initialise()
        Assert.Equal(Licence.EnvironmentTypes.Express, Licence.EnvironmentType)
    End Sub

End Class
