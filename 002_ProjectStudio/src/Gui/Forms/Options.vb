' Shows a dialog whose tree of option pages is built from the XML that each enabled plug-in's
' options object supplies, with the selected page shown in a panel. On load, the current settings
' are saved, AutoSave is stopped, each plug-in's options are initialised, and the tree is built in
' plug-in priority order. Choosing a node swaps its page into the panel and records it as the
' environment's default page. OK runs the plug-ins' warning, save and update hooks before closing.
' Cancel closes and reloads the settings, and closing the form always restarts AutoSave.
Imports System.Xml
Imports System.Globalization
Imports System.Windows.Forms
Imports ProjectStudio.Collections
Imports ProjectStudio.Interfaces
Imports ProjectStudio.Framework
Imports ProjectStudio.Gui.Controls

Namespace Gui.Forms

Public Class Options


#Region " Constructors "

  Public Sub New()
    'This call is required by the Windows Form Designer.
    InitializeComponent()

    'Initialise Locals
    InitialiseForm()

  End Sub

  ''' <summary>
  ''' The chained call runs designer setup and font initialisation first. The startup page must be
  ''' set before Load, because the tree and its default node are built there.
  ''' </summary>
  Public Sub New(ByVal startupOptionComponent As OptionComponentTypes)
    MyClass.New()
    _startupOptionComponent = startupOptionComponent
  End Sub

#End Region


#Region " Private Methods "

  Private Sub InitialiseForm()
    Dim font As System.Drawing.Font

    ' Initialise the Fonts
    font = Functions.GetSystemFont(False)
    Me.Font = font
    ' Initialise the Tree Images
    InitialiseImageList()

  End Sub

  Private Sub InitialiseImageList()

    ' Builds a 32-bit, 16x16 image list and hands it to an ImageListManager configured for small
    ' icons.
    _smallImageList = New ImageList
    _smallImageList.ColorDepth = ColorDepth.Depth32Bit
    _smallImageList.ImageSize = New Drawing.Size(16, 16)
    _imageManager = New ImageListManager(_smallImageList, ProjectStudio.Gui.Controls.IconReader.IconSize.Small, True)

  End Sub

  ''' <summary>
  ''' Settings are saved before anything changes, so the reload done on cancel returns to the values
  ''' present when the dialog opened. AutoSave stays stopped until FormClosed. Plug-in options are
  ''' initialised before the tree is built because tree items take their pages from those options.
  ''' </summary>
  Private Sub Options_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
    ' Change the Cursor to Wait
    Framework.Environment.Cursor = Cursors.WaitCursor

    ' Save the Settings
    Settings.Save()

    ' Stop the AutoSave
    AutoSave.Stop()

    ' Initialise the Components
    Me.InitialiseComponents()

    ' Build the Tree
    Me.BuildOptionsTree()

    ' Change the Cursor to Default
    Framework.Environment.Cursor = Cursors.Default

  End Sub

  ''' <summary>
  ''' Detaches the current plug-in page from the panel. The page belongs to the plug-in's options
  ''' object rather than to this form.
  ''' </summary>
  Private Sub Options_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
    ' Remove all the Controls
    Me.pnlComponent.Controls.Clear()
    ' Start AutoSave
    AutoSave.Start()

  End Sub

  ''' <summary>
  ''' Disabling both buttons stops a second click from starting another save or a cancel while
  ''' SaveChanges runs. SaveChanges closes the form itself.
  ''' </summary>
  Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
    ' Disable the Buttons
    Me.btnOK.Enabled = False
    Me.btnCancel.Enabled = False
    ' Save the options
    Me.SaveChanges()

  End Sub

  Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
    Dim result As System.Windows.Forms.DialogResult

    ' The prompt only appears when at least one plug-in reports a change. Button3 (Cancel) is the
    ' default, so pressing Enter keeps the dialog open.
    If Me.IsChanged Then
      result = MessageBox.Show("You have made changes to one or more options.  Are you sure you want to exit without saving the changes?", _
        "Save Changes", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question, MessageBoxDefaultButton.Button3)

      Select Case result
        Case Windows.Forms.DialogResult.Cancel
          Exit Sub
        ' "Yes" confirms leaving without saving and falls through to CancelChanges. "No" saves
        ' instead.
        Case Windows.Forms.DialogResult.Yes
          ' Do nothing
        Case Windows.Forms.DialogResult.No
          Me.SaveChanges()
          Exit Sub
      End Select
    End If

    Me.CancelChanges()

  End Sub

  ' -------------------------------------------------------------------------
  ' --- SAVE CHANGES ROUTINES                                             ---
  ' -------------------------------------------------------------------------
  Private Sub SaveChanges()
    ' The order matters: plug-in warnings are shown before anything is saved, and settings are
    ' saved before the environment is re-rendered and the plug-ins apply their changes. DoEvents
    ' after Close lets the close messages, including FormClosed and its AutoSave restart, be
    ' processed.
    Me.Cursor = Cursors.WaitCursor
    ' Show Warning Message
    Me.ShowWarningMessages()
    ' Save the settings
    Settings.Save()
    ' Save the Environment
    Framework.Environment.Render()
    ' Update settings that may have changed
    Me.UpdateSettingsChanges()
    ' Update the Languages
    Framework.Languages.Refresh()
    ' Change the Cursor
    Me.Cursor = Cursors.Default
    ' Close the Form
    Me.Close()
    Application.DoEvents()

  End Sub

  ''' <summary>
  ''' The form closes first, so FormClosed detaches the page and restarts AutoSave before the
  ''' settings are reloaded.
  ''' </summary>
  Private Sub CancelChanges()
    ' Close the Form
    Me.Close()
    Application.DoEvents()
    'Revert settings to last saved
    Framework.Settings.Load(False) 'false: do not save versioned backup

  End Sub

  Private Sub tvwOptions_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles tvwOptions.AfterSelect
    ' Set the Options Item Routine
    SetOptionItemComponent(CType(e.Node, OptionsTreeNode))
    If e.Node.Nodes.Count > 0 And Not e.Node.IsExpanded Then
      e.Node.Expand()
    End If
  End Sub

  ' -------------------------------------------------------------------------
  ' --- OPTIONS TREE ROUTINES                                             ---
  ' -------------------------------------------------------------------------
  Private Sub BuildOptionsTree()
    ' Change the Cursor to Wait
    Framework.Environment.Cursor = Cursors.WaitCursor

    ' Begin Update the Tree View
    Me.tvwOptions.BeginUpdate()
    ' Clear the Nodes
    Me.tvwOptions.Nodes.Clear()

    Dim lastLevel As Integer = 1
    ' For each priority from 1 to PriorityLevels, every plug-in is scanned and only those at that
    ' priority are added, so lower numbers come first. For example, if B (priority 1) and A
    ' (priority 2) both declare section "Editor", B creates it and A's items are appended after
    ' B's.
    For priority As Integer = lastLevel To ProjectStudio.Framework.PlugIns.PriorityLevels
      For Each plugInItem As PlugIn In ProjectStudio.Framework.PlugIns.Collection
        If plugInItem.Enabled AndAlso plugInItem.Assembly.Priority = priority AndAlso plugInItem.Assembly.Options IsNot Nothing Then
          Me.AddOptionItems(plugInItem.Assembly.Options)
        End If

      Next
    Next

    ' Selecting the default node raises AfterSelect, which shows its page when the dialog opens.
    If Me._defaultNode IsNot Nothing Then
      Me.tvwOptions.SelectedNode = Me._defaultNode
    End If
    ' End the Update
    Me.tvwOptions.EndUpdate()
    ' Process any Other Windows Messages
    Application.DoEvents()

    ' Change the Cursor to Default
    Framework.Environment.Cursor = Cursors.Default

  End Sub

  ''' <summary>
  ''' Parses the plug-in's Items XML and returns without adding anything unless an Options element
  ''' exists. Each top-level Section is merged with any existing root section of the same name and
  ''' filled recursively.
  ''' </summary>
  Private Sub AddOptionItems(ByVal options As IOptions)
    Dim xd As New XmlDocument
    Dim sectionNodes As Xml.XmlNodeList
    Dim addItems As Boolean
    Dim itemType As String
    Dim sectionName As String
    Dim xn As Xml.XmlNode
    Dim sectionNode As OptionsTreeNode

    If options.Items IsNot Nothing Then

      ' With no resolver, external DTDs and entities referenced by the XML are not fetched.
      xd.XmlResolver = Nothing
      xd.LoadXml(options.Items)
      sectionNodes = xd.SelectNodes("//Options")
      If sectionNodes.Count = 0 Then
        Exit Sub
      End If

      ' Only Sections directly under an Options element are taken here; nested Sections are
      ' handled by the recursive overload.
      sectionNodes = xd.SelectNodes("//Options/Section")
      If sectionNodes.Count > 0 Then

        For Each xn In sectionNodes
          ' Attributes are read by position: the first is the section name and the optional second
          ' is its environment type, which defaults to "Express".
          sectionName = xn.Attributes.Item(0).Value
          addItems = True
          itemType = "Express"
          If xn.Attributes.Count > 1 Then
            itemType = xn.Attributes.Item(1).Value
          End If
          ' Is the item an Express or Professional item
          ' Check the environment type
          Select Case Framework.Licence.EnvironmentType

            Case Framework.Licence.EnvironmentTypes.Express
              ' In an Express environment, a section marked "Professional" is skipped together
              ' with all its nested sections and items. A Professional environment adds every
              ' section.
              If itemType.Equals(Framework.Licence.EnvironmentTypes.Professional.ToString) Then
                addItems = False
              End If

            Case Framework.Licence.EnvironmentTypes.Professional
              ' Dont change

          End Select

          If addItems Then
            sectionNode = OptionItemExists(sectionName)
            If sectionNode Is Nothing Then
              sectionNode = New OptionsTreeNode
              sectionNode.Text = sectionName
              sectionNode.NodeType = OptionsTreeNode.NodeTypes.Section
              Me.tvwOptions.Nodes.Add(sectionNode)
            End If
            Me.AddOptionItems(xn, sectionNode, options)
          End If
        Next
      End If
    End If
  End Sub

  ''' <summary>
  ''' Walks the children of a Section element. Nested Sections are merged by name under the given
  ''' parent and filled recursively, while Item elements become page nodes.
  ''' </summary>
  Private Sub AddOptionItems(ByVal xn As Xml.XmlNode, ByVal sectionNode As OptionsTreeNode, ByVal options As IOptions)
    Dim child As Xml.XmlNode
    Dim newSectionName As String
    Dim newSectionNode As OptionsTreeNode
    Dim addItem As Boolean
    Dim attribute As Xml.XmlNode
    Dim itemNode As OptionsTreeNode
    Dim itemType As String

    ' Check each child
    For Each child In xn

      ' Is the section a folder
      If child.Name.Equals("Section", StringComparison.CurrentCultureIgnoreCase) Then
        newSectionName = child.Attributes.Item(0).Value
        ' Nested sections match by exact, case-sensitive text. Root sections match ignoring case.
        newSectionNode = OptionItemExists(sectionNode, newSectionName)
        If newSectionNode Is Nothing Then
          newSectionNode = New OptionsTreeNode
          newSectionNode.Text = newSectionName
          newSectionNode.NodeType = OptionsTreeNode.NodeTypes.Section
          sectionNode.Nodes.Add(newSectionNode)
        End If
        Me.AddOptionItems(child, newSectionNode, options)
      End If

      ' Is the item a component
      If child.Name.Equals("Item", StringComparison.CurrentCultureIgnoreCase) Then
        itemNode = New OptionsTreeNode
        itemNode.NodeType = OptionsTreeNode.NodeTypes.Component
        addItem = True
        ' An Item's settings are child elements (Name, Component, Environment), matched ignoring
        ' case and read in document order.
        attribute = child.FirstChild
        Do While attribute IsNot Nothing
          Select Case attribute.Name.ToUpper(CultureInfo.CurrentCulture)
            Case "NAME" : itemNode.Text = attribute.InnerText
            Case "COMPONENT"
              ' The first item with a component becomes the fallback default node. Each section
              ' also takes the first component found under it, so selecting the section shows a
              ' page.
              itemNode.Component = options.Component(attribute.InnerText)
              If Me._defaultNode Is Nothing Then
                Me._defaultNode = itemNode
              End If
              If sectionNode.Component Is Nothing Then
                sectionNode.Component = itemNode.Component
              End If
            Case "ENVIRONMENT"
              itemType = attribute.InnerText

              ' Check the environment type
              Select Case Framework.Licence.EnvironmentType

                Case Framework.Licence.EnvironmentTypes.Express
                  ' Form dont change but add
                  If itemType.Equals(Framework.Licence.EnvironmentTypes.Professional.ToString()) Then
                    addItem = False
                  End If

                Case Framework.Licence.EnvironmentTypes.Professional

                Case Else
              End Select

          End Select
          attribute = attribute.NextSibling
        Loop
        ' When a startup page was requested, its enum name is compared ignoring case with the
        ' component Id, for example BlitzMaxBuild matches Id "blitzmaxbuild". Otherwise the Id is
        ' compared with the environment's remembered default. A later match replaces an earlier
        ' one.
        If _startupOptionComponent <> OptionComponentTypes.None Then
          If itemNode.Component IsNot Nothing AndAlso _startupOptionComponent.ToString.Equals(itemNode.Component.Id, StringComparison.CurrentCultureIgnoreCase) Then
            Me._defaultNode = itemNode
          End If
        Else
          If itemNode.Component IsNot Nothing AndAlso Framework.Environment.DefaultComponent IsNot Nothing AndAlso Framework.Environment.DefaultComponent.Equals(itemNode.Component.Id, StringComparison.CurrentCultureIgnoreCase) Then
            Me._defaultNode = itemNode
          End If
        End If

        If addItem Then
          sectionNode.Nodes.Add(itemNode)
        End If
      End If

    Next

  End Sub

  ''' <summary>
  ''' Searches only the root nodes, for a section whose text matches ignoring case.
  ''' </summary>
  Private Function OptionItemExists(ByVal nodeName As String) As OptionsTreeNode
    Dim optionNode As OptionsTreeNode

    For Each optionNode In Me.tvwOptions.Nodes
      If optionNode.NodeType = OptionsTreeNode.NodeTypes.Section And optionNode.Text.Equals(nodeName, StringComparison.CurrentCultureIgnoreCase) Then
        Return optionNode
      End If
    Next

    Return Nothing

  End Function

  Private Function OptionItemExists(ByVal sectionNode As OptionsTreeNode, ByVal nodeName As String) As OptionsTreeNode
    Dim optionNode As OptionsTreeNode

    ' Returns Nothing when there is no parent section or no matching child section.
    If sectionNode IsNot Nothing Then
      For Each optionNode In sectionNode.Nodes
        If optionNode.NodeType = OptionsTreeNode.NodeTypes.Section And optionNode.Text.Equals(nodeName) Then
          Return optionNode
        End If
      Next

    End If
    Return Nothing

  End Function
  Private Sub SetOptionItemComponent(ByVal node As OptionsTreeNode)
    Dim sectionNode As OptionsTreeNode

    If node.Component IsNot Nothing Then
      ' The page is only swapped when it differs from the control already shown. The Or evaluates
      ' both sides, but AndAlso keeps the index from being read on an empty panel.
      If Me.pnlComponent.Controls.Count = 0 Or (Me.pnlComponent.Controls.Count > 0 AndAlso Not Me.pnlComponent.Controls(0).Equals(node.Component)) Then
        ' The page, designed with a fixed size, fills the panel, which grows with the dialog's font
        ' as the page's controls do.
        node.Component.MaximumSize = Drawing.Size.Empty
        node.Component.Dock = DockStyle.Fill
        Me.pnlComponent.Controls.Add(node.Component)
        ' The new page is added before the old one is removed, so there are two controls only when
        ' a page was already shown. The old page then sits at index 0.
        If pnlComponent.Controls.Count = 2 Then
          pnlComponent.Controls.RemoveAt(0)
        End If

        node.Component.Select()
        ' Remembering the Id makes the next opening of the dialog start on this page when no
        ' startup page is requested.
        Framework.Environment.DefaultComponent = node.Component.Id
      End If
      ' The parent section takes the last chosen child's page, so selecting the section again
      ' shows that same page.
      If node.Parent IsNot Nothing And node.NodeType = OptionsTreeNode.NodeTypes.Component Then
        sectionNode = CType(node.Parent, OptionsTreeNode)
        sectionNode.Component = node.Component
      End If
    Else
      ' A section with no component under it leaves the panel empty.
      Me.pnlComponent.Controls.Clear()
    End If
  End Sub

  ' -------------------------------------------------------------------------
  ' --- INITIALISE COMPONENT ROUTINES                                     ---
  ' -------------------------------------------------------------------------
  Private Sub InitialiseComponents()
    ' Check Each PlugIn
    For Each plugInItem As PlugIn In Framework.PlugIns.Collection
      If plugInItem.Enabled AndAlso plugInItem.Assembly.Options IsNot Nothing Then
        plugInItem.Assembly.Options.Initialise()
      End If
    Next

  End Sub

  ' -------------------------------------------------------------------------
  ' --- IS CHANGED ROUTINES                                             ---
  ' -------------------------------------------------------------------------
  Private Function IsChanged() As Boolean
    ' Check Each PlugIn
    For Each plugInItem As PlugIn In Framework.PlugIns.Collection
      If plugInItem.Enabled AndAlso plugInItem.Assembly.Options IsNot Nothing AndAlso Not IsChanged Then
        IsChanged = plugInItem.Assembly.Options.Changed()
      End If
    Next

  End Function

  ' -------------------------------------------------------------------------
  ' --- SHOW WARNING MESSAGE ROUTINES                                     ---
  ' -------------------------------------------------------------------------
  Private Sub ShowWarningMessages()
    ' Check Each PlugIn
    For Each plugInItem As PlugIn In Framework.PlugIns.Collection
      If plugInItem.Enabled AndAlso plugInItem.Assembly.Options IsNot Nothing Then
        plugInItem.Assembly.Options.WarningMessage()
      End If
    Next

  End Sub

  ' -------------------------------------------------------------------------
  ' --- SETTINGS CHANGES ROUTINES                                         ---
  ' -------------------------------------------------------------------------
  Private Sub UpdateSettingsChanges()
    ' Update the Setting Changes
    For Each plugInItem As PlugIn In Framework.PlugIns.Collection
      If plugInItem.Enabled AndAlso plugInItem.Assembly.Options IsNot Nothing Then
        plugInItem.Assembly.Options.UpdateSettingsChanges()
      End If
    Next
  End Sub

#End Region

#Region " Private Fields "

  ''' <summary>
  ''' Set while the tree is built and selected at the end of BuildOptionsTree.
  ''' </summary>
  Private _defaultNode As OptionsTreeNode = Nothing
  ''' <summary>
  ''' None means the default page comes from the environment's remembered component instead.
  ''' </summary>
  Private _startupOptionComponent As OptionComponentTypes = OptionComponentTypes.None
  Private _smallImageList As ImageList
  Private _imageManager As ImageListManager

#End Region

#Region " Public Types "
  ''' <summary>
  ''' Member names are compared as text with component Ids, so they must match the Ids ignoring
  ''' case.
  ''' </summary>
  Public Enum OptionComponentTypes
    None
    BlitzMaxBuild
    BlitzMaxSynchronize
  End Enum
#End Region

End Class

End Namespace
