Imports System.Globalization

Imports ActiproSoftware.Drawing
Imports ActiproSoftware.SyntaxEditor
Imports ActiproSoftware.SyntaxEditor.Commands

Imports ProjectStudio.Collections
Imports ProjectStudio.Framework
Imports ProjectStudio.Framework.Common

Imports ProjectStudio.Gui.Controls
Imports ProjectStudio.Services

Imports TD.SandDock

Namespace Gui.TabbedDocument
  Partial Public Class Editor
    Implements ActiproSoftware.SyntaxEditor.ISemanticParserServiceProcessor

#Region " Class Variables "

    ''' <summary>
    ''' The result of the last SaveFile call, kept in a field so it survives the cross-thread
    ''' Invoke.
    ''' </summary>
    Private _saveFile As Boolean
    Private _file As ProjectStudio.Collections.File

    ''' <summary>
    ''' 0 means no debug line is currently highlighted.
    ''' </summary>
    Private _currentDebugLine As Integer = 0
    Private _currentLine As Integer = 0

    ''' <summary>
    ''' True matches the Automatic outlining mode that LoadFile sets.
    ''' </summary>
    Private _outlining As Boolean = True

    ''' <summary>
    ''' Time of the last reload prompt, used to drop repeated change events.
    ''' </summary>
    Private _lastRaised As Date = Now
    Private _reloadRaised As Boolean = False

#End Region

#Region " Constructor "

    Public Sub New()
      Me.New(Nothing, False)
    End Sub

    Public Sub New(ByVal file As ProjectStudio.Collections.File)
      ' The document opens read-only while a build is in progress.
      Me.New(file, ProjectStudio.Framework.CompileAndDebug.IsBuilding)
    End Sub

    Public Sub New(ByVal file As ProjectStudio.Collections.File, ByVal [readOnly] As Boolean)
      ' This call is required by the Windows Form Designer.
      InitializeComponent()

      ' Add any initialization after the InitializeComponent() call.
      _file = file

      ' Loads the file, so _file must be set before this call. The read-only flag is applied only
      ' after loading.
      InitialiseForm()

      ' We set the document as readonly.
      steEditor.Document.ReadOnly = [readOnly]
    End Sub

#End Region

#Region " Private Methods "

    Private Sub InitialiseForm()
      ' Set the dock style of the usercontrol
      Me.Dock = System.Windows.Forms.DockStyle.Fill

      ' Set controls font...
      Dim font As System.Drawing.Font = ProjectStudio.Framework.Functions.GetSystemFont(False)
      Me.Font = font
      With Me
        mbrEdit.Font = font
        mbrPopup.Font = font
      End With

      ' Initialise the syntax edtor control...
      InitialiseSyntaxEditor()

      ' Load the file...
      LoadFile()
    End Sub

    Private Sub InitialiseSyntaxEditor()
      ' Set the type member drop down list properties...
      If Not _file Is Nothing Then
        TypeMemberDropDownList.Visible = ProjectStudio.Framework.Languages.ShowTypeMemberDropDown(_file.Language)
        ' Uses _file, so these are set only when the file is known at initialisation.
        TypeMemberDropDownList.Tokens = _file.Tokens

        ' Create a token parser service for the document...
        TokenParserService = New TokenParserService(steEditor, _file.Tokens)
      End If

      ' Mark document as not being modified - otherwise the project will always be deemed edited :)
      steEditor.Document.Modified = False

      ' Force Word List to load - otherwise as a bug when no varialbe in open document and you try to type the first letter, it doesnt show it in the tool tip list!
      steEditor.SelectedView.RaiseEditCommand(New IntelliPromptCompleteWordCommand)

      ' Select the editor...
      steEditor.Select()
    End Sub

    Private Sub Editor_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
      ' Dispose of file watcher...
      Me.FileSystemWatcher.Dispose()
    End Sub

#Region " File Related Code "

    Public Sub LoadFile()
      ' Without a file there is nothing to load, and the editor keeps its current content.
      If Not _file Is Nothing Then
        Me.FileSystemWatcher.EnableRaisingEvents = False

        ' Load the file...
        steEditor.Document.LoadFile(_file.FilePath)

        ' Set the language...
        steEditor.Document.Language = ProjectStudio.Framework.Languages.GetSyntaxLanguage(_file.Language)

        ' Set the outlining mode.
        steEditor.Document.Outlining.Mode = OutliningMode.Automatic
        _outlining = True

        SetFontAndColor()

        SetEditorProperties()

        SetTabsIndentationProperties()

        ' Mark document as not modified...
        steEditor.Document.Modified = False
        ' Refreshes the tab title straight after loading. While this runs inside the constructor
        ' there is no parent dock control yet, so the handler does nothing.
        steEditor_DocumentModifiedChanged(Nothing, Nothing)

        SetFileWatcherStatus()

        ' Refresh the member drop down list...
        TypeMemberDropDownList.RefreshSelectors()
      End If
    End Sub

    Public Function SaveFile() As Boolean
      ' Cleared first because the field carries the result back. When called from another thread,
      ' Invoke runs this function again on the UI thread, which sets _saveFile, and the outer call
      ' then returns that same field.
      _saveFile = False

      ' If we are running on a seperate thread..
      If steEditor.InvokeRequired Then
        Dim d As New SaveFileHandler(AddressOf SaveFile)

        ' InvokeRequired - Use the delegate to call this function...
        Me.Invoke(d)
      Else
        ' Stops the watcher so that our own write is not reported as an outside change.
        ' SetFileWatcherStatus turns it back on afterwards.
        Me.FileSystemWatcher.EnableRaisingEvents = False

        Try
          ' If the file is temp file then save...
          If _file Is Nothing OrElse _file.IsTemp Then

            If _file Is Nothing Then
              ' If the file is nothing then create a new file and set the filepath via the save file dialog...
              _file = New ProjectStudio.Collections.File
              _file.Name = "Name of File"
            End If

            ' Returning Nothing means the user cancelled the dialog, and in that case the method
            ' returns False without writing anything.
            Dim filePath As String = ProjectStudio.Framework.FileDialog.SaveFile("Save File As", _file.Name, ProjectStudio.Framework.FileDialog.FilterType.AllFiles)
            If Not filePath Is Nothing Then
              ' Only a temporary file gets its scratch copy deleted and its new path put at the
              ' top of the recent files list. A failed delete is ignored so that the save still
              ' goes ahead.
              If _file.IsTemp Then
                ' delete temporary file...
                Try
                  IO.File.Delete(_file.FilePath)
                Catch ex As Exception

                End Try

                ' Update the recent files list...
                ProjectStudio.Framework.Environment.RecentFilesList.Insert(0, filePath)
              End If

              ' Set the filepath, update the date last modified, and add to the files manager collection...
              _file.FilePath = filePath

              ' Add file to file manager collection...
              ProjectStudio.Framework.Manager.Files.Add(_file)
            Else
              Return False
            End If
          End If

          ' Trailing spaces are trimmed in the document itself before writing, so the trim also
          ' shows in the editor.
          If Settings.StripSpacesOnSave Then
            ' Trim the trailing spaces...
            TrimTrailingSpaces()
          End If

          ' Save the file...
          steEditor.Document.SaveFile(_file.FilePath, LineTerminator.CarriageReturnNewline)

          ' Set document as not being modified.
          steEditor.Document.Modified = False
          ' Called directly so the tab title and tooltip drop the "*" straight after saving. The
          ' handler ignores its sender and arguments.
          steEditor_DocumentModifiedChanged(Nothing, Nothing)

          _saveFile = True
        Catch ex As System.Exception
          ' Show a message to the user in a message box as an unhandled error has occured...
          MessageBox.Show(String.Format(CultureInfo.CurrentCulture, "Unable to save file '{0}' as a system error has occurred.{1}{2}", _file.Name, ProjectStudio.Framework.Functions.CarriageReturn(2), ex.Message), "Save File", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

        SetFileWatcherStatus()
      End If

      Return _saveFile
    End Function

    Public Delegate Function SaveFileHandler() As Boolean

    Public Function SaveFileAs() As Boolean
      Dim saved As Boolean = False

      Me.FileSystemWatcher.EnableRaisingEvents = False

      ' With no file there is no current path to offer, so the full SaveFile path is used instead.
      If _file Is Nothing Then
        ' If the file is nothing then call save.
        saved = SaveFile()
      Else
        Try
          ' Starts the dialog at the current path and filters by language, whereas SaveFile offers
          ' all files.
          Dim filePath As String = ProjectStudio.Framework.FileDialog.SaveFile("Save File As", _file.FilePath, ProjectStudio.Framework.FileDialog.FilterType.Language)
          If Not filePath Is Nothing Then
            ' Set the filepath, update the date modified and add the file to the file manager collection...
            _file.FilePath = filePath

            If Settings.StripSpacesOnSave Then
              ' Trim the trailing spaces...
              TrimTrailingSpaces()
            End If

            ' Save the file...
            steEditor.Document.SaveFile(_file.FilePath, LineTerminator.CarriageReturnNewline)

            ' Set document as saved and set the modified property to false.
            steEditor.Document.Modified = False
            steEditor_DocumentModifiedChanged(Nothing, Nothing)

            saved = True
          Else
            SetFileWatcherStatus()
            Return saved
          End If
        Catch exp As System.Exception
          ' Show a message to the user in a message box as an unhandled error has occured...
          MessageBox.Show(String.Format(CultureInfo.CurrentCulture, "Unable to save file '{0}' as a system error has occurred.{1}{2}", _file.Name, ProjectStudio.Framework.Functions.CarriageReturn(2), exp.Message), "Save File", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

        SetFileWatcherStatus()
      End If


      Return saved
    End Function

    Private Sub SetFileWatcherStatus()
      ' Events are switched off first so that nothing fires between changing Path and changing
      ' Filter.
      Me.FileSystemWatcher.EnableRaisingEvents = False
      ' The watcher is active only for a non-temporary file that exists on disk. Otherwise Path
      ' and Filter are cleared and events stay off.
      If Not IO.File.Exists(_file.FilePath) Or _file.IsTemp Then
        Me.FileSystemWatcher.Path = ""
        Me.FileSystemWatcher.Filter = ""
      Else
        Me.FileSystemWatcher.Path = _file.Folder
        ' The filter is the file's own name, so only this file in the folder is watched.
        Me.FileSystemWatcher.Filter = _file.Name
        Me.FileSystemWatcher.EnableRaisingEvents = True
      End If
    End Sub

#End Region

#Region " Methods "

    Public Delegate Sub ClearDebugLineHandler(ByVal resetLine As Boolean)
    Public Sub ClearDebugLine(ByVal resetLine As Boolean)
      ' If we are running on a seperate thread..
      If steEditor.InvokeRequired Then
        Dim d As New ClearDebugLineHandler(AddressOf ClearDebugLine)

        ' InvokeRequired - Use the delegate to call this function...
        Me.Invoke(d, New Object() {resetLine})
      Else
        Dim hsDefault As HighlightingStyle = steEditor.Document.Language.HighlightingStyles("DefaultStyle")
        ' The marked line's background goes back to the language background colour.
        steEditor.Document.Lines(_currentDebugLine).BackColor = steEditor.Document.Language.BackColor

        ' Passing False removes only the highlight and keeps the line number, which SetDebugLine
        ' relies on.
        If resetLine Then
          _currentDebugLine = 0
        End If
      End If
    End Sub

    Public Delegate Sub SetDebugLineHandler(ByVal line As Integer, ByVal col As Integer)
    Public Sub SetDebugLine(ByVal line As Integer, ByVal col As Integer)
      ' If we are running on a seperate thread..
      If Me.InvokeRequired Then
        Dim d As New SetDebugLineHandler(AddressOf SetDebugLine)

        ' InvokeRequired - Use the delegate to call this function...
        Me.Invoke(d, New Object() {line, col})
      Else
        ' A debug line number of 0 means no line is marked. A previous mark is cleared but its
        ' number is kept, so the next branch sees it as non-zero.
        If _currentDebugLine <> 0 Then
          ClearDebugLine(False)
        End If

        ' Make tab visible...
        ParentDockControl.Open(WindowOpenMethod.OnScreenActivate)

        ' Select the text editor...
        steEditor.Select()
        With steEditor.SelectedView
          If _currentDebugLine = 0 Then
            .GoToLine(line, 3)
          Else
            .GoToLine(line)
          End If

          .ScrollToCaret()

          Dim dp As New DocumentPosition(line, col)
          ' Subtracts one from the offset of (line, col). If the line starts at offset 100, col 5
          ' maps to 105 and the caret goes to 104.
          .Selection.StartOffset = steEditor.Document.PositionToOffset(dp) - 1

          Dim hsCurrentStatement As HighlightingStyle = steEditor.Document.Language.HighlightingStyles("CurrentStatementStyle")
          .CurrentDocumentLine.BackColor = System.Drawing.Color.Yellow
          .CurrentDocumentLine.BackColor = hsCurrentStatement.BackColor
        End With

        _currentDebugLine = line
      End If
    End Sub

    Public Sub SetReadOnlyTabStatus()
      SetDockControlImage()
    End Sub

    Public Sub SetFontAndColor()
      ' The first entry of the global collection is the fallback. It is used when the file's
      ' language is unknown or has no fonts and colours of its own.
      Dim fontAndColor As ProjectStudio.Collections.FontAndColor = ProjectStudio.Framework.FontAndColors.Collection(0)

      ' Set the docfile's language...
      Dim language As ActiproSoftware.SyntaxEditor.SyntaxLanguage = steEditor.Document.Language

      ' Load the settings for the language of the source file being viewed.
      Dim collectionLanguage As ProjectStudio.Collections.Language = ProjectStudio.Framework.Languages.GetLanguageFromKey(_file.Language)
      If Not collectionLanguage Is Nothing Then
        ' Set the syntax language...
        language = ProjectStudio.Framework.Languages.GetSyntaxLanguage(collectionLanguage.Key)

        ' Load the fonts and colors for the language...
        If collectionLanguage.HasFontAndColors Then
          ' Get the default fonts and colors...
          fontAndColor = collectionLanguage.FontAndColors.SelectedItem
        End If
      End If

      With steEditor
        ' We suspend painting so that the screen doesnt refresh and cause flickering...
        steEditor.SuspendPainting()
        language.IsUpdating = True

        ' Set the document language.
        steEditor.Document.Language = language

        ' The same font is used for the text, the line-number margin and the user margin, so their
        ' rows stay aligned.
        Dim f As System.Drawing.Font = New Font(fontAndColor.FontName, fontAndColor.FontSize)
        .Font = f

        .LineNumberMarginFont = f
        .UserMarginFont = f

        ' Set font and color via the renderer.
        Dim renderer As VisualStudio2005SyntaxEditorRenderer = DirectCast(.Renderer, VisualStudio2005SyntaxEditorRenderer)
        ' Styles are applied in collection order. IndicatorMarginStyle replaces the indicator
        ' margin fill set by PlainTextStyle only if it comes later in the list.
        For Each style As ProjectStudio.Collections.FontAndColorStyle In fontAndColor.Style
          Select Case style.Key
            Case "PlainTextStyle" ' Sets the background color for the document window and the line-number margin.
              Dim fill As New SolidColorBackgroundFill(style.BackColor)

              renderer.TextAreaBackgroundFill = fill
              renderer.LineNumberMarginBackgroundFill = fill
              renderer.SplitterBackgroundFill = fill

              renderer.UserMarginBackgroundFill = fill
              renderer.IndicatorMarginBackgroundFill = fill
              renderer.SelectionMarginBackgroundFill = fill
            Case "SelectedTextStyle"
              renderer.SelectionFocusedForeColor = style.ForeColor
              renderer.SelectionFocusedBackColor = style.BackColor
            Case "InactiveSelectedTextStyle"
              renderer.SelectionUnfocusedForeColor = style.ForeColor
              renderer.SelectionUnfocusedBackColor = style.BackColor
            Case "IndicatorMarginStyle"
              Dim fill As New SolidColorBackgroundFill(style.BackColor)
              renderer.IndicatorMarginBackgroundFill = fill
            Case "LineNumbersStyle"
              renderer.LineNumberMarginForeColor = style.ForeColor
              renderer.LineNumberMarginBorderColor = style.ForeColor
            Case "VisibleWhiteSpaceStyle"
              renderer.WhitespaceSpaceForeColor = style.ForeColor
              renderer.WhitespaceTabForeColor = style.ForeColor
            Case "TrackChangedAfterStyle"
              renderer.LineModificationMarkingSavedColor = style.BackColor
            Case "TrackChangedBeforeStyle"
              renderer.LineModificationMarkingUnsavedColor = style.BackColor
            Case "CurrentLineHighlightStyle"
              renderer.CurrentLineHighlightBackColor = style.BackColor
              renderer.CurrentLineHighlightBorderColor = style.ForeColor
          End Select
        Next

        language.IsUpdating = False
        steEditor.ResumePainting()
        steEditor.Refresh()

      End With
    End Sub

    Public Sub SetEditorProperties()
      ' Update the track changes...
      steEditor.Document.LineModificationMarkingEnabled = ProjectStudio.Framework.Settings.TrackChanges

      ' Update the line number margin...
      steEditor.LineNumberMarginVisible = ProjectStudio.Framework.Settings.LineNumbers

      ' Update the indicator margin...
      steEditor.IndicatorMarginVisible = ProjectStudio.Framework.Settings.IndicatorMargin

      ' Update the selection margin (also need to set to desired width 1/4 inch)...
      steEditor.SelectionMarginWidth = IIf(ProjectStudio.Framework.Settings.SelectionMargin = True, 14, 0)

      ' Update whether to display the content dividers...
      steEditor.ContentDividersVisible = ProjectStudio.Framework.Settings.ContentDividers

      ' Update white space spaces visible...
      steEditor.WhitespaceSpacesVisible = ProjectStudio.Framework.Settings.WhitespaceSpaces

      ' Update white space tabs visible...
      steEditor.WhitespaceTabsVisible = ProjectStudio.Framework.Settings.WhitespaceSpaces

      ' Update the end line indicator (carriage return)...
      steEditor.WhitespaceLineEndsVisible = ProjectStudio.Framework.Settings.EndLineIndicator

      ' Update the word wrap...
      steEditor.WordWrap = IIf(ProjectStudio.Framework.Settings.WordWrap = True, WordWrapType.Word, WordWrapType.None)

      ' Update the word wrap glyph...
      steEditor.WordWrapGlyphVisible = ProjectStudio.Framework.Settings.GlyphsWordWrap

      ' Update the virtual space...
      steEditor.VirtualSpaceAtDocumentEndEnabled = ProjectStudio.Framework.Settings.VirtualSpace

      ' Update the highlight current line...
      steEditor.CurrentLineHighlightingVisible = ProjectStudio.Framework.Settings.CurrentLineHighlight
      steEditor.Renderer.CurrentLineHighlightExtendsToMargins = True

      ' Update the scrollbars...
      If ProjectStudio.Framework.Settings.VerticalScrollBar = True AndAlso ProjectStudio.Framework.Settings.HorizontalScrollBar = True Then
        steEditor.ScrollBarType = ActiproSoftware.SyntaxEditor.ScrollBarType.VerticalHorizontal
      ElseIf ProjectStudio.Framework.Settings.VerticalScrollBar = True AndAlso ProjectStudio.Framework.Settings.HorizontalScrollBar = False Then
        steEditor.ScrollBarType = ActiproSoftware.SyntaxEditor.ScrollBarType.VerticalOnly
      ElseIf ProjectStudio.Framework.Settings.VerticalScrollBar = False AndAlso ProjectStudio.Framework.Settings.HorizontalScrollBar = True Then
        steEditor.ScrollBarType = ActiproSoftware.SyntaxEditor.ScrollBarType.HorizontalOnly
      Else
        steEditor.ScrollBarType = ActiproSoftware.SyntaxEditor.ScrollBarType.Hidden
      End If


      ' Update the scrollbar line hints...
      steEditor.VerticalScrollBarHintEnabled = ProjectStudio.Framework.Settings.ScrollBarLineHints
    End Sub

    Public Sub SetTabsIndentationProperties()
      ' Set the tab size...
      steEditor.Document.TabSize = ProjectStudio.Framework.Settings.TabSize

      ' Set the indent type...
      steEditor.IndentType = ProjectStudio.Framework.Settings.IndentType

      ' Set whether to show the indentation guides...
      steEditor.IndentationGuidesVisible = ProjectStudio.Framework.Settings.IndentGuides

      ' Set auto convert tabs to spaces...
      steEditor.Document.AutoConvertTabsToSpaces = ProjectStudio.Framework.Settings.ConvertTabsToSpaces
    End Sub

    Public Sub SetLine(ByVal line As Integer)
      SetLine(line, 0)
    End Sub

    Public Delegate Sub SetLineHandler(ByVal line As Integer, ByVal col As Integer)
    Public Sub SetLine(ByVal line As Integer, ByVal col As Integer)
      ' If we are running on a seperate thread..
      If steEditor.InvokeRequired Then
        Dim d As New SetLineHandler(AddressOf SetLine)

        ' InvokeRequired - Use the delegate to call this function...
        Me.Invoke(d, New Object() {line, col})
      Else
        ' Make tab visible...
        ParentDockControl.Open(WindowOpenMethod.OnScreenActivate)

        ' Select the text editor...
        steEditor.Select()
        With steEditor.SelectedView
          .GoToLine(line, 3)
          .ScrollToCaret()

          ' A col of 0 would land one character before the line start, so the caret is left where
          ' GoToLine placed it. SetLine(line) always passes 0.
          If col > 0 Then
            Dim dp As New DocumentPosition(line, col)
            .Selection.StartOffset = steEditor.Document.PositionToOffset(dp) - 1
          End If
        End With
      End If
    End Sub

#End Region

#End Region

#Region " Private Methods "

    Private Sub TrimTrailingSpaces()
      Dim lineEndByOffset As New ArrayList

      ' Suspend painting...
      steEditor.SuspendPainting()

      ' NOTE: ORDER OF OPERATION IS VERY IMPORTANT!
      ' Get the first visible document display line...
      Dim caretPosition As DocumentPosition = steEditor.Caret.DocumentPosition
      ' The caret and the selection are stored as line/character positions, not offsets. Trimming
      ' shifts every later offset, so a line/character pair stays meaningful afterwards and is
      ' turned back into an offset only once the trim is done.
      Dim firstVisibleLine As Integer = steEditor.SelectedView.FirstVisibleDisplayLineIndex

      ' Store off the selection...
      Dim startPosition As EditPosition = steEditor.SelectedView.Selection.StartEditPosition
      Dim endPosition As EditPosition = steEditor.SelectedView.Selection.EndEditPosition

      ' Get outlining nodes (expanded or collapsed)...
      If steEditor.Document.Outlining.Mode <> OutliningMode.None Then GetOutliningNodeStatus(lineEndByOffset, steEditor.Document.Outlining.RootNode)

      ' Trim the trailing spaces in the document...
      steEditor.Document.TrimTrailingWhitespace()

      ' We set outlining node status...
      If steEditor.Document.Outlining.Mode <> OutliningMode.None Then
        Dim index As Integer = 0
        SetOutliningNodeStatus(lineEndByOffset, steEditor.Document.Outlining.RootNode, index)
      End If

      ' Reset the original document top line y coordinate...
      steEditor.SelectedView.FirstVisibleDisplayLineIndex = firstVisibleLine

      ' Reset the original carret...
      steEditor.SelectedView.Selection.StartOffset = steEditor.Document.PositionToOffset(caretPosition)

      ' Reset the original selection...
      steEditor.SelectedView.Selection.StartEditPosition = startPosition
      steEditor.SelectedView.Selection.EndEditPosition = endPosition

      ' Resume painting...
      steEditor.ResumePainting()
    End Sub

    ''' <summary>
    ''' Records every node's Expanded flag in post-order: each node's children come before the node
    ''' itself. For a root holding A (with child A1) and then B, the list is [A1, A, B].
    ''' SetOutliningNodeStatus must walk the tree in exactly the same order.
    ''' </summary>
    Private Sub GetOutliningNodeStatus(ByVal nodeStatusList As ArrayList, ByVal parentNode As OutliningNode)
      If Not parentNode Is Nothing Then
        Dim node As OutliningNode

        For Each node In parentNode
          GetOutliningNodeStatus(nodeStatusList, node)
          nodeStatusList.Add(node.Expanded)
        Next
      End If
    End Sub

    ''' <summary>
    ''' Restores the flags in the same post-order that GetOutliningNodeStatus used. The index is
    ''' passed ByRef so that one counter advances across all levels of recursion. The tree must have
    ''' the same number of nodes as when the flags were captured, or the flags land on the wrong
    ''' nodes.
    ''' </summary>
    Private Sub SetOutliningNodeStatus(ByVal nodeStatusList As ArrayList, ByVal parentNode As OutliningNode, ByRef index As Integer)
      If Not parentNode Is Nothing Then
        Dim node As OutliningNode

        For Each node In parentNode
          SetOutliningNodeStatus(nodeStatusList, node, index)
          ' Sets each node only after its children, matching the position at which
          ' GetOutliningNodeStatus stored its flag.
          node.Expanded = CType(nodeStatusList(index), Boolean)
          index += 1
        Next
      End If
    End Sub

#Region " Form Right Click MenuBar "

    Private Sub mbrEdit_BeforePopup(ByVal sender As Object, ByVal e As TD.SandBar.MenuPopupEventArgs) Handles mbrEdit.BeforePopup
      Dim readOnlyDocument As Boolean = Me.ReadOnly

      mbiCut.Enabled = Not readOnlyDocument
      mbiCopy.Enabled = True
      ' Paste needs both an editable document and something on the clipboard that the view can
      ' paste.
      mbiPaste.Enabled = Not readOnlyDocument And Me.CanPaste

      ' Set the display status of the outline menu item...
      mbiOutlining.Visible = Me.CanOutline

      ' Start Automatic Outlining is offered only after outlining has been stopped.
      mbiStartAutomaticOutlining.Visible = Not Me.IsOutlining

      ' Set the display status of the comment menu item...
      mbiCommentSelection.Visible = (steEditor.SelectedView.Selection.Length > 0)
    End Sub

    Private Sub mbiInsertSnippet_Activate(ByVal sender As Object, ByVal e As EventArgs) Handles mbiInsertSnippet.Activate
      DisplayCodeSnippets()
    End Sub

    Private Sub mbiGotoDefinition_Activate(ByVal sender As Object, ByVal e As EventArgs) Handles mbiGotoDefinition.Activate
      GotoDefinition()
    End Sub

    Private Sub mbiCut_Activate(ByVal sender As Object, ByVal e As EventArgs) Handles mbiCut.Activate
      Cut()
    End Sub

    Private Sub mbiCopy_Activate(ByVal sender As Object, ByVal e As EventArgs) Handles mbiCopy.Activate
      Copy()
    End Sub

    Private Sub mbiPaste_Activate(ByVal sender As Object, ByVal e As EventArgs) Handles mbiPaste.Activate
      Paste()
    End Sub

#Region " Outlining Menu "

    Private Sub mbiToggleOutliningExpansion_Activate(ByVal sender As Object, ByVal e As EventArgs) Handles mbiToggleOutliningExpansion.Activate
      ToggleOutliningExpansion()
    End Sub

    Private Sub mbiToggleAllOutlining_Activate(ByVal sender As Object, ByVal e As EventArgs) Handles mbiToggleAllOutlining.Activate
      ToggleAllOutlining()
    End Sub

    Private Sub mbiStopOutlining_Activate(ByVal sender As Object, ByVal e As EventArgs) Handles mbiStopOutlining.Activate
      StopOutlining()
    End Sub

    Private Sub mbiCollapseToDefinitions_Activate(ByVal sender As Object, ByVal e As EventArgs) Handles mbiCollapseToDefinitions.Activate
      CollapseToDefinitions()
    End Sub

    Private Sub mbiStartAutomaticOutlining_Activate(ByVal sender As Object, ByVal e As EventArgs) Handles mbiStartAutomaticOutlining.Activate
      StartAutomaticOutlining()
    End Sub

#End Region

    Private Sub mbiCommentSelection_Activate(ByVal sender As Object, ByVal e As EventArgs) Handles mbiCommentSelection.Activate
      Comment()
    End Sub

#End Region

#End Region

#Region " Document Window Methods "

    Private Sub steEditor_DocumentModifiedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles steEditor.DocumentModifiedChanged
      ' ParentDockControl is Nothing until the editor is hosted, and the tab text is only updated
      ' once it is.
      If Not ParentDockControl Is Nothing Then
        Dim documentModified As String = ""
        If steEditor.Document.Modified = True Then
          documentModified = "*"
        End If

        ' The tab shows the file name, or "Document" when there is no file, with "*" appended
        ' while the document has unsaved changes.
        ParentDockControl.TabText = IIf(Not _file Is Nothing, _file.Name & documentModified, "Document" & documentModified)
        ParentDockControl.Text = ParentDockControl.TabText

        ParentDockControl.ToolTipText = ""
        If Not _file Is Nothing Then
          ParentDockControl.ToolTipText = _file.FilePath & documentModified
        End If

        ' Refresh the MDI manager...
        ProjectStudio.Framework.Environment.IdeForm.Refresh()
      End If
    End Sub

    Private Sub steEditor_DocumentTextChanged(ByVal sender As Object, ByVal e As ActiproSoftware.SyntaxEditor.DocumentModificationEventArgs) Handles steEditor.DocumentTextChanged
      ' Refresh the toolbars...
      ProjectStudio.Framework.ToolBars.Refresh(ToolBars.BuiltInToolbars.StandardEditing)

      SetCursorStatus(True)
    End Sub

    Private Sub steEditor_DocumentUndoRedoStateChanged(ByVal sender As Object, ByVal e As ActiproSoftware.SyntaxEditor.UndoRedoStateChangedEventArgs) Handles steEditor.DocumentUndoRedoStateChanged
      ' Refresh the toolbars...
      ProjectStudio.Framework.ToolBars.Refresh(ToolBars.BuiltInToolbars.StandardEditing)
    End Sub

    Private Sub steEditor_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles steEditor.GotFocus
      SetCursorStatus(True)
    End Sub

    Private Sub steEditor_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles steEditor.KeyDown
      ' Set the start offset to zero if they press home!
      If e.KeyCode = Keys.Home AndAlso ProjectStudio.Framework.Settings.ForceCursorStartLineOnHome Then
        ' Whenever the setting is on, the default Home handling is always suppressed. The caret is
        ' moved to character 0 only when it is not already there.
        e.SuppressKeyPress = True

        If steEditor.Caret.DocumentPosition.Character > 0 Then
          Dim dp As New DocumentPosition(steEditor.Caret.DocumentPosition.Line, 0)
          steEditor.SelectedView.Selection.StartOffset = steEditor.Document.PositionToOffset(dp)
        End If
      End If
    End Sub

    Private Sub steEditor_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles steEditor.LostFocus
      SetCursorStatus(False)
    End Sub

    Private Sub steEditor_OverwriteModeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles steEditor.OverwriteModeChanged
      SetCursorStatus(True)
    End Sub

    Private Sub steEditor_SelectionChanged(ByVal sender As Object, ByVal e As SelectionEventArgs) Handles steEditor.SelectionChanged
      ' Refresh the toolbars...
      ProjectStudio.Framework.ToolBars.Refresh(ToolBars.BuiltInToolbars.StandardEditing)

      SetCursorStatus(True)
    End Sub

#Region " File Watcher "

    Private Sub FileSystemWatcher_Changed(ByVal sender As Object, ByVal e As System.IO.FileSystemEventArgs) Handles FileSystemWatcher.Changed
      If Settings.DetectFileChangeOutside AndAlso e.ChangeType = IO.WatcherChangeTypes.Changed Then
        ' NOTE: HACK!!!  We check whether a reload is already in progress and whether more than 1 second has passed since the last one.
        ' This is because a single save can raise multiple change events.
        If Now.Subtract(_lastRaised).TotalSeconds > 1 And Not _reloadRaised Then
          ' Set raised date...
          _lastRaised = DateTime.Now

          ' Indicate that reload has been raised...
          _reloadRaised = True

          ' Activate form...
          If Not Me.ParentDockControl Is Nothing Then Me.ParentDockControl.Activate()

          ' Process any events...
          System.Windows.Forms.Application.DoEvents()

          ' Ask user if they want to reload.
          Dim result As System.Windows.Forms.DialogResult = MessageBox.Show("The following file has been changed outside of the source editor.  Do you want to reload it?" & Functions.CarriageReturn(2) & e.FullPath, "Reload File", MessageBoxButtons.YesNo, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)

          ' If answer yes, reload the file...
          If result = DialogResult.Yes Then LoadFile()

          ' Indicate that reload has been completed (to prevent duplicate reloads...)
          _reloadRaised = False
        End If
      End If
    End Sub

    Private Sub FileSystemWatcher_Renamed(ByVal sender As Object, ByVal e As System.IO.RenamedEventArgs) Handles FileSystemWatcher.Renamed

    End Sub

#End Region

#End Region

#Region " Private Methods "

    Private Sub SetCursorStatus(ByVal enabled As Boolean)
      Dim line As Integer
      Dim overwriteMode As String = "INS"

      line = steEditor.Caret.DisplayDocumentPosition.Line
      If steEditor.OverwriteMode Then
        overwriteMode = "OVR"
      End If

      ' With enabled False the line, column, character and INS/OVR panels are hidden and blanked.
      ' This happens when the editor loses focus.
      Framework.Environment.StatusLine.Visible = enabled
      Framework.Environment.StatusLine.Text = IIf(enabled, String.Format(CultureInfo.CurrentCulture, "Ln {0}", line), "")

      Framework.Environment.StatusColumn.Visible = enabled
      Framework.Environment.StatusColumn.Text = IIf(enabled, String.Format(CultureInfo.CurrentCulture, "Col {0}", steEditor.Caret.DisplayCharacterColumn), "")

      Framework.Environment.StatusChar.Visible = enabled
      Framework.Environment.StatusChar.Text = IIf(enabled, String.Format(CultureInfo.CurrentCulture, "Ch {0}", steEditor.Caret.DisplayDocumentPosition.Character), "")

      Framework.Environment.StatusInsOvr.Visible = enabled
      Framework.Environment.StatusInsOvr.Text = IIf(enabled, String.Format(CultureInfo.CurrentCulture, "{0}", overwriteMode), "")

      ' Parameter info is closed once the caret moves to a different line. _currentLine holds the
      ' line from the previous call.
      If Not _currentLine.Equals(line) AndAlso steEditor.IntelliPrompt.ParameterInfo.Visible = True Then
        steEditor.IntelliPrompt.ParameterInfo.Hide()
      End If

      _currentLine = line
    End Sub

    Private Sub SetDockControlImage()
      If Not ParentDockControl Is Nothing Then
        ' Set the tab image depending on whether the document is read only...
        Select Case steEditor.Document.ReadOnly
          Case False
            ParentDockControl.TabImage = Nothing
          Case True
            ParentDockControl.TabImage = My.Resources.Images.TabbedDocumentReadOnly
        End Select
      End If

      ' Only allow drag and drop when the document can be edited...
      steEditor.AllowDrop = Not steEditor.Document.ReadOnly
    End Sub

#End Region

#Region " Token Parser Service Code "

    Private WithEvents TokenParserService As TokenParserService

    Private Sub TokenParserService_OnTokenParsingComplete() Handles TokenParserService.OnTokenParsingComplete
      ' Refresh the member drop down list...
      TypeMemberDropDownList.RefreshSelectors()
      If ProjectStudio.Framework.DockableWindows.DocumentTokens IsNot Nothing Then ProjectStudio.Framework.DockableWindows.DocumentTokens.UpdateDocumentTokens()

      ' NOTE: HACK
      ' Only want to refresh the task list if the comments are displayed.
      If ProjectStudio.Framework.DockableWindows.TaskList.DataGridView.TaskListType = ProjectStudio.Gui.Controls.TaskList.TaskListTypes.Comments Then
        ProjectStudio.Framework.DockableWindows.TaskList.LoadTasks()
      End If
    End Sub

#End Region

#Region " ISemanticParserServiceProcessor "

    Public ReadOnly Property Key() As String Implements ActiproSoftware.SyntaxEditor.ISemanticParserServiceProcessor.Key
      Get
        Return Nothing
      End Get
    End Property

    Public Sub Process(ByVal request As ActiproSoftware.SyntaxEditor.SemanticParserServiceRequest) Implements ActiproSoftware.SyntaxEditor.ISemanticParserServiceProcessor.Process

    End Sub

#End Region

#Region " Properties "

    Public ReadOnly Property ParentDockControl() As DockControl
      Get
        ' Nothing while the editor has no parent. A parent that is not a DockControl makes
        ' DirectCast throw.
        Return DirectCast(Parent, DockControl)
      End Get
    End Property

    Public ReadOnly Property SyntaxEditor() As ActiproSoftware.SyntaxEditor.SyntaxEditor
      Get
        Return steEditor
      End Get
    End Property

    Public Property File() As ProjectStudio.Collections.File
      Get
        Return _file
      End Get
      Set(ByVal value As ProjectStudio.Collections.File)
        _file = value
      End Set
    End Property

    Public ReadOnly Property CanPaste() As Boolean
      Get
        ' If file is read only then we cannot paste!
        If steEditor.Document.ReadOnly Then Return False

        Return steEditor.SelectedView.CanPaste
      End Get
    End Property

    Public ReadOnly Property CanUndo() As Boolean
      Get
        ' If file is read only then we cannot undo!
        If steEditor.Document.ReadOnly Then Return False

        Return steEditor.Document.UndoRedo.CanUndo
      End Get
    End Property

    Public ReadOnly Property CanRedo() As Boolean
      Get
        ' If file is read only then we cannot redo!
        If steEditor.Document.ReadOnly Then Return False

        Return steEditor.Document.UndoRedo.CanRedo
      End Get
    End Property

    Public ReadOnly Property CanComment() As Boolean
      Get
        ' If document is read only then we cannot comment or uncomment.
        If steEditor.Document.ReadOnly Then Return False

        Return True
      End Get
    End Property

    Public ReadOnly Property IsSplit() As Boolean
      Get
        Return steEditor.HasHorizontalSplit
      End Get
    End Property

    Public ReadOnly Property IsOutlining() As Boolean
      Get
        Return _outlining
      End Get
    End Property

    Public ReadOnly Property CanOutline() As Boolean
      Get
        ' Outlining is available in Automatic and Manual modes and not in None.
        Return IIf(steEditor.Document.Outlining.Mode = OutliningMode.None, False, True)
      End Get
    End Property

    Public ReadOnly Property Modified() As Boolean
      Get
        Return steEditor.Document.Modified
      End Get
    End Property

    Public Property [ReadOnly]() As Boolean
      Get
        Return steEditor.Document.ReadOnly
      End Get
      Set(ByVal value As Boolean)
        ' Changing read-only also updates the tab image and the drop setting.
        steEditor.Document.ReadOnly = value

        ' Set the dockcontrol image...
        SetDockControlImage()
      End Set
    End Property

#End Region

#Region " Menu Events "

#Region " Edit "

    Public Sub Undo()
      steEditor.Document.UndoRedo.Undo()
    End Sub

    Public Sub Redo()
      steEditor.Document.UndoRedo.Redo()
    End Sub

    Public Sub Cut()
      steEditor.SelectedView.CutToClipboard()
    End Sub

    Public Sub Copy()
      steEditor.SelectedView.CopyToClipboard()
    End Sub

    Public Sub Paste()
      steEditor.SelectedView.PasteFromClipboard()
    End Sub

    Public Sub SelectAll()
      steEditor.SelectedView.Selection.SelectAll()
    End Sub

#Region " Comments "

    Public Sub Comment()
      steEditor.SelectedView.CommentLines()
    End Sub

    Public Sub Uncomment()
      steEditor.SelectedView.UncommentLines()
    End Sub

#End Region

    Public Sub IncreaseIndent()
      steEditor.SelectedView.Indent()
    End Sub

    Public Sub DecreaseIndent()
      steEditor.SelectedView.Outdent()
    End Sub

#Region " Spacing "

    Public Sub TabifySelectedLines()
      steEditor.SelectedView.TabifySelectedLines()
    End Sub

    Public Sub UntabifySelectedLines()
      steEditor.SelectedView.UntabifySelectedLines()
    End Sub

    Public Sub DeleteHorizontalWhiteSpace()
      steEditor.SelectedView.DeleteHorizontalWhitespace()
    End Sub

#End Region

#Region " Case "

    Public Sub MakeUppercase()
      steEditor.SelectedView.ChangeCharacterCasing(CharacterCasing.Upper)
    End Sub

    Public Sub MakeLowercase()
      steEditor.SelectedView.ChangeCharacterCasing(CharacterCasing.Lower)
    End Sub

    Public Sub Capitalise()
      steEditor.SelectedView.ChangeCharacterCasing(CharacterCasing.Normal)
    End Sub

#End Region

#Region " Bookmarks "

    Public Sub ToggleBookmark()
      ' Checks only the caret line. An existing bookmark there is removed, otherwise one is added.
      If steEditor.SelectedView.CurrentDocumentLine.LineIndicators.Contains(BookmarkLineIndicator.DefaultName) Then
        steEditor.SelectedView.CurrentDocumentLine.LineIndicators.Clear(BookmarkLineIndicator.DefaultName)
      Else
        steEditor.Document.LineIndicators.Add(New BookmarkLineIndicator, steEditor.Caret.DocumentPosition.Line)
      End If
    End Sub

    Public Sub ClearBookmark()
      steEditor.Document.LineIndicators.Clear(BookmarkLineIndicator.DefaultName)
    End Sub

    Public Sub NextBookmark()
      steEditor.SelectedView.GotoNextLineIndicator(BookmarkLineIndicator.DefaultName)
    End Sub

    Public Sub PreviousBookmark()
      steEditor.SelectedView.GotoPreviousLineIndicator(BookmarkLineIndicator.DefaultName)
    End Sub

#End Region

    Public Sub SplitEditorHorizontal()
      If steEditor.HasHorizontalSplit Then
        ' A position of 0 removes the split.
        steEditor.HorizontalSplitPosition = 0
      Else
        ' Dividing an Integer with "/" gives a Double, which is rounded on assignment. A height of
        ' 243 gives 121.5, which rounds to 122.
        steEditor.HorizontalSplitPosition = steEditor.ClientRectangle.Height / 2
      End If
    End Sub

#Region " Outlining "

    Public Sub ToggleOutliningExpansion()
      Dim outliningNode As OutliningNode = steEditor.Document.Outlining.RootNode.FindNodeRecursive(steEditor.Caret.Offset)

      ' If we didn't get a node, try checking whether the previous character is a bound...
      If outliningNode Is Nothing AndAlso steEditor.Caret.Offset > 0 Then
        ' Hitting control M with the caret just after or before the bound will collapse or expand what the bound starts.
        outliningNode = steEditor.Document.Outlining.RootNode.FindNodeRecursive(steEditor.Caret.Offset - 1)
      End If

      If Not outliningNode Is Nothing Then
        outliningNode.ToggleExpansion()
      End If
    End Sub

    Public Sub ToggleAllOutlining()
      Dim state As Boolean = True

      ' With no top-level nodes there is nothing to toggle. Otherwise the direction comes from the
      ' first top-level node, overridden by the node at the caret or the one just before it. An
      ' expanded result collapses everything and a collapsed one expands everything.
      If steEditor.Document.Outlining.RootNode.Count > 0 Then
        state = steEditor.Document.Outlining.RootNode.Item(0).Expanded

        Dim outliningNode As OutliningNode = steEditor.Document.Outlining.RootNode.FindNodeRecursive(steEditor.Caret.Offset)
        If Not outliningNode Is Nothing Then
          state = outliningNode.Expanded
        Else
          If steEditor.Caret.Offset > 0 Then
            outliningNode = steEditor.Document.Outlining.RootNode.FindNodeRecursive(steEditor.Caret.Offset - 1)
            If Not outliningNode Is Nothing Then
              state = outliningNode.Expanded
            End If
          End If
        End If

        If state = True Then
          steEditor.Document.Outlining.RootNode.CollapseDescendants()
        Else
          steEditor.Document.Outlining.RootNode.ExpandDescendants()
        End If
      End If
    End Sub

    Public Sub StopOutlining()
      ' Acts only when outlining is automatic. The nodes are cleared and the mode becomes Manual,
      ' and _outlining follows the mode.
      If steEditor.Document.Outlining.Mode = OutliningMode.Automatic Then
        steEditor.Document.Outlining.Clear()
        steEditor.Document.Outlining.Mode = OutliningMode.Manual
        steEditor.RefreshOutlining()

        _outlining = False
      End If
    End Sub

    Public Sub StartAutomaticOutlining()
      ' Does nothing when outlining is already automatic, so it is safe to call repeatedly.
      If steEditor.Document.Outlining.Mode <> OutliningMode.Automatic Then
        steEditor.Document.Outlining.Mode = OutliningMode.Automatic
        steEditor.RefreshOutlining()

        _outlining = True
      End If
    End Sub

    Public Sub CollapseToDefinitions()
      ' Switches automatic outlining on first so that there are nodes to collapse.
      Me.StartAutomaticOutlining()

      ' We close all outlining that happens throughout the document...
      steEditor.Document.Outlining.RootNode.CollapseDescendants()
    End Sub

#End Region

#End Region

#Region " Intellisense "

    Public Sub DisplayObjectMemberList()
      ' If member list is supported then display intellisense...
      If steEditor.SelectedView.GetCurrentLanguageForContext.IntelliPromptMemberListSupported Then
        steEditor.SelectedView.GetCurrentLanguageForContext.ShowIntelliPromptMemberList(steEditor)
      End If
    End Sub

    Public Sub DisplayParameterInfo()
      ' If parameter info is supported then display intellisense...
      If steEditor.SelectedView.GetCurrentLanguageForContext.IntelliPromptParameterInfoSupported Then
        steEditor.SelectedView.GetCurrentLanguageForContext.ShowIntelliPromptParameterInfo(steEditor)
      End If
    End Sub

    Public Sub DisplayQuickInfo()
      ' If quick info is supported then display intellisense...
      If steEditor.SelectedView.GetCurrentLanguageForContext.IntelliPromptQuickInfoSupported Then
        steEditor.SelectedView.GetCurrentLanguageForContext.ShowIntelliPromptQuickInfo(steEditor)
      End If
    End Sub

    Public Sub DisplayWordCompletion()
      ' If word completion is supported then display intellisense...
      If steEditor.SelectedView.GetCurrentLanguageForContext.IntelliPromptMemberListSupported Then
        steEditor.SelectedView.GetCurrentLanguageForContext.IntelliPromptCompleteWord(steEditor)
      End If
    End Sub

    Public Sub DisplayCodeSnippets()
      ' If code snippets are supported then display intellisense...
      If steEditor.SelectedView.GetCurrentLanguageForContext.IntelliPromptCodeSnippetsSupported Then
        steEditor.SelectedView.GetCurrentLanguageForContext.ShowIntelliPromptInsertSnippetPopup(steEditor, "Insert Snippet:", CodeSnippetTypes.Expansion)
      End If
    End Sub

#Region "Goto def"
    Public Sub GotoDefinition()
      Dim language As Gui.Controls.ProjectStudioDynamicOutliningSyntaxLanguage = TryCast(steEditor.SelectedView.GetCurrentLanguageForContext, Gui.Controls.ProjectStudioDynamicOutliningSyntaxLanguage)
      If Not language Is Nothing Then
        language.PerformGotoDefinition(steEditor)
      End If
    End Sub
#End Region

#End Region

#End Region
  End Class

End Namespace
