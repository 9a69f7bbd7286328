' Loads historical production data from an external database into the model, building on the
' LoadProductionTable base form. The user picks a database file and names a query, view or table.
' ValidateEntries checks both entries and that a connection can be opened, and
' ReadDataIntoDataTable relies on that check having passed. The query keeps distinct rows with a
' non-null Well and OFMdate, ordered by well then date. AssignColumnNames then renames the columns
' to the names the base form maps, and the chosen database and query are saved in user settings
' and restored the next time the form loads.
Imports System.ComponentModel
Imports System.IO
Imports Microsoft.VisualBasic.FileIO.FileSystem
Imports FUTURES.Core

Friend Class LoadProductionTableFromDatabase
    Inherits LoadProductionTable

    ''' <summary>
    ''' Shows the wait cursor while the file dialog is open; the Finally block restores the default
    ''' cursor even if the dialog throws.
    ''' </summary>
    Private Sub SourceDBBrowseButton_Click(sender As Object, e As EventArgs) Handles SourceDBBrowseButton.Click
        Try
            Dim myMice As Cursor = Cursors.WaitCursor
            SetMicePointers(myMice)
            Dim directoryForSearchingOFMdatabases As New FutureOpenFileDialog("OFMDirectory")
            With directoryForSearchingOFMdatabases.OFD
                .FileName = ""
                .Title = "Specify production (e.g. OFM) database address"
                .CheckFileExists = True
                If .ShowDialog(frmMainV2.Instance) = DialogResult.OK Then
                    ' The text box changes only on OK and only when the chosen file still exists,
                    ' so cancelling keeps the previous entry.
                    If My.Computer.FileSystem.FileExists(.FileName) Then SourceDBTextBox.Text = .FileName
                End If
            End With
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        Finally
            Dim temp As Cursor = Cursors.Default
            SetMicePointers(temp)
        End Try
    End Sub

    ''' <summary>
    ''' An empty box passes here so the user can leave the field; ValidateEntries rejects the empty
    ''' value later. A non-empty path to a missing file sets e.Cancel, which keeps focus in the box,
    ''' and selects the text for retyping.
    ''' </summary>
    Private Sub SourceDBTextBox_Validating(sender As Object, e As CancelEventArgs) Handles SourceDBTextBox.Validating
        Try
            Dim myTextbox As TextBox = DirectCast(sender, TextBox)
            If (myTextbox.Text = "") OrElse My.Computer.FileSystem.FileExists(myTextbox.Text) Then
                ErrorProvider1.SetError(myTextbox, "")
            Else
                e.Cancel = True
                myTextbox.SelectAll()
                ErrorProvider1.SetError(myTextbox, "File Not Found")
            End If

        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' The base form reads the source name through this property, which here is the database path
    ''' typed or browsed by the user.
    ''' </summary>
    Protected Overrides ReadOnly Property sourceFileName() As String
        Get
            Return SourceDBTextBox.Text
        End Get
    End Property
    ''' <summary>
    ''' Checks run in order (base entries, empty fields, connection, name format), and the first
    ''' failure throws an ApplicationException whose message is meant for the user.
    ''' </summary>
    Protected Overrides Sub ValidateEntries()
        MyBase.ValidateEntries()
        ' Have we specified a database file to import from
        If Len(SourceDBTextBox.Text) = 0 Then Throw New ApplicationException("Please specify the database to import from.")
        If Len(SourceDBQueryTextBox.Text) = 0 Then Throw New ApplicationException("Please specify the database query/view or table to import from.")

        Dim myDataSource As GenericDatabase = FUTUREApplication.Instance.GenericDatabaseFromAddress(SourceDBTextBox.Text)
        If myDataSource Is Nothing Then Throw New ApplicationException("Unable to connect to database '" & SourceDBTextBox.Text & "'")
        ' Check for spaces in query/view name
        Dim mySQLstatementCharacters() As Char = Trim(SourceDBQueryTextBox.Text).ToCharArray()
        ' The name is joined directly into the SELECT text, so it is checked for internal
        ' whitespace after trimming. For example, " Prod " trims to "Prod" and passes, while "My
        ' View" throws.
        For Each singleCharacter As Char In mySQLstatementCharacters
            If Char.IsWhiteSpace(singleCharacter) Then Throw New ApplicationException("The query/view name cannot contain spaces")
        Next
    End Sub

    Protected Overrides Function ReadDataIntoDataTable() As DataTable
        'check if source database exists is already checked in ValidateEntries()
        Dim myDataSource As GenericDatabase = FUTUREApplication.Instance.GenericDatabaseFromAddress(SourceDBTextBox.Text)
        'check if query name exists and if it returns data
        Dim myQuery As String = Trim(SourceDBQueryTextBox.Text)
        ' The source must have columns named Well and OFMdate, because the WHERE and ORDER BY
        ' clauses name them directly.
        Dim toReturn As DataTable = myDataSource.OpenDataTable("SELECT DISTINCT * FROM " & myQuery & _
                                                               " WHERE NOT ((Well IS NULL) OR (OFMdate IS NULL))" & _
                                                               " ORDER BY Well, OFMdate", Nothing)
        ' An empty result throws before the settings are written, so a query that returns nothing
        ' is never remembered.
        If toReturn.Rows.Count = 0 Then Throw New ApplicationException("Query/View '" & myQuery & "' was executed in the production database, but gave no results.")
        frmMainV2.Instance.MyFutureUserSettings.DatabaseForLoadingHistoricalData = myDataSource.Address
        frmMainV2.Instance.MyFutureUserSettings.QueryNameForHistoricalData = myQuery
        'rename the columns to their required names, which are Name, DatePoint, Oil, Gas, Water, OperatingDays, InjectionGas, InjectionWater, LiftGas, ReservoirOrInPressure, OutPressure
        AssignColumnNames(toReturn)
        myDataSource = Nothing

        ' The flag is set only on this path; any exception above leaves it untouched.
        dataLoadSuccessful = True
        Return toReturn
    End Function

    ''' <summary>
    ''' Column names are compared in upper case, so "fbhp" and "FBHP" both become
    ''' ReservoirOrInPressure. Columns that match no case keep their names. Both pressure columns
    ''' are guaranteed to exist afterwards: a missing one is added as a nullable Double column, so
    ''' every row holds DBNull there.
    ''' </summary>
    Private Sub AssignColumnNames(dt As DataTable)
        'rename all columns so they can be mapped properly
        Dim foundReservoirOrInPressureColumn As Boolean = False
        Dim foundOutPressureColumn As Boolean = False
        'TOTALGAS needed
        For index As Integer = 0 To dt.Columns.Count - 1
            Select Case dt.Columns(index).ColumnName.ToUpper
                Case "WELL" : dt.Columns(index).ColumnName = "Name"
                Case "OFMDATE" : dt.Columns(index).ColumnName = "DatePoint"
                Case "OIL" : dt.Columns(index).ColumnName = "Oil"
                Case "TOTALGAS" : dt.Columns(index).ColumnName = "Gas"
                Case "WATER" : dt.Columns(index).ColumnName = "Water"
                Case "DAYS" : dt.Columns(index).ColumnName = "OperatingDays"
                Case "GASINJ" : dt.Columns(index).ColumnName = "InjectionGas"
                Case "WATERINJ" : dt.Columns(index).ColumnName = "InjectionWater"
                Case "GASLIFT" : dt.Columns(index).ColumnName = "LiftGas"
                Case "FBHP" : dt.Columns(index).ColumnName = "ReservoirOrInPressure" : foundReservoirOrInPressureColumn = True
                Case "FTHP" : dt.Columns(index).ColumnName = "OutPressure" : foundOutPressureColumn = True
            End Select
        Next
        If foundReservoirOrInPressureColumn = False Then dt.Columns.Add("ReservoirOrInPressure", Type.GetType("System.Double")).AllowDBNull = True
        If foundOutPressureColumn = False Then dt.Columns.Add("OutPressure", Type.GetType("System.Double")).AllowDBNull = True
    End Sub

    ''' <summary>
    ''' Marks this form as a database source for the base class and hooks KeyDown on the path box to
    ''' RevertToPreviousEntry.
    ''' </summary>
    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        FormTools.ApplyOSFont(Me)
        SetDataSourceType(DataSourceTypes.Database)
        'in Designer set 'MaxLength' to zero for both SourceDBTextBox and SourceDBQueryTextBox so that Paste (Ctrl+V) works well
        AddHandler SourceDBTextBox.KeyDown, AddressOf RevertToPreviousEntry
    End Sub

    Protected Overrides Sub LoadProductionTable_Load(sender As Object, e As EventArgs)
        Try
            ' Skipped in the designer, where the base load logic and frmMainV2.Instance are not
            ' used.
            If Not DesignMode Then
                MyBase.LoadProductionTable_Load(sender, e)
                ' The run name is taken from the active model's historical run only when a target
                ' database is set and that run exists.
                If Len(DatabaseTextBox.Text) > 0 AndAlso
                    Not frmMainV2.Instance.GetActiveModel(True) Is Nothing AndAlso
                    Not frmMainV2.Instance.GetActiveModel(True).HistoricalSpectre Is Nothing Then
                    RunNameTextBox.Text = frmMainV2.Instance.GetActiveModel(True).HistoricalSpectre.LongName
                End If
                ' Restores the database and query saved by the last successful
                ' ReadDataIntoDataTable.
                SourceDBTextBox.Text = frmMainV2.Instance.MyFutureUserSettings.DatabaseForLoadingHistoricalData
                SourceDBQueryTextBox.Text = frmMainV2.Instance.MyFutureUserSettings.QueryNameForHistoricalData
                optionTimePeriod.Checked = True
                HistoricalCheckBox.Checked = True
                DetermineIfSpectreExistsAndSetEnablingAccordingly()
                'form size must be set in designer to the minimum desired size
                FormTools.ConstrainSizeToVisibleScreenArea(Me)
            End If
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub
End Class
