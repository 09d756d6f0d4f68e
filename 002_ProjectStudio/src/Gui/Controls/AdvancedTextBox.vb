' Restricts what can be typed into a text box according to a selectable style. KeyDown inspects
' each key and records a block decision in a private flag. KeyPress is raised after KeyDown for
' keys that produce a character, and it cancels that character when the flag is set. The flag is
' the only link between the two handlers. AllowSpaces takes effect only in the filtered styles.
Imports System.Windows.Forms

Namespace Gui.Controls
    <CLSCompliant(True)> _
    Public Class AdvancedTextBox
        Inherits TextBox

#Region " Constructors "

        Public Sub New()
            MyBase.New()
        End Sub

#End Region

#Region " Public Properties "

        ''' <summary>
        ''' Standard has no case in the KeyDown handler, so the flag stays False and nothing is
        ''' filtered. The other styles allow their own keys plus Backspace, and also Space when
        ''' AllowSpaces is True.
        ''' </summary>
        Public Enum TextBoxStyle
            Standard
            Text
            Numeric
            TextAndNumeric
        End Enum

        Private _blockTextEntry As Boolean
        Private _allowSpaces As Boolean = True
        Private _textEntryStyle As TextBoxStyle = TextBoxStyle.Standard

        <System.ComponentModel.DefaultValue(True)> _
        Public Property AllowSpaces() As Boolean
            Get
                Return _allowSpaces
            End Get
            Set(ByVal Value As Boolean)
                _allowSpaces = Value
            End Set
        End Property

        Public Property TextEntryStyle() As TextBoxStyle
            Get
                Return _textEntryStyle
            End Get
            Set(ByVal Value As TextBoxStyle)
                _textEntryStyle = Value
            End Set
        End Property

#End Region

#Region " Private Methods "

        Private Sub AdvancedTextbox_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles MyClass.KeyDown
            ' Reset on every key so a block decided for the previous key never suppresses the next
            ' one.
            _blockTextEntry = False

            Select Case _textEntryStyle
                Case TextBoxStyle.Numeric
                    If e.KeyCode >= Keys.D0 AndAlso e.KeyCode <= Keys.D9 Then
                        ' Shift with a top-row digit produces a symbol rather than the digit, so
                        ' it is blocked; Shift+D5, for example, sets the flag and KeyPress
                        ' discards the resulting character.
                        If e.Shift = True Then
                            _blockTextEntry = True
                        End If
                    Else
                        If e.KeyCode >= Keys.NumPad0 AndAlso e.KeyCode <= Keys.NumPad9 Then

                        Else
                            If e.KeyCode = Keys.Space AndAlso Me._allowSpaces = False Then
                                _blockTextEntry = True
                            Else
                                ' Any other key, such as punctuation or a letter, is blocked here;
                                ' Backspace stays allowed, and Space reaches this test only when
                                ' AllowSpaces is True.
                                If e.KeyCode <> Keys.Back AndAlso e.KeyCode <> Keys.Space Then
                                    _blockTextEntry = True
                                End If
                            End If
                        End If

                    End If
                Case TextBoxStyle.Text
                    ' The A to Z range ignores Shift, so both upper- and lower-case letters pass.
                    If e.KeyCode >= Keys.A AndAlso e.KeyCode <= Keys.Z Then

                    Else
                        If e.KeyCode = Keys.Space AndAlso Me._allowSpaces = False Then
                            _blockTextEntry = True
                        Else
                            If e.KeyCode <> Keys.Back AndAlso e.KeyCode <> Keys.Space Then
                                _blockTextEntry = True
                            End If
                        End If
                    End If

                Case TextBoxStyle.TextAndNumeric
                    If e.KeyCode >= Keys.A AndAlso e.KeyCode <= Keys.Z Then

                    Else
                        If e.KeyCode >= Keys.D0 AndAlso e.KeyCode <= Keys.D9 Then
                            If e.Shift = True Then
                                _blockTextEntry = True
                            End If
                        Else
                            If e.KeyCode >= Keys.NumPad0 AndAlso e.KeyCode <= Keys.NumPad9 Then

                            Else
                                If e.KeyCode = Keys.Space AndAlso Me._allowSpaces = False Then
                                    _blockTextEntry = True
                                Else
                                    If e.KeyCode <> Keys.Back AndAlso e.KeyCode <> Keys.Space Then
                                        _blockTextEntry = True
                                    End If
                                End If

                            End If
                        End If
                    End If
            End Select
        End Sub

        Private Sub AdvancedTextbox_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles MyClass.KeyPress
            ' Handled = True stops the character from being inserted; keys without a character
            ' never raise KeyPress, so a flag set for them has no effect.
            e.Handled = _blockTextEntry
        End Sub

#End Region

    End Class

End Namespace
