' Manages the editor's font and color templates. InitialiseDefaultTemplate parses the embedded
' default XML resource into FontAndColor objects in the shared collection. Initialise then gives
' the first template to every enabled plug-in language that has font and color settings, and
' records its name as the active one. Each template keeps two style lists: DefaultStyle holds the
' styles as parsed, and Style is the working set. SyncReferenceColors copies colors along the
' ...Ref keys inside one template, and InjectColors turns a template's highlighting styles into
' SyntaxEditor HighlightingStyle objects on a SyntaxLanguage.
Imports System.Xml
Imports ActiproSoftware.SyntaxEditor
Imports ProjectStudio.Collections

Namespace Framework

    ''' <summary>
    ''' Holds shared members only; the private constructor prevents instances.
    ''' </summary>
    Public NotInheritable Class FontAndColors

        ''' <summary>
        ''' Name of the template in use; Initialise sets it to the first template's name, and
        ''' otherwise it changes only through ActiveFontAndColor.
        ''' </summary>
        Private Shared _activeFontAndColor As String
        Private Shared _collection As New FontAndColorCollection()

        Private Sub New()
        End Sub

        ''' <summary>
        ''' Works only if the resource yields at least one template, because both the language
        ''' assignment and the active name read _collection(0), the first template parsed. Only
        ''' plug-ins already in PlugIns.Collection at this point receive a template.
        ''' </summary>
        Public Shared Sub Initialise()
            ' initialise default template
            InitialiseDefaultTemplate()
            ' set font and color selected item
            For Each plugInItem As PlugIn In PlugIns.Collection
                ' Disabled plug-ins are skipped and get no template here.
                If plugInItem.Enabled Then
                    For Each languageItem As Collections.Language In plugInItem.Assembly.Languages.Collection
                        If languageItem.HasFontAndColors Then
                            languageItem.FontAndColors.SelectedItem = _collection(0)
                        End If
                    Next
                End If
            Next
            ' set active font and color
            _activeFontAndColor = _collection(0).Name
        End Sub

        ''' <summary>
        ''' Builds one FontAndColor for each FontAndColor element under a FontAndColors element and
        ''' appends it to _collection in document order. If there is no FontAndColors element, the
        ''' collection is left unchanged.
        ''' </summary>
        Private Shared Sub InitialiseDefaultTemplate()
            ' create xml document from resource
            Dim document As New XmlDocument()
            document.LoadXml(My.Resources.FontAndColors.FontAndColors_Default)

            ' get font and colors node
            Dim fontsAndColors As XmlNodeList = document.SelectNodes("//FontAndColors")

            ' check if node was found
            If fontsAndColors.Count = 0 Then
                ' node not found
                Exit Sub
            End If

            ' get child nodes
            Dim nodes As XmlNodeList = document.SelectNodes("//FontAndColors/FontAndColor")

            ' get all fonts and colors
            If nodes.Count > 0 Then
                ' Each element needs a Name attribute. Its child elements are read in order, and
                ' element names not matched below are ignored.
                For Each node As XmlNode In nodes
                    ' create font and color object
                    Dim fontAndColorItem As New FontAndColor(node.Attributes("Name").Value, False)

                    ' node variables
                    Dim nodeCurrent As XmlNode
                    Dim attributeCurrent As XmlAttribute

                    ' get all child nodes
                    nodeCurrent = node.FirstChild
                    Do While Not nodeCurrent Is Nothing
                        ' Names are upper-cased with the invariant culture, so the XML may use any
                        ' casing and the match does not depend on the user's locale.
                        Select Case nodeCurrent.Name.ToUpper(System.Globalization.CultureInfo.InvariantCulture)

                            Case "FONT"
                                ' get all attributes
                                For Each attributeCurrent In nodeCurrent.Attributes
                                    Select Case attributeCurrent.Name.ToUpper(System.Globalization.CultureInfo.InvariantCulture)
                                        Case "NAME"
                                            fontAndColorItem.FontName = attributeCurrent.Value
                                        Case "SIZE"
                                            ' The attribute text is assigned directly and relies
                                            ' on VB's implicit conversion to the property's type.
                                            ' The same holds for the ENABLED and VISIBLE flags
                                            ' below, which need Boolean text such as True.
                                            fontAndColorItem.FontSize = attributeCurrent.Value
                                        Case "BOLD"
                                            ' (not used yet)
                                    End Select
                                Next

                            Case "RENDERER"
                                ' create new renderer style
                                Dim style As New FontAndColorStyle(FontAndColorStyle.StyleTypes.Renderer)
                                ' get all attributes
                                For Each attributeCurrent In nodeCurrent.Attributes
                                    Select Case attributeCurrent.Name.ToUpper(System.Globalization.CultureInfo.InvariantCulture)
                                        Case "KEY"
                                            style.Key = attributeCurrent.Value
                                        Case "NAME"
                                            style.Name = attributeCurrent.Value
                                        Case "BACKCOLOR"
                                            style.BackColor = Functions.GetColor(attributeCurrent.Value)
                                        Case "BACKCOLORREF"
                                            style.BackColorRef = attributeCurrent.Value
                                            ' The reference is looked up in DefaultStyle, which
                                            ' holds only styles from earlier elements, so a style
                                            ' can borrow a color only from one defined above it in
                                            ' the XML. An unknown key leaves the color unchanged.
                                            ' Attribute order also matters: a BACKCOLOR that comes
                                            ' after BACKCOLORREF overwrites the borrowed color.
                                            Dim rendererStyle As FontAndColorStyle = fontAndColorItem.DefaultStyle(style.BackColorRef)
                                            If Not rendererStyle Is Nothing Then
                                                style.BackColor = rendererStyle.BackColor
                                            End If
                                        Case "BACKCOLORENABLED"
                                            style.BackColorEnabled = attributeCurrent.Value
                                        Case "FORECOLOR"
                                            style.ForeColor = Functions.GetColor(attributeCurrent.Value)
                                        Case "FORECOLORREF"
                                            style.ForeColorRef = attributeCurrent.Value
                                            Dim rendererStyle As FontAndColorStyle = fontAndColorItem.DefaultStyle(style.ForeColorRef)
                                            If Not rendererStyle Is Nothing Then
                                                style.ForeColor = rendererStyle.ForeColor
                                            End If
                                        Case "FORECOLORENABLED"
                                            style.ForeColorEnabled = attributeCurrent.Value
                                        Case "VISIBLE"
                                            style.Visible = attributeCurrent.Value
                                        Case "BORDERSTYLE"
                                            ' Enum.Parse is case-sensitive here and throws for any
                                            ' name that is not a HighlightingStyleLineStyle
                                            ' member, which stops the whole load.
                                            style.BorderStyle = CType([Enum].Parse(GetType(HighlightingStyleLineStyle), attributeCurrent.Value), HighlightingStyleLineStyle)
                                    End Select
                                Next
                                ' add to fontAndColor
                                fontAndColorItem.DefaultStyle.Add(style.Clone)
                                fontAndColorItem.Style.Add(style)

                            ' Parsed the same way as RENDERER; only the style type differs, and
                            ' InjectColors uses only this type.
                            Case "HIGHLIGHTING"
                                ' create new highlighting style
                                Dim style As New FontAndColorStyle(FontAndColorStyle.StyleTypes.Highlighting)
                                ' get all attributes
                                For Each attributeCurrent In nodeCurrent.Attributes
                                    Select Case attributeCurrent.Name.ToUpper(System.Globalization.CultureInfo.InvariantCulture)
                                        Case "KEY"
                                            style.Key = attributeCurrent.Value
                                        Case "NAME"
                                            style.Name = attributeCurrent.Value
                                        Case "BACKCOLOR"
                                            style.BackColor = Functions.GetColor(attributeCurrent.Value)
                                        Case "BACKCOLORREF"
                                            style.BackColorRef = attributeCurrent.Value
                                            ' As with renderer styles, the key may name any
                                            ' earlier renderer or highlighting style, since both
                                            ' kinds go into DefaultStyle.
                                            Dim highlightingStyle As FontAndColorStyle = fontAndColorItem.DefaultStyle(style.BackColorRef)
                                            If Not highlightingStyle Is Nothing Then
                                                style.BackColor = highlightingStyle.BackColor
                                            End If
                                        Case "BACKCOLORENABLED"
                                            style.BackColorEnabled = attributeCurrent.Value
                                        Case "FORECOLOR"
                                            style.ForeColor = Functions.GetColor(attributeCurrent.Value)
                                        Case "FORECOLORREF"
                                            style.ForeColorRef = attributeCurrent.Value
                                            Dim highlightingStyle As FontAndColorStyle = fontAndColorItem.DefaultStyle(style.ForeColorRef)
                                            If Not highlightingStyle Is Nothing Then
                                                style.ForeColor = highlightingStyle.ForeColor
                                            End If
                                        Case "FORECOLORENABLED"
                                            style.ForeColorEnabled = attributeCurrent.Value
                                        Case "VISIBLE"
                                            style.Visible = attributeCurrent.Value
                                        Case "BORDERSTYLE"
                                            style.BorderStyle = CType([Enum].Parse(GetType(HighlightingStyleLineStyle), attributeCurrent.Value), HighlightingStyleLineStyle)
                                    End Select
                                Next
                                ' add to fontAndColor
                                fontAndColorItem.DefaultStyle.Add(style.Clone)
                                fontAndColorItem.Style.Add(style)
                        End Select
                        ' Walking siblings also visits non-element nodes such as comments; their
                        ' names such as "#comment" match no case and are skipped.
                        nodeCurrent = nodeCurrent.NextSibling
                    Loop
                    ' add font and color to collection
                    _collection.Add(fontAndColorItem)
                Next
            End If
        End Sub

        ''' <summary>
        ''' For every style that references another style in the same template, copies the current
        ''' color of the referenced style, for example after the user has edited it. Styles are
        ''' handled in collection order. In a chain where A refers to B and B refers to C, with B
        ''' listed after A, A gets B's color from before B was updated; a second call settles it.
        ''' </summary>
        Public Shared Sub SyncReferenceColors(ByVal fontAndColor As FontAndColor)
            For Each style As FontAndColorStyle In fontAndColor.Style
                If Not style.BackColorRef Is Nothing Then
                    Dim refStyle As FontAndColorStyle = fontAndColor.Style(style.BackColorRef)
                    style.BackColor = refStyle.BackColor
                End If
                If Not style.ForeColorRef Is Nothing Then
                    Dim refStyle As FontAndColorStyle = fontAndColor.Style(style.ForeColorRef)
                    style.ForeColor = refStyle.ForeColor
                End If
            Next
        End Sub

        Public Shared ReadOnly Property Collection() As FontAndColorCollection
            Get
                Return _collection
            End Get
        End Property

        ''' <summary>
        ''' A plain name string; setting it does not check that a template with that name exists in
        ''' Collection.
        ''' </summary>
        Public Shared Property ActiveFontAndColor() As String
            Get
                Return _activeFontAndColor
            End Get
            Set(ByVal value As String)
                _activeFontAndColor = value
            End Set
        End Property

        ''' <summary>
        ''' Adds the template's highlighting styles to the language as new HighlightingStyle
        ''' objects; renderer styles are skipped.
        ''' </summary>
        Public Shared Sub InjectColors(ByVal syntaxLanguage As SyntaxLanguage, ByVal fontAndColor As FontAndColor)
            ' The language stays in its updating state while the styles are added and is switched
            ' back after the loop.
            syntaxLanguage.IsUpdating = True
            For Each style As FontAndColorStyle In fontAndColor.Style
                If style.StyleType = FontAndColorStyle.StyleTypes.Highlighting Then
                    ' determine foreground color
                    Dim foreColor As Color = style.ForeColor
                    ' PlainTextStyle never takes part in reference lookup, whatever its
                    ' ForeColorRef holds.
                    If Not (style.ForeColorRef Is Nothing) AndAlso Not style.Key.Equals("PlainTextStyle") Then
                        ' use forecolor reference
                        Dim refStyle As FontAndColorStyle = fontAndColor.Style(style.ForeColorRef)
                        If foreColor.Equals(refStyle.ForeColor) Then
                            foreColor = refStyle.ForeColor
                        End If
                    End If
                    ' determine background color
                    Dim backColor As Color = style.BackColor
                    ' The same exclusion applies to the background reference.
                    If Not (style.BackColorRef Is Nothing) AndAlso Not style.Key.Equals("PlainTextStyle") Then
                        ' use backcolor reference
                        Dim refStyle As FontAndColorStyle = fontAndColor.Style(style.BackColorRef)
                        If backColor.Equals(refStyle.BackColor) Then
                            backColor = refStyle.BackColor
                        End If
                    End If
                    ' create highlighting style to inject
                    Dim injectStyle As New HighlightingStyle(style.Key, style.Name, foreColor, backColor)
                    ' The border is drawn in the text color, with the line style parsed from the
                    ' BORDERSTYLE attribute.
                    injectStyle.BorderColor = foreColor
                    injectStyle.BorderStyle = style.BorderStyle
                    ' add rule to language
                    syntaxLanguage.HighlightingStyles.Add(injectStyle)
                End If
            Next
            syntaxLanguage.IsUpdating = False
        End Sub

    End Class

End Namespace
