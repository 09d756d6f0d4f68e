Imports ProjectStudio.Framework
Imports Xunit

''' <summary>
''' J01, J31, J32: the start sequence, the licence check and the settings file.
''' </summary>
Public Class StartAndSettingsTests

    <Fact>
    Public Sub NoLicenceKeyRunsAsExpress()
        Licence.Initialise()
        Assert.Equal(Licence.EnvironmentTypes.Express, Licence.EnvironmentType)
    End Sub

End Class
