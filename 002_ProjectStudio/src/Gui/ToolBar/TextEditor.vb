' Provides the text-editor toolbar, a wrapper around the designer-built tbrTextEditor strip that
' registers itself in the shared ToolBars collection when constructed. Its properties pass enabled
' state, visibility and caption straight through to that inner strip. Refresh reads the active tab
' in TabbedDocuments and enables or disables each button from two flags. Each button's Activate
' handler forwards the click to a matching Buttons routine.
#Region " Imports "

Imports ProjectStudio.Framework
Imports ProjectStudio.Gui.Controls

#End Region

Namespace Gui.ToolBar

    Partial Public Class TextEditor

        Inherits IdeToolBar


#Region " Constructor / Destructor "

        Public Sub New()

            ' This call is required by the Windows Form Designer.
            InitializeComponent()

            ' Add any initialization after the InitializeComponent() call.
            InitialiseForm()

        End Sub

#End Region

#Region " Form Specific Methods "

        Private Sub InitialiseForm()

            Me.tbrTextEditor.DockLine = 2

            ' Registration happens after InitializeComponent, so tbrTextEditor already exists when
            ' anything reached through ToolBars.Items reads this toolbar's properties.
            ToolBars.Items.Add(Me)

            Me.SetLicenceItems()

        End Sub

#End Region

#Region " Properties "

        ''' <summary>
        ''' Reads and writes the inner strip's enabled state rather than this container's.
        ''' </summary>
        Public Property Enabled() As Boolean
            Get
                Return Me.tbrTextEditor.Enabled
            End Get
            Set(ByVal Value As Boolean)
                Me.tbrTextEditor.Enabled = Value
            End Set
        End Property

        Public ReadOnly Property ToolBar() As TD.SandBar.ToolBar
            Get
                Return Me.tbrTextEditor
            End Get
        End Property

        ''' <summary>
        ''' Display is mapped onto the inner strip's Visible flag, so hiding the toolbar hides only
        ''' tbrTextEditor.
        ''' </summary>
        Public Overrides Property Display() As Boolean
            Get
                Return Me.tbrTextEditor.Visible
            End Get
            Set(ByVal Value As Boolean)
                Me.tbrTextEditor.Visible = Value
            End Set
        End Property

        Public Overrides Property ToolBarName() As String
            Get
                Return Me.tbrTextEditor.Text
            End Get
            Set(ByVal Value As String)
                Me.tbrTextEditor.Text = Value
            End Set
        End Property

#End Region

#Region " Public Methods "

        Public Overrides Sub SetLicenceItems()

            ' do nothing.

        End Sub

        ''' <summary>
        ''' Button states are computed only from the editor that is active at the moment of the
        ''' call, and they stay unchanged until Refresh runs again. For example, an editable file
        ''' whose language is not ProjectStudioDynamicOutliningSyntaxLanguage gets the indent and
        ''' bookmark buttons enabled and the member-list, parameter, quick info, completion and
        ''' snippet buttons disabled.
        ''' </summary>
        Public Overrides Sub Refresh()

            ' Both flags start as False. When no editor is active, every button is therefore
            ' disabled.
            Dim activeFileIsVisible As Boolean
            Dim activeEditorSupportsObjectMemberSupport As Boolean

            ' determine if an editable file is currently active
            If TabbedDocuments.IsActiveEditor() AndAlso Not TabbedDocuments.ActiveEditor().ReadOnly Then
                ' A read-only editor leaves this flag False, so even buttons that do not change
                ' text, such as the bookmark ones, are disabled for it.
                activeFileIsVisible = True
            End If

            ' determine if the active view supports object member support
            If TabbedDocuments.IsActiveEditor() Then
                ' The check uses the language at the selected view's current context rather than a
                ' single language for the whole document.
                If TypeOf TabbedDocuments.ActiveEditor().SyntaxEditor.SelectedView.GetCurrentLanguageForContext() Is ProjectStudioDynamicOutliningSyntaxLanguage Then
                    activeEditorSupportsObjectMemberSupport = True
                End If
            End If

            ' Object Member List
            Me.btiDisplayObjectMemberList.Enabled = (activeFileIsVisible AndAlso activeEditorSupportsObjectMemberSupport)

            ' Parameter Info.
            Me.btiDisplayParameterInfo.Enabled = (activeFileIsVisible AndAlso activeEditorSupportsObjectMemberSupport)

            ' Quick Info.
            Me.btiDisplayQuickInfo.Enabled = (activeFileIsVisible AndAlso activeEditorSupportsObjectMemberSupport)

            ' Word Completion.
            Me.btiDisplayWordCompletion.Enabled = (activeFileIsVisible AndAlso activeEditorSupportsObjectMemberSupport)

            ' Insert Code Snippets.
            Me.btiInsertSnippet.Enabled = (activeFileIsVisible AndAlso activeEditorSupportsObjectMemberSupport)

            ' Code Snippets Manager.
            Me.btiCodeSnippetsManager.Enabled = False

            ' Decrease Indent.
            Me.btiDecreaseIndent.Enabled = activeFileIsVisible

            ' Increase Indent.
            Me.btiIncreaseIndent.Enabled = activeFileIsVisible

            ' Clear All Bookmarks.
            Me.btiClearBookmark.Enabled = activeFileIsVisible

            ' Toggle Bookmark.
            Me.btiToggleBookmark.Enabled = activeFileIsVisible

            ' Previous Bookmark.
            Me.btiPreviousBookmark.Enabled = activeFileIsVisible

            ' Next Bookmark.
            Me.btiNextBookmark.Enabled = activeFileIsVisible

        End Sub

#End Region

        ''' <summary>
        ''' Each Activate handler passes no arguments to its Buttons routine and keeps no state of
        ''' its own.
        ''' </summary>
        Private Sub btiDisplayObjectMemberList_Activate(ByVal sender As Object, ByVal e As System.EventArgs) Handles btiDisplayObjectMemberList.Activate

            Buttons.DisplayObjectMemberList()

        End Sub

        Private Sub btiDisplayParameterInfo_Activate(ByVal sender As Object, ByVal e As System.EventArgs) Handles btiDisplayParameterInfo.Activate

            Buttons.DisplayParameterInfo()

        End Sub

        Private Sub btiDisplayQuickInfo_Activate(ByVal sender As Object, ByVal e As System.EventArgs) Handles btiDisplayQuickInfo.Activate

            Buttons.DisplayQuickInfo()

        End Sub

        Private Sub btiDisplayWordCompletion_Activate(ByVal sender As Object, ByVal e As System.EventArgs) Handles btiDisplayWordCompletion.Activate

            Buttons.DisplayWordCompletion()

        End Sub

        Private Sub btiInsertSnippet_Activate(ByVal sender As Object, ByVal e As System.EventArgs) Handles btiInsertSnippet.Activate

            Buttons.DisplayCodeSnippets()

        End Sub

        Private Sub btiCodeSnippetsManager_Activate(ByVal sender As Object, ByVal e As System.EventArgs) Handles btiCodeSnippetsManager.Activate

            Buttons.ActivateCodeSnippetsManager()

        End Sub

        Private Sub btiDecreaseIndent_Activate(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btiDecreaseIndent.Activate

            Buttons.DecreaseIndent()

        End Sub

        Private Sub btiIncreaseIndent_Activate(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btiIncreaseIndent.Activate

            Buttons.IncreaseIndent()

        End Sub

        Private Sub btiToggleBookmark_Activate(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btiToggleBookmark.Activate

            Buttons.ToggleBookmark()

        End Sub

        Private Sub btiPreviousBookmark_Activate(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btiPreviousBookmark.Activate

            Buttons.PreviousBookmark()

        End Sub

        Private Sub btiNextBookmark_Activate(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btiNextBookmark.Activate

            Buttons.NextBookmark()

        End Sub

        Private Sub btiClearBookmark_Activate(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btiClearBookmark.Activate

            Buttons.ClearBookmark()

        End Sub

    End Class

End Namespace
