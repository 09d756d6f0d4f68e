' A list-view item that carries the settings for one project choice (description, project name,
' type, template, icon name and two flags) alongside the standard item data. The fields are plain
' storage with no checks, so Nothing and empty strings pass through unchanged. Clone is the one
' place where they are copied, onto the clone that the base class produces.
Imports System
Namespace Gui.Controls
	<System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Usage", "CA2237:MarkISerializableTypesWithSerializable")> _
	Public Class ProjectListViewItem
		Inherits ListViewItem

#Region " Member Variables "

		Private _description As String
		Private _projectName As String
		Private _type As String
		Private _template As String
		Private _iconName As String
		Private _autoCreate As Boolean
		Private _setSolutionName As Boolean

#End Region

#Region " Constructor "

		Public Sub New()
			MyBase.New()
		End Sub

#End Region

#Region " Properties "

		Public Property Description() As String
			Get
				Return _description
			End Get
			Set(ByVal value As String)
				_description = value
			End Set
		End Property

		Public Property ProjectName() As String
			Get
				Return _projectName
			End Get
			Set(ByVal value As String)
				_projectName = value
			End Set
		End Property

		Public Property Template() As String
			Get
				Return _template
			End Get
			Set(ByVal value As String)
				_template = value
			End Set
		End Property

		Public Property Type() As String
			Get
				Return _type
			End Get
			Set(ByVal value As String)
				_type = value
			End Set
		End Property

		Public Property IconName() As String
			Get
				Return _iconName
			End Get
			Set(ByVal value As String)
				_iconName = value
			End Set
		End Property

		Public Property AutoCreate() As Boolean
			Get
				Return _autoCreate
			End Get
			Set(ByVal value As Boolean)
				_autoCreate = value
			End Set
		End Property

		Public Property SetSolutionName() As Boolean
			Get
				Return _setSolutionName
			End Get
			Set(ByVal value As Boolean)
				_setSolutionName = value
			End Set
		End Property

#End Region

#Region " Overridden Methods "

		''' <summary>
		''' The base clone copies only the standard list-view item data, so each extra field is
		''' copied by hand here. A field added to this class must be added to this list, or clones
		''' will lose its value.
		''' </summary>
		Public Overrides Function Clone() As Object
			Dim item As ProjectListViewItem = DirectCast(MyBase.Clone(), ProjectListViewItem)
			If Not (item Is Nothing) Then
				item.Description = _description
				item.ProjectName = _projectName
				item.Template = _template
				item.Type = _type
				item.IconName = _iconName
				item.AutoCreate = _autoCreate
				item.SetSolutionName = _setSolutionName
			End If
			Return item
		End Function

#End Region

	End Class
End Namespace
