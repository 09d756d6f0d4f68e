Imports ProjectStudio.Interfaces

''' <summary>
''' The plug-in's project types and item templates, read from its embedded PlugIn.xml. The general
''' plug-in offers no project types, so its NewProjects list is empty.
''' </summary>
Public Class PlugInTemplates
    Implements ITemplates, INewItems, INewProjects

    Public ReadOnly Property NewItems() As INewItems Implements ITemplates.NewItems
        Get
            Return Me
        End Get
    End Property

    Public ReadOnly Property NewProjects() As INewProjects Implements ITemplates.NewProjects
        Get
            Return Me
        End Get
    End Property

    Public ReadOnly Property ItemList() As String Implements INewItems.Items
        Get
            Return PlugInBase.ReadXml("/PlugIn/NewItems")
        End Get
    End Property

    Public ReadOnly Property ProjectList() As String Implements INewProjects.Items
        Get
            Return PlugInBase.ReadXml("/PlugIn/NewProjects")
        End Get
    End Property

    Public Function Component(ByVal componentName As String) As String Implements INewProjects.Component
        Return PlugInBase.ReadXml(String.Format("/PlugIn/ComponentNewProjects[@Name='{0}']", componentName))
    End Function

    ''' <summary>
    ''' Returns the Template element named templateName, whose Code (and, for a project, Project)
    ''' children NewItem and NewProject read, or Nothing.
    ''' </summary>
    Public Function Template(ByVal templateName As String) As String Implements INewItems.Template, INewProjects.Template
        Return PlugInBase.ReadXml(String.Format("/PlugIn/Template[@Name='{0}']", templateName))
    End Function

    ''' <summary>
    ''' Blank placeholders: the forms take their icons from the file extensions instead.
    ''' </summary>
    Public Function IconLarge(ByVal iconType As String) As Image Implements INewItems.IconLarge, INewProjects.IconLarge
        Return New Bitmap(32, 32)
    End Function

    Public Function IconSmall(ByVal iconType As String) As Image Implements INewItems.IconSmall, INewProjects.IconSmall
        Return New Bitmap(16, 16)
    End Function

    Public Sub Dispose() Implements ITemplates.Dispose
    End Sub

End Class
