' Extends the activity base model with group membership, with how the activity's start and
' completion attach to its group, and with a set of operating constraints, all exposed as strings
' for a form. The group-link and lag properties show "#NA" and ignore writes while no group is
' assigned. Each constraint property reads one field of the scenario ActivityProperties and passes
' it to the inherited conversion helpers, together with a physical quantity type and a multiplier
' pair, to produce display text and to parse it back. The read-only flags combine work-sequence
' membership with group assignment.
Imports FutureUtilities

Public MustInherit Class ActivityPresentationModel
    Inherits ActivityBasePresentationModel

#Region " Private Properties "

    ''' <summary>
    ''' Typed view of the inherited ModelEntity; the group assignment and the impact-report flag
    ''' live on it.
    ''' </summary>
    Private ReadOnly Property MyActivity As Activity
        Get
            Return Me.ModelEntity
        End Get
    End Property

    ''' <summary>
    ''' Typed view of the inherited ScenarioEntity; the linkages, the lags and all constraint values
    ''' live on it.
    ''' </summary>
    Private ReadOnly Property MyActivityProperties As ActivityProperties
        Get
            Return Me.ScenarioEntity
        End Get
    End Property

#End Region

#Region " Public properties "

    Public Property ActivityGroupName As String
        Get
            With Me.MyActivity
                If Not .ActivityGroup Is Nothing Then
                    Return .ActivityGroup.Name
                Else
                    Return ""
                End If
            End With
        End Get
        Set(Value As String)
            ' Names are compared ignoring case, so typing "north" for a group named "North" does
            ' no lookup and keeps the group; with no group assigned, an empty string also matches
            ' and nothing changes.
            If String.Equals(Value, Me.ActivityGroupName, StringComparison.OrdinalIgnoreCase) Then
                'The names are the same, so we won't change anything here
            Else
                With Me.MyActivity
                    ' The lookup goes through the activity's own ParentModel, and its result is
                    ' assigned as is, Nothing included.
                    .ActivityGroup = .ParentModel.ActivityGroupFoundFromName(Value, False)
                End With
            End If
        End Set
    End Property

    Public ReadOnly Property IsActivityGroupReadOnly() As Boolean
        Get
            ' This reads as (ImplementationWork Is Nothing) = False, that is, the activity is in a
            ' work sequence; that case locks the group whatever else holds.
            If Me.MyActivityProperties.ImplementationWork Is Nothing = False Then
                Return True
            Else
                ' Outside a sequence, the group stays editable when one is already set or when the
                ' activity reports that it can be assigned to one; otherwise it is locked.
                If Me.MyActivity.ActivityGroup IsNot Nothing OrElse Me.MyActivity.IsAssignableToAnActivityGroup Then
                    Return False
                Else
                    Return True
                End If
            End If
        End Get
    End Property

    Public ReadOnly Property IsAssignedToActivityGroup As Boolean
        Get
            ' True exactly when the model entity has an ActivityGroup; this gates every link and
            ' lag property below.
            If Me.MyActivity.ActivityGroup Is Nothing Then
                Return False
            Else
                Return True
            End If
        End Get
    End Property

    Public ReadOnly Property AreDatesReadOnly As Boolean
        Get
            ' Work-sequence membership is checked first, and group assignment is the second reason
            ' dates become read-only. Of the base class date setters, only ImplementationDate
            ' enforces the first rule itself; TerminationDate does not.
            If Me.IsPartOfWorkSequence Then
                Return True
            Else
                '=========================
                'If activity linked to an Activity Group, dates are read-only
                'because they are determined by the group's schedule
                '=========================
                If Me.MyActivity.ActivityGroup Is Nothing = False Then
                    Return True
                Else
                    Return False
                End If
            End If
        End Get
    End Property

    Public Property OmitFromImpactReport As Boolean
        Get
            Return Me.MyActivity.OmitFromImpactReport
        End Get
        Set(value As Boolean)
            ' This flag is written to the model entity, not to the scenario properties.
            Me.MyActivity.OmitFromImpactReport = value
        End Set
    End Property

    Public Property ActivityGroupStartLinkText As String
        Get
            If IsAssignedToActivityGroup Then
                ' Any linkage other than ToGroupEnd is shown as the start text, so these two
                ' strings are the only values the getter produces while a group is assigned.
                If Me.MyActivityProperties.StartLinkage = ActivityProperties.LinkageToGroup.ToGroupEnd Then
                    Return "Link to Group End"
                Else
                    Return "Link to Group Start"
                End If
            Else
                ' "#NA" marks that no group is assigned, and the setter ignores writes in this
                ' state.
                Return "#NA"
            End If
        End Get
        Set(Value As String)
            If IsAssignedToActivityGroup Then
                ' Only the exact start text selects ToGroupStart; any other value, including "#NA"
                ' or a typo, selects ToGroupEnd.
                If Value = "Link to Group Start" Then
                    Me.MyActivityProperties.StartLinkage = ActivityProperties.LinkageToGroup.ToGroupStart
                Else
                    Me.MyActivityProperties.StartLinkage = ActivityProperties.LinkageToGroup.ToGroupEnd
                End If
            End If
        End Set
    End Property

    Public Property ActivityGroupStartLagText As String
        Get
            If IsAssignedToActivityGroup Then
                ' The lag is shown with the default Double formatting of the current culture.
                Return Me.MyActivityProperties.StartLag.ToString
            Else
                Return "#NA"
            End If
        End Get
        Set(Value As String)
            If IsAssignedToActivityGroup Then
                Dim t As Double
                ' Unparsable text resets the lag to 0.0 instead of keeping the old value: "2.5"
                ' stores 2.5, and "abc" stores 0.
                If Double.TryParse(Value, t) Then
                    Me.MyActivityProperties.StartLag = t
                Else
                    Me.MyActivityProperties.StartLag = 0.0
                End If
            End If
        End Set
    End Property

    Public Property ActivityGroupEndLinkText As String
        Get
            If IsAssignedToActivityGroup Then
                ' Mirrors the start link: the completion linkage uses the same two texts, and
                ' anything but ToGroupEnd shows as the start text.
                If Me.MyActivityProperties.CompletionLinkage = ActivityProperties.LinkageToGroup.ToGroupEnd Then
                    Return "Link to Group End"
                Else
                    Return "Link to Group Start"
                End If
            Else
                Return "#NA"
            End If
        End Get
        Set(Value As String)
            If IsAssignedToActivityGroup Then
                ' As for the start link, only the exact start text selects ToGroupStart, and all
                ' other text selects ToGroupEnd.
                If Value = "Link to Group Start" Then
                    Me.MyActivityProperties.CompletionLinkage = ActivityProperties.LinkageToGroup.ToGroupStart
                Else
                    Me.MyActivityProperties.CompletionLinkage = ActivityProperties.LinkageToGroup.ToGroupEnd
                End If
            End If
        End Set
    End Property

    Public Property ActivityGroupEndLagText As String
        Get
            If IsAssignedToActivityGroup Then
                Return Me.MyActivityProperties.CompletionLag.ToString
            Else
                Return "#NA"
            End If
        End Get
        Set(Value As String)
            If IsAssignedToActivityGroup Then
                Dim t As Double
                ' Same parsing rule as the start lag: bad text sets the completion lag to 0.0.
                If Double.TryParse(Value, t) Then
                    Me.MyActivityProperties.CompletionLag = t
                Else
                    Me.MyActivityProperties.CompletionLag = 0.0
                End If
            End If

        End Set
    End Property

    Public Property MaxWellCount As String
        Get
            ' The well count goes through quantity ftOther with multipliers 1.0 and 1.0; every
            ' getter in this class passes "G12" and 0 as its last two arguments.
            Return Me.ConvertFromFieldToGuiUnitsString(Me.MyActivityProperties.MaxWellCount, PhysicalQuantityList.ftOther,
                                                       1.0, 1.0, "G12", 0)
        End Get
        Set(value As String)
            ' The setter passes the same quantity and multipliers without the format arguments and
            ' stores whatever the helper returns for the text.
            Me.MyActivityProperties.MaxWellCount = Me.ConvertFromGuiStringToFieldUnits(value, PhysicalQuantityList.ftOther,
                                                                                           1.0, 1.0)
        End Set
    End Property

    ''' <summary>
    ''' Desired maximum oil extraction rate
    ''' </summary>
    Public Property OilRateConstraint As String
        Get
            ' Liquid rates use ftLiquidRate with no extra scaling; the oil, water, liquid and
            ' injection water constraints share this shape.
            Return Me.ConvertFromFieldToGuiUnitsString(Me.MyActivityProperties.OilConstraint, PhysicalQuantityList.ftLiquidRate,
                                                       1.0, 1.0, "G12", 0)
        End Get
        Set(value As String)
            Me.MyActivityProperties.OilConstraint = Me.ConvertFromGuiStringToFieldUnits(value, PhysicalQuantityList.ftLiquidRate,
                                                                                           1.0, 1.0)
        End Set
    End Property

    ''' <summary>
    ''' Desired maximum water extraction rate
    ''' </summary>
    Public Property WaterRateConstraint As String
        Get
            Return Me.ConvertFromFieldToGuiUnitsString(Me.MyActivityProperties.WaterConstraint, PhysicalQuantityList.ftLiquidRate,
                                                       1.0, 1.0, "G12", 0)
        End Get
        Set(value As String)
            Me.MyActivityProperties.WaterConstraint = Me.ConvertFromGuiStringToFieldUnits(value, PhysicalQuantityList.ftLiquidRate,
                                                                                           1.0, 1.0)
        End Set
    End Property

    ''' <summary>
    ''' Desired maximum liquid extraction rate
    ''' </summary>
    Public Property LiquidRateConstraint As String
        Get
            Return Me.ConvertFromFieldToGuiUnitsString(Me.MyActivityProperties.LiquidConstraint, PhysicalQuantityList.ftLiquidRate,
                                                       1.0, 1.0, "G12", 0)
        End Get
        Set(value As String)
            Me.MyActivityProperties.LiquidConstraint = Me.ConvertFromGuiStringToFieldUnits(value, PhysicalQuantityList.ftLiquidRate,
                                                                             1.0, 1.0)
        End Set
    End Property

    Public Property TotalGasRateConstraint As String
        Get
            ' Gas rates add a scale: the getter passes 0.001 and the setter passes 1000.0. These
            ' are reciprocals (0.001 × 1000 = 1), so the two directions stay inverse to each
            ' other; change both together or neither.
            Return Me.ConvertFromFieldToGuiUnitsString(Me.MyActivityProperties.TotalGasConstraint, PhysicalQuantityList.ftGasRate,
                                                       0.001, 1.0, "G12", 0)
        End Get
        Set(value As String)
            Me.MyActivityProperties.TotalGasConstraint = Me.ConvertFromGuiStringToFieldUnits(value, PhysicalQuantityList.ftGasRate,
                                                                                                 1000.0, 1.0)
        End Set
    End Property

    ''' <summary>
    ''' Desired maximum gas-lift rate
    ''' </summary>
    Public Property LiftGasRateConstraint As String
        Get
            ' Uses the same 0.001 / 1000.0 pair as total gas; the produced gas and injection gas
            ' constraints use it too.
            Return Me.ConvertFromFieldToGuiUnitsString(Me.MyActivityProperties.LiftGasConstraint, PhysicalQuantityList.ftGasRate,
                                                       0.001, 1.0, "G12", 0)
        End Get
        Set(value As String)
            Me.MyActivityProperties.LiftGasConstraint = Me.ConvertFromGuiStringToFieldUnits(value, PhysicalQuantityList.ftGasRate,
                                                                                           1000.0, 1.0)
        End Set
    End Property

    ''' <summary>
    ''' Desired maximum gas-lift used rate
    ''' </summary>
    Public Property LiftGasUsedRateConstraint As String
        Get
            Return Me.ConvertFromFieldToGuiUnitsString(Me.MyActivityProperties.LiftGasUsedConstraint, PhysicalQuantityList.ftGasRate,
                                                       0.001, 1.0, "G12", 0)
        End Get
        Set(value As String)
            Me.MyActivityProperties.LiftGasUsedConstraint = Me.ConvertFromGuiStringToFieldUnits(value, PhysicalQuantityList.ftGasRate,
                                                                                           1000.0, 1.0)
        End Set
    End Property

    ''' <summary>
    ''' Desired maximum produced gas rate
    ''' </summary>
    Public Property ProducedGasRateConstraint As String
        Get
            Return Me.ConvertFromFieldToGuiUnitsString(Me.MyActivityProperties.ProdGasConstraint, PhysicalQuantityList.ftGasRate,
                                                       0.001, 1.0, "G12", 0)
        End Get
        Set(value As String)
            Me.MyActivityProperties.ProdGasConstraint = Me.ConvertFromGuiStringToFieldUnits(value, PhysicalQuantityList.ftGasRate,
                                                                             1000.0, 1.0)
        End Set
    End Property

    Public Property UDFRateConstraint As String
        Get
            ' The quantity type and the read multiplier come from the parent model, so the units
            ' of the UDF constraint follow that model's settings.
            Return Me.ConvertFromFieldToGuiUnitsString(Me.MyActivityProperties.UdfConstraint,
                                                       Me.ParentModel.UdfRatePhysicalQuantity,
                                                       Me.ParentModel.UdfRateFieldToMetricConversionMultiplier,
                                                       1.0, "G12", 0)
        End Get
        Set(value As String)
            ' The write multiplier is the reciprocal of the read one: a read multiplier of 0.5
            ' gives 1 / 0.5 = 2 here.
            Me.MyActivityProperties.UdfConstraint = Me.ConvertFromGuiStringToFieldUnits(value,
                                                                                            Me.ParentModel.UdfRatePhysicalQuantity,
                                                                                            1 / Me.ParentModel.UdfRateFieldToMetricConversionMultiplier,
                                                                                            1.0)
        End Set
    End Property

    ''' <summary>
    ''' The Total Gas to Liquid Ratio constraint
    ''' </summary>
    Public Overridable Property TGLRConstraint As String
        Get
            ' Unlike the other constraints, this property is Overridable, so a derived model may
            ' replace how TGLR is shown and stored; the base version uses the ftGOR quantity.
            Return Me.ConvertFromFieldToGuiUnitsString(Me.MyActivityProperties.TGLRConstraint, PhysicalQuantityList.ftGOR,
                                                       1.0, 1.0, "G12", 0)
        End Get
        Set(value As String)
            Me.MyActivityProperties.TGLRConstraint = Me.ConvertFromGuiStringToFieldUnits(value, PhysicalQuantityList.ftGOR,
                                                                                                 1.0, 1.0)
        End Set
    End Property

    Public Property WaterCutConstraint As String
        Get
            ' Fractions such as water cut, CO2 and H2S go through ftOther with multipliers 1.0, so
            ' the helper receives the field value unscaled.
            Return Me.ConvertFromFieldToGuiUnitsString(Me.MyActivityProperties.WaterCutConstraint, PhysicalQuantityList.ftOther,
                                                       1.0, 1.0, "G12", 0)
        End Get
        Set(value As String)
            Me.MyActivityProperties.WaterCutConstraint = Me.ConvertFromGuiStringToFieldUnits(value, PhysicalQuantityList.ftOther,
                                                                                                 1.0, 1.0)
        End Set
    End Property

    Public Property TGORConstraint As String
        Get
            ' TGOR and PGOR share the ftGOR quantity and the 1.0 multipliers with TGLR.
            Return Me.ConvertFromFieldToGuiUnitsString(Me.MyActivityProperties.TGORConstraint, PhysicalQuantityList.ftGOR,
                                                       1.0, 1.0, "G12", 0)
        End Get
        Set(value As String)
            Me.MyActivityProperties.TGORConstraint = Me.ConvertFromGuiStringToFieldUnits(value, PhysicalQuantityList.ftGOR,
                                                                                         1.0, 1.0)
        End Set
    End Property

    Public Property PGORConstraint As String
        Get
            Return Me.ConvertFromFieldToGuiUnitsString(Me.MyActivityProperties.PGORConstraint, PhysicalQuantityList.ftGOR,
                                                       1.0, 1.0, "G12", 0)
        End Get
        Set(value As String)
            Me.MyActivityProperties.PGORConstraint = Me.ConvertFromGuiStringToFieldUnits(value, PhysicalQuantityList.ftGOR,
                                                                                                 1.0, 1.0)
        End Set
    End Property

    Public Property CO2FractionConstraint As String
        Get
            Return Me.ConvertFromFieldToGuiUnitsString(Me.MyActivityProperties.CO2FractionConstraint, PhysicalQuantityList.ftOther,
                                                       1.0, 1.0, "G12", 0)
        End Get
        Set(value As String)
            Me.MyActivityProperties.CO2FractionConstraint = Me.ConvertFromGuiStringToFieldUnits(value, PhysicalQuantityList.ftOther,
                                                                                                 1.0, 1.0)
        End Set
    End Property

    Public Property H2SFractionConstraint As String
        Get
            Return Me.ConvertFromFieldToGuiUnitsString(Me.MyActivityProperties.H2SFractionConstraint, PhysicalQuantityList.ftOther,
                                                       1.0, 1.0, "G12", 0)
        End Get
        Set(value As String)
            Me.MyActivityProperties.H2SFractionConstraint = Me.ConvertFromGuiStringToFieldUnits(value, PhysicalQuantityList.ftOther,
                                                                                                1.0, 1.0)
        End Set
    End Property

    ''' <summary>
    ''' Injection Gas Rate Constraint
    ''' </summary>
    Public Property InjectionGasConstraint As String
        Get
            ' The injection gas rate gets the same thousandfold read/write scaling as the
            ' production gas rates.
            Return Me.ConvertFromFieldToGuiUnitsString(Me.MyActivityProperties.InjectionGasConstraint, PhysicalQuantityList.ftGasRate,
                                                       0.001, 1.0, "G12", 0)
        End Get
        Set(value As String)
            Me.MyActivityProperties.InjectionGasConstraint = Me.ConvertFromGuiStringToFieldUnits(value, PhysicalQuantityList.ftGasRate,
                                                                                                 1000.0, 1.0)
        End Set
    End Property

    Public Property InjectionWaterConstraint As String
        Get
            ' Injection water stays on ftLiquidRate without the gas scaling.
            Return Me.ConvertFromFieldToGuiUnitsString(Me.MyActivityProperties.InjectionWaterConstraint, PhysicalQuantityList.ftLiquidRate,
                                                       1.0, 1.0, "G12", 0)
        End Get
        Set(value As String)
            Me.MyActivityProperties.InjectionWaterConstraint = Me.ConvertFromGuiStringToFieldUnits(value, PhysicalQuantityList.ftLiquidRate,
                                                                                                   1.0, 1.0)
        End Set
    End Property

    Public Property PowerSuppliedConstraint As String
        Get
            ' The power and GHG limits have no dedicated quantity type here; both go through
            ' ftOther with multipliers 1.0.
            Return Me.ConvertFromFieldToGuiUnitsString(Me.MyActivityProperties.PowerSuppliedConstraint, PhysicalQuantityList.ftOther,
                                                       1.0, 1.0, "G12", 0)
        End Get
        Set(value As String)
            Me.MyActivityProperties.PowerSuppliedConstraint = Me.ConvertFromGuiStringToFieldUnits(value, PhysicalQuantityList.ftOther,
                                                                                                  1.0, 1.0)
        End Set
    End Property

    Public Property GhgConstraint As String
        Get
            Return Me.ConvertFromFieldToGuiUnitsString(Me.MyActivityProperties.GhgConstraint, PhysicalQuantityList.ftOther,
                                                       1.0, 1.0, "G12", 0)
        End Get
        Set(value As String)
            ' No constraint setter in this class checks ImplementationWork or group state, so each
            ' write always reaches the scenario properties.
            Me.MyActivityProperties.GhgConstraint = Me.ConvertFromGuiStringToFieldUnits(value, PhysicalQuantityList.ftOther,
                                                                                        1.0, 1.0)
        End Set
    End Property

#End Region

End Class
