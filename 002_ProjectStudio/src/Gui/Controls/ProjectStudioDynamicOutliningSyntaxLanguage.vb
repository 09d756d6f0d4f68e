' Abstract base for SyntaxEditor dynamic outlining languages that adds three overridable hooks,
' for user-token parsing, comment-token parsing and go-to-definition. Each hook has an empty body,
' so a derived language overrides only the ones it supports.
Namespace Gui.Controls
	Public MustInherit Class ProjectStudioDynamicOutliningSyntaxLanguage
		Inherits ActiproSoftware.SyntaxEditor.Addons.Dynamic.DynamicOutliningSyntaxLanguage

#Region " Constructors "

		Public Sub New()
			MyBase.New
		End Sub

		Public Sub New(ByVal key As String, ByVal secure As Boolean)
			MyBase.New(key, secure)
		End Sub

#End Region

#Region " Virtual Methods "

		''' <summary>
		''' The tokens collection is passed ByRef, so an override may replace the caller's
		''' collection instead of only filling it.
		''' </summary>
		Public Overridable Sub PerformUserTokenParsing(ByVal document As ActiproSoftware.SyntaxEditor.Document, ByRef tokens As Collections.TokensCollection)
			' Override in implementation language
		End Sub

		Public Overridable Sub PerformCommentTokenParsing(ByVal document As ActiproSoftware.SyntaxEditor.Document, ByRef tokens As Collections.TokensCollection)
			' Override in implementation language
		End Sub

		Public Overridable Sub PerformGotoDefinition(ByVal syntaxEditor As ActiproSoftware.SyntaxEditor.SyntaxEditor)
			' Override in implementation language
		End Sub

#End Region

	End Class
End Namespace
