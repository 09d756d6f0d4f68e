' Wraps a BlitzBasic keyword, variable, parameter or type in the editor's keyword token and turns
' its name, sigil, parameters and value into display text. Syntax and ToolTip build their text on
' the first read from TokenType and then store it in the base properties, so later reads reuse it
' until it is set again. ParameterInfoItems and GetMemberToolTip(index) render one parameter in
' bold so a caller can follow the cursor's argument position. Each formatter puts ReturnType after
' a name in the same way: a "%", "#" or "$" sigil is added as is, and any other type name is added
' after a dot. ContextHelp looks for a help page on disk when none has been set.
Imports ProjectStudio.Collections
Imports ActiproSoftware.Products.SyntaxEditor

Namespace Collections
Public Class BlitzBasicKeywordToken
    Inherits KeywordToken

    Private _hasParenthesis As Boolean

    ''' <summary>
    ''' Starts with ReturnType "%", so a new token shows that sigil until told otherwise. Procedure
    ''' starts empty rather than Nothing, because several formatters call Procedure.ToLower.
    ''' StartLine starts at -1.
    ''' </summary>
    Public Sub New()
        ReturnType = "%"
        Procedure = ""
        StartLine = -1
    End Sub

    ''' <summary>
    ''' The base Clone does not know about _hasParenthesis, so it is copied here; without this a
    ''' clone would lose its parenthesis flag. The assignment works only if the base returns an
    ''' instance of this class.
    ''' </summary>
    Public Overrides Function Clone() As KeywordToken
        Dim keyword As BlitzBasicKeywordToken = MyBase.Clone
        keyword._hasParenthesis = _hasParenthesis
        Return keyword
    End Function

    ''' <summary>
    ''' Gives the base Parent a typed view so that tooltips can read Parent.Procedure and
    ''' Parent.Name directly; the getter narrows whatever the base holds.
    ''' </summary>
    Public Shadows Property Parent() As BlitzBasicKeywordToken
        Get
            Return MyBase.Parent
        End Get
        Set(ByVal value As BlitzBasicKeywordToken)
            MyBase.Parent = Value
        End Set
    End Property

    Public Property HasParenthesis() As Boolean
        Get
            Return _hasParenthesis
        End Get
        Set(ByVal value As Boolean)
            _hasParenthesis = Value
        End Set
    End Property

    ''' <summary>
    ''' With no help set, tries HelpCommandsPath &amp; "2d_commands/&lt;Name&gt;.htm" and then the
    ''' same file under "3d_commands/", and returns the first that exists. If neither exists it
    ''' falls back to the base value. The result is not stored, so the disk is checked again on
    ''' every read.
    ''' </summary>
    Public Overrides Property ContextHelp() As String
        Get
            Dim result As String = ""
            If MyBase.ContextHelp Is Nothing Then
                result = Internal.HelpCommandsPath & "2d_commands/" & Name & ".htm"
                If IO.File.Exists(result) Then
                    Return result
                Else
                    result = Internal.HelpCommandsPath & "3d_commands/" & Name & ".htm"
                    If IO.File.Exists(result) Then
                        Return result
                    End If
                End If
            End If
            Return MyBase.ContextHelp
        End Get
        Set(ByVal value As String)
            MyBase.ContextHelp = value
        End Set
    End Property

    ''' <summary>
    ''' Returns one signature per call form: the form before the first optional parameter, then one
    ''' more each time an optional parameter is added. For Foo(a, [b], [c]) this gives "Foo(a)",
    ''' "Foo(a,[b])" and "Foo(a,[b],[c])", each after the same HTML header. With no optional
    ''' parameters it returns the single full signature.
    ''' </summary>
    Public Function ParameterInfoItems(ByVal parameterIndex As Integer) As String()
        Dim items As New ArrayList
        Dim syntax As New Text.StringBuilder
        syntax.AppendFormat("<span style=""color: gray;""><i>({0})</i></span> ", Procedure.ToLower)
        syntax.AppendFormat("<img src=""resource:{0}"" align=""absbottom""/> ", IconResource.GetName(GetType(IconResource), Image))
        syntax.AppendFormat("<span style=""color: black;""><b>{0}</b></span>", Name)
        If ReturnType.Length > 0 Then
            If "%#$".Contains(ReturnType) Then
                syntax.AppendFormat("{0}", ReturnType)
            Else
                syntax.AppendFormat(".{0}", ReturnType)
            End If
        End If
        syntax.Append("(")
        If Parameters.Count > 0 Then
            For i As Integer = 0 To Parameters.Count - 1
                Dim parameter As KeywordToken = Parameters(i)
                Dim syntaxparam As New Text.StringBuilder
                ' The shorter form is taken before the comma and before any bold tag are added, so
                ' it ends cleanly after the last required parameter.
                If parameter.IsOptional AndAlso items.Count = 0 Then
                    items.Add(syntax.ToString & ")")
                End If
                If i > 0 Then
                    syntax.Append(",")
                End If
                If parameterIndex = i Then
                    syntax.Append("<b>")
                End If
                syntaxparam.AppendFormat("{0}", parameter.Name)
                If parameter.ReturnType.Length > 0 Then
                    If "%#$".Contains(parameter.ReturnType) Then
                        syntaxparam.AppendFormat("{0}", parameter.ReturnType)
                    Else
                        syntaxparam.AppendFormat(".{0}", parameter.ReturnType)
                    End If
                End If
                If parameter.IsOptional Then
                    syntax.AppendFormat("[{0}]", syntaxparam)
                Else
                    syntax.Append(syntaxparam)
                End If
                ' The bold tag is closed before the snapshot below, so every stored item has
                ' balanced markup.
                If parameterIndex = i Then
                    syntax.Append("</b>")
                End If
                If parameter.IsOptional Then
                    items.Add(syntax.ToString & ")")
                End If
            Next
        End If
        ' Items is still empty only when no parameter was optional; the closing bracket is added
        ' here because the loop never added it.
        If items.Count = 0 Then
            syntax.Append(")")
            items.Add(syntax.ToString)
        End If
        Return items.ToArray(GetType(String))
    End Function

    ''' <summary>
    ''' Builds the text on the first read and stores it in the base, so it is built once. For any
    ''' TokenType not listed the base stays Nothing and the getter returns Nothing. Setting Nothing
    ''' makes the next read build the text again.
    ''' </summary>
    Public Overrides Property Syntax() As String
        Get
            If MyBase.Syntax Is Nothing Then
                Select Case TokenType
                    Case TokenTypes.Type
                        MyBase.Syntax = GetTypeSyntax()
                    Case TokenTypes.Member
                        MyBase.Syntax = GetMemberSyntax()
                    Case TokenTypes.Parameter
                        MyBase.Syntax = GetParameterSyntax()
                    Case TokenTypes.Variable
                        MyBase.Syntax = GetVariableSyntax()
                End Select
            End If
            Return MyBase.Syntax
        End Get
        Set(ByVal value As String)
            MyBase.Syntax = value
        End Set
    End Property

    ''' <summary>
    ''' Uses the same lazy pattern as Syntax. A stored tooltip does not change when Name, Parameters
    ''' or Parent change later, unless it is reset to Nothing.
    ''' </summary>
    Public Overrides Property ToolTip() As String
        Get
            If MyBase.ToolTip Is Nothing Then
                Select Case TokenType
                    Case TokenTypes.Type
                        MyBase.ToolTip = GetTypeToolTip()
                    Case TokenTypes.Member
                        MyBase.ToolTip = GetMemberToolTip()
                    Case TokenTypes.Parameter
                        MyBase.ToolTip = GetParameterToolTip()
                    Case TokenTypes.Variable
                        MyBase.ToolTip = GetVariableToolTip()
                End Select
            End If
            Return MyBase.ToolTip
        End Get
        Set(ByVal value As String)
            MyBase.ToolTip = value
        End Set
    End Property

    Private Function GetTypeSyntax() As String
        Dim syntax As New Text.StringBuilder
        syntax.Append(Name)
        Return syntax.ToString
    End Function

    ''' <summary>
    ''' The return sigil or type is shown on every user-owned member, but on language members only
    ''' when they take parentheses. For example, a user function Add with ReturnType "%", parameters
    ''' a% and optional b%, and HasParenthesis set, gives "Add%(a%,[b%])".
    ''' </summary>
    Private Function GetMemberSyntax() As String
        Dim optCount As Integer
        Dim syntax As New Text.StringBuilder
        syntax.Append(Name)
        If OwnerType = OwnerTypes.User Or (OwnerType = OwnerTypes.Language AndAlso HasParenthesis) Then
            If ReturnType.Length > 0 Then
                If "%#$".Contains(ReturnType) Then
                    syntax.AppendFormat("{0}", ReturnType)
                Else
                    syntax.AppendFormat(".{0}", ReturnType)
                End If
            End If
        End If
        If HasParenthesis Then
            syntax.Append("(")
        End If
        If Parameters.Count > 0 Then
            For i As Integer = 0 To Parameters.Count - 1
                Dim parameter As KeywordToken = Parameters(i)
                Dim syntaxparam As New Text.StringBuilder
                If i > 0 Then
                    syntax.Append(",")
                End If
                syntaxparam.AppendFormat("{0}", parameter.Name)
                If parameter.ReturnType.Length > 0 Then
                    If "%#$".Contains(parameter.ReturnType) Then
                        syntaxparam.AppendFormat("{0}", parameter.ReturnType)
                    Else
                        syntaxparam.AppendFormat(".{0}", parameter.ReturnType)
                    End If
                End If
                If parameter.IsOptional Then
                    syntax.AppendFormat("[{0}]", syntaxparam)
                    optCount += 1
                Else
                    syntax.Append(syntaxparam)
                End If
            Next
        End If
        If HasParenthesis Then
            syntax.Append(")")
        End If
        Return syntax.ToString
    End Function

    ''' <summary>
    ''' Begins with the enum name of TokenType, giving text such as "Parameter x#".
    ''' </summary>
    Private Function GetParameterSyntax() As String
        Dim syntax As New Text.StringBuilder
        syntax.AppendFormat("{0} ", CType(TokenType, TokenTypes).ToString)
        syntax.Append(Name)
        If ReturnType.Length > 0 Then
            If "%#$".Contains(ReturnType) Then
                syntax.AppendFormat("{0}", ReturnType)
            Else
                syntax.AppendFormat(".{0}", ReturnType)
            End If
        End If
        Return syntax.ToString
    End Function

    ''' <summary>
    ''' Procedure supplies the leading lowercase word. Arrays list each dimension from their
    ''' Parameters' Value, as in "grid%[10,20]". A variable with parentheses shows "()". Any other
    ''' variable shows its value, if it has one.
    ''' </summary>
    Private Function GetVariableSyntax() As String
        Dim syntax As New Text.StringBuilder
        syntax.AppendFormat("{0} ", Procedure.ToLower)
        syntax.Append(Name)
        If ReturnType.Length > 0 Then
            If "%#$".Contains(ReturnType) Then
                syntax.AppendFormat("{0}", ReturnType)
            Else
                syntax.AppendFormat(".{0}", ReturnType)
            End If
        End If
        If IsArray Then
            syntax.Append("[")
            For i As Integer = 0 To Parameters.Count - 1
                Dim parameter As KeywordToken = Parameters(i)
                If i > 0 Then
                    syntax.Append(",")
                End If
                syntax.Append(parameter.Value)
            Next
            syntax.Append("]")
        ElseIf HasParenthesis Then
            syntax.Append("()")
        Else
            If Value.Length > 0 Then
                syntax.Append(" = ")
                ' Values "true" and "false" are never quoted, even for a "$" variable. Every
                ' other value is quoted only when ReturnType is "$", as in "local s$ = "abc"".
                If Value.Equals("true", StringComparison.OrdinalIgnoreCase) OrElse Value.Equals("false", StringComparison.OrdinalIgnoreCase) Then
                    syntax.AppendFormat("{0}", Value)
                Else
                    If Not ReturnType.Equals("$", StringComparison.CurrentCultureIgnoreCase) Then
                        syntax.AppendFormat("{0}", Value)
                    Else
                        syntax.AppendFormat("""{0}""", Value)
                    End If
                End If
            End If
        End If
        Return syntax.ToString
    End Function

    ''' <summary>
    ''' Shows only the kind label, the icon and the bold name. The icon name comes from looking up
    ''' Image in IconResource.
    ''' </summary>
    Private Function GetTypeToolTip() As String
        Dim syntax As New Text.StringBuilder
        syntax.AppendFormat("<span style=""color: gray;""><i>({0})</i></span> ", CType(TokenType, TokenTypes).ToString.ToLower)
        syntax.AppendFormat("<img src=""resource:{0}"" align=""absbottom""/> ", IconResource.GetName(GetType(IconResource), Image))
        syntax.AppendFormat("<span style=""color: black;""><b>{0}</b></span>", Name)
        Return syntax.ToString
    End Function

    Private Function GetMemberToolTip() As String
        Return GetMemberToolTip(-1)
    End Function

    ''' <summary>
    ''' Public so that a caller can bold the argument at parameterIndex; the private overload passes
    ''' -1, which matches no index. Every optional parameter is counted and the total is shown as
    ''' "(n overload(s))". The parent procedure and name go on a green second line.
    ''' </summary>
    Public Function GetMemberToolTip(ByVal parameterIndex As Integer) As String
        Dim optCount As Integer
        Dim syntax As New Text.StringBuilder
        Select Case OwnerType
            Case OwnerTypes.Language
                syntax.AppendFormat("<span style=""color: gray;""><i>({0})</i></span> ", "language")
            Case OwnerTypes.User
                syntax.AppendFormat("<span style=""color: gray;""><i>({0})</i></span> ", Procedure.ToLower)
        End Select
        syntax.AppendFormat("<img src=""resource:{0}"" align=""absbottom""/> ", IconResource.GetName(GetType(IconResource), Image))
        syntax.AppendFormat("<span style=""color: black;""><b>{0}</b></span>", Name)
        If OwnerType = OwnerTypes.User Or (OwnerType = OwnerTypes.Language AndAlso HasParenthesis) Then
            If ReturnType.Length > 0 Then
                If "%#$".Contains(ReturnType) Then
                    syntax.AppendFormat("{0}", ReturnType)
                Else
                    syntax.AppendFormat(".{0}", ReturnType)
                End If
            End If
        End If
        If HasParenthesis Then
            syntax.Append("(")
        End If
        If Parameters.Count > 0 Then
            For i As Integer = 0 To Parameters.Count - 1
                Dim parameter As KeywordToken = Parameters(i)
                Dim syntaxparam As New Text.StringBuilder
                If i > 0 Then
                    syntax.Append(",")
                End If
                If parameterIndex = i Then
                    syntax.Append("<b>")
                End If
                syntaxparam.AppendFormat("{0}", parameter.Name)
                If parameter.ReturnType.Length > 0 Then
                    If "%#$".Contains(parameter.ReturnType) Then
                        syntaxparam.AppendFormat("{0}", parameter.ReturnType)
                    Else
                        syntaxparam.AppendFormat(".{0}", parameter.ReturnType)
                    End If
                End If
                If parameter.IsOptional Then
                    syntax.AppendFormat("[{0}]", syntaxparam)
                    optCount += 1
                Else
                    syntax.Append(syntaxparam)
                End If
                If parameterIndex = i Then
                    syntax.Append("</b>")
                End If
            Next
        End If
        If HasParenthesis Then
            syntax.Append(")")
        End If
        If optCount > 0 Then
            ' The plural "s" is added only for two or more optional parameters, so one gives "(1
            ' overload)".
            syntax.AppendFormat("<span style=""color: gray;""> <i>({0} overload{1})</i></span>", optCount, IIf(optCount > 1, "s", ""))
        End If
        If Parent IsNot Nothing Then
            syntax.AppendFormat("<br/><span style=""color: green;"">{0} {1}</span>", Parent.Procedure, Parent.Name)
        End If
        Return syntax.ToString
    End Function

    ''' <summary>
    ''' Same layout as the type tooltip, plus the sigil or type and, when a parent is set, the green
    ''' line naming the containing procedure.
    ''' </summary>
    Private Function GetParameterToolTip() As String
        Dim syntax As New Text.StringBuilder
        syntax.AppendFormat("<span style=""color: gray;""><i>({0})</i></span> ", CType(TokenType, TokenTypes).ToString.ToLower)
        syntax.AppendFormat("<img src=""resource:{0}"" align=""absbottom""/> ", IconResource.GetName(GetType(IconResource), Image))
        syntax.AppendFormat("<span style=""color: black;""><b>{0}</b></span>", Name)
        If ReturnType.Length > 0 Then
            If "%#$".Contains(ReturnType) Then
                syntax.AppendFormat("{0}", ReturnType)
            Else
                syntax.AppendFormat(".{0}", ReturnType)
            End If
        End If
        If Parent IsNot Nothing Then
            syntax.AppendFormat("<br/><span style=""color: green;"">{0} {1}</span>", Parent.Procedure, Parent.Name)
        End If
        Return syntax.ToString
    End Function

    ''' <summary>
    ''' Follows GetVariableSyntax for the array, parenthesis and value parts. In the header the
    ''' scope word comes from Procedure, and the name is bolded without the black span used
    ''' elsewhere.
    ''' </summary>
    Private Function GetVariableToolTip() As String
        Dim syntax As New Text.StringBuilder
        syntax.AppendFormat("<span style=""color: gray;""><i>({0})</i></span> ", Procedure.ToLower)
        syntax.AppendFormat("<img src=""resource:{0}"" align=""absbottom""/> ", IconResource.GetName(GetType(IconResource), Image))
        syntax.AppendFormat("<b>{0}</b>", Name)
        If ReturnType.Length > 0 Then
            If "%#$".Contains(ReturnType) Then
                syntax.AppendFormat("{0}", ReturnType)
            Else
                syntax.AppendFormat(".{0}", ReturnType)
            End If
        End If
        If IsArray Then
            syntax.Append("[")
            For i As Integer = 0 To Parameters.Count - 1
                Dim parameter As KeywordToken = Parameters(i)
                If i > 0 Then
                    syntax.Append(",")
                End If
                syntax.Append(parameter.Value)
            Next
            syntax.Append("]")
        ElseIf HasParenthesis Then
            syntax.Append("()")
        Else
            If Value.Length > 0 Then
                syntax.Append(" = ")
                If Value.Equals("true", StringComparison.OrdinalIgnoreCase) OrElse Value.Equals("false", StringComparison.OrdinalIgnoreCase) Then
                    syntax.AppendFormat("{0}", Value)
                Else
                    If Not ReturnType.Equals("$", StringComparison.CurrentCultureIgnoreCase) Then
                        syntax.AppendFormat("{0}", Value)
                    Else
                        syntax.AppendFormat("""{0}""", Value)
                    End If
                End If
            End If
        End If
        If Parent IsNot Nothing Then
            syntax.AppendFormat("<br/><span style=""color: green;"">{0} {1}</span>", Parent.Procedure, Parent.Name)
        End If
        Return syntax.ToString
    End Function

End Class
End Namespace
