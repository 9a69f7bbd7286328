''' <summary>
''' Links one incremental well to the physical well that receives its profile increment. The
''' constructor adds the new object to the ProfileIncrements list of both wells, so each well can
''' reach it. ParentRun is the source well's parent model cast to ForecastRun. The Friend fields
''' hold rates, fractions and per-fluid bounds that other code in the assembly sets and reads.
''' </summary>
Public Class ProfileIncrement
    Private m_SourceIncrementalWell As Well
    Private m_ReceivingPhysicalWell As Well

    Public ReadOnly Property ParentRun As ForecastRun
        Get
            Return CType(m_SourceIncrementalWell.ParentModel, ForecastRun)
        End Get
    End Property

    Public Sub New(IncrementalWell As Well, PhysicalWell As Well)
        Me.m_SourceIncrementalWell = IncrementalWell
        Me.m_ReceivingPhysicalWell = PhysicalWell
        ' Registration happens once, in the constructor, so a second instance for the same pair of
        ' wells adds a second entry to each list.
        Me.m_SourceIncrementalWell.ProfileIncrements.Add(Me)
        Me.m_ReceivingPhysicalWell.ProfileIncrements.Add(Me)
    End Sub

    Public ReadOnly Property SourceIncrementalWell() As Well
        Get
            Return m_SourceIncrementalWell
        End Get
    End Property
    Public ReadOnly Property ReceivingPhysicalWell() As Well
        Get
            Return m_ReceivingPhysicalWell
        End Get
    End Property

    Dim m_AsCumXYfnsOfOaDate As SetOfCumulativesOrRatesAsXYFns

    Friend WeightedPreIncrementPhysicalFluidProductionRate As Double
    Friend FractionOfSource, FractionLimit As Double

    Friend OilRateIncrementBound As Double
    Friend ProdGasRateIncrementBound As Double
    Friend WaterRateIncrementBound As Double
    Friend CondensateRateIncrementBound As Double
    Friend SolGasRateIncrementBound As Double
    Friend VoidageRateIncrementBound As Double
End Class
