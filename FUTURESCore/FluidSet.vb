''' <summary>
''' Stores one value of type T for each of 21 fluid or quantity kinds, addressed by the index
''' constants 0 to 20 or by the matching named property. Every named property goes through the
''' overridable Item, so a subclass sees each read and write. FluidName turns an index into a text
''' label, and IsIndexOfSupplyFluid marks four of the indices. ReadOnlyWrapperForFluidSet exposes a
''' set's values without setters by holding a reference to it, so later changes to the set show
''' through. DoubleFluidSet specialises the set for Double with slot-by-slot arithmetic operators, a
''' zero test, a weighted reference quantity and optional replacement of NaN by 0 on write.
''' </summary>
Public Class FluidSet(Of T)

    ''' <summary>
    ''' The array is declared with this upper bound, so it has 21 slots, 0 to 20, one per index
    ''' constant. The constructor and operator loops and the wrapper's own copy of this constant all
    ''' depend on this value.
    ''' </summary>
    Public Const UpperBound As Integer = 20
    Private ItemArray(UpperBound) As T
    Public Name As String
    Public Tag As Object

#Region " Auxiliary constant variables with indexes AND name variables "

    Public Shared ReadOnly Property IsIndexOfSupplyFluid(ByVal Index As Integer) As Boolean
        Get
            ' True only for indices 2, 5, 6 and 11: lift gas, injection gas, injection water and
            ' power supplied.
            Return (Index = LIFTGAS_INDEX) Or (Index = INJECTIONGAS_INDEX) Or (Index = INJECTIONWATER_INDEX) Or (Index = POWERSUPPLIED_INDEX)
        End Get
    End Property
    ''' <summary> Don't ever change the CODE (= value of constants) even if you change the Const name </summary>
    Public Const OIL_INDEX As Integer = 0 ' 0= Const_Oil
    Public Const TOTALGAS_INDEX As Integer = 1 ' 1= Const_TotalGas
    Public Const LIFTGAS_INDEX As Integer = 2 ' 2= Const_LiftGas
    Public Const PRODUCEDGAS_INDEX As Integer = 3 ' 3= Const_ProdGas
    Public Const WATER_INDEX As Integer = 4 ' 4= Const_Water
    Public Const INJECTIONGAS_INDEX As Integer = 5 ' 5= Const_InjectionGas
    Public Const INJECTIONWATER_INDEX As Integer = 6 ' 6= Const_InjectionWater
    Public Const CONDENSATE_INDEX As Integer = 7 ' 7= Const_Condensate
    Public Const SOLUTIONGAS_INDEX As Integer = 8 ' 8= Const_SolutionGas
    Public Const USERDEFINEDFLUID_INDEX As Integer = 9 ' 9= Const_UserDefinedFluid
    Public Const LIQUID_INDEX As Integer = 10 ' 10= Const_LiquidsIndex
    Public Const POWERSUPPLIED_INDEX As Integer = 11 ' 11= Const_PowerSupplied
    Public Const POWERUSED_INDEX As Integer = 12 ' 12= Const_PowerUsed
    Public Const POWERGENERATED_INDEX As Integer = 13 ' 13= Const_PowerGenerated
    Public Const GHG_INDEX As Integer = 14 ' 14= Const_ghg
    Public Const LIFTGASUSED_INDEX As Integer = 15 ' 15= Const_LiftGasUsed
    Public Const VOIDAGE_INDEX As Integer = 16 ' 16= Const_Voidage
    Public Const REPLACEMENT_INDEX As Integer = 17 ' 17= Const_Replacement
    Public Const FLARE_INDEX As Integer = 18
    Public Const FUELGAS_INDEX As Integer = 19
    Public Const FUELOIL_INDEX As Integer = 20

    Public Overridable Sub Delete()
        ' Drops the storage, after which every Item read or write on this set fails, as do reads
        ' through any wrapper of it.
        ItemArray = Nothing
    End Sub

    Friend Shared ReadOnly Property FluidName(ByVal Index As Integer) As String
        Get
            ' Any index outside 0 to 20 falls through to Nothing rather than raising an error.
            Select Case Index
                Case OIL_INDEX : Return "Oil"
                Case TOTALGAS_INDEX : Return "TotalGas"
                Case LIFTGAS_INDEX : Return "LiftGas"
                Case PRODUCEDGAS_INDEX : Return "ProducedGas"
                Case WATER_INDEX : Return "Water"
                Case INJECTIONGAS_INDEX : Return "InjectionGas"
                Case INJECTIONWATER_INDEX : Return "InjectionWater"
                Case CONDENSATE_INDEX : Return "Condensate"
                Case SOLUTIONGAS_INDEX : Return "SolutionGas"
                Case USERDEFINEDFLUID_INDEX : Return "UserDefinedFluid"
                Case LIQUID_INDEX : Return "Liquid"
                Case POWERSUPPLIED_INDEX : Return "PowerSupplied"
                Case POWERUSED_INDEX : Return "PowerUsed"
                Case POWERGENERATED_INDEX : Return "PowerGenerated"
                Case GHG_INDEX : Return "GHG"
                Case LIFTGASUSED_INDEX : Return "LiftGasUsed"
                Case VOIDAGE_INDEX : Return "Voidage"
                Case REPLACEMENT_INDEX : Return "Replacement"
                Case FLARE_INDEX : Return "Flare"
                Case FUELGAS_INDEX : Return "FuelGas"
                Case FUELOIL_INDEX : Return "FuelOil"
            End Select
            Return Nothing
        End Get
    End Property

#End Region

    ''' <summary>
    ''' Has no bounds check of its own, so an index outside 0 to 20 raises the array's
    ''' IndexOutOfRangeException. Because it is Overridable and every named property calls it, an
    ''' override in DoubleFluidSet applies to all of them.
    ''' </summary>
    Overridable Default Friend Property Item(ByVal Index As Integer) As T
        Get
            Return ItemArray(Index)
        End Get
        Set(ByVal Value As T)
            ItemArray(Index) = Value
        End Set
    End Property

#Region " listing properties at the end of the list "

    ''' <summary>
    ''' Each named property below is a fixed-index shortcut to Item and behaves exactly like Item
    ''' with that index constant.
    ''' </summary>
    Property Oil() As T
        Get
            Return Item(OIL_INDEX)
        End Get
        Set(ByVal Value As T)
            Item(OIL_INDEX) = Value
        End Set
    End Property
    Property TotalGas() As T
        Get
            Return Item(TOTALGAS_INDEX)
        End Get
        Set(ByVal Value As T)
            Item(TOTALGAS_INDEX) = Value
        End Set
    End Property
    Property LiftGas() As T
        Get
            Return Item(LIFTGAS_INDEX)
        End Get
        Set(ByVal Value As T)
            Item(LIFTGAS_INDEX) = Value
        End Set
    End Property
    Property ProducedGas() As T
        Get
            Return Item(PRODUCEDGAS_INDEX)
        End Get
        Set(ByVal Value As T)
            Item(PRODUCEDGAS_INDEX) = Value
        End Set
    End Property
    Property Water() As T
        Get
            Return Item(WATER_INDEX)
        End Get
        Set(ByVal Value As T)
            Item(WATER_INDEX) = Value
        End Set
    End Property
    Property InjectionGas() As T
        Get
            Return Item(INJECTIONGAS_INDEX)
        End Get
        Set(ByVal Value As T)
            Item(INJECTIONGAS_INDEX) = Value
        End Set
    End Property
    Property InjectionWater() As T
        Get
            Return Item(INJECTIONWATER_INDEX)
        End Get
        Set(ByVal Value As T)
            Item(INJECTIONWATER_INDEX) = Value
        End Set
    End Property
    Property Condensate() As T
        Get
            Return Item(CONDENSATE_INDEX)
        End Get
        Set(ByVal Value As T)
            Item(CONDENSATE_INDEX) = Value
        End Set
    End Property
    Property SolutionGas() As T
        Get
            Return Item(SOLUTIONGAS_INDEX)
        End Get
        Set(ByVal Value As T)
            Item(SOLUTIONGAS_INDEX) = Value
        End Set
    End Property
    Property UserDefinedFluid() As T
        Get
            Return Item(USERDEFINEDFLUID_INDEX)
        End Get
        Set(ByVal Value As T)
            Item(USERDEFINEDFLUID_INDEX) = Value
        End Set
    End Property
    Property Liquid() As T
        Get
            Return Item(LIQUID_INDEX)
        End Get
        Set(ByVal Value As T)
            Item(LIQUID_INDEX) = Value
        End Set
    End Property
    Property PowerSupplied() As T
        Get
            Return Item(POWERSUPPLIED_INDEX)
        End Get
        Set(ByVal Value As T)
            Item(POWERSUPPLIED_INDEX) = Value
        End Set
    End Property
    Property PowerUsed() As T
        Get
            Return Item(POWERUSED_INDEX)
        End Get
        Set(ByVal Value As T)
            Item(POWERUSED_INDEX) = Value
        End Set
    End Property
    Property PowerGenerated() As T
        Get
            Return Item(POWERGENERATED_INDEX)
        End Get
        Set(ByVal Value As T)
            Item(POWERGENERATED_INDEX) = Value
        End Set
    End Property
    Property GHG() As T
        Get
            Return Item(GHG_INDEX)
        End Get
        Set(ByVal Value As T)
            Item(GHG_INDEX) = Value
        End Set
    End Property
    Property LiftGasUsed() As T
        Get
            Return Item(LIFTGASUSED_INDEX)
        End Get
        Set(ByVal Value As T)
            Item(LIFTGASUSED_INDEX) = Value
        End Set
    End Property
    Property Voidage() As T
        Get
            Return Item(VOIDAGE_INDEX)
        End Get
        Set(ByVal Value As T)
            Item(VOIDAGE_INDEX) = Value
        End Set
    End Property
    Property Replacement() As T
        Get
            Return Item(REPLACEMENT_INDEX)
        End Get
        Set(ByVal Value As T)
            Item(REPLACEMENT_INDEX) = Value
        End Set
    End Property
    Property Flare() As T
        Get
            Return Item(FLARE_INDEX)
        End Get
        Set(ByVal Value As T)
            Item(FLARE_INDEX) = Value
        End Set
    End Property
    Property FuelGas() As T
        Get
            Return Item(FUELGAS_INDEX)
        End Get
        Set(ByVal Value As T)
            Item(FUELGAS_INDEX) = Value
        End Set
    End Property
    Property FuelOil() As T
        Get
            Return Item(FUELOIL_INDEX)
        End Get
        Set(ByVal Value As T)
            Item(FUELOIL_INDEX) = Value
        End Set
    End Property

    ''' <summary>
    ''' Every slot keeps T's default, e.g. 0 for Double and Nothing for reference types.
    ''' </summary>
    Sub New()

        ' Parameterless constructor - nothing to initialize
    End Sub

    Sub New(ByVal ValueForAll As T)
        ' Writes go through the overridable Item, so a subclass override runs here before the
        ' subclass's own constructor body has set any of its fields.
        For Index As Integer = 0 To UpperBound
            Item(Index) = ValueForAll
        Next
    End Sub

#End Region

#Region " Calculated variables "

    ''' <summary> The total weight of the fluid set where oil rate counts for 1, gas for BoePerKscfProdGas, and (supply) inj-gas, inj-water for 0.05 each </summary>
    Public Shared Function ReferenceFluidQuantityFromOilGasAndInjectionQuantities(ByVal OilQuantity As Double, ByVal ProdGasQuantity As Double, ByVal InjGasQuantity As Double, ByVal InjWaterQuantity As Double, ByVal BoePerKscfProdGas As Double) As Double
        ' A weighted average of the four quantities, with weights 1, BoePerKscfProdGas, 0.05 and
        ' 0.05, divided by the sum of the weights, so four equal quantities return that same
        ' quantity. With weight 0.1, oil 100, produced gas 500, injection gas 200 and injection
        ' water 300 give (100 + 50 + 10 + 15) / 1.2 = 145.83.
        Return 1 / (1 + BoePerKscfProdGas + 0.05 + 0.05) * (OilQuantity + BoePerKscfProdGas * ProdGasQuantity + 0.05 * InjGasQuantity + 0.05 * InjWaterQuantity)
    End Function

#End Region

End Class

#Region " ReadOnlyWrapperForFluidSet; DoubleFluidSet and its operators "

Public Class ReadOnlyWrapperForFluidSet(Of T)

    ''' <summary>
    ''' Holds a reference, not a copy, so every read reflects the wrapped set's current contents.
    ''' </summary>
    Private m_FluidSet As FluidSet(Of T)

    ''' <summary>
    ''' Kept equal to FluidSet.UpperBound by hand, because the two constants are separate
    ''' declarations.
    ''' </summary>
    Public Const UpperBound As Integer = 20

    Public ReadOnly Property Oil() As T
        Get
            Return m_FluidSet.Oil
        End Get
    End Property
    Public ReadOnly Property TotalGas() As T
        Get
            Return m_FluidSet.TotalGas
        End Get
    End Property
    Public ReadOnly Property LiftGas() As T
        Get
            Return m_FluidSet.LiftGas
        End Get
    End Property
    Public ReadOnly Property ProducedGas() As T
        Get
            Return m_FluidSet.ProducedGas
        End Get
    End Property
    Public ReadOnly Property Water() As T
        Get
            Return m_FluidSet.Water
        End Get
    End Property
    Public ReadOnly Property InjectionGas() As T
        Get
            Return m_FluidSet.InjectionGas
        End Get
    End Property
    Public ReadOnly Property InjectionWater() As T
        Get
            Return m_FluidSet.InjectionWater
        End Get
    End Property
    Public ReadOnly Property Condensate() As T
        Get
            Return m_FluidSet.Condensate
        End Get
    End Property
    Public ReadOnly Property SolutionGas() As T
        Get
            Return m_FluidSet.SolutionGas
        End Get
    End Property
    Public ReadOnly Property UserDefinedFluid() As T
        Get
            Return m_FluidSet.UserDefinedFluid
        End Get
    End Property
    Public ReadOnly Property Liquid() As T
        Get
            Return m_FluidSet.Liquid
        End Get
    End Property
    Public ReadOnly Property PowerSupplied() As T
        Get
            Return m_FluidSet.PowerSupplied
        End Get
    End Property
    Public ReadOnly Property PowerUsed() As T
        Get
            Return m_FluidSet.PowerUsed
        End Get
    End Property
    Public ReadOnly Property PowerGenerated() As T
        Get
            Return m_FluidSet.PowerGenerated
        End Get
    End Property
    Public ReadOnly Property GHG() As T
        Get
            Return m_FluidSet.GHG
        End Get
    End Property
    Public ReadOnly Property LiftGasUsed() As T
        Get
            Return m_FluidSet.LiftGasUsed
        End Get
    End Property
    Public ReadOnly Property Voidage() As T
        Get
            Return m_FluidSet.Voidage
        End Get
    End Property
    Public ReadOnly Property Replacement() As T
        Get
            Return m_FluidSet.Replacement
        End Get
    End Property
    Public ReadOnly Property Flare() As T
        Get
            Return m_FluidSet.Flare
        End Get
    End Property
    Public ReadOnly Property FuelGas() As T
        Get
            Return m_FluidSet.FuelGas
        End Get
    End Property
    Public ReadOnly Property FuelOil() As T
        Get
            Return m_FluidSet.FuelOil
        End Get
    End Property
    Public ReadOnly Property Name() As String
        Get
            Return m_FluidSet.Name
        End Get
    End Property
    Public ReadOnly Property Tag() As Object
        Get
            Return m_FluidSet.Tag
        End Get
    End Property

    ''' <summary>
    ''' Only the reference is released and the wrapped set is left as it was. Every property read
    ''' after this fails.
    ''' </summary>
    Public Sub Delete()
        m_FluidSet = Nothing
    End Sub
    Public Sub New(ByVal ForFluidSet As FluidSet(Of T))
        m_FluidSet = ForFluidSet
    End Sub

    Friend Shared ReadOnly Property FluidName(ByVal Index As Integer) As String
        Get
            ' Fluid names do not depend on T, so any type argument gives the same lookup.
            Return FluidSet(Of Object).FluidName(Index)
        End Get
    End Property

    Default Public ReadOnly Property Item(ByVal Index As Integer) As T
        Get
            ' Unlike FluidSet.Item, this maps each index through its named property. An index
            ' outside 0 to 20 returns the default of T, e.g. 0 for Double, instead of throwing.
            Select Case Index
                Case FluidSet(Of T).OIL_INDEX : Return Oil
                Case FluidSet(Of T).TOTALGAS_INDEX : Return TotalGas
                Case FluidSet(Of T).LIFTGAS_INDEX : Return LiftGas
                Case FluidSet(Of T).PRODUCEDGAS_INDEX : Return ProducedGas
                Case FluidSet(Of T).WATER_INDEX : Return Water
                Case FluidSet(Of T).INJECTIONGAS_INDEX : Return InjectionGas
                Case FluidSet(Of T).INJECTIONWATER_INDEX : Return InjectionWater
                Case FluidSet(Of T).CONDENSATE_INDEX : Return Condensate
                Case FluidSet(Of T).SOLUTIONGAS_INDEX : Return SolutionGas
                Case FluidSet(Of T).USERDEFINEDFLUID_INDEX : Return UserDefinedFluid
                Case FluidSet(Of T).LIQUID_INDEX : Return Liquid
                Case FluidSet(Of T).POWERSUPPLIED_INDEX : Return PowerSupplied
                Case FluidSet(Of T).POWERUSED_INDEX : Return PowerUsed
                Case FluidSet(Of T).POWERGENERATED_INDEX : Return PowerGenerated
                Case FluidSet(Of T).GHG_INDEX : Return GHG
                Case FluidSet(Of T).LIFTGASUSED_INDEX : Return LiftGasUsed
                Case FluidSet(Of T).VOIDAGE_INDEX : Return Voidage
                Case FluidSet(Of T).REPLACEMENT_INDEX : Return Replacement
                Case FluidSet(Of T).FLARE_INDEX : Return Flare
                Case FluidSet(Of T).FUELGAS_INDEX : Return FuelGas
                Case FluidSet(Of T).FUELOIL_INDEX : Return FuelOil
            End Select
            Return Nothing
        End Get
    End Property
End Class

''' <summary>
''' A Double version of FluidSet whose operators work slot by slot over all 21 slots and whose Item
''' write can turn NaN into 0.
''' </summary>
Public Class DoubleFluidSet : Inherits FluidSet(Of Double)

    ''' <summary> Set this property to true if you want IsZero to return a value of zero if the value is NaN </summary>
    Public IsZeroWhenSetToNaN As Boolean

    ''' <summary>
    ''' Applies the shared weighting to this set's oil, produced gas, injection gas and injection
    ''' water slots. The default weight of 0.1 gives a denominator of 1.2.
    ''' </summary>
    Public ReadOnly Property ReferenceFluidWeight(Optional ByVal BoePerKscfProdGas As Double = 0.1) As Double
        Get
            Return ReferenceFluidQuantityFromOilGasAndInjectionQuantities(Oil, ProducedGas, InjectionGas, InjectionWater, BoePerKscfProdGas)
        End Get
    End Property

    Friend Overrides Property Item(ByVal Index As Integer) As Double
        Get
            Return MyBase.Item(Index)
        End Get
        Set(ByVal value As Double)
            ' The replacement happens only on write and only while the flag is True. Values stored
            ' before the flag was set stay NaN. The ValueForAll constructor also stores NaN,
            ' because the flag is still False when the base loop runs.
            If IsZeroWhenSetToNaN AndAlso Double.IsNaN(value) Then value = 0
            MyBase.Item(Index) = value
        End Set
    End Property

    Public Shared Operator +(ByVal DFS1 As DoubleFluidSet, ByVal DFS2 As DoubleFluidSet) As DoubleFluidSet
        ' Each operator returns a new set whose flag is False and whose Name and Tag are Nothing,
        ' so a NaN result stays NaN whatever the operands' flags. Neither operand is changed.
        Dim theFluidSet As New DoubleFluidSet
        With theFluidSet
            For FluidIndex As Integer = 0 To UpperBound
                .Item(FluidIndex) = DFS1.Item(FluidIndex) + DFS2.Item(FluidIndex)
            Next
        End With
        Return theFluidSet
    End Operator

    Public Shared Operator -(ByVal DFS1 As DoubleFluidSet, ByVal DFS2 As DoubleFluidSet) As DoubleFluidSet
        Dim theFluidSet As New DoubleFluidSet
        With theFluidSet
            For FluidIndex As Integer = 0 To UpperBound
                .Item(FluidIndex) = DFS1.Item(FluidIndex) - DFS2.Item(FluidIndex)
            Next
        End With
        Return theFluidSet
    End Operator

    Public Shared Operator *(ByVal DFS1 As DoubleFluidSet, ByVal Multiplier As Double) As DoubleFluidSet
        Dim theFluidSet As New DoubleFluidSet
        With theFluidSet
            For FluidIndex As Integer = 0 To UpperBound
                .Item(FluidIndex) = DFS1.Item(FluidIndex) * Multiplier
            Next
        End With
        Return theFluidSet
    End Operator

    Public Shared Operator /(ByVal DFS1 As DoubleFluidSet, ByVal Divisor As Double) As DoubleFluidSet
        Dim theFluidSet As New DoubleFluidSet
        With theFluidSet
            For FluidIndex As Integer = 0 To UpperBound
                ' Division follows Double rules with no exception: a zero divisor gives plus or
                ' minus Infinity for non-zero slots and NaN for zero slots.
                .Item(FluidIndex) = DFS1.Item(FluidIndex) / Divisor
            Next
        End With
        Return theFluidSet
    End Operator

    Public Shared Operator *(ByVal DFS1 As DoubleFluidSet, ByVal DFS2 As DoubleFluidSet) As DoubleFluidSet
        Dim theFluidSet As New DoubleFluidSet
        With theFluidSet
            For FluidIndex As Integer = 0 To UpperBound
                ' Multiplies slot by slot and returns a set, not a single summed number.
                .Item(FluidIndex) = DFS1.Item(FluidIndex) * DFS2.Item(FluidIndex)
            Next
        End With
        Return theFluidSet
    End Operator

    Public ReadOnly Property IsAllZero(Optional ByVal Tolerance As Double = 0.000001) As Boolean
        Get
            Dim SumOfRates As Double = 0
            For FluidIndex As Integer = 0 To UpperBound
                ' Absolute values are summed so that positive and negative entries cannot cancel.
                ' For example, 0.0000004 and -0.0000004 sum to 0.0000008, which is under the
                ' default 0.000001 and gives True. A NaN slot makes the sum NaN, so the comparison
                ' and the result are False.
                SumOfRates += Math.Abs(Item(FluidIndex))
            Next
            If SumOfRates < Tolerance Then Return True
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Every slot starts at 0 and the flag at False.
    ''' </summary>
    Public Sub New()
        ' Parameterless constructor - IsZeroWhenSetToNaN defaults to False
    End Sub

    Public Sub New(ByVal ValueForAll As Double)
        MyBase.New(ValueForAll)
    End Sub

    ''' <summary>
    ''' Only the flag is set and every slot starts at 0, so the flag affects only later writes.
    ''' </summary>
    Public Sub New(ByVal UseZeroWhenSetToNaN As Boolean)
        Me.IsZeroWhenSetToNaN = UseZeroWhenSetToNaN
    End Sub

End Class

#End Region
