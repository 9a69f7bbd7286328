' Holds the gas and oil composition time series that belong to a production profile, as thirteen
' parallel Double arrays indexed by the parent's time steps. Data comes in either row by row from
' a record set or as whole stored arrays, and goes out the same two ways through the Write
' methods; other profiles can copy or resample steps from it. NoDataFound gates most operations
' and the cached XY functions. UpperBound, Dates, EntityName and ParentRun all come from the
' parent profile, so the arrays must be sized to match it.
Imports Devart.Data.Oracle

Public Class DatabaseCompositionProfile
    ''' <summary>
    ''' Thirteen arrays addressed by index 0 to 12. The loops below pair indices 1 to 7 with the
    ''' Gas_C1 to Gas_C7 columns, while the other series are reached by name.
    ''' </summary>
    Public CompositionArrays As New CompositionSet(Of Double())

    Private m__ParentDbProductionProfile As DatabaseProductionProfile
    Private m_DateTimeReadFromDatabase As DateTime
    ''' <summary>
    ''' Starts True, so a profile that has never been read reports no data and yields no cumulative
    ''' functions.
    ''' </summary>
    Private m_NoDataFound As Boolean = True
    Private m_UpperBound As Integer
    Private m_CumulativesAsXYfnsOfTime As CompositionAsXYFns
    Private m_C6C7Empty As Boolean
    Private m_GasOtherEmpty As Boolean

    Friend Sub New(ByVal Parent_DbProductionProfile As DatabaseProductionProfile)
        m__ParentDbProductionProfile = Parent_DbProductionProfile
        ' A new profile starts with one zeroed slot in each array.
        ReDimArrays(0)
    End Sub

    Public ReadOnly Property CumulativesAsXYfnsOfTime As CompositionAsXYFns
        Get
            ' A profile without data clears any cached functions. Otherwise the functions are
            ' built once from this profile, with OLE Automation dates as the x values, and reused
            ' on later reads.
            If NoDataFound Then
                m_CumulativesAsXYfnsOfTime = Nothing
            ElseIf m_CumulativesAsXYfnsOfTime Is Nothing Then
                m_CumulativesAsXYfnsOfTime = New CompositionAsXYFns()
                m_CumulativesAsXYfnsOfTime.IndexVariable = TableIndexVariables.ftOADate
                m_CumulativesAsXYfnsOfTime.Populate(Me)
            End If

            Return m_CumulativesAsXYfnsOfTime
        End Get
    End Property

    Default Public ReadOnly Property Dates(ByVal Index As Integer) As DateTime
        Get
            Return ParentDbProductionProfile.Dates(Index)
        End Get
    End Property

    Public Property OilDensity_API(ByVal TimeIndex As Integer) As Double
        Get
            Dim SpecificGravity As Double = CompositionArrays.Oil_SpecificGravity(TimeIndex)
            ' Converts specific gravity to API: 141.5 / 0.85 − 131.5 ≈ 34.97. A zero or negative
            ' gravity, such as an unfilled slot, reads as 0 API.
            If SpecificGravity > 0.0R Then
                Return (141.5R / SpecificGravity) - 131.5R
            Else
                Return 0.0R
            End If
        End Get
        Set
            ' Reverses the getter: 35 API stores 141.5 / 166.5 ≈ 0.850. Setting 0 API stores about
            ' 1.076, which reads back as 0.
            CompositionArrays.Oil_SpecificGravity(TimeIndex) = _
                141.5R / (Value + 131.5R)
        End Set
    End Property

    Public ReadOnly Property ParentDbProductionProfile As DatabaseProductionProfile
        Get
            Return m__ParentDbProductionProfile
        End Get
    End Property

    Public ReadOnly Property ParentRun As DatabaseRun
        Get
            Return ParentDbProductionProfile.ParentRun
        End Get
    End Property

    Public ReadOnly Property EntityName As String
        Get
            Return ParentDbProductionProfile.EntityName
        End Get
    End Property

    Public ReadOnly Property C6C7Empty As Boolean
        Get
            Return m_C6C7Empty
        End Get
    End Property

    Public ReadOnly Property GasOtherEmpty As Boolean
        Get
            Return m_GasOtherEmpty
        End Get
    End Property

    Public ReadOnly Property UpperBound As Integer
        Get
            ' Taken from the parent profile rather than from m_UpperBound, so the checks in
            ' CopyArraysTo and the loop in GetArrayForOilDensity_API follow the parent's length.
            Return ParentDbProductionProfile.UpperBound
        End Get
    End Property

    Public ReadOnly Property DateTimeReadFromDatabase As Date
        Get
            Return m_DateTimeReadFromDatabase
        End Get
    End Property

    Public ReadOnly Property NoDataFound As Boolean
        Get
            Return m_NoDataFound
        End Get
    End Property

    Public Sub ReDimArrays(ByVal NewUpperBound As Integer, Optional ByVal Preserve As Boolean = False)
        ' Preserve keeps existing values and zero-fills any new slots. Without it, every array is
        ' replaced by a fresh zeroed one and earlier data is lost.
        If Preserve Then
            ReDim Preserve CompositionArrays.Gas_C1(NewUpperBound)
            ReDim Preserve CompositionArrays.Gas_C2(NewUpperBound)
            ReDim Preserve CompositionArrays.Gas_C3(NewUpperBound)
            ReDim Preserve CompositionArrays.Gas_C4(NewUpperBound)
            ReDim Preserve CompositionArrays.Gas_C5(NewUpperBound)
            ReDim Preserve CompositionArrays.Gas_C6(NewUpperBound)
            ReDim Preserve CompositionArrays.Gas_C7(NewUpperBound)
            ReDim Preserve CompositionArrays.Gas_CO2(NewUpperBound)
            ReDim Preserve CompositionArrays.Gas_H2Sppm(NewUpperBound)
            ReDim Preserve CompositionArrays.Gas_N2(NewUpperBound)
            ReDim Preserve CompositionArrays.Gas_Other(NewUpperBound)
            ReDim Preserve CompositionArrays.Gas_SpecificGravity(NewUpperBound)
            ReDim Preserve CompositionArrays.Oil_SpecificGravity(NewUpperBound)
        Else
            For i As Integer = 0 To 12
                CompositionArrays(i) = New Double(NewUpperBound) {}
            Next i
        End If
        m_UpperBound = NewUpperBound
    End Sub

    Public Sub Delete()
        ' The parent link is dropped here, so Dates, UpperBound and the other parent-backed
        ' properties fail after this call.
        m__ParentDbProductionProfile = Nothing
        CompositionArrays.Delete()
    End Sub

    Public Sub ReadPropertiesFromRecordSet(ByVal RS As FutureRecordSet)
        m_DateTimeReadFromDatabase = Now
        ' Resetting the flag first means a previous read cannot leave it False.
        m_NoDataFound = True

        RS.MoveFirst()
        If Not RS.EOF Then
            Dim MaxIndex As Integer = RS.RecordCount - 1
            ' Both flags start True and are cleared by the first positive value; they change only
            ' for rows read while data is present.
            m_C6C7Empty = True
            m_GasOtherEmpty = True

            ' Each row is written at its position in the record set, so the arrays must already
            ' have at least RecordCount slots.
            Dim RowIndex As Integer = 0
            Do Until RS.EOF
                With RS
                    ' Rows before the first one with a Gas_C1 or OilDensity_API value are skipped
                    ' and their slots left untouched. Once a row qualifies, every later row is
                    ' read, with nulls stored as 0.
                    If m_NoDataFound = True AndAlso
                        ((Not IsDBNull(.Fields("Gas_C1").Value)) Or (Not IsDBNull(.Fields("OilDensity_API").Value))) Then _
                        m_NoDataFound = False
                    If Not m_NoDataFound Then
                        For j As Integer = 1 To 7
                            CompositionArrays(j)(RowIndex) = RemoveDBNulls(.Fields("Gas_C" & j).Value, 0)
                        Next
                        CompositionArrays.Gas_CO2(RowIndex) = RemoveDBNulls(.Fields("Gas_CO2").Value, 0)
                        CompositionArrays.Gas_N2(RowIndex) = RemoveDBNulls(.Fields("Gas_N2").Value, 0)
                        ' H2S is a fraction in the database and parts per million in memory:
                        ' 0.0005 becomes 500.
                        CompositionArrays.Gas_H2Sppm(RowIndex) = 1000000 * RemoveDBNulls(.Fields("Gas_H2S").Value, 0)
                        CompositionArrays.Gas_Other(RowIndex) = RemoveDBNulls(.Fields("Gas_Other").Value, 0)
                        CompositionArrays.Gas_SpecificGravity(RowIndex) = RemoveDBNulls(.Fields("Gas_SpecificGravity").Value, 0)
                        ' Writing through OilDensity_API converts API to specific gravity, so a
                        ' null API becomes 0 and is stored as about 1.076.
                        OilDensity_API(RowIndex) = RemoveDBNulls(.Fields("OilDensity_API").Value, 0)

                        If m_C6C7Empty AndAlso CompositionArrays.Gas_C6(RowIndex) > 0 Or
                        CompositionArrays.Gas_C7(RowIndex) > 0 Then _
                            m_C6C7Empty = False
                        If m_GasOtherEmpty AndAlso CompositionArrays.Gas_Other(RowIndex) > 0 Then _
                            m_GasOtherEmpty = False
                    End If
                    RowIndex += 1
                    .MoveNext()
                End With
            Loop
        End If
    End Sub

    Friend Sub WriteSingleTimeStepToSqlInsertString(ByVal TimeStep As Integer, ByVal SqlInsertStringToUse As SqlInsertStringForProductionAndCompositionProfile)
        With SqlInsertStringToUse
            For i As Integer = 1 To 7
                .ChangeValue("Gas_C" & i, CompositionArrays(i)(TimeStep))
            Next
            .ChangeValue("Gas_CO2", CompositionArrays.Gas_CO2(TimeStep))
            .ChangeValue("Gas_N2", CompositionArrays.Gas_N2(TimeStep))
            ' Converts ppm back to a fraction, the reverse of the read path. OilDensity_API
            ' likewise turns the stored gravity back into API.
            .ChangeValue("Gas_H2S", 0.000001R * CompositionArrays.Gas_H2Sppm(TimeStep))
            .ChangeValue("Gas_Other", CompositionArrays.Gas_Other(TimeStep))
            .ChangeValue("Gas_SpecificGravity", CompositionArrays.Gas_SpecificGravity(TimeStep))
            .ChangeValue("OilDensity_API", OilDensity_API(TimeStep))
        End With
    End Sub

    Friend Sub WriteSingleTimeStepToResampledDbProfile(ByVal TimeStep As Integer, ByVal ResampledDbProfile As DatabaseCompositionProfile, _
     ByVal IndexOfTimeStepInResampled As Integer)
        ' Only a source with data writes into the resampled profile, and doing so marks that
        ' profile as having data. An empty source leaves the target's slots as they were.
        If Not NoDataFound Then
            With ResampledDbProfile.CompositionArrays
                For i As Integer = 0 To 12
                    .Item(i)(IndexOfTimeStepInResampled) = CompositionArrays(i)(TimeStep)
                Next
            End With
            ResampledDbProfile.m_NoDataFound = False
        End If
    End Sub

    Friend Sub WriteCompositionArrays(ByVal SqlInsertStringToUse As SqlInsertStringForProfileAndCompositionArray)
        With SqlInsertStringToUse
            ' Unlike the row-by-row form, the array form stores H2S in ppm and oil density as
            ' specific gravity, with no conversion; ReadCompositionArrays reads them back the same
            ' way.
            .ChangeValue("NoCompositionData", False)
            For j As Integer = 1 To 7
                .ChangeValue("Gas_C" & j, ConvertDoubleArrayToByteArray(CompositionArrays(j), True))
            Next
            .ChangeValue("Gas_CO2", ConvertDoubleArrayToByteArray(CompositionArrays.Gas_CO2, True))
            .ChangeValue("Gas_N2", ConvertDoubleArrayToByteArray(CompositionArrays.Gas_N2, True))
            .ChangeValue("Gas_H2S", ConvertDoubleArrayToByteArray(CompositionArrays.Gas_H2Sppm, True))
            .ChangeValue("Gas_Other", ConvertDoubleArrayToByteArray(CompositionArrays.Gas_Other, True))
            .ChangeValue("Gas_SpecificGravity", ConvertDoubleArrayToByteArray(CompositionArrays.Gas_SpecificGravity, True))
            .ChangeValue("OilDensity_SG", ConvertDoubleArrayToByteArray(CompositionArrays.Oil_SpecificGravity, True))
        End With
    End Sub

    Public Sub ReadCompositionArrays(ByVal RS As FutureRecordSet)
        ' A missing flag counts as no data, and the arrays are then left as they were. Otherwise
        ' each array takes its length from the stored bytes, decoded according to the parent's
        ' UsesCompressedArrays setting.
        m_NoDataFound = RemoveDBNullsFromBoolean(RS.Fields("NoCompositionData").Value, True)
        If Not NoDataFound Then
            For j As Integer = 1 To 7
                CompositionArrays(j) = ConvertByteArrayToDoubleArray(RemoveDBNullsFromDbBLOB(RS.Fields("Gas_C" & j).Value),
                    ParentDbProductionProfile.UsesCompressedArrays, -1)
            Next
            CompositionArrays.Gas_CO2 = ConvertByteArrayToDoubleArray(RemoveDBNullsFromDbBLOB(RS.Fields("Gas_CO2").Value),
                ParentDbProductionProfile.UsesCompressedArrays, -1)
            CompositionArrays.Gas_N2 = ConvertByteArrayToDoubleArray(RemoveDBNullsFromDbBLOB(RS.Fields("Gas_N2").Value),
                ParentDbProductionProfile.UsesCompressedArrays, -1)
            CompositionArrays.Gas_H2Sppm = ConvertByteArrayToDoubleArray(RemoveDBNullsFromDbBLOB(RS.Fields("Gas_H2S").Value),
                ParentDbProductionProfile.UsesCompressedArrays, -1)
            CompositionArrays.Gas_Other = ConvertByteArrayToDoubleArray(RemoveDBNullsFromDbBLOB(RS.Fields("Gas_Other").Value),
                ParentDbProductionProfile.UsesCompressedArrays, -1)
            CompositionArrays.Gas_SpecificGravity = ConvertByteArrayToDoubleArray(RemoveDBNullsFromDbBLOB(RS.Fields("Gas_SpecificGravity").Value),
                ParentDbProductionProfile.UsesCompressedArrays, -1)
            CompositionArrays.Oil_SpecificGravity = ConvertByteArrayToDoubleArray(RemoveDBNullsFromDbBLOB(RS.Fields("OilDensity_SG").Value),
                ParentDbProductionProfile.UsesCompressedArrays, -1)
        End If
    End Sub

    Public Sub CopyArraysTo(destinationProfile As DatabaseCompositionProfile, sourceIndex As Integer, destinationIndex As Integer, length As Integer)
        If destinationProfile Is Nothing Then
            Throw New ApplicationException("Error encountered copying composition profile. Specified destination profile Is Nothing.")
        End If
        If sourceIndex < 0 Or sourceIndex > UpperBound Then
            Throw New ApplicationException("Error encountered copying composition profile. Specified sourceIndex Is out of bounds.")
        End If
        If destinationIndex < 0 Or destinationIndex > destinationProfile.UpperBound Then
            Throw New ApplicationException("Error encountered copying composition profile. Specified destinationIndex Is out of bounds.")
        End If
        ' The destination grows, keeping its values, to fit the copied block: destinationIndex 5
        ' with length 10 needs upper bound 14.
        Dim destinationCapacityNeeded = destinationIndex + length - 1
        If destinationProfile.UpperBound < destinationCapacityNeeded Then
            destinationProfile.ReDimArrays(destinationCapacityNeeded, True)
        End If
        ' All thirteen arrays are copied over the same index range, so the series stay aligned by
        ' time step.
        For i As Integer = 0 To 12
            Array.Copy(CompositionArrays(i), sourceIndex, destinationProfile.CompositionArrays(i), destinationIndex, length)
        Next
    End Sub

    Public Function GetArrayForOilDensity_API() As Double()
        ' Builds an API value for each step up to the parent's UpperBound through the
        ' OilDensity_API getter, so zero-gravity slots give 0.
        Dim Result(UpperBound) As Double
        For i As Integer = 0 To UpperBound
            Result(i) = OilDensity_API(i)
        Next
        Return Result
    End Function

    Friend Sub ReadSingleStepFromAnotherProfile(ByVal AnotherProfile As DatabaseCompositionProfile, ByVal AnotherStartTimeStep As Integer,
        ByVal AnotherEndTimeStep As Integer, ByVal MyTimeStep As Integer)
        ' Marks this profile as having data whatever the source holds, then copies the source's
        ' values at AnotherStartTimeStep into MyTimeStep for all thirteen arrays.
        m_NoDataFound = False
        With AnotherProfile
            For i As Integer = 0 To 12
                CompositionArrays(i)(MyTimeStep) = .CompositionArrays(i)(AnotherStartTimeStep)
            Next
        End With
    End Sub
End Class
