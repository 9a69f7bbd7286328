Imports System.Globalization
Imports System.Threading
Imports FUTURES.Core

Friend Class LoadVFPTables
    Inherits FUTURES.GUI.FutureBaseModalForm

    ' this form allows the user to load a VFP table into a pipeline - can allow the user to 
    ' specify the pipeline name/location.
    '

    Private DbPipelineForSubmission As FUTURES.Core.DatabasePipeline
    ' The existing pipeline that DbPipelineForSubmission replaces, or Nothing.
    Private DbPipelineToOverwrite As FUTURES.Core.DatabasePipeline

    ' enumeration of tubing/pipeline table types (based on the first character
    ' after the 'VFP')
    Private VFPTableType As FUTURES.Core.DatabasePipeline.VFPTableTypes

    ''' <summary>
    ''' Always holds at least one element; a count of 1 means single-file mode.
    ''' </summary>
    Dim m_TextFileNames(0) As String
    Dim m_LoadVfpDataWasSuccessful As Boolean

#Region "Initialization and Cleanup Code for Form"

    Public Sub New()
        MyBase.New()
        InitializeComponent()
        FormTools.ApplyOSFont(Me)
        frmMainV2.Instance.SetHelpTopicID(Me, Utilities.HelpTopicIDs.LoadVFPTabletoDatabase)

        DatabaseBrowseControl.Initialize("Databases", FUTURES.Core.ftrBrowserMode.Open, "")
        PipelineBrowseControl.Initialize(FUTURES.Core.ftrBrowserMode.SaveAs, "", FUTUREDatabase.RecentFolderTypes.SavePipeline,
            EvvezoBrowser.TypesToOpen.Pipelines, False)
    End Sub

#End Region

    Private Sub browseTextFileButton_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) _
        Handles browseTextFileButton.Click

        'prompts the user to enter the file path of the ASCII text file containing the VFP table.

        Dim OriginalCursor As Cursor

        Try
            OriginalCursor = Cursors.WaitCursor
            Utilities.SetMicePointers(OriginalCursor)

            'restrict search to  text files only

            Dim OFD As OpenFileDialog = New FutureOpenFileDialog("VFPDirectory").OFD
            OFD.Multiselect = True
            OFD.FileName = ""
            OFD.Title = "Specify the file(s) containing the VFP table(s)"
            OFD.CheckFileExists = True

            If OFD.ShowDialog(frmMainV2.Instance) = Windows.Forms.DialogResult.OK Then


                'check whether the text file exists
                If My.Computer.FileSystem.FileExists(OFD.FileName) Then
                    VFPFileNameTextBox.Text = OFD.FileName
                    TryToSupplyDefaultForPipelineName()
                End If
            End If


            ' Can be 1 since it won't be null
            Dim lCount As Integer = OFD.FileNames.Count
            ' Multi-selection fills m_TextFileNames and shows a sentinel text. A single selection
            ' keeps one empty slot that LoadVfpData fills from the text box.
            If lCount > 1 Then
                ReDim m_TextFileNames(lCount - 1)
                For i As Integer = 0 To lCount - 1
                    m_TextFileNames(i) = OFD.FileNames(i)
                Next
                VFPFileNameTextBox.Text = "<Multiple selection>"
            ElseIf VFPFileNameTextBox.Text <> "<Multiple selection>" Then
                ReDim m_TextFileNames(0)
            End If

            OFD = Nothing

        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        Finally
            OriginalCursor = System.Windows.Forms.Cursors.Default
            Utilities.SetMicePointers(OriginalCursor)
        End Try

    End Sub

    Private Sub DatabaseBrowseControl_EntryChanged(sender As Object, e As EventArgs) Handles DatabaseBrowseControl.EntryChanged

        Try
            Dim db As FUTURES.Core.FUTUREDatabase = FUTUREApplication.Instance.FutureDatabaseFromAddress(DatabaseBrowseControl.Text)

            ' The pipeline picker stays disabled until the database address resolves, because it
            ' browses inside that database.
            If db IsNot Nothing Then
                PipelineBrowseControl.Enabled = True
                PipelineBrowseControl.SetDatabase(db)
            Else
                PipelineBrowseControl.Enabled = False
            End If

        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
            PipelineBrowseControl.Enabled = False
        End Try

    End Sub

    Private Sub LoadVFPTables_Load(ByVal eventSender As System.Object, eventArgs As EventArgs) Handles Me.Load
        Try

            'Update database location textbox based on active run
            Dim launchedFromRun As Run = frmMainV2.Instance.GetActiveModel(True)

            ' Only used to pre-fill the database; failures are ignored at the catch below.
            If launchedFromRun?.DatabaseRunOpenedFrom(False) IsNot Nothing Then
                DatabaseBrowseControl.Text = launchedFromRun.DatabaseRunOpenedFrom(False).Database.Address
            End If

        Catch ex As Exception
            'Ignore error (if no defaults are detected, then just don't update the db textbox)
        End Try


    End Sub

    ''' <summary>
    ''' Function tries to find the DatabasePipeline object.
    ''' </summary>
    Private Function GetDBPipe(ByVal db As FUTURES.Core.FUTUREDatabase, ByVal dbPipeLongName As String) As FUTURES.Core.DatabasePipeline

        ' An empty name never reaches the database lookup.
        If Len(dbPipeLongName) = 0 Then
            Throw New ApplicationException("Please specify a valid pipeline name for the imported data.")
        End If

        Dim dbPipe As FUTURES.Core.DatabasePipeline = db.DatabasePipelineFromLongName(dbPipeLongName, False)
        DbPipelineToOverwrite = Nothing

        If dbPipe Is Nothing Then
            dbPipe = New FUTURES.Core.DatabasePipeline(db, dbPipeLongName)
        Else
            ' A non-pipeline item with this name is never overwritten.
            If dbPipe.DatabaseItemType <> "Pipeline" Then
                Throw New FUTURES.Core.FUTUREException(String.Format("'{0}' exists in the database but is not a Pipeline file.", dbPipeLongName))
            Else
                ' The default button is No. An existing pipeline is replaced only after
                ' confirmation: a fresh object is built for the same name below, and the old one
                ' is deleted only once the new table has been read, just before it is written.
                If EvvezoTaskDialog.EvvezoMessageBox.Show("Are you sure you want to overwrite the existing pipeline?", "Confirm Overwrite", MessageBoxButtons.YesNo, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button2) = System.Windows.Forms.DialogResult.Yes Then
                    DbPipelineToOverwrite = dbPipe
                Else
                    Throw New FUTURES.Core.FUTUREException("Please specify a different pipeline name or folder in the database.")
                End If
            End If

            dbPipe = New FUTURES.Core.DatabasePipeline(db, dbPipeLongName)
        End If

        If dbPipe Is Nothing Then
            Throw New FUTURES.Core.FUTUREException(String.Format("Error encountered while creating '{0}'.", dbPipeLongName))
        End If

        Return dbPipe


    End Function

    Private Function ReadTextFile(ByVal VFPFilename As String) As String()

        Dim workingArray() As String
        Dim tempstr As String
        Dim LineLen As Integer

        Dim WordArray() As String

        Dim textFilecontents As System.Text.StringBuilder

        textFilecontents = New System.Text.StringBuilder(System.IO.File.ReadAllText(VFPFilename))

        If textFilecontents.Length = 0 Then
            Throw New ApplicationException("'" & VFPFilename & "' contains no data.")
        Else

            ' Turning LF into CR lets CRLF, LF and CR files all split into lines at one character.
            ' The extra blank lines this makes are only appended as spaces.
            textFilecontents.Replace(Chr(10), Chr(13))

            ' Replace any tab characters with spaces, as the DataFileReader class
            ' treats tabs as equal in status to spaces
            textFilecontents.Replace(Chr(9), " ")

            ' Divide the contents of the file into 'blocks', where each block contains a single table
            workingArray = textFilecontents.ToString.Split(Chr(13))
            textFilecontents.Clear()

            For i = 0 To UBound(workingArray)

                ' Make temp string equal to ith line, converted to Capitals
                tempstr = workingArray(i).ToUpper

                ' Remove any harder return
                tempstr = tempstr.Replace(Chr(13), "")

                ' Trim any further spaces from the sides
                tempstr = tempstr.Trim()

                ' If line contains Eclipse comments, remove them
                LineLen = tempstr.IndexOf("--")
                ' Eclipse comments start at '--' and run to the end of the line, so cutting there
                ' also removes any '/' inside the comment.
                If LineLen > -1 Then tempstr = tempstr.Remove(LineLen)

                ' If line contains CMG comments, remove them
                LineLen = tempstr.IndexOf("/")
                ' Text after a '/' is dropped but the '/' itself stays, because it ends a record
                ' and is the split point below. A '/' as the last character leaves the line
                ' unchanged.
                If LineLen > -1 AndAlso LineLen < tempstr.Length - 1 Then
                    tempstr = tempstr.Remove(LineLen + 1)
                End If

                ' If first table type has not yet been read in, check to see whether the
                ' line starts with either 'VFPPROD' or 'VFPINJ'
                If VFPTableType = FUTURES.Core.DatabasePipeline.VFPTableTypes.Unknown Then
                    ' Lines before the first VFPPROD or VFPINJ keyword are skipped. The keyword is
                    ' removed so only its table data enters the buffer.
                    If tempstr.StartsWith("VFPPROD") Then
                        VFPTableType = FUTURES.Core.DatabasePipeline.VFPTableTypes.Prod
                        tempstr = tempstr.Replace("VFPPROD", "")
                        textFilecontents.Append(" " & tempstr)
                    ElseIf tempstr.StartsWith("VFPINJ") Then
                        VFPTableType = FUTURES.Core.DatabasePipeline.VFPTableTypes.Inj
                        tempstr = tempstr.Replace("VFPINJ", "")
                        textFilecontents.Append(" " & tempstr)
                    End If
                Else
                    ' Continue reading in data until you come across a second 'VFPPROD' or 'VFPINJ'
                    If tempstr.StartsWith("VFPPROD") Or tempstr.StartsWith("VFPINJ") Then
                        ' Only the first table in a file is imported; everything from the second
                        ' keyword on is ignored.
                        Exit For
                    Else
                        textFilecontents.Append(" " & tempstr)
                    End If
                End If
            Next

        End If

        ' make sure that at least one 'block' of data was read.
        If ((textFilecontents.Length = 0) Or (VFPTableType = FUTURES.Core.DatabasePipeline.VFPTableTypes.Unknown)) Then
            ' Also reached when the keyword is present but nothing followed it. An empty or
            ' whitespace-only file fails here, or at 351 if it is empty.
            Throw New ApplicationException("'" & VFPFilename & "' does not contains any valid VFPPROD or VFPINJ data.")

        End If

        ' Divide the contents of the array into 'blocks', where each block contains a single VFP table
        ' convert back to string used for input
        WordArray = textFilecontents.ToString.Split("/"c)

        ' Block 0 is the header line (variable types and units). Blocks 1 to 5 are the axes in
        ' FLO, THP, WFR, GFR, ALQ order, and the BHP records follow.
        Return WordArray


    End Function

    Private Function GetConversionFactors(ByVal linebuffer As String) As Double()
        ' look for valid definitions for metric (otherwise assume field units)
        ' otherwise just leave at zero
        ' array will the conversion factors to change values in metric to field units.

        Dim cfArray(5) As Double

        ' "METRIC" anywhere in the header block selects metric conversion. Anything else is taken
        ' as field units with factor 1. Index 0 is never used, because the axes are numbered 1 to
        ' 5.
        If linebuffer.ToUpper.Contains("METRIC") Then

            cfArray = DbPipelineForSubmission.GetMetricToFieldConversionFactors()

            ' in case oil fields want to import field data.

        Else

            For i As Integer = 1 To 5
                cfArray(i) = 1
            Next

        End If

        Return cfArray


    End Function

    Private Function ReadXiValues(ByVal linebuffer As String,
                               ByVal conversionFactor As Double,
                               ByRef XiValuesCollection As List(Of Double)) As Integer

        ' read the next line into the flow rate array, converting the values 
        '(by default from metric to field units)
        Dim THPCount As Integer = 0

        ' Empty the current collection of x-axis values
        XiValuesCollection.Clear()

        ' Divide the line into words (separated only by single spaces therein)
        Dim wordArray() As String = linebuffer.Split(" "c)

        ' Read the values, adding each value in turn to the appropriate vector.
        For i As Integer = 0 To wordArray.GetUpperBound(0)
            ' Split on single spaces leaves empty words between repeated spaces, and IsNumeric
            ' drops them. Repeat forms such as 3*100 are not expanded here; only ReadYValues
            ' expands them.
            If IsNumeric(wordArray(i)) Then
                THPCount += 1
                XiValuesCollection.Add(conversionFactor * FUTURES.Core.Utilities.ftCDbl(wordArray(i)))
            End If
        Next i

        Return THPCount
    End Function

    Private Sub ReadYValues(ByVal linebuffer As String,
                            ByVal conversionFactor As Double,
                            ByVal NumOfPointsVector() As Integer,
                            ByRef inletPressValues() As Double)


        ' read the next line into the BHP vector
        '(by default convarting the values from metric to field values)

        Dim wordArray() As String
        Dim BHPCount As Integer = 0
        Dim ALQCounter As Integer
        Dim THPCounter As Integer
        Dim WFRCounter As Integer
        Dim GFRCounter As Integer

        Dim THPJump As Integer

        ' Divide the line into words (separated only by single spaces therein)

        ' enable repetition factor operator *a, where "a*b" is one 
        ' implying that "b" should be repeated "a" number of times

        wordArray = ExpandAsterisksInEclipseFormat(linebuffer.Split(" "c))


        ' Read the values, adding each value in turn to the appropriate vector.
        For i As Integer = 0 To UBound(wordArray)
            If IsNumeric(wordArray(i)) Then

                BHPCount += 1

                If Not DbPipelineForSubmission.IsFunctionOfThpAndFloOnly Then


                    If BHPCount > 4 Then
                        inletPressValues(BHPCount + THPJump) = _
                        conversionFactor * FUTURES.Core.Utilities.ftCDbl(wordArray(i))
                    Else
                        Select Case BHPCount
                            Case 1
                                THPCounter = CInt(wordArray(i))
                            Case 2
                                GFRCounter = CInt(wordArray(i))
                            Case 3
                                WFRCounter = CInt(wordArray(i))
                            Case 4
                                ALQCounter = CInt(wordArray(i))
                                ' Each non-THP/FLO record opens with four 1-based indices (THP,
                                ' GFR, WFR, ALQ) and then one BHP per flow point. THPJump turns
                                ' them into a base offset into inletPressValues. The -5 cancels
                                ' BHPCount, which reaches 5 at the first BHP on the line. Example:
                                ' with 3 flow points and indices 2,1,1,1, THPJump = 1*3 - 5 = -2,
                                ' so the three BHPs land at 3, 4 and 5.
                                THPJump = (ALQCounter - 1) * NumOfPointsVector(1) _
                                    * NumOfPointsVector(2) * NumOfPointsVector(4) _
                                    * NumOfPointsVector(3) + (WFRCounter - 1) _
                                    * NumOfPointsVector(1) * NumOfPointsVector(2) _
                                    * NumOfPointsVector(3) + (GFRCounter - 1) _
                                    * NumOfPointsVector(1) * NumOfPointsVector(2) _
                                    + (THPCounter - 1) * NumOfPointsVector(1) - 5
                        End Select
                    End If

                Else
                    If BHPCount > 1 Then
                        inletPressValues(BHPCount + THPJump) = _
                            conversionFactor * FUTURES.Core.Utilities.ftCDbl(wordArray(i))
                    Else
                        THPCounter = CInt(wordArray(i))
                        ' For THP/FLO-only tables, each record is one THP index followed by the
                        ' BHPs. The -2 cancels BHPCount, which reaches 2 at the first BHP.
                        ' Example: with 3 flow points and THP index 2, THPJump = 3 - 2 = 1, so the
                        ' BHPs fill 3, 4 and 5.
                        THPJump = (THPCounter - 1) _
                                  * NumOfPointsVector(1) - 2
                    End If

                End If

            End If
        Next i


    End Sub

    Private Shared Function ExpandAsterisksInEclipseFormat(ByVal WordArray() As String) As String()

        ' This is an upper bound, not a count, and each "a*b" word adds a-1 slots. Example:
        ' {"1","3*2.5","4"} has upper bound 2, grows to 4, and expands to 1, 2.5, 2.5, 2.5, 4.
        Dim cWordsInOriginalArray As Integer = WordArray.GetUpperBound(0)
        Dim cWordsInNewArray As Integer = cWordsInOriginalArray

        Dim SubArray1() As String = New String(cWordsInOriginalArray) {}
        Dim SubArray2() As Integer = New Integer(cWordsInOriginalArray) {}
        Dim ExpandedArray() As String
        Dim Factor As Integer

        ' first need to calculate the number of words in the new array
        For w = 0 To cWordsInOriginalArray

            ' if the current item is in the form a repeated b times, then 'a' will be added to the
            ' new array 'b' times.  Character 'a' will be in the first subarray, 'b' (number
            ' of times to be repeated) will be in the second subarray
            Dim splitWord() As String = WordArray(w).Split("*"c)
            If splitWord.GetUpperBound(0) > 0 Then
                SubArray2(w) = CInt(splitWord(0))
                SubArray1(w) = splitWord(1)
                cWordsInNewArray += (SubArray2(w) - 1)

            Else
                SubArray2(w) = 1
                SubArray1(w) = WordArray(w)

            End If

        Next w

        ReDim ExpandedArray(cWordsInNewArray)

        For w = 0 To cWordsInOriginalArray

            For i As Integer = 0 To SubArray2(w) - 1
                ExpandedArray(Factor) = SubArray1(w)
                Factor += 1

            Next

        Next w

        Return ExpandedArray

    End Function

    Private Sub OKButton_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) _
        Handles OKButton.Click

        ' ReadTextFile sets VFPTableType only while it is Unknown, so it must be reset before each
        ' file; 688 repeats this inside the loop.
        VFPTableType = FUTURES.Core.DatabasePipeline.VFPTableTypes.Unknown

        Dim OriginalCursor As Cursor

        Try
            OriginalCursor = Cursors.WaitCursor
            Utilities.SetMicePointers(OriginalCursor)
            ' An empty name gives the invariant culture while the import runs. IsNumeric and CInt
            ' therefore read '.' as the decimal point whatever the user's regional settings, and
            ' the previous culture is restored afterwards.
            Dim savedCulture As CultureInfo = Thread.CurrentThread.CurrentCulture
            Thread.CurrentThread.CurrentCulture = CultureInfo.CreateSpecificCulture("")
            ' The import runs until every file is processed, so the success flag and
            ' DbPipelineForSubmission are final when read below.
            Try
                LoadVfpData()
            Finally
                Thread.CurrentThread.CurrentCulture = savedCulture
            End Try

            ' LoadVfpData has already reported the error, so nothing more is shown.
            If m_LoadVfpDataWasSuccessful = False Then Return


            If (m_TextFileNames.Count = 1) Then
                EvvezoTaskDialog.EvvezoMessageBox.Show("'" & Me.VFPFileNameTextBox.Text & "'" & " successfully imported to '" & Me.PipelineBrowseControl.Text & "'.",
                                      "Load VFP Table", MessageBoxButtons.OK, MessageBoxIcon.Information)

            Else

                EvvezoTaskDialog.EvvezoMessageBox.Show(m_TextFileNames.Count.ToString & " tubing/pipeline tables successfully imported.",
                                      "Load VFP Table", MessageBoxButtons.OK, MessageBoxIcon.Information)

            End If

            ' DbPipelineForSubmission refers to the last file imported; all files share one
            ' database.
            DbPipelineForSubmission.Database.RaiseGuiNeedsUpdatingEvent(Me)
            VFPFileNameTextBox.Text = ""
            PipelineBrowseControl.Text = ""

        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        Finally
            OriginalCursor = System.Windows.Forms.Cursors.Default
            Utilities.SetMicePointers(OriginalCursor)
        End Try



    End Sub

    ''' <summary>
    ''' Function that will contain the vfp data reading routine
    ''' </summary>
    Private Sub LoadVfpData()

        Try
            ' Stays False unless every file finishes. Files before a failing one have already been
            ' through WritePropertiesToDatabase, and the files after it are not read.
            m_LoadVfpDataWasSuccessful = False

            ' number of flo, alq, wct, gor, thp points
            Dim tubingDimensionsArray(5) As Integer

            ' flo, alq, wct, gor, thp conversion factors
            Dim convFactorsArray(5) As Double

            ' the flo, alq, wct, gor, thp vectors
            Dim FluidPropertyArray(5) As List(Of Double)
            ' The VFP data array
            Dim BHPArray() As Double

            ' The database must be an existing file path before any file is read.
            If Not My.Computer.FileSystem.FileExists(DatabaseBrowseControl.Text) Then
                Throw New FUTURES.Core.FUTUREException("Please specify a valid database where the data will be stored.")
            End If


            Dim db As FUTUREDatabase = FUTUREApplication.Instance.FutureDatabaseFromAddress(DatabaseBrowseControl.Text)

            'Database needed for writing results invalid
            If db Is Nothing Then
                Throw New FUTURES.Core.FUTUREException(String.Format("Error encountered while opening database file '{0}'.", DatabaseBrowseControl.Text))
            End If

            ' The destination directory for each of the files is from the combobox
            Dim destDirectory As String
            ' A single entry means single-file mode; its path comes from the text box, because the
            ' browse handler leaves that slot empty.
            If m_TextFileNames.Count = 1 Then
                m_TextFileNames(0) = VFPFileNameTextBox.Text
            Else
                Dim selectedPipeFolder As DatabaseFolder = db.DatabaseFolderFromLongNameOfItemWithin(Me.PipelineBrowseControl.Text)
                If selectedPipeFolder Is Nothing Then
                    Throw New Core.FUTUREException("Need to choose suitable directory within FUTURES database")
                End If

                destDirectory = selectedPipeFolder.LongName & "\"
            End If

            ' For each selected file...
            For fileNum As Integer = 0 To m_TextFileNames.Count - 1
                ' Reset to default for next file
                VFPTableType = FUTURES.Core.DatabasePipeline.VFPTableTypes.Unknown

                ' First selected file type is picked up not from the combobox but from the data contained in the file.
                Dim pipName As String
                Dim filen As String
                Dim WordArray() As String

                If m_TextFileNames.Count = 1 Then
                    pipName = PipelineBrowseControl.Text
                    filen = VFPFileNameTextBox.Text
                Else
                    filen = m_TextFileNames(fileNum)
                    Dim inFileInfo As System.IO.FileInfo = My.Computer.FileSystem.GetFileInfo(filen)

                    ' In multi-file mode the pipeline field is used only to find a folder, and
                    ' each table is named after its source file inside it.
                    pipName = destDirectory & inFileInfo.Name
                End If

                ' Check whether chosen file exists
                If Not My.Computer.FileSystem.FileExists(filen) Then
                    Throw New FUTURES.Core.FUTUREException($"'{filen}' does not exist.")
                End If

                ' Try finding the DatabasePipeline record.
                DbPipelineForSubmission = GetDBPipe(db, pipName)

                ' IXF and Legacy Eclipse import is supported
                Dim fileExt As String = System.IO.Path.GetExtension(filen).ToLowerInvariant()
                Dim fileContents As String = System.IO.File.ReadAllText(filen)

                ' The IXF parser is chosen by extension or by a TPDDATA marker anywhere in the
                ' text. The contents already read are passed on, so the IXF path does not read the
                ' file again.
                If fileExt = ".ixf" OrElse fileContents.ToUpperInvariant().Contains("TPDDATA") Then
                    ParseIXFFile(filen, DbPipelineForSubmission, fileContents)
                Else
                    WordArray = ReadTextFile(filen)


                    ' read the line containing the variable types
                    DbPipelineForSubmission.ReadVFPVariableTypes(WordArray(0), VFPTableType)

                    ' Read the conversion factors from the 2nd row
                    convFactorsArray = GetConversionFactors(WordArray(0))

                    Dim cumulativeCountOfAxisValues As Integer = 1
                    Dim MaxIndicesNeeded As Integer
                    If DbPipelineForSubmission.IsFunctionOfThpAndFloOnly Then
                        MaxIndicesNeeded = 2
                    Else
                        MaxIndicesNeeded = 5
                    End If
                    ' The axis count product starts at 1 and sizes BHPArray, so it must equal the
                    ' number of BHP values the records address.
                    For index As Integer = 1 To MaxIndicesNeeded

                        ' loop through each of the axis (flo, alg, thp, wfr, gfr) and 
                        ' read each one into its own array.

                        FluidPropertyArray(index) = New List(Of Double)
                        ' Read in the values for the axis values

                        tubingDimensionsArray(index) = ReadXiValues(WordArray(index), convFactorsArray(index), FluidPropertyArray(index))
                        ' keeps track of the sizes of the axis arrays; at the end, can check this
                        ' multiplied size against the number of BHP values
                        cumulativeCountOfAxisValues = cumulativeCountOfAxisValues * tubingDimensionsArray(index)

                    Next index

                    ' Once the lengths of the THP, WFR, GFR, and ALQ arrays have been determined,
                    ' the length of the BHP array can be determined; otherwise, the number of
                    ' BHP values read in per line may vary due to automatic wrapping

                    ReDim BHPArray(cumulativeCountOfAxisValues - 1)

                    Dim firstIndex As Integer
                    If DbPipelineForSubmission.IsFunctionOfThpAndFloOnly Then
                        ' With only THP and FLO axes, the records follow blocks 1 and 2, so there
                        ' is one record per THP value, in blocks 3 to nTHP+2.
                        firstIndex = 3
                        MaxIndicesNeeded = tubingDimensionsArray(2) + 2
                    Else
                        firstIndex = 6
                        MaxIndicesNeeded = CInt(cumulativeCountOfAxisValues / tubingDimensionsArray(1) + 5)
                    End If
                    ' Each record holds one BHP per flow point, so the record count is the axis
                    ' product divided by nFLO. Records begin after the header block and the axis
                    ' blocks. Example: 3 FLO, 2 THP and 1 of each other axis give 6/3 = 2 records,
                    ' in blocks 6 and 7. BHP values are scaled with the THP factor (index 2).
                    For index As Integer = firstIndex To MaxIndicesNeeded
                        ' now that array has been dimensioned, loop through and read in the inlet pressure values
                        ReadYValues(WordArray(index), convFactorsArray(2), tubingDimensionsArray, BHPArray)
                    Next

                    ' Reading of the text file has been completed; store the values in the database
                    With DbPipelineForSubmission
                        .LoadedFromAddress = Trim(filen)
                        .FLO_values = FluidPropertyArray(1).ToArray
                        .THP_values = FluidPropertyArray(2).ToArray
                        If Not .IsFunctionOfThpAndFloOnly Then
                            .WFR_values = FluidPropertyArray(3).ToArray
                            .GFR_values = FluidPropertyArray(4).ToArray
                            .ALQ_values = FluidPropertyArray(5).ToArray
                        End If
                        .BHP_values = BHPArray
                        DbPipelineToOverwrite?.DeleteFromDatabase()
                        .WritePropertiesToDatabase()
                    End With
                End If

            Next fileNum

            m_LoadVfpDataWasSuccessful = True
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try


    End Sub

    Private Sub VFPFileNameTextBox_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles VFPFileNameTextBox.Validating
        Try
            ' only want to reset the list if the user actually wanted to manually duplicate
            If VFPFileNameTextBox.Text <> "<Multiple selection>" Then
                ' Typing a real path returns to single-file mode. The sentinel text keeps the
                ' multi-selection list.
                ReDim m_TextFileNames(0)
                TryToSupplyDefaultForPipelineName()
            End If
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' User may choose the VFP file using the File->Open dialog. If the Pipeline Name
    ''' field has not yet been filled by the user, supply a default which can be overridden later.
    ''' </summary>
    Private Sub TryToSupplyDefaultForPipelineName()
        ' A default is supplied only when the pipeline field is empty, so a name the user typed is
        ' never replaced.
        If String.IsNullOrWhiteSpace(PipelineBrowseControl.Text) Then
            Dim defaultName = System.IO.Path.GetFileName(Me.VFPFileNameTextBox.Text)

            If Not String.IsNullOrWhiteSpace(defaultName) Then

                Dim db As FUTUREDatabase
                db = FUTUREApplication.Instance.FutureDatabaseFromAddress(DatabaseBrowseControl.Text)

                Dim path As String
                If (db IsNot Nothing) Then
                    Dim recentFolder As DatabaseFolder
                    recentFolder = db.DatabaseFolderFromId(db.RecentFolderID(FUTUREDatabase.RecentFolderTypes.SavePipeline))
                    If (recentFolder IsNot Nothing) Then
                        path = $"{recentFolder.LongName}\"
                    End If
                End If

                ' With no database or recent pipelines folder, the default is just the file name.
                ' Otherwise it goes inside that folder.
                path &= defaultName

                PipelineBrowseControl.Text = path
            End If
        End If
    End Sub

    ''' <summary>
    ''' Parse IXF file into database.
    ''' </summary>
    ''' <param name="fileName">IXF file path.</param>
    ''' <param name="dbPipe">sPipeline database object to populate (already has database and title set).</param>
    ''' <param name="optionalFileContents">Optional: file contents can be pre-read.</param>
    Private Sub ParseIXFFile(fileName As String, dbPipe As FUTURES.Core.DatabasePipeline, optionalFileContents As String)
        ' IXF format specification
        ' 22: Artificial lift quantity units (scf/stb)
        ' 27: tubing head pressure units (psig)
        ' 17: gas flow rate units (mscf/day)
        ' 16: water flow rate units (fraction)
        ' Column of interest: 5000 (pressure below SSSV)

        Try
            ' Read file contents
            Dim ixfFileContents As String = optionalFileContents

            If String.IsNullOrEmpty(ixfFileContents) Then
                ixfFileContents = System.IO.File.ReadAllText(fileName)
            End If

            ' Normalize newlines and split into lines
            ixfFileContents = ixfFileContents.Replace(vbCrLf, vbLf).Replace(vbCr, vbLf)
            Dim ixfLines() As String = ixfFileContents.Split({vbLf}, System.StringSplitOptions.None)

            ' Find the start of TPDData (tolerate when string is capitalized)
            Dim tpdDataLineOffset As Integer = -1
            For i = 0 To ixfLines.GetUpperBound(0)
                If ixfLines(i).Trim().ToUpper().StartsWith("TPDDATA") Then
                    tpdDataLineOffset = i
                    Exit For
                End If
            Next

            ' If the TPDData header could not be found then try finding "Rate Values" instead
            ' Note: Header is "Rate Values", not named "Rates Values" as in the documentation.
            If tpdDataLineOffset = -1 Then
                For i = 0 To ixfLines.GetUpperBound(0)
                    If ixfLines(i).ToUpper().Contains("RATE VALUES") OrElse ixfLines(i).ToUpper().Contains("# RATE VALUES") Then
                        tpdDataLineOffset = i
                        Exit For
                    End If
                Next
            End If

            ' If the Rate Values header could not be found, we probably can't parse this file
            If tpdDataLineOffset = -1 Then
                Throw New ApplicationException("Unable to locate TPD/Rate section in IXF file.")
            End If

            ' Skip all empty lines and comment lines
            Dim importantLines As New List(Of String)

            ' Indices into importantLines count only lines that are not blank and not '#'
            ' comments, counted from the line after the header. Raw file line numbers do not
            ' apply.
            For lineOffset As Integer = tpdDataLineOffset + 1 To ixfLines.GetUpperBound(0)
                Dim currentLine As String = ixfLines(lineOffset).Trim()

                If currentLine.Length = 0 OrElse currentLine.StartsWith("#") Then
                    Continue For
                End If

                'Add line to important lines
                importantLines.Add(currentLine)
            Next

            ' Ensure at least 16 relevant lines were added.
            If importantLines.Count < 16 Then
                ' Indices 0 to 15 are read below. BHP rows start at index 15, and index 14 is
                ' never read.
                Throw New ApplicationException("IXF file does not have enough data lines after TPDData.")
            End If

            ' PARSE LINE 6 (counts of FLO, ALQ, THP, GFR, WFR values)
            Dim valueCounts() As Integer = Nothing
            ' The five counts are in FLO, ALQ, THP, GFR, WFR order; valueCounts keeps that order
            ' for the checks and the reorder below.
            Dim ValueCountSplit() As String = importantLines(5).Trim().Split(","c)

            If ValueCountSplit.Length >= 5 Then
                ReDim valueCounts(4)
                For countIndex As Integer = 0 To 4
                    valueCounts(countIndex) = CInt(ValueCountSplit(countIndex).Trim())
                Next
            Else
                Throw New ApplicationException("Unable to parse expected counts from IXF file.")
            End If

            ' PARSE LINE 9
            Dim fluidType As Integer
            Dim alqType As Integer
            Dim thpType As Integer
            Dim gfrType As Integer
            Dim wfrType As Integer
            Dim valueTypes() As String = importantLines(8).Trim().Split(","c)
            fluidType = CInt(valueTypes(0))
            alqType = CInt(valueTypes(1))
            thpType = CInt(valueTypes(2))
            gfrType = CInt(valueTypes(3))
            wfrType = CInt(valueTypes(4))

            'Set calculation scale factors and set the database ALQ/GFR/WFR from the IXF file
            Dim unitScaleFactors() As Double = {1.0, 1.0, 1.0, 1.0}
            ' Each type code below has a single accepted value, and any other value throws
            ' NotImplementedException. The accepted ALQ, GFR and WFR codes also set the
            ' definitions and scale factors used at 1002.
            If fluidType = 4000 Then
                dbPipe.FLO_defn = "LIQ"
            Else
                Throw New NotImplementedException("Unexpected IXF fluid type code: " & fluidType & ". Please contact Evvezo - tel +00 00 0000 0000 or email support@vendor.example. ")
            End If

            If alqType = 22 Then
                dbPipe.ALQ_defn = "GRAT"
                unitScaleFactors(0) = 1000.0
            Else
                Throw New NotImplementedException("Unexpected IXF ALQ type code: " & alqType & ". Please contact Evvezo - tel +00 00 0000 0000 or email support@vendor.example. ")
            End If

            If thpType <> 27 Then
                Throw New NotImplementedException("Unexpected IXF THP type code: " & thpType & ". Please contact Evvezo - tel +00 00 0000 0000 or email support@vendor.example. ")
            End If

            If gfrType = 17 Then
                dbPipe.GFR_defn = "GOR"
                unitScaleFactors(2) = 0.001
            Else
                Throw New NotImplementedException("Unexpected IXF GFR type code: " & gfrType & ". Please contact Evvezo - tel +00 00 0000 0000 or email support@vendor.example. ")
            End If

            If wfrType = 16 Then
                dbPipe.WFR_defn = "WCT"
                unitScaleFactors(3) = 0.01
            Else
                Throw New NotImplementedException("Unexpected IXF WFR type code: " & wfrType & ". Please contact Evvezo - tel +00 00 0000 0000 or email support@vendor.example. ")
            End If

            ' PARSE LINE 10
            Dim bhpColumnIndex As Integer = -1
            ' The BHP column is found by its "5000" header rather than by position, so the column
            ' order may vary between files.
            Dim headers() As String = importantLines(7).Trim().Split(","c)
            For i = 0 To headers.GetUpperBound(0)
                If headers(i).Trim() = "5000" Then
                    bhpColumnIndex = i
                    Exit For
                End If
            Next
            If bhpColumnIndex = -1 Then
                Throw New ApplicationException("BHP column (5000) not found in IXF calculated values.")
            End If

            ' PARSE LINE 16 (FLO)
            Dim FLOValues As New List(Of Double)
            Dim floStrings() As String = importantLines(9).Trim().Split(","c)
            For Each floStr As String In floStrings
                Dim currentStr As String = floStr.Trim()
                If IsNumeric(currentStr) Then
                    FLOValues.Add(FUTURES.Core.Utilities.ftCDbl(currentStr))
                End If
            Next
            If FLOValues.Count <> valueCounts(0) Then
                Throw New ApplicationException(String.Format("Expected {0} rates but found {1}.", valueCounts(0), FLOValues.Count))
            End If

            ' PARSES LINE 22, 23, 24, 25 (ALQ,THP,GFR,WFR)
            Dim ALQValues As New List(Of Double())
            ' Rows 10 to 13 hold ALQ, THP, GFR and WFR, each scaled by unitScaleFactors at the
            ' same position. Example: a WFR of 50 becomes 0.5 and a GFR of 1500 becomes 1.5. Only
            ' the FLO count and the BHP total are checked against the counts line.
            Dim valueRowOffsets() As Integer = {10, 11, 12, 13}
            For valueRowIndex = 0 To valueRowOffsets.GetUpperBound(0)
                Dim paramStrings() As String = importantLines(valueRowOffsets(valueRowIndex)).Trim().Split(","c)
                Dim values As New List(Of Double)

                For Each paramString As String In paramStrings
                    Dim currentStr As String = paramString.Trim()
                    If IsNumeric(currentStr) Then
                        values.Add(FUTURES.Core.Utilities.ftCDbl(currentStr) * unitScaleFactors(valueRowIndex))
                    End If
                Next

                ALQValues.Add(values.ToArray())
            Next

            ' PARSE LINE 26 ONWARD (BHP)
            Dim BHPValues As New List(Of Double)
            For i = 15 To importantLines.Count - 1
                Dim bhpString As String = importantLines(i).Trim()
                If bhpString.Length = 0 Then
                    Continue For
                End If

                Dim bhpSplit() As String = bhpString.Split(","c)
                ' Rows too short to reach the BHP column, or whose value there is not numeric, are
                ' skipped.
                If bhpSplit.Length > bhpColumnIndex Then
                    Dim bhpVal As String = bhpSplit(bhpColumnIndex).Trim()
                    If IsNumeric(bhpVal) Then
                        BHPValues.Add(FUTURES.Core.Utilities.ftCDbl(bhpVal))
                    End If
                End If
            Next
            If BHPValues.Count = 0 Then
                Throw New ApplicationException("No BHP values found in IXF results.")
            End If


            ' Calculate BHP array size and ensure the correct number of values were obtained for BHP
            Dim nFLO As Integer = valueCounts(0)
            Dim nALQ As Integer = valueCounts(1)
            Dim nTHP As Integer = valueCounts(2)
            Dim nGFR As Integer = valueCounts(3)
            Dim nWFR As Integer = valueCounts(4)
            ' Rows skipped at 1018 or 1020 are not padded. Any skipped row makes the count fail
            ' this check, or shifts later rows if extra rows make up the number.
            Dim nBHP As Integer = nFLO * nALQ * nTHP * nGFR * nWFR

            If BHPValues.Count <> nBHP Then
                Throw New ApplicationException(String.Format("Unexpected number of BHP values. Expected {0}, found {1}.", nBHP, BHPValues.Count))
            End If

            ' Re-arrange the BHPs into the sPipeline order
            Dim BHPArr(nBHP - 1) As Double
            ' IXF rows vary FLO fastest, then ALQ, THP, GFR, WFR. DatabasePipeline order varies
            ' FLO fastest, then THP, WFR, GFR, with ALQ slowest. Example: nFLO=2, nALQ=2, nTHP=3,
            ' nGFR=nWFR=1. Then i=2 is FLO 0, ALQ 1, THP 0, and moves to newIndex =
            ' 2*(3*(1*(1*1))) = 6.
            For i As Integer = 0 To nBHP - 1
                ' Calculate n-dimensional index from 1-d index
                ' index[0] is fastest moving (rightmost) dimension in data[]
                Dim index(4) As Integer
                Dim tmp As Integer = i

                ' Peel off each index with Mod and integer division, in the same order the IXF
                ' rows nest.
                index(0) = tmp Mod nFLO
                tmp = tmp \ nFLO

                index(1) = tmp Mod nALQ
                tmp = tmp \ nALQ

                index(2) = tmp Mod nTHP
                tmp = tmp \ nTHP

                index(3) = tmp Mod nGFR
                tmp = tmp \ nGFR

                index(4) = tmp Mod nWFR

                ' Calculate 1-d index in new array
                Dim newIndex As Integer = _
                    index(0) + nFLO * (index(2) + nTHP * (index(4) + nWFR * _
                    (index(3) + nGFR * (index(1)))))

                BHPArr(newIndex) = BHPValues(i)
            Next


            ' Reading of the text file has been completed; store the values in the database
            With dbPipe
                .LoadedFromAddress = Trim(fileName)
                .FLO_values = FLOValues.ToArray()
                .NFLO = valueCounts(0)
                .ALQ_values = ALQValues(0)
                .NALQ = valueCounts(1)
                .THP_values = ALQValues(1)
                .NTHP = valueCounts(2)
                .GFR_values = ALQValues(2)
                .NGFR = valueCounts(3)
                .WFR_values = ALQValues(3)
                .NWFR = valueCounts(4)
                .BHP_values = BHPArr
                DbPipelineToOverwrite?.DeleteFromDatabase()
                .WritePropertiesToDatabase()
            End With


        Catch ex As Exception
            ' Rethrowing stops the file loop in LoadVfpData, so an IXF failure is never counted as
            ' a successful import.
            Throw 'rethrow
        End Try
    End Sub

End Class
