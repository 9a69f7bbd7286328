' Links a model calculation to a SpreadsheetGear workbook, running repeated cycles in which each
' input or export writes its values into the workbook, the workbook set is recalculated, and each
' output reads results back. SpreadsheetCalculation opens the workbook on first use and caches it,
' either from a database spreadsheet's temporary file or from a file address. Changing either of
' those closes the cached workbook, so the next access reopens it. A step counter and row/column
' offsets are shared state across cycles: each cycle advances the counter and, for successive rows
' or columns, moves the offset. SpreadsheetInOrOutPut is the base for inputs and outputs and
' resolves its range through the parent calculation with that offset applied.
Imports SpreadsheetGear

Public Class SpreadsheetCalculation
    Inherits EntityInModel

    ''' <summary>
    ''' An empty id means no database spreadsheet is used, so DbSpreadsheet returns Nothing and the
    ''' workbook is loaded from FileAddress instead.
    ''' </summary>
    Private m_DbSpreadsheetId As String = ""
    Private m_FileAddress As String = ""
    Private m_Name As String
    Private m_Inputs As List(Of SpreadsheetInputOrExport)
    Private m_Outputs As List(Of SpreadsheetOutput)
    ''' <summary>
    ''' Cached workbook, filled on the first SSG_Workbook access and closed and cleared by
    ''' DisposeOfSsgWorkbook.
    ''' </summary>
    Private m_SSG_Workbook As IWorkbook
    ''' <summary>
    ''' Index into DatesArrayForReadWrite of the current cycle; WriteAndReadForAllDates resets it to
    ''' 0 and WriteAndReadNow increments it after each cycle.
    ''' </summary>
    Private m_CurrentReadWriteStep As Integer
    Private m_DateRange As String = ""
    ''' <summary>
    ''' Dates read from DateRange. Nothing means they are read again on the next access; the array
    ''' is cleared when DateRange changes or the workbook is disposed.
    ''' </summary>
    Private m_DatesFromRange() As Date

    ''' <summary>
    ''' Allows the whole spreadsheet calculation to be offset in order to represent different vessels etc. 
    ''' </summary>
    Friend RowOffset As Integer
    ''' <summary>
    ''' Both offsets are added only when SsgRange is called with ApplyOffSet True. WriteAndReadNow
    ''' shifts them, and WriteAndReadForAllDates puts back the values they had before the run.
    ''' </summary>
    Friend ColumnOffset As Integer

    ''' <summary>
    ''' Indicates that the whole spreadsheet calculation should be carried out for a number of different rows or columns, running successively. 
    ''' </summary>
    Public Property UsesSuccessiveRowsOrColumns As Boolean = False
    ''' <summary>
    ''' Only applies if UsesSuccessiveRowsOrColumns is true... If True, identified columns of successive calculations will represent dates. 
    ''' If False, rows will be used. 
    ''' </summary>
    Public Property Uses_A_RowOfDates As Boolean = True
    ''' <summary>
    ''' The workbook as originally set up, will be saved after the calculation is complete
    ''' </summary>
    Public Property SaveAtEndOfCalculationFlag As Boolean = False
    Public ReadOnly Property FileAddress As String
        Get
            Return m_FileAddress
        End Get
    End Property

    Public Sub New()
        MyBase.New()
        DatesForWriteRead = DatesForWriteReadOptions.EveryReportStep
        m_UsesAutomaticSchema = True
        UsesAutomaticCopyTo = True
        m_Inputs = New List(Of SpreadsheetInputOrExport)
        m_Outputs = New List(Of SpreadsheetOutput)
    End Sub

    Public Sub SetFileAddress(NewAddress As String)
        ' The workbook is discarded only on a real change, so assigning the same address keeps the
        ' open workbook and any unsaved edits.
        If m_FileAddress <> NewAddress Then
            DisposeOfSsgWorkbook()
            m_FileAddress = NewAddress
        End If
    End Sub

    Public Enum DatesForWriteReadOptions
        EveryReportStep
        FromExcelRange
        SpecifiedDates
    End Enum

    Public ReadOnly Property CurrentReadWriteStepStart As Date
        Get
            Return DatesArrayForReadWrite(CurrentReadWriteStep)
        End Get
    End Property
    ''' <summary>
    ''' The end of a step is the start of the next one. For example, with three dates, step 0 ends
    ''' at the second date, while step 2 (the last) returns the third date as both start and end.
    ''' </summary>
    Public ReadOnly Property CurrentReadWriteStepEnd As Date
        Get
            If CurrentReadWriteStep < DatesArrayForReadWrite.GetUpperBound(0) Then
                Return DatesArrayForReadWrite(CurrentReadWriteStep + 1)
            Else
                Return DatesArrayForReadWrite(CurrentReadWriteStep)
            End If
        End Get
    End Property

    Public Property DateRange As String
        Get
            Return m_DateRange
        End Get
        Set(value As String)
            ' The cached dates are invalidated only when the range text actually changes.
            If m_DateRange <> value Then
                m_DatesFromRange = Nothing
            End If
            m_DateRange = value
        End Set
    End Property


    Friend Overrides ReadOnly Property CollectionOfParentModel As System.Collections.IList
        Get
            Return ParentModel.SpreadsheetCalculations
        End Get
    End Property


    ''' <summary>
    ''' The destination depends on whether the stored id resolves to a database spreadsheet.
    ''' </summary>
    Friend Sub SaveSpreadsheet()
        If Me.DbSpreadsheet IsNot Nothing Then
            ' We are saving the spreadsheet in the database item
            SaveSpreadsheetInDatabase
        Else
            SaveSpreadsheetToFile()
        End If        
    End Sub

    ''' <summary>
    ''' Saves or creates a DbSpreadsheet within the database associated with the model and then writes the spreadsheet to it.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SaveSpreadsheetInDatabase()
        'First work out the full name of the DatabaseItem.
        Dim DatabaseItemName = ParentModel.MeAsForecastRun.ParentModel(False).ParentFolder.LongName & "\" & ParentModel.MeAsForecastRun.Name & "_" & Name

        'Check whether an item with this name already exists. Delete it without warning if it is a spreadsheet.
        Dim ExistingItem = ParentModel.Database.DatabaseItemFromLongName(DatabaseItemName)
        ' An existing spreadsheet with this name is replaced. Any other kind of item causes an
        ' exception before anything is written.
        If ExistingItem Is Nothing = False Then
            If TypeOf ExistingItem Is DatabaseSpreadsheet Then
                ExistingItem.DeleteFromDatabase()
            Else
                Throw New ApplicationException("Cannot save the Spreadsheet '" & DatabaseItemName & "' since there is an existing database item with this name.")
            End If
        End If

        'Work out the bytes needed for the database version of the spreadsheet
        Dim Workbook = SSG_Workbook
        ' Serialises the workbook in its own current file format into a byte array for the new
        ' database item.
        Dim SpreadsheetBytes = Workbook.SaveToMemory(Workbook.FileFormat)

        'Create a new DbSpreadsheet in the Database and give it the same name as the current model calculation
        Dim NewDatabaseSpreadsheet As New DatabaseSpreadsheet(ParentModel.Database, DatabaseItemName)
        NewDatabaseSpreadsheet.SetExcelBytes(SpreadsheetBytes)
        NewDatabaseSpreadsheet.WritePropertiesToDatabase()
    End Sub

    Private Sub SaveSpreadsheetToFile()
        Try
            Dim Workbook = SSG_Workbook
            ' FullName is set first so that Save writes to FileAddress. Failures go to
            ' Utilities.ErrorsFromCoreApp instead of propagating to the caller.
            Workbook.FullName = FileAddress
            Workbook.Save()
        Catch ex As Exception
            Utilities.ErrorsFromCoreApp(True, ex, "", Nothing)
        End Try
    End Sub

#Region "Reading from and writing to the spreadsheet"

    Friend ReadOnly Property CurrentReadWriteStep As Integer
        Get
            Return m_CurrentReadWriteStep
        End Get
    End Property

    Friend ReadOnly Property SsgRange(RangeAsString As String, ApplyOffSet As Boolean) As IRange
        Get
            ' The text must be "Sheet!Address". Text without "!" leaves no second part and raises
            ' IndexOutOfRangeException. For example, "Inputs!B2" with RowOffset 1 and ColumnOffset
            ' 2 resolves to D3 on sheet Inputs.
            Dim RangeParts = RangeAsString.Split("!"c)
            Dim NewRange = SSG_Workbook.Worksheets(RangeParts(0)).Range(RangeParts(1))
            If ApplyOffSet Then
                NewRange = NewRange.Offset(RowOffset, ColumnOffset)
            End If
            Return NewRange

        End Get
    End Property

    Public ReadOnly Property DatesArrayForReadWrite As Date()
        Get
            ' SpecifiedDates is not handled and throws NotImplementedException.
            Select Case Me.DatesForWriteRead
                Case DatesForWriteReadOptions.EveryReportStep
                    Return ParentModel.TimeSteps.DatesOfAllPrimarySteps
                Case DatesForWriteReadOptions.FromExcelRange
                    ' The range is read once without the offsets and then cached until DateRange
                    ' changes or the workbook is disposed.
                    If m_DatesFromRange Is Nothing Then
                        Utilities.FillArrayWithRange_1DimDates(m_DatesFromRange, SsgRange(DateRange, False))
                    End If
                    Return m_DatesFromRange
                Case Else
                    Throw New NotImplementedException
            End Select
        End Get
    End Property

    Public ReadOnly Property SSG_Workbook As IWorkbook
        Get
            ' On first access the workbook is loaded from the database spreadsheet's temporary
            ' file when the id resolves, otherwise from FileAddress. Calculation on demand is then
            ' enabled for its workbook set.
            If m_SSG_Workbook Is Nothing Then
                Dim WorkbookLocation As String
                If Me.DbSpreadsheet Is Nothing = False Then
                    WorkbookLocation = DbSpreadsheet.LocationOfTemporaryFile
                Else
                    WorkbookLocation = Me.FileAddress
                End If
                m_SSG_Workbook = ADONETUtilities.GetSpreadsheetGearWorkbook(WorkbookLocation)
                m_SSG_Workbook.WorkbookSet.CalculationOnDemand = True
            End If
            Return m_SSG_Workbook
        End Get

    End Property

#End Region


    Public Property DatesForWriteRead As DatesForWriteReadOptions

    Public Sub New(Parent_Model As Model, CalculationName As String)
        MyBase.New(Parent_Model, CalculationName)
        DatesForWriteRead = DatesForWriteReadOptions.EveryReportStep
        m_UsesAutomaticSchema = True
        UsesAutomaticCopyTo = True
        m_Inputs = New List(Of SpreadsheetInputOrExport)
        m_Outputs = New List(Of SpreadsheetOutput)
    End Sub

    Public Sub ClearAllInputs()
        ' Loops over an array copy rather than the live list. Items are deleted with Nothing as
        ' the user edit, unlike Delete_EntitySpecific.
        Dim Inputs = Me.SpreadsheetInputOrExports.ToArray
        For Each InputToDelete In Inputs
            InputToDelete.Delete(Nothing)
        Next
    End Sub

    Public Sub ClearAllOutputs()
        Dim Outputs = Me.SpreadsheetOutputs.ToArray
        For Each Output In Outputs
            Output.Delete(Nothing)
        Next
    End Sub

    Public Property DbSpreadsheetId As String
        Set(value As String)
            ' A different id points to a different workbook, so the cached one is closed.
            If m_DbSpreadsheetId <> value Then
                DisposeOfSsgWorkbook()
                m_DbSpreadsheetId = value
            End If
        End Set
        Get
            Return m_DbSpreadsheetId
        End Get
    End Property

    Friend Sub DisposeOfSsgWorkbook()
        ' The cached dates came from the workbook's range, so they are cleared with it.
        m_DatesFromRange = Nothing
        If m_SSG_Workbook Is Nothing = False Then
            m_SSG_Workbook.Close()
            m_SSG_Workbook = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Closes the workbook first, then deletes each child input and output, passing along the user
    ''' edit for this deletion.
    ''' </summary>
    Protected Overrides Sub Delete_EntitySpecific()
        DisposeOfSsgWorkbook()

        Dim Inputs = Me.SpreadsheetInputOrExports.ToArray
        For Each InputToDelete In Inputs
            InputToDelete.Delete(m_UserEditSpecificallyForDeletingThisEntity)
        Next

        Dim Outputs = Me.SpreadsheetOutputs.ToArray
        For Each Output In Outputs
            Output.Delete(m_UserEditSpecificallyForDeletingThisEntity)
        Next

    End Sub


    ''' <summary>
    ''' Returns the number of values that may be exported from this calculation.
    ''' </summary>
    Friend ReadOnly Property TimeStepsCount As Integer
        Get
            ' Only EveryReportStep gives a count; every other option throws.
            Select Case Me.DatesForWriteRead
                Case DatesForWriteReadOptions.EveryReportStep
                    Return ParentModel.TimeSteps.NumberOfPrimarySteps
                Case Else
                    Throw New ApplicationException("Only the option 'Every report step' is currently supported. Please contact Evvezo - tel +44 20 7946 0999 or email support@evvezo.example. ")
            End Select
        End Get
    End Property

#Region "Input and output properties"

    Public ReadOnly Property SpreadsheetInputOrExports As List(Of SpreadsheetInputOrExport)
        Get
            Return m_Inputs
        End Get
    End Property

    Public ReadOnly Property SpreadsheetOutputs As List(Of SpreadsheetOutput)
        Get
            Return m_Outputs
        End Get
    End Property

    Public ReadOnly Property DbSpreadsheet As DatabaseSpreadsheet
        Get
            ' The id is looked up in the database on every access; nothing is cached here.
            If Me.DbSpreadsheetId <> "" Then
                Return ParentModel.Database.DatabaseSpreadsheetFromId(Me.DbSpreadsheetId)
            Else
                Return Nothing
            End If
        End Get
    End Property

#End Region

    Public Overrides ReadOnly Property HasScenarioProperties As Boolean
        Get
            Return False
        End Get
    End Property

    Friend Sub WriteAndReadForAllDates()
        m_CurrentReadWriteStep = 0
        Dim OriginalRowOffset As Integer = RowOffset
        Dim OriginalColumnOffset As Integer = ColumnOffset
        Dim OriginalCalculation As SpreadsheetGear.Calculation

        ' Exports write their source information to cell comments once, before any cycle runs.
        For Each InputOrExport In SpreadsheetInputOrExports
            If TypeOf InputOrExport Is SpreadsheetExport Then
                CType(InputOrExport, SpreadsheetExport).WriteSourceInformationToCellComment()
            End If
        Next

        ' Calculation stays manual for the whole run, and the previous mode is restored at the
        ' end.
        OriginalCalculation = SSG_Workbook.WorkbookSet.Calculation
        SSG_Workbook.WorkbookSet.Calculation = SpreadsheetGear.Calculation.Manual
        ' One cycle is run per date. For example, with 12 dates the counter ends at 12, and with
        ' successive columns ColumnOffset grows by 12 before being restored.
        For StepIndex As Integer = 0 To DatesArrayForReadWrite.GetUpperBound(0)
            WriteAndReadNow()
        Next
        RowOffset = OriginalRowOffset
        ColumnOffset = OriginalColumnOffset
        ' Without outputs, WriteAndReadNow never recalculates, so a single calculation here makes
        ' formulas reflect the last values written.
        If SpreadsheetOutputs.Count = 0 Then
            SSG_Workbook.WorkbookSet.Calculate()
        End If
        SSG_Workbook.WorkbookSet.Calculation = OriginalCalculation
    End Sub

    Friend Sub WriteAndReadNow()
        ' When called from WriteAndReadForAllDates the mode is already Manual, so restoring it at
        ' the end keeps the run manual.
        Dim OriginalCalculation As SpreadsheetGear.Calculation = SSG_Workbook.WorkbookSet.Calculation
        SSG_Workbook.WorkbookSet.Calculation = SpreadsheetGear.Calculation.Manual

        For Each InputOrExport In SpreadsheetInputOrExports
            InputOrExport.WriteToSpreadsheet()
        Next

        ' The workbook is recalculated only when there are outputs to read, so reads see results
        ' from this cycle's writes.
        If SpreadsheetOutputs.Count > 0 Then
            SSG_Workbook.WorkbookSet.Calculate()
            For Each Output In SpreadsheetOutputs
                Output.ReadFromSpreadsheet()
            Next
        End If

        ' The offset moves after reading, so the next cycle's inputs and outputs address the next
        ' column (dates along a row) or the next row.
        If UsesSuccessiveRowsOrColumns Then
            If Uses_A_RowOfDates Then
                ColumnOffset += 1
            Else
                RowOffset += 1
            End If
        End If

        m_CurrentReadWriteStep += 1
        SSG_Workbook.WorkbookSet.Calculation = OriginalCalculation
    End Sub


End Class

''' <summary>
''' Base for ranges that a SpreadsheetCalculation writes to or reads from. Each instance holds its
''' parent calculation and a sheet-qualified range text.
''' </summary>
Public MustInherit Class SpreadsheetInOrOutPut
    Inherits EntityInModel

    Protected m_ParentCalculation As SpreadsheetCalculation
    Private m_range As String

    ''' <summary>
    ''' Subclasses add themselves to the matching list of the parent calculation.
    ''' </summary>
    Protected MustOverride Sub AddMeToCollectionOfParentCalculation()

    Public Sub New()
        MyBase.New()
        m_UsesAutomaticSchema = True
        UsesAutomaticCopyTo = True
    End Sub

    Public Overrides ReadOnly Property HasScenarioProperties As Boolean
        Get
            Return False
        End Get
    End Property

    Public Sub New(Parent_Model As Model, Entity_Name As String)
        MyBase.New(Parent_Model, Entity_Name)
        m_UsesAutomaticSchema = True
        UsesAutomaticCopyTo = True
    End Sub

    
    ''' <summary>
    ''' Uses the parent's current offsets, so the same ExcelRange follows each successive row or
    ''' column during a run.
    ''' </summary>
    Friend ReadOnly Property SsgRange As IRange
        Get
            Return ParentCalculation.SsgRange(ExcelRange, True)
        End Get
    End Property

    Public Property ParentCalculation As SpreadsheetCalculation
        Set(value As SpreadsheetCalculation)
            If value Is m_ParentCalculation = False Then
                m_ParentCalculation = value
            End If
        End Set
        Get
            Return m_ParentCalculation
        End Get
    End Property

    ''' <summary>
    ''' Expected in the form "Sheet!Address" required by SpreadsheetCalculation.SsgRange.
    ''' </summary>
    Public Property ExcelRange As String
        Get
            Return m_range
        End Get
        Set(value As String)
            m_range = value
        End Set
    End Property

    ''' <summary>
    ''' There are no resources of its own to release on deletion.
    ''' </summary>
    Protected Overrides Sub Delete_EntitySpecific()
    End Sub

End Class
