' A small stand-in for TD.SandBar (menus, toolbars, shortcuts), written from this project's callers,
' with only the members they use. The manager owns the toolbar containers and their layout text.

Imports System.ComponentModel
Imports System.Globalization
Imports System.Text

Namespace TD.SandBar

    Public Class SandBarManager
        Inherits Component

        Friend ReadOnly Containers As New List(Of ToolBarContainer)

        Public Sub New(ByVal container As IContainer)
            If container IsNot Nothing Then container.Add(Me)
        End Sub

        Public Property OwnerForm As Form
        Public Property Renderer As RendererBase

        Public Function FindSuitableContainer(ByVal dock As DockStyle) As ToolBarContainer
            Return Containers.FirstOrDefault(Function(c) c.Dock = dock)
        End Function

        ''' <summary>
        ''' One line per toolbar in a container: Guid;Side;DockLine;DockOffset;Visible;Text.
        ''' Lines that do not parse (comments, other formats) are ignored by SetLayout.
        ''' </summary>
        Public Function GetLayout() As String
            Dim sb As New StringBuilder
            For Each container As ToolBarContainer In Containers
                For Each bar As ToolBar In container.ToolBars()
                    sb.AppendLine(String.Join(";", bar.Guid.ToString(), container.Dock.ToString(),
                        bar.DockLine.ToString(CultureInfo.InvariantCulture), bar.DockOffset.ToString(CultureInfo.InvariantCulture),
                        bar.Shown.ToString(), bar.Text))
                Next
            Next
            Return sb.ToString()
        End Function

        ''' <summary>Moves, orders and shows or hides the toolbars named (by Guid) in a GetLayout text.</summary>
        Public Sub SetLayout(ByVal layout As String)
            If layout Is Nothing Then Return
            Dim bars As New List(Of ToolBar)
            For Each container As ToolBarContainer In Containers
                bars.AddRange(container.ToolBars())
            Next
            For Each line As String In layout.Split({ControlChars.Cr, ControlChars.Lf}, StringSplitOptions.RemoveEmptyEntries)
                Dim f() As String = line.Split(";"c)
                Dim id As System.Guid, side As DockStyle, dockLine, dockOffset As Integer, visible As Boolean
                If f.Length < 5 OrElse Not System.Guid.TryParse(f(0).Trim(), id) OrElse
                    Not [Enum].TryParse(f(1).Trim(), side) OrElse
                    Not Integer.TryParse(f(2).Trim(), NumberStyles.Integer, CultureInfo.InvariantCulture, dockLine) OrElse
                    Not Integer.TryParse(f(3).Trim(), NumberStyles.Integer, CultureInfo.InvariantCulture, dockOffset) OrElse
                    Not Boolean.TryParse(f(4).Trim(), visible) Then Continue For
                Dim bar As ToolBar = bars.FirstOrDefault(Function(b) b.Guid = id)
                If bar Is Nothing Then Continue For
                Dim target As ToolBarContainer = FindSuitableContainer(side)
                If target IsNot Nothing AndAlso bar.Parent IsNot target Then target.Controls.Add(bar)
                bar.DockLine = dockLine
                bar.DockOffset = dockOffset
                bar.Visible = visible
            Next
        End Sub

    End Class

    ''' <summary>Renderers are accepted for their settings only; drawing stays the Windows Forms default.</summary>
    Public MustInherit Class RendererBase
    End Class

    Public Class Office2002Renderer
        Inherits RendererBase
    End Class

    Public Class Office2003Renderer
        Inherits RendererBase

        Public Property ColorScheme As WindowsColorScheme
    End Class

    Public Class WhidbeyRenderer
        Inherits RendererBase

        Public Property ColorScheme As WindowsColorScheme
    End Class

    Public Enum WindowsColorScheme
        Automatic
        Standard
        LunaBlue
        LunaOlive
        LunaSilver
    End Enum

End Namespace
