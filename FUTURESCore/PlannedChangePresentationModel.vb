''' <summary>
''' Exposes one planned change to the GUI as string properties, reading and writing the
''' PlannedChangeProperties held in the base class's ScenarioEntity, while the PlannedChange itself
''' comes from ModelEntity. Most numeric values go through the base class's
''' ConvertFromFieldToGuiUnitsString on read and ConvertFromGuiStringToFieldUnits on write, each
''' tagged with a PhysicalQuantityList quantity; multipliers instead use plain ToString and
''' Double.TryParse. The kind of entity being modified decides what applies: head nodes show "#NA"
''' for parent names, wells alone get PI, reserves and value multipliers, and non-wells alone get
''' GHG and fuel-consumption multipliers. Parent, step-parent and pipeline properties translate
''' between display names and the stored Node or pipeline ID.
''' </summary>
Public Class PlannedChangePresentationModel
    Inherits ModificationPresentationModel

    ''' <summary>
    ''' Sets nothing itself; the entity references used below are supplied through the base class.
    ''' </summary>
    Public Sub New()
    End Sub

    ''' <summary>
    ''' Treats the base class's ModelEntity as a PlannedChange; only PipelineName's getter uses it,
    ''' to reach the database through the change's own ParentModel.
    ''' </summary>
    Private ReadOnly Property MyPlannedChange() As PlannedChange
        Get
            Return Me.ModelEntity
        End Get
    End Property

    ''' <summary>
    ''' Every GUI property below reads and writes this object, so it must be set in the base class
    ''' before any of them is touched; the getters use it without a null check.
    ''' </summary>
    Private ReadOnly Property MyPlannedChangeProperties() As PlannedChangeProperties
        Get
            Return Me.ScenarioEntity
        End Get
    End Property

#Region "Properties Passed to GUI"

    Public Property NewParentNodeName() As String
        Get
            ' Head nodes have no parent to change, so the GUI is shown the "#NA" marker instead of
            ' a name.
            If Me.IsEntityForModificationAHeadNode = True Then
                Return "#NA"
            End If

            If Not Me.MyPlannedChangeProperties.NewParentNode Is Nothing Then
                ' The stored parent is a Node, so its Name is that of a forecast-profile entity.
                Return Me.MyPlannedChangeProperties.NewParentNode.Name
            Else
                ' No new parent chosen yet shows as an empty cell rather than "#NA", which is kept
                ' for head nodes.
                Return ""
            End If
        End Get
        Set(ByVal Value As String)
            ' Writes to a head node are ignored, matching the "#NA" the getter returns for it.
            If Me.IsEntityForModificationAHeadNode = False Then
                ' The typed name is resolved to a Node on the parent model and whatever comes back
                ' is stored as it is, with no check here.
                Dim tnode As Node = Me.ParentModel.NodeFoundFromName(Value, False, False)
                Me.MyPlannedChangeProperties.NewParentNode = tnode
            End If
        End Set
    End Property

    ''' <summary>
    ''' Gas rates pass 1/1000 to the read helper and 1000 to the write helper, reciprocal factors,
    ''' while liquid rates and dimensionless values pass 1 both ways; a new gas-rate property should
    ''' keep the same pairing so that reads and writes stay consistent.
    ''' </summary>
    Public Property FuelGasRateConstant() As String
        Get
            Return ConvertFromFieldToGuiUnitsString(Me.MyPlannedChangeProperties.FuelGasRateConstant, PhysicalQuantityList.ftGasRate,
                                                    1 / 1000, 1, "G12", 0)
        End Get
        Set(ByVal Value As String)
            Me.MyPlannedChangeProperties.FuelGasRateConstant = ConvertFromGuiStringToFieldUnits(Value, PhysicalQuantityList.ftGasRate,
                                                                                                1000, 1)
        End Set
    End Property

    ''' <summary>
    ''' Same gas-rate quantity tag and reciprocal factor pair as FuelGasRateConstant.
    ''' </summary>
    Public Property FuelGas_Per_kW() As String
        Get
            Return ConvertFromFieldToGuiUnitsString(Me.MyPlannedChangeProperties.FuelGas_Per_kW, PhysicalQuantityList.ftGasRate,
                                                    1 / 1000, 1, "G12", 0)
        End Get
        Set(ByVal Value As String)
            Me.MyPlannedChangeProperties.FuelGas_Per_kW = ConvertFromGuiStringToFieldUnits(Value, PhysicalQuantityList.ftGasRate,
                                                                                           1000, 1)
        End Set
    End Property

    ''' <summary>
    ''' Liquid-rate values use factor 1 in both directions, so they differ from the gas-rate
    ''' properties only in the quantity tag and the factor pair.
    ''' </summary>
    Public Property FuelOilRateConstant() As String
        Get
            Return ConvertFromFieldToGuiUnitsString(Me.MyPlannedChangeProperties.FuelOilRateConstant, PhysicalQuantityList.ftLiquidRate,
                                                    1, 1, "G12", 0)
        End Get
        Set(ByVal Value As String)
            Me.MyPlannedChangeProperties.FuelOilRateConstant = ConvertFromGuiStringToFieldUnits(Value, PhysicalQuantityList.ftLiquidRate,
                                                                                                1, 1)
        End Set
    End Property

    Public Property FuelOil_Per_kW() As String
        Get
            Return ConvertFromFieldToGuiUnitsString(Me.MyPlannedChangeProperties.FuelOil_Per_kW, PhysicalQuantityList.ftLiquidRate,
                                                    1, 1, "G12", 0)
        End Get
        Set(ByVal Value As String)
            Me.MyPlannedChangeProperties.FuelOil_Per_kW = ConvertFromGuiStringToFieldUnits(Value, PhysicalQuantityList.ftLiquidRate,
                                                                                           1, 1)
        End Set
    End Property

    Public Property FlareRateConstant() As String
        Get
            Return ConvertFromFieldToGuiUnitsString(Me.MyPlannedChangeProperties.FlareRateConstant, PhysicalQuantityList.ftGasRate,
                                                    1 / 1000, 1, "G12", 0)
        End Get
        Set(ByVal Value As String)
            Me.MyPlannedChangeProperties.FlareRateConstant = ConvertFromGuiStringToFieldUnits(Value, PhysicalQuantityList.ftGasRate,
                                                                                              1000, 1)
        End Set
    End Property

    ''' <summary>
    ''' The ftOther tag with factors 1 and 1 is used for dimensionless values such as this fraction,
    ''' NewUptime and AbandonmentWaterCut.
    ''' </summary>
    Public Property FlareFraction() As String
        Get
            Return ConvertFromFieldToGuiUnitsString(Me.MyPlannedChangeProperties.FlareFraction, PhysicalQuantityList.ftOther, 1, 1, "G12", 0)
        End Get
        Set(ByVal Value As String)
            Me.MyPlannedChangeProperties.FlareFraction = ConvertFromGuiStringToFieldUnits(Value, PhysicalQuantityList.ftOther, 1, 1)
        End Set
    End Property

    ''' <summary>
    ''' Follows the same head-node "#NA" and empty-string rules as NewParentNodeName, but reads and
    ''' writes the step parent.
    ''' </summary>
    Public Property NewStepParentNodeName() As String
        Get
            If Me.IsEntityForModificationAHeadNode = True Then
                Return "#NA"
            End If

            If Not Me.MyPlannedChangeProperties.NewStepParent Is Nothing Then
                Return Me.MyPlannedChangeProperties.NewStepParent.Name
            Else
                Return ""
            End If
        End Get
        Set(ByVal Value As String)
            If Me.IsEntityForModificationAHeadNode = False Then
                ' Resolved the same way as the new parent, by name on the parent model, and stored
                ' unchecked.
                Dim tnode As Node = Me.ParentModel.NodeFoundFromName(Value, False, False)
                Me.MyPlannedChangeProperties.NewStepParent = tnode
            End If
        End Set
    End Property

    ''' <summary>
    ''' The GUI name differs from the stored field, NewUptimeFactor; the value passes through the
    ''' ftOther conversion with factors 1 and 1.
    ''' </summary>
    Public Property NewUptime() As String
        Get
            Return ConvertFromFieldToGuiUnitsString(Me.MyPlannedChangeProperties.NewUptimeFactor, PhysicalQuantityList.ftOther, 1, 1, "G12", 0)
        End Get
        Set(ByVal Value As String)
            Me.MyPlannedChangeProperties.NewUptimeFactor = ConvertFromGuiStringToFieldUnits(Value, PhysicalQuantityList.ftOther, 1, 1)
        End Set
    End Property

    Public Property AbandonmentOilRate() As String
        Get
            Return ConvertFromFieldToGuiUnitsString(Me.MyPlannedChangeProperties.AbandonmentOilRate, PhysicalQuantityList.ftLiquidRate,
                                                    1, 1, "G12", 0)
        End Get
        Set(ByVal Value As String)
            Me.MyPlannedChangeProperties.AbandonmentOilRate = ConvertFromGuiStringToFieldUnits(Value, PhysicalQuantityList.ftLiquidRate,
                                                                                               1, 1)
        End Set
    End Property

    Public Property AbandonmentGasRate() As String
        Get
            Return ConvertFromFieldToGuiUnitsString(Me.MyPlannedChangeProperties.AbandonmentGasRate, PhysicalQuantityList.ftGasRate,
                                                    1 / 1000, 1, "G12", 0)
        End Get
        Set(ByVal Value As String)
            Me.MyPlannedChangeProperties.AbandonmentGasRate = ConvertFromGuiStringToFieldUnits(Value, PhysicalQuantityList.ftGasRate,
                                                                                               1000, 1)
        End Set
    End Property

    ''' <summary>
    ''' The GUI's minimum total gas-to-liquid ratio is stored as TGLRConstraint and converted with
    ''' the GOR quantity tag, the same tag AbandonmentGOR uses.
    ''' </summary>
    Public Property MinimumTotalGasToLiquidRatio() As String
        Get
            Return ConvertFromFieldToGuiUnitsString(Me.MyPlannedChangeProperties.TGLRConstraint, PhysicalQuantityList.ftGOR, 1, 1, "G12", 0)
        End Get
        Set(ByVal Value As String)
            Me.MyPlannedChangeProperties.TGLRConstraint = ConvertFromGuiStringToFieldUnits(Value, PhysicalQuantityList.ftGOR, 1, 1)
        End Set
    End Property

    Public Property AbandonmentWaterCut() As String
        Get
            Return ConvertFromFieldToGuiUnitsString(Me.MyPlannedChangeProperties.AbandonmentWaterCut, PhysicalQuantityList.ftOther, 1, 1, "G12", 0)
        End Get
        Set(ByVal Value As String)
            Me.MyPlannedChangeProperties.AbandonmentWaterCut = ConvertFromGuiStringToFieldUnits(Value, PhysicalQuantityList.ftOther, 1, 1)
        End Set
    End Property

    Public Property AbandonmentGOR() As String
        Get
            Return ConvertFromFieldToGuiUnitsString(Me.MyPlannedChangeProperties.AbandonmentPGOR, PhysicalQuantityList.ftGOR, 1, 1, "G12", 0)
        End Get
        Set(ByVal Value As String)
            Me.MyPlannedChangeProperties.AbandonmentPGOR = ConvertFromGuiStringToFieldUnits(Value, PhysicalQuantityList.ftGOR, 1, 1)
        End Set
    End Property

    Public Property NewPI() As String
        Get
            If Me.IsEntityForModificationAWell = True Then
                ' HIGH_PI acts as a sentinel: any stored PI at or above it is shown as a blank
                ' cell instead of a number.
                If Me.MyPlannedChangeProperties.NewPi < WellProperties.HIGH_PI Then
                    Return ConvertFromFieldToGuiUnitsString(Me.MyPlannedChangeProperties.NewPi, PhysicalQuantityList.ftLiquidProdIndex,
                                                        1, 1, "G12", 0)
                Else
                    Return ""
                End If
            End If

            ' Non-well entities have no PI to edit, so they see "#NA" and their writes are
            ' ignored.
            Return "#NA"
        End Get
        Set(ByVal Value As String)
            If Me.IsEntityForModificationAWell = True Then
                ' A blank entry stores HIGH_PI, which the getter turns back into a blank, so
                ' clearing the cell round-trips: set "" gives NewPi = HIGH_PI, then get returns
                ' "".
                If Value = "" Then
                    Me.MyPlannedChangeProperties.NewPi = WellProperties.HIGH_PI
                Else
                    Me.MyPlannedChangeProperties.NewPi = ConvertFromGuiStringToFieldUnits(Value, PhysicalQuantityList.ftLiquidProdIndex, 1, 1)
                End If
            End If
        End Set
    End Property
    ''' <summary>
    ''' The same NewBhp field backs this value for every entity kind; unlike NewPI there is no well
    ''' or head-node check.
    ''' </summary>
    Public Property ManifoldOrBottomHolePressure() As String
        Get
            Return ConvertFromFieldToGuiUnitsString(Me.MyPlannedChangeProperties.NewBhp, PhysicalQuantityList.ftPressure, 1, 1, "G12", 0)
        End Get
        Set(ByVal Value As String)
            Me.MyPlannedChangeProperties.NewBhp = ConvertFromGuiStringToFieldUnits(Value, PhysicalQuantityList.ftPressure, 1, 1)
        End Set
    End Property

    ''' <summary>
    ''' Likewise NewThp is read and written for any entity, with factors 1 and 1 under the pressure
    ''' tag.
    ''' </summary>
    Public Property PipeEndOrTubingHeadPressure() As String
        Get
            Return ConvertFromFieldToGuiUnitsString(Me.MyPlannedChangeProperties.NewThp, PhysicalQuantityList.ftPressure, 1, 1, "G12", 0)
        End Get
        Set(ByVal Value As String)
            Me.MyPlannedChangeProperties.NewThp = ConvertFromGuiStringToFieldUnits(Value, PhysicalQuantityList.ftPressure, 1, 1)
        End Set
    End Property

    ''' <summary>
    ''' Multipliers skip the unit helpers: the getter uses Double.ToString and the setter
    ''' Double.TryParse, both under the current culture, so a value like 1.5 shows and parses with
    ''' the local decimal separator.
    ''' </summary>
    Public Property ReservesMultiplier() As String
        Get
            If Me.IsEntityForModificationAWell = True Then
                Return Me.MyPlannedChangeProperties.ReservesMultiplier.ToString
            End If

            Return "#NA"
        End Get
        Set(ByVal Value As String)
            If Me.IsEntityForModificationAWell = True Then
                Dim tvalue As Double
                ' Text that fails to parse, such as "abc" or "", is dropped and the old multiplier
                ' stays; no error reaches the GUI.
                If Double.TryParse(Value, tvalue) Then Me.MyPlannedChangeProperties.ReservesMultiplier = tvalue
            End If
        End Set
    End Property

    Public Property ValueMultiplier() As String
        Get
            If Me.IsEntityForModificationAWell = True Then
                Return Me.MyPlannedChangeProperties.ValueMultiplier.ToString
            End If

            Return "#NA"
        End Get
        Set(ByVal Value As String)
            If Me.IsEntityForModificationAWell = True Then
                Dim tvalue As Double
                ' Same rule as ReservesMultiplier: unparseable text leaves the stored value
                ' unchanged.
                If Double.TryParse(Value, tvalue) Then Me.MyPlannedChangeProperties.ValueMultiplier = tvalue
            End If
        End Set
    End Property

    ''' <summary>
    ''' Unlike the other multipliers, this one applies to wells and non-wells alike, with no "#NA"
    ''' case.
    ''' </summary>
    Public Property PowerUsedMultiplier() As String
        Get
            Return Me.MyPlannedChangeProperties.PowerUsedMultiplier.ToString
        End Get
        Set(ByVal Value As String)
            Dim tvalue As Double
            If Double.TryParse(Value, tvalue) Then Me.MyPlannedChangeProperties.PowerUsedMultiplier = tvalue
        End Set
    End Property

    Public Property GHGMultiplier() As String
        Get
            ' The well test is inverted here: GHG and fuel-consumption multipliers are editable
            ' only on non-well entities, and wells see "#NA".
            If Me.IsEntityForModificationAWell = False Then
                Return Me.MyPlannedChangeProperties.GhgMultiplier.ToString
            End If

            Return "#NA"
        End Get
        Set(ByVal Value As String)
            If Me.IsEntityForModificationAWell = False Then
                Dim tvalue As Double
                If Double.TryParse(Value, tvalue) Then Me.MyPlannedChangeProperties.GhgMultiplier = tvalue
            End If
        End Set
    End Property

    Public Property FuelConsumptionMultiplier() As String
        Get
            If Me.IsEntityForModificationAWell = False Then
                Return Me.MyPlannedChangeProperties.FuelConsumptionMultiplier.ToString
            End If

            Return "#NA"
        End Get
        Set(ByVal Value As String)
            ' Writes on a well are ignored, matching the "#NA" the getter returns for it.
            If Me.IsEntityForModificationAWell = False Then
                Dim tvalue As Double
                If Double.TryParse(Value, tvalue) Then Me.MyPlannedChangeProperties.FuelConsumptionMultiplier = tvalue
            End If
        End Set
    End Property

    Public Property PipelineName() As String
        Get
            ' An empty PipelineId means no pipeline; an ID the database cannot resolve also shows
            ' as blank.
            If Me.MyPlannedChangeProperties.PipelineId <> "" Then
                ' The lookup goes through the planned change's ParentModel, whereas the setter
                ' uses this presentation model's ParentModel; both must reach the same database
                ' for names to round-trip.
                Dim tpipeline As DatabasePipeline = Me.MyPlannedChange.ParentModel.Database.DatabasePipelineFromId(Me.MyPlannedChangeProperties.PipelineId)
                If tpipeline IsNot Nothing Then
                    Return tpipeline.LongName
                End If
            End If

            Return ""
        End Get
        Set(ByVal Value As String)
            ' Clearing the cell clears the stored ID, which the getter then shows as blank.
            If Value = "" Then
                Me.MyPlannedChangeProperties.PipelineId = ""
                Return
            End If

            ' The returned pipeline is used at once without a check, so the name passed in must
            ' match a pipeline's LongName in the database.
            Dim tpipeline As DatabasePipeline = Me.ParentModel.Database.DatabasePipelineFromLongName(Value, True)
            Me.MyPlannedChangeProperties.PipelineId = tpipeline.ID
        End Set
    End Property

    Public Property OilFractionToStepParent() As String
        Get
            Return ConvertFromFieldToGuiUnitsString(Me.MyPlannedChangeProperties.OilFractionToStepParent, PhysicalQuantityList.ftOther, 1, 1, "G12", 0)
        End Get
        Set(ByVal Value As String)
            ' Edits are applied only while the properties report the fractions as changeable
            ' constants; otherwise the write is silently dropped and the getter keeps showing the
            ' current value.
            If Me.MyPlannedChangeProperties.IsFractionsToStepParentChangeableConstants = True Then
                Me.MyPlannedChangeProperties.OilFractionToStepParent = ConvertFromGuiStringToFieldUnits(Value, PhysicalQuantityList.ftOther, 1, 1)
            End If
        End Set
    End Property

    Public Property WaterFractionToStepParent() As String
        Get
            Return ConvertFromFieldToGuiUnitsString(Me.MyPlannedChangeProperties.WaterFractionToStepParent, PhysicalQuantityList.ftOther, 1, 1, "G12", 0)
        End Get
        Set(ByVal Value As String)
            ' Same changeable-constants gate as OilFractionToStepParent.
            If Me.MyPlannedChangeProperties.IsFractionsToStepParentChangeableConstants = True Then
                Me.MyPlannedChangeProperties.WaterFractionToStepParent = ConvertFromGuiStringToFieldUnits(Value, PhysicalQuantityList.ftOther, 1, 1)
            End If
        End Set
    End Property

    Public Property GasFractionToStepParent() As String
        Get
            Return ConvertFromFieldToGuiUnitsString(Me.MyPlannedChangeProperties.GasFractionToStepParent, PhysicalQuantityList.ftOther, 1, 1, "G12", 0)
        End Get
        Set(ByVal Value As String)
            ' Same changeable-constants gate as OilFractionToStepParent.
            If Me.MyPlannedChangeProperties.IsFractionsToStepParentChangeableConstants = True Then
                Me.MyPlannedChangeProperties.GasFractionToStepParent = ConvertFromGuiStringToFieldUnits(Value, PhysicalQuantityList.ftOther, 1, 1)
            End If
        End Set
    End Property

    ''' <summary>
    ''' The GUI's UDF fraction is stored in UdfFractionToStepParent, with the same dimensionless
    ''' conversion as the other fractions.
    ''' </summary>
    Public Property UDFFractionToStepParent() As String
        Get
            Return ConvertFromFieldToGuiUnitsString(Me.MyPlannedChangeProperties.UdfFractionToStepParent, PhysicalQuantityList.ftOther, 1, 1, "G12", 0)
        End Get
        Set(ByVal Value As String)
            ' Same changeable-constants gate as OilFractionToStepParent.
            If Me.MyPlannedChangeProperties.IsFractionsToStepParentChangeableConstants = True Then
                Me.MyPlannedChangeProperties.UdfFractionToStepParent = ConvertFromGuiStringToFieldUnits(Value, PhysicalQuantityList.ftOther, 1, 1)
            End If
        End Set
    End Property
#End Region

End Class
