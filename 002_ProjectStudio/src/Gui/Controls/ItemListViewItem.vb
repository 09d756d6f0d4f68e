Namespace Gui.Controls
	''' <summary>
	''' ListViewItem that carries an item template's settings for the New Item form, beside
	''' ProjectListViewItem for project templates.
	''' </summary>
	<System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Usage", "CA2237:MarkISerializableTypesWithSerializable")> _
	Public Class ItemListViewItem
		Inherits ListViewItem

		Public Property Description() As String
		Public Property ItemName() As String
		Public Property IconName() As String
		Public Property Template() As String

	End Class
End Namespace
