Option Strict On
Option Explicit On
Option Infer Off

Imports ProjectStudio.Gui.Controls

Namespace Framework
   ''' <summary>
   ''' Shared registry of the studio's tool bars. Lookups compare names ignoring case under the
   ''' current culture, and the first match in collection order is used.
   ''' </summary>
   Public NotInheritable Class ToolBars
#Region " Enumerations "
      Public Enum BuiltInToolbars
         Standard
         StandardEditing
         TextEditor
         Build
         Help
      End Enum
#End Region

#Region " Private Variables "
      Private Shared _toolBars As New Collections.ToolBarCollection
#End Region

#Region " Constructor "
      Private Sub New()
      End Sub
#End Region

#Region " Public Properties "

      ''' <summary>
      ''' Returns the collection of tool bars
      ''' </summary>
      ''' <value></value>
      ''' <remarks></remarks>
      Public Shared ReadOnly Property Items() As Collections.ToolBarCollection
         Get
            Return _toolBars
         End Get
      End Property
#End Region

#Region " Public Methods "

      ''' <summary>
      ''' Updates the items of a single built-in tool bar.
      ''' </summary>
      ''' <param name="toolBar">The tool bar to update.</param>
      ''' <remarks></remarks>
      Public Shared Sub Refresh(ByVal toolBar As BuiltInToolbars)
         ' The enum member name is the tool bar name, so BuiltInToolbars.TextEditor looks for a
         ' bar named "TextEditor". Renaming a member means no bar will match it.
         Dim name As String = toolBar.ToString

         ' Only one bar is refreshed. The loop returns on the first match, and a name with no
         ' match does nothing.
         For Each foundToolbar As IdeToolBar In _toolBars
            If foundToolbar.ToolBarName.Equals(name, StringComparison.CurrentCultureIgnoreCase) Then
               foundToolbar.Refresh()
               Return
            End If

            ' For StandardEditing, a bar whose name ends with "Standard" gets only its editing
            ' items refreshed. The check runs in collection order and can match before an exact
            ' "StandardEditing" name is reached.
            If foundToolbar.ToolBarName.EndsWith("Standard", StringComparison.CurrentCultureIgnoreCase) And toolBar = BuiltInToolbars.StandardEditing Then
               foundToolbar.RefreshEditing()
               Return
            End If
         Next
      End Sub

      ''' <summary>
      ''' Updates the tool bar items to match the current arrangement.
      ''' </summary>
      ''' <remarks></remarks>
      Public Shared Sub Refresh()
         For Each toolBar As IdeToolBar In _toolBars
            toolBar.Refresh()
         Next
      End Sub

      ''' <summary>
      ''' Returns the toolbar, if it is found otherwise returns nothing.
      ''' </summary>
      ''' <param name="builtInBar">The tool bar to return.</param>
      ''' <returns>The requested tool bar or nothing.</returns>
      ''' <remarks></remarks>      
      Public Shared Function ToolBar(ByVal builtInBar As BuiltInToolbars) As IdeToolBar
         ' Uses the same enum-name convention as Refresh. Returns Nothing when no bar by that name
         ' is registered.
         Dim name As String = builtInBar.ToString

         For Each foundToolbar As IdeToolBar In _toolBars
            If foundToolbar.ToolBarName.Equals(name, StringComparison.CurrentCultureIgnoreCase) Then
               Return foundToolbar
            End If
         Next

         Return Nothing
      End Function

      ''' <summary>
      ''' Returns the toolbar, if it is found otherwise returns nothing.
      ''' </summary>
      ''' <param name="toolBarName">The tool bar to return.</param>
      ''' <returns>The requested tool bar or nothing.</returns>
      ''' <remarks></remarks>
      Public Shared Function ToolBar(ByVal toolBarName As String) As IdeToolBar
         ' A null name is rejected, so Nothing returned below always means the name is not
         ' registered.
         If toolBarName Is Nothing Then
            Throw New ArgumentNullException("toolBarName")
         End If

         For Each foundToolbar As IdeToolBar In _toolBars
            If foundToolbar.ToolBarName.Equals(toolBarName, StringComparison.CurrentCultureIgnoreCase) Then
               Return foundToolbar
            End If
         Next

         Return Nothing
      End Function

      ''' <summary>
      ''' Updates the licence dependent items on all tool bars.
      ''' </summary>
      ''' <remarks></remarks>
      Public Shared Sub SetLicenceItems()
         For Each toolBar As IdeToolBar In _toolBars
            toolBar.SetLicenceItems()
         Next
      End Sub

#End Region


   End Class
End Namespace
