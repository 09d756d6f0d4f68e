Namespace Gui.Wizards

    Partial Public Class ExportSolution

        ''' <summary>
        ''' The designer adds no controls; only size and caption are set.
        ''' </summary>
        Public Sub New()
            MyBase.New()

            'This call is required by the Windows Form Designer.
            InitializeComponent()

        End Sub

    End Class

End Namespace
