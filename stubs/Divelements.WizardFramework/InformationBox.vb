' A small stand-in for Divelements.WizardFramework, written from this project's callers, with only
' the members they use.

Namespace Divelements.WizardFramework

    ''' <summary>The system icon an InformationBox shows; the designers store it as a number.</summary>
    Public Enum SystemIconType
        None = 0
        Information = 1
        Warning = 2
        [Error] = 3
        Question = 4
    End Enum

    ''' <summary>Shows its Text, word-wrapped, beside a system icon.</summary>
    Public Class InformationBox
        Inherits Control

        Public Sub New()
            SetStyle(ControlStyles.ResizeRedraw Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.SupportsTransparentBackColor, True)
            BackColor = Color.Transparent
        End Sub

        Public Property Icon As SystemIconType = SystemIconType.Information

        Private ReadOnly Property SystemIcon As System.Drawing.Icon
            Get
                Select Case Icon
                    Case SystemIconType.Information : Return SystemIcons.Information
                    Case SystemIconType.Warning : Return SystemIcons.Warning
                    Case SystemIconType.Error : Return SystemIcons.Error
                    Case SystemIconType.Question : Return SystemIcons.Question
                End Select
                Return Nothing
            End Get
        End Property

        Protected Overrides Sub OnTextChanged(e As EventArgs)
            MyBase.OnTextChanged(e)
            Invalidate()
        End Sub

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            MyBase.OnPaint(e)
            Dim left As Integer = 0
            Dim ico As System.Drawing.Icon = SystemIcon
            If ico IsNot Nothing Then
                e.Graphics.DrawIcon(ico, New Rectangle(0, 0, 32, 32))
                left = 44
            End If
            TextRenderer.DrawText(e.Graphics, Text, Font, New Rectangle(left, 0, Width - left, Height), ForeColor,
                                  TextFormatFlags.WordBreak Or TextFormatFlags.NoPrefix)
        End Sub

    End Class

End Namespace
