' Lets the user import a production table from an Excel workbook, building on the shared
' LoadProductionTable form. The file path can be chosen by browsing or by typing it. Typed paths
' are checked on validation, and SetNewXLFile runs when the path changes. SetNewXLFile keeps the
' processed path in the text box Tag and may prefill the run name. On import, ValidateEntries
' checks the file and range, then ReadDataIntoDataTable reads the range through XlsIO. The
' cumulative-vs-rate radio buttons choose both the grid headers shown and whether the raw table is
' rebuilt before the standard column names and date conversion are applied.
Imports FUTURES.Core
Imports Syncfusion.XlsIO

Friend Class LoadProductionTableFromExcel
    Inherits LoadProductionTable

    Private Sub ExcelFileBrowseButton_Click(sender As Object, e As EventArgs) Handles ExcelFileBrowseButton.Click
        Dim OrgCursor As Cursor
        Try
            ' The wait cursor is set before the dialog opens, and the Finally block restores the
            ' default cursor even when the user cancels or an error is reported.
            OrgCursor = Cursors.WaitCursor
            SetMicePointers(OrgCursor)

            Dim NewFileDialog As New FutureOpenFileDialog("ExcelDirectory")

            With NewFileDialog.OFD
                .Title = "Select Excel File To Import"
                .CheckFileExists = True
                If .ShowDialog(frmMainV2.Instance) = Windows.Forms.DialogResult.OK Then
                    If My.Computer.FileSystem.FileExists(.FileName) Then
                        ExcelFileTextBox.Text = .FileName
                        ' SetNewXLFile is called here because setting Text in code does not raise
                        ' the Validating/Validated events that handle typed paths.
                        SetNewXLFile()
                    End If
                End If
            End With
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        Finally
            OrgCursor = System.Windows.Forms.Cursors.Default
            SetMicePointers(OrgCursor)
        End Try
    End Sub

    ' ==================================================================================================================================================
    '' <summary>ExcelFileTextBox.Validating</summary>
    ' ==================================================================================================================================================
    Private Sub ExcelFileTextBox_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles ExcelFileTextBox.Validating
        Try
            Dim ThisTextBox As TextBox = CType(sender, TextBox)
            ' An empty box is accepted so the user can clear the field; a path to a missing file
            ' sets e.Cancel, which keeps focus in the box until it is corrected.
            If ThisTextBox.Text = "" OrElse My.Computer.FileSystem.FileExists(ThisTextBox.Text) Then
                ErrorProvider1.SetError(ThisTextBox, "")
            Else
                e.Cancel = True
                ThisTextBox.SelectAll()
                ErrorProvider1.SetError(ThisTextBox, "File Not Found")
            End If
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    Private Sub ExcelFileTextBox_Validated(sender As Object, e As System.EventArgs) Handles ExcelFileTextBox.Validated
        Dim LastCursor As Cursor
        Try
            LastCursor = Cursors.WaitCursor
            SetMicePointers(LastCursor)
            ' Tag holds the last path handled by SetNewXLFile, so leaving the box with unchanged
            ' text skips the work; CStr(Nothing) is "", so an empty box that was never set is also
            ' skipped.
            If Not ExcelFileTextBox.Text.Equals(CStr(ExcelFileTextBox.Tag)) Then SetNewXLFile()
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        Finally
            LastCursor = System.Windows.Forms.Cursors.Default
            SetMicePointers(LastCursor)
        End Try
    End Sub


    Private Sub SetNewXLFile()
        Dim NewFile As String = ExcelFileTextBox.Text

        ToolStripStatusLabel1.Text = "Preparing Excel File..."
        ' Refresh paints the status label before the synchronous work below, since no message loop
        ' runs until the method returns.
        Me.Refresh()

        ' ============================================================
        '' Only set the run name if currently blank.
        ' ============================================================

        If Len(NewFile) > 0 AndAlso Len(RunNameTextBox.Text) = 0 AndAlso Len(DatabaseTextBox.Text) > 0 Then

            ' The run name is built from the database's recent save folder when one is found,
            ' otherwise from the file name alone; e.g. folder LongName "Field\Cases" and file
            ' "C:\data\WellA.xlsx" give "Field\Cases\WellA", or just "WellA" with no folder.
            Dim DB As FUTUREDatabase = FUTUREApplication.Instance.FutureDatabaseFromAddress(DatabaseTextBox.Text)
            Dim CaseFolder As DatabaseFolder = Nothing
            If Not DB Is Nothing Then CaseFolder = DB.DatabaseFolderFromId(DB.RecentFolderID(FUTUREDatabase.RecentFolderTypes.SaveSpectre))
            If Not CaseFolder Is Nothing Then
                RunNameTextBox.Text = CaseFolder.LongName & "\" & System.IO.Path.GetFileNameWithoutExtension(NewFile)
            Else
                RunNameTextBox.Text = System.IO.Path.GetFileNameWithoutExtension(NewFile)
            End If

            ' The enabling check runs only in this branch, where the run name has just changed.
            DetermineIfSpectreExistsAndSetEnablingAccordingly()

        End If

        ' Tag is updated whether or not the run name was prefilled, so the Validated handler
        ' compares later edits against this path.
        ExcelFileTextBox.Tag = ExcelFileTextBox.Text

        ToolStripStatusLabel1.Text = "Ready"
        Me.Refresh()
    End Sub

    ''' <summary>
    ''' Gives the base form the path typed or browsed in this form as its source file.
    ''' </summary>
    Protected Overrides ReadOnly Property sourceFileName() As String
        Get
            Return ExcelFileTextBox.Text
        End Get
    End Property

    Private Sub SelectRangeButton_Click(sender As Object, e As EventArgs) Handles SelectRangeButton.Click
        Try
            If Len(ExcelFileTextBox.Text) > 0 Then
                ' The current file and range text are both passed to the selection dialog.
                ExcelUtilities.ShowSelectRangeDialog(ExcelFileTextBox.Text, ExcelRangeTextBox.Text)
            Else
                EvvezoTaskDialog.EvvezoMessageBox.Show("Please specify an Excel File.")
            End If
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' The base checks run first; each failure throws an ApplicationException whose message is
    ''' meant for the user, checked in order: no file, no range, file not found.
    ''' </summary>
    Protected Overrides Sub ValidateEntries()
        MyBase.ValidateEntries()

        If Len(ExcelFileTextBox.Text) = 0 Then Throw New ApplicationException("Please specify the excel file to import from.")
        If Len(ExcelRangeTextBox.Text) = 0 Then Throw New ApplicationException("Please specify the excel range to import from.")
        If Not My.Computer.FileSystem.FileExists(ExcelFileTextBox.Text) Then Throw New ApplicationException("Error encountered while accessing '" & ExcelFileTextBox.Text & "'.")
    End Sub

    Protected Overrides Function ReadDataIntoDataTable() As DataTable

        'Load the Production Table from Excel and get a datatable with the source data
        Dim ExportToDataOptions As ExcelExportDataTableOptions = ExcelExportDataTableOptions.ComputedFormulaValues Or ExcelExportDataTableOptions.PreserveOleDate

        Dim sourceDataTable As DataTable

        ' ComputedFormulaValues returns cell results rather than formulas, and PreserveOleDate
        ' keeps dates as OLE numbers, which are converted to dates once the columns are named.
        sourceDataTable = ExcelUtilities.GetDataTableFromXLSIORange(ExcelFileTextBox.Text, ExcelRangeTextBox.Text, ExportToDataOptions)
        ' For the cumulative layouts the raw table is replaced by one the utilities build using
        ' the active model's start date, or the first of the current month.
        If GasCumVsRateRadioButton.Checked Then sourceDataTable = LoadProductionDataUtilities.CreateDataTableFromGasCumRateTable(sourceDataTable, GetStartDate)
        If OilCumVsRateRadioButton.Checked Then sourceDataTable = LoadProductionDataUtilities.CreateDataTableFromOilCumRateTable(sourceDataTable, GetStartDate)

        ' The row check follows any conversion, so an empty converted table is rejected too.
        If sourceDataTable.Rows.Count = 0 Then Throw New ApplicationException("The specified range did not contain any rows.")


        ''Assign the global column names
        LoadProductionDataUtilities.AssignColumnNames(sourceDataTable)
        ' Runs after AssignColumnNames because it locates the date column by the name DatePoint.
        sourceDataTable.ConvertColumnOADateToDate("DatePoint")

        '' if the process got this far then set the variable to indicate that datasourceTable is valid
        dataLoadSuccessful = True

        Return sourceDataTable


    End Function

    ''' <summary>
    ''' Returns the active model's start date, otherwise day 1 of the current month; e.g. run on the
    ''' 17th, it gives the 1st of that month.
    ''' </summary>
    Private Shared Function GetStartDate() As Date
        If frmMainV2.Instance.GetActiveModel(True) IsNot Nothing Then
            Return frmMainV2.Instance.GetActiveModel(True).StartDate
        Else
            Return New DateTime(Date.Today.Year, Date.Today.Month, 1)
        End If
    End Function

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        FormTools.ApplyOSFont(Me)

        ' Add any initialization after the InitializeComponent() call.
        If Not DesignMode Then
            ' These setup steps are skipped in the designer, where the handler and data source
            ' type are not needed.
            SetDataSourceType(DataSourceTypes.ExcelFile)
            AddHandler ExcelFileTextBox.KeyDown, AddressOf RevertToPreviousEntry
            dgvColumnHeaders.ClearSelection()
        End If

    End Sub
    ' ==================================================================================================================================================
    '' <summary>SetFormLabelsForTypeOfData_FormSpecific</summary>
    ' ==================================================================================================================================================
    Protected Overrides Sub SetFormLabelsForTypeOfData_FormSpecific()

        ' True only for the dated profile layout, which uses all eleven grid columns; both
        ' cumulative layouts use the first five, so Columns 6 to 11 are hidden for them.
        Dim DefaultProfileLoading As Boolean
        If OilCumVsRateRadioButton.Checked Then
            Column1.HeaderText = "Name"
            Column2.HeaderText = "Cumulative Oil"
            Column3.HeaderText = "Oil Rate"
            Column4.HeaderText = "GOR"
            Column5.HeaderText = "Water-cut"
            DefaultProfileLoading = False
        ElseIf GasCumVsRateRadioButton.Checked Then
            Column1.HeaderText = "Name"
            Column2.HeaderText = "Cumulative Prod Gas"
            Column3.HeaderText = "Prod Gas Rate"
            Column4.HeaderText = "CGR"
            Column5.HeaderText = "WGR"
            DefaultProfileLoading = False
        Else
            DefaultProfileLoading = True
            Column1.HeaderText = "Name"
            Column2.HeaderText = "Date"
            Column3.HeaderText = "Oil"
            Column4.HeaderText = "Gas (Prod+Lift)"
            Column5.HeaderText = "Water"
            Column6.HeaderText = "Lift Gas"
            Column7.HeaderText = "Inj. Gas"
            Column8.HeaderText = "Inj. Water"
            ' Rate mode labels column 9 as an uptime fraction, otherwise as a count of operating
            ' days.
            If optionRate.Checked Then
                Column9.HeaderText = "Uptime Fraction"
            Else
                Column9.HeaderText = "Operating Days"
            End If
            Column10.HeaderText = "BHP"
            Column11.HeaderText = "THP"
        End If

        Column6.Visible = DefaultProfileLoading
        Column7.Visible = DefaultProfileLoading
        Column8.Visible = DefaultProfileLoading
        Column9.Visible = DefaultProfileLoading
        Column10.Visible = DefaultProfileLoading
        Column11.Visible = DefaultProfileLoading

    End Sub

End Class
