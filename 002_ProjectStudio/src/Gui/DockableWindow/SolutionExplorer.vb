' Holds the designer-managed part of a solution explorer user control: its component container,
' image list fields and Boolean flags, and a disposal override.
Option Strict On
Option Explicit On 

Imports ProjectStudio.Project
Imports ProjectStudio.Project.Properties
Imports ProjectStudio.Project.Factories
Imports ProjectStudio.Language
Imports ProjectStudio.Io
Imports ProjectStudio.Communication

Imports System.ComponentModel

Imports System.Drawing

Namespace Gui.DockableWindow
    <Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
    Partial Public Class SolutionExplorer
        Inherits System.Windows.Forms.UserControl

        'Required by the Windows Form Designer
        Private components As System.ComponentModel.IContainer

#Region " Fields "

        Private _smallImageList As ImageList
        Private _imageManager As Gui.Controls.ImageListManager
        ''' <summary>
        ''' Like all Boolean fields, these three flags start out False.
        ''' </summary>
        Private _editSolutionNode As Boolean
        Private _allowPopup As Boolean
        Private _allowDragDrop As Boolean

#End Region

        <System.Diagnostics.DebuggerNonUserCode()> _
        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            ' Designer components are released only on explicit disposal; when disposing is False,
            ' they are left alone.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
            ' The base control is disposed in every case.
            MyBase.Dispose(disposing)
        End Sub

    End Class
End Namespace
