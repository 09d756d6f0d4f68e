Namespace Framework

    ''' <summary>
    ''' Provides methods for creating and opening tabbed documents.
    ''' </summary>
    Public NotInheritable Class Buttons

        ''' <summary>
        ''' The constructor is private so the class is never instantiated; every member is Shared.
        ''' </summary>
        Private Sub New()
        End Sub

#Region "Main"

#Region "New"

        ''' <summary>
        ''' Creates a New Solution.
        ''' </summary>
        Public Shared Sub NewSolution()
            If Environment.Locked = False Then
                ' If the user cancels the save-or-discard prompt, the New Project form is not
                ' shown.
                If Manager.CloseSolutionPrompt("New Solution", "You must choose to either save or discard changes in the current solution before creating a new solution.") = False Then Exit Sub

                'Show the New Project form.
                Dim newProjectForm As New Gui.Forms.NewProject
                ' Forms shown with ShowDialog are not disposed when they close, so each modal form
                ' here is disposed explicitly after it returns.
                newProjectForm.ShowDialog()
                newProjectForm.Dispose()
            End If
        End Sub

        ''' <summary>
        ''' Imports an existing project.
        ''' </summary>
        Public Shared Sub ImportExistingProject()
            'Check the environment is not locked.
            If Environment.Locked = False Then
                'Show the Import Existing Project wizard
                Dim importExistingProjectWizard As New Gui.Wizards.ImportExistingProject
                importExistingProjectWizard.ShowDialog()
                importExistingProjectWizard.Dispose()
            End If
        End Sub

        ''' <summary>
        ''' Creates a new project.
        ''' </summary>
        Public Shared Sub AddNewProject()
            'Check the environment is not locked.
            If Environment.Locked = False Then

                ' This uses the same prompt and the same NewProject form as NewSolution.
                If Manager.CloseSolutionPrompt("New Project", "You must choose to either save or discard changes in the current solution before creating a new project.") = False Then Exit Sub

                'Show the New Project form.
                Dim newProjectForm As New Gui.Forms.NewProject
                newProjectForm.ShowDialog()
                newProjectForm.Dispose()
            End If

        End Sub

        ''' <summary>
        ''' Adds an existing project to the solution.
        ''' </summary>
        Public Shared Sub AddExistingProject()
            'Check the environment is not locked.
            If Environment.Locked = False Then

                'Ask the user if they want to save any open projects.
                If Manager.SaveCancelPrompt("Add New Project", "The current project must be saved before adding a new project.") = Windows.Forms.DialogResult.Cancel Then Exit Sub

                'Show the Add Existing Project dialog box.
                Dim filenames As String() = FileDialog.OpenFile("Add Existing Project", FileDialog.FilterType.Project, False)

                'Permited bug fix.
                Application.DoEvents()

                If filenames IsNot Nothing Then
                    Dim file As String

                    For Each file In filenames
                        'Check the selected project is not already a member of the solution.
                        For Each project As Collections.Project In Manager.Solution.Projects
                            ' Full paths are compared, ignoring case under the current culture.
                            If project.Properties.Path.Equals(file, StringComparison.CurrentCultureIgnoreCase) Then
                                MessageBox.Show(String.Format(System.Globalization.CultureInfo.CurrentCulture, "The selected project '{0}' cannot be added because it is already a member of the solution.", project.Properties.Name), "Add New Project", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                ' A rejection ends the whole command and nothing is added.
                                Exit Sub
                            End If
                            'Check the name isnt already taken in the solution.
                            If project.Properties.Filename.Equals(IO.Path.GetFileName(file), StringComparison.CurrentCultureIgnoreCase) Then
                                MessageBox.Show(String.Format(System.Globalization.CultureInfo.CurrentCulture, "The solution already contains a project named '{0}'.", project.Properties.Name), "Add New Project", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                Exit Sub
                            End If
                        Next
                        'Attempt to add the project
                        Manager.AddExistingProject(file)
                        ' Only the first selected file is handled; the sub returns after adding
                        ' it.
                        Exit Sub
                    Next
                End If

            End If
        End Sub

        ''' <summary>
        ''' Opens the Open New File dialog.
        ''' </summary>
        Public Shared Sub OpenFile()
            'Check the environment is not locked.
            If Environment.Locked = False Then
                'Open a all files filtered Open file dialog.
                Dim files As String() = FileDialog.OpenFile("Open File", FileDialog.FilterType.AllFiles, True)

                'Ensure loading cursor is NOT overidden.
                Application.DoEvents()

                If files IsNot Nothing Then
                    'Show the wait cursor.
                    Environment.Cursor = Cursors.WaitCursor

                    'Open the file.
                    Dim file As String
                    For Each file In files
                        Select Case IO.Path.GetExtension(file)
                            Case Framework.Product.SolutionFileExtension
                                OpenSolutionOrProjectFromFile(file)
                                ' Opening a solution ends the loop. If a.txt, b and c.txt are
                                ' selected in that order and b is the solution file, a.txt opens
                                ' as a document, then the solution opens, and c.txt is never
                                ' opened.
                                Exit For
                            Case Else
                                'Open a tabbed document
                                Functions.OpenFile(file)
                        End Select
                    Next

                    'Show the default cursor.
                    Environment.Cursor = Cursors.Default
                End If
            End If
        End Sub

        ''' <summary>
        ''' Opens the Open New Solution dialog.
        ''' </summary>
        Public Shared Sub OpenSolution()
            'Check the environment is not locked.
            If Environment.Locked = False Then
                'Open a filtered file open dialog. Default the location to the project location property.
                Dim files As String() = FileDialog.OpenFile("Open Solution", FileDialog.FilterType.Solution, False, Settings.ProjectLocationFolder)

                'Ensure loading cursor is NOT overridden.
                Application.DoEvents()

                If files IsNot Nothing Then
                    'Show the wait cursor.
                    Environment.Cursor = Cursors.WaitCursor

                    'Open the file.
                    Dim file As String
                    For Each file In files
                        Select Case IO.Path.GetExtension(file)
                            Case Framework.Product.SolutionFileExtension
                                OpenSolutionOrProjectFromFile(file)
                                Exit For
                            ' Non-solution files open through TabbedDocuments.Open here, rather
                            ' than Functions.OpenFile as in OpenFile.
                            Case Else
                                'Open a tabbed document
                                TabbedDocuments.Open(file)
                        End Select
                    Next

                    'Show the default cursor.
                    Environment.Cursor = Cursors.Default
                End If
            End If
        End Sub

        ''' <summary>
        ''' Opens a solution xml file and loads all data, reinstantiating the environment to its previously saved state.
        ''' </summary>
        ''' <param name="path"></param>
        ''' <remarks></remarks>
        Public Shared Sub OpenSolutionOrProjectFromFile(ByVal path As String)
            ' Only a Professional licence may open solutions. Any other licence shows a warning
            ' and opens nothing.
            If Licence.EnvironmentType = Licence.EnvironmentTypes.Professional Then
                Manager.OpenSolution(path)
            Else
                Dim message As String = "You currently are not licenced to load solutions and projects.  Please visit www.ide-upgrades.example for further information on upgrading Project Studio to allow this feature."
                MessageBox.Show(message, "Open Solution", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Sub

        ''' <summary>
        ''' Attempts to open the selected recent item.
        ''' </summary>
        ''' <param name="path"></param>
        ''' <remarks></remarks>
        Public Shared Sub OpenRecentProjectSelected(ByVal path As String)
            ' A missing file is not opened; instead the user may drop it from the recent list.
            If IO.File.Exists(path) = False Then
                If MessageBox.Show(String.Format(System.Globalization.CultureInfo.CurrentCulture, "The solution or project '{0}' cannot be opened.  Do you want to remove the reference to it from the Recent List?", path), "Open Solution", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) = DialogResult.Yes Then
                    Environment.RecentProjectsList.Remove(path)
                    ' Saving the settings keeps the removal after the IDE closes.
                    Settings.Save()
                End If
            Else
                Manager.OpenSolution(path)
            End If
        End Sub

#End Region

#Region "Save"

        ''' <summary>
        ''' Saves the active file.
        ''' </summary>
        ''' <remarks></remarks>
        Public Shared Sub SaveFile()
            ' Only SaveFile calls Activate before checking for an active editor; SaveFileAs does
            ' not.
            TabbedDocuments.Activate()
            If TabbedDocuments.IsActiveEditor() Then
                TabbedDocuments.ActiveEditor.SaveFile()
            End If
            Environment.IdeForm.Refresh()
        End Sub

        ''' <summary>
        ''' Saves the active file as.
        ''' </summary>
        ''' <remarks></remarks>
        Public Shared Sub SaveFileAs()
            If TabbedDocuments.IsActiveEditor() Then
                TabbedDocuments.ActiveEditor.SaveFileAs()
            End If
            Environment.IdeForm.Refresh()
        End Sub

        ''' <summary>
        ''' Saves all documents and projects.
        ''' </summary>
        ''' <remarks></remarks>
        Public Shared Sub SaveAll()
            'Save all files.
            Manager.SaveWithoutPrompt()

            'Save all projects, this will automatically save the solution.
            If Manager.SaveProjectPrompt() = Windows.Forms.DialogResult.OK Then
                ' The solution file is written only when the project prompt returns OK and a
                ' solution is open.
                If Manager.Solution.IsOpen = True Then Manager.SaveSolutionToXmlFile()
            End If

            Environment.IdeForm.Refresh()
            ' A manual save also starts the auto-save again.
            AutoSave.Start()
        End Sub

        ''' <summary>
        ''' Attempt to auto save all currently open and loaded files.
        ''' </summary>
        ''' <remarks></remarks>
        Public Shared Sub AutoSaveAll()
            ' Auto-save is stopped while this save runs and started again at the end.
            AutoSave.Stop()
            Manager.AutoSaveWithoutPrompt()

            ' Unlike SaveAll, the solution file is written only when the solution has also been
            ' Created.
            If Manager.Solution.IsOpen = True AndAlso Manager.Solution.Created = True Then Manager.SaveSolutionToXmlFile()

            Environment.IdeForm.Refresh()
            AutoSave.Start()
        End Sub

#End Region

#Region "Close"

        ''' <summary>
        ''' Closes the active document.
        ''' </summary>
        ''' <remarks></remarks>
        Public Shared Sub Close()
            TabbedDocuments.ActiveTabbedDocument.Close()
        End Sub

        ''' <summary>
        ''' Closes all but the active document.
        ''' </summary>
        ''' <remarks></remarks>
        Public Shared Sub CloseAllButActive()
            ' When SavePrompt returns False, no document is closed.
            If Manager.SavePrompt(TabbedDocuments.DocumentFileTypes.AllButActive) = True Then
                TabbedDocuments.CloseAllButActive()
            End If
        End Sub

        ''' <summary>
        ''' Close the open solution.  Prompt to save all files and projects first.
        ''' </summary>
        ''' <remarks></remarks>
        Public Shared Sub CloseSolution()
            If Environment.Locked = False Then
                ' Closing is skipped when the prompt is cancelled.
                If Manager.CloseSolutionPrompt() = True Then
                    Manager.CloseSolution()
                End If
            End If
        End Sub

#End Region

#Region "Others"

        ''' <summary>
        ''' Opens the containing folder the file is located in.
        ''' </summary>
        ''' <remarks></remarks>
        Public Shared Sub OpenContainingFolder()
            Try
                ' The path is wrapped in quotes so that a path with spaces, such as C:\My
                ' Files\a.txt, reaches Explorer as one argument. Any failure to start the process
                ' is reported with a generic message.
                If TabbedDocuments.IsActiveEditor() Then Process.Start("explorer.exe", """" & TabbedDocuments.ActiveEditor.File.Path & """")
            Catch ex As Exception
                MessageBox.Show("An error has occurred attempting to open the File Explorer.", "System Error", MessageBoxButtons.OK)
            End Try
        End Sub

        ''' <summary>
        ''' Shows the page setup form to allow adjustment of the way the document will be printed.
        ''' </summary>
        ''' <remarks></remarks>
        Public Shared Sub PageSetup()
            If Environment.Locked = False Then
                If TabbedDocuments.IsActiveEditor Then TabbedDocuments.ActiveEditor.SyntaxEditor.ShowPageSetupForm(Environment.IdeForm)
            End If
        End Sub

        ''' <summary>
        ''' Shows the print preview form to display the document in the way it will be printed.
        ''' </summary>
        ''' <remarks></remarks>
        Public Shared Sub PrintPreview()
            If Environment.Locked = False Then
                If TabbedDocuments.IsActiveEditor Then
                    With TabbedDocuments.ActiveEditor.SyntaxEditor.PrintSettings
                        'Default the document title to the current open file name.
                        .DocumentTitle = TabbedDocuments.ActiveEditor.File.Name

                        ' Print sets these print settings the same way. Keep the two blocks
                        ' matching so the preview shows what is printed. Outlining is always
                        ' expanded and text always wrapped for printing, whatever the editor
                        ' shows.
                        .ExpandOutliningNodes = True
                        .WordWrap = ActiproSoftware.SyntaxEditor.WordWrapType.WordOrCharacter
                        .WordWrapGlyphVisible = True
                        .SelectionMarginMarksVisible = False
                        .OutliningIndicatorsVisible = False
                        ' Tab and space visibility both follow the WhitespaceSpaces setting.
                        .WhitespaceTabsVisible = Settings.WhitespaceSpaces
                        .WhitespaceSpacesVisible = Settings.WhitespaceSpaces
                        .WhitespaceLineEndsVisible = Settings.EndLineIndicator
                        .LineNumberMarginVisible = Settings.LineNumbers
                    End With
                    TabbedDocuments.ActiveEditor.SyntaxEditor.PrintPreview()
                End If
            End If
        End Sub

        ''' <summary>
        ''' Shows the print dialog to allow selection of the printer to print to, setup of the printer prior to printing.
        ''' </summary>
        ''' <remarks></remarks>
        Public Shared Sub Print()
            If Environment.Locked = False Then
                If TabbedDocuments.IsActiveEditor Then
                    With TabbedDocuments.ActiveEditor.SyntaxEditor.PrintSettings
                        'Default the document title to the current open file name.
                        .DocumentTitle = TabbedDocuments.ActiveEditor.File.Name

                        ' These settings match PrintPreview; change both together.
                        .ExpandOutliningNodes = True
                        .WordWrap = ActiproSoftware.SyntaxEditor.WordWrapType.WordOrCharacter
                        .WordWrapGlyphVisible = True
                        .SelectionMarginMarksVisible = False
                        .OutliningIndicatorsVisible = False
                        ' Tab and space visibility both follow the WhitespaceSpaces setting.
                        .WhitespaceTabsVisible = Settings.WhitespaceSpaces
                        .WhitespaceSpacesVisible = Settings.WhitespaceSpaces
                        .WhitespaceLineEndsVisible = Settings.EndLineIndicator
                        .LineNumberMarginVisible = Settings.LineNumbers
                    End With
                    TabbedDocuments.ActiveEditor.SyntaxEditor.Print(True)
                End If
            End If
        End Sub

        ''' <summary>
        ''' Reverses the last operation in the active document.
        ''' </summary>
        ''' <remarks></remarks>
        Public Shared Sub Undo()
            If TabbedDocuments.IsActiveEditor() Then
                TabbedDocuments.ActiveEditor.Undo()
            End If
        End Sub

        ''' <summary>
        ''' Reapplies the last undone operation in the active document.
        ''' </summary>
        ''' <remarks></remarks>
        Public Shared Sub Redo()
            If TabbedDocuments.IsActiveEditor() Then
                TabbedDocuments.ActiveEditor.Redo()
            End If
        End Sub

        ''' <summary>
        ''' Activates the find expander window component.
        ''' </summary>
        ''' <remarks></remarks>
        Public Shared Sub ActivateFind()
            DockableWindows.ActivateFind()
        End Sub

        ''' <summary>
        ''' Activates the replace expander window component.
        ''' </summary>
        ''' <remarks></remarks>
        Public Shared Sub ActivateReplace()
            DockableWindows.ActivateReplace()
        End Sub

        ''' <summary>
        ''' Show the Goto Line dialog box.
        ''' </summary>
        ''' <remarks></remarks>
        Public Shared Sub GotoLine()
            If TabbedDocuments.IsActiveEditor() Then
                Try
                    ' The editor is taken from the first child control of the active document. Any
                    ' exception is caught, including an invalid cast when that control is not an
                    ' Editor, and the dialog is then simply not shown.
                    Dim editor As Gui.TabbedDocument.Editor = CType(TabbedDocuments.ActiveTabbedDocument.Controls(0), Gui.TabbedDocument.Editor)
                    Dim newGoToLine As New Gui.Forms.GoToLine(editor.SyntaxEditor)

                    newGoToLine.ShowDialog()
                    newGoToLine.Dispose()
                Catch ex As Exception

                End Try
            End If
        End Sub

        ''' <summary>
        ''' Select all characters between the beginning and end of the editors document.
        ''' </summary>
        ''' <remarks></remarks>
        Public Shared Sub SelectAll()
            If TabbedDocuments.IsActiveEditor() Then
                TabbedDocuments.ActiveEditor.SelectAll()
            End If
        End Sub

        ''' <summary>
        ''' Comments the selected lines.
        ''' </summary>
        ''' <remarks></remarks>
        Public Shared Sub Comment()
            If TabbedDocuments.IsActiveEditor() Then
                TabbedDocuments.ActiveEditor.Comment()
            End If
        End Sub

        ''' <summary>
        ''' UnComments the selected lines.
        ''' </summary>
        ''' <remarks></remarks>
        Public Shared Sub Uncomment()
            If TabbedDocuments.IsActiveEditor() Then
                TabbedDocuments.ActiveEditor.Uncomment()
            End If
        End Sub

        ''' <summary>
        ''' Turns the selected text to uppercase.
        ''' </summary>
        ''' <remarks></remarks>
        Public Shared Sub MakeUppercase()
            If TabbedDocuments.IsActiveEditor() Then
                TabbedDocuments.ActiveEditor.MakeUppercase()
            End If
        End Sub

        ''' <summary>
        ''' Turns the selected text to lowercase.
        ''' </summary>
        ''' <remarks></remarks>
        Public Shared Sub MakeLowercase()
            If TabbedDocuments.IsActiveEditor() Then
                TabbedDocuments.ActiveEditor.MakeLowercase()
            End If
        End Sub

        ''' <summary>
        ''' Changes the selected text to lowercase and the first character onwards to capitalized.
        ''' </summary>
        ''' <remarks></remarks>
        Public Shared Sub Capitalise()
            If TabbedDocuments.IsActiveEditor() Then
                TabbedDocuments.ActiveEditor.Capitalise()
            End If
        End Sub

        ''' <summary>
        ''' Replaces white space in the selected lines with tabs.
        ''' </summary>
        ''' <remarks></remarks>
        Public Shared Sub TabifySelectedLines()
            If TabbedDocuments.IsActiveEditor() Then
                TabbedDocuments.ActiveEditor.TabifySelectedLines()
            End If
        End Sub

        ''' <summary>
        ''' Replaces tabs with spaces in the selected lines.
        ''' </summary>
        ''' <remarks></remarks>
        Public Shared Sub UntabifySelectedLines()
            If TabbedDocuments.IsActiveEditor() Then
                TabbedDocuments.ActiveEditor.UntabifySelectedLines()
            End If
        End Sub

        ''' <summary>
        ''' Deletes all spaces, tabs, and other whitespace symbols that occur before and after the current caret position on the current line.
        ''' </summary>
        ''' <remarks></remarks>
        Public Shared Sub DeleteHorizontalWhiteSpace()
            If TabbedDocuments.IsActiveEditor() Then
                TabbedDocuments.ActiveEditor.DeleteHorizontalWhiteSpace()
            End If
        End Sub

        ''' <summary>
        ''' Toggles word wrap for all currently opened documents.
        ''' </summary>
        ''' <remarks></remarks>
        Public Shared Sub ToggleWordWrap()
            ' The setting is global, and RefreshEditor applies it to every open editor.
            Settings.WordWrap = Not (Settings.WordWrap)
            TabbedDocuments.RefreshEditor()
        End Sub

        ''' <summary>
        ''' Toggles displaying spaces for all current open documents.
        ''' </summary>
        ''' <remarks></remarks>
        Public Shared Sub ToggleWhitespaceSpaces()
            ' The setting is global, and RefreshEditor applies it to every open editor.
            Settings.WhitespaceSpaces = Not (Settings.WhitespaceSpaces)
            TabbedDocuments.RefreshEditor()
        End Sub

        ''' <summary>
        ''' Toggles a flag displayed in the selection margin indicating where the user has placed a bookmark on a line.
        ''' </summary>
        ''' <remarks></remarks>
        Public Shared Sub ToggleBookmark()
            If TabbedDocuments.IsActiveEditor() Then
                TabbedDocuments.ActiveEditor.ToggleBookmark()
            End If
        End Sub

        ''' <summary>
        ''' Clears all bookmark flags from the current document.
        ''' </summary>
        ''' <remarks></remarks>
        Public Shared Sub ClearBookmark()
            If TabbedDocuments.IsActiveEditor() Then
                TabbedDocuments.ActiveEditor.ClearBookmark()
            End If
        End Sub

        ''' <summary>
        ''' Sets the focus to the next line in the document with a bookmark flag.
        ''' </summary>
        ''' <remarks></remarks>
        Public Shared Sub NextBookmark()
            If TabbedDocuments.IsActiveEditor() Then
                TabbedDocuments.ActiveEditor.NextBookmark()
            End If
        End Sub

        ''' <summary>
        ''' Sets the focus to the previous line in the document with a bookmark flag.
        ''' </summary>
        ''' <remarks></remarks>
        Public Shared Sub PreviousBookmark()
            If TabbedDocuments.IsActiveEditor() Then
                TabbedDocuments.ActiveEditor.PreviousBookmark()
            End If
        End Sub

        ''' <summary>
        ''' Indents the selected code using the TabSize indentation.
        ''' </summary>
        ''' <remarks></remarks>
        Public Shared Sub IncreaseIndent()
            If TabbedDocuments.IsActiveEditor() Then
                TabbedDocuments.ActiveEditor.IncreaseIndent()
            End If
        End Sub

        ''' <summary>
        ''' Unindents the selected code using the TabSize indentation.
        ''' </summary>
        ''' <remarks></remarks>
        Public Shared Sub DecreaseIndent()
            If TabbedDocuments.IsActiveEditor() Then
                TabbedDocuments.ActiveEditor.DecreaseIndent()
            End If
        End Sub

#Region "Outlining"

        ''' <summary>
        ''' Toggles the visibility of the selected outlining block.
        ''' </summary>
        ''' <remarks></remarks>
        Public Shared Sub ToggleOutliningExpansion()
            If TabbedDocuments.IsActiveEditor() Then
                TabbedDocuments.ActiveEditor.ToggleOutliningExpansion()
            End If
        End Sub

        ''' <summary>
        ''' Toggles the visibility of all outlining blocks.
        ''' </summary>
        ''' <remarks></remarks>
        Public Shared Sub ToggleAllOutlining()
            If TabbedDocuments.IsActiveEditor() Then
                TabbedDocuments.ActiveEditor.ToggleAllOutlining()
            End If
        End Sub

        ''' <summary>
        ''' Collapses all outlining blocks to definitions.
        ''' </summary>
        ''' <remarks></remarks>
        Public Shared Sub CollapseToDefinitions()
            If TabbedDocuments.IsActiveEditor() Then
                TabbedDocuments.ActiveEditor.CollapseToDefinitions()
            End If
        End Sub

        ''' <summary>
        ''' Removes all outlining and parsing data.
        ''' </summary>
        ''' <remarks></remarks>
        Public Shared Sub StopOutlining()
            If TabbedDocuments.IsActiveEditor() Then
                TabbedDocuments.ActiveEditor.StopOutlining()
            End If
        End Sub

        ''' <summary>
        ''' Starts automatically parsing for outlining nodes asynchronously in the background using the default TabbedDocument.
        ''' </summary>
        ''' <remarks></remarks>
        Public Shared Sub StartAutomaticOutlining()
            If TabbedDocuments.IsActiveEditor() Then
                TabbedDocuments.ActiveEditor.StartAutomaticOutlining()
            End If
        End Sub

#End Region

#Region "Code Completion"

        ''' <summary>
        ''' Displays the object member list at the caret position, following the object reference provided.
        ''' </summary>
        ''' <remarks></remarks>
        Public Shared Sub DisplayObjectMemberList()
            If TabbedDocuments.IsActiveEditor() Then
                TabbedDocuments.ActiveEditor.DisplayObjectMemberList()
            End If
        End Sub

        ''' <summary>
        ''' Displays the parameter info to the user at the caret position, for the parameters indicated within the expression at the caret.
        ''' </summary>
        ''' <remarks></remarks>
        Public Shared Sub DisplayParameterInfo()
            If TabbedDocuments.IsActiveEditor() Then
                TabbedDocuments.ActiveEditor.DisplayParameterInfo()
            End If
        End Sub

        ''' <summary>
        ''' Displays the quick info tooltip window.
        ''' </summary>
        ''' <remarks></remarks>
        Public Shared Sub DisplayQuickInfo()
            If TabbedDocuments.IsActiveEditor() Then
                TabbedDocuments.ActiveEditor.DisplayQuickInfo()
            End If
        End Sub

        ''' <summary>
        ''' Displays the word completion member list at the caret position, filtering the list based on the currently selected word.
        ''' </summary>
        ''' <remarks></remarks>
        Public Shared Sub DisplayWordCompletion()
            If TabbedDocuments.IsActiveEditor() Then
                TabbedDocuments.ActiveEditor.DisplayWordCompletion()
            End If
        End Sub

        ''' <summary>
        ''' Displays the code snippets completion member list.
        ''' </summary>
        ''' <remarks></remarks>
        Public Shared Sub DisplayCodeSnippets()
            If TabbedDocuments.IsActiveEditor() Then
                TabbedDocuments.ActiveEditor.DisplayCodeSnippets()
            End If
        End Sub

        ''' <summary>
        ''' Displays the code snippets completion manager.
        ''' </summary>
        ''' <remarks></remarks>
        Public Shared Sub ActivateCodeSnippetsManager()
            If Environment.Locked = False Then
                'Show the Code Snippets Manager form.
                Dim codeSnippetsForm As New Gui.Forms.CodeSnippetsManager
                codeSnippetsForm.ShowDialog()
                codeSnippetsForm.Dispose()
            End If
        End Sub

        ''' <summary>
        ''' Goes to the definition of the item at the caret position.
        ''' </summary>
        ''' <remarks></remarks>
        Public Shared Sub GotoDefinition()
            If TabbedDocuments.IsActiveEditor() Then
                TabbedDocuments.ActiveEditor.GotoDefinition()
            End If
        End Sub

#End Region

#End Region

#End Region

#Region "View"

        ''' <summary>
        ''' Activates the solution explorer dockable window.
        ''' </summary>
        ''' <remarks></remarks>
        Public Shared Sub ActivateSolutionExplorerWindow()
            DockableWindows.Activate(DockableWindows.BuiltInWindows.SolutionExplorer)
        End Sub

        ''' <summary>
        ''' Activates the properties dockable window.
        ''' </summary>
        ''' <remarks></remarks>
        Public Shared Sub ActivatePropertiesWindow()
            DockableWindows.Activate(DockableWindows.BuiltInWindows.Properties)
        End Sub

        ''' <summary>
        ''' Activates the document outline dockable window.
        ''' </summary>
        ''' <remarks></remarks>
        Public Shared Sub ActivateDocumentTokensWindow()
            DockableWindows.Activate(DockableWindows.BuiltInWindows.DocumentTokens)
        End Sub

        ''' <summary>
        ''' Activates the output dockable window.
        ''' </summary>
        ''' <remarks></remarks>
        Public Shared Sub ActivateOutputWindow()
            DockableWindows.Activate(DockableWindows.BuiltInWindows.Output)
        End Sub

        ''' <summary>
        ''' Activates the toolbox dockable window.
        ''' </summary>
        ''' <remarks></remarks>
        Public Shared Sub ActivateToolBoxWindow()
            DockableWindows.Activate(DockableWindows.BuiltInWindows.ToolBox)
        End Sub

        ''' <summary>
        ''' Activates the task list dockable window.
        ''' </summary>
        ''' <remarks></remarks>
        Public Shared Sub ActivateTaskListWindow()
            DockableWindows.Activate(DockableWindows.BuiltInWindows.TaskList)
        End Sub

        ''' <summary>
        ''' Activates the start page tabbed document window.
        ''' </summary>
        ''' <remarks></remarks>
        Public Shared Sub ActivateStartPage()
            TabbedDocuments.Open(TabbedDocuments.BuiltInTabbedDocuments.StartPage)
        End Sub

        ''' <summary>
        ''' Activate the web browser tabbed document window.
        ''' </summary>
        ''' <remarks></remarks>
        Public Shared Sub ActivateWebBrowser()
            TabbedDocuments.Open(TabbedDocuments.BuiltInTabbedDocuments.WebBrowser)
        End Sub

        ''' <summary>
        ''' Activate the object browser tabbed document window.
        ''' </summary>
        ''' <remarks></remarks>
        Public Shared Sub ActivateObjectBrowser()
            TabbedDocuments.Open(TabbedDocuments.BuiltInTabbedDocuments.ObjectBrowser)
        End Sub

#End Region

#Region "Project"

        ''' <summary>
        ''' Opens the file in a tabbed document from the selected file node.
        ''' </summary>
        ''' <remarks></remarks>
        Public Shared Sub OpenFileFromNode()
            If Environment.Locked = False Then
                Dim tool As Gui.DockableWindow.SolutionExplorer = DockableWindows.SolutionExplorer()
                ' The Solution Explorer window can be Nothing, in which case nothing opens.
                If tool IsNot Nothing Then tool.OpenFileFromNode()
            End If
        End Sub

#End Region

#Region "WebBrowser"

        ''' <summary>
        ''' Show the Text Size menu.
        ''' </summary>
        ''' <remarks></remarks>
        Public Shared Sub WebBrowserTextSize()
        End Sub

        ''' <summary>
        ''' Opens a new web browser tab and searches for the search id or phrase.
        ''' </summary>
        ''' <remarks></remarks>
        Public Shared Sub WebBrowserSearch()
            TabbedDocuments.OpenWebBrowser(New Uri("Search", UriKind.Relative), False, True)
        End Sub

        ''' <summary>
        ''' Refreshes the current page.
        ''' </summary>
        ''' <remarks></remarks>
        Public Shared Sub WebBrowserRefresh()
            If TabbedDocuments.IsActiveWebBrowser Then
                TabbedDocuments.ActiveWebBrowser.GoRefresh()
            ElseIf TabbedDocuments.IsActiveHelpBrowser Then
                TabbedDocuments.ActiveHelpBrowser.GoRefresh()
            End If
            ' The Help toolbar is refreshed whichever browser is active. Stop, Forward and Back
            ' refresh it only for the help browser.
            ToolBars.Refresh(ToolBars.BuiltInToolbars.Help)
        End Sub

        ''' <summary>
        ''' Stops a web browse anabling the help or common toolbar stop button.
        ''' </summary>
        ''' <remarks></remarks>
        Public Shared Sub WebBrowserStop()
            If TabbedDocuments.IsActiveWebBrowser Then
                TabbedDocuments.ActiveWebBrowser.GoStop()
            ElseIf TabbedDocuments.IsActiveHelpBrowser Then
                TabbedDocuments.ActiveHelpBrowser.GoStop()
                ToolBars.Refresh(ToolBars.BuiltInToolbars.Help)
            End If
        End Sub

        ''' <summary>
        ''' Goes forward to the next web page in the history list.
        ''' </summary>
        ''' <remarks></remarks>
        Public Shared Sub WebBrowserForward()
            If TabbedDocuments.IsActiveWebBrowser Then
                TabbedDocuments.ActiveWebBrowser.GoForward()
            ElseIf TabbedDocuments.IsActiveHelpBrowser Then
                TabbedDocuments.ActiveHelpBrowser.GoForward()
                ToolBars.Refresh(ToolBars.BuiltInToolbars.Help)
            End If
        End Sub

        ''' <summary>
        ''' Goes back to the previous web page in the history list.
        ''' </summary>
        ''' <remarks></remarks>
        Public Shared Sub WebBrowserBack()
            If TabbedDocuments.IsActiveWebBrowser Then
                TabbedDocuments.ActiveWebBrowser.GoBack()
            ElseIf TabbedDocuments.IsActiveHelpBrowser Then
                TabbedDocuments.ActiveHelpBrowser.GoBack()
                ToolBars.Refresh(ToolBars.BuiltInToolbars.Help)
            End If
        End Sub

#End Region

#Region "Build"

        ''' <summary>
        ''' Creates a New Item.
        ''' </summary>
        ''' <remarks></remarks>
        Public Shared Sub AddNewItem()
            If Environment.Locked = False Then
                ' With a solution open but no project selected in the Solution Explorer, no form is
                ' shown, as for Add Existing Item.
                If Manager.Solution.IsOpen AndAlso DockableWindows.SolutionExplorer.GetProjectFromNode Is Nothing Then Exit Sub
                'Show the New Item form.
                Dim newItemForm As New Gui.Forms.NewItem
                newItemForm.ShowDialog()
                newItemForm.Dispose()
            End If
        End Sub

        ''' <summary>
        ''' Adds an existing item to the project.
        ''' </summary>
        ''' <remarks></remarks>
        Public Shared Sub AddExistingItem()
            If Environment.Locked = False Then
                'Get the selected project.
                Dim project As Collections.Project = DockableWindows.SolutionExplorer.GetProjectFromNode
                ' With no project selected in the Solution Explorer, no dialog is shown.
                If project Is Nothing Then Exit Sub

                'Show a custom file open dialog.
                Dim filenames As String() = FileDialog.OpenFile(String.Format(System.Globalization.CultureInfo.CurrentCulture, "Add Existing Item - {0}", project.Properties.Name), FileDialog.FilterType.AllFiles, True)

                If filenames IsNot Nothing Then
                    Environment.StatusInformation("Opening document(s)...")
                    Dim file As String
                    For Each file In filenames
                        ' A False result stops the loop. Files added before it stay added, and the
                        ' rest are skipped.
                        If DockableWindows.SolutionExplorer.AddExistingItemAsFileNode(file) = False Then Exit For
                    Next
                    ' The status returns to Ready whether the loop finished or stopped early.
                    Environment.StatusInformation("Ready")
                End If
            End If
        End Sub

#End Region

#Region "Debug"

        ''' <summary>
        ''' Sets the selected project as the startup project.
        ''' </summary>
        ''' <remarks></remarks>
        Public Shared Sub SetAsStartupProject()
            If Environment.Locked = False Then
                Dim project As Collections.Project = DockableWindows.SolutionExplorer.GetProjectFromNode

                If project IsNot Nothing Then
                    ' Only a loaded project can become the startup project; an unloaded one is
                    ' ignored.
                    If project.Loaded = True Then
                        Manager.Solution.Properties.StartupProjectRef = project
                        DockableWindows.SolutionExplorer.SetStartupProjectAndObjects()
                    End If
                End If
            End If
        End Sub

        ''' <summary>
        ''' Builds the active project or the solution depending on the selected build option.
        ''' </summary>
        ''' <param name="build"></param>
        ''' <remarks></remarks>
        Public Shared Sub BuildApplication(ByVal build As CompileAndDebug.BuildItems)
            ' Every build command does nothing while the environment is locked.
            If Environment.Locked = False Then CompileAndDebug.Start(build, CompileAndDebug.BuildStates.Build)
        End Sub

        ''' <summary>
        ''' Builds the active application.
        ''' </summary>
        ''' <remarks></remarks>
        Public Shared Sub BuildApplication()
            If Environment.Locked = False Then
                CompileAndDebug.Start(CompileAndDebug.BuildItems.ActiveApplication, CompileAndDebug.BuildStates.Build)
            End If
        End Sub

        ''' <summary>
        ''' Rebuilds the active project or the solution depending on the selected build option.
        ''' </summary>
        ''' <param name="build"></param>
        ''' <remarks></remarks>
        Public Shared Sub RebuildApplication(ByVal build As CompileAndDebug.BuildItems)
            If Environment.Locked = False Then CompileAndDebug.Start(build, CompileAndDebug.BuildStates.Rebuild)
        End Sub

        ''' <summary>
        ''' Rebuilds the active application.
        ''' </summary>
        ''' <remarks></remarks>
        Public Shared Sub RebuildApplication()
            If Environment.Locked = False Then CompileAndDebug.Start(CompileAndDebug.BuildItems.ActiveApplication, CompileAndDebug.BuildStates.Rebuild)
        End Sub

        ''' <summary>
        ''' Cleans the active application.
        ''' </summary>
        ''' <remarks></remarks>
        Public Shared Sub CleanApplication()
            If Environment.Locked = False Then CompileAndDebug.Start(CompileAndDebug.BuildItems.ActiveApplication, CompileAndDebug.BuildStates.Clean)
        End Sub

        ''' <summary>
        ''' Builds the solution.
        ''' </summary>
        ''' <remarks></remarks>
        Public Shared Sub BuildSolution()
            If Environment.Locked = False Then CompileAndDebug.Start(CompileAndDebug.BuildItems.Solution, CompileAndDebug.BuildStates.Build)
        End Sub

        ''' <summary>
        ''' Rebuilds the selected solution.
        ''' </summary>
        ''' <remarks></remarks>
        Public Shared Sub RebuildSolution()
            If Environment.Locked = False Then CompileAndDebug.Start(CompileAndDebug.BuildItems.Solution, CompileAndDebug.BuildStates.Rebuild)
        End Sub

        ''' <summary>
        ''' Cleans the selected solution.
        ''' </summary>
        ''' <remarks></remarks>
        Public Shared Sub CleanSolution()
            If Environment.Locked = False Then CompileAndDebug.Start(CompileAndDebug.BuildItems.Solution, CompileAndDebug.BuildStates.Clean)
        End Sub

        ''' <summary>
        ''' Stops the current build.
        ''' </summary>
        ''' <remarks></remarks>
        Public Shared Sub BuildCancel()
            ' This works while the environment is locked, unlike the build commands, so a running
            ' build can always be cancelled.
            If CompileAndDebug.IsCompiling Then CompileAndDebug.Compiler.Stop()
        End Sub

        ''' <summary>
        ''' Activates the Project Studio window and starts debugging.
        ''' </summary>
        ''' <remarks></remarks>
        Public Shared Sub StartDebugging()
            Environment.IdeForm.Activate()
            DebugStart()
        End Sub

        ''' <summary>
        ''' Starts the configuration manager allowing the user to set different compilation options.
        ''' </summary>
        ''' <remarks></remarks>
        Public Shared Sub ConfigurationManager()
            ' This opens even when the environment is locked, unlike the other dialogs here, which
            ' check Locked first.
            Dim newConfiguration As New Gui.Forms.ConfigurationManager()
            newConfiguration.ShowDialog()
            newConfiguration.Dispose()
        End Sub

        ''' <summary>
        ''' Start or resume (if in break mode) the debugging.
        ''' </summary>
        ''' <remarks></remarks>
        Public Shared Sub DebugStart()
            Dim debugger As Interfaces.IDebugger = CompileAndDebug.Debugger
            ' Debugger can be Nothing before a session exists. Only a running session is resumed;
            ' anything else starts a new build and run.
            If debugger IsNot Nothing AndAlso debugger.IsDebugging Then
                debugger.Resume()
            Else
                ' The active document is brought forward before the build starts.
                If TabbedDocuments.ActiveTabbedDocument IsNot Nothing Then TabbedDocuments.ActiveTabbedDocument.Activate()
                ' The whole solution is started only with a Professional licence and an open
                ' solution; otherwise only the active application is started.
                If Licence.EnvironmentType = Licence.EnvironmentTypes.Professional And Manager.Solution.IsOpen = True Then
                    CompileAndDebug.Start(CompileAndDebug.BuildItems.Solution, CompileAndDebug.BuildStates.Start)
                Else
                    CompileAndDebug.Start(CompileAndDebug.BuildItems.ActiveApplication, CompileAndDebug.BuildStates.Start)
                End If
            End If
        End Sub

        ''' <summary>
        ''' Breaks or suspends the applications execution.
        ''' </summary>
        ''' <remarks></remarks>
        Public Shared Sub DebugBreak()
            Dim debugger As Interfaces.IDebugger = CompileAndDebug.Debugger
            ' Break is sent only to a running session; with no debugger nothing happens.
            If debugger IsNot Nothing AndAlso debugger.IsDebugging Then
                debugger.Break()
            End If
        End Sub

        ''' <summary>
        ''' Stops debugging and terminates the running application.
        ''' </summary>
        ''' <remarks></remarks>
        Public Shared Sub DebugStop()
            ' When no debugger session is active, only a compile running for debugging is stopped.
            ' A plain build keeps running and is stopped through BuildCancel instead.
            If CompileAndDebug.IsDebugging Then
                CompileAndDebug.Debugger.Stop()
            ElseIf CompileAndDebug.Compiler IsNot Nothing Then
                If CompileAndDebug.Compiler.IsDebugging Then CompileAndDebug.Compiler.Stop()
            End If
        End Sub

        ''' <summary>
        ''' Executes the next statement, entering the invoked routine.
        ''' </summary>
        ''' <remarks></remarks>
        Public Shared Sub DebugStepInto()
            ' The stepping commands do nothing outside a debugging session.
            If CompileAndDebug.IsDebugging Then
                CompileAndDebug.Debugger.StepInto()
            End If
        End Sub

        ''' <summary>
        ''' Executes the next statement, entering the invoked routine along with any applicable called functions.
        ''' </summary>
        ''' <remarks></remarks>
        Public Shared Sub DebugStepOver()
            If CompileAndDebug.IsDebugging Then
                CompileAndDebug.Debugger.StepOver()
            End If
        End Sub

        ''' <summary>
        ''' Continues execution to the first instruction after the routine finishes.
        ''' </summary>
        ''' <remarks></remarks>
        Public Shared Sub DebugStepOut()
            If CompileAndDebug.IsDebugging Then
                CompileAndDebug.Debugger.StepOut()
            End If
        End Sub

#End Region

#Region "Tools"

        ''' <summary>
        ''' Opens the Plug In Manager dialog.
        ''' </summary>
        ''' <remarks></remarks>
        Public Shared Sub ActivatePlugInManager()
            If Environment.Locked = False Then
                'Show the Plug In Manager
                Dim plugInManager As New Gui.Forms.PlugInManager
                plugInManager.ShowDialog()
                plugInManager.Dispose()
            End If
        End Sub

        ''' <summary>
        ''' Builds the BlitzMax Modules.
        ''' </summary>
        ''' <remarks></remarks>
        Public Shared Sub BuildBlitzMaxModules()
            If Environment.Locked = False Then
                'Show the Options dialog form.
                Dim dialog As New Gui.Forms.Options(Gui.Forms.Options.OptionComponentTypes.BlitzMaxBuild)
                dialog.ShowDialog()
                dialog.Dispose()
            End If
        End Sub

        ''' <summary>
        ''' Synchronizes the BlitzMax Modules.
        ''' </summary>
        ''' <remarks></remarks>
        Public Shared Sub SynchronizeBlitzMaxModules()
            If Environment.Locked = False Then
                'Show the Options dialog form.
                Dim dialog As New Gui.Forms.Options(Gui.Forms.Options.OptionComponentTypes.BlitzMaxSynchronize)
                dialog.ShowDialog()
                dialog.Dispose()
            End If
        End Sub

        ''' <summary>
        ''' Opens the Options dialog.
        ''' </summary>
        ''' <remarks></remarks>
        Public Shared Sub Options()
            If Environment.Locked = False Then
                'Show the Options dialog form.
                Dim dialog As New Gui.Forms.Options
                dialog.ShowDialog()
                dialog.Dispose()
            End If
        End Sub

#End Region

#Region "Window"

        ''' <summary>
        ''' Splits the active editor horizontally.
        ''' </summary>
        ''' <remarks></remarks>
        Public Shared Sub Split()
            If Environment.Locked = False Then
                If TabbedDocuments.IsActiveEditor() Then TabbedDocuments.ActiveEditor.SplitEditorHorizontal()
            End If
        End Sub

        ''' <summary>
        ''' Hides or sets the specified dockable window as a tab inside the side docking panel.
        ''' </summary>
        ''' <param name="dockableWindow"></param>
        ''' <remarks></remarks>
        Public Shared Sub AutoHide(ByVal dockableWindow As TD.SandDock.DockControl)
            ' When the environment is locked this returns before the argument is checked, so
            ' Nothing is accepted without error.
            If Environment.Locked = False Then
                If dockableWindow Is Nothing Then Throw New ArgumentNullException("dockableWindow")

                ' This toggles, so calling it twice restores the window's previous state.
                dockableWindow.Collapsed = Not (dockableWindow.Collapsed)
            End If
        End Sub

        ''' <summary>
        ''' Hides all dockable windows and sets them as a tab inside the relevant side docking panel.
        ''' </summary>
        ''' <remarks></remarks>
        Public Shared Sub AutoHideAll()
            If Environment.Locked = False Then DockableWindows.AutoHideAll()
        End Sub

        ''' <summary>
        ''' Hides the specified dockable window from view.
        ''' </summary>
        ''' <param name="dockableWindow"></param>
        ''' <remarks></remarks>
        Public Shared Sub Hide(ByVal dockableWindow As TD.SandDock.DockControl)
            If Environment.Locked = False Then
                If dockableWindow Is Nothing Then Throw New ArgumentNullException("dockableWindow")

                dockableWindow.Close()
            End If
        End Sub

        ''' <summary>
        ''' Sets the specified dockable window as dockable.
        ''' </summary>
        ''' <param name="dockableWindow"></param>
        ''' <remarks></remarks>
        Public Shared Sub Dockable(ByVal dockableWindow As TD.SandDock.DockControl)
            If Environment.Locked = False Then
                If dockableWindow Is Nothing Then Throw New ArgumentNullException("dockableWindow")

                DockableWindows.Dockable(dockableWindow)
            End If
        End Sub

        ''' <summary>
        ''' Sets the specified dockable window as floating.
        ''' </summary>
        ''' <param name="dockableWindow"></param>
        ''' <remarks></remarks>
        Public Shared Sub Floating(ByVal dockableWindow As TD.SandDock.DockControl)
            If Environment.Locked = False Then
                If dockableWindow Is Nothing Then Throw New ArgumentNullException("dockableWindow")

                DockableWindows.Float(dockableWindow)
            End If
        End Sub

        ''' <summary>
        ''' Places a new horizontal tab ghoup underneath the active tab group.
        ''' </summary>
        ''' <remarks></remarks>
        Public Shared Sub NewHorizontalTabGroup()
            If Environment.Locked = False Then
                ' The split happens only when the active document is an editor.
                If TabbedDocuments.IsActiveEditor Then TabbedDocuments.ActiveTabbedDocument.Split(TD.SandDock.DockSide.Bottom)
            End If
        End Sub

        ''' <summary>
        ''' Places a new vertical tab ghoup to the right of the active tab group.
        ''' </summary>
        ''' <remarks></remarks>
        Public Shared Sub NewVerticalTabGroup()
            If Environment.Locked = False Then
                ' The split happens only when the active document is an editor.
                If TabbedDocuments.IsActiveEditor Then TabbedDocuments.ActiveTabbedDocument.Split(TD.SandDock.DockSide.Right)
            End If
        End Sub

#End Region

#Region "Window Layout"

        ''' <summary>
        ''' Resets dockable windows to their default locations.
        ''' </summary>
        ''' <remarks></remarks>
        Public Shared Sub ResetWindowsLayout()
            ' No is the default button, so pressing Enter keeps the current layout.
            Dim result As DialogResult = MessageBox.Show("Are you sure you want to reset the default window layout for the environment?", "Reset Layout?", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)

            If result = Windows.Forms.DialogResult.Yes Then Environment.ResetWindowsLayout()
        End Sub

#End Region

#Region "Help"

        ''' <summary>
        ''' Opens the help topic associated with the highlighted keyword.
        ''' </summary>
        ''' <remarks></remarks>
        Public Shared Sub ActivateHelpContext()
            If Environment.Locked = False Then
                If TabbedDocuments.IsActiveEditor() Then
                    Dim editor As Gui.TabbedDocument.Editor = TabbedDocuments.ActiveEditor

                    Dim word As String = editor.SyntaxEditor.SelectedView.GetCurrentWordText
                    ' Nothing happens when there is no word at the caret.
                    If word IsNot Nothing Then
                        ' A key with no registered language gives Nothing, and no help is shown.
                        Dim language As Collections.Language = Languages.GetLanguageFromKey(editor.SyntaxEditor.Document.Language.Key)
                        If language IsNot Nothing Then
                            If language.HasHelp Then
                                ' A first press on a word shows its syntax in the status bar. Help
                                ' opens only when the same word, compared without case, is pressed
                                ' again within one second. DateDiff counts the second boundaries
                                ' crossed. Presses at 5.2s and 6.9s give 1, so help opens. Presses
                                ' at 5.9s and 7.1s give 2, so the syntax is shown again.
                                If DateDiff(DateInterval.Second, lastKeywordTime, Now()) > 1 Or word.Equals(lastKeyword, StringComparison.CurrentCultureIgnoreCase) = False Then
                                    Environment.StatusInformation(language.Help.GetKeywordSyntax(word))
                                Else
                                    Dim helpfile As String = language.Help.GetKeywordHelp(word)
                                    ' A keyword without a help file opens nothing.
                                    If helpfile IsNot Nothing Then OpenHelpFile(helpfile, language.Key, False)
                                End If
                                ' These are updated on both branches, so each press restarts the
                                ' one-second window. A third quick press on the same word opens
                                ' the help again.
                                lastKeywordTime = Now()
                                lastKeyword = word
                            End If
                        End If
                    End If
                End If
            End If
        End Sub
        ''' <summary>
        ''' This state is shared across all editors and languages. Before the first press,
        ''' lastKeyword is Nothing and lastKeywordTime is Date.MinValue, so the first press always
        ''' takes the syntax branch.
        ''' </summary>
        Private Shared lastKeyword As String
        Private Shared lastKeywordTime As Date

        ''' <summary>
        ''' Opens the help welcomeHelp Contents page.
        ''' </summary>
        ''' <remarks></remarks>
        Public Shared Sub ActivateHelpContents()
            ' The language stays Nothing when the environment is locked, so nothing opens in that
            ' case.
            Dim language As Collections.Language = Nothing
            If Environment.Locked = False Then
                If TabbedDocuments.IsActiveEditor() Then
                    Dim editor As Gui.TabbedDocument.Editor = TabbedDocuments.ActiveEditor
                    language = Languages.GetLanguageFromKey(editor.SyntaxEditor.Document.Language.Key)
                End If

                ' The selected project's language replaces the editor's only when an editor
                ' language was found, the licence is Professional and a solution is open.
                If language IsNot Nothing AndAlso Licence.EnvironmentType = Licence.EnvironmentTypes.Professional AndAlso Manager.Solution.IsOpen = True Then
                    Dim project As Collections.Project = DockableWindows.SolutionExplorer.GetProjectFromNode
                    If project IsNot Nothing Then language = Languages.GetLanguageFromKey(project.Properties.Language)
                End If

                If language Is Nothing Then
                    'Default to the set language.
                    If Languages.DefaultLanguage Is Nothing Then Languages.SetDefaultLanguage()
                    ' An empty default key leaves language as Nothing, and no help is opened.
                    If Languages.DefaultLanguage.Length > 0 Then language = Languages.GetLanguageFromKey(Languages.DefaultLanguage)
                End If
            End If

            If language IsNot Nothing Then
                If language.HasHelp Then OpenHelpFile(language.Help.GetHelpContents(), language.Key, False)
            End If
        End Sub

        ''' <summary>
        ''' Opens the help welcomeHelp Index page.
        ''' </summary>
        ''' <remarks></remarks>
        Public Shared Sub ActivateHelpIndex()
            ' The language stays Nothing when the environment is locked, so nothing opens in that
            ' case.
            Dim language As Collections.Language = Nothing
            If Environment.Locked = False Then
                If TabbedDocuments.IsActiveEditor() Then
                    Dim editor As Gui.TabbedDocument.Editor = TabbedDocuments.ActiveEditor
                    language = Languages.GetLanguageFromKey(editor.SyntaxEditor.Document.Language.Key)
                End If

                ' The selected project's language replaces the editor's only when an editor
                ' language was found and a solution is open.
                If language IsNot Nothing AndAlso Manager.Solution.IsOpen = True Then
                    Dim project As Collections.Project = DockableWindows.SolutionExplorer.GetProjectFromNode
                    If project IsNot Nothing Then language = Languages.GetLanguageFromKey(project.Properties.Language)
                End If

                If language Is Nothing Then
                    'Default to the set language.
                    If Languages.DefaultLanguage Is Nothing Then Languages.SetDefaultLanguage()
                    ' An empty default key leaves language as Nothing, and no help is opened.
                    If Languages.DefaultLanguage.Length > 0 Then language = Languages.GetLanguageFromKey(Languages.DefaultLanguage)
                End If
            End If

            If language IsNot Nothing Then
                If language.HasHelp Then OpenHelpFile(language.Help.GetHelpIndex(), language.Key, False)
            End If
        End Sub

        ''' <summary>
        ''' Parse and verify path exists then display oper the window if it does.
        ''' </summary>
        ''' <param name="helpPath"></param>
        ''' <remarks></remarks>
        Private Shared Sub OpenHelpFile(ByVal helpPath As String, ByVal language As String, ByVal newWindow As Boolean)
            'Check the filename is valid.
            Dim helpFile As String = helpPath
            ' The anchor is stripped only for the existence check. For "C:\Help\print.html#syntax"
            ' the file checked is "C:\Help\print.html", while the browser still receives the full
            ' path with its anchor.
            If helpFile.Contains("#") Then helpFile = helpFile.Substring(0, helpPath.LastIndexOf("#"))

            'Verify file exists.
            If IO.File.Exists(helpFile) Then
                ' New Uri throws UriFormatException for a relative path, so helpPath must be
                ' absolute.
                TabbedDocuments.OpenHelpBrowser(New Uri(helpPath), newWindow, True)
            Else
                MessageBox.Show(String.Format(System.Globalization.CultureInfo.CurrentCulture, "Unable to locate and open help file '{0}'.  Please validate the location of the {1} help system.", helpFile, language), "Open Help", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
        End Sub

        ''' <summary>
        ''' Opens the About dialog.
        ''' </summary>
        ''' <remarks></remarks>
        Public Shared Sub ActivateAbout()
            Dim about As New Gui.Forms.About
            about.ShowDialog()
            about.Dispose()
        End Sub

#End Region

    End Class
End Namespace
