' Imports production data from a simulator RSM summary file into one DatabaseProductionProfile per
' selected entity. Choosing a file, either with the browse button or by leaving the text box, runs
' GetRSMFileTypeAndColumnWidth and then FillEntityNameBox, which lists the entity names found in
' the file. On import, ReadDataIntoDBProfiles creates the profiles and runs GetRSMData on a thread
' that it waits for. GetRSMData builds the date series with GetRSMDates, fills the profiles block
' by block through ReadRSMDataBlock, and then turns rates into operating days and cumulative lift
' gas. Header and data rows are split by ParseLine, which depends on the format and column width
' set by detection, so detection must run before any parsing.
Imports FUTURES.Core.DatabaseProductionProfile
Imports FUTURES.Core

Friend Class LoadRSMData
    Inherits LoadProductionTable

    ''' <summary>
    ''' Layouts that ParseLine can split. Excel rows are tab separated and are detected when the
    ''' file starts with a line break. Lotus files start with a space and use a fixed width of 13.
    ''' Standard and Narrow use the measured width, and Narrow means exactly 10. Unknown is set when
    ''' no file is chosen.
    ''' </summary>
    Private Enum RSMformatTypes
        Excel = 0
        Lotus = 1
        Standard = 2
        Narrow = 3
        Unknown = 4
    End Enum

    ''' <summary>
    ''' Width of one fixed-width field in characters. It is reset to 0 on each detection and stays 0
    ''' for Excel files, which are split on tabs instead.
    ''' </summary>
    Friend ColumnWidth As Integer
    Private m_RSMformatType As RSMformatTypes
    ''' <summary>
    ''' Widest row, in fields, that ParseLine has produced so far. It only grows, and shorter rows
    ''' are padded to it so that a column index taken from a header row stays in range.
    ''' </summary>
    Private MaxNumberOfColumnsEncountered As Integer = 0

    ''' <summary>
    ''' Filled from the list box selection by ReadDataIntoDBProfiles. ReadRSMDataBlock reads it to
    ''' decide which columns of a block to keep.
    ''' </summary>
    Private selectedEntityNames As System.Collections.Specialized.StringCollection

    Private ReadOnly Property RSMformatType As RSMformatTypes
        Get
            Return m_RSMformatType
        End Get
    End Property

    ''' <summary>
    ''' Shows the open-file dialog and, for an existing file, puts its path in the text box. The
    ''' wait cursor set first is restored in Finally on every path, including when an error is
    ''' reported.
    ''' </summary>
    Private Sub RSMBrowseButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RSMBrowseButton.Click

        Try
            Dim cur As Cursor = Cursors.WaitCursor
            Utilities.SetMicePointers(cur)

            Dim ofd As OpenFileDialog = (New FutureOpenFileDialog("RSM_FileOpenDirectory")).OFD
            ofd.Title = "Select RSM File To Import"
            If ofd.ShowDialog(frmMainV2.Instance) = DialogResult.OK AndAlso
                My.Computer.FileSystem.FileExists(ofd.FileName) Then

                RSMTextBox.Text = ofd.FileName
                ' Setting Text from code does not raise the validation events, so the Validated
                ' handler is called directly to detect the format and list the entities.
                RSMTextBox_Validated(RSMTextBox, New EventArgs)

            End If
            ofd = Nothing

        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)

        Finally
            Dim cur As Cursor = Cursors.Default
            Utilities.SetMicePointers(cur)

        End Try

    End Sub

    ''' <summary>
    ''' An empty box is accepted, so the user can clear the choice. A path that does not exist
    ''' cancels the focus change, selects the text for retyping and shows the error marker.
    ''' </summary>
    Private Sub RSMTextBox_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles RSMTextBox.Validating

        Try
            Dim tb As TextBox = DirectCast(sender, TextBox)

            If tb.Text = "" OrElse My.Computer.FileSystem.FileExists(tb.Text) Then
                ErrorProvider1.SetError(tb, "")
            Else
                e.Cancel = True
                tb.SelectAll()
                ErrorProvider1.SetError(tb, "File Not Found")
            End If

        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Re-reads the chosen file only when the path has changed. It detects the layout, refills the
    ''' entity list, suggests a run name, and enables the entity controls only when at least one
    ''' entity was found.
    ''' </summary>
    Private Sub RSMTextBox_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles RSMTextBox.Validated

        Try
            Dim cur As Cursor = Cursors.WaitCursor
            Utilities.SetMicePointers(cur)

            ' Tag holds the last path processed. Exit Try still passes through Finally, so the
            ' cursor is restored when nothing has changed.
            If RSMTextBox.Text.Equals(CStr(RSMTextBox.Tag)) Then Exit Try

            If Len(RSMTextBox.Text) > 0 Then
                ' This must run before FillEntityNameBox, because the entity names are split by
                ' ParseLine, which uses the format and ColumnWidth set here.
                GetRSMFileTypeAndColumnWidth(RSMTextBox.Text)
                FillEntityNameBox(RSMTextBox.Text)

                If EntitiesListBox.Items.Count > 0 Then
                    ' A run name is suggested only when the user has not typed one and a database
                    ' address is present.
                    If Len(RunNameTextBox.Text) = 0 AndAlso Len(DatabaseTextBox.Text) > 0 Then
                        Dim database As FUTUREDatabase = FUTUREApplication.Instance.FutureDatabaseFromAddress(DatabaseTextBox.Text)
                        Dim rsmFolder As DatabaseFolder = Nothing
                        ' The folder comes from the database's most recently used SaveSpectre
                        ' folder. A missing database or folder falls back to the bare file name.
                        If database IsNot Nothing Then rsmFolder = database.DatabaseFolderFromId(database.RecentFolderID(FUTUREDatabase.RecentFolderTypes.SaveSpectre))
                        If rsmFolder IsNot Nothing Then
                            ' For example, a folder named Runs and the file C:\data\case1.RSM give
                            ' "Runs\case1".
                            RunNameTextBox.Text = rsmFolder.LongName & "\" & IO.Path.GetFileNameWithoutExtension(RSMTextBox.Text)
                        Else
                            RunNameTextBox.Text = IO.Path.GetFileNameWithoutExtension(RSMTextBox.Text)
                        End If
                        DetermineIfSpectreExistsAndSetEnablingAccordingly()
                    End If
                Else
                    EvvezoTaskDialog.EvvezoMessageBox.Show("'" & My.Computer.FileSystem.GetName(RSMTextBox.Text) & "' is empty or is not a valid RSM file.", "Invalid RSM File", Windows.Forms.MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Warning)

                End If
            Else
                ' An emptied path clears the list and marks the format Unknown, so the controls
                ' below are disabled.
                EntitiesListBox.Items.Clear()
                m_RSMformatType = RSMformatTypes.Unknown

            End If

            If EntitiesListBox.Items.Count > 0 Then
                EntitiesListBox.Enabled = True
                EntitiesLabel.Enabled = True
                SelectAllButton.Enabled = True
            Else
                EntitiesLabel.Enabled = False
                EntitiesListBox.Enabled = False
                SelectAllButton.Enabled = False
            End If

            ' Set only when no exception occurred. After an error, the same path is therefore
            ' processed again on the next validation.
            RSMTextBox.Tag = RSMTextBox.Text

        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)

        Finally
            Dim cur As Cursor = Cursors.Default
            Utilities.SetMicePointers(cur)

        End Try

    End Sub

    ''' <summary>
    ''' Gives the base class the path typed or browsed into the RSM text box.
    ''' </summary>
    Protected Overrides ReadOnly Property sourceFileName As String
        Get
            Return RSMTextBox.Text
        End Get
    End Property

    ''' <summary>
    ''' Selects every listed entity, so that all of them are imported.
    ''' </summary>
    Private Sub SelectAllButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SelectAllButton.Click

        Try
            For i As Integer = 0 To EntitiesListBox.Items.Count - 1
                EntitiesListBox.SetSelected(i, True)
            Next

        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Base checks run first. The thrown ApplicationException carries the message for the user when
    ''' no file is given or no entity is selected.
    ''' </summary>
    Protected Overrides Sub ValidateEntries()

        MyBase.ValidateEntries()

        If Len(RSMTextBox.Text) = 0 Then
            Throw New ApplicationException("Please specify an RSM file to import from.")
        ElseIf EntitiesListBox.SelectedItems.Count = 0 Then
            Throw New ApplicationException("Please select the entities to import.")
        End If

    End Sub

    ''' <summary>
    ''' Creates one empty profile per selected entity and records the selected names. It then loads
    ''' the data on a worker thread.
    ''' </summary>
    Protected Overrides Sub ReadDataIntoDBProfiles()

        '  Get the entities to import from user.
        selectedEntityNames.Clear()
        For i As Integer = 0 To EntitiesListBox.SelectedItems.Count - 1
            selectedEntityNames.Add(EntitiesListBox.SelectedItems(i))
            Dim dbProfile As New DatabaseProductionProfile
            dbProfile.EntityName = EntitiesListBox.SelectedItems(i)
            ' GetRSMData and ReadRSMDataBlock find these profiles by exact entity name, so each
            ' selected name gets its own profile here.
            DBProfiles.Add(dbProfile)
        Next

        '  Create and start the load thread.
        Dim importThread As New Threading.Thread(AddressOf GetRSMData) With {.CurrentCulture = Globalization.CultureInfo.CreateSpecificCulture("")}  'invariant number format
        ' Join blocks the calling thread until GetRSMData finishes. The thread's purpose is the
        ' culture set above, which applies to the conversions made while loading.
        importThread.Start()
        importThread.Join()

    End Sub

    Private Sub GetRSMFileTypeAndColumnWidth(ByVal RSMFileName As String)

        Dim rsmReader As New System.IO.StreamReader(RSMFileName)
        Dim dataLine As String
        Dim lineNumber As Integer
        Dim charNumber As Integer
        Dim inGroupOfSpaces As Boolean
        Dim prevGos As Integer
        Dim prevNws As Integer
        Dim minInterSpanGroupOfSpaces As Integer
        Dim minNWS As Integer
        Dim gosMatch As Boolean
        Dim nwsMatch As Boolean   'non=MatchedWhiteSpace
        Dim countSpansOf10 As Integer 'count of spans 10 characters wide
        Dim countSpansOf13 As Integer 'count of spans 13 characters wide
        Dim countSpansOf15 As Integer 'count of spans 15 characters wide
        Dim countGroupsInGosCol As Integer  'Count of number of columns in groups of spaces

        ColumnWidth = 0 ' Initialise

        ' Peek looks at the first character without consuming it. A line break means a
        ' tab-separated Excel export, and a leading space means the Lotus layout with a fixed
        ' width of 13.
        Select Case rsmReader.Peek
            Case AscW(vbCr), AscW(vbLf)
                m_RSMformatType = RSMformatTypes.Excel
                Exit Sub
            Case AscW(" ")
                m_RSMformatType = RSMformatTypes.Lotus
                ColumnWidth = 13
                Exit Sub
        End Select

        ' The first ten lines are header text, so they are skipped before the spacing is measured.
        For lineNumber = 1 To 10
            rsmReader.ReadLine()
        Next

        With rsmReader
            ' Starting reading lines, column by column. Look for consistent columns.
            For lineNumber = 11 To 15
                dataLine = rsmReader.ReadLine
                inGroupOfSpaces = True 'reset
                prevGos = -1    'reset
                prevNws = -1    'reset
                For charNumber = 0 To dataLine.Length - 1
                    ' prevGos holds where the last run of non-space characters began, and prevNws
                    ' where the last run of spaces began. Each distance between two such starts is
                    ' counted, and the first distance of each kind is kept.
                    If inGroupOfSpaces Then     'record position and length of nonWhiteSpace
                        If Not (Char.IsWhiteSpace(dataLine(charNumber))) Then 'next nonWhiteSpace encountered
                            If prevGos > -1 Then 'there is data to compare with
                                If minInterSpanGroupOfSpaces > 0 Then
                                    ' Despite its name, gosMatch becomes True when a later
                                    ' distance differs from the first one, meaning the starts of
                                    ' the values are not evenly spaced.
                                    If minInterSpanGroupOfSpaces <> charNumber - prevGos Then
                                        gosMatch = True
                                    End If
                                Else
                                    minInterSpanGroupOfSpaces = charNumber - prevGos
                                End If
                                countGroupsInGosCol += 1
                                Select Case charNumber - prevGos
                                    Case 10
                                        countSpansOf10 += 1
                                    Case 13
                                        countSpansOf13 += 1
                                    Case 15
                                        countSpansOf15 += 1
                                End Select
                            End If
                            prevGos = charNumber
                            inGroupOfSpaces = False
                        End If
                    Else
                        ' This is the same measurement for the starts of space runs, that is,
                        ' where values end. Right-aligned values of different lengths still end at
                        ' evenly spaced positions.
                        If Char.IsWhiteSpace(dataLine(charNumber)) Then 'next group of spaces encountered
                            If prevNws > -1 Then 'there is data to compare with
                                If minNWS > 0 Then
                                    If minNWS <> charNumber - prevNws Then
                                        nwsMatch = True
                                    End If
                                Else
                                    minNWS = charNumber - prevNws
                                End If
                                countGroupsInGosCol += 1
                                Select Case charNumber - prevNws
                                    Case 10
                                        countSpansOf10 += 1
                                    Case 13
                                        countSpansOf13 += 1
                                    Case 15
                                        countSpansOf15 += 1
                                End Select
                            End If
                            prevNws = charNumber
                            inGroupOfSpaces = True
                        End If
                    End If
                Next charNumber
            Next lineNumber

            ' If the values start at 7, 20 and 33, the distances 13 and 13 keep gosMatch False, so
            ' the width is 13. Otherwise the end positions are tried, and then a majority vote
            ' over all pooled distances. For example, 11 distances of 13 out of 20 gives 22 > 20,
            ' so the width is 13.
            If gosMatch = False Then  'defines the column width for ambiguous cases
                ColumnWidth = minInterSpanGroupOfSpaces
            ElseIf nwsMatch = False Then
                ColumnWidth = minNWS
            ElseIf 2 * countSpansOf10 > countGroupsInGosCol Then
                ColumnWidth = 10
            ElseIf 2 * countSpansOf13 > countGroupsInGosCol Then
                ColumnWidth = 13
            ElseIf 2 * countSpansOf15 > countGroupsInGosCol Then
                ColumnWidth = 15
            Else
                Throw New ApplicationException("Irregular columns. For assistance, please email support@vendor.example, with the RSM file attached, if this is possible.")
            End If

        End With

        ' Any width other than 10 is treated as Standard, including 13, 15 or any other evenly
        ' spaced value found above.
        If ColumnWidth = 10 Then
            m_RSMformatType = RSMformatTypes.Narrow
        Else
            m_RSMformatType = RSMformatTypes.Standard
        End If
    End Sub

    ''' <summary>
    ''' Splits one line into trimmed field strings using the detected format. It is used for every
    ''' header and data row, so all callers index fields by the same column numbers.
    ''' </summary>
    Private Function ParseLine(ByVal lineToParse As String) As String()

        Dim numberOfColumns As Integer
        Dim whiteSpaceDelims As String()
        Dim i As Integer

        If RSMformatType = RSMformatTypes.Excel Then
            ' Excel rows are split on tabs, and ColumnWidth plays no part.
            whiteSpaceDelims = Split(lineToParse, vbTab)
            ' Remove spaces and extra commas from each column
            For i = 0 To UBound(whiteSpaceDelims)
                whiteSpaceDelims(i) = whiteSpaceDelims(i).Trim
            Next
            If whiteSpaceDelims.Length < MaxNumberOfColumnsEncountered Then
                ' ReDim Preserve adds Nothing entries to reach the widest row seen, so a short row
                ' can still be indexed by header column numbers.
                ReDim Preserve whiteSpaceDelims(MaxNumberOfColumnsEncountered - 1)
            Else
                MaxNumberOfColumnsEncountered = whiteSpaceDelims.Length
            End If
            ParseLine = whiteSpaceDelims

        Else
            ' Each field skips its first character and takes the next ColumnWidth-1. With width
            ' 13, field 2 is characters 27 to 38. A line shorter than the widest seen so far is
            ' padded with blanks to that width, so indexing by a header's column number does not
            ' go out of range on a blank or short row. Beyond that width a trailing partial field
            ' is dropped by the Floor.
            lineToParse = lineToParse.PadRight(ColumnWidth * MaxNumberOfColumnsEncountered)
            ' Floor is applied to the padded length. For example, 40 characters at width 13 give 3
            ' fields and drop the last character.
            numberOfColumns = Math.Floor(lineToParse.Length / ColumnWidth)
            If numberOfColumns > MaxNumberOfColumnsEncountered Then MaxNumberOfColumnsEncountered = numberOfColumns
            ReDim whiteSpaceDelims(numberOfColumns - 1)
            i = 0

            For i = 0 To numberOfColumns - 1
                ' Remove spaces and extra commas from each column
                whiteSpaceDelims(i) = lineToParse.Substring(1 + ColumnWidth * i, ColumnWidth - 1).Trim
                ' Chr(34) is the double quote, so quoted fields lose their quotes.
                whiteSpaceDelims(i) = whiteSpaceDelims(i).Replace(Chr(34), "")
            Next
            ParseLine = whiteSpaceDelims
        End If

    End Function

    ''' <summary>
    ''' Replaces the list box contents with the entity names from GetRSMEntityNames, in the order
    ''' they first appear in the file.
    ''' </summary>
    Private Sub FillEntityNameBox(ByVal RSMFileName As String)

        Dim tmpCollection As New System.Collections.Specialized.StringCollection
        Dim RSMCollection As System.Collections.Specialized.StringCollection
        Dim entityName As String

        RSMCollection = GetRSMEntityNames(RSMFileName)

        '  Fill the ListBox.
        EntitiesListBox.Items.Clear()
        For Each entityName In RSMCollection
            EntitiesListBox.Items.Add(entityName)
        Next entityName

    End Sub

    ''' <summary>
    ''' Returns the first profile whose EntityName equals the given name, using an exact,
    ''' case-sensitive comparison, or Nothing if none matches.
    ''' </summary>
    Private Function GetDBProfileByEntityName(ByVal entityName As String) As FUTURES.Core.DatabaseProductionProfile

        For Each dbProfile As FUTURES.Core.DatabaseProductionProfile In DBProfiles
            If dbProfile.EntityName.Equals(entityName) Then
                Return dbProfile
            End If
        Next

        Return Nothing

    End Function

    ''' <summary>
    ''' Builds the date array shared by all entities. It finds the DATE, TIME or YEARS header
    ''' column, starts at the first row where that column holds a date or number, and adds one date
    ''' per following row until a row breaks the series.
    ''' </summary>
    Private Function GetRSMDates(ByVal RSMfilename As String) As Date()

        Dim RSMreader As New System.IO.StreamReader(RSMfilename)
        Dim varNameLine As String
        Dim varNameSplit() As String
        Dim varNameLineNum As Integer
        Dim colNum As Integer

        ' Set columnNumber to an error value
        Dim dateColumnNumber As Integer = -1
        Dim timeColumnNumber As Integer = -1
        Dim haveFoundDate As Boolean
        Dim haveFoundTime As Boolean
        Dim haveFoundYears As Boolean
        Dim RSMDataArray() As Date
        Dim RSMDataString() As String

        ' Test file format. Look downwards through the first 5 lines, (because sometimes the DATE column lies after the TIME column)  
        Dim dateArrayCapacity As Integer
        For varNameLineNum = 0 To 4
            varNameLine = RSMreader.ReadLine
            varNameSplit = ParseLine(varNameLine)

            For colNum = 0 To UBound(varNameSplit)
                ' Matching continues after TIME is found, so a later DATE on the same line is
                ' still picked up.
                If varNameSplit(colNum) = "SUMMARY" Then  ' In a "lotus in window" file "DATE" comes after "SUMMARY"
                    Exit For
                ElseIf varNameSplit(colNum) = "DATE" Then ' In a lotus or an excel file "DATE" comes before "SUMMARY"
                    haveFoundDate = True
                    dateColumnNumber = colNum
                End If
                If varNameSplit(colNum) = "TIME" Then
                    haveFoundTime = True
                    haveFoundYears = False
                    timeColumnNumber = colNum
                End If
                ' YEARS is used only when no TIME column has been seen, and a later TIME replaces
                ' it.
                If Not haveFoundTime And varNameSplit(colNum) = "YEARS" Then
                    haveFoundYears = True
                    timeColumnNumber = colNum
                End If
            Next
            ' The search stops at the first header line that yields any of the three columns.
            If haveFoundDate Or haveFoundTime Or haveFoundYears Then
                Exit For
            End If
        Next varNameLineNum

        If Not (haveFoundDate Or haveFoundTime Or haveFoundYears) Then
            Throw New ApplicationException("FUTURES did not find a DATE, TIME or YEARS column in the RSM file.")
        End If

        ' Now we have the column number. Look down for a real date in this column.
        If dateColumnNumber = -1 Then
            ' Without a DATE column, the TIME or YEARS column also supplies the row's dates.
            dateColumnNumber = timeColumnNumber
        End If

        Do While RSMreader.Peek >= 0
            RSMDataString = ParseLine(RSMreader.ReadLine)
            If UBound(RSMDataString) >= dateColumnNumber Then
                If (IsDate(RSMDataString(dateColumnNumber)) = True Or (IsNumeric(RSMDataString(dateColumnNumber)) = True)) Then Exit Do
            End If
        Loop

        If Not RSMreader.Peek >= 0 Then
            Throw New ApplicationException("FUTURES failed to find valid data in the RSM file.")
        End If

        ' Resize array after loop
        '  reset arrayCapacity counter
        dateArrayCapacity = 32000
        ' This is an upper bound on the number of rows. The loop below lowers it to the row index
        ' at which the series ends, and it ends when colNum reaches it.
        ReDim RSMDataArray(dateArrayCapacity)
        ' initialise date- if there is no date in the RSM file we must create a realistic date array for the yearly output of visfit
        colNum = 0
        If haveFoundDate Then
            RSMDataArray(0) = CDate(RSMDataString(dateColumnNumber))
        ElseIf haveFoundTime Then
            ' TIME is taken as days after the OLE Automation base date. YEARS is converted to days
            ' at 365.25 per year, so 2.5 years becomes 913.125 days after that base.
            RSMDataArray(0) = Date.FromOADate(ftCDbl(RSMDataString(timeColumnNumber)))
        Else
            'otherwise assume a yearly output
            RSMDataArray(0) = Date.FromOADate(365.25 * ftCDbl(RSMDataString(timeColumnNumber)))  'to keep all relavent cumulative data is date order
        End If

        ' used to find difference in dates
        Dim prevDate As Double
        ' prevDate holds the time-column value of the previous row, so that the step between rows
        ' can be measured.
        If Not timeColumnNumber < 0 Then
            prevDate = ftCDbl(RSMDataString(timeColumnNumber))
        End If
        Dim timeStep As Double

        ' With a blank row as the fifth date row, for example, colNum is 4 when the row is read,
        ' the capacity becomes 4, and the array keeps indexes 0 to 3.
        Do
            ' The end of the file ends the dates as a blank line does.
            RSMDataString = ParseLine(If(RSMreader.ReadLine, ""))
            colNum = colNum + 1
            If UBound(RSMDataString) >= dateColumnNumber Then
                If haveFoundDate Then
                    If IsDate(RSMDataString(dateColumnNumber)) Then
                        RSMDataArray(colNum) = CDate(RSMDataString(dateColumnNumber))
                        ' A DATE less than 25 days after the previous one is replaced by the
                        ' previous date plus the TIME step in days, or the YEARS step times
                        ' 365.25. For example, TIME going from 100 to 100.5 adds half a day.
                        If ((RSMDataArray(colNum) - RSMDataArray(colNum - 1)).TotalDays < 25) Then
                            If haveFoundTime Then
                                timeStep = ftCDbl(RSMDataString(timeColumnNumber)) - prevDate
                                ' A zero step becomes a tenth of a day, so that equal times do not
                                ' give equal dates.
                                If timeStep = 0 Then timeStep = 0.1
                            ElseIf haveFoundYears Then
                                timeStep = 365.25 * (ftCDbl(RSMDataString(timeColumnNumber)) - prevDate)
                                If timeStep = 0 Then timeStep = 0.1
                                ' A flag to adjust the increment in the date-array. to avoid duplicate dates 
                            Else
                                ' Without a time column the step is negative, so the test below
                                ' leaves the DATE value as read.
                                timeStep = -999.25
                            End If
                            If timeStep > 0 Then RSMDataArray(colNum) = RSMDataArray(colNum - 1).AddDays(timeStep)
                            ' condition given to skip final value from RSM_reader if repeated.
                        End If
                        ' if have found time is false there is no file with missing dates between known values
                        If Not timeColumnNumber < 0 Then prevDate = ftCDbl(RSMDataString(timeColumnNumber))
                        ' A date earlier than the previous one ends the series. The capacity
                        ' equals this row's index, so the final ReDim excludes the row.
                        If RSMDataArray(colNum - 1) > RSMDataArray(colNum) Then
                            dateArrayCapacity = colNum
                        End If
                    Else
                        dateArrayCapacity = colNum
                    End If
                    ' in a year file use when VisFIT is selected- DATE is generated from TIME
                ElseIf IsNumeric(RSMDataString(dateColumnNumber)) Then
                    If haveFoundTime Then
                        RSMDataArray(colNum) = Date.FromOADate(ftCDbl(RSMDataString(timeColumnNumber)))
                    Else
                        RSMDataArray(colNum) = Date.FromOADate(365.25 * ftCDbl(RSMDataString(timeColumnNumber)))
                    End If
                    If RSMDataArray(colNum - 1) > RSMDataArray(colNum) Then
                        dateArrayCapacity = colNum
                    End If
                Else
                    dateArrayCapacity = colNum
                End If
            Else
                ' A row too short to reach the date column also ends the series.
                dateArrayCapacity = colNum
            End If
        Loop Until colNum >= dateArrayCapacity

        ReDim Preserve RSMDataArray(dateArrayCapacity - 1)
        Return RSMDataArray

    End Function

    ''' <summary>
    ''' Runs on the worker thread started by ReadDataIntoDBProfiles. Errors are reported here, and
    ''' dataLoadSuccessful is set only when every step completes.
    ''' </summary>
    Private Sub GetRSMData()

        Try
            ' We must remove a bug in RSM files, where the final date-time occurs twice with different 
            ' cumulative volumes. Previously, Future always took the first value. Now let the second value
            ' prevail.
            Dim datesRepeated As Boolean = False
            Dim datesArray() As Date
            Dim prodProfile As DatabaseProductionProfile
            Dim entityNumber As Integer
            Dim productionDataLength As Integer
            Dim baseDelDay As Double
            Dim day As Double
            Dim wgat As Double
            Dim liftGasRate As Double
            Dim i As Integer
            Dim srcFileName As String

            ' Initialise
            srcFileName = RSMTextBox.Text

            ' "Profile with duplicate dates removed" is the profile without duplicate dates, but once processed
            ' dates will not be identical so do not work on this.
            datesArray = Me.GetRSMDates(srcFileName)  ' needs to be an array before it can be parsed worth the most recent data
            ' This is the index of the last date, which equals the number of intervals. A single
            ' date therefore counts as no data.
            productionDataLength = UBound(datesArray)
            If productionDataLength = 0 Then Throw New ApplicationException("No data found in RSM file.")

            ' Check for repeated dates. If dates are out of order throw an error.
            For i = 0 To UBound(datesArray) - 1
                ' Equal neighbouring dates are allowed but remembered, so that duplicates can be
                ' removed at the end. A later date that goes backwards throws.
                If datesArray(i + 1) <= datesArray(i) Then
                    If datesArray(i + 1) = datesArray(i) Then
                        datesRepeated = True
                    Else
                        Throw New ApplicationException("RSM file contains dates that are not in chronological order.")
                    End If
                End If
            Next

            For Each prodProfile In Me.DBProfiles
                ' Every profile gets arrays sized from the same upper bound and the same dates, so
                ' indexes line up across entities.
                prodProfile.ReDimArrays(productionDataLength, False)
                prodProfile.DatesArray = datesArray
            Next prodProfile

            Dim RSMReader As New IO.StreamReader(srcFileName)
            Dim varNameLine As String

            ' The file is read again from the start. Any line containing a known mnemonic is taken
            ' as the header of a block. ReadRSMDataBlock reads on from the same reader, so this
            ' loop resumes after the rows it consumed.
            While RSMReader.Peek >= 0
                varNameLine = RSMReader.ReadLine
                If VarNameExists(varNameLine, False) Then
                    ReadRSMDataBlock(varNameLine, RSMReader, datesArray)
                End If
            End While

            '  And change vol/day to Cumulative
            For Each prodProfile In DBProfiles

                ' Each pass handles the interval from index entityNumber to entityNumber+1.
                For entityNumber = 0 To productionDataLength - 1

                    ' This may not be the correct figure as it may be post shut in period.
                    baseDelDay = (prodProfile.Dates(entityNumber + 1) - prodProfile.Dates(entityNumber)).TotalDays


                    ' At this point the UserDefinedFluid cumulative holds the WOPR oil rate stored
                    ' by ReadRSMDataBlock. Operating days are the oil produced divided by that
                    ' rate, capped at the interval length. For example, oil rising from 1000 to
                    ' 1600 at 20 per day gives 30 days, reduced to 28 in a 28-day interval.
                    If prodProfile.UserDefinedFluid.Cumulative(entityNumber) <> 0 Then
                        day = (prodProfile.Oil.Cumulative(entityNumber + 1) - prodProfile.Oil.Cumulative(entityNumber)) / prodProfile.UserDefinedFluid.Cumulative(entityNumber)
                        If day > baseDelDay Then day = baseDelDay
                        prodProfile.CumulativeOperatingDays(entityNumber + 1) = prodProfile.CumulativeOperatingDays(entityNumber) + day
                        ' The rate was only held here temporarily, so the slot is cleared once it
                        ' has been used.
                        prodProfile.UserDefinedFluid.Cumulative(entityNumber) = 0
                    ElseIf prodProfile.CumulativesShowActivityInPeriod(entityNumber) Then    ' This is the last day of a delta time step.
                        prodProfile.CumulativeOperatingDays(entityNumber + 1) = prodProfile.CumulativeOperatingDays(entityNumber) + baseDelDay
                    Else
                        prodProfile.CumulativeOperatingDays(entityNumber + 1) = prodProfile.CumulativeOperatingDays(entityNumber)
                    End If

                    ' wgat is the lift-gas rate from the previous row. liftGasRate carries it from
                    ' one loop pass to the next.
                    wgat = liftGasRate  'assumes injection constant with time

                    ' Until it is overwritten below, this slot holds the WGLIR rate read from the
                    ' file, so it is saved before being turned into a cumulative.
                    liftGasRate = prodProfile.LiftGas.Cumulative(entityNumber)
                    If entityNumber = 0 Then      'bug fix
                        prodProfile.LiftGas.Cumulative(entityNumber) = 0     'bug fix
                    Else    'bug fix
                        ' The cumulative grows by the previous row's rate times the operating days
                        ' in between. For example, 500 per day over 30 operating days adds 15000.
                        prodProfile.LiftGas.Cumulative(entityNumber) = prodProfile.LiftGas.Cumulative(entityNumber - 1) + wgat * (prodProfile.CumulativeOperatingDays(entityNumber) - prodProfile.CumulativeOperatingDays(entityNumber - 1))
                    End If   'bug fix

                    ' Total gas is produced gas plus lift gas, and liquid is oil plus water, for
                    ' each row.
                    prodProfile.TotalGas.Cumulative(entityNumber) = prodProfile.ProdGas.Cumulative(entityNumber) + prodProfile.LiftGas.Cumulative(entityNumber)
                    prodProfile.Liquid.Cumulative(entityNumber) = prodProfile.Oil.Cumulative(entityNumber) + prodProfile.Water.Cumulative(entityNumber)

                Next entityNumber

                ' Will never have a set Lift gas for final time step, so make it the same as for previous time step.
                prodProfile.LiftGas.Cumulative(productionDataLength) = prodProfile.LiftGas.Cumulative(productionDataLength - 1) + _
                    liftGasRate * (prodProfile.CumulativeOperatingDays(productionDataLength) - prodProfile.CumulativeOperatingDays(productionDataLength - 1))

                ' The last row has no following interval, so the totals and the cleared rate slot
                ' are set here separately.
                prodProfile.TotalGas.Cumulative(productionDataLength) = prodProfile.ProdGas.Cumulative(productionDataLength) + prodProfile.LiftGas.Cumulative(productionDataLength)
                prodProfile.Liquid.Cumulative(productionDataLength) = prodProfile.Oil.Cumulative(productionDataLength) + prodProfile.Water.Cumulative(productionDataLength)
                prodProfile.UserDefinedFluid.Cumulative(productionDataLength) = 0

            Next prodProfile

            ' Duplicate dates were kept during the calculation so that all arrays stayed aligned.
            ' Only now are the profiles replaced by their versions without duplicates.
            If datesRepeated Then
                '*** This is why profile with duplicate dates removed is important
                Dim profileWithDuplicateDatesRemoved As New List(Of DatabaseProductionProfile)
                For Each prodProfile In DBProfiles
                    profileWithDuplicateDatesRemoved.Add(prodProfile.GetProfileWithDuplicateDatesRemoved)
                Next
                Me.m_DBProfiles = profileWithDuplicateDatesRemoved
            End If

            ' Set flag.
            dataLoadSuccessful = True

        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Reads one block: the mnemonic line, the units line, a line holding either multipliers or
    ''' entity names, and an entity-name line. It then stores one converted value per date for each
    ''' kept column. It returns False when no column belongs to a selected entity.
    ''' </summary>
    Private Function ReadRSMDataBlock(ByVal varNameLine As String, _
                                      ByRef RSMreader As System.IO.StreamReader, _
                                      ByVal RSMdates() As DateTime) As Boolean

        Dim wellnum As Integer
        Dim varNameSplit() As String

        Dim varunitSplit() As String
        Dim multSplit() As String
        Dim HeadersplitMerged() As String 'merges list of headers from well name line and blank line in RSM file
        Dim cumulativeDelta() As Double
        Dim cumul As Double
        Dim conversionFactor() As Double
        Dim RSMDataSplit() As String
        Dim RSMDataString As String
        Dim dateNum As Integer
        Dim dateColumnNumber As Integer = -1  'set columnNumber to an error value
        Dim entityDB As DatabaseProductionProfile


        varNameSplit = ParseLine(varNameLine) 'varnames
        varunitSplit = ParseLine(RSMreader.ReadLine)             'units
        multSplit = ParseLine(RSMreader.ReadLine)
        HeadersplitMerged = ParseLine(RSMreader.ReadLine)
        ReDim conversionFactor(varNameSplit.Length - 1)

        ' Only exact mnemonic matches are kept. Every other column is blanked, so the data loop
        ' skips it.
        For wellnum = 0 To UBound(varNameSplit)
            If VarNameExists(varNameSplit(wellnum), True) Then
                If Len(multSplit(wellnum)) > 0 Then
                    ' A non-empty value on the multiplier line that does not start with "*" is an
                    ' entity name, and it takes precedence over the fourth line.
                    If Not multSplit(wellnum).StartsWith("*") Then
                        HeadersplitMerged(wellnum) = multSplit(wellnum)
                    End If
                End If

                ' Field-level mnemonics are mapped to their well equivalents under the entity name
                ' "Field", so that FOPT becomes WOPT. FPR is stored as bottom-hole pressure.
                If varNameSplit(wellnum).StartsWith("F") Then
                    If varNameSplit(wellnum) = "FPR" Then
                        varNameSplit(wellnum) = "WBHP"
                    Else
                        varNameSplit(wellnum) = "W" & varNameSplit(wellnum).Remove(0, 1)
                    End If
                    HeadersplitMerged(wellnum) = "Field"
                End If

                ' G mnemonics are also mapped to the W form, but they keep the entity name from
                ' the header.
                If varNameSplit(wellnum).StartsWith("G") Then
                    varNameSplit(wellnum) = "W" & varNameSplit(wellnum).Remove(0, 1)
                End If

                If selectedEntityNames.Contains(HeadersplitMerged(wellnum)) Then
                    conversionFactor(wellnum) = Me.GetConversionFactor(varNameSplit(wellnum), varunitSplit(wellnum), multSplit(wellnum))
                    ' The first kept column is used only to find the first numeric data row of the
                    ' block.
                    If dateColumnNumber = -1 Then dateColumnNumber = wellnum  'just keep first value found
                Else
                    varNameSplit(wellnum) = ""  'ignore column read
                End If

            Else
                varNameSplit(wellnum) = ""
            End If
        Next

        If dateColumnNumber = -1 Then
            ReadRSMDataBlock = False
            Exit Function
        End If

        ' look down rsm column until you find a cumulative value in the dates column
        Do While RSMreader.Peek >= 0
            RSMDataSplit = ParseLine(RSMreader.ReadLine) 'read one line down so datestring is not null 
            If UBound(RSMDataSplit) >= dateColumnNumber Then
                If IsNumeric(RSMDataSplit(dateColumnNumber)) Then Exit Do
            End If
        Loop

        If Not RSMreader.Peek >= 0 Then
            Throw New ApplicationException("FUTURES failed to find valid data in the RSM file.")
        End If

        ReDim cumulativeDelta(UBound(varNameSplit))

        ' One data row is read per date, so the block's rows must line up with the series built by
        ' GetRSMDates.
        For dateNum = 0 To UBound(RSMdates)
            For wellnum = 0 To UBound(varNameSplit)
                If Len(varNameSplit(wellnum)) > 0 Then

                    ' Get the entity database.
                    entityDB = GetDBProfileByEntityName(HeadersplitMerged(wellnum))
                    ' Columns whose name has no profile are skipped for this date.
                    If entityDB Is Nothing Then Continue For

                    ' Only the first row treats a non-numeric cell as zero.
                    If dateNum = 0 AndAlso Not IsNumeric(RSMDataSplit(wellnum)) Then RSMDataSplit(wellnum) = CStr(0.0)
                    cumul = conversionFactor(wellnum) * ftCDbl(RSMDataSplit(wellnum))
                    Select Case varNameSplit(wellnum)
                        Case "WOPT"
                            entityDB.Oil.Cumulative(dateNum) = cumul
                        Case "WGPT"
                            entityDB.ProdGas.Cumulative(dateNum) = cumul
                        Case "WWPT"
                            entityDB.Water.Cumulative(dateNum) = cumul
                        Case "WGIT"
                            entityDB.InjectionGas.Cumulative(dateNum) = cumul
                        Case "WWIT"
                            entityDB.InjectionWater.Cumulative(dateNum) = cumul
                        Case "WBHP"
                            entityDB.ReservoirOrInPressure(dateNum) = cumul
                        Case "WTHP"
                            entityDB.OutPressure(dateNum) = cumul
                        Case "WGLIR"
                            entityDB.LiftGas.Cumulative(dateNum) = cumul
                        Case "WOPR"
                            entityDB.UserDefinedFluid.Cumulative(dateNum) = cumul
                    End Select
                End If
            Next wellnum

            ' At the end of the file RSMDataSplit keeps the last row, so any remaining dates reuse
            ' its values.
            RSMDataString = RSMreader.ReadLine
            ' Parse line
            If Not RSMDataString Is Nothing Then
                RSMDataSplit = ParseLine(RSMDataString)
            End If
        Next dateNum
        Return True

    End Function

    ''' <summary>
    ''' Tests the text against the 22 supported mnemonics. An exact match is used for single column
    ''' tokens, and a substring match is used to spot block header lines.
    ''' </summary>
    Private Function VarNameExists(ByVal lineToSearch As String, _
                                   ByVal exactMatch As Boolean) As Boolean

        Dim wellname(), entityName As String
        wellname = {"WOPT", "WGPT", "WWPT", "WGIT", "WWIT", "WBHP", "WTHP", "WGLIR", "FOPT", "FGPT", "FWPT", "FGIT", "FWIT", "FPR", "FGLIR", "GOPT", "GGPT", "GWPT", "GGIT", "GWIT", "WOPR", "GOPR"}

        For Each entityName In wellname
            If exactMatch Then
                If lineToSearch = entityName Then Return True
            Else
                If lineToSearch.Contains(entityName) Then Return True
            End If
        Next

        Return False

    End Function

    Private Function GetConversionFactor(ByVal varName As String, _
                                         ByVal unitsName As String, _
                                         ByVal multString As String) As Double

        'Define conversions between simulator and reporting units.
        Dim conversionFactor As Double = 1

        ' The second character selects the quantity: O for oil, G for gas and W for water, as in
        ' WOPT, WGPT and WWPT. Pressures such as WBHP and WTHP fall to Case Else.
        Select Case varName.Chars(1)
            Case "O"    'as in WOPT
                If unitsName = "SM3" Or unitsName = "SM3/DAY" Then
                    ' This converts cubic metres to barrels, and 0.035315 converts cubic metres of
                    ' gas to thousands of cubic feet.
                    conversionFactor = 6.2898224
                End If
            Case "G"    'as in WGPT
                If unitsName = "SM3" Or unitsName = "SM3/DAY" Then
                    conversionFactor = 0.035315
                End If
            Case "W"    'as in WWPT
                If unitsName = "SM3" Or unitsName = "SM3/DAY" Then
                    conversionFactor = 6.2898224
                End If
            Case Else
                ' Pressure is scaled unless it is already PSIA, and volumes only from the metric
                ' units tested (SM3 to STB or MSCF). Any other unit keeps a factor of 1.
                If unitsName <> "PSIA" Then
                    ' This converts bar to psi.
                    conversionFactor = 14.503774
                End If
        End Select

        ' Only these exact multiplier strings apply. For example, SM3 with "*10**3" gives
        ' 6.2898224 × 1000 = 6289.8224.
        Select Case multString
            Case "*10**3"
                conversionFactor *= 1000.0#
            Case "*10**6"
                conversionFactor *= 1000000.0#
            Case "*10**9"
                conversionFactor *= 1000000000.0#
            Case "*10**12"
                conversionFactor *= 1000000000000.0#
        End Select

        Return conversionFactor

    End Function

    ''' <summary>
    ''' Scans the whole file for entity names in order of first appearance. "Field" is added once if
    ''' any line contains FOPT. Each line containing WOPT or GOPT is treated as a block header, and
    ''' its oil columns supply the names.
    ''' </summary>
    Private Function GetRSMEntityNames(ByVal RSMFileName As String) As System.Collections.Specialized.StringCollection

        Dim RSMReader As New IO.StreamReader(RSMFileName)
        Dim firstLine As String
        Dim firstLineSplit() As String
        Dim entityName As String
        Dim varUnitsSplit() As String
        Dim entityLine1Split() As String
        Dim wellName As Integer
        Dim entityNames As New System.Collections.Specialized.StringCollection
        Dim firstPass As Boolean

        ' First find a well name from the file and also set its position (called wellname) in the array.
        firstPass = True

        Do While RSMReader.Peek >= 0
            firstLine = RSMReader.ReadLine

            If firstPass AndAlso firstLine.Contains("FOPT") Then
                entityNames.Add("Field")
                firstPass = False
            End If

            If firstLine.Contains("WOPT") Or firstLine.Contains("GOPT") Then
                firstLineSplit = ParseLine(firstLine)            'varnames

                ' The units line is skipped. The next line gives the entity name unless it is
                ' blank or starts with "*", in which case the line after it is used, matching the
                ' rule in ReadRSMDataBlock.
                firstLine = RSMReader.ReadLine
                varUnitsSplit = ParseLine(RSMReader.ReadLine)
                entityLine1Split = ParseLine(RSMReader.ReadLine)

                For wellName = 0 To UBound(firstLineSplit)
                    If firstLineSplit(wellName) = "WOPT" Or firstLineSplit(wellName) = "GOPT" Then  'just need one well name
                        If Len(varUnitsSplit(wellName)) > 0 AndAlso Not varUnitsSplit(wellName).StartsWith("*") Then
                            entityName = varUnitsSplit(wellName)
                        Else
                            entityName = entityLine1Split(wellName)
                        End If
                        If Not entityNames.Contains(entityName) Then entityNames.Add(entityName)
                    End If
                Next

            End If

        Loop

        Return entityNames

    End Function

    ''' <summary>
    ''' Marks the data as simulation output and sets the format to Unknown until a file is chosen.
    ''' It also creates the entity-name collection and hides the units and data-type options, which
    ''' this form does not use.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        InitializeComponent()
        FormTools.ApplyOSFont(Me)

        SetDataSourceType(FUTURES.Core.DataSourceTypes.Simulation)
        ' RevertToPreviousEntry handles key presses in the RSM path box.
        AddHandler RSMTextBox.KeyDown, AddressOf RevertToPreviousEntry
        m_RSMformatType = RSMformatTypes.Unknown

        selectedEntityNames = New System.Collections.Specialized.StringCollection

        ' Hide options.
        sourceUnitsFrame.Visible = False
        TypeOfDataFrame.Visible = False
    End Sub

End Class
