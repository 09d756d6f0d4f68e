' An owner-drawn list box that draws TaskListBoxItem entries with a priority icon and optional
' bold text, and falls back to plain text for anything it cannot draw that way. TaskListBoxItem
' stores text, priority, bold and tag, and derives ImageIndex from priority. That index matches
' the order in which the list box adds its images: High at 0, Low at 1, none otherwise.
Namespace Gui.Controls
	<CLSCompliant(True)> Public Class TaskListBox
		Inherits ListBox

#Region " Member Variables "

		Private _imageList As New ImageList

#End Region

#Region " Constructor "

		Public Sub New()
			MyBase.New()

			Me.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed

			_imageList.Images.Add(TaskPriorityTypes.High.ToString(), My.Resources.Images.High)
			_imageList.Images.Add(TaskPriorityTypes.Low.ToString(), My.Resources.Images.Low)
		End Sub

#End Region

#Region " Overrides "

		Protected Overrides Sub OnDrawItem(ByVal e As DrawItemEventArgs)
			' Text is shifted by one icon width whether or not the item has an icon, so all texts
			' stay in line.
			Dim imageSize As Integer = _imageList.ImageSize.Width
			If _imageList.Images.Count = 0 Then
				imageSize = 0
			End If

			e.DrawBackground()
			e.DrawFocusRectangle()
			Using brush As New SolidBrush(e.ForeColor)
			Try
				' A cast failure on another item type, or an index of -1 when there is no item,
				' lands in the Catch fallback.
				Dim taskItem As TaskListBoxItem = CType(Me.Items(e.Index), TaskListBoxItem)
				Dim font As Font = e.Font
				If taskItem.Bold Then
					' A bold font created here is disposed in the Finally; e.Font is not disposed,
					' since this method does not own it.
					font = New Font(e.Font, FontStyle.Bold)
				End If
				If taskItem.ImageIndex <> -1 Then
					_imageList.Draw(e.Graphics, e.Bounds.Left, e.Bounds.Top - 1, taskItem.ImageIndex)
				End If
				Try
					e.Graphics.DrawString(taskItem.Text, font, brush, e.Bounds.Left + imageSize, e.Bounds.Top)
				Finally
					If font IsNot e.Font Then
						font.Dispose()
					End If
				End Try
			Catch
				' The fallback draws the item's ToString, or the control's Text when there is no
				' item index.
				If e.Index >= 0 Then
					e.Graphics.DrawString(Me.Items(e.Index).ToString(), e.Font, brush, e.Bounds.Left + imageSize, e.Bounds.Top)
				Else
					e.Graphics.DrawString(Me.Text, e.Font, brush, e.Bounds.Left + imageSize, e.Bounds.Top)
				End If
			End Try
			End Using
			' The base call raises DrawItem after this drawing.
			MyBase.OnDrawItem(e)
		End Sub

#End Region

	End Class

	<CLSCompliant(True)> Public Class TaskListBoxItem
#Region " Member Variables "

		Private _bold As Boolean = False
		Private _imageIndex As Integer = -1
		Private _tag As Object = Nothing
		Private _text As String = Nothing
		Private _priority As TaskPriorityTypes = TaskPriorityTypes.Normal

#End Region

#Region " Constructors "

		Public Sub New()
		End Sub

		Public Sub New(ByVal text As String)
			_text = text
		End Sub

		Public Sub New(ByVal text As String, ByVal priority As TaskPriorityTypes)
			_text = text
			_priority = priority
			' Only constructors that take a priority compute the image index. The others keep -1,
			' which matches the default Normal priority.
			Me.SetImageIndex()
		End Sub

		Public Sub New(ByVal text As String, ByVal bold As Boolean)
			_text = text
			_bold = bold
		End Sub

		Public Sub New(ByVal text As String, ByVal tag As Object)
			_text = text
			_tag = tag
		End Sub

		Public Sub New(ByVal text As String, ByVal priority As TaskPriorityTypes, ByVal bold As Boolean)
			_text = text
			_priority = priority
			_bold = bold
			Me.SetImageIndex()
		End Sub

		Public Sub New(ByVal text As String, ByVal priority As TaskPriorityTypes, ByVal bold As Boolean, ByVal tag As Object)
			_text = text
			_priority = priority
			_bold = bold
			_tag = tag
			Me.SetImageIndex()
		End Sub

#End Region

#Region " Properties "

		Public ReadOnly Property ImageIndex() As Integer
			Get
				Return _imageIndex
			End Get
		End Property

		Public Property Bold() As Boolean
			Get
				Return _bold
			End Get
			Set(ByVal value As Boolean)
				_bold = value
			End Set
		End Property

		Public Property Tag() As Object
			Get
				Return _tag
			End Get
			Set(ByVal value As Object)
				_tag = value
			End Set
		End Property

		Public Property Text() As String
			Get
				Return _text
			End Get
			Set(ByVal value As String)
				_text = value
			End Set
		End Property

		Public Property Priority() As TaskPriorityTypes
			Get
				Return _priority
			End Get
			Set(ByVal value As TaskPriorityTypes)
				_priority = value
				' Changing the priority recomputes the image index so that the icon follows it.
				Me.SetImageIndex()
			End Set
		End Property

#End Region

#Region " Private Methods "

		Private Sub SetImageIndex()
			_imageIndex = -1
			Select Case _priority
				Case TaskPriorityTypes.High
					_imageIndex = 0
				Case TaskPriorityTypes.Low
					_imageIndex = 1
			End Select
		End Sub

#End Region

#Region " Overrides "

		Public Overrides Function ToString() As String
			' Returning the text lets the drawing fallback and any plain display show it.
			Return _text
		End Function

#End Region

	End Class
End Namespace
