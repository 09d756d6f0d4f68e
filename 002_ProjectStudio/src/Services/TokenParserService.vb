Namespace Services
    ''' <summary>
    ''' Re-parses user tokens in the background once the refresh interval has elapsed after an edit.
    ''' </summary>
    Public Class TokenParserService

        Private WithEvents _syntaxEditor As ActiproSoftware.SyntaxEditor.SyntaxEditor
        Private WithEvents _tmrKeyPress As New System.Timers.Timer
        Private WithEvents _bkwTokenParser As New System.ComponentModel.BackgroundWorker
        Private _tokens As ProjectStudio.Collections.TokensCollection

        Public Sub New(ByVal syntaxEditor As ActiproSoftware.SyntaxEditor.SyntaxEditor, ByVal tokens As Collections.TokensCollection)

            ' Default interval of 1000 ms, which is one second.
            Me.New(syntaxEditor, tokens, 1000)

        End Sub

        Public Sub New(ByVal syntaxEditor As ActiproSoftware.SyntaxEditor.SyntaxEditor, ByVal tokens As Collections.TokensCollection, ByVal refreshInterval As Double)
            Me._syntaxEditor = syntaxEditor
            Me._tokens = tokens

            ' The interval is in milliseconds, and the timer stays stopped until the first text
            ' change.
            Me._tmrKeyPress.Interval = refreshInterval
            Me._tmrKeyPress.SynchronizingObject = syntaxEditor
            Me._tmrKeyPress.Stop()

            Me._bkwTokenParser.WorkerSupportsCancellation = True
        End Sub

#Region "Public Events"

        Public Event OnTokenParsingComplete()

#End Region

#Region "Background worker events"

        Private Sub _syntaxEditor_DocumentTextChanged(ByVal sender As Object, ByVal e As ActiproSoftware.SyntaxEditor.DocumentModificationEventArgs) Handles _syntaxEditor.DocumentTextChanged
            Me._tmrKeyPress.Start()
        End Sub

        ''' <summary>
        ''' This runs on the editor's window thread, so the parse completes there. RunWorkerAsync throws
        ''' while the worker is busy, so a running parse is cancelled and the timer restarted to retry
        ''' after another interval.
        ''' </summary>
        Private Sub _tmrKeyPress_Elapsed(ByVal sender As Object, ByVal e As System.Timers.ElapsedEventArgs) Handles _tmrKeyPress.Elapsed
            Me._tmrKeyPress.Stop()
            If Me._bkwTokenParser.IsBusy Then
                Me._bkwTokenParser.CancelAsync()
                Me._tmrKeyPress.Start()
            Else
                Me._bkwTokenParser.RunWorkerAsync()
            End If
        End Sub

        ''' <summary>
        ''' Starts on the worker thread and is marshalled to the editor's UI thread, so the view and
        ''' document are not read while the user edits. Only ProjectStudioDynamicOutliningSyntaxLanguage
        ''' instances are parsed; any other language does nothing.
        ''' </summary>
        Private Sub _bkwTokenParser_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles _bkwTokenParser.DoWork
            If Me._syntaxEditor.InvokeRequired Then
                Me._syntaxEditor.Invoke(New System.ComponentModel.DoWorkEventHandler(AddressOf _bkwTokenParser_DoWork), sender, e)
                Return
            End If
            If TypeOf (Me._syntaxEditor.SelectedView.GetCurrentLanguageForContext) Is Gui.Controls.ProjectStudioDynamicOutliningSyntaxLanguage Then
                Dim lang As Gui.Controls.ProjectStudioDynamicOutliningSyntaxLanguage = CType(Me._syntaxEditor.SelectedView.GetCurrentLanguageForContext, Gui.Controls.ProjectStudioDynamicOutliningSyntaxLanguage)
                If Not lang Is Nothing Then
                    lang.PerformUserTokenParsing(Me._syntaxEditor.Document, Me._tokens)
                End If
            End If
        End Sub

        ''' <summary>
        ''' Raised whether the work finished or was cancelled.
        ''' </summary>
        Private Sub _bkwTokenParser_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles _bkwTokenParser.RunWorkerCompleted
            RaiseEvent OnTokenParsingComplete()
        End Sub


#End Region

    End Class
End Namespace
