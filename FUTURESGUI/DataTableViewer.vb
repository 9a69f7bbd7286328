' Shows a DataTable in a read-only-style grid dialog that the user closes with OK or Cancel. One
' constructor shows a single table with the table selector disabled; the other fills the selector
' with every table of a DataSet and shows the first. Each shown table goes through UpdateDisplay,
' which binds the grid, copies column names into headers and formats date columns. Handler
' exceptions go to ErrorsFromGUI.
Imports FUTURES.Core

Public Class DataTableViewer

    Private Sub OK_Button_Click(sender As Object, e As EventArgs) Handles OK_Button.Click
        Try
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
            Me.Close()
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    Private Sub Cancel_Button_Click(sender As Object, e As EventArgs) Handles Cancel_Button.Click
        Try
            Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
            Me.Close()
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    Public Sub New(ByVal sourceDataTable As DataTable)
        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        ApplyOSFont(Me)

        ' Header text and date formats are set only after DataSource is assigned, because the grid
        ' columns come from that binding.
        UpdateDisplay(sourceDataTable)
        Me.DataTableComboBox.Enabled = False
    End Sub

    Public Sub New(ByVal sourceDataSet As DataSet)
        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        ApplyOSFont(Me)

        Me.DataTableComboBox.Enabled = True

        Me.DataTableComboBox.Items.Clear()
        ' The items are the DataTable objects themselves, and DisplayMember makes the list show
        ' each one's TableName.
        Me.DataTableComboBox.DisplayMember = "TableName"
        For Each Datatbl As DataTable In sourceDataSet.Tables
            Me.DataTableComboBox.Items.Add(Datatbl)
        Next
        ' Setting index 0 raises SelectedIndexChanged, which displays the first table; an empty
        ' DataSet leaves no selection and an unbound grid.
        If (Me.DataTableComboBox.Items.Count > 0) Then
            Me.DataTableComboBox.SelectedIndex = 0
        End If
    End Sub

    Private Sub UpdateDisplay(ByVal dataTableToDisplay As DataTable)

        If Not dataTableToDisplay Is Nothing Then
            Me.dgvData.DataSource = dataTableToDisplay
        End If

        Dim c As Integer

        ' Columns are matched by position, so table column 2 sets grid column 2's header.
        For c = 0 To dataTableToDisplay.Columns.Count - 1

            Me.dgvData.Columns(c).HeaderText = dataTableToDisplay.Columns(c).ColumnName
            If Me.dgvData.Columns(c).ValueType Is GetType(DateTime) Then
                Me.dgvData.Columns(c).DefaultCellStyle.Format = FUTURES.Core.FUTUREApplication.Instance.StoredDateAndTimeFormat
            End If
        Next


        Me.Text = "Data Viewer - " & dataTableToDisplay.TableName
    End Sub

    Private Sub CopyToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CopyToolStripMenuItem.Click
        Try
            Me.dgvData.CopySelectedCellsToClipboard()
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    Private Sub DataTableViewer_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        Try
            ' Sizing runs only on Shown, so a table picked later from the selector is not resized
            ' again.
            Me.dgvData.AutoResizeColumns()
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    Private Sub DataTableComboBox_SelectedIndexChanged(sender As Object, e As EventArgs) Handles DataTableComboBox.SelectedIndexChanged
        Try
            UpdateDisplay(CType(Me.DataTableComboBox.SelectedItem, DataTable))
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub
End Class
