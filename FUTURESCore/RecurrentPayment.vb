' Models a named recurring cash payment attached to one network node, with its scenario-level
' terms and its database persistence. RecurrentPayment holds the node, currency and cash-flow
' label. RecurrentPaymentProperties holds the scenario's active dates, a per-day charge and an
' ordered list of flow-rate terms. During a forecast, WritePaymentsToDatabase prices the interval
' between the previous report step and the current step. It reads cumulative volumes from the
' parent node and queues one row on the run's shared payments insertion. Both classes write to the
' RecurrentPayments table, each supplying its own columns.
Imports System.Collections.ObjectModel

Public Class RecurrentPayment
    Inherits EntityInModel
    Private m_ParentNode As Node
    Private m_CurrencyUnit As String
    ''' <summary>
    ''' Used when the stored CashFlowName is null, and for payments built in code and never read
    ''' back.
    ''' </summary>
    Private m_CashFlowName As String = "OPEX"
    Private m_CaseProperties As RecurrentPaymentProperties

    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ParentRun As Model, NameOfPayment As String)
        MyBase.New(ParentRun, NameOfPayment)
        ' Copied straight into the field, so the "$" to "USD" mapping in the CurrencyUnit setter
        ' is not applied here.
        m_CurrencyUnit = ParentRun.CurrencyString
    End Sub

    Friend Overrides ReadOnly Property CollectionOfParentModel As IList
        Get
            Return Me.ParentModel.RecurrentPayments
        End Get
    End Property
    Friend Overrides Function AddNewScenarioEntity(ParentScenario As Scenario) As EntityInScenario
        Return New RecurrentPaymentProperties(ParentScenario, Me)
    End Function

    Friend Overrides Function DatabaseFieldHoldingName() As String
        Return "PaymentName"
    End Function
    Friend Overrides Function DatabaseTableName() As String
        Return "RecurrentPayments"
    End Function

    Protected Overrides Sub Delete_EntitySpecific()
        ' Going through the property setter also takes this payment out of the old node's
        ' RecurrentPayments list.
        ParentNode = Nothing
    End Sub

    Friend Overrides Sub ReadPropertiesFromRecordSet(RS As FutureRecordSet, RunID As String, DatabaseToRead As FUTUREDatabase)
        With RS
            Me.Name = CStr(.Fields("PaymentName").Value)
            ' Assigning through the property registers this payment in the found node's
            ' RecurrentPayments list.
            Me.ParentNode = Me.ParentModel.NodeFoundFromName(CStr(.Fields("ParentNode").Value), True, True)
            Me.CurrencyUnit = Utilities.RemoveDBNullsFromString(.Fields("CurrencyUnit").Value, "USD")
            Me.CashFlowName = Utilities.RemoveDBNullsFromString(.Fields("CashFlowName").Value, "OPEX")
            Me.Remarks = New System.Text.StringBuilder(Utilities.RemoveDBNullsFromString(.Fields("Remarks").Value, ""))

        End With
    End Sub
    Protected Overrides Sub WritePropertiesToSqlInsertion(SharedSqlInsertion As SqlInsertion)
        SharedSqlInsertion.ChangeValue("PaymentName", Me.Name)
        SharedSqlInsertion.ChangeValue("CurrencyUnit", Me.CurrencyUnit)
        SharedSqlInsertion.ChangeValue("CashFlowName", Me.CashFlowName)
        ' Needs ParentNode to be set; a payment with no node cannot be written.
        SharedSqlInsertion.ChangeValue("ParentNode", Me.ParentNode.Name)
        SharedSqlInsertion.ChangeValue("Remarks", Me.Remarks.ToString)
    End Sub

    Friend Overrides Function GetSqlInsertion(Database As FUTUREDatabase) As SqlInsertion
        Dim SqlInsertion = New SqlInsertion(Database)
        SqlInsertion.TableName = Me.DatabaseTableName
        ' Run is in the field list but is not set in WritePropertiesToSqlInsertion.
        SqlInsertion.AddField("Run")
        SqlInsertion.AddField("PaymentName")
        SqlInsertion.AddField("CurrencyUnit")
        SqlInsertion.AddField("CashFlowName")
        SqlInsertion.AddField("ParentNode")
        SqlInsertion.AddField("Remarks", , FutureDataType.ftMemo)

        Return SqlInsertion
    End Function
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
        Set(value As String)
            ' A bare "$" is stored as "USD", so the setter and the database read agree on a
            ' currency code.
            If value = "$" Then value = "USD"
            m_CurrencyUnit = value
        End Set
    End Property

    Public Property ParentNode As Node
        Get
            Return m_ParentNode
        End Get
        Set(value As Node)
            ' Skipping the same-node case keeps a second copy out of the node's list.
            If value IsNot m_ParentNode Then
                Dim PreviousParent = m_ParentNode
                ' The field is changed before either list is touched. Anything the list calls back
                ' into then already sees the new parent.
                m_ParentNode = value
                If PreviousParent IsNot Nothing Then PreviousParent.RecurrentPayments.Remove(Me)
                If m_ParentNode IsNot Nothing Then
                    m_ParentNode.RecurrentPayments.Add(Me)
                End If
            End If
        End Set
    End Property
    Friend Sub WritePaymentsToDatabase()
        'When we get to write payments we need to calculate the changes in cumulative production which we only get to do every other time step
        Dim CurrentIndex = Me.ParentModel.MeAsForecastRun.PreviousReportStepIndex
        Dim CurrentDate = Me.ParentModel.MeAsForecastRun.TimeStepArray(CurrentIndex)
        Dim NextIndex = Me.ParentModel.MeAsForecastRun.CurrentTimeStepIndex
        Dim NextDate = Me.ParentModel.MeAsForecastRun.TimeStepArray(NextIndex)
        ' The difference of OLE Automation dates gives fractional days. It is also the divisor
        ' that turns volume changes into daily rates.
        Dim ElapsedDays = NextDate.ToOADate - CurrentDate.ToOADate
        ' A zero-length interval queues no row, and it also avoids dividing by zero when the rates
        ' are worked out.
        If ElapsedDays = 0 Then Exit Sub 'nothing to write
        ' Only the interval's days from the start date up to, not including, the end date are paid.
        ' An unset date (Date.MinValue, Date.MaxValue) leaves that side open.
        Dim PaidFrom = If(ForecastProperties.StartDate > CurrentDate, ForecastProperties.StartDate, CurrentDate)
        Dim PaidUntil = If(ForecastProperties.EndDate < NextDate, ForecastProperties.EndDate, NextDate)
        ' The max with zero handles an interval lying wholly outside the active dates. For
        ' example, if the interval is days 0 to 30 and the start date is day 40, PaidUntil minus
        ' PaidFrom is negative, so DaysPaid is 0.
        Dim DaysPaid = Math.Max(0, PaidUntil.ToOADate - PaidFrom.ToOADate)
        Dim CashAmount As Double
        ' A NaN PerDayTerm means no fixed charge. With 10 a day and the start date at day 10 of a
        ' day 0 to 30 interval, DaysPaid is 20 and the charge adds 200.
        If Not Double.IsNaN(Me.ForecastProperties.PerDayTerm) Then
            CashAmount += ForecastProperties.PerDayTerm * DaysPaid
        End If
        For Each Term In Me.ForecastProperties.FlowRatePaymentTerms
            'now calc cash amount if any

            Dim HorizontalChange As Double
            ' Production networks choose the volume by the term's RateType. Injection networks
            ' ignore RateType and use water- or gas-injection volume. Any other network type
            ' leaves HorizontalChange as it was.
            Select Case Me.ParentNode.ParentNetwork.NetworkType
                Case NetworkTypeList.ftProduction
                    Select Case Term.RateType
                        Case FlowRatePaymentTerm.FlowRateTypes.OilRate
                            HorizontalChange = Me.ParentNode.CumulativeOil(NextIndex) - Me.ParentNode.CumulativeOil(CurrentIndex)
                        Case FlowRatePaymentTerm.FlowRateTypes.WaterRate
                            HorizontalChange = Me.ParentNode.CumulativeWater(NextIndex) - Me.ParentNode.CumulativeWater(CurrentIndex)
                        Case FlowRatePaymentTerm.FlowRateTypes.LiquidRate
                            HorizontalChange = (Me.ParentNode.CumulativeOil(NextIndex) - Me.ParentNode.CumulativeOil(CurrentIndex)) + (Me.ParentNode.CumulativeWater(NextIndex) - Me.ParentNode.CumulativeWater(CurrentIndex))
                        Case FlowRatePaymentTerm.FlowRateTypes.TotalGasRate
                            HorizontalChange = Me.ParentNode.CumulativeTotalGas(NextIndex) - Me.ParentNode.CumulativeTotalGas(CurrentIndex)
                        Case FlowRatePaymentTerm.FlowRateTypes.ProdGasRate
                            HorizontalChange = Me.ParentNode.CumulativeProducedGas(NextIndex) - Me.ParentNode.CumulativeProducedGas(CurrentIndex)
                        Case FlowRatePaymentTerm.FlowRateTypes.LiftGasRate
                            HorizontalChange = Me.ParentNode.CumulativeLiftGas(NextIndex) - Me.ParentNode.CumulativeLiftGas(CurrentIndex)
                    End Select
                Case NetworkTypeList.ftWaterInjection
                    HorizontalChange = Me.ParentNode.CumulativeWaterInj(NextIndex) - Me.ParentNode.CumulativeWaterInj(CurrentIndex)
                Case NetworkTypeList.ftGasInjection
                    HorizontalChange = Me.ParentNode.CumulativeGasInj(NextIndex) - Me.ParentNode.CumulativeGasInj(CurrentIndex)
            End Select
            ' The average daily rate over the whole interval, not just over the paid days.
            Dim Rate = HorizontalChange / ElapsedDays
            Dim DaysApplied As Double
            Dim EffectiveFromRate, EffectiveToRate As Double
            ' A NaN lower bound is treated as 0 and a NaN upper bound as unlimited, so an empty
            ' term applies to the whole rate.
            If Double.IsNaN(Term.AppliesFromRate) Then
                EffectiveFromRate = 0
            Else
                EffectiveFromRate = Term.AppliesFromRate
            End If
            If Double.IsNaN(Term.AppliesUpToRate) Then
                EffectiveToRate = Double.MaxValue
            Else
                EffectiveToRate = Term.AppliesUpToRate
            End If
            ' Only the part of the rate inside the term's band counts. With from 100 and up to
            ' 500, a rate of 300 gives 200, a rate of 600 gives 400, and a rate of 80 gives 0.
            If Rate > EffectiveFromRate Then
                If Rate < EffectiveToRate Then
                    DaysApplied = Rate - EffectiveFromRate
                Else
                    DaysApplied = EffectiveToRate - EffectiveFromRate
                End If
            Else
                'not within range
                DaysApplied = 0
            End If
            ' The in-band rate is multiplied back by the days paid to give a volume, then priced. For
            ' example, 30 a day over 30 days at 2 per unit adds 1800.
            CashAmount += DaysApplied * DaysPaid * Term.PaymentPerUnit
        Next

        ' The shared insertion belongs to the forecast run. Each call fills in every column and
        ' hands one row to its group.
        With Me.ParentModel.MeAsForecastRun.SqlInsertion_For_Payments
            .ChangeValue("Run", Me.ParentModel.ID)
            .ChangeValue("PaymentName", Me.Name)
            ' The row is dated at the start of the interval, not the end.
            .ChangeValue("DatePoint", Me.ParentModel.MeAsForecastRun.TimeStepArray(CurrentIndex))
            .ChangeValue("EntityName", Me.ParentNode.Name)
            .ChangeValue("CashFlow", Me.CashFlowName)
            .ChangeValue("CurrencyUnit", Me.CurrencyUnit)
            .ChangeValue("CashAmount", CashAmount)
            .SubmitCurrentValuesToGroup()
        End With
    End Sub
    Public Overrides Sub CopySettingsTo(AnotherEntity As Entity)
        MyBase.CopySettingsTo(AnotherEntity)
        ' Throws if AnotherEntity is not a RecurrentPayment. ParentNode is not copied.
        Dim TypedCopy = CType(AnotherEntity, RecurrentPayment)
        TypedCopy.CurrencyUnit = Me.CurrencyUnit
        TypedCopy.CashFlowName = Me.CashFlowName
        ' A new StringBuilder, so later edits to either entity's remarks do not show up in the
        ' other.
        TypedCopy.Remarks = New System.Text.StringBuilder(Me.Remarks.ToString)
    End Sub
    Public ReadOnly Property ForecastProperties As RecurrentPaymentProperties
        Get
            If Me.m_CaseProperties Is Nothing Then
                ' Built on first use from the model's first scenario, then cached. Later reads
                ' keep returning that object even if the scenarios change.
                Me.m_CaseProperties = CType(Me(Me.ParentModel.Scenarios(0)), RecurrentPaymentProperties)
            End If

            Return Me.m_CaseProperties
        End Get
    End Property

End Class
Public Class RecurrentPaymentProperties
    Inherits EntityInScenario
#Region "Internal Variables"
    ''' <summary>
    ''' NaN means no per-day charge. The scenario constructor sets NaN, but the parameterless
    ''' constructor leaves it at 0.
    ''' </summary>
    Public PerDayTerm As Double
    ''' <summary>
    ''' MinValue and MaxValue are the open-ended defaults. They let the date clipping in
    ''' WritePaymentsToDatabase pass the interval bounds through unchanged.
    ''' </summary>
    Public StartDate As Date = Date.MinValue
    Public EndDate As Date = Date.MaxValue
    Private m_FlowRatePaymentTerms As New Collection(Of FlowRatePaymentTerm)
#End Region
#Region "Constructor"
    Public Sub New(Parent_Scenario As Scenario, ParentRecPayment As RecurrentPayment)
        MyBase.New(Parent_Scenario, ParentRecPayment)
        PerDayTerm = Double.NaN
    End Sub
    Public Sub New()
        MyBase.New()
    End Sub
#End Region
    Public ReadOnly Property FlowRatePaymentTerms As Collection(Of FlowRatePaymentTerm)
        Get
            Return m_FlowRatePaymentTerms
        End Get
    End Property
    Friend Sub ClearFlowRatePayments()
        ' Walks from the end so the loop stays valid if each Delete removes its term from this
        ' collection.
        For i = m_FlowRatePaymentTerms.Count - 1 To 0 Step -1
            m_FlowRatePaymentTerms(i).Delete()
        Next
    End Sub
    Public ReadOnly Property RecurrentPayment As RecurrentPayment
        Get
            Return CType(MyBase.ModelEntity, RecurrentPayment)
        End Get
    End Property

    Friend Overrides Sub ReadPropertiesFromRecordSet(RS As FutureRecordSet, RunID As String, DatabaseToRead As FUTUREDatabase)
        ' Null dates go back to the open-ended defaults, and a null PerDayTerm goes back to NaN,
        ' which matches a newly built scenario object.
        Me.StartDate = Utilities.RemoveDBNullsFromDate(RS.Fields("StartDate").Value, Date.MinValue)
        Me.EndDate = Utilities.RemoveDBNullsFromDate(RS.Fields("EndDate").Value, Date.MaxValue)
        Me.PerDayTerm = Utilities.RemoveDBNulls(RS.Fields("PerDayTerm").Value, Double.NaN)
        Me.ClearFlowRatePayments()
        ' Single quotes in the run ID and payment name are doubled so they stay inside the SQL
        ' string literals. ORDER BY IndexNumber keeps the terms in their stored order.
        Dim SQLCommand = "SELECT * FROM FlowRatePaymentTerms  WHERE  Run = '" & Replace(RunID, "'", "''") & "' AND ParentPayment = '" & Replace(Me.RecurrentPayment.Name, "'", "''") & "' ORDER BY IndexNumber"
        Dim RSFlowRatePayments = DatabaseToRead.OpenReadOnlyRecordSet(SQLCommand)
        If Not RSFlowRatePayments.EOF Then
            RSFlowRatePayments.MoveFirst()
            Do Until RSFlowRatePayments.EOF
                ' Each term is created with this object as its parent. No Add call is made here,
                ' so the collection gets the term only through that constructor.
                Dim NewTerm As New FlowRatePaymentTerm(Me)
                NewTerm.ReadPropertiesFromRecordSet(RSFlowRatePayments)
                RSFlowRatePayments.MoveNext()
            Loop
        End If
        RSFlowRatePayments.Close()
    End Sub

    Public Overrides Sub CopySettingsTo(AnotherEntity As Entity)
        ' Unlike the model-level copy, this does not call the base CopySettingsTo. Terms are
        ' rebuilt under the target rather than shared.
        Dim TypedCopy = CType(AnotherEntity, RecurrentPaymentProperties)
        TypedCopy.StartDate = Me.StartDate
        TypedCopy.EndDate = Me.EndDate
        TypedCopy.PerDayTerm = Me.PerDayTerm
        TypedCopy.ClearFlowRatePayments()
        For Each Term In Me.FlowRatePaymentTerms
            Dim NewTerm As New FlowRatePaymentTerm(TypedCopy)
            Term.CopySettingsTo(NewTerm)
        Next
    End Sub
    Protected Overrides Sub WritePropertiesToSqlInsertion(SharedSqlInsertion As SqlInsertion)
        SharedSqlInsertion.ChangeValue("PaymentName", Me.RecurrentPayment.Name)
        SharedSqlInsertion.ChangeValue("StartDate", Me.StartDate)
        SharedSqlInsertion.ChangeValue("EndDate", Me.EndDate)
        SharedSqlInsertion.ChangeValue("PerDayTerm", Me.PerDayTerm)
    End Sub

    Friend Overrides Function GetSqlInsertion(Database As FUTUREDatabase) As SqlInsertion
        Dim SqlInsertion = New SqlInsertion(Database)
        ' Same table as the model-level class, but this insertion carries only the scenario
        ' columns: the dates and PerDayTerm.
        SqlInsertion.TableName = "RecurrentPayments"
        SqlInsertion.AddField("Run")
        SqlInsertion.AddField("PaymentName")
        SqlInsertion.AddField("StartDate", , FutureDataType.ftDate)
        SqlInsertion.AddField("EndDate", , FutureDataType.ftDate)
        SqlInsertion.AddField("PerDayTerm", , FutureDataType.ftdouble)

        Return SqlInsertion
    End Function

    Friend Overrides Sub WritePropertiesToDatabase(Database As FUTUREDatabase, RunID As String)
        ' The base call writes this payment's own row first, and then each flow-rate term writes
        ' its own row.
        MyBase.WritePropertiesToDatabase(Database, RunID)
        For Each Term In Me.FlowRatePaymentTerms
            Term.WritePropertiesToDatabase(Database, RunID)
        Next
    End Sub
    Friend Overrides Sub [Delete]()
        ' After this, FlowRatePaymentTerms returns Nothing, so the object is not reused once
        ' deleted.
        m_FlowRatePaymentTerms = Nothing
        MyBase.Delete()
    End Sub
End Class
