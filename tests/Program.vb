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

End Module
