Namespace Gui.Forms
Public Class Save

#Region "Constructors"

#Region "New"

    ''' <summary>
    ''' Each button returns its own DialogResult of Yes, No or Cancel. The list is display only,
    ''' because its selection mode is None.
    ''' </summary>
    Public Sub New(ByVal saveFiles As ProjectStudio.Collections.SaveFileCollection)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        InitialiseForm(saveFiles)

    End Sub

#End Region

#End Region

#Region "Private Methods"

#Region "Initialise Form"

    Private Sub InitialiseForm(ByVal saveFiles As ProjectStudio.Collections.SaveFileCollection)

        ''''''''''''''''''''''''''''''''''''''''
        'Set the font for the form
        ''''''''''''''''''''''''''''''''''''''''
        Dim font As Drawing.Font = ProjectStudio.Framework.Functions.GetSystemFont(False)
        Me.Font = font

        ''''''''''''''''''''''''''''''''''''''''
        'Add in the titles
        ''''''''''''''''''''''''''''''''''''''''
        For i As Integer = 0 To saveFiles.Count - 1

            With Me.lstItems

                .Items.Add(saveFiles.Item(i).Title)

            End With

        Next

    End Sub

#End Region

#End Region

End Class
End Namespace
