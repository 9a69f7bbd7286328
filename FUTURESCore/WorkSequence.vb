Imports FutureUtilities.Utilities


''' <summary>
''' Keeps a work sequence's model-level settings: the keep-schedule flag, the cash flow name and the
''' currency unit. It saves them as one row of the WorkSequences table, named through the
''' WorkSequenceName column.
''' </summary>
Public Class WorkSequence
    Inherits EntityInModel

    ''' <summary>
    ''' The currency unit is not set here, so it stays Nothing until it is assigned or loaded.
    ''' </summary>
    Public Sub New()
    End Sub

    ''' <summary>
    ''' The base class raises its events before the parent model is notified.
    ''' </summary>
    Public Overrides Sub RaiseUserActionCompletionEvents(ByVal Trigger As Object)
        MyBase.RaiseUserActionCompletionEvents(Trigger)
        ' Completion events are forwarded to the parent model as well.
        ParentModel.RaiseUserActionCompletedEvent(Trigger)
    End Sub


    Private m_CurrencyUnit As String
    ''' <summary>
    ''' "CAPEX" is also the default when a stored value is missing.
    ''' </summary>
    Private m_CashFlowName As String = "CAPEX"
    ''' <summary>
    ''' When loading, a DBNull value falls back to False, which matches this initial value.
    ''' </summary>
    Public KeepScheduleDuringCalculation As Boolean = False

    ''' <summary>
    ''' The list in the parent model that holds this sequence.
    ''' </summary>
    Friend Overrides ReadOnly Property CollectionOfParentModel() As System.Collections.IList
        Get
            Return ParentModel.WorkSequences
        End Get
    End Property

    ''' <summary>
    ''' Each scenario gets its own WorkSequenceProperties, which points back to this sequence.
    ''' </summary>
    Friend Overrides Function AddNewScenarioEntity(ByVal ParentScenario As Scenario) As EntityInScenario
        Return New WorkSequenceProperties(ParentScenario, Me)
    End Function

    ''' <summary>
    ''' These four column names must match the fields that GetSqlInsertion adds. A name that was
    ''' never added there would have no field to change.
    ''' </summary>
    Protected Overrides Sub WritePropertiesToSqlInsertion(ByVal SharedSqlInsertion As SqlInsertion)
        SharedSqlInsertion.ChangeValue("WorkSequenceName", Name)
        SharedSqlInsertion.ChangeValue("KeepScheduleDuringCalculation", KeepScheduleDuringCalculation)
        SharedSqlInsertion.ChangeValue("CashFlowName", CashFlowName)
        SharedSqlInsertion.ChangeValue("CurrencyUnit", CurrencyUnit)
    End Sub

    ''' <summary>
    ''' Builds an empty template of the row's columns. The values are filled in later by
    ''' WritePropertiesToSqlInsertion.
    ''' </summary>
    Friend Overrides Function GetSqlInsertion(ByVal Database As FUTUREDatabase) As SqlInsertion
        Dim DimensionInsertion As New SqlInsertion(Database)
        DimensionInsertion.TableName = DatabaseTableName()
        DimensionInsertion.AddField("Run", Nothing, FutureDataType.ftString)
        DimensionInsertion.AddField("WorkSequenceName", Nothing, FutureDataType.ftString)
        DimensionInsertion.AddField("KeepScheduleDuringCalculation", Nothing, FutureDataType.ftBoolean)
        DimensionInsertion.AddField("CashFlowName", Nothing, FutureDataType.ftString)
        DimensionInsertion.AddField("CurrencyUnit", Nothing, FutureDataType.ftString)
        Return DimensionInsertion
    End Function

    ''' <summary>
    ''' Needs at least one scenario entity to exist, and the first entry must be a
    ''' WorkSequenceProperties.
    ''' </summary>
    Public ReadOnly Property ForecastProperties As WorkSequenceProperties
        Get
            ' This is the first scenario entity of the sequence.
            Return ScenarioEntities(0)
        End Get
    End Property

    Protected Overrides Sub Delete_EntitySpecific()
    End Sub

    ''' <summary>
    ''' CType throws if AnotherEntity is not a WorkSequence, and by then the base settings have
    ''' already been copied. The currency passes through the target's setter.
    ''' </summary>
    Public Overrides Sub CopySettingsTo(ByVal AnotherEntity As Entity)
        MyBase.CopySettingsTo(AnotherEntity)
        Dim ThisWorkSequence As WorkSequence = CType(AnotherEntity, WorkSequence)
        ThisWorkSequence.KeepScheduleDuringCalculation = KeepScheduleDuringCalculation
        ThisWorkSequence.CashFlowName = CashFlowName
        ThisWorkSequence.CurrencyUnit = CurrencyUnit
    End Sub

    ''' <summary>
    ''' Any value is accepted without checks, including Nothing and an empty string.
    ''' </summary>
    Public Property CashFlowName As String
        Get
            Return m_CashFlowName
        End Get
        Set(value As String)
            m_CashFlowName = value
        End Set
    End Property

    Public Property CurrencyUnit As String
        Get
            Return m_CurrencyUnit
        End Get
        Set(ByVal sValue As String)
            ' "$" is stored as "USD". Loading and copying go through this setter, so they are
            ' normalised as well.
            If sValue = "$" Then sValue = "USD"
            m_CurrencyUnit = sValue
        End Set
    End Property


    Public Sub New(ByVal ParentRun As Model, ByVal NameOfWorkSequence As String, ByVal CreateDefaultWorkItem As Boolean)
        MyBase.New(ParentRun, NameOfWorkSequence)
        ' This assigns the field directly, so the model's currency string is not passed through
        ' the "$" mapping.
        m_CurrencyUnit = ParentRun.CurrencyString
    End Sub

    ''' <summary>
    ''' The name is read without a DBNull fallback, unlike the three settings below it.
    ''' </summary>
    Friend Overrides Sub ReadPropertiesFromRecordSet(ByVal RS As FutureRecordSet, ByVal RunID As String, ByVal DatabaseToRead As FUTUREDatabase)
        Name = RS.Fields("WorkSequenceName").Value
        KeepScheduleDuringCalculation = RemoveDBNullsFromBoolean(RS.Fields("KeepScheduleDuringCalculation").Value, False)
        ' Missing values fall back to "CAPEX" and to the model's currency string.
        CashFlowName = RemoveDBNullsFromString(RS.Fields("CashFlowName").Value, "CAPEX")
        ' The fallback goes through the setter, so a "$" model currency becomes "USD" here. The
        ' constructor does not map it.
        CurrencyUnit = RemoveDBNullsFromString(RS.Fields("CurrencyUnit").Value, ParentModel.CurrencyString)
    End Sub

    ''' <summary>
    ''' Must match the name column that GetSqlInsertion declares.
    ''' </summary>
    Friend Overrides Function DatabaseFieldHoldingName() As String
        Return "WorkSequenceName"
    End Function

    ''' <summary>
    ''' Must match the table that GetSqlInsertion writes to.
    ''' </summary>
    Friend Overrides Function DatabaseTableName() As String
        Return "WorkSequences"
    End Function


End Class
