Imports ProjectStudio.Framework
Imports Xunit
Imports Xunit.Abstractions

<Assembly: TestCollectionOrderer("ProjectStudio.Tests.ClosingLast", "ProjectStudio.Tests")>

''' <summary>
''' Closing the main window writes the settings file and the next start reads it back. The
''' run's other tests share the window, so this class runs last.
''' </summary>
Public Class ClosingTests

    <Fact>
    Public Sub ClosingTheMainWindowSavesTheSettingsAndTheNextStartReadsThemBack()
        Dim ide = Program.Ide()
        Dim tabSize As Integer = Settings.TabSize
        Try
            OnUi(Sub() Settings.TabSize = tabSize + 2)
            ide.Invoke(CType(Sub() ide.Close(), MethodInvoker))
            For i = 1 To 100
                If ide.IsDisposed Then Exit For
                Threading.Thread.Sleep(50)
            Next
            Assert.True(ide.IsDisposed)
            Settings.TabSize = tabSize
            Assert.NotSame(ide, Program.Ide())
            Assert.Equal(tabSize + 2, Settings.TabSize)
        Finally
            OnUi(Sub()
                     Settings.TabSize = tabSize
                     Settings.Save()
                 End Sub)
        End Try
    End Sub

End Class

''' <summary>Orders the test classes so that ClosingTests comes last.</summary>
Public Class ClosingLast
    Implements ITestCollectionOrderer

    Public Function OrderTestCollections(ByVal testCollections As IEnumerable(Of ITestCollection)) As IEnumerable(Of ITestCollection) Implements ITestCollectionOrderer.OrderTestCollections
        Return testCollections.OrderBy(Function(c) c.DisplayName.EndsWith(".ClosingTests"))
    End Function

End Class
