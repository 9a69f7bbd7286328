''' <summary>
''' Three extension methods follow one pattern to read a reserves, rates or durations distribution
''' from an entity. Each can first ask the entity to set up that distribution, then returns the
''' property through a ByRef argument and reports whether it was non-Nothing. Callers should test
''' the Boolean before using outputRV.
''' </summary>
Public Module IEntityWithProbabilityDistributionExtensions

    <System.Runtime.CompilerServices.Extension>
    Public Function TryGetReservesDistribution(xEntity As IEntityWithProbabilityDistribution, ByRef outputRV As RandomVariable, Optional InitializeDistribution As Boolean = True) As Boolean
        ' With InitializeDistribution False, the property is read as it stands, so a distribution
        ' that was never set up yields False.
        If InitializeDistribution Then
            xEntity.SetUpReservesDistribution()
        End If
        outputRV = xEntity.ReservesDistribution
        ' outputRV is assigned even when the property is Nothing, so any earlier value in the
        ' caller's variable is overwritten.
        If outputRV Is Nothing Then
            Return False
        Else
            Return True
        End If
    End Function

    <System.Runtime.CompilerServices.Extension>
    Public Function TryGetRatesDistribution(xEntity As IEntityWithProbabilityDistribution, ByRef outputRV As RandomVariable, Optional InitializeDistribution As Boolean = True) As Boolean
        If InitializeDistribution Then
            xEntity.SetUpRatesDistribution()
        End If
        outputRV = xEntity.RatesDistribution
        If outputRV Is Nothing Then
            Return False
        Else
            Return True
        End If
    End Function

    <System.Runtime.CompilerServices.Extension>
    Public Function TryGetDurationsDistribution(xEntity As IEntityWithProbabilityDistribution, ByRef outputRV As RandomVariable, Optional InitializeDistribution As Boolean = True) As Boolean
        If InitializeDistribution Then
            xEntity.SetUpDurationsDistribution()
        End If
        outputRV = xEntity.DurationsDistribution
        If outputRV Is Nothing Then
            Return False
        Else
            Return True
        End If
    End Function


End Module
