''' <summary>
''' Scenario-specific view of an HCField. Each total walks the field's reservoirs and adds up the
''' matching value from that reservoir's ReservoirProperties in this same scenario, so a field with
''' no reservoirs reports 0. The field carries no stored data of its own. Reading from a record set
''' and writing to the database do nothing, and GetSqlInsertion returns Nothing.
''' </summary>
Public Class HcFieldProperties
    Inherits EntityInScenario

    Sub New()
        MyBase.New()
    End Sub
    Friend Sub New(Parent_Scenario As Scenario, ParentMsEntity As EntityInModel)
        MyBase.New(Parent_Scenario, ParentMsEntity)
    End Sub


    Public ReadOnly Property HcField As HCField
        Get
            ' ModelEntity is returned as an HCField, and this fails if the model entity is some
            ' other type.
            Return Me.ModelEntity
        End Get
    End Property

    Public ReadOnly Property STOIIP As Double
        Get
            Dim theResult As Double = 0
            For Each aReservoir In Me.HcField.Reservoirs
                ' The reservoir's scenario entity is looked up for this object's own scenario, so
                ' totals never mix scenarios. That entity must be a ReservoirProperties.
                theResult += DirectCast(aReservoir.ScenarioEntity(Me.ParentScenario), ReservoirProperties).MaterialBalance.STOIIP
            Next
            Return theResult
        End Get
    End Property

    Public ReadOnly Property GIIP As Double
        Get
            Dim theResult As Double = 0
            For Each aReservoir In Me.HcField.Reservoirs
                theResult += DirectCast(aReservoir.ScenarioEntity(Me.ParentScenario), ReservoirProperties).MaterialBalance.GIIP
            Next
            Return theResult
        End Get
    End Property

    Default Public Overloads ReadOnly Property OilUR_Limit(IncludeDisabledWells As Boolean, Optional ApplyReserveMultipliers As Boolean = True) As Double
        Get
            'summing the product of the oil-recovery from depletion (ORD) between abandonment and the start of the event.
            'this gives the oil which could have been recovered from depletion if the reservoir was produced from the onset of events until abandonment without interruption for events.
            Dim theResult As Double = 0
            For Each aReservoir In Me.HcField.Reservoirs
                ' Both flags are passed unchanged to each reservoir. The field total is simply the
                ' sum of the reservoir limits under the same options.
                theResult += DirectCast(aReservoir.ScenarioEntity(Me.ParentScenario), ReservoirProperties).OilUR_Limit(IncludeDisabledWells, ApplyReserveMultipliers)
            Next
            Return theResult
        End Get
    End Property

    ReadOnly Property ProducedGasUR_Limit(IncludeDisabledWells As Boolean, Optional ApplyReserveMultipliers As Boolean = True) As Double
        Get
            Dim theResult As Double = 0
            For Each aReservoir In Me.HcField.Reservoirs
                ' Summed in the same way as OilUR_Limit, using each reservoir's produced-gas
                ' limit.
                theResult += DirectCast(aReservoir.ScenarioEntity(Me.ParentScenario), ReservoirProperties).ProducedGasUR_Limit(IncludeDisabledWells, ApplyReserveMultipliers)
            Next
            Return theResult
        End Get
    End Property

    Public ReadOnly Property SGIIP As Double
        Get
            Dim theResult As Double = 0
            For Each aReservoir In Me.HcField.Reservoirs
                theResult += DirectCast(aReservoir.ScenarioEntity(Me.ParentScenario), ReservoirProperties).MaterialBalance.SGIIP
            Next
            Return theResult
        End Get
    End Property

    Friend Overrides Sub ReadPropertiesFromRecordSet(ByVal RS As FUTURES.FutureRecordSet, ByVal RunID As String, DatabaseToRead As FUTUREDatabase)
    End Sub

    Friend Overrides Sub WritePropertiesToDatabase(ByVal Database As FUTUREDatabase, ByVal RunID As String)
    End Sub

    Friend Overrides Function GetSqlInsertion(ByVal Database As FUTUREDatabase) As SqlInsertion
        Return Nothing
    End Function

End Class
