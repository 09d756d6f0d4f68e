' A small stand-in for TD.SandDock (docking panes and tabbed documents), written from this project's
' callers, with only the members they use. Renderers only supply the colours the views paint with.

Namespace TD.SandDock.Rendering

    Public Enum BorderStyle
        Flat
    End Enum

    ''' <summary>Same order as the project's WindowsColorSchemeTypes, which is assigned by value.</summary>
    Public Enum WindowsColorScheme
        Automatic
        Standard
        LunaBlue
        LunaOlive
        LunaSilver
    End Enum

    Public MustInherit Class RendererBase
        Friend Strip, ActiveCaption, ActiveText, InactiveCaption, InactiveText As Color
        Friend Event Changed As EventHandler

        Protected Sub New()
            SetColors(SystemColors.Control, SystemColors.ActiveCaption, SystemColors.ActiveCaptionText,
                      SystemColors.InactiveCaption, SystemColors.InactiveCaptionText)
        End Sub

        Friend Sub SetColors(ByVal strip As Color, ByVal active As Color, ByVal activeText As Color,
                             ByVal inactive As Color, ByVal inactiveText As Color)
            Me.Strip = strip
            ActiveCaption = active
            Me.ActiveText = activeText
            InactiveCaption = inactive
            Me.InactiveText = inactiveText
            RaiseEvent Changed(Me, EventArgs.Empty)
        End Sub
    End Class

    ''' <summary>Visual Studio 2003 look: flat inactive captions.</summary>
    Public Class EverettRenderer
        Inherits RendererBase

        Public Sub New()
            SetColors(SystemColors.Control, SystemColors.ActiveCaption, SystemColors.ActiveCaptionText,
                      SystemColors.Control, SystemColors.ControlText)
        End Sub
    End Class

    Public MustInherit Class ThemeAwareRendererBase
        Inherits RendererBase

        Private _colorScheme As WindowsColorScheme

        Public Property ColorScheme As WindowsColorScheme
            Get
                Return _colorScheme
            End Get
            Set(ByVal value As WindowsColorScheme)
                _colorScheme = value
                Select Case value
                    Case WindowsColorScheme.LunaBlue
                        SetColors(Color.FromArgb(196, 218, 250), Color.FromArgb(59, 97, 156), Color.White, Color.FromArgb(158, 190, 245), Color.Black)
                    Case WindowsColorScheme.LunaOlive
                        SetColors(Color.FromArgb(217, 222, 180), Color.FromArgb(96, 119, 66), Color.White, Color.FromArgb(183, 198, 145), Color.Black)
                    Case WindowsColorScheme.LunaSilver
                        SetColors(Color.FromArgb(225, 226, 236), Color.FromArgb(112, 111, 145), Color.White, Color.FromArgb(199, 199, 211), Color.Black)
                    Case Else
                        SetColors(SystemColors.Control, SystemColors.ActiveCaption, SystemColors.ActiveCaptionText,
                                  SystemColors.InactiveCaption, SystemColors.InactiveCaptionText)
                End Select
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Adds nothing to its base in this stub, so for each ColorScheme it paints with the same
    ''' colours as WhidbeyRenderer, unlike SandDock, where the Office 2003 and Whidbey renderers
    ''' draw in different styles.
    ''' </summary>
    Public Class Office2003Renderer
        Inherits ThemeAwareRendererBase
    End Class

    Public Class WhidbeyRenderer
        Inherits ThemeAwareRendererBase
    End Class

End Namespace
