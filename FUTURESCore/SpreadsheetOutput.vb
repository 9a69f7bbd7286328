' Holds one named result of a spreadsheet calculation and turns the cells it reads at each
' calculation step into a production profile, which is then written to the database. Initialise
' creates ResultsProfile with a slot for every calculation step. ReadFromSpreadsheet must then run
' once per step in ascending order, because each step's cumulatives are built from the previous
' step's date and rates and from the uptime fraction kept in m_UptimeFractionInPreviousStep.
' WriteResultsToDatabase passes the profile through GetReportingProfile, which cuts it down to the
' report dates when there are fewer of these than steps. It then writes the profile either as
' grouped array inserts or into the database run.
#Region " Imports "

Imports Microsoft.VisualBasic.FileIO
Imports System.ComponentModel

#End Region ' Imports

Public Class SpreadsheetOutput
    Inherits SpreadsheetInOrOutPut

#Region " Declarations "

    ''' <summary>
    ''' The first member has value 0, which is also the default of m_OutputType. A new output
    ''' therefore already holds the only type the OutputType setter accepts.
    ''' </summary>
    Public Enum OutputTypes
        ProfileRatesPerCalendarDay
        Cashflow
    End Enum

    Private m_OutputType As OutputTypes

    ' Results Profile
    Private m_ResultsProfile As DatabaseProductionProfile
    ''' <summary>
    ''' This fraction is read at one step but used at the next one. A step's operating days can only
    ''' be added once the following step's date fixes how long the step lasted.
    ''' </summary>
    Private m_UptimeFractionInPreviousStep As Double

#End Region ' Declarations

#Region " Constructors "

    ' New spreadsheet outputs are normally added
    ' via their AddParentCalculation method
    Public Sub New(ByVal Parent_Calculation As SpreadsheetCalculation, ByVal OutputName As String)

        MyBase.New(Parent_Calculation.ParentModel, OutputName)
        ' The parent must be stored before the next call, because
        ' AddMeToCollectionOfParentCalculation reads ParentCalculation.SpreadsheetOutputs.
        m_ParentCalculation = Parent_Calculation

        AddMeToCollectionOfParentCalculation()

    End Sub

    Friend Overrides ReadOnly Property CollectionOfParentModel As System.Collections.IList
        Get
            ' Returns the model-wide list of outputs, which is separate from the calculation's own
            ' SpreadsheetOutputs list filled in AddMeToCollectionOfParentCalculation.
            Return ParentModel.SpreadsheetOutputs
        End Get
    End Property

    Protected Overrides Sub AddMeToCollectionOfParentCalculation()
        ParentCalculation.SpreadsheetOutputs.Add(Me)
    End Sub

    Public Property ParentCalculationName() As String
        Get
            Return ParentCalculation.Name
        End Get
        Set(ByVal Value As String)
            If (ParentCalculation.Name = Value) Then Exit Property
            ParentCalculation = ParentModel.SpreadsheetCalculationFoundFromName(Value, True)
        End Set
    End Property


    ' The GenericSpreadsheet editor uses the parameterless constructor with
    ' a Calculation setter.
    Public Sub New()
    End Sub

#End Region  ' Constructors

#Region "Accessors and Mutators"

    Public ReadOnly Property ResultsProfile() As DatabaseProductionProfile
        Get
            Return m_ResultsProfile
        End Get
    End Property

    Public Function GetReportingProfile() As DatabaseProductionProfile

        ' Returns a production profile with the appropriate profile dates.  Where the
        ' profile dates are the same as the calculation steps, the ResultsProfile is returned.
        ' Where the profile dates are a reduced set of the calculation steps, 
        ' ResultsProfile is merged with the required profile dates and the merged profile 
        ' is returned.

        Dim UpperIndex As Integer = ParentModel.MeAsForecastRun.ReportStepArray.GetUpperBound(0)
        ' When the report steps match the calculation steps, the results are returned unchanged.
        ' Example: with 120 calculation steps and a ReportStepArray whose upper bound is 120, no
        ' merge is done. If the upper bound is 12, a 13-slot profile is built instead.
        If UpperIndex = ParentModel.MeAsForecastRun.NumberOfCalculationSteps Then
            Return ResultsProfile
        End If

        ' The new profile takes its slot count and dates from ReportStepArray.
        ' CopyArraysToProfileWithSubSetOfDates then fills its value arrays from ResultsProfile. It
        ' is flagged RatesCalculatedFromCumulatives = True, whereas Initialise flags
        ' ResultsProfile False.
        Dim ProfileWithReportingTimesteps As New DatabaseProductionProfile
        ProfileWithReportingTimesteps.EntityName = Me.Name
        ProfileWithReportingTimesteps.SetParentRunName(Me.ParentModel.Name)
        ProfileWithReportingTimesteps.RatesCalculatedFromCumulatives = True
        ProfileWithReportingTimesteps.ReDimArrays(UpperIndex, False)

        For TimeStep As Integer = 0 To UpperIndex
            ProfileWithReportingTimesteps.Dates(TimeStep) = ParentModel.MeAsForecastRun.ReportStepArray(TimeStep)
        Next

        ResultsProfile.CopyArraysToProfileWithSubSetOfDates(ProfileWithReportingTimesteps)
        Return ProfileWithReportingTimesteps

    End Function

    Protected Overrides Sub Delete_EntitySpecific()

        ' Removes this output from its calculation's list and clears the reference. The guard
        ' makes a second call, or a call on an output built with the parameterless constructor, do
        ' nothing.
        If Not (Me.m_ParentCalculation Is Nothing) Then
            m_ParentCalculation.SpreadsheetOutputs.Remove(Me)
            m_ParentCalculation = Nothing
        End If

    End Sub

    Public Property OutputType() As OutputTypes
        Get
            Return m_OutputType
        End Get
        Set(ByVal value As OutputTypes)
            ' Any value other than ProfileRatesPerCalendarDay is refused with an
            ' ApplicationException, and m_OutputType keeps its old value.
            If value <> OutputTypes.ProfileRatesPerCalendarDay Then
                Throw New ApplicationException("Temporarily (Jan 2013), only 'Profile' types of Output are tested")
            End If
            m_OutputType = value
        End Set
    End Property

#End Region  ' Accessors and Mutators

#Region " Initialise and Read from Spreadsheet "

    ''' <summary>
    ''' Must run before the first ReadFromSpreadsheet, since it creates ResultsProfile. Calling it
    ''' again replaces the profile and loses earlier results. Example: with 24 calculation steps,
    ''' the arrays get upper index 24, giving slots for steps 0 to 24.
    ''' </summary>
    Friend Sub Initialise()
        ' Creates and initialises the array to hold the spreadsheet output in each timestep.  
        ' This array is used to store the current spreadsheet value and also the value for 
        ' the next-to-last time-step.

        Dim UpperArrayIndex As Integer = ParentModel.MeAsForecastRun.NumberOfCalculationSteps

        Select Case OutputType
            ' Profile
            Case OutputTypes.ProfileRatesPerCalendarDay
                m_ResultsProfile = New DatabaseProductionProfile
                With ResultsProfile
                    .EntityName = Name
                    .SetParentRunName(ParentModel.Name)
                    .RatesCalculatedFromCumulatives = False
                    .ReDimArrays(UpperArrayIndex, False)
                End With

            Case OutputTypes.Cashflow
                Throw New NotImplementedException("Code not completed." _
                  & "Please contact Evvezo - tel +00 00 0000 0000 or email future@vendor.example. ")

        End Select

    End Sub

    Friend Sub ReadFromSpreadsheet()

        ' Read the output from the spreadsheet into the appropriate array.  Also assigns the value for
        ' the next-to-last time-step

        Dim CurrentReadWriteRange As SpreadsheetGear.IRange = SsgRange

        ' The step index chosen by the calculation decides which array slot is filled. Reading the
        ' same step twice overwrites that slot.
        Dim [Step] As Integer = ParentCalculation.CurrentReadWriteStep

        Select Case OutputType
            ' Profile
            Case OutputTypes.ProfileRatesPerCalendarDay

                ' With a row of dates, each step occupies one column and its eleven values run
                ' down the rows (offsets 0 to 10). Otherwise each step is a row and its values run
                ' across the columns.
                If ParentCalculation.Uses_A_RowOfDates Then
                    With ResultsProfile
                        ' The date is stored first, because the duration below subtracts the
                        ' previous step's date from it.
                        .Dates([Step]) = ParentModel.MeAsForecastRun.Date_StartOfCurrentTimeStep
                        .Oil([Step]) = CurrentReadWriteRange(0, 0).Value
                        .Condensate([Step]) = CurrentReadWriteRange(1, 0).Value
                        .TotalGas([Step]) = CurrentReadWriteRange(2, 0).Value
                        .ProdGas([Step]) = CurrentReadWriteRange(3, 0).Value
                        .SolutionGas([Step]) = CurrentReadWriteRange(4, 0).Value
                        .Water([Step]) = CurrentReadWriteRange(5, 0).Value
                        .LiftGas([Step]) = CurrentReadWriteRange(6, 0).Value
                        .InjectionGas([Step]) = CurrentReadWriteRange(7, 0).Value
                        .InjectionWater([Step]) = CurrentReadWriteRange(8, 0).Value
                        .ActiveWells([Step]) = CurrentReadWriteRange(10, 0).Value
                        ' Step 0 has no previous step, so its cumulatives and operating days keep
                        ' whatever values ReDimArrays left.
                        If [Step] > 0 Then
                            ' Each of the 21 rate arrays (indices 0 to 20) gets cumulative =
                            ' previous cumulative + previous step's rate × days between the two
                            ' dates. Example: a previous cumulative of 5000, a previous rate of
                            ' 100 per day and dates 31 days apart give 5000 + 100 × 31 = 8100.
                            Dim DurationInDays As Double = (.Dates([Step]) - .Dates([Step] - 1)).TotalDays
                            For i = 0 To 20
                                With .RateAndCumulativeArrays(i)
                                    .Cumulative([Step]) = .Cumulative([Step] - 1) + .RatePerCalendarDay([Step] - 1) * DurationInDays
                                End With
                            Next
                            ' Operating days use the uptime read at the previous step. Example: a
                            ' fraction of 0.9 over 31 days adds 27.9 days.
                            .CumulativeOperatingDays([Step]) = .CumulativeOperatingDays([Step] - 1) _
                             + m_UptimeFractionInPreviousStep * DurationInDays
                        End If
                        ' Cell 9 is read after the cumulative update, so it affects only the next
                        ' call, while cell 10 (active wells) applies to this step directly.
                        m_UptimeFractionInPreviousStep = CurrentReadWriteRange(9, 0).Value
                    End With
                Else
                    ' The same steps as the branch above, but the eleven cells are read across one
                    ' row by column offset instead of down one column.
                    With ResultsProfile
                        .Dates([Step]) = ParentModel.MeAsForecastRun.Date_StartOfCurrentTimeStep
                        .Oil([Step]) = CurrentReadWriteRange(0, 0).Value
                        .Condensate([Step]) = CurrentReadWriteRange(0, 1).Value
                        .TotalGas([Step]) = CurrentReadWriteRange(0, 2).Value
                        .ProdGas([Step]) = CurrentReadWriteRange(0, 3).Value
                        .SolutionGas([Step]) = CurrentReadWriteRange(0, 4).Value
                        .Water([Step]) = CurrentReadWriteRange(0, 5).Value
                        .LiftGas([Step]) = CurrentReadWriteRange(0, 6).Value
                        .InjectionGas([Step]) = CurrentReadWriteRange(0, 7).Value
                        .InjectionWater([Step]) = CurrentReadWriteRange(0, 8).Value
                        .ActiveWells([Step]) = CurrentReadWriteRange(0, 10).Value
                        If [Step] > 0 Then
                            Dim DurationInDays As Double = (.Dates([Step]) - .Dates([Step] - 1)).TotalDays
                            For i = 0 To 20
                                With .RateAndCumulativeArrays(i)
                                    .Cumulative([Step]) = .Cumulative([Step] - 1) + .RatePerCalendarDay([Step] - 1) * DurationInDays
                                End With
                            Next
                            .CumulativeOperatingDays([Step]) = .CumulativeOperatingDays([Step] - 1) _
                             + m_UptimeFractionInPreviousStep * DurationInDays
                        End If
                        m_UptimeFractionInPreviousStep = CurrentReadWriteRange(0, 9).Value
                    End With
                End If

            Case OutputTypes.Cashflow
                Throw New NotImplementedException("Unfinished code. Please contact Evvezo - tel +00 00 0000 0000 or email future@vendor.example. ")

        End Select

    End Sub

#End Region  ' Initialise and Read from Spreadsheet

#Region " Write values to database "

    ''' <summary>
    ''' Call only after the last ReadFromSpreadsheet. Both paths write the profile returned by
    ''' GetReportingProfile, not ResultsProfile directly.
    ''' </summary>
    Public Sub WriteResultsToDatabase()


        Select Case OutputType
            ' Profile
            Case OutputTypes.ProfileRatesPerCalendarDay
                Dim ProfileDataToWrite As SqlInsertStringForProfileArray = Nothing

                ' With compressed profiles, the records are queued on a
                ' SqlInsertStringForProfileArray. The insertion sends a group by itself only once
                ' it reaches MaxGroupRecordCount, so SubmitGroup is needed to send the records
                ' still queued.
                If ParentModel.UseCompressedProfiles Then
                    ProfileDataToWrite = New SqlInsertStringForProfileArray(ParentModel.Database)
                    GetReportingProfile.WriteArraysToDatabase(ParentModel.ID, ProfileDataToWrite)
                    ProfileDataToWrite.SubmitGroup()
                Else
                    ' Otherwise the run row is looked up by the model's ID, and the reporting
                    ' profile is written into it with WriteToDatabaseRunWithTimeStepMerging,
                    ' passing 0.0.
                    Dim DatabaseRun As DatabaseRun = ParentModel.Database.DatabaseRunFromId(ParentModel.ID)
                    GetReportingProfile.WriteToDatabaseRunWithTimeStepMerging(DatabaseRun, 0.0)
                End If

            Case OutputTypes.Cashflow
                Throw New NotImplementedException()

        End Select


    End Sub

#End Region ' Write values to database

End Class
