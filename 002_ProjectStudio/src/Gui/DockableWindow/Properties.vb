' Hosts a property grid in a docked window, below a combo panel and a toolbar, and keeps the grid
' sized to the remaining area whenever the window resizes. Two toolbar buttons work as an
' exclusive pair that switches the grid between alphabetical and categorised sorting, starting on
' alphabetical.
Namespace Gui.DockableWindow
Public Class Properties
    Public Sub New()
        MyBase.New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        InitialiseForm()
    End Sub

    Private Sub InitialiseForm()
        Me.Dock = DockStyle.Fill

        ' Set font
        Me.Font = Framework.Functions.GetSystemFont(False)

        ' Set toolbar render
        Framework.Environment.SetToolBarRender(tbrProperties)

        ' Add to render list
        Framework.Environment.RenderItems.Add(tbrProperties)

        ' Make sure the property grid is sorting alphabetically, and the alphabetical button is checked
        prgPropertyGrid.PropertySort = PropertySort.Alphabetical
        btiAlphabetical.Checked = True
    End Sub

    Private Sub Properties_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        ' The grid starts below the stacked combo panel and toolbar and overhangs each edge by one
        ' pixel; for example, Width 200, Height 300 and TopHeight 50 give location (-1, 49) and
        ' size 202 by 252.
        Dim TopHeight As Integer = pnlCombo.Height + tbrProperties.Height
        With prgPropertyGrid
            ' Set Location
            .Location = New Point(-1, TopHeight - 1)

            ' Set Size
            .Size = New Size(Width + 2, Height - TopHeight + 2)
        End With
    End Sub

    Private ReadOnly Property ParentDockControl() As TD.SandDock.DockControl
        Get
            ' Returns Nothing when there is no parent, and CType throws InvalidCastException if
            ' the parent is not a DockControl.
            Return CType(Parent, TD.SandDock.DockControl)
        End Get
    End Property

    Public ReadOnly Property PropertyGrid() As PropertyGrid
        Get
            Return prgPropertyGrid
        End Get
    End Property

    Private Sub btiCategorised_Activate(ByVal sender As Object, ByVal e As System.EventArgs) Handles btiCategorised.Activate
        ' Activating the button that is already checked does nothing, so exactly one of the pair
        ' stays checked.
        If btiCategorised.Checked = False Then
            prgPropertyGrid.PropertySort = PropertySort.CategorizedAlphabetical
            btiCategorised.Checked = True
            btiAlphabetical.Checked = False
        End If
    End Sub

    Private Sub btiAlphabetical_Activate(ByVal sender As Object, ByVal e As System.EventArgs) Handles btiAlphabetical.Activate
        If btiAlphabetical.Checked = False Then
            prgPropertyGrid.PropertySort = PropertySort.Alphabetical
            btiAlphabetical.Checked = True
            btiCategorised.Checked = False
        End If
    End Sub

    Private Sub btiProperties_Activate(ByVal sender As Object, ByVal e As System.EventArgs) Handles btiProperties.Activate
    End Sub
End Class
End Namespace
