Namespace Gui.Forms
''' <summary>
''' Lists the plug-ins that can be disabled and are visible, and records which ones should start
''' after the next restart.
''' </summary>
Public Class PlugInManager

#Region "Constructors"

#Region "New"

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        InitialiseForm()

    End Sub

#End Region

#End Region

#Region "Private Methods"

#Region "InitialiseForm"

    Private Sub InitialiseForm()

        ''''''''''''''''''''''''''''''''''''''''
        'Set the font for the form
        ''''''''''''''''''''''''''''''''''''''''
        Dim font As Drawing.Font = ProjectStudio.Framework.Functions.GetSystemFont(False)
        ' Child controls without their own font inherit this one, but grid cells keep the font set
        ' in their designer cell style.
        Me.Font = font

        ''''''''''''''''''''''''''''''''''''''''
        'Add in the add ins
        ''''''''''''''''''''''''''''''''''''''''
        SetAddInsList()

    End Sub

#End Region

#Region "SetAddInsList"

    <Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Performance", "CA1817:DoNotCallPropertiesThatCloneValuesInLoops")> _
    Private Sub SetAddInsList()

        Dim plugIn As ProjectStudio.Collections.PlugIn
        Dim str As String
        Dim row As DataGridViewRow

        ''''''''''''''''''''''''''''''''''''''''
        'Clear the list
        ''''''''''''''''''''''''''''''''''''''''
        Me.dgvPlugIns.Rows.Clear()

        ''''''''''''''''''''''''''''''''''''''''
        'Add in the add ins
        ''''''''''''''''''''''''''''''''''''''''
        For j As Integer = 1 To ProjectStudio.Framework.PlugIns.PriorityLevels

            ''''''''''''''''''''''''''''''''''''''''
            'Go through each of the plug ins
            ''''''''''''''''''''''''''''''''''''''''
            For Each plugIn In ProjectStudio.Framework.PlugIns.Collection

                ''''''''''''''''''''''''''''''''''''''''
                'Check the priority and as long as it is visible then add it to the list
                ''''''''''''''''''''''''''''''''''''''''
                If plugIn.Assembly.CanDisable = True AndAlso plugIn.Assembly.Visible = True AndAlso plugIn.Assembly.Priority = j Then

                    ''''''''''''''''''''''''''''''''''''''''
                    'Work out any extra text to go on the label
                    ''''''''''''''''''''''''''''''''''''''''
                    str = ""
                    ' The suffix is worked out once, when the list is built, and does not change
                    ' as boxes are ticked.
                    If plugIn.Enabled = True And plugIn.StatusOnReboot = False Then

                        str = " (will be disabled on restart)"

                    ElseIf plugIn.Enabled = False And plugIn.StatusOnReboot = True Then

                        str = " (will be activated on restart)"

                    End If
                    ' Values follow column order, colName then colStarted. The tick shows
                    ' StatusOnReboot, not Enabled, so a plug-in that is running but set to stop is
                    ' listed unticked as "Name (will be disabled on restart)".
                    row = Me.dgvPlugIns.Rows(Me.dgvPlugIns.Rows.Add((plugIn.Assembly.Name & str), plugIn.StatusOnReboot))
                    row.Tag = plugIn

                End If

            Next

        Next

        ''''''''''''''''''''''''''''''''''''''''
        'If there are any plug ins then select the first in the list
        ''''''''''''''''''''''''''''''''''''''''
        If Me.dgvPlugIns.Rows.Count > 0 Then

            SetDescription(0)

        End If

    End Sub

#End Region

#Region "SetDescription"

    ''' <summary>
    ''' rowIndex must be a valid row index. A row without a plug-in in its Tag clears the
    ''' description.
    ''' </summary>
    Private Sub SetDescription(ByVal rowIndex As Integer)

        Dim row As DataGridViewRow
        Dim str As String
        Dim plugIn As ProjectStudio.Collections.PlugIn

        ''''''''''''''''''''''''''''''''''''''''
        'Get the selected row
        ''''''''''''''''''''''''''''''''''''''''
        row = Me.dgvPlugIns.Rows(rowIndex)

        ''''''''''''''''''''''''''''''''''''''''
        'Make sure that we can get a field with information in it
        ''''''''''''''''''''''''''''''''''''''''
        str = ""
        If Not row Is Nothing AndAlso Not (row.Tag Is Nothing) Then

            ''''''''''''''''''''''''''''''''''''''''
            'Set the field
            ''''''''''''''''''''''''''''''''''''''''
            plugIn = CType(row.Tag, ProjectStudio.Collections.PlugIn)
            str = plugIn.Assembly.Summary & vbCrLf
            str &= plugIn.Assembly.Description & vbCrLf
            str &= "Version " & plugIn.Assembly.Version & vbCrLf

        End If
        Me.lblDescriptionSummary.Text = str

    End Sub

#End Region

#End Region

#Region "Event Handlers"

    Private Sub btnOk_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOk.Click

        Dim plugIn As ProjectStudio.Collections.PlugIn
        Dim row As DataGridViewRow
        Dim isStarted As Boolean
        Dim changesMade As Boolean

        ''''''''''''''''''''''''''''''''''''''''
        'Initialise the flags
        ''''''''''''''''''''''''''''''''''''''''
        changesMade = False

        ''''''''''''''''''''''''''''''''''''''''
        'Go through the rows and set the features if necessary
        ''''''''''''''''''''''''''''''''''''''''
        For i As Integer = 0 To Me.dgvPlugIns.Rows.Count - 1

            ''''''''''''''''''''''''''''''''''''''''
            'Get a reference to the row making sure that it has a plug in attached to it
            ''''''''''''''''''''''''''''''''''''''''
            row = Me.dgvPlugIns.Rows(i)
            ' Every row gets its plug-in in SetAddInsList, and users cannot add rows.
            plugIn = CType(row.Tag, ProjectStudio.Collections.PlugIn)

            ''''''''''''''''''''''''''''''''''''''''
            'Check to see if the tick in the started column is different and if so set it and make a note
            'to re-start the program
            ''''''''''''''''''''''''''''''''''''''''
            isStarted = CBool(row.Cells("colStarted").Value)
            ' Only ticks that differ from StatusOnReboot are written, so ticking a box back to its
            ' first state needs no restart.
            If isStarted <> plugIn.StatusOnReboot Then

                changesMade = True
                plugIn.StatusOnReboot = isStarted

            End If

        Next

        ''''''''''''''''''''''''''''''''''''''''
        'If there have been changes made then show a message
        ''''''''''''''''''''''''''''''''''''''''
        If changesMade = True Then

            ' Shown once, however many plug-ins changed.
            MessageBox.Show("The changes you have made will not take affect until you restart the program.", "Plug-in Manager", MessageBoxButtons.OK, MessageBoxIcon.Information)

        End If

        ''''''''''''''''''''''''''''''''''''''''
        'Close the form
        ''''''''''''''''''''''''''''''''''''''''
        Me.Close()

    End Sub

    ''' <summary>
    ''' Nothing is written here, so every tick change is discarded.
    ''' </summary>
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click

        ''''''''''''''''''''''''''''''''''''''''
        'Close the form
        ''''''''''''''''''''''''''''''''''''''''
        Me.Close()

    End Sub

    Private Sub dgvPlugIns_RowEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvPlugIns.RowEnter

        ''''''''''''''''''''''''''''''''''''''''
        'Set the description of the plug in
        ''''''''''''''''''''''''''''''''''''''''
        SetDescription(e.RowIndex)

    End Sub

#End Region

End Class
End Namespace
