Option Explicit On
Option Strict On

Imports System.Reflection


Namespace Languages.BlitzBasic

	''' <summary>
    ''' Specifies IDs assigned to tokens.
    ''' </summary>
    Public Class TokenID
	
		''' <summary>
		''' Every other member is a Const or Shared, so an instance carries no state; lookups go
		''' through TokenID.GetTokenKey without creating one.
		''' </summary>
		Public Sub New()
		End Sub

        ''' <summary>
        ''' Represents an invalid token.
        ''' </summary>
        Public Const InvalidToken As Integer = -1

        ''' <summary>
        ''' Represents the default language token.
        ''' </summary>
        Public Const DefaultToken As Integer = 0

        ''' <summary>
        ''' Represents the end of the document token.
        ''' </summary>
        Public Const DocumentEndToken As Integer = 1

        ''' <summary>
        ''' Represents a whitespace token.
        ''' </summary>
        Public Const WhitespaceToken As Integer = 2

        ''' <summary>
        ''' Represents a line terminator token.
        ''' </summary>
        Public Const LineTerminatorToken As Integer = 3

		''' <summary>
		''' Represents a reserved word token.
		''' </summary>
		Public Const ReservedWordToken As Integer = 4

		''' <summary>
		''' Represents a reserved word operator token.
		''' </summary>
		Public Const ReservedWordOperatorToken As Integer = 5

		''' <summary>
		''' Represents a variable word token.
		''' </summary>
		Public Const VariableWordToken As Integer = 6

		''' <summary>
		''' Represents a function reserved word token.
		''' </summary>
		Public Const FunctionReservedWordToken As Integer = 7

		''' <summary>
		''' Represents a exit reserved word token.
		''' </summary>
		Public Const ExitReservedWordToken As Integer = 8

		''' <summary>
		''' Represents a end function reserved word token.
		''' </summary>
		Public Const EndFunctionReservedWordToken As Integer = 9

		''' <summary>
		''' Represents a type reserved word token.
		''' </summary>
		Public Const TypeReservedWordToken As Integer = 10

		''' <summary>
		''' Represents a end type reserved word token.
		''' </summary>
		Public Const EndTypeReservedWordToken As Integer = 11

		''' <summary>
		''' Represents a punctuation token.
		''' </summary>
		Public Const PunctuationToken As Integer = 12

		''' <summary>
		''' Represents a colon token.
		''' </summary>
		Public Const ColonToken As Integer = 13

		''' <summary>
		''' Represents a native type token.
		''' </summary>
		Public Const NativeTypeToken As Integer = 14

		''' <summary>
		''' Represents a boolean token.
		''' </summary>
		Public Const BooleanToken As Integer = 15

        ''' <summary>
        ''' Represents a debug token.
        ''' </summary>
        Public Const DebugToken As Integer = 16

		''' <summary>
		''' Represents an identifier token.
		''' </summary>
		Public Const IdentifierToken As Integer = 17

		''' <summary>
		''' Represents an operator token.
		''' </summary>
		Public Const OperatorToken As Integer = 18

		''' <summary>
		''' Represents a real number token.
		''' </summary>
		Public Const RealNumberToken As Integer = 19

		''' <summary>
		''' Represents an integer number token.
		''' </summary>
		Public Const IntegerNumberToken As Integer = 20

		''' <summary>
		''' Represents a hexadecimal integer number token.
		''' </summary>
		Public Const HexIntegerNumberToken As Integer = 21

		''' <summary>
		''' Represents an open parenthesis text token.
		''' </summary>
		Public Const OpenParenthesisToken As Integer = 22

		''' <summary>
		''' Represents a close parenthesis text token.
		''' </summary>
		Public Const CloseParenthesisToken As Integer = 23

		''' <summary>
		''' Represents an open bracket text token.
		''' </summary>
		Public Const OpenBracketToken As Integer = 24

		''' <summary>
		''' Represents a close bracket text token.
		''' </summary>
		Public Const CloseBracketToken As Integer = 25

		''' <summary>
		''' Represents a string token.
		''' </summary>
		Public Const StringDefaultToken As Integer = 26

		''' <summary>
		''' Represents a string start token.
		''' </summary>
		Public Const StringStartToken As Integer = 27

		''' <summary>
		''' Represents a string end token.
		''' </summary>
		Public Const StringEndToken As Integer = 28

		''' <summary>
		''' Represents a string escaped character token.
		''' </summary>
		Public Const StringEscapedCharacterToken As Integer = 29

		''' <summary>
		''' Represents a string default 2 token.
		''' </summary>
		Public Const StringDefault2Token As Integer = 30

		''' <summary>
		''' Represents a comment token.
		''' </summary>
		Public Const CommentDefaultToken As Integer = 31

		''' <summary>
		''' Represents a comment URL token.
		''' </summary>
		Public Const CommentURLToken As Integer = 32

		''' <summary>
		''' Represents a comment start token.
		''' </summary>
		Public Const CommentStartToken As Integer = 33

		''' <summary>
		''' Represents a comment end token.
		''' </summary>
		Public Const CommentEndToken As Integer = 34

		''' <summary>
		''' Represents a preprocessor directive token.
		''' </summary>
		Public Const PreProcessorDirectiveDefaultToken As Integer = 35

		''' <summary>
		''' Represents a region preprocessor directive start token.
		''' </summary>
		Public Const RegionPreProcessorDirectiveStartToken As Integer = 36

		''' <summary>
		''' Represents a preprocessor directive end token.
		''' </summary>
		Public Const PreProcessorDirectiveEndToken As Integer = 37

		''' <summary>
		''' Represents a end region preprocessor directive start token.
		''' </summary>
		Public Const EndRegionPreProcessorDirectiveStartToken As Integer = 38

        ''' <summary>
        ''' Represents a user comment word token.
        ''' </summary>
        Public Const UserCommentWordToken As Integer = 39

        ''' <summary>
        ''' Represents a user libraries token.
        ''' </summary>
        Public Const UserLibsToken As Integer = 40


		''' <summary>
		''' Represents the max token ID plus one.
		''' </summary>
		Public Const MaxTokenID As Integer = 41

		''' <summary>
		''' Returns the token key associated with the specified ID.
		''' </summary>
		''' <param name="id">The ID of the token key to return.</param>
		''' <returns>The token key if successful; otherwise a null reference (<c>Nothing</c> in Visual Basic).</returns>
		Public Shared Function GetTokenKey(ByVal id As Integer) As String

			' Enumerate all fields in the class
			Dim fis() As FieldInfo = GetType(TokenID).GetFields()
			' GetFields() with no binding flags returns only public fields, so a Private or Friend
			' Const is never found. Each call reflects over every field, so the cost grows with
			' the number of constants; the result for an id is not cached.
			Dim fi As FieldInfo
			' Integer.Equals(Object) is true only for a boxed Integer of the same value. A Const
			' declared as Long, Short or String can therefore never match, even when it holds the
			' same number.
			For Each fi In fis

				' Check if token
				If (fi.IsStatic And fi.IsLiteral) Then

					' Look for match
					If (id.Equals(fi.GetValue(Nothing))) Then
						' Values must stay unique across all Const fields here. If two share a
						' value, the one GetFields happens to list first is returned, and that
						' order is not guaranteed. MaxTokenID is also scanned, so GetTokenKey(41)
						' returns "MaxTokenID" rather than Nothing, and GetTokenKey(-1) returns
						' "InvalidToken".
						Return fi.Name
					End If

				End If

			Next

			' No match found
			Return Nothing

		End Function

    End Class

End Namespace
