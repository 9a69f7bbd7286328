''' <summary>
''' Stores thirteen composition values, from gas specific gravity through gas composition entries to
''' oil specific gravity, reachable by field name or by index 0..UpperBound, where UpperBound 12 is
''' inclusive. CompositionAsXYFns fills every slot with an xyFunction loaded from a database
''' composition profile, with the x axis taken from the profile's dates or a cumulative production
''' quantity as IndexVariable selects.
''' </summary>
Public Class CompositionSet(Of T)
    ''' <summary>
    ''' Inclusive upper index, so loops run 0 To UpperBound over 13 slots.
    ''' </summary>
    Public Const UpperBound As Integer = 12
    Public Gas_SpecificGravity, Gas_C1, Gas_C2, Gas_C3, Gas_C4, Gas_C5, Gas_C6, Gas_C7, Gas_CO2, Gas_N2, Gas_H2Sppm, Gas_Other,
        Oil_SpecificGravity As T

    Default Property Item(Index As Integer) As T
        Get
            ' Indexes outside 0..12 match no case, so the getter returns Nothing, the default of
            ' T, and the setter discards the value.
            Select Case Index
                Case 0 : Return Gas_SpecificGravity : Case 1 : Return Gas_C1 : Case 2 : Return Gas_C2
                Case 3 : Return Gas_C3 : Case 4 : Return Gas_C4 : Case 5 : Return Gas_C5
                Case 6 : Return Gas_C6 : Case 7 : Return Gas_C7 : Case 8 : Return Gas_CO2
                Case 9 : Return Gas_N2 : Case 10 : Return Gas_H2Sppm : Case 11 : Return Gas_Other
                Case 12 : Return Oil_SpecificGravity
            End Select
        End Get
        Set(value As T)
            Select Case Index
                Case 0 : Gas_SpecificGravity = value : Case 1 : Gas_C1 = value : Case 2 : Gas_C2 = value
                Case 3 : Gas_C3 = value : Case 4 : Gas_C4 = value : Case 5 : Gas_C5 = value
                Case 6 : Gas_C6 = value : Case 7 : Gas_C7 = value : Case 8 : Gas_CO2 = value
                Case 9 : Gas_N2 = value : Case 10 : Gas_H2Sppm = value : Case 11 : Gas_Other = value
                Case 12 : Oil_SpecificGravity = value
            End Select
        End Set
    End Property
    Public Sub Delete()
        'We need the following check because if we are calling this from CompositionallySieved, then the compiler just "knows"
        'this is a reference type and will throw a warning "IsNot possible type of comparison, since it can never be equal".
        'But some inheriting classes will set it to a value type.  So we need this to conditionally do this when
        'it is called from those.
        If GetType(T).IsValueType = False Then
            ' Only reference-typed slots are cleared; for a value type T every field stays as it
            ' was.
            For a As Integer = 0 To CompositionSet(Of T).UpperBound
                Item(a) = Nothing
            Next
        End If
    End Sub
    ''' <summary>
    ''' Name and Tag are not indexed slots, so Delete leaves them alone.
    ''' </summary>
    Public Name As String
    Public Tag As Object
End Class
Public Class CompositionAsXYFns
    Inherits CompositionSet(Of xyFunction)
    ''' <summary>
    ''' Selects the source of the x column; defaults to dates as OLE Automation values.
    ''' </summary>
    Friend IndexVariable As TableIndexVariables = TableIndexVariables.ftOADate
    Friend Sub Populate(ByVal FromCompositionProfile As DatabaseCompositionProfile)
        With FromCompositionProfile
            Dim i, p As Integer
            ' p is the profile's upper index, so each table has p+1 rows, and every composition
            ' array needs at least p+1 entries.
            p = .UpperBound
            Dim itsValues(p, 1) As Double
            ' Each slot gets a new xyFunction before loading, discarding any earlier one.
            For a As Integer = 0 To CompositionSet(Of xyFunction).UpperBound
                Item(a) = New xyFunction
            Next
            ' An IndexVariable with no case here leaves the x column at zero in every row.
            Select Case IndexVariable
                Case TableIndexVariables.ftOADate : For i = 0 To p : itsValues(i, 0) = .Dates(i).ToOADate : Next
                Case TableIndexVariables.ftOil : For i = 0 To p : itsValues(i, 0) = .ParentDbProductionProfile.Oil.Cumulative(i) : Next
                Case TableIndexVariables.ftProdGas : For i = 0 To p : itsValues(i, 0) = .ParentDbProductionProfile.ProdGas.Cumulative(i) : Next
                Case TableIndexVariables.ftWater : For i = 0 To p : itsValues(i, 0) = .ParentDbProductionProfile.Water.Cumulative(i) : Next
                Case TableIndexVariables.ftInjectionGas : For i = 0 To p : itsValues(i, 0) = .ParentDbProductionProfile.InjectionGas.Cumulative(i) : Next
                Case TableIndexVariables.ftInjectionWater : For i = 0 To p : itsValues(i, 0) = .ParentDbProductionProfile.InjectionWater.Cumulative(i) : Next
                ' Liquid sums cumulative oil and water per row, e.g. 100 and 50 give 150; Fluid
                ' adds cumulative total gas too.
                Case TableIndexVariables.ftLiquid : For i = 0 To p : itsValues(i, 0) = .ParentDbProductionProfile.Oil.Cumulative(i) + .ParentDbProductionProfile.Water.Cumulative(i) : Next
                Case TableIndexVariables.ftFluid : For i = 0 To p : itsValues(i, 0) = .ParentDbProductionProfile.Oil.Cumulative(i) + .ParentDbProductionProfile.Water.Cumulative(i) + .ParentDbProductionProfile.TotalGas.Cumulative(i) : Next
                Case TableIndexVariables.ftOperatingDays : For i = 0 To p : itsValues(i, 0) = .ParentDbProductionProfile.CumulativeOperatingDays(i) : Next
            End Select
            ' One array serves all thirteen slots: the x column stays fixed while column 1 is
            ' overwritten with slot i's values before each LoadData call.
            For i = 0 To CompositionSet(Of xyFunction).UpperBound
                For j As Integer = 0 To p : itsValues(j, 1) = .CompositionArrays(i)(j) : Next
                Item(i).LoadData(itsValues)
            Next
        End With
    End Sub
End Class
