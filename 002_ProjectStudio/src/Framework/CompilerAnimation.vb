' Animates the status icon by cycling thirteen images on a shared Windows Forms timer. Initialise
' loads the images and must run once before Start. Start resets the frame and ticks every 150 ms,
' each tick shows the next image, and Stop halts the timer and hides the icon. All state is
' Shared, so the whole application has one animation.
Namespace Framework

    Public NotInheritable Class CompilerAnimation

#Region " Variables "

        Private Shared WithEvents _tmrCycle As New System.Windows.Forms.Timer
        Private Shared _index As Integer = 0
        ''' <summary>
        ''' Must equal the number of images Initialise adds. A smaller value skips images, and a
        ''' larger one produces an index past the end of the list.
        ''' </summary>
        Private Shared _totalIcons As Integer = 13
        Private Shared _images As New System.Windows.Forms.ImageList

#End Region

#Region " Initialisation "

        Public Shared Sub Initialise()
            _images.Images.AddRange(New Image() {My.Resources.CompilerImages.Compile1, _
                                                 My.Resources.CompilerImages.Compile2, _
                                                 My.Resources.CompilerImages.Compile3, _
                                                 My.Resources.CompilerImages.Compile4, _
                                                 My.Resources.CompilerImages.Compile5, _
                                                 My.Resources.CompilerImages.Compile6, _
                                                 My.Resources.CompilerImages.Compile7, _
                                                 My.Resources.CompilerImages.Compile8, _
                                                 My.Resources.CompilerImages.Compile9, _
                                                 My.Resources.CompilerImages.Compile10, _
                                                 My.Resources.CompilerImages.Compile11, _
                                                 My.Resources.CompilerImages.Compile12, _
                                                 My.Resources.CompilerImages.Compile13})
        End Sub

#End Region

#Region " Methods "

        Public Shared Sub Start()
            ' Each tick increments before drawing, so the first frame shown after Start is index
            ' 1. The icon stays hidden until that first tick, 150 ms later.
            _index = 0
            _tmrCycle.Interval = 150
            _tmrCycle.Start()
        End Sub

        Public Shared Sub [Stop]()
            _tmrCycle.Stop()
            Environment.StatusIcon.Visible = False
        End Sub

#End Region

#Region " Event Handlers "

        Private Shared Sub _tmrCycle_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles _tmrCycle.Tick
            ' Wraps at _totalIcons: after index 12 comes index 0.
            _index = (_index + 1) Mod _totalIcons
            ' Throws if Initialise has not run, since the image list is then empty.
            Environment.StatusIcon.Image = _images.Images.Item(_index)
            Environment.StatusIcon.Visible = True
            Environment.StatusIcon.Invalidate()
        End Sub

#End Region

    End Class

End Namespace
