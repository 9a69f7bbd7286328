' Exports resampled production profiles for the chosen forecasts and entities to a CSV file, to an
' .xlsx file, or to a temporary .xlsx that is opened in a viewer. The constructor configures the
' controls, pre-fills them from the active model, and binds them to saved form values.
' GetInputsAndValidate then copies the selections, first profile, resampling dates and parameter
' indices into m_formValues, and asks for a file name when saving. Every export routine reads
' those values, so validation must succeed first. Each routine writes its headers and then calls
' BinDataAndProcessInBatches, which fetches profiles concurrently in processor-sized batches and
' passes each batch to a CSV or XLSX appender.
Imports FUTURES.Core
Imports System.IO
Imports System.Text
Imports Syncfusion.XlsIO
Imports System.Threading

Partial Public Class ResampleDataAndResultsForm
    Inherits FutureBaseModalForm

    ''' <summary>
    ''' Data source for the forecasts drop-down; the items checked there are copied into
    ''' m_formValues.selectedForecasts during validation.
    ''' </summary>
    Private m_ListOfProfileRuns As New List(Of DatabaseRun)
    Dim m_stateManager As New ControlStateManager
    ''' <summary>
    ''' Counts the worksheets begun by AddWorkSheetWithHeaders in the current LargeXlsx export. It
    ''' is reset to zero before the first sheet, so the first sheet gets the plain default name and
    ''' later sheets get a numeric suffix.
    ''' </summary>
    Private m_NumSheetsCreated As Integer = 0

    ''' <summary>
    ''' m_initializing stays True until the last line, covering control setup, pre-filling from the
    ''' active model, and loading saved values into the controls through the binder.
    ''' </summary>
    Public Sub New()
        m_initializing = True
        InitializeComponent()
        FUTURES.GUI.FormTools.ApplyOSFont(Me)

        ' Multi-select list that shows each run's CaseName; select-all is allowed, and checked
        ' entries are joined with a comma and a space in the box text.
        With forecastsDropDown
            .AllowSelectAll = True
            .ComboBoxMode = Syncfusion.WinForms.ListView.Enums.ComboBoxMode.MultiSelect
            .DelimiterChar = ", "
            .ShowToolTip = True
            .DropDownControl.ShowButtons = False
            .DisplayMember = "CaseName"
            .DataSource = m_ListOfProfileRuns
        End With
        Syncfusion.Windows.Forms.SkinManager.SetVisualStyle(forecastsDropDown, "Office2019Colorful")
        'Defaults and initial set-up
        m_initializing = True
        ' In the interval grid the third column is relabelled and the fifth is hidden. The first
        ' row's first cell, which receives the start date below, is made editable.
        UcDateIntervalStep1.dgvTimeStepCollection.Columns(2).HeaderText = "Interval length"
        UcDateIntervalStep1.dgvTimeStepCollection.Columns(4).Visible = False
        UcDateIntervalStep1.dgvTimeStepCollection(0, 0).ReadOnly = False

        DatabaseBrowseControl.Initialize("Databases", ftrBrowserMode.Open)
        ModelBrowseControl.Initialize(ftrBrowserMode.Open, , FUTUREDatabase.RecentFolderTypes.OpenRun)
        WellInfoSrcBrowse.Initialize(ftrBrowserMode.Open, , FUTUREDatabase.RecentFolderTypes.OpenRun, EvvezoBrowser.TypesToOpen.Models)
        DateDBBrowseControl.Initialize("Databases", ftrBrowserMode.Open)
        DateModelBrowseControl.Initialize(ftrBrowserMode.Open, , FUTUREDatabase.RecentFolderTypes.OpenRun)

        ' When the active model was opened from a database run, that run fills the database, model
        ' and well-information paths, and the model's start and end dates fill the first grid row.
        ' Otherwise the three paths start empty.
        Dim m As Model = frmMainV2.Instance.GetActiveModel()
        If m IsNot Nothing AndAlso m.DatabaseRunOpenedFrom(False) IsNot Nothing Then
            DatabaseBrowseControl.Text = m.DatabaseRunOpenedFrom(False).Database.Address
            ModelBrowseControl.Text = m.DatabaseRunOpenedFrom(False).LongName
            UcDateIntervalStep1.dgvTimeStepCollection(0, 0).Value = m.StartDate
            UcDateIntervalStep1.dgvTimeStepCollection(1, 0).Value = m.EndDate
            WellInfoSrcBrowse.Text = ModelBrowseControl.Text
        Else
            DatabaseBrowseControl.Text = ""
            ModelBrowseControl.Text = ""
            WellInfoSrcBrowse.Text = ""
        End If
        DateDBBrowseControl.Text = ""
        DateModelBrowseControl.Text = ""

        ' Both unit multiplier boxes get the same five entries: a blank one, then successive
        ' powers of a thousand.
        InitializeUnitComboboBox(OilMultComboBox)
        InitializeUnitComboboBox(GasMultComboBox)

        ' The order matters. Saved values are read, the binder is built on them, bindings are
        ' registered, and handlers are wired, and only then are the values pushed into the
        ' controls.
        m_formValues = BaseFormValues.ReadFromSettings(Of ResampleFormValues)(Me)
        m_binder = New FormBinder(m_formValues)
        SetFormBindings()
        m_binder.WireHanders()
        m_binder.ReadFormDataFromValues()

        m_initializing = False
    End Sub

    ''' <summary>
    ''' Maps each form value to its controls. A radio group shares one value name with a different
    ''' target for each button, so choosing SpecifyDatesOption sets resamplingOption to
    ''' DatesSpecified. Paired options such as DatesInRowsOptions and DatesInColumnsOption write
    ''' True or False into the same Boolean.
    ''' </summary>
    Private Sub SetFormBindings()
        With m_binder
            .AddBinding("resamplingOption", NoResamplingOption, ResamplingMode.NoResampling)
            .AddBinding("resamplingOption", DatesFromSpectreOption, ResamplingMode.DatesFromSpectre)
            .AddBinding("resamplingOption", SpecifyDatesOption, ResamplingMode.DatesSpecified)

            .AddBinding("isFileHeaderNeeded", FileHeaderCheckBox, True)
            .AddBinding("isWellInfoNeeded", WellInformationCheckBox, True)
            .AddBinding("useHistoricals", UseHistoricalsCheckBox, True)
            .AddBinding("isOutputTransposed", DatesInRowsOptions, True)
            .AddBinding("isOutputTransposed", DatesInColumnsOption, False)

            .AddBinding("isMetric", OptionMetricUnits, True)
            .AddBinding("isMetric", OptionFieldUnits, False)
            .AddBinding("liquidDropDownMultiplier", OilMultComboBox, True)
            .AddBinding("gasDropDownMultiplier", GasMultComboBox, True)

            .AddBinding("outputDateFormat", iso8601DateOption, DateFormatMode.Iso8601)
            .AddBinding("outputDateFormat", OADateOption, DateFormatMode.OADate)
            .AddBinding("outputDateFormat", SystemFormatDateOption, DateFormatMode.SystemFormat)

            .AddBinding("IncludedParametersOptions", IncludeAllOption, IncludedIndexMode.IncludeAll)
            .AddBinding("IncludedParametersOptions", RatesOption, IncludedIndexMode.Rates)
            .AddBinding("IncludedParametersOptions", CumulativesOption, IncludedIndexMode.Cumulatives)
            .AddBinding("IncludedParametersOptions", ForReImportOption, IncludedIndexMode.ForReImport)
            .AddBinding("IncludedParametersOptions", UserSelectedOption, IncludedIndexMode.UserSelected)
        End With


    End Sub

    ''' <summary>
    ''' Refills the box between BeginUpdate and EndUpdate so it redraws once; clearing it first
    ''' means repeated calls leave exactly five items.
    ''' </summary>
    Private Sub InitializeUnitComboboBox(ByVal xComboBox As ComboBox)
        xComboBox.BeginUpdate()
        Dim xComboBoxCollection As ComboBox.ObjectCollection = xComboBox.Items
        xComboBoxCollection.Clear()
        xComboBoxCollection.Add("")
        xComboBoxCollection.Add("10^3, M or k")
        xComboBoxCollection.Add("10^6, MM")
        xComboBoxCollection.Add("10^9, B")
        xComboBoxCollection.Add("10^12, T")
        xComboBox.EndUpdate()
    End Sub

    ''' <summary>
    ''' Scans forecasts in selection order and, within each forecast, the entity names in set order,
    ''' returning the first profile that has data. Returns Nothing when nothing is selected or every
    ''' pair is empty; validation treats Nothing as no profiles found.
    ''' </summary>
    Private Function GetFirstProfile() As DatabaseProductionProfile
        For Each run As DatabaseRun In m_formValues.selectedForecasts
            For Each entityName As String In m_formValues.selectedEntityNames.Names
                Dim dpp As DatabaseProductionProfile = FUTUREApplication.Instance.GetDatabaseProfile(run, entityName, True)
                If Not dpp.NoDataFound Then
                    Return dpp
                End If
            Next
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Builds the escaped CSV header row. Transposed output gives Forecast Name, Entity Name, Flow
    ''' Parameters, then one column per resampling date. Otherwise the row is Forecast Name, Entity
    ''' Name, Date, then one column per included flow parameter. Well information adds six fixed
    ''' columns plus one per categorisation, so two parameters without well info give five headers.
    ''' </summary>
    Private Function GetDataHeaders() As List(Of String)
        Dim dataHeaderList As New List(Of String)

        dataHeaderList.Add(Core.Utilities.EscapeCSV("Forecast Name"))
        dataHeaderList.Add(Core.Utilities.EscapeCSV("Entity Name"))

        If m_formValues.isOutputTransposed Then
            dataHeaderList.Add(Core.Utilities.EscapeCSV("Flow Parameters"))
            dataHeaderList.AddRange(m_formValues.resamplingDates.Select(Function(d As Date) Core.Utilities.EscapeCSV(d)))

        Else
            dataHeaderList.Add("Date")
            'Column Names for Flow Rates & Umbrella Applicabilities
            dataHeaderList.AddRange(m_includedFlowParameters.Select(Function(s) Core.Utilities.EscapeCSV(s)))

        End If

        If m_formValues.isWellInfoNeeded Then
            ' Setting-up: Column Names for wellInformation
            Dim knownWellInfoColumns() As String = {"Field", "Reservoir", "Node", "Project", "Project Group", "Start Date"}
            dataHeaderList.AddRange(knownWellInfoColumns.Select(Function(s) Core.Utilities.EscapeCSV(s)))
            ' Setting-up: Column Names for categorisations (user-defined wellInformation)
            dataHeaderList.AddRange(ModelForWellInfo.Categorisations.Select(Function(s) Core.Utilities.EscapeCSV(s)))
        End If

        Return dataHeaderList
    End Function

    ''' <summary>
    ''' Builds an empty typed DataTable with the same layout as GetDataHeaders. Flow values are
    ''' Double, and date columns are Double under OADate and String otherwise. DataTable rejects
    ''' duplicate column names, so two resampling dates that format to the same text would raise an
    ''' exception here.
    ''' </summary>
    Private Function GetDataTableForExcel() As DataTable
        Dim interimTable As New DataTable

        'Setting-up: Column Names for forecast, entity & (date or flow parameter) (depends on Transpose data option)
        interimTable.Columns.Add("Forecast Name", GetType(System.String))
        interimTable.Columns.Add("Entity Name", GetType(System.String))

        If m_formValues.isOutputTransposed Then
            interimTable.Columns.Add("Flow Parameters", GetType(System.String))

            For index As Integer = 0 To m_formValues.resamplingDates.Length - 1
                Dim dateString As String
                Select Case m_formValues.outputDateFormat
                    Case DateFormatMode.OADate
                        ' OADate column names use the invariant culture, so the decimal separator
                        ' does not depend on the machine's regional settings.
                        dateString = m_formValues.resamplingDates(index).ToOADate.ToString("G", Globalization.CultureInfo.InvariantCulture)
                    Case DateFormatMode.SystemFormat
                        dateString = m_formValues.resamplingDates(index).ToFUTUREStoredDateAndTimeFormat
                    Case Else
                        dateString = m_formValues.resamplingDates(index).ToIso8601Format
                End Select
                interimTable.Columns.Add(dateString, GetType(System.Double))
            Next
        Else
            If m_formValues.outputDateFormat = DateFormatMode.OADate Then
                interimTable.Columns.Add("Date", GetType(System.Double))
            Else
                interimTable.Columns.Add("Date", GetType(System.String))
            End If

            ' includedNames is read by position up to includedIndices.Count, so it needs at least
            ' that many entries.
            Dim includedNames() As String = GetIncludedFlowParameters()
            'Setting-up: Column Names for Flow Rates
            For index As Integer = 0 To m_formValues.includedIndices.Count - 1
                interimTable.Columns.Add(includedNames(index), GetType(System.Double))
            Next
        End If

        If m_formValues.isWellInfoNeeded Then
            ' Setting-up: Column Names for wellInformation
            interimTable.Columns.Add("Field", GetType(System.String))
            interimTable.Columns.Add("Reservoir", GetType(System.String))
            interimTable.Columns.Add("Node", GetType(System.String))
            interimTable.Columns.Add("Project", GetType(System.String))
            interimTable.Columns.Add("Project Group", GetType(System.String))
            If m_formValues.outputDateFormat = DateFormatMode.OADate Then
                interimTable.Columns.Add("Start Date", GetType(System.Double))
            Else
                interimTable.Columns.Add("Start Date", GetType(System.String))
            End If

            If ModelForWellInfo IsNot Nothing Then
                ' Setting-up: Column Names for categorisations (user-defined wellInformation)
                For index As Integer = 0 To ModelForWellInfo.Categorisations.Count - 1
                    interimTable.Columns.Add(ModelForWellInfo.Categorisations(index), GetType(System.String))
                Next
            End If
        End If

        Return interimTable
    End Function

    ''' <summary>
    ''' Counts the columns GetDataTableForExcel would create, without building the table. For
    ''' example, transposed output with 120 dates and no well info gives 2 + 1 + 120 = 123.
    ''' </summary>
    Private Function GetNumColumnsNeededForExcel() As Integer
        Dim numColumns As Integer = 2 ' Forecast Name, Entity Name

        If m_formValues.isOutputTransposed Then
            numColumns += 1 ' "Flow Parameters"
            numColumns += m_formValues.resamplingDates.Length ' All the resampling dates
        Else
            numColumns += 1 ' "Date" column
            numColumns += m_formValues.includedIndices.Count ' All flow parameters
        End If

        If m_formValues.isWellInfoNeeded Then
            numColumns += 6 ' Field, Reservoir, Node, Project, Project Group, Start Date
            If ModelForWellInfo IsNot Nothing Then
                numColumns += ModelForWellInfo.Categorisations.Count
            End If
        End If

        Return numColumns
    End Function

    ''' <summary>
    ''' Copies the current selections into m_formValues and derives the first profile, the
    ''' resampling dates and any preset indices, then checks them. Returns False after a message, or
    ''' with no message when no file name comes back. Under UserSelected, includedIndices keeps
    ''' whatever was set before.
    ''' </summary>
    Protected Function GetInputsAndValidate(ByVal outputType As OutputMode) As Boolean
        m_formValues.selectedForecasts = forecastsDropDown.CheckedItems.Cast(Of DatabaseRun).ToList
        m_formValues.selectedEntityNames.Names = New HashSet(Of String)(EntitiesListTable.GetChosenItemNames)

        m_formValues.firstProfile = GetFirstProfile()
        ' Resampling dates are derived from the first profile found, so the profile must be
        ' fetched first.
        m_formValues.resamplingDates = Me.DatesToBeUsedForResampling(m_formValues.firstProfile)

        If m_formValues.IncludedParametersOptions <> IncludedIndexMode.UserSelected Then
            m_formValues.includedIndices = GetPresetIndices(m_formValues.IncludedParametersOptions)
        End If

        m_formValues.outputType = outputType

        If m_formValues.firstProfile Is Nothing Then
            EvvezoTaskDialog.ShowInformationMessage(Me, "No production profiles found for the selected forecasts and entities.")
            Return False
        End If

        ' NoResampling accepts a missing or empty date array; every other mode needs at least one
        ' date.
        If m_formValues.resamplingOption <> ResamplingMode.NoResampling AndAlso (m_formValues.resamplingDates Is Nothing OrElse m_formValues.resamplingDates.Length = 0) Then
            EvvezoTaskDialog.ShowInformationMessage(Me, "Please specify the resampling dates correctly.")
            Return False
        End If

        ' Only the two save modes ask for a file; preview leaves fileName as it was.
        If m_formValues.outputType = OutputMode.SaveToCSV OrElse m_formValues.outputType = OutputMode.SaveToExcel Then
            m_formValues.fileName = GetFileName(m_formValues.outputType)
            If String.IsNullOrWhiteSpace(m_formValues.fileName) Then
                Return False
            End If
        End If

        ' Runs only after every check has passed, just before True is returned.
        MapIncludedIndices()

        Return True
    End Function

    ''' <summary>
    ''' Each save type keeps its own recent-folder list, ExcelExportFiles or CSVFiles. Any other
    ''' mode returns an empty string, which makes validation return False.
    ''' </summary>
    Private Function GetFileName(ByVal saveAsType As OutputMode) As String
        Select Case saveAsType
            Case OutputMode.SaveToExcel
                Return FileUtilities.ShowSaveFileDialog("Save to Excel File", "", frmMainV2.Instance.MyFutureUserSettings.GetMRU("ExcelExportFiles"), False)
            Case OutputMode.SaveToCSV
                Return FileUtilities.ShowSaveFileDialog("Save to CSV File", "", frmMainV2.Instance.MyFutureUserSettings.GetMRU("CSVFiles"), False)
            Case Else
                Return ""
        End Select
    End Function


    ''' <summary>
    ''' Creates or overwrites the target file with 128 KB buffers on both streams and writes UTF-8.
    ''' It writes the optional model-info lines and a blank line, then the header row, then data
    ''' rows in batches. The success message appears only if batching returns True.
    ''' </summary>
    Private Sub ProcessDataForCSV(ByVal token As CancellationToken)
        Using destinationFileStream As New FileStream(m_formValues.fileName, FileMode.Create, FileAccess.Write, FileShare.None, bufferSize:=131072)
            Using bufferedStream As New BufferedStream(destinationFileStream, 131072)
                Using sw As New StreamWriter(bufferedStream, System.Text.Encoding.UTF8)
                    If m_formValues.isFileHeaderNeeded Then
                        For Each line In ModelInfoDataHeader
                            sw.WriteLine(line)
                        Next
                        sw.WriteLine()
                    End If

                    Dim dataHeaderList As List(Of String) = GetDataHeaders() ' Get dataHeaderList
                    sw.WriteLine(String.Join(","c, dataHeaderList)) 'write out dataHeaderList.

                    'Setting-Up: Create expected array: DataRow...
                    Using csvRowArray As New PooledArray(Of String)(dataHeaderList.Count - 1)
                        If BinDataAndProcessInBatches(sw, csvRowArray, token) Then
                            EvvezoTaskDialog.ShowInformationMessage(Me, $"Data successfully written to '{m_formValues.fileName}'", "", "File Saved", "")
                        End If
                    End Using
                End Using
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' XlsIO export path. Saving opens or creates a workbook with a DEFAULT_SHEETNAME sheet, while
    ''' preview builds one in memory. The typed table's column count is checked against the workbook
    ''' limit before any profile is fetched.
    ''' </summary>
    Private Sub LEGACY_ProcessDataForExcelViaXLSIO(ByVal token As CancellationToken)
        Using engine As New ExcelEngine
            Dim xlLibApplication As IApplication = engine.Excel
            xlLibApplication.DefaultVersion = ExcelVersion.Xlsx

            Dim xlLibWorkBook As IWorkbook
            If m_formValues.outputType = OutputMode.SaveToExcel Then
                'if xlsx file exists but sheetname "FUTURE_Resampled_Data" doesn't exist, open & check & create sheetname
                'else if xlsx file doesn't exist, create new file & sheetname, hence treat as new file with new sheet.
                xlLibWorkBook = ExcelUtilities.GetOrCreateXLSIOWorkbook(xlLibApplication, m_formValues.fileName, {DEFAULT_SHEETNAME})
            Else
                xlLibWorkBook = xlLibApplication.Workbooks.Create({DEFAULT_SHEETNAME})
            End If


            'Setting-Up: Create destination: DataTable to receive data (more efficient then addressing destination cells one at a time.
            Using interimTable As DataTable = GetDataTableForExcel() ' Interim DT to hold data, add dataHeaders, and then output to Excel.
                If interimTable.Columns.Count > xlLibWorkBook.MaxColumnCount Then
                    Throw New FUTUREException("Too many dates to fit in a row in .xlsx Worksheet. Try 'Dates in a Column' option, reduce the number of time-steps, or use CSV (comma-separated values) files.")
                End If

                ' The workbook is saved or shown only when batching returns True.
                Dim currentDestSheet As IWorksheet = GetNewDestinationSheet(xlLibWorkBook, DEFAULT_SHEETNAME)
                If BinDataAndProcessInBatches(currentDestSheet, interimTable, token) Then
                    If m_formValues.outputType = OutputMode.SaveToExcel Then
                        UpdateStatus("Saving Excel file...", -1)
                        ExcelUtilities.SaveXLSIOWorkbook(xlLibWorkBook, True, "")
                        EvvezoTaskDialog.ShowInformationMessage(Me, $"Data successfully written to '{xlLibWorkBook.FullFileName}'", "", "File Saved", "")
                    Else
                        UpdateStatus("Opening in viewer...", -1)
                        OpenExcelViewer(xlLibWorkBook)

                    End If
                End If

            End Using
        End Using ' Ensure the engine is disposed when we're done.
    End Sub

    ''' <summary>
    ''' Starts DEFAULT_SHEETNAME for the first sheet and DEFAULT_SHEETNAME_n after that, so the
    ''' third sheet ends in _2. With file headers on, each model-info line takes its own row and
    ''' blank rows pad the block to seven rows. For example, three lines get four blank rows, and
    ''' seven or more lines get none, since the loop's upper bound is then below 1.
    ''' </summary>
    Private Sub AddWorkSheetWithHeaders(ByVal xw As LargeXlsx.XlsxWriter, ByVal headerList As List(Of String))
        Dim wsName As String
        If m_NumSheetsCreated = 0 Then
            wsName = DEFAULT_SHEETNAME
        Else
            wsName = $"{DEFAULT_SHEETNAME}_{m_NumSheetsCreated}"
        End If
        xw.BeginWorksheet(wsName)
        m_NumSheetsCreated = m_NumSheetsCreated + 1
        If m_formValues.isFileHeaderNeeded Then
            Dim headerLines() As String = ModelInfoDataHeader
            For Each line In headerLines
                xw.BeginRow.Write(line)
            Next
            For n As Integer = 1 To 7 - headerLines.Length
                xw.BeginRow()
            Next
        End If

        For Each header In headerList
            xw.Write(header)
        Next
    End Sub
    ''' <summary>
    ''' A fixed file in the user's temp folder; every preview overwrites it, and it is deleted once
    ''' the viewer closes.
    ''' </summary>
    Private ReadOnly Property TempResampledXLFile As String
        Get
            Return Path.Combine(Path.GetTempPath, "tempResampled.xlsx")
        End Get
    End Property
    ''' <summary>
    ''' Streams the export through LargeXlsx. Headers are first checked against 16384, the column
    ''' limit of an .xlsx sheet. Preview writes to the temp file and saving writes to the chosen
    ''' file. The writer and stream are closed before the result is reported or opened, so the
    ''' viewer reads a finished file.
    ''' </summary>
    Private Sub ProcessDataForExcelViaLargeXLSX(ByVal token As CancellationToken)
        'Setting-Up: Create header to go onto every new table to be added to the dataTable:
        Dim dataHeaderList As List(Of String) = GetDataHeaders() ' Get dataHeaderList
        If dataHeaderList.Count > 16384 Then
            Throw New FUTUREException("Too many dates to fit in a row in .xlsx Worksheet. Try 'Dates in a Column' option, reduce the number of time-steps, or use CSV (comma-separated values) files.")
        End If

        Dim xlFile As String

        If m_formValues.outputType = OutputMode.ShowPreview Then
            xlFile = TempResampledXLFile
        Else
            xlFile = m_formValues.fileName
        End If

        Dim success As Boolean = False
        Using destinationFileStream As New FileStream(xlFile, FileMode.Create, FileAccess.Write, FileShare.None, bufferSize:=131072)
            Using xw As New LargeXlsx.XlsxWriter(destinationFileStream)
                ' Reset for each export so sheet names restart at DEFAULT_SHEETNAME.
                m_NumSheetsCreated = 0
                AddWorkSheetWithHeaders(xw, dataHeaderList)
                success = BinDataAndProcessInBatches(xw, token)
            End Using
        End Using

        If success Then
            If m_formValues.outputType = OutputMode.SaveToExcel Then
                EvvezoTaskDialog.ShowInformationMessage(Me, $"Data successfully written to '{m_formValues.fileName}'", "", "File Saved", "")
            Else
                UpdateStatus("Opening in viewer...", -1)
                OpenExcelViewer(xlFile)
                ' Runs only after the modal viewer has closed, because OpenExcelViewer returns
                ' when its dialog does.
                File.Delete(xlFile)
            End If
        End If
    End Sub

    ''' <summary>
    ''' May be called from a worker thread. Invoke re-runs the call on the UI thread and blocks
    ''' until the viewer closes; the re-entered call then takes the direct path.
    ''' </summary>
    Private Sub OpenExcelViewer(ByVal wb As IWorkbook)
        If Me.InvokeRequired Then
            Me.Invoke(New Action(Sub() OpenExcelViewer(wb)))
            Exit Sub
        End If

        Using xv As New ExcelViewer(wb, ExcelViewer.ViewMode.ViewExcel)
            UpdateStatus("Ready", -1)
            xv.ShowDialog(Me)
        End Using
    End Sub

    ''' <summary>
    ''' Same marshalling as the workbook overload, but the viewer loads from a file path.
    ''' </summary>
    Private Sub OpenExcelViewer(ByVal xlFile As String)
        If Me.InvokeRequired Then
            Me.Invoke(New Action(Sub() OpenExcelViewer(xlFile)))
            Exit Sub
        End If

        Using xv As New ExcelViewer(xlFile, ExcelViewer.ViewMode.ViewExcel)
            UpdateStatus("Ready", -1)
            xv.ShowDialog(Me)
        End Using
    End Sub

    ''' <summary>
    ''' Each thin overload supplies one destination and passes Nothing for the rest. The shared
    ''' worker chooses between the CSV and XLSX appenders by outputType, not by which arguments are
    ''' set.
    ''' </summary>
    Private Function BinDataAndProcessInBatches(ByVal destinationWorkSheet As IWorksheet, ByVal interimTable As DataTable, ByVal token As CancellationToken) As Boolean
        Return BinDataAndProcessInBatches(Nothing, Nothing, destinationWorkSheet, interimTable, Nothing, token)
    End Function
    Private Function BinDataAndProcessInBatches(ByVal destinationStreamWriter As StreamWriter, ByVal CSVRowArray As PooledArray(Of String), ByVal token As CancellationToken) As Boolean
        Return BinDataAndProcessInBatches(destinationStreamWriter, CSVRowArray, Nothing, Nothing, Nothing, token)
    End Function
    Private Function BinDataAndProcessInBatches(ByVal destinationXLSXWriter As LargeXlsx.XlsxWriter, ByVal token As CancellationToken) As Boolean
        Return BinDataAndProcessInBatches(Nothing, Nothing, Nothing, Nothing, destinationXLSXWriter, token)
    End Function
    ''' <summary>
    ''' Splits every forecast and entity pair into batches of processorCount pairs and fetches each
    ''' batch's profiles concurrently. It then writes the profiles in batch order and disposes them.
    ''' Progress rises by the batch size, capped at the total, and maps to 0–100% for CSV or 0–50%
    ''' otherwise. With 157 pairs on 8 cores it reports 8, 16 … 152, then 157.
    ''' </summary>
    Private Function BinDataAndProcessInBatches(ByVal sw As StreamWriter, ByVal CSVRowArray As PooledArray(Of String), ByVal currentDestSheet As IWorksheet, ByVal interimTable As DataTable, ByVal xw As LargeXlsx.XlsxWriter, ByVal token As CancellationToken) As Boolean
        Dim processorCount As Integer = Environment.ProcessorCount * 1 'Multiplier for old slow pc
        Dim resampledProfiles As PooledArray(Of ProfileData) = Nothing
        Dim processedCount As Integer = 0
        ' One pair per forecast and entity name, so 3 forecasts and 50 entities give 150.
        Dim totalCount As Integer = m_formValues.selectedForecasts.Count * m_formValues.selectedEntityNames.Names.Count

        For Each nameBatch As IEnumerable(Of Tuple(Of DatabaseRun, String)) In GetBatchesOfForecastNamePairs(m_formValues.selectedForecasts, m_formValues.selectedEntityNames.Names, processorCount)
            processedCount += processorCount
            'Ensure showing "profile 158 of 157" type of progress report is avoided
            If processedCount > totalCount Then
                processedCount = totalCount
            End If
            'Data from 10 EP Profiles is produced at a time for parallel processing
            '- problem: breaks consistency of data for each entity (throughout memory),
            '- solution: parallel for loop to "rebuild" data in memory (into one data per entity per line) from the rows of increments that come for each run.
            Dim percentComplete As Integer = CInt(processedCount / totalCount * If(m_formValues.outputType = OutputMode.SaveToCSV, 100, 50))
            UpdateStatus($"Processing profile {processedCount} of {totalCount}", percentComplete)

            ' The pooled array is reused across batches of equal size and replaced when the size
            ' changes, as with a shorter final batch.
            If resampledProfiles Is Nothing OrElse resampledProfiles.Length <> nameBatch.Count Then
                resampledProfiles = New PooledArray(Of ProfileData)(nameBatch.Count - 1)
            Else
                resampledProfiles.Clear()
            End If
            ' Each fetch writes to its own slot by index, so results keep batch order whatever
            ' order they finish in. WaitAll blocks until all fetches finish, or throws
            ' OperationCanceledException when the token is cancelled.
            Task.WaitAll(nameBatch.Select(Async Function(run As Tuple(Of DatabaseRun, String), index As Integer)
                                              resampledProfiles(index) = Await GetProfileDataAsync(run.Item1, run.Item2)
                                          End Function).ToArray(), token)

            If m_formValues.outputType = OutputMode.SaveToCSV Then
                AppendBatchDataToCSVAndDisposeOfProfiles(sw, CSVRowArray, resampledProfiles)
            Else
                AppendBatchDataToXLSXWriterAndDisposeOfProfiles(xw, resampledProfiles)
            End If
        Next

        ' Returns True whenever the loop completes; cancellation and failed fetches leave by
        ' exception instead.
        Return True
    End Function

    ''' <summary>
    ''' Only non-transposed Excel output can exceed the limit, because each date there takes a row;
    ''' CSV, transposed output and a missing profile return False. For example, 1,100,000 dates
    ''' against a limit of 1,048,576 returns True.
    ''' </summary>
    Private Function NumDataRowsExceedsLimits(ByVal profileDataToCheck As ProfileData, ByVal maxRowsAllowed As Integer) As Boolean

        If m_formValues.outputType = OutputMode.SaveToCSV OrElse m_formValues.isOutputTransposed OrElse profileDataToCheck Is Nothing Then
            Return False
        Else
            If profileDataToCheck.Dates.Length > maxRowsAllowed Then
                Return True
            Else
                Return False
            End If
        End If
    End Function

    ''' <summary>
    ''' Writes each non-empty slot in batch order and disposes its profile straight after. Flushing
    ''' once per batch pushes that batch's rows through the stream chain before the next batch is
    ''' fetched.
    ''' </summary>
    Private Sub AppendBatchDataToCSVAndDisposeOfProfiles(ByVal sw As StreamWriter, ByVal rowArray As PooledArray(Of String), ByVal resampledProfiles As PooledArray(Of ProfileData))

        For n As Integer = 0 To resampledProfiles.Length - 1
            If resampledProfiles(n) IsNot Nothing Then
                AppendSingleProfileToCSV(sw, rowArray, resampledProfiles(n))
                resampledProfiles(n).Dispose()
            End If
        Next
        sw.Flush()
    End Sub

End Class
