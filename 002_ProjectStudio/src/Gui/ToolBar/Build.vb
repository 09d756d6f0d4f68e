' Provides the Build toolbar, which has build-application, build-solution and cancel buttons and
' is registered with the shared ToolBars collection when constructed. Which buttons show depends
' on the licence edition, set through SetLicenceItems. Refresh re-evaluates enabled states and
' tool tips from the compile state and the current editor or Solution Explorer selection. Button
' clicks are forwarded to the shared Buttons handlers.
Imports TD.SandBar
Imports ProjectStudio.Framework

Namespace Gui.ToolBar
Public Class Build
    Inherits ProjectStudio.Gui.Controls.IdeToolBar

#Region " Constructor "

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        InitialiseForm()

    End Sub

#End Region

#Region " Initialisation "

    Private Sub InitialiseForm()

        ' Fixes the toolbar's dock line and offset within the toolbar area.
        tbrBuild.DockLine = 1
        tbrBuild.DockOffset = 2

        ' Registers the toolbar with the shared collection, then applies licence-based visibility.
        ToolBars.Items.Add(Me)
        SetLicenceItems()

    End Sub

#End Region

#Region " Properties "

    ''' <summary>
    ''' Shadows the inherited Enabled so enabling applies to the inner toolbar rather than the host
    ''' control.
    ''' </summary>
    Public Shadows Property Enabled() As Boolean
        Get
            Return tbrBuild.Enabled
        End Get
        Set(ByVal value As Boolean)
            tbrBuild.Enabled = value
        End Set
    End Property

    Public ReadOnly Property ToolBar() As TD.SandBar.ToolBar
        Get
            Return tbrBuild
        End Get
    End Property

    ''' <summary>
    ''' Display and ToolBarName forward to the inner toolbar's visibility and text.
    ''' </summary>
    Public Overrides Property Display() As Boolean
        Get
            Return tbrBuild.Visible
        End Get
        Set(ByVal value As Boolean)
            tbrBuild.Visible = value
        End Set
    End Property

    Public Overrides Property ToolBarName() As String
        Get
            Return tbrBuild.Text
        End Get
        Set(ByVal value As String)
            tbrBuild.Text = value
        End Set
    End Property

#End Region

#Region " Licence Methods "

    Public Overrides Sub SetLicenceItems()

        ' Express hides Build Solution and Professional shows it; any other edition leaves its
        ' visibility unchanged.
        Select Case Licence.EnvironmentType
            Case Licence.EnvironmentTypes.Express
                btiBuildSolution.Visible = False
            Case Licence.EnvironmentTypes.Professional
                btiBuildSolution.Visible = True
            Case Else
                'do nothing
        End Select

    End Sub

#End Region

#Region " Public Methods "

    Public Overrides Sub Refresh()

        Dim solution As Boolean = CompileAndDebug.CanBuildSolution()
        Dim application As Boolean = CompileAndDebug.CanBuildApplication()
        Dim project As Collections.Project = Nothing
        Dim projectName As String

        ' Tool tips are reset to plain text on every call, so a file or project name from an
        ' earlier refresh does not linger.
        btiBuildSolution.ToolTipText = "Build Solution"
        btiBuildSolution.Enabled = solution

        btiBuildApplication.ToolTipText = "Build Application"

        Select Case Licence.EnvironmentType

            Case Licence.EnvironmentTypes.Express
                ' In Express the tip names the active editor's file, e.g. "Build Form1"; without
                ' an editor it stays "Build Application".
                If TabbedDocuments.IsActiveEditor() Then
                    Dim p As String = TabbedDocuments.ActiveEditor().File.Name
                    btiBuildApplication.ToolTipText = "Build " & p
                End If
                btiBuildApplication.Enabled = application

            Case Licence.EnvironmentTypes.Professional
                ' In Professional the project comes from the Solution Explorer's current node, and
                ' without one the button is disabled even when building is possible; other
                ' editions leave its enabled state as it was.
                If DockableWindows.SolutionExplorer() IsNot Nothing Then
                    project = DockableWindows.SolutionExplorer().GetProjectFromNode()
                End If
                If project IsNot Nothing Then
                    projectName = project.Properties.Name
                    btiBuildApplication.ToolTipText = "Build " & projectName
                End If
                btiBuildApplication.Enabled = application And (project IsNot Nothing)

        End Select

        ' Cancel is available only while a compile is running.
        btiCancel.Enabled = CompileAndDebug.IsCompiling

    End Sub

#End Region

#Region " Button Events "

    Private Sub btiBuildApplication_Activate(ByVal sender As Object, ByVal e As System.EventArgs) Handles btiBuildApplication.Activate

        Buttons.BuildApplication()

    End Sub

    Private Sub btiBuildSolution_Activate(ByVal sender As Object, ByVal e As System.EventArgs) Handles btiBuildSolution.Activate

        Buttons.BuildSolution()

    End Sub

    Private Sub btiCancel_Activate(ByVal sender As Object, ByVal e As System.EventArgs) Handles btiCancel.Activate

        Buttons.BuildCancel()

    End Sub

#End Region

End Class
End Namespace
