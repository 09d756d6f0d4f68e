' Lets the user choose a solution configuration and edit, per project, the build configuration,
' platform and build flag that go with it. Loading fills the configuration combo and the grid's
' combo columns, then selects the active configuration, which raises SelectedIndexChanged to
' rebuild the grid. Each grid row keeps its ProjectConfiguration in Tag, so cell edits write
' straight back to it and mark the solution unsaved. The _changeItem flag stays False while rows
' are added, so filling the grid is not treated as an edit.
Imports ProjectStudio.Framework
Imports ProjectStudio.Collections
Imports System.Windows.Forms

Namespace Gui.Forms
Public Class ConfigurationManager
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' False only while the grid is being rebuilt, because Rows.Add raises CellValueChanged and
    ''' those events must not write back.
    ''' </summary>
    Private _changeItem As Boolean

#Region " Constructor and form load "
    Sub New()
		MyBase.New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call
        InitialiseForm()
    End Sub

    Private Sub InitialiseForm()
        Dim regularFont As System.Drawing.Font
        regularFont = Functions.GetSystemFont(False)
        Me.Font = regularFont

        cboConfiguration.Items.Clear()
        For Each config As SolutionConfiguration In Manager.Solution.Configurations
            cboConfiguration.Items.Add(config.Name)
        Next config

        colPlatform.Items.Clear()
        ' The platform column offers this single choice.
        colPlatform.Items.Add("x86")

        colConfiguration.Items.Clear()
        For Each config As SolutionConfiguration In Manager.Solution.Configurations
            colConfiguration.Items.Add(config.Name)
        Next

        ' When this matches an entry, the index changes and SelectedIndexChanged fills the grid;
        ' with no match the grid stays empty.
        cboConfiguration.SelectedItem = Manager.Solution.Properties.ActiveConfig

    End Sub
#End Region

#Region " Buttons "
    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub
#End Region

#Region " Select solution configuration "
    Private Sub cboConfiguration_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboConfiguration.SelectedIndexChanged
        dgvConfiguration.Rows.Clear()
        ' Blocks write-back until every row has been added.
        _changeItem = False
        ' When the lookup yields Nothing, no rows are added, but the name is still stored as
        ' active below.
        Dim item As SolutionConfiguration = Manager.Solution.Configurations.Item(cboConfiguration.Text)
        If item IsNot Nothing Then
            For Each projectItem As Project In Manager.Solution.Projects
                For Each config As ProjectConfiguration In projectItem.Configurations
                    ' Names match regardless of case, so "Debug" selects project entries saved as
                    ' "debug".
                    If config.SolutionConfiguration.Equals(item.Name, StringComparison.CurrentCultureIgnoreCase) Then
                        ' Add returns the new row index; values go in column order 0 to 3, which
                        ' CellValueChanged relies on.
                        Dim row As DataGridViewRow = dgvConfiguration.Rows(dgvConfiguration.Rows.Add(projectItem.Properties.Name, config.BuildConfiguration, config.Platform, config.Build))
                        ' Keeps the live object so edits change it directly, with no lookup.
                        row.Tag = config
                        row.Selected = False
                    End If
                Next config
            Next projectItem
        End If
        _changeItem = True
        ' Picking a configuration also makes it the solution's active one, so the property grid is
        ' redrawn to show it.
        Manager.Solution.Properties.ActiveConfig = cboConfiguration.Text
        DockableWindows.Properties.PropertyGrid.Refresh()
    End Sub

#End Region

#Region " Change project configuration "
    Private Sub dgvConfiguration_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvConfiguration.CellValueChanged
        ' Ignores the events raised while rows are filled.
        If _changeItem Then
            Dim row As DataGridViewRow = dgvConfiguration.Rows(e.RowIndex)
            If row IsNot Nothing Then
                Dim config As ProjectConfiguration = CType(row.Tag, ProjectConfiguration)

                ' Indexes follow the value order given to Rows.Add. Column 0 shows the project
                ' name and is left unchanged.
                Select Case e.ColumnIndex
                    Case 0
                        Return      ' Not editable
                    Case 1 : config.BuildConfiguration = CStr(row.Cells(e.ColumnIndex).Value)
                    Case 2 : config.Platform = CStr(row.Cells(e.ColumnIndex).Value)
                    Case 3 : config.Build = CBool(row.Cells(e.ColumnIndex).Value)
                End Select

                ' Runs after each accepted edit.
                Manager.Solution.Saved = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' Shows the dropdown button only on the current row.
    ''' </summary>
    Private Sub dgvConfiguration_RowEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvConfiguration.RowEnter
        For Each column As DataGridViewColumn In dgvConfiguration.Columns
            If TypeOf column Is DataGridViewComboBoxColumn Then
                Dim cell As DataGridViewComboBoxCell = CType(dgvConfiguration.Rows(e.RowIndex).Cells(column.Index), DataGridViewComboBoxCell)
                cell.DisplayStyle = DataGridViewComboBoxDisplayStyle.DropDownButton
            End If
        Next
    End Sub

    Private Sub dgvConfiguration_RowLeave(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvConfiguration.RowLeave
        For Each column As DataGridViewColumn In dgvConfiguration.Columns
            If TypeOf column Is DataGridViewComboBoxColumn Then
                Dim cell As DataGridViewComboBoxCell = CType(dgvConfiguration.Rows(e.RowIndex).Cells(column.Index), DataGridViewComboBoxCell)
                ' Makes combo cells in rows that are not current look like plain text.
                cell.DisplayStyle = DataGridViewComboBoxDisplayStyle.Nothing
            End If
        Next
    End Sub

#End Region

End Class
End Namespace
