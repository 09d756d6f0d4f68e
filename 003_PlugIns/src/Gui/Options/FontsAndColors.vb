' Lets the user edit the font and colour templates kept in FontAndColors.Collection. LoadSettings
' fills the size and template lists. Picking a template (SetTemplate) loads its font and its
' visible style items, and picking an item (SetSelectedDisplayItem) fills the two colour combos.
' Edits in the combos or the colour dialogs are written straight into the selected FontAndColor
' objects, and the preview is then rebuilt. The _updating flag keeps code-driven control changes
' from counting as edits, while SetChanged flags the matching languages of enabled plug-ins for a
' syntax update and sets Changed.
Imports System.Collections.Generic
Imports ProjectStudio.Collections
Imports ProjectStudio.Framework
Imports ActiproSoftware.SyntaxEditor

Namespace Gui.Options
Public Class FontsAndColors
    Inherits ProjectStudio.Gui.Controls.UserOptions
    ''' <summary>
    ''' The current language.
    ''' </summary>
    Private _currentFontAndColor As FontAndColor
    ''' <summary>
    ''' True while code is filling controls; the change handlers and SetChanged check it so
    ''' programmatic selections are not written back or counted as edits.
    ''' </summary>
    Private _updating As Boolean
    ''' <summary>
    ''' Set only by SetChanged, cleared by LoadSettings, and reported through Changed.
    ''' </summary>
    Private _changed As Boolean

    Public Sub New()
        InitializeComponent()
        Me.InitialiseForm()

    End Sub

    Private Sub InitialiseForm()
        ' Child controls that do not set their own font inherit this one through the WinForms
        ' ambient Font property.
        Dim systemFont As Font = ProjectStudio.Framework.Functions.GetSystemFont(False)
        Me.Font = systemFont
    End Sub

    Public Overrides ReadOnly Property Changed() As Boolean
        Get
            Return _changed
        End Get
    End Property
    Public Overrides Sub UpdateSettingsChanges()
        '
        'NOTE: We do not have to update the viewed settings as the viewed settings are the active settings.
        'For this reason the UpdateSettingsChanges() has no code.     This makes the action of applying changes
        'to the settings inpendantly of the applying action of all settings on the options panel.
        '
    End Sub

    Public Overrides Sub WarningMessage()
    End Sub

    Public Overrides ReadOnly Property Id() As String
        Get
            Return "CommonFontsAndColors"
        End Get
    End Property

    Private Sub FontsAndColors_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Enter
    End Sub
    Private Sub FontsAndColors_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Leave
        Me.SaveSettings()
    End Sub

    Public Overrides Sub LoadSettings()
        ' Filling the template list fires selection events that run SetTemplate and
        ' SetSelectedDisplayItem, and those reset _updating themselves, so _changed is cleared
        ' afterwards to discard anything flagged during loading.
        _updating = True
        Me.GetFontInformation()
        _changed = False
        _updating = False

    End Sub

    Private Sub GetFontInformation()
        Dim i As Integer
        Dim ff As FontAndColor

        ''Font Size Collection
        cboFontSize.BeginUpdate()
        cboFontSize.Items.Clear()
        ' Adds 19 integer entries, sizes 6 to 24 inclusive.
        For i = 6 To 24
            cboFontSize.Items.Add(i)
        Next
        cboFontSize.EndUpdate()

        ''Fonts and Colors Collection
        cboTemplateList.BeginUpdate()
        cboTemplateList.Items.Clear()
        ' The list holds template names only; SetTemplate maps the chosen name back to its
        ' FontAndColor by comparing names.
        For Each ff In FontAndColors.Collection
            cboTemplateList.Items.Add(ff.Name)
        Next
        cboTemplateList.EndUpdate()
        If cboTemplateList.Items.Count > 0 Then
            ' When ActiveFontAndColor matches a listed name, selecting it raises
            ' SelectedIndexChanged, which loads that template into the controls.
            cboTemplateList.SelectedItem = FontAndColors.ActiveFontAndColor
        End If
        ' With no templates, the whole editing group is disabled.
        gpbFontsColors.Enabled = cboTemplateList.Items.Count > 0
    End Sub

    Public Overrides Sub SaveSettings()
        Me.SetFontInformation()
    End Sub

    Private Sub SetFontInformation()
    End Sub

    Private Sub cboTemplateList_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboTemplateList.SelectedIndexChanged
        ' SetTemplate reads cboTemplateList.Text, so it runs before the selection is recorded as
        ' the active template.
        Me.SetTemplate()
        FontAndColors.ActiveFontAndColor = cboTemplateList.SelectedItem
    End Sub

    Private Sub lstDisplayItems_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstDisplayItems.SelectedIndexChanged
        Me.SetSelectedDisplayItem()
    End Sub

    Private Sub cboFont_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboFont.SelectedIndexChanged
        ' Only user edits on a loaded template are written back, but the preview is refreshed in
        ' every case.
        If Not _updating AndAlso _currentFontAndColor IsNot Nothing Then
            _currentFontAndColor.FontName = cboFont.Text
            Me.SetChanged()
        End If
        Me.SetFontPreview()
    End Sub

    Private Sub cboFontSize_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboFontSize.SelectedIndexChanged
        If Not _updating AndAlso _currentFontAndColor IsNot Nothing Then
            _currentFontAndColor.FontSize = cboFontSize.Text
            Me.SetChanged()
        End If
        Me.SetFontPreview()
    End Sub

    Private Sub cboForeColor_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboForeColor.SelectedIndexChanged
        If Not _updating AndAlso _currentFontAndColor IsNot Nothing Then
            ' GetColor writes both the fore and back colours from both combos, so either handler
            ' stores the item's full colour pair.
            Me.GetColor()
            Me.SetChanged()
        End If
        Me.SetFontPreview()
    End Sub

    Private Sub cboBackColor_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboBackColor.SelectedIndexChanged
        If Not _updating AndAlso _currentFontAndColor IsNot Nothing Then
            Me.GetColor()
            Me.SetChanged()
        End If
        Me.SetFontPreview()
    End Sub

#Region " Sets the current settings (translators) "
    ''' <summary>
    ''' The first template whose Name equals the combo text (case-sensitive) becomes current; if
    ''' none matches, _currentFontAndColor stays Nothing and the reset and remove buttons are
    ''' disabled.
    ''' </summary>
    Private Sub SetTemplate()

        Dim du As FontAndColor
        Dim itm As FontAndColorStyle

        _currentFontAndColor = Nothing

        For Each du In FontAndColors.Collection
            If (du.Name.Equals(cboTemplateList.Text)) Then
                _currentFontAndColor = du
                ' Suppresses write-back while the font combos are set from the template's stored
                ' values.
                _updating = True
                'Update Fonts & Colors info
                cboFont.Text = du.FontName
                cboFontSize.Text = du.FontSize
                'DisplayItems
                lstDisplayItems.BeginUpdate()
                lstDisplayItems.Items.Clear()
                For Each itm In du.Style
                    ' Hidden styles are not listed, yet they stay in Style and GetColor still
                    ' propagates colours to them.
                    If itm.Visible Then
                        lstDisplayItems.Items.Add(itm.Name)
                    End If
                Next
                If lstDisplayItems.Items.Count > 0 Then
                    ' Selecting the first item raises SelectedIndexChanged, which runs
                    ' SetSelectedDisplayItem to fill the colour combos for it.
                    lstDisplayItems.SelectedIndex = 0
                End If
                lstDisplayItems.EndUpdate()
                _updating = False
                Exit For
            End If
        Next

        ' Reset is offered only for Resetable templates and Remove only for Removable ones, while
        ' Add is always disabled.
        btnUseDefaults.Enabled = _currentFontAndColor IsNot Nothing AndAlso _currentFontAndColor.Resetable
        btnAdd.Enabled = False
        btnRemove.Enabled = _currentFontAndColor IsNot Nothing AndAlso _currentFontAndColor.Removable

    End Sub
    ''' <summary>
    ''' For each colour, works out the value of the list's "Default" entry and the value to select.
    ''' For example, if the item's ForeColorRef names a style whose ForeColor is Black, the Default
    ''' entry is Black, and a Black item selects index 0 ("Default") while a Red item selects "Red".
    ''' Without a reference, the Default entry takes the colour from DefaultStyle.
    ''' </summary>
    Private Sub SetSelectedDisplayItem()
        If _currentFontAndColor IsNot Nothing Then

            Dim currentItem As FontAndColorStyle = _currentFontAndColor.Style.Item(lstDisplayItems.SelectedItem)
            If currentItem IsNot Nothing Then
                Dim defaultItem As FontAndColorStyle = _currentFontAndColor.DefaultStyle.Item(lstDisplayItems.SelectedItem)

                Dim referenceColor As Color = Nothing
                Dim checkColor As Color = Nothing

                'ForeColor
                Dim refrenceItem As FontAndColorStyle

                ' GetColor writes both combos at once, so without this guard, changing the fore
                ' combo while the back combo still shows the previous item would overwrite the new
                ' item's back colour.
                _updating = True
                If currentItem.ForeColorRef IsNot Nothing Then
                    refrenceItem = _currentFontAndColor.Style(currentItem.ForeColorRef)
                    referenceColor = refrenceItem.ForeColor
                    If currentItem.ForeColor.Equals(refrenceItem.ForeColor) Then
                        checkColor = refrenceItem.ForeColor
                    Else
                        checkColor = currentItem.ForeColor
                    End If
                Else
                    referenceColor = defaultItem.ForeColor
                    checkColor = currentItem.ForeColor
                End If

                ' The list is rebuilt before selecting because the Default entry's colour differs
                ' from item to item.
                Me.SetColorComboBoxList(cboForeColor, referenceColor)
                Me.SetColor(cboForeColor, checkColor)
                lblItemForeground.Enabled = currentItem.ForeColorEnabled
                cboForeColor.Enabled = currentItem.ForeColorEnabled
                btnForeColorCustom.Enabled = currentItem.ForeColorEnabled

                'BackColor
                If currentItem.BackColorRef IsNot Nothing Then
                    refrenceItem = _currentFontAndColor.Style(currentItem.BackColorRef)
                    referenceColor = refrenceItem.BackColor
                    If currentItem.BackColor.Equals(refrenceItem.BackColor) Then
                        checkColor = refrenceItem.BackColor
                    Else
                        checkColor = currentItem.BackColor
                    End If
                Else
                    referenceColor = defaultItem.BackColor
                    checkColor = currentItem.BackColor
                End If

                Me.SetColorComboBoxList(cboBackColor, referenceColor)
                Me.SetColor(cboBackColor, checkColor)
                lblItemBackground.Enabled = currentItem.BackColorEnabled
                cboBackColor.Enabled = currentItem.BackColorEnabled
                btnBackColorCustom.Enabled = currentItem.BackColorEnabled

                _updating = False

            End If
        End If
    End Sub

    ''' <summary>
    ''' Fills the list with White as the Default entry colour.
    ''' </summary>
    Private Sub SetColorComboBoxList(ByRef comboBox As ProjectStudio.Gui.Controls.ColorComboBox)
        SetColorComboBoxList(comboBox, Color.White)
    End Sub

    ''' <summary>
    ''' Builds Default at index 0 followed by 16 named colours. Clearing also removes any Custom
    ''' entry, and the selection returns to Default.
    ''' </summary>
    Private Sub SetColorComboBoxList(ByRef comboBox As ProjectStudio.Gui.Controls.ColorComboBox, ByVal defaultColor As Color)

        comboBox.BeginUpdate()
        comboBox.Items.Clear()
        comboBox.Items.Add(New ProjectStudio.Gui.Controls.ColorComboBoxItem("Default", False, defaultColor))
        comboBox.Items.Add(New ProjectStudio.Gui.Controls.ColorComboBoxItem("Black", False, Color.Black))
        comboBox.Items.Add(New ProjectStudio.Gui.Controls.ColorComboBoxItem("White", False, Color.White))
        comboBox.Items.Add(New ProjectStudio.Gui.Controls.ColorComboBoxItem("Maroon", False, Color.Maroon))
        comboBox.Items.Add(New ProjectStudio.Gui.Controls.ColorComboBoxItem("Green", False, Color.Green))
        comboBox.Items.Add(New ProjectStudio.Gui.Controls.ColorComboBoxItem("Olive", False, Color.Olive))
        comboBox.Items.Add(New ProjectStudio.Gui.Controls.ColorComboBoxItem("Navy", False, Color.Navy))
        comboBox.Items.Add(New ProjectStudio.Gui.Controls.ColorComboBoxItem("Purple", False, Color.Purple))
        comboBox.Items.Add(New ProjectStudio.Gui.Controls.ColorComboBoxItem("Teal", False, Color.Teal))
        comboBox.Items.Add(New ProjectStudio.Gui.Controls.ColorComboBoxItem("Silver", False, Color.Silver))
        comboBox.Items.Add(New ProjectStudio.Gui.Controls.ColorComboBoxItem("Gray", False, Color.Gray))
        comboBox.Items.Add(New ProjectStudio.Gui.Controls.ColorComboBoxItem("Red", False, Color.Red))
        comboBox.Items.Add(New ProjectStudio.Gui.Controls.ColorComboBoxItem("Lime", False, Color.Lime))
        comboBox.Items.Add(New ProjectStudio.Gui.Controls.ColorComboBoxItem("Yellow", False, Color.Yellow))
        comboBox.Items.Add(New ProjectStudio.Gui.Controls.ColorComboBoxItem("Blue", False, Color.Blue))
        comboBox.Items.Add(New ProjectStudio.Gui.Controls.ColorComboBoxItem("Magenta", False, Color.Magenta))
        comboBox.Items.Add(New ProjectStudio.Gui.Controls.ColorComboBoxItem("Cyan", False, Color.Cyan))
        comboBox.SelectedIndex = 0
        comboBox.EndUpdate()

    End Sub

    ''' <summary>
    ''' Scans in list order and stops at the first match, so a colour equal to the Default entry
    ''' selects Default rather than a named entry. Color.Equals also compares how a colour was
    ''' created, so an ARGB value equal to a named colour can still end up as Custom.
    ''' </summary>
    Private Sub SetColor(ByRef comboBox As ProjectStudio.Gui.Controls.ColorComboBox, ByVal newColor As Color)

        ''Check if "Custom..." Item is there and substract 1
        Dim itmMax As Integer = comboBox.Items.Count - 1
        If comboBox.Items(itmMax).ToString = "Custom" Then
            itmMax = itmMax - 1
        End If

        Dim itmCBI As ProjectStudio.Gui.Controls.ColorComboBoxItem
        For i As Integer = 0 To itmMax
            itmCBI = comboBox.Items(i)
            If itmCBI.Color.Equals(newColor) Then
                comboBox.SelectedIndex = i
                Exit Sub
            End If
        Next

        ''Not found in Color ComboBox list.    Add Custom ComboBoxItem
        SetCustomColor(comboBox, newColor)

    End Sub

    ''' <summary>
    ''' Keeps at most one Custom entry at the end of the list, reusing it when present and appending
    ''' it otherwise.
    ''' </summary>
    Private Sub SetCustomColor(ByRef comboBox As ProjectStudio.Gui.Controls.ColorComboBox, ByVal customColor As Color)

        Dim itmCBI As ProjectStudio.Gui.Controls.ColorComboBoxItem = comboBox.Items(comboBox.Items.Count - 1)
        If itmCBI.Text = "Custom" Then
            itmCBI.Color = customColor
            ' Already selected, so no change event follows; write and propagate the colour here.
            If comboBox.SelectedIndex = comboBox.Items.Count - 1 AndAlso Not _updating AndAlso _currentFontAndColor IsNot Nothing Then
                Me.GetColor()
            End If
        Else
            comboBox.Items.Add(New ProjectStudio.Gui.Controls.ColorComboBoxItem("Custom", False, customColor))
        End If
        ' If this changes the index, SelectedIndexChanged runs the combo handler, which calls
        ' GetColor when not updating.
        comboBox.SelectedIndex = comboBox.Items.Count - 1
        ' Repaints the combo because the Custom swatch colour may have changed without any change
        ' to the item list.
        comboBox.Invalidate()

    End Sub

    ''' <summary>
    ''' Builds a new HighlightingStyle named "Preview" from the selected item's colours and the
    ''' template's font name and size, then assigns it to the preview control.
    ''' </summary>
    Private Sub SetFontPreview()
        If lstDisplayItems.SelectedItem IsNot Nothing Then
            Dim currentItem As FontAndColorStyle = _currentFontAndColor.Style(lstDisplayItems.SelectedItem.ToString)
            If currentItem Is Nothing Then Exit Sub
            Dim styleCurrent As HighlightingStyle = New HighlightingStyle("Preview", "Preview", currentItem.ForeColor, currentItem.BackColor)

            styleCurrent.FontFamilyName = _currentFontAndColor.FontName
            styleCurrent.FontSize = _currentFontAndColor.FontSize
            If lstDisplayItems.SelectedItem IsNot Nothing Then
                ' The border is drawn in the colour currently shown in the fore combo, with the
                ' item's own border style.
                styleCurrent.BorderColor = cboForeColor.SelectedColor
                styleCurrent.BorderStyle = currentItem.BorderStyle
            End If
            Me.TextStylePreview.HighlightingStyle = styleCurrent
        End If
    End Sub

    ''' <summary>
    ''' Writes the combo colours into the selected style and carries the change to styles that
    ''' reference it. For example, if style B has BackColorRef pointing to A and B.BackColor still
    ''' equals A's, setting A's back colour to Red makes B Red as well; a B already set to another
    ''' colour keeps its colour. Only direct references are followed, so a style that refers to B is
    ''' not updated.
    ''' </summary>
    Private Sub GetColor()

        Dim currentItem As FontAndColorStyle = _currentFontAndColor.Style(lstDisplayItems.SelectedItem.ToString)
        If currentItem IsNot Nothing Then

            Dim checkingItem As FontAndColorStyle
            Dim checkColor As Color

            For Each checkingItem In _currentFontAndColor.Style
                ' The selected style is skipped so it is never compared against itself.
                If Not checkingItem.Key.Equals(currentItem.Key) Then
                    If checkingItem.BackColorRef IsNot Nothing Then
                        Dim refItem As FontAndColorStyle = _currentFontAndColor.Style(checkingItem.BackColorRef)
                        If refItem.Key.Equals(currentItem.Key) Then
                            checkColor = checkingItem.BackColor
                            If checkColor.Equals(refItem.BackColor) Then
                                checkingItem.BackColor = cboBackColor.SelectedColor
                            End If
                        End If
                    End If
                End If
            Next
            ' Assigned only after the loop, because the loop recognises inheriting styles by
            ' comparing them with this item's old colour.
            currentItem.BackColor = cboBackColor.SelectedColor

            For Each checkingItem In _currentFontAndColor.Style
                If Not checkingItem.Key.Equals(currentItem.Key) Then
                    If checkingItem.ForeColorRef IsNot Nothing Then
                        Dim refItem As FontAndColorStyle = _currentFontAndColor.Style(checkingItem.ForeColorRef)
                        If refItem.Key.Equals(currentItem.Key) Then
                            checkColor = checkingItem.ForeColor
                            If checkColor.Equals(refItem.ForeColor) Then
                                checkingItem.ForeColor = cboForeColor.SelectedColor
                            End If
                        End If
                    End If
                End If
            Next
            ' Assigned after the loop for the same reason as the back colour.
            currentItem.ForeColor = cboForeColor.SelectedColor

        End If

    End Sub
#End Region

    ''' <summary>
    ''' Does nothing while updating. Otherwise, every language of an enabled plug-in whose selected
    ''' template name equals the current template (ignoring case) is marked for a syntax update.
    ''' </summary>
    Private Sub SetChanged()
        If _updating = False Then
            For Each loadedPlugIn As PlugIn In ProjectStudio.Framework.PlugIns.Collection
                If loadedPlugIn.Enabled Then
                    For Each lang As Language In loadedPlugIn.Assembly.Languages.Collection
                        If lang.HasFontAndColors AndAlso lang.FontAndColors.SelectedItem.Name.Equals(cboTemplateList.Text, StringComparison.CurrentCultureIgnoreCase) Then
                            lang.SyntaxLanguage.UpdateRequired = True
                        End If
                    Next
                End If
            Next
            _changed = True
        End If
    End Sub

    Private Sub btnUseDefaults_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUseDefaults.Click
        ' The second button (No) is the default, so pressing Enter does not reset the template.
        Dim dr As DialogResult = MessageBox.Show(String.Format(System.Globalization.CultureInfo.CurrentCulture, _
            "Are you sure you want to return the '{0}' settings back to their default values?", Me.cboTemplateList.Text), _
            "Reset Settings", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)
        If dr = Windows.Forms.DialogResult.No Then
            Exit Sub
        End If
        ' Reset, then flag the affected languages, then reload the controls from the reset values
        ' through SetTemplate.
        _currentFontAndColor.ResetToDefault()
        Me.SetChanged()
        Me.SetTemplate()
    End Sub

    ''' <summary>
    ''' The dialog opens at the current fore colour. On OK, SetColor selects a matching entry or the
    ''' Custom entry, and the item's ForeColor is then set from the combo's selection.
    ''' </summary>
    Private Sub btnForeColorCustom_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnForeColorCustom.Click
        Dim cdDC As New System.Windows.Forms.ColorDialog()
        cdDC.AllowFullOpen = True
        cdDC.FullOpen = True
        cdDC.AnyColor = True
        cdDC.Color = cboForeColor.SelectedColor

        Dim dr As DialogResult = cdDC.ShowDialog()

        If dr = DialogResult.OK Then
            Me.SetColor(cboForeColor, cdDC.Color)
            ' Looked up by the selected item name, the same way SetSelectedDisplayItem finds it.
            Dim currentItem As FontAndColorStyle = _currentFontAndColor.Style.Item(lstDisplayItems.SelectedItem)
            currentItem.ForeColor = cboForeColor.SelectedColor
            Me.SetFontPreview()
            Me.SetChanged()
        End If
    End Sub

    ''' <summary>
    ''' Works like the fore colour button but for the back colour, using cboBackColor and BackColor.
    ''' </summary>
    Private Sub btnBackColorCustom_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBackColorCustom.Click
        Dim cdDC As New System.Windows.Forms.ColorDialog()
        cdDC.AllowFullOpen = True
        cdDC.FullOpen = True
        cdDC.AnyColor = True
        cdDC.Color = cboBackColor.SelectedColor

        Dim dr As DialogResult = cdDC.ShowDialog()

        If dr = DialogResult.OK Then
            Me.SetColor(cboBackColor, cdDC.Color)
            Dim currentItem As FontAndColorStyle = _currentFontAndColor.Style.Item(lstDisplayItems.SelectedItem)
            currentItem.BackColor = cboBackColor.SelectedColor
            Me.SetFontPreview()
            Me.SetChanged()
        End If
    End Sub
End Class
End Namespace
