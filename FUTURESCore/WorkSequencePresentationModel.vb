''' <summary>
''' Exposes one work sequence to a view. Currency and cash flow name read and write the model-level
''' WorkSequence, while the start date, completion date and costs use its scenario-level
''' WorkSequenceProperties. The two private properties convert the base class's ModelEntity and
''' ScenarioEntity, so those must hold these two types. The cost properties show amounts as text in
''' millions.
''' </summary>
Public Class WorkSequencePresentationModel
    Inherits EntityPresentationModel

    Private ReadOnly Property MyWorkSequence As WorkSequence
        Get
            Return ModelEntity
        End Get
    End Property

    Private ReadOnly Property MyWorkSequenceProperties As WorkSequenceProperties
        Get
            Return ScenarioEntity
        End Get
    End Property

    Public Property Currency() As String
        Get
            Return MyWorkSequence.CurrencyUnit
        End Get
        Set(ByVal sValue As String)
            MyWorkSequence.CurrencyUnit = sValue
        End Set
    End Property

    Public Property CashFlowName As String
        Get
            Return MyWorkSequence.CashFlowName
        End Get
        Set(value As String)
            MyWorkSequence.CashFlowName = value
        End Set
    End Property


    Public Property StartDate() As Date
        Get
            Return MyWorkSequenceProperties.StartDate
        End Get
        Set(ByVal DateValue As Date)
            MyWorkSequenceProperties.StartDate = DateValue
        End Set
    End Property

    Public ReadOnly Property LastCompletionDate() As Date
        Get
            ' Read-only, because it is computed by GetLatestFinishDate rather than stored.
            Return MyWorkSequenceProperties.GetLatestFinishDate
        End Get
    End Property

    Public ReadOnly Property TotalCostMMString() As String
        Get
            ' Shown in millions. Example: 2500000 is shown as "2.5".
            Return (MyWorkSequenceProperties.GetTotalCost * 0.000001).ToString
        End Get
    End Property

    Public Property CostPerDayMMString() As String
        Get
            ' Example: a rate of 50000 per day is shown as "0.05", the same text that the setter
            ' accepts.
            Return (MyWorkSequenceProperties.CostsPerDay * 0.000001).ToString
        End Get
        Set(ByVal sValue As String)
            Dim DV As Double
            ' Text that does not parse is ignored, leaving the cost unchanged. Example: "0.05"
            ' sets 50000 per day.
            If Double.TryParse(sValue, DV) Then
                ' Values are parsed and shown with the current culture's number format.
                MyWorkSequenceProperties.CostsPerDay = DV * 1000000
            End If
        End Set
    End Property
End Class
