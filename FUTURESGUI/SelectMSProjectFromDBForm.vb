''' <summary>
''' Shows the rows of a caller-supplied project DataTable in a grid and closes with OK or Cancel as
''' the DialogResult. The constructor stores the table, and the Load handler copies each row's ID,
''' name, last-saved value and author into dgvProjectsTable. If the table has no rows, Load shows a
''' message and closes instead. The OK button is enabled only while the grid has a valid current
''' cell.
''' </summary>
Public Class SelectMSProjectFromDBForm

    Private m_ProjectDataTable As DataTable

    Public Sub New(ByRef ProjectDataTable As DataTable)

        ' The table is stored before InitializeComponent so it is already set when the Load
        ' handler later reads it.
        m_ProjectDataTable = ProjectDataTable

        ' This call is required by the designer.
        InitializeComponent()
        FormTools.ApplyOSFont(Me)
        FUTURES.GUI.frmMainV2.Instance.SetHelpTopicID(Me, 1047)

        ' Add any initialization after the InitializeComponent() call.
        ' Apply formatting to column(s)
        clmModifiedDate.DefaultCellStyle.Format = Core.FUTUREApplication.Instance.StoredDateFormat

    End Sub

    Private Sub OK_Button_Click(sender As Object, e As EventArgs) Handles OK_Button.Click
        Try
            Me.DialogResult = DialogResult.OK
            Me.Close()
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    Private Sub Cancel_Button_Click(sender As Object, e As EventArgs) Handles Cancel_Button.Click
        Try
            Me.DialogResult = DialogResult.Cancel
            Me.Close()
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub


    Private Sub dgvProjectsTable_SelectionChanged(sender As Object, e As EventArgs) Handles dgvProjectsTable.SelectionChanged
        Try
            Dim lDataGrid = CType(sender, DataGridView)

            ' Disable OK when no row is selected
            If lDataGrid.CurrentCell Is Nothing OrElse lDataGrid.CurrentCell.RowIndex < 0 OrElse lDataGrid.CurrentCell.ColumnIndex < 0 Then
                Me.OK_Button.Enabled = False
            Else
                Me.OK_Button.Enabled = True
            End If

        Catch ex As Exception
            ErrorsFromGUI(False, ex, "", Nothing)
        End Try
    End Sub

    Private Sub SelectProjectFileForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            Dim lID As String
            Dim lName As String
            Dim lLastModified As Object
            Dim lAuthor As Object
            ' The reader is used only for its HasRows check; the grid rows are read straight from
            ' m_ProjectDataTable.Rows.
            Dim lDataReader = m_ProjectDataTable.CreateDataReader

            ' With an empty table, the form closes before any grid rows are added.
            If lDataReader.HasRows = False Then
                EvvezoTaskDialog.EvvezoMsgBox("No projects found.", MsgBoxStyle.ApplicationModal, "Evvezo FUTURES")
                Me.Close()
                lDataReader.Close()
                Exit Sub
            End If

            ' Loops to retrieve information from all available projects within the database.
            For Each lRow As DataRow In m_ProjectDataTable.Rows
                lID = lRow.Item("PROJ_ID")
                lName = lRow.Item("PROJ_NAME")
                ' The last-saved value is kept as Object so the date column's format, set from
                ' StoredDateFormat in the constructor, applies to it.
                lLastModified = lRow.Item("PROJ_LAST_SAVED")
                lAuthor = lRow.Item("PROJ_PROP_AUTHOR")

                dgvProjectsTable.Rows.Add(lID, lName, lLastModified, lAuthor)
            Next

            lDataReader.Close()
            Exit Sub

        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub
End Class
