''' <summary>
''' The HCField class represents a top level production unit. Each model can contain many HCField entities which are made up of one or more wells.
''' </summary>
Public Class HCField
    Inherits EntityInModelWithForecastProfile
    Implements IEntityWithProbabilityDistribution


    Public Sub New()
        MyBase.New()
    End Sub

    Protected Overrides ReadOnly Property IsAssignableToReportingGroup As Boolean
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' Lists each reservoir followed directly by that reservoir's well segments, so the order is
    ''' reservoir, its wells, next reservoir.
    ''' </summary>
    Public Overrides ReadOnly Property SubEntities As List(Of EntityInModel)
        Get
            Dim theResult As New List(Of EntityInModel)
            For Each aReservoir In Me.Reservoirs
                theResult.Add(aReservoir)
                theResult.AddRange(aReservoir.WellSegments)
            Next
            Return theResult
        End Get
    End Property

    ''' <summary>
    ''' Only direct children, the reservoirs, are returned. Wells are reached through the
    ''' reservoirs.
    ''' </summary>
    Public Overrides ReadOnly Property SubProfilesInFirstGeneration As List(Of EntityInModelWithForecastProfile)
        Get
            Dim theResult As New List(Of EntityInModelWithForecastProfile)
            theResult.AddRange(Me.Reservoirs)
            Return theResult
        End Get
    End Property

    Friend Overrides ReadOnly Property CollectionOfParentModel As IList
        Get
            Return Me.ParentModel.HCFields
        End Get
    End Property

    ''' <summary>
    ''' Every well of every reservoir in this field becomes one node in the weighted set.
    ''' </summary>
    Protected Overrides Function GetWeightedNodes() As WeightedSet(Of Node)
        Dim theResult As New WeightedSet(Of Node)
        For Each aReservoir In Me.Reservoirs
            For Each aWell In aReservoir.WellSegments
                theResult.Add(New ItemWeightPair(Of Node)(aWell))
            Next
        Next
        Return theResult
    End Function

    Public Sub New(ByVal ParentRun As Model, ByVal NameOfHCField As String)
        MyBase.New(ParentRun, NameOfHCField)
    End Sub


    Friend Overrides Function AddNewScenarioEntity(ParentScenario As Scenario) As EntityInScenario
        Return New HcFieldProperties(ParentScenario, Me)
    End Function

    Protected Overrides Sub Delete_EntitySpecific()
        MyBase.Delete_EntitySpecific()
        ' The reservoir list is snapshotted first, so the loop does not depend on the collection
        ' while reservoirs are being deleted. The same user edit is passed to each reservoir.
        For Each aReservoir In Me.Reservoirs.ToArray
            aReservoir.Delete(Me.m_UserEditSpecificallyForDeletingThisEntity)
        Next
    End Sub

    Public ReadOnly Property Reservoirs As List(Of Reservoir)
        Get
            'this gets all of the reservoirs in the model and then picks out the ones that are under this field
            Dim theResult As New List(Of Reservoir)
            ' Membership is not stored on the field. Each call scans every reservoir in the model
            ' and keeps those whose HCField is this instance. The cost therefore grows with the
            ' model's reservoir count.
            For Each aReservoir In ParentModel.Reservoirs
                If aReservoir.HCField Is Me Then theResult.Add(aReservoir)
            Next

            Return theResult
        End Get
    End Property

    Public ReadOnly Property Wells As List(Of Well)
        Get
            ' Reservoirs is read once into a local so the model scan is not repeated for each
            ' reservoir.
            Dim reservoirs As List(Of Reservoir) = Me.Reservoirs
            Dim theResult As New List(Of Well)
            For Each aReservoir In reservoirs
                For Each aWell In aReservoir.WellSegments
                    theResult.Add(aWell)
                Next
            Next
            Return theResult
        End Get
    End Property





#Region "FUTUREObj Support"

    Friend Overrides Sub ReadPropertiesFromRecordSet(ByVal RS As FutureRecordSet, ByVal RunID As String, DatabaseToRead As FUTUREDatabase)
        ' The name comes from the HCField column, the same column DatabaseFieldHoldingName
        ' reports. A DBNull name becomes an empty string.
        Me.Name = RemoveDBNullsFromString(RS.Fields("HCField").Value, "")
        Me.Id = RemoveDBNullsFromIdString(RS.Fields("Id").Value)
    End Sub

    Friend Overrides Function GetSqlInsertion(ByVal Database As FUTUREDatabase) As SqlInsertion
        Dim theResult As New SqlInsertion(Database) With {
            .TableName = Me.DatabaseTableName
        }
        ' Columns are declared with no values. WritePropertiesToSqlInsertion later fills HCField
        ' and Id; Run is not set here.
        theResult.AddField("Run", Nothing, FutureDataType.ftString)
        theResult.AddField("HCField", Nothing, FutureDataType.ftString)
        theResult.AddField("Id", Nothing, FutureDataType.ftString)
        Return theResult
    End Function

    Protected Overrides Sub WritePropertiesToSqlInsertion(ByVal SharedSqlInsertion As SqlInsertion)
        SharedSqlInsertion.ChangeValue("HCField", Me.Name)
        SharedSqlInsertion.ChangeValue("Id", Me.Id)
    End Sub


    Public Overrides Sub PasteToModel(ByVal Destination As Model, ByVal CutOrCopy As CutCopyStates, ByVal Parent_Edit As UserEdit, Optional IncludeSubEntities As Boolean = True)
        ' A Nothing destination means pasting into this field's own model.
        If Destination Is Nothing Then Destination = Me.ParentModel
        'actually do the copying here
        If CutOrCopy = CutCopyStates.ftCut And Me.ParentModel Is Destination Then
            'if the user is cutting and pasting into the same model then the following code should not be executed
            Return
        End If
        Dim NewName As String
        ' Pasting across models needs matching scenario names, because scenario entities are
        ' matched by those names.
        If Not Me.ParentModel.ScenarioNamesMatch(Destination) Then Throw New ApplicationException("Unable to paste. When cut/copy and pasting from multi-scenario runs, the source and destination run must have matching scenario names.")
        ' NewName is Nothing at this point, and Nothing compares equal to "", so the copy always
        ' takes the source field's name.
        If NewName = "" Then NewName = Me.Name
        Dim NewObject As New HCField(Destination, NewName)
        Dim newEdit As New UserEdit(NewObject, Parent_Edit)
        ' The new field is registered under a child edit of Parent_Edit and flagged as newly
        ' created, and then this field's settings are copied onto it.
        newEdit.NewlyCreatedEntityFlag = True
        Me.CopySettingsTo(NewObject)

    End Sub

    Friend Overrides Function DatabaseFieldHoldingName() As String
        Return "HCField"
    End Function

    Friend Overrides Function DatabaseTableName() As String
        Return "GUIHCFields"
    End Function

#End Region

#Region "Probability distrbution"

    Private m_ReservesDistribution As RandomVariable
    Public ReadOnly Property ReservesDistribution As RandomVariable Implements IEntityWithProbabilityDistribution.ReservesDistribution
        Get
            Return m_ReservesDistribution
        End Get
    End Property

    Private m_RatesDistribution As RandomVariable
    Public ReadOnly Property RatesDistribution As RandomVariable Implements IEntityWithProbabilityDistribution.RatesDistribution
        Get
            Return m_RatesDistribution
        End Get
    End Property

    Private m_DurationsDistribution As RandomVariable
    Public ReadOnly Property DurationsDistribution As RandomVariable Implements IEntityWithProbabilityDistribution.DurationsDistribution
        Get
            Return Nothing
        End Get
    End Property

    Public Function SetUpReservesDistribution() As Boolean

        ' The distribution is cleared first, so a False return leaves it as Nothing rather than
        ' keeping an older result.
        m_ReservesDistribution = Nothing
        Dim ReservesDistributionsUsedToCreateThisOne As New List(Of RandomVariable)
        Dim USum As Double, SDSum As Double
        For Each aReservoir In Me.Reservoirs
            ' Only reservoirs whose own setup succeeds contribute. Calling this therefore also
            ' rebuilds each reservoir's distribution.
            If aReservoir.SetUpReservesDistribution() Then
                ReservesDistributionsUsedToCreateThisOne.Add(aReservoir.ReservesDistribution)
                USum += aReservoir.ReservesDistribution.Mean
                SDSum += aReservoir.ReservesDistribution.SD
            End If
        Next
        ' Both summed means and summed SDs must be positive. For example, two reservoirs with
        ' means 10 and 20 and SDs 2 and 3 give USum 30 and SDSum 5, so they combine. If both SDs
        ' were 0, the method would return False.
        If ReservesDistributionsUsedToCreateThisOne.Count > 0 AndAlso USum > 0 AndAlso SDSum > 0 Then

            Dim theReservesDistribution As New RandomVariable
            ' The reservoir distributions are combined as a correlated sum using the model's
            ' LowerGroupReservesCorrelation.
            theReservesDistribution.DefineAsSumOfRandomVariables(ReservesDistributionsUsedToCreateThisOne, Me.ParentModel.LowerGroupReservesCorrelation)
            m_ReservesDistribution = theReservesDistribution
            Return True
        Else
            Return False
        End If
    End Function

    Public Function SetUpRatesDistribution() As Boolean
        ' Follows the same pattern as the reserves set-up. It clears the result first, keeps
        ' reservoirs whose rates set-up succeeds, requires positive summed SD and mean, and
        ' combines them with LowerGroupRatesCorrelation.
        m_RatesDistribution = Nothing
        Dim RatesDistributionsUsedToCreateThisOne As New List(Of RandomVariable)
        Dim SDSum As Double, USum As Double
        For Each aReservoir In Me.Reservoirs
            If aReservoir.SetUpRatesDistribution Then
                RatesDistributionsUsedToCreateThisOne.Add(aReservoir.RatesDistribution)
                USum += aReservoir.RatesDistribution.Mean
                SDSum += aReservoir.RatesDistribution.SD
            End If
        Next
        If RatesDistributionsUsedToCreateThisOne.Count > 0 AndAlso SDSum > 0 AndAlso USum > 0 Then

            Dim theRatesDistribution As New RandomVariable
            theRatesDistribution.DefineAsSumOfRandomVariables(RatesDistributionsUsedToCreateThisOne, Me.ParentModel.LowerGroupRatesCorrelation)
            m_RatesDistribution = theRatesDistribution
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Fields have no durations distribution: this always reports failure, and
    ''' DurationsDistribution always returns Nothing.
    ''' </summary>
    Public Function SetUpDurationsDistribution() As Boolean Implements IEntityWithProbabilityDistribution.SetUpDurationsDistribution
        Return False
    End Function

#End Region


End Class
