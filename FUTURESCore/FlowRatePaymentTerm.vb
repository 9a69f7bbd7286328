''' <summary>
''' Holds one rate-based payment rule of a recurrent payment: an amount per unit of a chosen flow
''' rate, two rate limits, a name and remarks. Each term lives in its parent properties'
''' FlowRatePaymentTerms list. The constructor appends it there, IndexNumber reads and moves its
''' place in that list, and Delete takes it out. RateType gives way to the parent network's type,
''' and PhysicalQuantity turns the resulting rate type into a liquid-rate or gas-rate quantity.
''' WritePropertiesToDatabase fills the columns that GetSqlInsertion declares, and
''' ReadPropertiesFromRecordSet restores them, re-pointing the term to a parent payment found by
''' name when the stored name differs.
''' </summary>
Public Class FlowRatePaymentTerm

    Public Enum FlowRateTypes
        OilRate
        WaterRate
        LiquidRate
        TotalGasRate
        ProdGasRate
        LiftGasRate
    End Enum

#Region " Member variables and properties "

    Private m_ParentPaymentProps As RecurrentPaymentProperties
    Public PaymentPerUnit As Double = 1
    Public AppliesFromRate As Double = Double.NaN
    Public AppliesUpToRate As Double = Double.NaN
    Public Remarks As String = ""
    Public Name As String = ""

    ''' <summary>
    ''' Copies every setting except the parent and the list position. RateType is read through its
    ''' getter, so the target receives the effective type: copying from a term under a gas-injection
    ''' network gives the target TotalGasRate, whatever m_RateType holds.
    ''' </summary>
    Friend Sub CopySettingsTo(ByVal AnotherFlowRatePaymentTerm As FlowRatePaymentTerm)
        With AnotherFlowRatePaymentTerm
            .Name = Name
            .RateType = RateType
            .PaymentPerUnit = PaymentPerUnit
            .AppliesFromRate = AppliesFromRate
            .AppliesUpToRate = AppliesUpToRate
            .Remarks = Remarks
        End With
    End Sub

#End Region

    Public ReadOnly Property PhysicalQuantity() As FUTURES.Core.PhysicalQuantityList
        Get
            ' Works on the enum value of the effective RateType. Values 0 to 2 (OilRate,
            ' WaterRate, LiquidRate) give the liquid-rate quantity and 3 to 5 (TotalGasRate,
            ' ProdGasRate, LiftGasRate) the gas-rate quantity. Any other value reaches the throw,
            ' and only an integer cast to the enum can produce one.
            Select Case RateType
                Case 0, 1, 2 : Return PhysicalQuantityList.ftLiquidRate
                Case 3, 4, 5 : Return PhysicalQuantityList.ftGasRate
            End Select
            Throw New System.ApplicationException("Unexpected flow rate type. Please contact Evvezo")
        End Get
    End Property

#Region " Auxiliary search props and methods: FlowRateTypes, RateType, ParentPaymentProps "

    Private m_RateType As FlowRateTypes
    ''' <summary> Don't know why but this specific property takes no parameters </summary>
    Public Property RateType() As FUTURES.Core.FlowRatePaymentTerm.FlowRateTypes
        Get
            ' The network type wins over the stored value: gas-injection networks report
            ' TotalGasRate, water-injection networks report WaterRate, and any other network
            ' returns what the setter stored. The whole parent chain must be set, so the getter
            ' fails once Delete has cleared the parent.
            Dim MyParentNetworkType As NetworkTypeList = ParentPaymentProps.RecurrentPayment.ParentNode.ParentNetwork.NetworkType
            Select Case MyParentNetworkType
                Case NetworkTypeList.ftGasInjection
                    Return FlowRateTypes.TotalGasRate
                Case NetworkTypeList.ftWaterInjection
                    Return FlowRateTypes.WaterRate
                Case Else
                    Return m_RateType
            End Select
        End Get
        Set(ByVal Value As FUTURES.Core.FlowRatePaymentTerm.FlowRateTypes)
            ' The value is stored even while the network type overrides it, so it is returned
            ' again if the network becomes a type other than gas or water injection.
            m_RateType = Value
        End Set
    End Property

    Public ReadOnly Property ParentPaymentProps() As RecurrentPaymentProperties
        Get
            Return m_ParentPaymentProps
        End Get
    End Property

#End Region

#Region " Database commands "

    Friend Shared Function GetSqlInsertion(ByVal ForDatabase As FUTUREDatabase) As SqlInsertion
        Dim theSqlInsertion As New SqlInsertion(ForDatabase)
        With theSqlInsertion
            ' Declares the column names that WritePropertiesToDatabase fills and
            ' ReadPropertiesFromRecordSet reads. A field added here needs a matching ChangeValue
            ' and read.
            .TableName = "FlowRatePaymentTerms"
            .AddField("Run", Nothing, FutureDataType.ftString)
            .AddField("ParentPayment", Nothing, FutureDataType.ftString)
            .AddField("Name", Nothing, FutureDataType.ftString)
            .AddField("IndexNumber", Nothing, FutureDataType.ftInteger)
            .AddField("RateType", Nothing, FutureDataType.ftString)
            .AddField("PaymentPerUnit", Nothing, FutureDataType.ftdouble)
            .AddField("AppliesFromRate", Nothing, FutureDataType.ftdouble)
            .AddField("AppliesUpToRate", Nothing, FutureDataType.ftdouble)
            .AddField("Remarks", Nothing, FutureDataType.ftMemo)
        End With
        Return theSqlInsertion
    End Function

    Friend Sub WritePropertiesToDatabase(ByVal Database As FUTUREDatabase, ByVal RunID As String)
        Dim MySqlInsertion As SqlInsertion = Database.SqlInsertionForFlowRatePaymentTerms
        MySqlInsertion.ChangeValue("Run", RunID)
        MySqlInsertion.ChangeValue("ParentPayment", ParentPaymentProps.RecurrentPayment.Name)
        MySqlInsertion.ChangeValue("Name", Name)
        MySqlInsertion.ChangeValue("IndexNumber", IndexNumber)
        ' Written as the enum name of the effective type, which ReadPropertiesFromRecordSet parses
        ' back without regard to case.
        MySqlInsertion.ChangeValue("RateType", RateType.ToString)
        MySqlInsertion.ChangeValue("PaymentPerUnit", PaymentPerUnit)
        MySqlInsertion.ChangeValue("AppliesFromRate", AppliesFromRate)
        MySqlInsertion.ChangeValue("AppliesUpToRate", AppliesUpToRate)
        MySqlInsertion.ChangeValue("Remarks", Remarks)
        MySqlInsertion.SubmitCurrentValuesToGroup()
    End Sub

    Friend Sub ReadPropertiesFromRecordSet(ByVal RS As FutureRecordSet)
        Dim theParentPaymentName As String = RS.Fields("ParentPayment").Value
        ' When the row belongs to another payment, the term is re-pointed to that payment's
        ' properties for the current parent's scenario. This runs first so that IndexNumber below
        ' places the term within that payment's list.
        If ParentPaymentProps.RecurrentPayment.Name <> theParentPaymentName Then
            Dim MyParentPayment As RecurrentPayment = ParentPaymentProps.RecurrentPayment.ParentModel.RecurrentPaymentFoundFromName(theParentPaymentName, True)
            m_ParentPaymentProps = MyParentPayment(ParentPaymentProps.ParentScenario)
        End If
        IndexNumber = RS.Fields("IndexNumber").Value
        ' A null name falls back to the position just read, e.g. IndexNumber 3 gives "Item_3".
        Name = RemoveDBNullsFromString(RS.Fields("Name").Value, "Item_" & IndexNumber.ToString)
        RateType = System.Enum.Parse(RateType.GetType, RS.Fields("RateType").Value, True)
        ' Null columns take the same defaults a new term has: 1 per unit and NaN for both rate
        ' limits.
        PaymentPerUnit = RemoveDBNulls(RS.Fields("PaymentPerUnit").Value, 1#)
        AppliesFromRate = RemoveDBNulls(RS.Fields("AppliesFromRate").Value, Double.NaN)
        AppliesUpToRate = RemoveDBNulls(RS.Fields("AppliesUpToRate").Value, Double.NaN)
        Remarks = RemoveDBNullsFromString(RS.Fields("Remarks").Value, "")
    End Sub

#End Region

#Region " Initialization / destruction "

    Public Sub New(ByVal Parent_Payment As RecurrentPaymentProperties)
        ' Because the add comes first, Count - 1 is this term's own position. With two terms
        ' already present, the count becomes 3 and the name "Item_2".
        Parent_Payment.FlowRatePaymentTerms.Add(Me)
        m_ParentPaymentProps = Parent_Payment
        ' The Name requires that the FlowRatePaymentTerm is already part of 
        ' ParentPaymentProps.FlowRatePaymentTerms, otherwise there is an error in "Item_" & ...
        Name = "Item_" & CStr(Parent_Payment.FlowRatePaymentTerms.Count - 1)
    End Sub

    Friend Property IndexNumber() As Integer
        Get
            ' The position is not stored anywhere; it is the term's current place in the parent's
            ' list.
            Return ParentPaymentProps.FlowRatePaymentTerms.IndexOf(Me)
        End Get
        Set(ByVal value As Integer)
            With ParentPaymentProps.FlowRatePaymentTerms
                ' Setting the current position does nothing. Otherwise the term is removed first,
                ' so value indexes the shortened list: with [A, B, C], setting A to 2 leaves [B,
                ' C], then inserts A at the end to give [B, C, A].
                If .IndexOf(Me) = value Then Exit Property
                .Remove(Me)
                .Insert(value, Me)
            End With
        End Set
    End Property

    Public Sub Delete()
        With Me
            ' Once the parent is cleared, a second Delete returns here, so the call can be
            ' repeated.
            If .ParentPaymentProps Is Nothing Then Exit Sub
            .ParentPaymentProps.FlowRatePaymentTerms.Remove(Me)
            .m_ParentPaymentProps = Nothing
        End With
    End Sub

#End Region

End Class
