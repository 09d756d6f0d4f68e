Namespace Gui.Forms
Public Class About

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        InitialiseForm()

    End Sub

    Private Sub InitialiseForm()

        ' Set standard font
        Dim fntForm As Font = Framework.Functions.GetSystemFont(False)
        ' Labels with a designer-set bold font keep it; other controls inherit this one.
        Me.Font = fntForm

        ' Set form title
        Me.Text = "About " & Framework.Product.Name

        ' Program versions
        Me.lblProgramVersion.Text = "Version " & My.Application.Info.Version.ToString
        Me.lblProgramCopyright.Text = My.Application.Info.Copyright
        Me.lblProgramLicence.Text = Framework.Licence.LicenceKey()

        ' Add the background graphic to the form
        Me.BackgroundImage = Me.picBackgroundExpress.Image


        ' Set licence information
        Me.lblLicenceName.Text = Framework.Licence.Username
        Me.lblLicenceOrganisation.Text = Framework.Licence.Organisation

        For Each aplgPlugIn As Collections.PlugIn In Framework.PlugIns.Collection
            ' One row per plug-in: summary, then licence key; none leaves the list empty.
            Me.lstInstalledPlugins.Items.Add(String.Format("{0}, {1}", aplgPlugIn.Assembly.Summary, aplgPlugIn.Assembly.Licence.LicenceKey()))
        Next

    End Sub

    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click

        Me.Close()

    End Sub

End Class
End Namespace
