Imports ProjectStudio.Framework
Imports Xunit

''' <summary>
''' Menu shortcuts pressed in the editor: the key goes through the main window's
''' KeyboardShortcutListener (TD.SandBar's ShortcutListener) to the menu item's handler; Ctrl+C
''' alone and a hidden item's key are left to the editor, and a two-key chord (Ctrl+K, Ctrl+C) runs
''' its item.
''' </summary>
Public Class ShortcutTests
    Implements IDisposable

    Private ReadOnly _folder As String = IO.Path.Combine(IO.Path.GetTempPath(), "ShortcutTests-" & Guid.NewGuid().ToString("N"))

    Public Sub New()
        Program.Ide()
        IO.Directory.CreateDirectory(_folder)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        CloseDocumentsFrom(_folder)
        IO.Directory.Delete(_folder, True)
    End Sub

    ''' <summary>
    ''' Ctrl+key pressed in the editor's text box, as the window's message loop hands the key to the
    ''' listener (Ctrl held in Mono's keyboard state, which Control.ModifierKeys reads); True when
    ''' the listener took the key.
    ''' </summary>
    Private Shared Function PressCtrl(ByVal editor As ProjectStudio.Gui.TabbedDocument.Editor, ByVal key As Keys) As Boolean
        Dim listener As IMessageFilter = DirectCast(Program.Ide().Controls.Find("mbrSystem", True)(0), TD.SandBar.MenuBar).ShortcutListener
        Dim box As RichTextBox = editor.SyntaxEditor.Controls.OfType(Of RichTextBox).Single()
        Dim keyboard As Object = GetType(Form).Assembly.GetType("System.Windows.Forms.XplatUIX11").GetField("Keyboard", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).GetValue(Nothing)
        Dim state = DirectCast(keyboard.GetType().GetField("key_state_table", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(keyboard), Byte())
        state(Keys.ControlKey) = &H80
        Try
            Return listener.PreFilterMessage(Message.Create(box.Handle, &H100, New IntPtr(key), IntPtr.Zero))
        Finally
            state(Keys.ControlKey) = 0
        End Try
    End Function

    <Fact>
    Public Sub CtrlKeysInTheEditorRunTheirMenuItemsAndLeaveCopyToTheEditor()
        Dim path As String = IO.Path.Combine(_folder, "keys.lua")
        IO.File.WriteAllText(path, "x = 1" & vbLf)
        OnUi(Sub()
                 Functions.OpenFile(path)
                 Dim editor = TabbedDocuments.ActiveEditor()
                 editor.SyntaxEditor.Select()
                 Dim pane = DockableWindows.FindAndReplace()
                 pane.FormType = ProjectStudio.Gui.DockableWindow.FindAndReplace.FormTypes.Replace
                 Assert.True(PressCtrl(editor, Keys.F))
                 Assert.Equal(ProjectStudio.Gui.DockableWindow.FindAndReplace.FormTypes.Find, pane.GetType().GetField("_formType", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(pane))

                 editor.SyntaxEditor.Select()
                 ' Ctrl+O is Open Solution's, hidden in Express, and Ctrl+C alone is the editor's own.
                 Assert.False(PressCtrl(editor, Keys.O))
                 Assert.False(PressCtrl(editor, Keys.C))
                 Assert.True(PressCtrl(editor, Keys.K))
                 Assert.True(PressCtrl(editor, Keys.C))
                 Assert.Equal("--x = 1" & vbLf, editor.SyntaxEditor.Document.Text)
             End Sub)
    End Sub

End Class
