Option Explicit On

Imports System

Partial Public Class DatabaseProductionProfile


    'The following four are currenly always equal to m_Dates(0) and m_Dates(m_Dates.GetUpperBound(0))

#Region " Public Interface Properties"

    '*** NOTE to FUTURE generations - does not include suspended wells for variable number !!!
    'Not sure if should be populating the two below, as they are available as part of the composition for uncomressed
    '*** NOTE to FUTURE genrations flowing and producing correspond to number of well property
    '**** wells. If variable number used, somehing else needs to be found



#End Region
    ''' <summary>
    ''' Scans only the fluid arrays. The first date is the step before the first nonzero cumulative,
    ''' because a cumulative at step i already holds production from the step ending there. Failing
    ''' that, it is the date of the first nonzero rate. If nothing is found, the first date stays
    ''' Date.MaxValue and the last Date.MinValue.
    ''' </summary>
    Public Sub UpdateDatesOfFirstAndLastData()
        'Doesn't take udf and composition into account yet
        m_DateOfFirstProductionOrInjectionData = Date.MaxValue
        m_DateOfLastProductionOrInjectionData = Date.MinValue
        Dim WellFluidsHaveNonZeroCumulatives As Boolean
        Dim i, j, k As Integer


        ' The fluid arrays are indexed 0 to 20 throughout this class.
        k = 20

        For i = 0 To UpperBound
            For j = 0 To k
                If RateAndCumulativeArrays(j).Cumulative(i) <> 0 Then
                    WellFluidsHaveNonZeroCumulatives = True
                    Exit For
                End If
            Next

            If WellFluidsHaveNonZeroCumulatives Then
                ' A nonzero cumulative at index 0 has no earlier step, so the first date is
                ' clamped to m_Dates(0).
                If i > 0 Then
                    m_DateOfFirstProductionOrInjectionData = m_Dates(i - 1)
                Else
                    m_DateOfFirstProductionOrInjectionData = m_Dates(0)
                End If
                Exit For
            End If
            For j = 0 To k
                If RateAndCumulativeArrays(j)(i) <> 0 Then
                    WellFluidsHaveNonZeroCumulatives = True
                    Exit For
                End If
            Next
            If WellFluidsHaveNonZeroCumulatives Then
                m_DateOfFirstProductionOrInjectionData = m_Dates(i)
                Exit For
            End If
        Next
        ' The flag is reused for the backward scan, so it must be cleared here.
        WellFluidsHaveNonZeroCumulatives = False

        ' Walks back from the end. The last date is the end of the last step where any cumulative
        ' changes, or the end of the last step whose starting rate is nonzero. Cumulatives of 0,
        ' 4, 9, 9 with zero rates give the date at index 2.
        For i = UpperBound To 1 Step -1
            For j = 0 To k
                If RateAndCumulativeArrays(j).Cumulative(i) <> _
                 RateAndCumulativeArrays(j).Cumulative(i - 1) Then
                    WellFluidsHaveNonZeroCumulatives = True
                    Exit For
                End If
            Next

            If WellFluidsHaveNonZeroCumulatives Then
                m_DateOfLastProductionOrInjectionData = m_Dates(i)
                Exit For
            End If

            For j = 0 To k
                If RateAndCumulativeArrays(j)(i - 1) <> 0 Then
                    WellFluidsHaveNonZeroCumulatives = True
                    Exit For
                End If
            Next
            If WellFluidsHaveNonZeroCumulatives Then
                m_DateOfLastProductionOrInjectionData = m_Dates(i)
                Exit For
            End If

        Next

    End Sub

    Friend Sub SetToNoDataFoundIfInactiveOverWholePeriod()
        ' Sets population flag to ND if complete period is inactive.
        ' Does not set to ND if just the start or end of the data is inactive -
        'these cases are allowed. Also, does not set to ND in case of interpolated rates,
        ' including case in WL data where just one rate record in middle of inactive period

        UpdateDatesOfFirstAndLastData()
        ' Only the no-activity values left by UpdateDatesOfFirstAndLastData put the last date
        ' before the first. Inactive stretches at either end leave both dates in order.
        If DateOfLastProductionOrInjectionData < DateOfFirstProductionOrInjectionData Then
            ' The arrays shrink to a single time step before the profile is flagged as having no
            ' data.
            ReDimArrays(0, False)
            m_NoDataFound = True
        End If
    End Sub


    Friend Sub WriteArraysToDatabase(ByVal RunId As String, ByVal SqlInsertStringToUse As SqlInsertStringForProfileArray)
        'This sub writes arrays form memory to the database table "ProfileArrays"
        'It is used when the "IsReadWriteProfiles" option is ticked on the FUTURES CE form

        If DatesArray Is Nothing OrElse DatesArray.Length = 0 Then
            ' Do not write anything to the database if there are no profile dates.
            Return
        End If

        With SqlInsertStringToUse
            .ChangeValue("Run", RunId)
            .ChangeValue("Name", EntityName)
            .ChangeValue("EntityId", EntityId)
            .ChangeValue("DatePoint", Utilities.ConvertDateArrayToByteArray(DatesArray))
            .ChangeValue("Notes", Utilities.ConvertStringArrayToByteArray(Notes, True))
            ' Recomputed just before writing, so the stored first and last dates match the arrays
            ' being written.
            UpdateDatesOfFirstAndLastData()
            .ChangeValue("DateOfFirstData", DateOfFirstProductionOrInjectionData)
            .ChangeValue("DateOfLastData", DateOfLastProductionOrInjectionData)
            .ChangeValue("RatesCalculatedFromCumulatives", RatesCalculatedFromCumulatives)

            Dim i As Integer

            For i = 0 To 20
                RateAndCumulativeArrays(i).WriteArraysToDatabase(SqlInsertStringToUse)
            Next

            .ChangeValue("LocalReservoirPressure", Utilities.ConvertDoubleArrayToByteArray(LocalReservoirPressure, True))
            .ChangeValue("ReservoirOrInPressure", Utilities.ConvertDoubleArrayToByteArray(ReservoirOrInPressure, True))
            .ChangeValue("OutPressure", Utilities.ConvertDoubleArrayToByteArray(OutPressure, True))
            .ChangeValue("UptimeFraction", Utilities.ConvertDoubleArrayToByteArray(GetArray_UptimeFraction(), True))
            .ChangeValue("OperatingDays", Utilities.ConvertDoubleArrayToByteArray(CumulativeOperatingDays, True))

            .ChangeValue("ActiveWells", Utilities.ConvertDoubleArrayToByteArray(ActiveWells, True))
            .ChangeValue("AbandonedWells", Utilities.ConvertDoubleArrayToByteArray(AbandonedWells, True))

            .ChangeValue("FlowingWells", Utilities.ConvertDoubleArrayToByteArray(FlowingWells, True))
            .ChangeValue("ProducingWells", Utilities.ConvertDoubleArrayToByteArray(ProducingWells, True))
            .ChangeValue("InjectingWells", Utilities.ConvertDoubleArrayToByteArray(InjectingWells, True))
            .ChangeValue("ShutInWells", Utilities.ConvertDoubleArrayToByteArray(ShutInWells, True))

            ' Composition arrays go out only with the composition-aware insert string; other
            ' strings record NoCompositionData instead.
            If TypeOf SqlInsertStringToUse Is SqlInsertStringForProfileAndCompositionArray Then
                Composition.WriteCompositionArrays(CType(SqlInsertStringToUse, SqlInsertStringForProfileAndCompositionArray))
            Else
                .ChangeValue("NoCompositionData", True)
            End If


            ' Only queues the row in the insert group; the caller has to call SubmitGroup.
            .SubmitCurrentValuesToGroup()

        End With

    End Sub

    Private Sub WriteArraysToDatabaseWithTimeStepMerging( _
     ByVal Database As FUTUREDatabase, _
     ByVal RunID As String, _
     ByVal MinimumDaysInTimeStep As Double)

        ' Creates a temp profile which is then resampled and passed to WriteArraysToDatabase
        ' Important: expects Start_date and End_date to be whole days
        ' No interpolation is done. Values at each time step are taken from existing at start or end of time step

        Dim SqlString As SqlInsertStringForProfileArray
        'Set up sql string and variables

        Dim NoOfResampledTimeSteps As Integer
        Dim ResampledIndex As Integer
        Dim IndexBefore As Integer
        Dim IndexAfter As Integer
        Dim ResampledProfile As DatabaseProductionProfile

        If NoDataFound Then Return


        If (Not Composition Is Nothing) AndAlso (Not Composition.NoDataFound) Then
            SqlString = New SqlInsertStringForProfileAndCompositionArray(Database)
        Else
            SqlString = New SqlInsertStringForProfileArray(Database)
        End If

        'If no resampling use base method (this doesn't execute the sql string)
        If MinimumDaysInTimeStep <= 0 Or UpperBound = 0 Then
            WriteArraysToDatabase(RunID, SqlString)
            SqlString.SubmitGroup()
            Exit Sub
        End If


        'Initialise resampled profile
        ResampledProfile = New DatabaseProductionProfile()
        ResampledProfile.EntityName = EntityName
        'Allow space for all of old profile (resampled profile may not end up that long)
        ResampledProfile.ReDimArrays(UpperBound, False)


        'Loop to find all Indices to merge between
        Do
            ResampledIndex = ResampledIndex + 1
            ' Or does not short-circuit, so m_Dates(ResampledIndex) is read on every pass.
            ' ResampledIndex never passes UpperBound, because the loop ends once IndexBefore
            ' reaches it.
            If (m_Dates(ResampledIndex) - m_Dates(IndexBefore)).TotalDays >= MinimumDaysInTimeStep Or _
             ResampledIndex >= UpperBound Then
                'We now have the Indexes for one merged timestep.
                'Now do the merging and write to new profile
                WriteSingleTimeStepToResampledDbProfile(IndexBefore, ResampledProfile, NoOfResampledTimeSteps, ResampledIndex)

                NoOfResampledTimeSteps = NoOfResampledTimeSteps + 1
                'Set up for restart
                IndexBefore = ResampledIndex
                If IndexBefore >= UpperBound Then Exit Do
            End If
        Loop

        ' Append final entry in resampled array that corresponds to end date for merged profile
        WriteSingleTimeStepToResampledDbProfile(IndexBefore, ResampledProfile, NoOfResampledTimeSteps, ResampledIndex)

        ' Finally (re)set the number of time steps in resampled profile so that
        ' arrays are interpolated rather than truncated
        ResampledProfile.ReDimArrays(NoOfResampledTimeSteps, True)

        ' Add the arrays to the database via the SQL string.
        ResampledProfile.WriteArraysToDatabase(RunID, SqlString)

        SqlString.SubmitGroup()
    End Sub

    Public Function WriteToCumulativesAndPressuresTableWithTimestepMerging( _
     ByVal Database As FUTUREDatabase, _
     ByVal RunID As String, _
     ByVal MinimumDaysInTimeStep As Double) As Integer

        'Allowed merging to times before start at present, because of way it works. Could change all code to start
        ' from startTime if start time in middle of timestep but not sonly have to change in one place

        Dim SqlString As SqlInsertStringForProductionProfile
        Dim RowCount As Integer
        Dim i, j As Integer

        Dim IndexBefore As Integer
        Dim IndexAfter As Integer


        ' A profile with no data writes nothing and returns 0, the function's default value.
        If NoDataFound Then
            'Leave RowCount = 0
        Else

            If (Not Composition Is Nothing) AndAlso (Not Composition.NoDataFound) Then
                SqlString = New SqlInsertStringForProductionAndCompositionProfile(Database)
            Else
                SqlString = New SqlInsertStringForProductionProfile(Database)
            End If

            'If no resampling use base method
            If MinimumDaysInTimeStep <= 0 Or UpperBound = 0 Then
                For i = 0 To UpperBound
                    ' Each unmerged row passes 0 as the end index, as the closing row of the
                    ' merged path does.
                    WriteSingleTimeStepToDatabase(RunID, i, SqlString, 0)
                Next
                RowCount = UpperBound + 1

            Else
                'Loop to find all Indices to merge between
                Do
                    j = j + 1
                    If (m_Dates(j) - m_Dates(IndexBefore)).TotalDays >= MinimumDaysInTimeStep Or _
                     j >= UpperBound Then
                        'We now have the Indexes for one merged timestep.
                        'Now do the merging and write to new profile
                        WriteSingleTimeStepToDatabase(RunID, IndexBefore, SqlString, j)
                        RowCount = RowCount + 1
                        'Set up for restart
                        IndexBefore = j
                        If IndexBefore >= UpperBound Then Exit Do
                    End If
                Loop

                ' Finally, add the last entry with a 0 end date,
                ' to avoid problems of writing two entries for the same date
                ' if merge ends at UpperBound
                WriteSingleTimeStepToDatabase(RunID, IndexBefore, SqlString, 0)
                RowCount = RowCount + 1
            End If

            SqlString.SubmitGroup()
            WriteToCumulativesAndPressuresTableWithTimestepMerging = RowCount

        End If

    End Function

    Public Function WriteToDatabaseRunWithTimeStepMerging( _
     ByVal DbRun As DatabaseRun, _
     ByVal MinimumDaysInTimeStep As Double) As Integer
        ' Writes new profile information to run. merging timesteps
        ' Same as other writeToDatabaseRun... but merges timesteps that are
        ' less than a given time apart
        ' Not debugged for all cases yet.
        ' Returns row count as per writeToCumulativesAndPressures... method

        If DbRun.UseCompressedProfiles Then
            ' Compressed profiles have no concept of row count for the return value
            ' It is assumed that the return value is not required in this case.
            WriteArraysToDatabaseWithTimeStepMerging(DbRun.Database, DbRun.ID, MinimumDaysInTimeStep)
            ' Fixed return value for compressed profiles; it is not a count of rows written.
            Return 20
        Else
            Return WriteToCumulativesAndPressuresTableWithTimestepMerging(DbRun.Database, DbRun.ID, MinimumDaysInTimeStep)
        End If
    End Function

    Public Function WriteToCumulativesandPressuresTable(ByVal Database As FUTUREDatabase, _
      ByVal RunID As String, ByVal AtOrAfterReportDates As Date()) As Integer

        Dim SqlString As SqlInsertStringForProductionProfile

        If Not Composition Is Nothing AndAlso Not Composition.NoDataFound Then
            SqlString = New SqlInsertStringForProductionAndCompositionProfile(Database)
        Else
            SqlString = New SqlInsertStringForProductionProfile(Database)
        End If
        Dim i, ReportDateIndex, ReturnValue As Integer

        ' A single-step profile writes one row and submits it immediately rather than through the
        ' group.
        If UpperBound = 0 Then
            WriteSingleTimeStepToDatabase(RunID, 0, SqlString, 0)
            SqlString.SubmitSingleRecordImmediately()
            ReturnValue = 1
        Else


            ' Skips to the first date at or after the first report date. It stops at UpperBound -
            ' 1, so the inner loop below can always take at least one step forward.
            Do While Dates(i) < AtOrAfterReportDates(ReportDateIndex) And i < (UpperBound - 1)
                i = i + 1
            Loop

            Dim j As Integer = i

            ' Each pass moves to the next report date and writes one row from i to the first date
            ' at or after it, or to the last date. The report dates must therefore reach the last
            ' profile date, because the inner test reads AtOrAfterReportDates even when j is
            ' already UpperBound, as Or does not short-circuit.
            Do

                ReportDateIndex = ReportDateIndex + 1

                Do
                    j = j + 1
                Loop Until (Dates(j) >= AtOrAfterReportDates(ReportDateIndex)) Or _
                 j = UpperBound

                WriteSingleTimeStepToDatabase(RunID, i, SqlString, j)
                ReturnValue = ReturnValue + 1

                i = j
            Loop Until i >= UpperBound

            ' The closing row starts at the last date, passes 0 as its end index, and adds one to
            ' the count.
            WriteSingleTimeStepToDatabase(RunID, i, SqlString, 0)
            SqlString.SubmitGroup()

            ReturnValue = ReturnValue + 1

        End If

        WriteToCumulativesandPressuresTable = ReturnValue
    End Function

    ''' <summary>
    ''' Reads as if rates come from cumulatives and never throws while the run's profiles are still
    ''' being written. PopulateFromEntityName_Uncompressed clears the rates flag for the Spectre run
    ''' types.
    ''' </summary>
    Friend Sub New(ByVal Parent_Run As DatabaseRun, ByVal EntityName As String)
        ' not sure of use of this call!!!
        Me.New(Parent_Run, True, False)
        PopulateFromEntityName(EntityName)
    End Sub
    ''' <summary>
    ''' Fills from an already opened ProfileArrays row, taking the name from its Name field.
    ''' </summary>
    Public Sub New(ByVal Parent_Run As DatabaseRun, ByVal CompressedProfilesRS As FutureRecordSet)
        ' not sure of use of this call!!!
        Me.New(Parent_Run, True, False)
        EntityName = CStr(CompressedProfilesRS.Fields("Name").Value)
        ReadFromProfileArrays(CompressedProfilesRS)
    End Sub
    ''' <summary>
    ''' Prefers the entity's model, then the parent run, then a fixed default of 0.1.
    ''' </summary>
    Friend ReadOnly Property BoePerKscfProdGas As Double
        Get
            If Entity IsNot Nothing Then
                Return Entity.ParentModel.BoePerKscfProdGas

            ElseIf ParentRun IsNot Nothing Then
                Return ParentRun.BoePerKscfProdGas
            Else
                Const DefaultValue As Double = 0.1
                Return DefaultValue

            End If
        End Get
    End Property

    Public Sub New( _
     ByVal Parent_Run As DatabaseRun, _
     ByVal Rates_CalculatedFromCumulatives As Boolean, _
     ByVal ThrowExceptionIfWriteUncompleted As Boolean)
        Me.New()
        ParentRun = Parent_Run
        RatesCalculatedFromCumulatives = Rates_CalculatedFromCumulatives
        ' Without a run there is nothing to read from, so the profile is flagged as having no
        ' data.
        If ParentRun Is Nothing Then
            'This probably would have worked anyway, but explicitly flag as NoDataFound
            m_NoDataFound = True
        Else
            ' While the run is still writing profiles, the caller chooses between an exception and
            ' a recorded flag that lets the read go ahead before the write has finished.
            If Parent_Run.ProfilesWriteCompleted = False Then
                If ThrowExceptionIfWriteUncompleted Then
                    Throw New ApplicationException("Still writing profiles to database. Try again after a short wait")
                Else
                    m_ReadBeforeDatabaseWriteCompleted = True
                End If
            End If
        End If
    End Sub


    Public Sub PopulateFromEntityName(ByVal Entity_Name As String)

        ' 2010 06 01: Moved revised debugging to DatabaseWellProfile Version of this method
        'This is a shared subroutine with its counterpart on the DatabaseWellProfile
        Me.EntityName = Trim(Entity_Name)
        If ParentRun Is Nothing Then
            'This probably would have worked anyway, but explicitly flag as NoDataFound
            m_NoDataFound = True
        Else
            m_EntityType = ParentRun.EntityTypeFromName(Entity_Name)

            If ParentRun.UseCompressedProfiles Then
                PopulateFromEntityName_Compressed()
            Else
                PopulateFromEntityName_Uncompressed()
            End If
            UserDefinedFluid.SetFieldToMetricFactor(ParentRun.UdfFieldToMetricFactor)
        End If

    End Sub

    Private Sub PopulateFromEntityName_Compressed()
        ' Converted to Devart standards Q2_2008
        Dim RS As FutureRecordSet
        Dim RSSqlString As String

        ' Single quotes are doubled so a name containing an apostrophe stays inside the SQL
        ' literal.
        RSSqlString = "SELECT * FROM ProfileArrays " & _
         "WHERE Run = '" & Replace(ParentRun.ID, "'", "''") & "' " & _
         "AND Name = '" & Replace(EntityName, "'", "''") & "'"
        RS = ParentRun.Database.OpenReadOnlyRecordSet(RSSqlString)

        ' Flags a stored name that differs from the one asked for, such as in letter case; only
        ' the first row is compared.
        If RS.InternalDataTable.Rows.Count > 0 Then
            If Utilities.RemoveDBNullsFromString(RS.Fields("Name").Value, "") <> EntityName Then
                EntityNameCaseMismatch = True
            End If
        End If
        ReadFromProfileArrays(RS)

        RS.Close()
        RS = Nothing
    End Sub

    Private Sub PopulateFromEntityName_Uncompressed()
        ' Converted to Devart standards Q2_2008

        If ParentRun.RunType = DatabaseRun.RunTypes.WellTestSpectre Or _
         ParentRun.RunType = DatabaseRun.RunTypes.Spectre Or _
         ParentRun.RunType = DatabaseRun.RunTypes.HistoricalSpectre Then
            'RatesAndVOIPVar may be calculated from cumulatives but this shouldn't be so for the WL profiles
            RatesCalculatedFromCumulatives = False
        End If

        Dim RS As FutureRecordSet
        Dim RSSqlString As String

        ' Rows come back in date order, which the time-indexed arrays rely on.
        RSSqlString = "SELECT * FROM CumulativesandPressures " & _
         "WHERE Run = '" & Replace(ParentRun.ID, "'", "''") & "' " & _
         "AND Name = '" & Replace(EntityName, "'", "''") & "' " & _
         "ORDER BY DatePoint"
        RS = ParentRun.Database.OpenReadOnlyRecordSet(RSSqlString)
        If RS.InternalDataTable.Rows.Count > 0 Then
            If Utilities.RemoveDBNullsFromString(RS.Fields("Name").Value, "") <> EntityName Then
                EntityNameCaseMismatch = True
            End If
        End If
        ReadPropertiesFromRecordSet(RS)
        Composition.ReadPropertiesFromRecordSet(RS)


        RS.Close()
        RS = Nothing
    End Sub


    Public Sub CopyArraysTo( _
     ByVal destinationProfile As DatabaseProductionProfile)

        ' Copies every step and sizes the destination to exactly this profile's length.
        CopyArraysTo(destinationProfile, 0, 0, UpperBound + 1, True)

    End Sub

    ''' <summary>
    ''' Clears rates only; cumulatives at this index are left as they are.
    ''' </summary>
    Friend Sub SetAllRatesAtSingleTimeToZero(ByVal Index As Integer)
        For i As Integer = 0 To 20
            RateAndCumulativeArrays(i)(Index) = 0
        Next
    End Sub

    Friend Sub ReadCumulativesAtSingleIndex(ByVal FromProfile As DatabaseProductionProfile, ByVal SingleIndex As Integer)

        ' Sets just the cumulatives at a single time to the required values from the profile passed
        ' Uses interpolation between from-profile values if required.

        ' APPLICABLE ONLY FOR DATABASE RUN PROFILES WHERE ALL CUMULATIVES AND DATES ARE
        ' STORED DIRECTLY (not backed out from rates)

        Dim DateOfSingleIndex As Date
        Dim FractionOfFromIndex, FractionOfFromIndexPlus1 As Double
        Dim FromIndexMinus1 As Integer
        Dim FromIndex As Integer
        Dim FromDateRange As TimeSpan
        Dim InterpDateRange As TimeSpan
        Dim i As Integer


        DateOfSingleIndex = Dates(SingleIndex)
        ' The from-indices bracket the date, and interpolation is linear in days. For from-dates
        ' on days 0 and 10 and a target on day 4, FractionOfFromIndex is 6 / 10 = 0.6. The result
        ' is 0.6 of the day-0 value plus 0.4 of the day-10 value. An exact date match gives a
        ' fraction of 1.
        FromIndexMinus1 = Utilities.FindIndexLessThanOrEqualToDateToLocateInOrderedArray( _
         FromProfile.DatesArray, DateOfSingleIndex, False)
        ' At or after the last from-date, the last values are copied as they are; nothing is
        ' extrapolated.
        If FromIndexMinus1 < FromProfile.UpperBound Then
            FromIndex = FromIndexMinus1 + 1

            FromDateRange = FromProfile.DatesArray(FromIndex) - DateOfSingleIndex
            InterpDateRange = FromProfile.DatesArray(FromIndex) - FromProfile.DatesArray(FromIndexMinus1)
            FractionOfFromIndex = FromDateRange.TotalDays / InterpDateRange.TotalDays
            FractionOfFromIndexPlus1 = 1 - FractionOfFromIndex
        Else
            FractionOfFromIndex = 1
            FractionOfFromIndexPlus1 = 0
        End If

        'Note:
        'RateAndCumArray(0) = oil
        'RateAndCumArray(9) = oil+miscibles+condensate
        'RateAndCumArray(16) = water
        'Jan 9 2007
        'Removed need for fn to work only if the input profile has cumulatives
        'June 7 2007 Added code for interpolation

        If FractionOfFromIndex = 1 Then
            For i = 0 To 20
                Me.RateAndCumulativeArrays(i).Cumulative(SingleIndex) = _
                 FromProfile.RateAndCumulativeArrays(i).Cumulative(FromIndexMinus1)
            Next

            ' Cumulative operating days follow the same rule as the cumulatives.
            Me.CumulativeOperatingDays(SingleIndex) = FromProfile.CumulativeOperatingDays(FromIndexMinus1)

        Else
            For i = 0 To 20
                Me.RateAndCumulativeArrays(i).Cumulative(SingleIndex) = FractionOfFromIndex * FromProfile.RateAndCumulativeArrays(i).Cumulative(FromIndexMinus1) + _
                 FractionOfFromIndexPlus1 * FromProfile.RateAndCumulativeArrays(i).Cumulative(FromIndex)
            Next

            Me.CumulativeOperatingDays(SingleIndex) = FractionOfFromIndex * FromProfile.CumulativeOperatingDays(FromIndexMinus1) + _
             FractionOfFromIndexPlus1 * FromProfile.CumulativeOperatingDays(FromIndex)

        End If

    End Sub

    Public Sub CopyArraysTo( _
     ByVal destinationProfile As DatabaseProductionProfile, _
     ByVal sourceIndex As Integer, _
     ByVal destinationIndex As Integer, _
     ByVal length As Integer, _
     ByVal EnsureDestinationArraysAreExactSizeRequired As Boolean)

        ' This is the destination upper bound needed, not a count. A destinationIndex of 2 with
        ' length 5 needs upper bound 6.
        Dim NoOfDestinationTimeSteps As Integer = destinationIndex + length - 1
        If destinationProfile Is Nothing Then
            Throw New ApplicationException("Error encountered copying production profile. Specified destination profile is Nothing.")
        End If
        If sourceIndex < 0 Or sourceIndex > UpperBound Then
            Throw New ApplicationException("Error encountered copying production profile. Specified sourceIndex is out of bounds.")
        End If

        ' An exact size makes the destination shrink or grow to fit; otherwise it is only ever
        ' grown.
        If EnsureDestinationArraysAreExactSizeRequired Then
            If destinationProfile.UpperBound <> NoOfDestinationTimeSteps Then
                destinationProfile.ReDimArrays(NoOfDestinationTimeSteps, True)
            End If
        ElseIf destinationProfile.UpperBound < NoOfDestinationTimeSteps Then
            destinationProfile.ReDimArrays(NoOfDestinationTimeSteps, True)
        End If

        Dim i As Integer

        With destinationProfile
            ' The destination keeps rates-from-cumulatives only if both profiles have it. This
            ' must come before the uptime copy, which tests the combined flag.
            .RatesCalculatedFromCumulatives = .RatesCalculatedFromCumulatives And RatesCalculatedFromCumulatives


            ' Dates are copied only into a destination whose dates are writable. A destination
            ' sharing this profile's date array already has them.
            If .DatesValuesAreReadOnly = False Then
                Array.Copy(DatesArray, sourceIndex, .m_Dates, destinationIndex, length)
            ElseIf Me.DatesArray Is destinationProfile.DatesArray Then
                'do nothing
            Else
                ' Throw in order to get this "sorted out", rather than just debugging for Nothing.
                Throw New ApplicationException("Attempt to copy dates to a DatabaseProductionProfile that is read-only for dates." & _
                 "Please contact the vendor - tel +1 555 0100 or email support@vendor.example. ")
            End If

            Array.Copy(CumulativeOperatingDays, sourceIndex, .CumulativeOperatingDays, destinationIndex, length)

            ' Uptime fractions are copied only when the destination stores rates directly.
            If Not destinationProfile.RatesCalculatedFromCumulatives Then
                Array.Copy(m_UptimeFraction, sourceIndex, .m_UptimeFraction, destinationIndex, length)
            End If

            Array.Copy(LocalReservoirPressure, sourceIndex, .LocalReservoirPressure, destinationIndex, length)
            Array.Copy(ReservoirOrInPressure, sourceIndex, .ReservoirOrInPressure, destinationIndex, length)
            Array.Copy(OutPressure, sourceIndex, .OutPressure, destinationIndex, length)


            Array.Copy(ActiveWells, sourceIndex, .ActiveWells, destinationIndex, length)
            Array.Copy(AbandonedWells, sourceIndex, .AbandonedWells, destinationIndex, length)

            Array.Copy(FlowingWells, sourceIndex, .FlowingWells, destinationIndex, length)
            Array.Copy(ProducingWells, sourceIndex, .ProducingWells, destinationIndex, length)
            Array.Copy(InjectingWells, sourceIndex, .InjectingWells, destinationIndex, length)
            Array.Copy(ShutInWells, sourceIndex, .ShutInWells, destinationIndex, length)

            For i = 0 To 20
                RateAndCumulativeArrays(i).CopyArraysTo(.RateAndCumulativeArrays(i), sourceIndex, destinationIndex, length)
            Next

            .UserDefinedFluid.SetFieldToMetricFactor(UserDefinedFluid.FieldToMetricFactor)
            ' Both profiles must carry a composition; either may be missing.
            If Composition IsNot Nothing And .Composition IsNot Nothing Then
                'to allow for composition phasenames not to have been properly defined
                Composition.CopyArraysTo(.Composition, sourceIndex, destinationIndex, length)
            End If
        End With

    End Sub


    ''' <summary>
    ''' Destination dates must be a subset of this profile's dates, both in ascending order, and one
    ''' forward scan matches them. For source days 0, 1, 2, 3 and destination days 0, 2, 3, source
    ''' steps 0, 2 and 3 are copied.
    ''' </summary>
    Friend Sub CopyArraysToProfileWithSubSetOfDates(ByVal DestinationProfile As DatabaseProductionProfile)

        Dim DestinationTimeStepIndex As Integer
        Dim SourceTimeStepIndex As Integer


        If DestinationProfile Is Nothing Then
            Throw New ApplicationException("Error encountered copying production profile. Specified destination profile is Nothing.")
        End If

        With DestinationProfile
            .RatesCalculatedFromCumulatives = RatesCalculatedFromCumulatives


            ' This local hides the profile's UpperBound and holds the destination's.
            Dim UpperBound As Integer = .UpperBound

            For DestinationTimeStepIndex = 0 To UpperBound

                Do While Dates(SourceTimeStepIndex) < .Dates(DestinationTimeStepIndex)
                    SourceTimeStepIndex = SourceTimeStepIndex + 1
                Loop
                If Dates(SourceTimeStepIndex) <> .Dates(DestinationTimeStepIndex) Then _
                 Throw New ApplicationException("Attempting to copy to a profile whose dates are not a subset of those of this profile. " & _
                  "Please contact the vendor - tel +1 555 0100 or email support@vendor.example. ")

                .CumulativeOperatingDays(DestinationTimeStepIndex) = CumulativeOperatingDays(SourceTimeStepIndex)

                .LocalReservoirPressure(DestinationTimeStepIndex) = LocalReservoirPressure(SourceTimeStepIndex)
                .ReservoirOrInPressure(DestinationTimeStepIndex) = ReservoirOrInPressure(SourceTimeStepIndex)
                .OutPressure(DestinationTimeStepIndex) = OutPressure(SourceTimeStepIndex)

                .ActiveWells(DestinationTimeStepIndex) = ActiveWells(SourceTimeStepIndex)
                .AbandonedWells(DestinationTimeStepIndex) = AbandonedWells(SourceTimeStepIndex)

                .FlowingWells(DestinationTimeStepIndex) = FlowingWells(SourceTimeStepIndex)
                .ProducingWells(DestinationTimeStepIndex) = ProducingWells(SourceTimeStepIndex)
                .InjectingWells(DestinationTimeStepIndex) = InjectingWells(SourceTimeStepIndex)
                .ShutInWells(DestinationTimeStepIndex) = ShutInWells(SourceTimeStepIndex)

                ' Only cumulatives are copied; rates are not.
                For i As Integer = 0 To 20
                    .RateAndCumulativeArrays(i).Cumulative(DestinationTimeStepIndex) = _
                     RateAndCumulativeArrays(i).Cumulative(SourceTimeStepIndex)
                Next

                'case for calculating rates from cumulatives
                If Not RatesCalculatedFromCumulatives Then Throw New NotImplementedException("To be completed. " & _
                "Please contact the vendor - tel +1 555 0100 or email support@vendor.example. ")

            Next

            .UserDefinedFluid.SetFieldToMetricFactor(UserDefinedFluid.FieldToMetricFactor)

        End With
    End Sub

#Region " Functions to supersede the time-based shared functions with index-based ones "

    Partial Public Class RateAndCumulativeArray

        ''' <summary>
        ''' Holds the rate per calendar day, cumulative and optional capacity arrays for one fluid,
        ''' indexed like the parent profile's dates. Me(i) is used below as the calendar-day rate at
        ''' step i.
        ''' </summary>
        Friend m_RatePerCalendarDay() As Double
        Friend m_Cumulative() As Double
        Friend m_RateCapacity() As Double
        Private m_UpperBound As Integer
        Private m_GasFlag As Boolean
        Private m_ParentProfile As DatabaseProductionProfile
        ' Added for now for use in setting Product Mass fractions
        ' Will ultimately want to add entire Field<->SI conversion capability to profile class
        Private m_FieldToMetricFactor As Double
        Private m_FluidName As String
        ' Added to allow arrays to be set up but to be read and written from/to database


#Region " Public Properties "

#Region "Read Only"
        Public Sub Delete()
            m_ParentProfile = Nothing
        End Sub
        ''' <summary>
        ''' True only when the rates are marked all zero and, for a profile whose rates come from
        ''' cumulatives, the cumulatives are also all zero.
        ''' </summary>
        Public ReadOnly Property HasAllZeroRates() As Boolean
            Get
                If m_HasAllZeroRates = False Or _
                  (ParentProfile.RatesCalculatedFromCumulatives And _
                    HasAllZeroCumulatives = False) Then
                    Return False
                Else
                    Return True
                End If
            End Get
        End Property
#End Region

#End Region

        ''' <summary>
        ''' Walks the parent's dates in step with i, so those dates must be ascending and aligned
        ''' with this array. Both ends of the range are inclusive, and with no date in range the
        ''' result is 0.
        ''' </summary>
        Public Function MaxDifferenceInCalDayRateInDateRange( _
         ByVal BaseRateFunctionOfOaDate As xyFunction, _
         ByVal StartDate As Date, _
         ByVal EndDate As Date) As Double

            'Event dates passed as parameters in order to speed up code
            'Do not assume timing of date from parameters is exactly on any record. Use
            'caldaydatearray values as limits for check.

            Dim CurrentMaxDifference As Double = Double.MinValue 'unlikely looking initial value that would show up if there was a bug
            Dim CurrentDiff As Double
            Dim ThisDate As Date
            Dim i As Integer

            For Each ThisDate In ParentProfile.DatesArray

                If ThisDate > EndDate Then Exit For
                If ThisDate >= StartDate Then
                    CurrentDiff = Me(i) - BaseRateFunctionOfOaDate.f(ThisDate.ToOADate, False, True, 0)
                    If CurrentDiff > CurrentMaxDifference _
                     Then CurrentMaxDifference = CurrentDiff
                End If
                i = i + 1
            Next
            ' Double.MinValue only survives when no date fell in the range.
            If CurrentMaxDifference = Double.MinValue Then CurrentMaxDifference = 0
            MaxDifferenceInCalDayRateInDateRange = CurrentMaxDifference
        End Function


        Public Function MinDifferenceInCalDayRateInDateRange(ByVal BaseRateFunctionOfOaDate As xyFunction, ByVal StartDate As Date, ByVal EndDate As Date) As Double
            'Event dates passed as parameters in order to speed up code
            'Do not assume timing of date from parameters is exactly on any record. Use
            'caldaydatearray values as limits for check.

            Dim CurrentMinDifference As Double = Double.MaxValue
            Dim CurrentDiff As Double
            Dim ThisDate As Date
            Dim i As Integer

            For Each ThisDate In ParentProfile.DatesArray

                If ThisDate > EndDate Then Exit For
                If ThisDate >= StartDate Then
                    CurrentDiff = Me(i) - BaseRateFunctionOfOaDate.f(ThisDate.ToOADate, False, True, 0)

                    If CurrentDiff < CurrentMinDifference Then CurrentMinDifference = CurrentDiff

                End If
                i = i + 1
            Next
            If CurrentMinDifference = Double.MaxValue Then CurrentMinDifference = 0
            MinDifferenceInCalDayRateInDateRange = CurrentMinDifference
        End Function


        Public Function MaxCalDayRateInDateRange(ByVal StartDate As Date, ByVal EndDate As Date) As Double
            'Event dates passed as parameters in order to speed up code
            'Do not assume timing of date from parameters is exactly on any record. Use
            'caldaydatearray values as limits for check.

            Dim AbsoluteMaxCalDayRate As Double

            AbsoluteMaxCalDayRate = Double.MinValue
            Dim CurrentCalDayRate As Double
            Dim ThisDate As Date
            Dim i As Integer

            For Each ThisDate In ParentProfile.DatesArray

                If ThisDate > EndDate Then Exit For
                If ThisDate >= StartDate Then
                    CurrentCalDayRate = Me(i)
                    If CurrentCalDayRate > AbsoluteMaxCalDayRate _
                     Then AbsoluteMaxCalDayRate = CurrentCalDayRate
                End If
                i = i + 1
            Next

            If AbsoluteMaxCalDayRate = Double.MinValue Then AbsoluteMaxCalDayRate = 0
            MaxCalDayRateInDateRange = AbsoluteMaxCalDayRate

        End Function
        ''' <summary>
        ''' Zero rates are ignored, so the minimum reflects producing steps only. With no nonzero
        ''' rate in range the result is 0.
        ''' </summary>
        Public Function MinCalDayRateInDateRange(ByVal StartDate As Date, ByVal EndDate As Date) As Double
            'Event dates passed as parameters in order to speed up code
            'Do not assume timing of date from parameters is exactly on any record. Use
            'caldaydatearray values as limits for check.

            Dim AbsoluteMinCalDayRate As Double

            AbsoluteMinCalDayRate = Double.MaxValue
            Dim CurrentCalDayRate As Double
            Dim ThisDate As Date
            Dim i As Integer

            For Each ThisDate In ParentProfile.DatesArray

                If ThisDate > EndDate Then Exit For
                If ThisDate >= StartDate Then
                    CurrentCalDayRate = Me(i)
                    If CurrentCalDayRate <> 0 And CurrentCalDayRate < AbsoluteMinCalDayRate _
                     Then AbsoluteMinCalDayRate = CurrentCalDayRate
                End If
                i = i + 1
            Next

            If AbsoluteMinCalDayRate = Double.MaxValue Then AbsoluteMinCalDayRate = 0
            MinCalDayRateInDateRange = AbsoluteMinCalDayRate

        End Function
        ''' <summary>
        ''' Time-weighted average that holds each rate from its own date to the next. For dates on
        ''' days 0, 10 and 20 with rates 5 and 8, a range from day 5 to day 15 gives (5 days at 5
        ''' plus 5 days at 8) / 10 = 6.5.
        ''' </summary>
        Public Function AverageCalDayRateInDateRange(ByVal StartDate As Date, ByVal EndDate As Date, Optional ByVal IsOnlyOverActiveRange As Boolean = False) As Double

            ' Event dates passed as parameters in order to speed up code
            ' Do not assume timing of date from parameters is exactly on any record. Use
            ' caldaydatearray values as limits for check.
            ' If the optional IsOnlyOverActiveRange flag is set, then both ends of the period over which the average
            ' is taken start after the actual start date and end before the act9ual end date. (related to summing over the active
            ' period only to get the cumulative over the active period using the average rate over the active period.


            If ParentProfile.NoDataFound Then
                Return 0
            Else

                Dim AbsoluteMaxCalDayRate As Double = Double.MinValue
                Dim CurrentCalDayRate As Double
                Dim Dates() As Date = ParentProfile.DatesArray
                Dim UpperBound As Integer = Dates.GetUpperBound(0)
                Dim IntervalCumulative As Double
                Dim PreviousDate, NextDate, EndDateForCumulative, StartDateForCumulative As Date

                ' A range ending at or before the first date, or starting at or after the last,
                ' covers no rate and gives 0.
                If EndDate <= Dates(0) Or StartDate >= Dates(UpperBound) Then
                    Return 0
                Else
                    Dim t1 As Integer = Utilities.FindIndexLessThanOrEqualToDateToLocateInOrderedArray(Dates, StartDate, False)
                    ' A start before the first date clamps to index 0.
                    If t1 < 0 Then t1 = 0
                    Dim t2 As Integer = Utilities.FindIndexLessThanOrEqualToDateToLocateInOrderedArray(Dates, EndDate, False)
                    ' t2 becomes the first date at or after EndDate, capped at UpperBound.
                    If Dates(t2) < EndDate AndAlso t2 < UpperBound Then _
                     t2 = t2 + 1
                    ' A range inside one step returns that step's rate without weighting.
                    If t2 <= t1 + 1 Then
                        Return Me(t1)
                    Else
                        PreviousDate = Dates(t1)
                        If StartDate > PreviousDate Then PreviousDate = StartDate
                        ' With IsOnlyOverActiveRange the divisor covers only the span that has
                        ' dates; otherwise time outside the dates counts as zero rate. For dates
                        ' on days 10, 15 and 20 at rate 6 throughout and a range from day 0 to day
                        ' 20, the result is 6 with the flag and 3 without.
                        If IsOnlyOverActiveRange Then
                            StartDateForCumulative = PreviousDate
                        Else
                            StartDateForCumulative = StartDate
                        End If
                        NextDate = Dates(t1 + 1)
                        IntervalCumulative = (NextDate - PreviousDate).TotalDays * Me(t1)

                        For t3 As Integer = t1 + 1 To t2 - 2
                            PreviousDate = NextDate
                            NextDate = Dates(t3 + 1)
                            IntervalCumulative = IntervalCumulative + (NextDate - PreviousDate).TotalDays * Me(t3)
                        Next

                        PreviousDate = NextDate
                        NextDate = Dates(t2)
                        If EndDate < NextDate Then NextDate = EndDate
                        If IsOnlyOverActiveRange Then
                            EndDateForCumulative = NextDate
                        Else
                            EndDateForCumulative = EndDate
                        End If
                        IntervalCumulative = IntervalCumulative + (NextDate - PreviousDate).TotalDays * Me(t2 - 1)

                        Return IntervalCumulative / (EndDateForCumulative - StartDateForCumulative).TotalDays
                    End If
                End If
            End If
        End Function

        ''' <summary>
        ''' Forward difference: the rate at i is the cumulative gain to i + 1 divided by the days
        ''' between. Cumulatives of 0 and 300 thirty days apart give 10 at index 0. The last step
        ''' has no following date and is set to 0. Two equal dates give a zero divisor, which yields
        ''' Infinity or NaN rather than an exception.
        ''' </summary>
        Friend Sub CalculateRatePerCalendarDayArrayFromCumulatives()
            ' Crude: assumes arrays perfectly distributed over whole period
            Dim Dates() As Date = ParentProfile.DatesArray
            Dim indexDiff As Double
            Dim i As Integer

            ' actually maybe should do that by converting the arrays to well
            ' profile arrays where if assigns dates to be centred within the interval
            For i = 0 To UpperBound - 1
                indexDiff = (Dates(i + 1) - Dates(i)).TotalDays
                m_RatePerCalendarDay(i) = (m_Cumulative(i + 1) - m_Cumulative(i)) / indexDiff

            Next
            m_RatePerCalendarDay(UpperBound) = 0

        End Sub


        Friend Sub ReadArrays(ByVal RS As FutureRecordSet)
            ' Converted to Devart standards Q2_2008
            If DatabaseReadWriteFlag = False Then
                ReDimArrays(ParentProfile.UpperBound, False)
            Else

                'May be overkill?
                SetCumulativeArray(Utilities.ConvertByteArrayToDoubleArray( _
                Utilities.RemoveDBNullsFromDbBLOB(RS.Fields(FluidName).Value), _
                 ParentProfile.UsesCompressedArrays, -1))


                ' A missing cumulative column falls back to ReDimArrays and skips the rate and
                ' capacity columns.
                If m_Cumulative Is Nothing Then
                    ReDimArrays(ParentProfile.UpperBound, False)
                    Exit Sub
                End If

                ' Sets flag just for efficiency - do we ever use it? (hence flag set but
                'not used below)
                Dim i As Integer
                For i = 0 To m_Cumulative.GetUpperBound(0)
                    If m_Cumulative(i) <> 0 Then
                        Me.HasAllZeroCumulatives = False
                        Exit For
                    End If
                Next


                SetRatePerCalendarDayArray( _
                 Utilities.ConvertByteArrayToDoubleArray( _
                  Utilities.RemoveDBNullsFromDbBLOB(RS.Fields(FluidName & "PerCalendarDay").Value), _
                   ParentProfile.UsesCompressedArrays, -1))


                For i = 0 To m_RatePerCalendarDay.GetUpperBound(0)
                    If m_RatePerCalendarDay(i) <> 0 Then
                        m_HasAllZeroRates = False
                        Exit For
                    End If
                Next

                If CapacityFlag Then
                    SetRateCapacityArray( _
                     Utilities.ConvertByteArrayToDoubleArray( _
                      Utilities.RemoveDBNullsFromDbBLOB(RS.Fields(FluidName & "Capacity").Value), _
                       ParentProfile.UsesCompressedArrays, -1))

                    ' Capacity counts as unspecified when every value is NaN or zero. NaN values
                    ' are looked for only when some capacity is specified.
                    HasUnspecifiedRateCapacity = True
                    For i = 0 To m_RateCapacity.GetUpperBound(0)
                        If Not (Double.IsNaN(m_RateCapacity(i)) Or m_RateCapacity(i) = 0) Then
                            HasUnspecifiedRateCapacity = False
                            Exit For
                        End If
                    Next

                    If Not HasUnspecifiedRateCapacity Then

                        RateCapacityHasNaNValues = False
                        For i = 0 To m_RateCapacity.GetUpperBound(0)
                            If Double.IsNaN(m_RateCapacity(i)) Then
                                RateCapacityHasNaNValues = True
                                Exit For
                            End If
                        Next

                    End If

                End If

            End If

        End Sub

        ''' <summary>
        ''' Only arrays marked for database read and write are stored.
        ''' </summary>
        Friend Sub WriteArraysToDatabase(ByVal SqlInsertStringToUse As SqlInsertStringForProfileArray)
            ' Converted to Devart standards Q2_2008
            'This writes both the cumulatives and rates to the database array
            If DatabaseReadWriteFlag Then

                SqlInsertStringToUse.ChangeValue(FluidName, Utilities.ConvertDoubleArrayToByteArray(m_Cumulative, True))
                If Not ParentProfile.RatesCalculatedFromCumulatives Then
                    SqlInsertStringToUse.ChangeValue(FluidName & "PerCalendarDay", Utilities.ConvertDoubleArrayToByteArray(m_RatePerCalendarDay, True))
                Else
                    ' When rates come from cumulatives, an empty array is stored in the rate
                    ' column, so only the cumulatives carry data.
                    SqlInsertStringToUse.ChangeValue(FluidName & "PerCalendarDay", Utilities.ConvertDoubleArrayToByteArray(New Double() {}, True))
                End If

                ' Capacity is written only when CapacityFlag is set, matching ReadArrays, which
                ' reads it only then.
                If CapacityFlag Then

                    SqlInsertStringToUse.ChangeValue(FluidName & "Capacity", Utilities.ConvertDoubleArrayToByteArray(m_RateCapacity, True))
                End If

            End If

        End Sub

#Region " Friend Procedures and Fields"
        Public ReadOnly Property FluidName() As String
            Get
                Return m_FluidName
            End Get
        End Property

        ''' <summary>
        ''' Stores the given array reference, so later changes by the caller show through here.
        ''' </summary>
        Friend Sub SetCumulativeArray(ByVal CumArray() As Double)
            m_Cumulative = CumArray
        End Sub

#End Region

    End Class


#End Region

End Class
