' Treats Delete and the Control+X, C and V combinations as outside the shortcut scope and leaves
' every other key to the base listener. The constructors can bind an owner form, and set Listening
' to True when only a form is given.
Namespace Services
    Public Class KeyboardShortcutListener : Inherits TD.SandBar.ShortcutListener

        Public Sub New()

            MyBase.New()

        End Sub

        Public Sub New(ByVal ownerForm As System.Windows.Forms.Form)

            MyBase.New()
            Me.OwnerForm = ownerForm
            Me.Listening = True

        End Sub

        Public Sub New(ByVal ownerForm As System.Windows.Forms.Form, ByVal listening As Boolean)

            MyBase.New()
            Me.OwnerForm = ownerForm
            Me.Listening = listening

        End Sub

        Protected Overrides Function IsShortcutWithinScope(ByVal keys As System.Windows.Forms.Keys) As Boolean

            Dim keyData As KeyEventArgs = New KeyEventArgs(keys)

            If keyData.KeyCode = Keys.Delete Then
                Return False
            ElseIf keyData.Control And keyData.KeyCode = Keys.X Then
                Return False
            ElseIf keyData.Control And keyData.KeyCode = Keys.C Then
                Return False
            ElseIf keyData.Control And keyData.KeyCode = Keys.V Then
                Return False
            Else
                Return MyBase.IsShortcutWithinScope(keys)
            End If

        End Function

    End Class
End Namespace
