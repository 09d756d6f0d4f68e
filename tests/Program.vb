Imports System.Threading
Imports ProjectStudio.Gui.Forms

<Assembly: Xunit.CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Starts the program as My.MyApplication does (the splash screen's set-up,
''' then the main window) on a window thread of its own, and runs the tests' steps on that thread
''' as a user's clicks would run.
''' </summary>
Public Module Program

    Private _ide As Ide
    Private ReadOnly _shown As New ManualResetEvent(False)

    ''' <summary>
    ''' The shown main window, started anew when a test has closed the last one.
    ''' </summary>
    Public Function Ide() As Ide
        If _ide Is Nothing OrElse _ide.IsDisposed Then
            If _ide Is Nothing Then
                ' The window is disposed on its own thread when the run ends; left to the
                ' finalizer thread, its controls' clean-up stalls the unload.
                AddHandler AppDomain.CurrentDomain.DomainUnload, Sub() If Not _ide.IsDisposed Then _ide.Invoke(CType(Sub() _ide.Dispose(), MethodInvoker))
            End If
            _shown.Reset()
            Dim windowThread As New Thread(
                Sub()
                    Using splash As New SplashScreen
                        splash.ShowDialog()
                    End Using
                    _ide = New Ide
                    AddHandler _ide.Shown, Sub() _shown.Set()
                    Application.Run(_ide)
                End Sub)
            windowThread.SetApartmentState(ApartmentState.STA)
            windowThread.IsBackground = True
            windowThread.Start()
            _shown.WaitOne()
        End If
        Return _ide
    End Function

    ''' <summary>
    ''' Runs the step on the window thread, lets the window handle what it queued, and passes on
    ''' any exception.
    ''' </summary>
    Public Sub OnUi(ByVal stepToRun As Action)
        OnUi(Function()
                 stepToRun()
                 Return True
             End Function)
    End Sub

    Public Function OnUi(Of T)(ByVal stepToRun As Func(Of T)) As T
        Dim result As T = Nothing
        Dim failure As Exception = Nothing
        Ide().Invoke(CType(Sub()
                               Try
                                   result = stepToRun()
                                   Application.DoEvents()
                               Catch ex As Exception
                                   failure = ex
                               End Try
                           End Sub, MethodInvoker))
        If failure IsNot Nothing Then Throw New InvalidOperationException(failure.Message, failure)
        Return result
    End Function

    ''' <summary>
    ''' Runs a window's private event handler as its event would, with no event data.
    ''' </summary>
    Public Sub Click(ByVal target As Object, ByVal handler As String, Optional ByVal sender As Object = Nothing)
        target.GetType().GetMethod(handler, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(target, {sender, Nothing})
    End Sub

    Public Function Find(Of T As Control)(ByVal parent As Control, ByVal name As String) As T
        Return CType(parent.Controls.Find(name, True)(0), T)
    End Function

    Public Function BlitzBasicPlugIn() As ProjectStudio.Interfaces.IPlugIn
        Return ProjectStudio.Framework.PlugIns.Collection.Cast(Of ProjectStudio.Collections.PlugIn).First(Function(p) p.ClassName = "PlugIns.BlitzBasicPlugIn").Assembly
    End Function

    ''' <summary>The compiler stand-in's install folder, stubs/Blitz3D, that the tests point the BlitzBasic path at.</summary>
    Public ReadOnly BlitzBasicStandIn As String = IO.Path.GetFullPath(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "stubs", "Blitz3D"))

    ''' <summary>The BlitzBasic plug-in's settings as it writes them into the settings file.</summary>
    Public Function BlitzBasicSettings() As Xml.XmlDocument
        Dim text As New IO.StringWriter
        Using writer As New Xml.XmlTextWriter(text)
            writer.WriteStartElement("General")
            OnUi(Sub() BlitzBasicPlugIn().Settings.Save(writer))
            writer.WriteEndElement()
        End Using
        Dim document As New Xml.XmlDocument
        document.LoadXml(text.ToString())
        Return document
    End Function

    ''' <summary>Loads the BlitzBasic settings elements as the settings file does; a Path element points the plug-in at a compiler folder, as Options does.</summary>
    Public Sub LoadBlitzBasicSettings(ByVal elements As String)
        Dim document As New Xml.XmlDocument
        document.LoadXml("<General><BlitzBasic>" & elements & "</BlitzBasic></General>")
        OnUi(Sub() BlitzBasicPlugIn().Settings.Load(document))
    End Sub

    ''' <summary>
    ''' Closes the documents opened from the test's folder, and those that close picks, unmodified so
    ''' no prompt shows; takes the folder's files off the recent files list.
    ''' </summary>
    Public Sub CloseDocumentsFrom(ByVal folder As String, Optional ByVal close As Func(Of Control, Boolean) = Nothing)
        OnUi(Sub()
                 For Each d As TD.SandDock.DockControl In ProjectStudio.Framework.Environment.DockingManager.Documents.Cast(Of TD.SandDock.DockControl).ToList()
                     Dim content As Control = If(d.Controls.Count > 0, d.Controls(0), Nothing)
                     Dim editor = TryCast(content, ProjectStudio.Gui.TabbedDocument.Editor)
                     If (editor IsNot Nothing AndAlso editor.File.FilePath.StartsWith(folder)) OrElse (close IsNot Nothing AndAlso close(content)) Then
                         If editor IsNot Nothing Then editor.SyntaxEditor.Document.Modified = False
                         d.Close()
                     End If
                 Next
                 For Each path As String In ProjectStudio.Framework.Environment.RecentFilesList.Cast(Of String).ToList()
                     If path.StartsWith(folder) Then ProjectStudio.Framework.Environment.RecentFilesList.Remove(path)
                 Next
             End Sub)
    End Sub

    ''' <summary>Runs the steps, answering each modal box they show (message box, save prompt, print dialog or preview) with the answer as a click on its button would; gives the boxes' captions.</summary>
    Public Function Answering(ByVal answer As DialogResult, ByVal steps As Action) As List(Of String)
        Dim captions As New List(Of String)
        Dim timer As Windows.Forms.Timer = OnUi(Function() New Windows.Forms.Timer With {.Interval = 50})
        AddHandler timer.Tick, Sub()
                                   For Each box As Form In Application.OpenForms.Cast(Of Form).Where(Function(f) f.Modal).ToList()
                                       captions.Add(box.Text)
                                       box.DialogResult = answer
                                   Next
                               End Sub
        OnUi(Sub() timer.Start())
        Try
            steps()
        Finally
            OnUi(Sub() timer.Dispose())
        End Try
        Return captions
    End Function

    ''' <summary>Runs check on the window thread until it holds, for up to 20 seconds; False when it never did.</summary>
    Public Function WaitFor(ByVal check As Func(Of Boolean)) As Boolean
        For i As Integer = 1 To 200
            If OnUi(check) Then Return True
            Thread.Sleep(100)
        Next
        Return False
    End Function

End Module
