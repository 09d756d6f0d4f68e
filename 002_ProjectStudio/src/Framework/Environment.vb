' Keeps the IDE's shell objects (main form, docking manager, toolbar manager, status bar, active
' dock control) and its appearance and list settings in shared fields, so any part of the program
' can read them without an instance. The form, managers and status bar must be assigned before the
' status, layout and Render members are used, since those members dereference the fields directly.
' Appearance setters only store values; Render applies them by walking RenderItems and styling
' each SandDock manager, SandBar manager and toolbar with the chosen renderer and colour scheme,
' then refreshes the form. Layout strings are kept per licence edition and are either restored
' through Render(True) or replaced by built-in defaults in ResetWindowsLayout.
Imports System
Imports System.Drawing
Imports System.Windows.Forms
Imports TD.SandBar
Imports TD.SandDock

Imports ProjectStudio.Utility
Imports ProjectStudio.ApplicationStartup
Imports ProjectStudio.Collections

Namespace Framework

  ''' <summary>
  ''' Class that represents the applications environment
  ''' </summary>
  Public NotInheritable Class Environment

    Private Sub New()
    End Sub


    ' Enumerations for Renderer and Colour Scheme
    ' Note: All toolbars are instances of TD.SandBar.Toolbar
    '       All dockcontrols are instances of TD.SandDock.DockControl
    '       Containers are instances of TD.SandDock.SandDockManager

    Public Enum RendererTypes
      ''' <summary>
      ''' Each value picks a matching renderer family in SetSandDockManager, SetSandBarManagerRender
      ''' and SetToolBarRender; for SandBar, Everett uses the Office2002 renderer.
      ''' </summary>
      Everett
      Office2003
      Whidbey
    End Enum

    ''' <summary>
    ''' These values are assigned to the SandDock and SandBar renderers' ColorScheme, and that
    ''' conversion goes by numeric value, so the member order here has to line up with theirs.
    ''' </summary>
    Public Enum WindowsColorSchemeTypes
      Automatic
      Standard
      LunaBlue
      LunaOlive
      LunaSilver
    End Enum


    ' --------------
    ' - Properties -
    ' --------------

    Private Shared _ideForm As Form
    Public Shared Property IdeForm() As Form
      Get
        Return _ideForm
      End Get
      Set(ByVal value As Form)
        _ideForm = value
      End Set
    End Property

    Private Shared _dockingManager As TD.SandDock.SandDockManager
    Public Shared Property DockingManager() As TD.SandDock.SandDockManager
      Get
        Return _dockingManager
      End Get
      Set(ByVal value As TD.SandDock.SandDockManager)
        _dockingManager = value
      End Set
    End Property

    Private Shared _toolBarManager As TD.SandBar.SandBarManager
    Public Shared Property ToolBarManager() As TD.SandBar.SandBarManager
      Get
        Return _toolBarManager
      End Get
      Set(ByVal value As TD.SandBar.SandBarManager)
        _toolBarManager = value
      End Set
    End Property

    Private Shared _statusBar As StatusStrip
    Public Shared Property StatusBar() As System.Windows.Forms.StatusStrip
      Get
        Return _statusBar
      End Get
      Set(ByVal value As System.Windows.Forms.StatusStrip)
        _statusBar = value
      End Set
    End Property

    ''' <summary>
    ''' DockableWindows reads this to decide whether a tool window or a tabbed document is active;
    ''' this class only stores the value and does not track focus itself.
    ''' </summary>
    Private Shared _activeDockControl As DockControl
    Public Shared Property ActiveDockControl() As DockControl
      Get
        Return _activeDockControl
      End Get
      Set(ByVal value As DockControl)
        _activeDockControl = value
      End Set
    End Property

    Private Shared _locked As Boolean
    Public Shared Property Locked() As Boolean
      Get
        Return _locked
      End Get
      Set(ByVal value As Boolean)
        ' Setting the lock also refreshes the Find and Replace window's buttons, so the docking
        ' manager and that window must exist before Locked is assigned.
        _locked = value

        DockableWindows.FindAndReplace().SetButtonStatus()
      End Set
    End Property

    ''' <summary>
    ''' Reads and writes the main form's cursor directly, so IdeForm must be set first.
    ''' </summary>
    Public Shared Property Cursor() As Cursor
      Get
        Return _ideForm.Cursor
      End Get
      Set(ByVal value As Cursor)
        _ideForm.Cursor = value
      End Set
    End Property


    ' ------------------------------------------
    ' - Recent projects and files Collections  -
    ' Older Projects- Project Startup Dialog   -
    ' Recent Files- File->Recent Files         -
    ' Recent Projects- File->Recent Projects   -
    ' ------------------------------------------

    Private Shared _recentFilesList As New RecentCollection(6)
    ''' <summary>
    ''' Each recent list starts with room for 6 entries.
    ''' </summary>
    Private Shared _recentProjectsList As New RecentCollection(6)
    Private Shared _recentProjectsLocationList As New RecentCollection(6)

    Public Shared ReadOnly Property RecentFilesList() As RecentCollection
      Get
        Return _recentFilesList
      End Get
    End Property

    Public Shared ReadOnly Property RecentProjectsList() As RecentCollection
      Get
        Return _recentProjectsList
      End Get
    End Property

    Public Shared ReadOnly Property RecentProjectsLocationList() As RecentCollection
      Get
        Return _recentProjectsLocationList
      End Get
    End Property


    ' ------------------------
    ' - Windows list options -
    ' ------------------------
    Private Shared _windowMenuItemsCount As Integer = 10
    Public Shared Property WindowMenuItemsCount() As Integer
      Get
        Return _windowMenuItemsCount
      End Get
      Set(ByVal value As Integer)
        _windowMenuItemsCount = value
      End Set
    End Property


    ' --------------------------
    ' - Recent Items List Size -
    ' --------------------------

    Private Shared _recentItemsCount As Integer = _recentFilesList.Capacity
    ''' <summary>
    ''' The backing field is initialised from _recentFilesList.Capacity, which works because shared
    ''' initialisers run in declaration order and that list is created earlier, so it starts at 6.
    ''' Setting it resizes the recent files and recent projects lists, while the project locations
    ''' list keeps its own capacity.
    ''' </summary>
    Public Shared Property RecentItemsCount() As Integer
      Get
        Return _recentItemsCount
      End Get
      Set(ByVal value As Integer)
        _recentItemsCount = value

        _recentFilesList.Capacity = value
        _recentProjectsList.Capacity = value
      End Set
    End Property


    ' -------------------------
    ' - Windows Setup options -
    ' -------------------------
    Private Shared _resetFileAssociations As Boolean = True
    Public Shared Property ResetFileAssociations() As Boolean
      Get
        Return _resetFileAssociations
      End Get
      Set(ByVal value As Boolean)
        _resetFileAssociations = value
      End Set
    End Property

    ''' <summary>
    ''' Returns quietly while the status bar has no items; otherwise the item named
    ''' StatusInformation gets the text and Invalidate asks for a repaint.
    ''' </summary>
    Public Shared Sub StatusInformation(ByVal text As String)
      If _statusBar.Items.Count = 0 Then
        Exit Sub
      End If

      _statusBar.Items.Item("StatusInformation").Text = text
      _statusBar.Invalidate()
    End Sub

    ''' <summary>
    ''' This and the status items below are looked up by Name in the status bar's item collection,
    ''' so those items must carry exactly these names.
    ''' </summary>
    Public Shared ReadOnly Property StatusLine() As ToolStripItem
      Get
        Return _statusBar.Items.Item("StatusLine")
      End Get
    End Property

    Public Shared ReadOnly Property StatusChar() As ToolStripItem
      Get
        Return _statusBar.Items.Item("StatusChar")
      End Get
    End Property

    Public Shared ReadOnly Property StatusColumn() As ToolStripItem
      Get
        Return _statusBar.Items.Item("StatusColumn")
      End Get
    End Property

    Public Shared ReadOnly Property StatusInsOvr() As ToolStripItem
      Get
        Return _statusBar.Items.Item("StatusInsOvr")
      End Get
    End Property

    Public Shared ReadOnly Property StatusProgress() As ToolStripProgressBar
      Get
        ' CType throws InvalidCastException if the item with this name is not a progress bar.
        Return CType(_statusBar.Items.Item("StatusProgress"), ToolStripProgressBar)
      End Get
    End Property

    Public Shared ReadOnly Property StatusIcon() As ToolStripLabel
      Get
        Return CType(_statusBar.Items.Item("StatusIcon"), ToolStripLabel)
      End Get
    End Property

    ''' <summary>
    ''' Every manager or toolbar that should follow the chosen appearance has to be added here,
    ''' because Render styles only what this collection holds.
    ''' </summary>
    Private Shared _renderItems As New RenderingCollection(Of Object)
    Public Shared ReadOnly Property RenderItems() As RenderingCollection(Of Object)
      Get
        Return _renderItems
      End Get
    End Property

    ''' <summary>
    ''' This and the appearance settings below only store their values; nothing changes on screen
    ''' until Render is called.
    ''' </summary>
    Private Shared _renderer As RendererTypes = RendererTypes.Whidbey
    Public Shared Property Renderer() As RendererTypes
      Get
        Return _renderer
      End Get
      Set(ByVal value As RendererTypes)
        _renderer = value
      End Set
    End Property

    Private Shared _colorTabbedDocuments As Boolean
    Public Shared Property ColorTabbedDocuments() As Boolean
      Get
        Return _colorTabbedDocuments
      End Get
      Set(ByVal value As Boolean)
        _colorTabbedDocuments = value
      End Set
    End Property

    Private Shared _colorScheme As WindowsColorSchemeTypes = WindowsColorSchemeTypes.Automatic
    Public Shared Property ColorScheme() As WindowsColorSchemeTypes
      Get
        Return _colorScheme
      End Get
      Set(ByVal value As WindowsColorSchemeTypes)
        _colorScheme = value
      End Set
    End Property

    Private Shared _showStatusBar As Boolean = True
    Public Shared Property ShowStatusBar() As Boolean
      Get
        Return _showStatusBar
      End Get
      Set(ByVal value As Boolean)
        _showStatusBar = value
      End Set
    End Property

    Private Shared _closeDocumentsViaTabs As Boolean = False
    Public Shared Property CloseDocumentsViaTabs() As Boolean
      Get
        Return _closeDocumentsViaTabs
      End Get
      Set(ByVal value As Boolean)
        _closeDocumentsViaTabs = value
      End Set
    End Property

    ''' <summary>
    ''' Holds two slots, indexes 0 and 1, one per licence edition; Render reads the slot at
    ''' CInt(Licence.EnvironmentType), so that value must be 0 or 1, or GetValue throws.
    ''' </summary>
    Private Shared _dockingLayout(1) As String
    Public Shared ReadOnly Property DockingLayout() As String()
      Get
        Return _dockingLayout
      End Get
    End Property

    ''' <summary>
    ''' The same per-edition layout slots, here for the toolbar manager.
    ''' </summary>
    Private Shared _toolbarLayout(1) As String
    Public Shared ReadOnly Property ToolBarLayout() As String()
      Get
        Return _toolbarLayout
      End Get
    End Property

    Private Shared _defaultComponent As String = Nothing
    Public Shared Property DefaultComponent() As String
      Get
        Return _defaultComponent
      End Get
      Set(ByVal value As String)
        _defaultComponent = value
      End Set
    End Property

    Public Shared Sub Render()
      Render(False)
    End Sub

    ''' <summary>
    ''' With setLayout, the stored layout for the current edition is applied first; an empty slot
    ''' (Nothing) keeps the layout that is already in place.
    ''' </summary>
    Public Shared Sub Render(ByVal setLayout As Boolean)
      If setLayout Then
        If Not _dockingLayout.GetValue(CInt(Licence.EnvironmentType)) Is Nothing Then
          _dockingManager.SetLayout(CStr(_dockingLayout.GetValue(CInt(Licence.EnvironmentType))))
        End If
        If Not _toolbarLayout.GetValue(CInt(Licence.EnvironmentType)) Is Nothing Then
          _toolBarManager.SetLayout(CStr(_toolbarLayout.GetValue(CInt(Licence.EnvironmentType))))
        End If
        ' DoEvents lets pending window messages from the layout change be handled before the
        ' renderers are reassigned below.
        System.Windows.Forms.Application.DoEvents()
      End If

      Dim t As Object
      ' Items are styled by type: SandDockManager, SandBarManager or SandBar ToolBar; any other
      ' object in the collection is skipped.
      For Each t In _renderItems
        If TypeOf t Is SandDockManager Then
          Dim sdm As SandDockManager = DirectCast(t, SandDockManager)

          If Not (sdm Is Nothing) Then
            SetSandDockManager(sdm)
          End If

        Else
          If TypeOf t Is SandBarManager Then

            Dim sbm As SandBarManager = DirectCast(t, SandBarManager)

            If Not (sbm Is Nothing) Then
              SetSandBarManagerRender(sbm)
            End If
          Else
            If TypeOf t Is TD.SandBar.ToolBar Then

              Dim tb As TD.SandBar.ToolBar = DirectCast(t, TD.SandBar.ToolBar)

              If Not (tb Is Nothing) Then
                SetToolBarRender(tb)
              End If
            End If
          End If
        End If
      Next t
      ' After the registered items, tabbed-document colouring and toolbars are refreshed, then the
      ' stored status-bar visibility and close-via-tabs settings are pushed to the live controls
      ' and the form is repainted.
      TabbedDocuments.Colorise()
      ToolBars.Refresh()

      _statusBar.Visible = _showStatusBar

      _dockingManager.IntegralClose = _closeDocumentsViaTabs

      _ideForm.Refresh()
    End Sub

    Private Shared Sub SetSandDockManager(ByVal control As SandDockManager)
      ' Everett and Office2003 share the standard docking behaviour with rubber-band hints; only
      ' Whidbey uses the Whidbey docking style with translucent-fill hints.
      Select Case _renderer
        Case RendererTypes.Everett
          control.Renderer = New TD.SandDock.Rendering.EverettRenderer()
          control.DockingManager = TD.SandDock.DockingManager.Standard
          control.DockingHints = TD.SandDock.DockingHints.RubberBand

        Case RendererTypes.Office2003
          control.Renderer = New TD.SandDock.Rendering.Office2003Renderer()
          control.DockingManager = TD.SandDock.DockingManager.Standard
          control.DockingHints = TD.SandDock.DockingHints.RubberBand

        Case RendererTypes.Whidbey
          control.Renderer = New TD.SandDock.Rendering.WhidbeyRenderer()
          control.DockingManager = TD.SandDock.DockingManager.Whidbey
          control.DockingHints = TD.SandDock.DockingHints.TranslucentFill
      End Select

      ' The colour scheme is set only when the renderer chosen above is theme-aware, so the type
      ' is checked rather than assumed.
      If TypeOf control.Renderer Is TD.SandDock.Rendering.ThemeAwareRendererBase Then
        Dim themeAware As TD.SandDock.Rendering.ThemeAwareRendererBase
        themeAware = CType(control.Renderer, TD.SandDock.Rendering.ThemeAwareRendererBase)
        themeAware.ColorScheme = _colorScheme
      End If
    End Sub

    Private Shared Sub SetSandBarManagerRender(ByVal control As SandBarManager)
      Select Case _renderer
        Case RendererTypes.Everett
          ' Everett maps to the Office2002 renderer and takes no colour scheme; the other two
          ' renderers get _colorScheme.
          Dim renderer As TD.SandBar.Office2002Renderer
          renderer = New TD.SandBar.Office2002Renderer()
          control.Renderer = renderer

        Case RendererTypes.Office2003
          Dim renderer As TD.SandBar.Office2003Renderer
          renderer = New TD.SandBar.Office2003Renderer()
          renderer.ColorScheme = _colorScheme
          control.Renderer = renderer

        Case RendererTypes.Whidbey
          Dim renderer As TD.SandBar.WhidbeyRenderer
          renderer = New TD.SandBar.WhidbeyRenderer()
          renderer.ColorScheme = _colorScheme
          control.Renderer = renderer
      End Select
    End Sub

    ''' <summary>
    ''' Public so that a single toolbar can be styled on its own; it makes the same renderer choice
    ''' as SetSandBarManagerRender.
    ''' </summary>
    Public Shared Sub SetToolBarRender(ByVal control As TD.SandBar.ToolBar)
      Select Case _renderer
        Case RendererTypes.Everett
          Dim renderer As TD.SandBar.Office2002Renderer
          renderer = New TD.SandBar.Office2002Renderer()
          control.Renderer = renderer

        Case RendererTypes.Office2003
          Dim renderer As TD.SandBar.Office2003Renderer
          renderer = New TD.SandBar.Office2003Renderer()
          renderer.ColorScheme = _colorScheme
          control.Renderer = renderer

        Case RendererTypes.Whidbey
          Dim renderer As TD.SandBar.WhidbeyRenderer
          renderer = New TD.SandBar.WhidbeyRenderer()
          renderer.ColorScheme = _colorScheme
          control.Renderer = renderer
      End Select


    End Sub

    ''' <summary>
    ''' Loads the built-in default docking layout for Express or Professional from resources; for
    ''' any other edition the docking layout is left as it is, while the toolbar layout is reset in
    ''' every case. The stored DockingLayout and ToolBarLayout slots are not changed.
    ''' </summary>
    Public Shared Sub ResetWindowsLayout()

      Select Case Licence.EnvironmentType
        Case Licence.EnvironmentTypes.Express
          _dockingManager.SetLayout(My.Resources.Layouts.DefaultDockingLayout_Express)
        Case Licence.EnvironmentTypes.Professional
          _dockingManager.SetLayout(My.Resources.Layouts.DefaultDockingLayout_Professional)
      End Select
      _toolBarManager.SetLayout(My.Resources.Layouts.DefaultToolBarLayout_All)
      System.Windows.Forms.Application.DoEvents()
    End Sub

  End Class
End Namespace
