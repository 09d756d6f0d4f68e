' A small stand-in for Divelements.WizardFramework, written from this project's callers, with only
' the members they use.

Namespace Divelements.WizardFramework

    Public Enum WizardUserExperienceType
        Wizard97 = 0
        Aero = 1
    End Enum

    ''' <summary>
    ''' Hosts the wizard's pages, shows one at a time under a header with its title and description,
    ''' and moves between them with the Back, Next, Finish and Cancel buttons.
    ''' </summary>
    Public Class Wizard
        Inherits Control

        Private Const HeaderHeight As Integer = 92
        Private Const ButtonBarHeight As Integer = 48

        Private ReadOnly _back As New Button With {.Text = "< &Back"}
        Private ReadOnly _next As New Button With {.Text = "&Next >"}
        Private ReadOnly _finish As New Button With {.Text = "&Finish"}
        Private ReadOnly _cancel As New Button With {.Text = "Cancel"}
        Private _page As WizardPage
        Private _ownerForm As Form

        Public Sub New()
            SetStyle(ControlStyles.ResizeRedraw Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.AllPaintingInWmPaint, True)
            BackColor = SystemColors.Window
            For Each b As Button In New Button() {_back, _next, _finish, _cancel}
                b.Size = New Size(75, 23)
                b.BackColor = SystemColors.Control
                b.UseVisualStyleBackColor = True
                Controls.Add(b)
            Next
            AddHandler _back.Click, Sub() If _page IsNot Nothing Then ShowPage(_page.PreviousPage)
            AddHandler _next.Click, Sub() If _page IsNot Nothing Then ShowPage(_page.NextPage)
            AddHandler _finish.Click, Sub() CloseForm(DialogResult.OK)
            AddHandler _cancel.Click, Sub() CloseForm(DialogResult.Cancel)
        End Sub

        ''' <summary>Finish and Cancel close the owner form with OK or Cancel when this is True.</summary>
        Public Property AutoCloseModalForm As Boolean = True

        Public Property OwnerForm As Form
            Get
                Return If(_ownerForm, FindForm())
            End Get
            Set(value As Form)
                _ownerForm = value
            End Set
        End Property

        ''' <summary>Aero draws the header on the page colour, Wizard97 on the control colour.</summary>
        Public Property UserExperienceType As WizardUserExperienceType = WizardUserExperienceType.Aero

        ''' <summary>Shows the given page and hides the others; Nothing is ignored.</summary>
        Private Sub ShowPage(page As WizardPage)
            If page Is Nothing Then Return
            _page = page
            For Each c As Control In Controls
                If TypeOf c Is WizardPage Then c.Visible = c Is page
            Next
            UpdateButtons()
            Invalidate()
        End Sub

        Private Sub UpdateButtons()
            If _page Is Nothing Then Return
            _back.Enabled = _page.PreviousPage IsNot Nothing
            _next.Enabled = _page.NextPage IsNot Nothing
            _finish.Enabled = TypeOf _page Is FinishPage OrElse _page.NextPage Is Nothing
            Invalidate(New Rectangle(0, 0, Width, HeaderHeight))
        End Sub

        Private Sub CloseForm(result As DialogResult)
            Dim f As Form = OwnerForm
            If Not AutoCloseModalForm OrElse f Is Nothing Then Return
            f.DialogResult = result
            If Not f.Modal Then f.Close()
        End Sub

        ''' <summary>The first introduction page added, else the first page, is shown first.</summary>
        Protected Overrides Sub OnControlAdded(e As ControlEventArgs)
            MyBase.OnControlAdded(e)
            Dim page As WizardPage = TryCast(e.Control, WizardPage)
            If page Is Nothing Then Return
            If _page Is Nothing OrElse (TypeOf page Is IntroductionPage AndAlso Not TypeOf _page Is IntroductionPage) Then
                ShowPage(page)
            Else
                page.Visible = False
            End If
        End Sub

        Protected Overrides Sub OnCreateControl()
            MyBase.OnCreateControl()
            UpdateButtons()
        End Sub

        Protected Overrides Sub OnResize(e As EventArgs)
            MyBase.OnResize(e)
            Dim y As Integer = Height - (ButtonBarHeight + _cancel.Height) \ 2
            Dim x As Integer = Width - 12
            For Each b As Button In New Button() {_cancel, _finish, _next, _back}
                x -= b.Width
                b.Location = New Point(x, y)
                x -= If(b Is _next, 0, 8)
            Next
        End Sub

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            MyBase.OnPaint(e)
            Dim g As Graphics = e.Graphics
            If UserExperienceType <> WizardUserExperienceType.Aero Then
                g.FillRectangle(SystemBrushes.Control, 0, 0, Width, HeaderHeight - 8)
                g.DrawLine(SystemPens.ControlDark, 0, HeaderHeight - 8, Width, HeaderHeight - 8)
            End If
            g.FillRectangle(SystemBrushes.Control, 0, Height - ButtonBarHeight, Width, ButtonBarHeight)
            g.DrawLine(SystemPens.ControlDark, 0, Height - ButtonBarHeight, Width, Height - ButtonBarHeight)
            If _page Is Nothing Then Return
            Using title As New Font(Font.FontFamily, Font.Size * 1.5F, FontStyle.Bold)
                TextRenderer.DrawText(g, _page.Text, title, New Rectangle(38, 16, Width - 50, 30), SystemColors.WindowText, TextFormatFlags.EndEllipsis)
            End Using
            TextRenderer.DrawText(g, _page.Description, Font, New Rectangle(38, 48, Width - 50, HeaderHeight - 56), SystemColors.GrayText, TextFormatFlags.WordBreak)
        End Sub

    End Class

    ''' <summary>A page of a Wizard; it draws its IntroductionText across its top.</summary>
    Public Class WizardPage
        Inherits Control

        Public Sub New()
            SetStyle(ControlStyles.ResizeRedraw Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.AllPaintingInWmPaint, True)
        End Sub

        Public Property Description As String = ""
        Public Property IntroductionText As String = ""
        Public Property NextPage As WizardPage
        Public Property PreviousPage As WizardPage

        ''' <summary>The text drawn across the page's top.</summary>
        Protected Overridable ReadOnly Property TopText As String
            Get
                Return IntroductionText
            End Get
        End Property

        Protected Overrides Sub OnTextChanged(e As EventArgs)
            MyBase.OnTextChanged(e)
            Parent?.Invalidate()
        End Sub

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            MyBase.OnPaint(e)
            TextRenderer.DrawText(e.Graphics, TopText, Font, New Rectangle(0, 0, Width, 34), ForeColor, TextFormatFlags.WordBreak)
        End Sub

    End Class

    Public Class IntroductionPage
        Inherits WizardPage
    End Class

    Public Class FinishPage
        Inherits WizardPage

        Public Property FinishText As String = ""

        Protected Overrides ReadOnly Property TopText As String
            Get
                Return FinishText
            End Get
        End Property

    End Class

End Namespace
