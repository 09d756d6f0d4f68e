' Triggers a periodic save of all open work through Buttons.AutoSaveAll, using one shared timer
' for the whole process. Initialise must run after Environment.IdeForm exists. It converts the
' minute interval to milliseconds, makes the timer repeat, and marshals Elapsed onto that form's
' thread before starting it. Enabled only makes the handler return early, so the timer keeps
' firing while disabled; only Stop halts it.
Option Explicit On

Imports System
Imports System.Timers
Imports ProjectStudio.Gui.Controls

Namespace Framework

#Region " AutoSave Class "

    ''' <summary>
    ''' Summary of AutoSave.
    ''' </summary>
    Public NotInheritable Class AutoSave

#Region " Member Variables "

        ''' <summary>
        ''' One shared timer serves the whole process. Initialise hands Elapsed to the main window's
        ''' thread, as the save touches the editors.
        ''' </summary>
        Private Shared WithEvents _tmrAutoSave As New Timers.Timer

        ''' <summary>
        ''' Kept in minutes. For example, 5 becomes 5 * 60 * 1000 = 300000 ms. With overflow checks
        ''' on, values above 35791 overflow Integer during that multiplication.
        ''' </summary>
        Private Shared _interval As Integer = 5 ' minutes
        Private Shared _enabled As Boolean = True

#End Region

#Region " Enumerations "

#End Region

#Region " Constructors / Destructors "

        ''' <summary>
        ''' Private, so no instances are made and all use goes through the shared members.
        ''' </summary>
        Private Sub New()

        End Sub

        Public Shared Sub Initialise()
            ' Restates the minute value in milliseconds, in case Interval was never set.
            _tmrAutoSave.Interval = CType(_interval * 60 * 1000, Double)
            _tmrAutoSave.AutoReset = True
            _tmrAutoSave.SynchronizingObject = Environment.IdeForm

            Start()
        End Sub

#End Region

#Region " Properties "

        Public Shared Property Interval() As Integer
            Get
                Return _interval
            End Get
            Set(ByVal Value As Integer)
                _interval = Value
                ' Setting Timer.Interval on a running timer restarts its count. A value of 0 or
                ' less makes Timer throw ArgumentException, after _interval has already been
                ' changed.
                _tmrAutoSave.Interval = CType(_interval * 60 * 1000, Double)
            End Set
        End Property

        Public Shared Property Enabled() As Boolean
            Get
                Return _enabled
            End Get
            Set(ByVal Value As Boolean)
                ' Does not stop the timer; it only gates the Elapsed handler.
                _enabled = Value
            End Set
        End Property

#End Region

#Region " Methods "

        Public Shared Sub Start()
            _tmrAutoSave.Start()
        End Sub

        Public Shared Sub [Stop]()
            _tmrAutoSave.Stop()
        End Sub

        ''' <summary>
        ''' Runs on the IDE form's thread once Initialise has set SynchronizingObject. If Start runs
        ''' before Initialise, this runs on a thread-pool thread with the default interval.
        ''' </summary>
        Private Shared Sub _tmrAutoSave_Elapsed(ByVal sender As Object, ByVal e As Timers.ElapsedEventArgs) Handles _tmrAutoSave.Elapsed
            If Not _enabled Then Exit Sub

            Buttons.AutoSaveAll()
        End Sub

#End Region

    End Class

#End Region

End Namespace
