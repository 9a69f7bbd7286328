' Exposes one reservoir and its scenario-specific settings to the GUI as String, Boolean and Date
' properties, converting between stored numbers and display text through
' ConvertFromFieldToGuiUnitsString and ConvertFromGuiStringToFieldUnits. Diagram appearance comes
' from the model entity's PictogramProps. Reservoir-level links come from ModelEntity viewed as a
' Reservoir. Production, material-balance, economic and fluid data come from ScenarioEntity viewed
' as ReservoirProperties. The production model type selected on the scenario gates the table and
' decline properties: when it does not match, their getters show "#NA" or a fixed date and their
' setters write nothing. Material-balance edits are funnelled through UpdateMatBal and
' gas-composition edits through CheckAndUpdateGasComposition, which resolve every input before
' anything is applied.
Imports FUTURES.Core.EntityPresentationModel

''' <summary>
''' Presentation model for one reservoir. The base EntityPresentationModel supplies ModelEntity and
''' ScenarioEntity, and the properties here reach them through the private helper properties
''' MyPictogram, MyReservoir and MyReservoirProperties. IPrimaryEntityPictogramPM is satisfied by
''' the pictogram and diagram-position properties at the top of the class.
''' </summary>
Public Class ReservoirPresentationModel
    Inherits EntityPresentationModel

    Implements IPrimaryEntityPictogramPM

    ''' <summary>
    ''' Resolved on every access rather than cached, so it always follows whatever ModelEntity
    ''' currently holds. DirectCast throws InvalidCastException if that entity does not implement
    ''' IEntityWithPrimaryDiagram.
    ''' </summary>
    Private ReadOnly Property MyPictogram As PictogramModel
        Get
            Return DirectCast(Me.ModelEntity, IEntityWithPrimaryDiagram).PictogramProps
        End Get
    End Property

    ''' <summary>
    ''' The pictogram properties from here to StepParentLineWidth pass their strings straight to the
    ''' PictogramModel, with no parsing or validation in this class.
    ''' </summary>
    Public Property ShapeID As String Implements IPrimaryEntityPictogramPM.ShapeID
        Get
            Return MyPictogram.ShapeID
        End Get
        Set(value As String)
            MyPictogram.ShapeID = value
        End Set
    End Property

    Public Property FillColor As String Implements IPrimaryEntityPictogramPM.FillColor
        Get
            Return MyPictogram.FillColorName
        End Get
        Set(value As String)
            MyPictogram.FillColorName = value
        End Set
    End Property

    Public Property PictogramSize As String Implements IPrimaryEntityPictogramPM.PictogramSize
        Get
            Return MyPictogram.PictogramSizeAsString
        End Get
        Set(value As String)
            MyPictogram.PictogramSizeAsString = value
        End Set
    End Property

    Public Property TextColor As String Implements IPrimaryEntityPictogramPM.TextColor
        Get
            Return MyPictogram.TextColorName
        End Get
        Set(value As String)
            MyPictogram.TextColorName = value
        End Set
    End Property

    Public Property TextFont As String Implements IPrimaryEntityPictogramPM.TextFont
        Get
            Return MyPictogram.TextFontDescription
        End Get
        Set(value As String)
            MyPictogram.TextFontDescription = value
        End Set
    End Property

    Public Property TextPosition As String Implements IPrimaryEntityPictogramPM.TextPosition
        Get
            Return MyPictogram.TextPositionAsString
        End Get
        Set(value As String)
            MyPictogram.TextPositionAsString = value
        End Set
    End Property

    Public Property ParentLineColour As String Implements IPrimaryEntityPictogramPM.ParentLineColour
        Get
            Return MyPictogram.ParentLineColourName
        End Get
        Set(value As String)
            MyPictogram.ParentLineColourName = value
        End Set
    End Property

    Public Property ParentLineWidth As String Implements IPrimaryEntityPictogramPM.ParentLineWidth
        Get
            Return MyPictogram.ParentLineWidthAsString
        End Get
        Set(value As String)
            MyPictogram.ParentLineWidthAsString = value
        End Set
    End Property

    Public Property StepParentLineColour As String Implements IPrimaryEntityPictogramPM.StepParentLineColour
        Get
            Return MyPictogram.StepParentLineColourName
        End Get
        Set(value As String)
            MyPictogram.StepParentLineColourName = value
        End Set
    End Property

    Public Property StepParentLineWidth As String Implements IPrimaryEntityPictogramPM.StepParentLineWidth
        Get
            Return MyPictogram.StepParentLineWidthAsString
        End Get
        Set(value As String)
            MyPictogram.StepParentLineWidthAsString = value
        End Set
    End Property

    ''' <summary>
    ''' The position is stored as a Single. The getter formats it with ToString and the setter
    ''' parses it with Single.TryParse, both using the current culture. Text that does not parse,
    ''' such as an empty string, is ignored and the previous position stays, so bad input raises no
    ''' exception here.
    ''' </summary>
    Public Property DiagramLeft As String Implements IPrimaryEntityPictogramPM.DiagramLeft
        Get
            Return MyPictogram.PictureBoxLeft.ToString
        End Get
        Set(value As String)
            Dim XAsSingle As Single
            If Single.TryParse(value, XAsSingle) Then
                MyPictogram.PictureBoxLeft = XAsSingle
            End If
        End Set
    End Property

    ''' <summary>
    ''' Same parse-or-ignore rule as DiagramLeft, applied to the vertical position.
    ''' </summary>
    Public Property DiagramTop As String Implements IPrimaryEntityPictogramPM.DiagramTop
        Get
            Return MyPictogram.PictureBoxTop.ToString
        End Get
        Set(value As String)
            Dim YAsSingle As Single
            If Single.TryParse(value, YAsSingle) Then
                MyPictogram.PictureBoxTop = YAsSingle
            End If
        End Set
    End Property

    ''' <summary>
    ''' This is the same ModelEntity that MyPictogram reads, here treated as a Reservoir.
    ''' Reservoir-wide data, such as the HC field link and the historical-production flag, come from
    ''' it. Per-scenario values come from MyReservoirProperties instead.
    ''' </summary>
    Private ReadOnly Property MyReservoir As Reservoir
        Get
            Return Me.ModelEntity
        End Get
    End Property

    ''' <summary>
    ''' ScenarioEntity treated as ReservoirProperties. It holds the production model, material
    ''' balance, objective-function values and fluid compositions that the rest of this class edits.
    ''' </summary>
    Private ReadOnly Property MyReservoirProperties As ReservoirProperties
        Get
            Return Me.ScenarioEntity
        End Get
    End Property

    ''' <summary>
    ''' Shown as the linked field's Name, or as an empty string when no field is linked. The setter
    ''' resolves the text through the parent model's HCFieldFoundFromName and assigns whatever that
    ''' returns, so the link itself is replaced rather than the field being edited.
    ''' </summary>
    Public Property HCField As String
        Get
            If MyReservoir.HCField IsNot Nothing Then
                Return MyReservoir.HCField.Name
            Else
                Return ""
            End If
        End Get
        Set(value As String)
            MyReservoir.HCField = MyReservoir.ParentModel.HCFieldFoundFromName(value, False)
        End Set
    End Property

    ''' <summary>
    ''' The stored value is NaN when unset. NaN is shown as an empty string, and any non-numeric
    ''' input, blank included, writes NaN back, so clearing the cell survives a round trip. Numbers
    ''' are multiplied by 1000 on the way out and by 0.001 on the way in. The getter passes its own
    ''' literal as the conversion factor, where the setter passes ftPSItoBAR.
    ''' </summary>
    Public Property ReservesPressureDependency As String
        Get
            If Not Double.IsNaN(MyReservoirProperties.ReservesPressureDependency) Then
                'yeah this is weird, but that's fine. It seems that I needed a cost per psi of reserve adjustment per psi multiplied by the pressure drop from original reservoir pressure to get the change in reserves. I defined it as a cost per bbl per psi. I should change the name.
                Return ConvertFromFieldToGuiUnitsString(MyReservoirProperties.ReservesPressureDependency * 1000, PhysicalQuantityList.ftOther, 14.503774389728312, 1.0, "G12", 0)
            Else
                Return ""
            End If
        End Get
        Set(value As String)
            ' IsNumeric screens the text first, so only numeric strings reach
            ' ConvertFromGuiStringToFieldUnits from this setter.
            If IsNumeric(value) Then
                MyReservoirProperties.ReservesPressureDependency = 0.001 * ConvertFromGuiStringToFieldUnits(value, PhysicalQuantityList.ftOther, ftPSItoBAR, 1.0)
            Else
                MyReservoirProperties.ReservesPressureDependency = Double.NaN
            End If
        End Set
    End Property

    ''' <summary>
    ''' The getter shows any type other than Table or Decline as the None label. The setter matches
    ''' only the exact, case-sensitive strings "Table" and "Decline". Every other string, including
    ''' the None label itself, sets ProductionModelTypes.None. Changing this value decides which of
    ''' the table and decline properties below stop showing "#NA".
    ''' </summary>
    Public Property ProductionModel As String
        Get
            Select Case MyReservoirProperties.ProductionModel.ProductionModelType
                Case FUTURES.Core.ProductionModel.ProductionModelTypes.Table
                    Return "Table"
                Case FUTURES.Core.ProductionModel.ProductionModelTypes.Decline
                    Return "Decline"
                Case Else
                    Return "None (use well models)"
            End Select
        End Get
        Set(value As String)
            Select Case value
                Case "Table"
                    MyReservoirProperties.ProductionModel.ProductionModelType = FUTURES.Core.ProductionModel.ProductionModelTypes.Table
                Case "Decline"
                    MyReservoirProperties.ProductionModel.ProductionModelType = FUTURES.Core.ProductionModel.ProductionModelTypes.Decline
                Case Else
                    MyReservoirProperties.ProductionModel.ProductionModelType = FUTURES.Core.ProductionModel.ProductionModelTypes.None
            End Select
        End Set
    End Property

    ''' <summary>
    ''' Two-way switch on MaterialBalance.UseForReservoirPressure. Unlike ProductionModel, the
    ''' setter compares case-insensitively, so "material balance" also selects it, and any other
    ''' text selects table lookup. A Nothing value throws a NullReferenceException at the Equals
    ''' call.
    ''' </summary>
    Public Property ReservoirPressureSource As String
        Get
            If MyReservoirProperties.MaterialBalance.UseForReservoirPressure Then
                Return "Material Balance"
            Else
                Return "Table Lookup"
            End If
        End Get
        Set(value As String)
            If value.Equals("Material Balance", StringComparison.OrdinalIgnoreCase) Then
                MyReservoirProperties.MaterialBalance.UseForReservoirPressure = True
            Else
                MyReservoirProperties.MaterialBalance.UseForReservoirPressure = False
            End If
        End Set
    End Property

    ''' <summary>
    ''' Guard used by the table properties: when this is False, their getters return "#NA" or the
    ''' 1/1/1900 date and their setters return without writing.
    ''' </summary>
    Public ReadOnly Property ModelIsTable As Boolean
        Get
            Return MyReservoirProperties.ProductionModel.ProductionModelType = FUTURES.Core.ProductionModel.ProductionModelTypes.Table
        End Get
    End Property

    ''' <summary>
    ''' Guard used by the decline properties. It is also folded into DeclineIsCCurve and
    ''' DeclineIsHyperbolic, so the curve parameters show "#NA" too whenever the model is not
    ''' Decline.
    ''' </summary>
    Public ReadOnly Property ModelIsDecline As Boolean
        Get
            Return MyReservoirProperties.ProductionModel.ProductionModelType = FUTURES.Core.ProductionModel.ProductionModelTypes.Decline
        End Get
    End Property

    ''just returns the string of the run in case there are more than one run open in the app
    Public Property TableSpectreName As String
        Get
            ' Two different empty states: "" means the table model is selected but no run is
            ' attached yet, and "#NA" means the model is not a table at all.
            If ModelIsTable Then
                If MyReservoirProperties.ProductionModel.TableFromProfile.Run IsNot Nothing Then
                    Return MyReservoirProperties.ProductionModel.TableFromProfile.Run.LongName
                Else
                    Return ""
                End If
            Else
                Return "#NA"
            End If
        End Get
        Set(value As String)
            If ModelIsTable Then
                With MyReservoirProperties.ProductionModel.TableFromProfile
                    ' The run is resolved first so that the following check sees the new run. If
                    ' the resolved run has no profile for the currently selected entity, the
                    ' entity name is cleared so that a name from the previous run is not kept. If
                    ' .Run is Nothing after the call, the entity name is left as it was.
                    .SpecifyRunFromLongName(value)
                    ' Me.TableEntityName returns the stored EntityName here, not "#NA", because
                    ' ModelIsTable is true and .Run has just been checked as non-null.
                    If Not .Run Is Nothing AndAlso Not .Run.EntitiesWithProfiles.ContainsKey(Me.TableEntityName) Then
                        TableEntityName = ""
                    End If

                End With
            End If
        End Set
    End Property

    ''returns the run
    Public ReadOnly Property TableSpectre As DatabaseRun
        Get
            ' The same run object that TableSpectreName reports by LongName. It is Nothing both
            ' when the model is not a table and when no run is attached.
            If ModelIsTable Then
                Return MyReservoirProperties.ProductionModel.TableFromProfile.Run
            Else
                Return Nothing
            End If
        End Get
    End Property

    Public Property TableEntityName As String
        Get
            ' "#NA" is returned both when no run is attached and when the model is not a table, so
            ' callers cannot tell these apart from this value. The setter writes whenever the
            ' model is a table, even with no run, and does not check that the entity exists in the
            ' run; that check is only made when TableSpectreName is set.
            If ModelIsTable Then
                If MyReservoirProperties.ProductionModel.TableFromProfile.Run IsNot Nothing Then
                    Return MyReservoirProperties.ProductionModel.TableFromProfile.EntityName
                Else
                    Return "#NA"
                End If
            Else
                Return "#NA"
            End If
        End Get
        Set(value As String)
            If ModelIsTable Then
                MyReservoirProperties.ProductionModel.TableFromProfile.EntityName = value
            End If
        End Set
    End Property

    Public Property TableLookUpBy As String
        Get
            ' The getter reads ProductionModel.Table.IndexVariable, while the setter goes through
            ' TableFromProfile.SetIndexVariable. The labels are not mapped one to one: the getter
            ' shows every index other than date and produced gas as "Cumulative Oil". The setter
            ' sends every string other than an exact "Cumulative Oil" or "Date" to ftProdGas, so
            ' "Cumulative Prod Gas" is handled by the Case Else branch.
            If ModelIsTable Then
                Select Case MyReservoirProperties.ProductionModel.Table.IndexVariable
                    Case TableIndexVariables.ftOADate
                        Return "Date"
                    Case TableIndexVariables.ftProdGas
                        Return "Cumulative Prod Gas"
                    Case Else
                        Return "Cumulative Oil"
                End Select
            Else
                Return "#NA"
            End If

        End Get
        Set(value As String)

            If ModelIsTable Then
                Select Case value
                    Case "Cumulative Oil"
                        MyReservoirProperties.ProductionModel.TableFromProfile.SetIndexVariable(TableIndexVariables.ftOil)
                    Case "Date"
                        MyReservoirProperties.ProductionModel.TableFromProfile.SetIndexVariable(TableIndexVariables.ftOADate)
                    Case Else
                        MyReservoirProperties.ProductionModel.TableFromProfile.SetIndexVariable(TableIndexVariables.ftProdGas)
                End Select
            End If

        End Set
    End Property

    Public Property TableJoinOption As String
        Get
            If ModelIsTable Then
                ' Shown as the enum's description text. The setter writes only when the model is a
                ' table and TryParseEnumDescription turns the text back into a TableJoinOptions
                ' value; otherwise the current option is kept.
                Return GetEnumDescription(MyReservoirProperties.ProductionModel.TableFromProfile.JoinOption)
            Else
                Return "#NA"
            End If
        End Get
        Set(value As String)
            Dim AnalysisEndOption As TableFromDbProfile.TableJoinOptions
            If ModelIsTable AndAlso TryParseEnumDescription(value, AnalysisEndOption) Then
                MyReservoirProperties.ProductionModel.TableFromProfile.JoinOption = AnalysisEndOption
            End If
        End Set
    End Property

    Public Property TableJoinSpectreCumValue As String
        Get
            If ModelIsTable Then
                With MyReservoirProperties.ProductionModel
                    ' The units follow the table index. Produced-gas indexing uses the
                    ' gas-cumulative quantity, with factors 1.0E-9 and 1.0E-6 out and their
                    ' reciprocals 1e9 and 1e6 in. Date indexing shows "#NA", but the setter still
                    ' stores typed text through ftOther with factors of 1. Any other index is
                    ' treated as liquid cumulative, with 1.0E-6 out and 1e6 in.
                    If .Table.IndexVariable = TableIndexVariables.ftProdGas Then
                        Return ConvertFromFieldToGuiUnitsString(.TableFromProfile.JoinTableCumulative, PhysicalQuantityList.ftGasCumulative, 1.0E-9, 1.0E-6, "G12", 0)
                    ElseIf .Table.IndexVariable = TableIndexVariables.ftOADate Then
                        Return "#NA"

                    Else
                        Return ConvertFromFieldToGuiUnitsString(.TableFromProfile.JoinTableCumulative, PhysicalQuantityList.ftLiquidCumulative, 1.0E-6, 1.0E-6, "G12", 0)
                    End If
                End With
            Else
                Return "#NA"
            End If

        End Get
        Set(value As String)
            If ModelIsTable Then
                With MyReservoirProperties.ProductionModel
                    If .Table.IndexVariable = TableIndexVariables.ftProdGas Then
                        .TableFromProfile.JoinTableCumulative = ConvertFromGuiStringToFieldUnits(value, PhysicalQuantityList.ftGasCumulative, 1000000000.0, 1000000.0)
                    ElseIf .Table.IndexVariable = TableIndexVariables.ftOADate Then
                        .TableFromProfile.JoinTableCumulative = ConvertFromGuiStringToFieldUnits(value, PhysicalQuantityList.ftOther, 1.0, 1.0)
                    Else
                        .TableFromProfile.JoinTableCumulative = ConvertFromGuiStringToFieldUnits(value, PhysicalQuantityList.ftLiquidCumulative, 1000000.0, 1000000.0)
                    End If
                End With
            End If
        End Set
    End Property

    ''' <summary>
    ''' Mirrors TableJoinSpectreCumValue branch for branch but reads and writes
    ''' JoinHistoricalCumulative, so any change to the unit rules there has to be repeated here.
    ''' </summary>
    Public Property TableJoinHistoricalCumValue As String
        Get
            If ModelIsTable Then
                With MyReservoirProperties.ProductionModel
                    If .Table.IndexVariable = TableIndexVariables.ftProdGas Then
                        Return ConvertFromFieldToGuiUnitsString(.TableFromProfile.JoinHistoricalCumulative, PhysicalQuantityList.ftGasCumulative, 1.0E-9, 1.0E-6, "G12", 0)
                    ElseIf .Table.IndexVariable = TableIndexVariables.ftOADate Then
                        Return "#NA"
                    Else
                        Return ConvertFromFieldToGuiUnitsString(.TableFromProfile.JoinHistoricalCumulative, PhysicalQuantityList.ftLiquidCumulative, 1.0E-6, 1.0E-6, "G12", 0)
                    End If
                End With
            Else
                Return "#NA"
            End If
        End Get
        Set(value As String)
            If ModelIsTable Then
                With MyReservoirProperties.ProductionModel
                    If .Table.IndexVariable = TableIndexVariables.ftProdGas Then
                        .TableFromProfile.JoinHistoricalCumulative = ConvertFromGuiStringToFieldUnits(value, PhysicalQuantityList.ftGasCumulative, 1000000000.0, 1000000.0)
                    ElseIf .Table.IndexVariable = TableIndexVariables.ftOADate Then
                        .TableFromProfile.JoinHistoricalCumulative = ConvertFromGuiStringToFieldUnits(value, PhysicalQuantityList.ftOther, 1.0, 1.0)
                    Else
                        .TableFromProfile.JoinHistoricalCumulative = ConvertFromGuiStringToFieldUnits(value, PhysicalQuantityList.ftLiquidCumulative, 1000000.0, 1000000.0)
                    End If
                End With
            End If
        End Set
    End Property

    ''' <summary>
    ''' Returns #1/1/1900# when the model is not a table, because a Date cannot carry "#NA". Writes
    ''' are dropped in that case.
    ''' </summary>
    Public Property TableJoinSpectreDate As Date
        Get
            If ModelIsTable Then
                Return MyReservoirProperties.ProductionModel.TableFromProfile.JoinTableDate
            Else
                Return #1/1/1900#
            End If
        End Get
        Set(value As Date)
            If ModelIsTable Then
                MyReservoirProperties.ProductionModel.TableFromProfile.JoinTableDate = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Same fallback date and write guard as TableJoinSpectreDate, applied to JoinHistDate.
    ''' </summary>
    Public Property TableJoinHistoricalDate As Date
        Get
            If ModelIsTable Then
                Return MyReservoirProperties.ProductionModel.TableFromProfile.JoinHistDate
            Else
                Return #1/1/1900#
            End If
        End Get
        Set(value As Date)
            If ModelIsTable Then
                MyReservoirProperties.ProductionModel.TableFromProfile.JoinHistDate = value
            End If
        End Set
    End Property

    Public ReadOnly Property IsTableJoinSpectrePointReadOnly As Boolean
        Get
            ' Editable only when the join option is SpecifyPoints. The check compares the
            ' displayed description text ordinally rather than the enum value. When the model is
            ' not a table, TableJoinOption yields "#NA", the comparison fails and the point is
            ' read-only.
            If String.Equals(TableJoinOption, GetEnumDescription(TableFromDbProfile.TableJoinOptions.SpecifyPoints), StringComparison.Ordinal) Then
                Return False
            Else
                Return True
            End If
        End Get
    End Property

    Public ReadOnly Property IsTableJoinHistoricalPointReadOnly As Boolean
        Get
            If String.Equals(TableJoinOption, GetEnumDescription(TableFromDbProfile.TableJoinOptions.SpecifyPoints), StringComparison.Ordinal) Then
                ' The historical point needs both the SpecifyPoints option and historical
                ' production at run start on the reservoir. If either is missing, the point stays
                ' read-only.
                If MyReservoir.HistoricalProductionExistsAtRunStart Then
                    Return False
                Else
                    Return True
                End If
            Else
                Return True
            End If
        End Get
    End Property

    ''' <summary>
    ''' Equation of OilWaterDeclineModel.CutModel, shown by its enum description. Text that
    ''' TryParseEnumDescription cannot parse is ignored, as is any write while the model is not
    ''' Decline. The equation chosen here decides which of the parameter properties below are live.
    ''' </summary>
    Public Property DeclineEquation As String
        Get
            If ModelIsDecline Then
                Return GetEnumDescription(MyReservoirProperties.ProductionModel.OilWaterDeclineModel.CutModel.Equation)
            Else
                Return "#NA"
            End If
        End Get
        Set(value As String)
            Dim ParsedEquation As DeclineModel.DeclineEquation
            If ModelIsDecline AndAlso TryParseEnumDescription(value, ParsedEquation) Then
                MyReservoirProperties.ProductionModel.OilWaterDeclineModel.CutModel.Equation = ParsedEquation
            End If
        End Set
    End Property

    ''' <summary>
    ''' When the model is not Decline, or the equation is neither C-curve nor hyperbolic, both this
    ''' and DeclineIsHyperbolic are False. In that case a, b, c and Area all show "#NA".
    ''' </summary>
    Public ReadOnly Property DeclineIsCCurve As Boolean
        Get
            Return ModelIsDecline AndAlso MyReservoirProperties.ProductionModel.OilWaterDeclineModel.CutModel.Equation = DeclineModel.DeclineEquation.ftCcurve
        End Get
    End Property

    Public ReadOnly Property DeclineIsHyperbolic As Boolean
        Get
            Return ModelIsDecline AndAlso MyReservoirProperties.ProductionModel.OilWaterDeclineModel.CutModel.Equation = DeclineModel.DeclineEquation.ftHyperbolic
        End Get
    End Property

    Public Property DeclineTechnicalReserves As String
        Get
            If ModelIsDecline Then
                ' One GUI field is backed by two stored values: the C-curve edits MovableHCIIP and
                ' every other decline equation edits TechnicalUR. The getter divides by 1e6 and
                ' passes factors of 1.0, while the setter passes 1e6 for both factors. For
                ' example, a stored 25,000,000 reaches the converter as 25.
                If DeclineIsCCurve Then
                    Return ConvertFromFieldToGuiUnitsString(MyReservoirProperties.ProductionModel.OilWaterDeclineModel.CutModel.MovableHCIIP / 1000000.0, PhysicalQuantityList.ftLiquidCumulative, 1.0, 1.0, "G12", 0)
                Else
                    Return ConvertFromFieldToGuiUnitsString(MyReservoirProperties.ProductionModel.OilWaterDeclineModel.CutModel.TechnicalUR / 1000000.0, PhysicalQuantityList.ftLiquidCumulative, 1.0, 1.0, "G12", 0)
                End If
            Else
                Return "#NA"
            End If
        End Get
        Set(value As String)
            If ModelIsDecline Then
                If DeclineIsCCurve Then
                    MyReservoirProperties.ProductionModel.OilWaterDeclineModel.CutModel.MovableHCIIP = ConvertFromGuiStringToFieldUnits(value, PhysicalQuantityList.ftLiquidCumulative, 1000000.0, 1000000.0)
                Else
                    MyReservoirProperties.ProductionModel.OilWaterDeclineModel.CutModel.TechnicalUR = ConvertFromGuiStringToFieldUnits(value, PhysicalQuantityList.ftLiquidCumulative, 1000000.0, 1000000.0)
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' The plateau fraction is converted as a dimensionless ftOther value with factors of 1 in both
    ''' directions.
    ''' </summary>
    Public Property DeclinePlateauFraction As String
        Get
            If ModelIsDecline Then
                Return ConvertFromFieldToGuiUnitsString(MyReservoirProperties.ProductionModel.OilWaterDeclineModel.CutModel.PlateauFraction, PhysicalQuantityList.ftOther, 1.0, 1.0, "G12", 0)
            Else
                Return "#NA"
            End If
        End Get
        Set(value As String)
            If ModelIsDecline Then
                MyReservoirProperties.ProductionModel.OilWaterDeclineModel.CutModel.PlateauFraction = ConvertFromGuiStringToFieldUnits(value, PhysicalQuantityList.ftOther, 1.0, 1.0)
            End If
        End Set
    End Property

    Public Property DeclineInitialBSW As String
        Get
            If ModelIsDecline Then
                ' Stored as the hydrocarbon cut on plateau and shown as its complement. A cut of
                ' 0.8 displays as 0.2, and entering 0.3 stores 1 - 0.3 = 0.7.
                Return ConvertFromFieldToGuiUnitsString(1 - MyReservoirProperties.ProductionModel.OilWaterDeclineModel.CutModel.HydrocarbonCutOnPlateau, PhysicalQuantityList.ftOther, 1.0, 1.0, "G12", 0)
            Else
                Return "#NA"
            End If
        End Get
        Set(value As String)
            If ModelIsDecline Then
                MyReservoirProperties.ProductionModel.OilWaterDeclineModel.CutModel.HydrocarbonCutOnPlateau = 1 - ConvertFromGuiStringToFieldUnits(value, PhysicalQuantityList.ftOther, 1.0, 1.0)
            End If
        End Set
    End Property

    ''' <summary>
    ''' C-curve only; the a parameter maps to CutModel.ac.
    ''' </summary>
    Public Property DeclineParameter_a As String
        Get
            If DeclineIsCCurve Then
                Return ConvertFromFieldToGuiUnitsString(MyReservoirProperties.ProductionModel.OilWaterDeclineModel.CutModel.ac, PhysicalQuantityList.ftOther, 1.0, 1.0, "G12", 0)
            Else
                Return "#NA"
            End If
        End Get
        Set(value As String)
            If DeclineIsCCurve Then
                MyReservoirProperties.ProductionModel.OilWaterDeclineModel.CutModel.ac = ConvertFromGuiStringToFieldUnits(value, PhysicalQuantityList.ftOther, 1.0, 1.0)
            End If
        End Set
    End Property

    Public Property DeclineParameter_b As String
        Get
            ' The b field is shared by two equations: hyperbolic reads and writes bh, and C-curve
            ' reads and writes bc. The hyperbolic test runs first, but the two tests cannot both
            ' be true because they compare the same Equation value.
            If DeclineIsHyperbolic Then
                Return ConvertFromFieldToGuiUnitsString(MyReservoirProperties.ProductionModel.OilWaterDeclineModel.CutModel.bh, PhysicalQuantityList.ftOther, 1.0, 1.0, "G12", 0)
            ElseIf DeclineIsCCurve Then
                Return ConvertFromFieldToGuiUnitsString(MyReservoirProperties.ProductionModel.OilWaterDeclineModel.CutModel.bc, PhysicalQuantityList.ftOther, 1.0, 1.0, "G12", 0)
            Else
                Return "#NA"
            End If

        End Get
        Set(value As String)
            If DeclineIsHyperbolic Then
                MyReservoirProperties.ProductionModel.OilWaterDeclineModel.CutModel.bh = ConvertFromGuiStringToFieldUnits(value, PhysicalQuantityList.ftOther, 1.0, 1.0)
            ElseIf DeclineIsCCurve Then
                MyReservoirProperties.ProductionModel.OilWaterDeclineModel.CutModel.bc = ConvertFromGuiStringToFieldUnits(value, PhysicalQuantityList.ftOther, 1.0, 1.0)
            End If
        End Set
    End Property

    ''' <summary>
    ''' C-curve only; mapped to CutModel.cc.
    ''' </summary>
    Public Property DeclineParameter_c As String
        Get
            If DeclineIsCCurve Then
                Return ConvertFromFieldToGuiUnitsString(MyReservoirProperties.ProductionModel.OilWaterDeclineModel.CutModel.cc, PhysicalQuantityList.ftOther, 1.0, 1.0, "G12", 0)
            Else
                Return "#NA"
            End If
        End Get
        Set(value As String)
            If DeclineIsCCurve Then
                MyReservoirProperties.ProductionModel.OilWaterDeclineModel.CutModel.cc = ConvertFromGuiStringToFieldUnits(value, PhysicalQuantityList.ftOther, 1.0, 1.0)
            End If
        End Set
    End Property

    ''' <summary>
    ''' C-curve only; mapped to CutModel.Area and converted as a dimensionless ftOther value.
    ''' </summary>
    Public Property DeclineArea As String
        Get
            If DeclineIsCCurve Then
                Return ConvertFromFieldToGuiUnitsString(MyReservoirProperties.ProductionModel.OilWaterDeclineModel.CutModel.Area, PhysicalQuantityList.ftOther, 1.0, 1.0, "G12", 0)
            Else
                Return "#NA"
            End If
        End Get
        Set(value As String)
            If DeclineIsCCurve Then
                MyReservoirProperties.ProductionModel.OilWaterDeclineModel.CutModel.Area = ConvertFromGuiStringToFieldUnits(value, PhysicalQuantityList.ftOther, 1.0, 1.0)
            End If
        End Set
    End Property

    ''' <summary>
    ''' The getter divides by 1e6 and passes factors of 1, and the setter passes 1e6 for both
    ''' factors, the same scheme as DeclineTechnicalReserves. Writes go through UpdateMatBal, so the
    ''' whole oil-gas-water model is set up again with only STOIIP changed.
    ''' </summary>
    Public Property MatBalSTOIIP As String
        Get
            Return ConvertFromFieldToGuiUnitsString(MyReservoirProperties.MaterialBalance.STOIIP / 1000000.0, PhysicalQuantityList.ftLiquidCumulative, 1.0, 1.0, "G12", 0)
        End Get
        Set(value As String)
            UpdateMatBal(STOIIP:=ConvertFromGuiStringToFieldUnits(value, PhysicalQuantityList.ftLiquidCumulative, 1000000.0, 1000000.0))
        End Set
    End Property

    Public Property MatBalGIIP As String
        Get
            ' The effective outgoing factors are 1e-6 × 0.001 = 1e-9 and 1e-6 × 1.0 = 1e-6, the
            ' reciprocals of the setter's 1e9 and 1e6. For example, a stored 2e12 reaches the
            ' converter as 2e6, with a first factor of 0.001.
            Return ConvertFromFieldToGuiUnitsString(MyReservoirProperties.MaterialBalance.GIIP / 1000000.0, PhysicalQuantityList.ftGasCumulative, 0.001, 1.0, "G12", 0)
        End Get
        Set(value As String)
            UpdateMatBal(GIIP:=ConvertFromGuiStringToFieldUnits(value, PhysicalQuantityList.ftGasCumulative, 1000000000.0, 1000000.0))
        End Set
    End Property

    ''' <summary>
    ''' Water in place is handled the same way as MatBalSTOIIP: a liquid-cumulative value divided by
    ''' 1e6 on display.
    ''' </summary>
    Public Property MatBalWIIP As String
        Get
            Return ConvertFromFieldToGuiUnitsString(MyReservoirProperties.MaterialBalance.WIIP / 1000000.0, PhysicalQuantityList.ftLiquidCumulative, 1.0, 1.0, "G12", 0)
        End Get
        Set(value As String)
            UpdateMatBal(WIIP:=ConvertFromGuiStringToFieldUnits(value, PhysicalQuantityList.ftLiquidCumulative, 1000000.0, 1000000.0))
        End Set
    End Property

    ''' <summary>
    ''' From here the material-balance properties pass a physical quantity type with factors of 1 on
    ''' both sides, so unit handling is left to the converter for that quantity.
    ''' </summary>
    Public Property MatBalReservoirTemperature As String
        Get
            Return ConvertFromFieldToGuiUnitsString(MyReservoirProperties.MaterialBalance.ResTemp, PhysicalQuantityList.ftTemperature, 1.0, 1.0, "G12", 0)
        End Get
        Set(value As String)
            UpdateMatBal(ReservoirTemperature:=ConvertFromGuiStringToFieldUnits(value, PhysicalQuantityList.ftTemperature, 1.0, 1.0))
        End Set
    End Property

    Public Property MatBalInitialResPressure As String
        Get
            Return ConvertFromFieldToGuiUnitsString(MyReservoirProperties.MaterialBalance.InitResPress, PhysicalQuantityList.ftPressure, 1.0, 1.0, "G12", 0)
        End Get
        Set(value As String)
            UpdateMatBal(InitialReservoirPressure:=ConvertFromGuiStringToFieldUnits(value, PhysicalQuantityList.ftPressure, 1.0, 1.0))
        End Set
    End Property

    Public Property MatBalInitialOilFVF As String
        Get
            Return ConvertFromFieldToGuiUnitsString(MyReservoirProperties.MaterialBalance.OilFVF, PhysicalQuantityList.ftOther, 1.0, 1.0, "G12", 0)
        End Get
        Set(value As String)
            UpdateMatBal(InitialOilFVF:=ConvertFromGuiStringToFieldUnits(value, PhysicalQuantityList.ftOther, 1.0, 1.0))
        End Set
    End Property

    Public Property MatBalInitialSolutionGOR As String
        Get
            Return ConvertFromFieldToGuiUnitsString(MyReservoirProperties.MaterialBalance.InitialSolutionGOR, PhysicalQuantityList.ftGOR, 1.0, 1.0, "G12", 0)
        End Get
        Set(value As String)
            UpdateMatBal(InitialSolutionGOR:=ConvertFromGuiStringToFieldUnits(value, PhysicalQuantityList.ftGOR, 1.0, 1.0))
        End Set
    End Property

    ''' <summary>
    ''' Scaled by the reciprocal pair 1000 on the way out and 0.001 on the way in, on top of the
    ''' ftCGR quantity conversion.
    ''' </summary>
    Public Property MatBalInitialCGR As String
        Get
            Return ConvertFromFieldToGuiUnitsString(MyReservoirProperties.MaterialBalance.InitialCGR, PhysicalQuantityList.ftCGR, 1000.0, 1000.0, "G12", 0)
        End Get
        Set(value As String)
            UpdateMatBal(Initial_CGR:=ConvertFromGuiStringToFieldUnits(value, PhysicalQuantityList.ftCGR, 0.001, 0.001))
        End Set
    End Property

    Public Property MatBalInitialBubblePointPressure As String
        Get
            Return ConvertFromFieldToGuiUnitsString(MyReservoirProperties.MaterialBalance.BubblePointPressure, PhysicalQuantityList.ftPressure, 1.0, 1.0, "G12", 0)
        End Get
        Set(value As String)
            UpdateMatBal(InitialBubblePointPressure:=ConvertFromGuiStringToFieldUnits(value, PhysicalQuantityList.ftPressure, 1.0, 1.0))
        End Set
    End Property

    ''' <summary>
    ''' Uses the same factor pairing as ReservesPressureDependency, a literal out and ftPSItoBAR in,
    ''' but without the 1000 scaling.
    ''' </summary>
    Public Property MatBalOilCompressibilityAboveBubblePoint As String
        Get
            Return ConvertFromFieldToGuiUnitsString(MyReservoirProperties.MaterialBalance.OilCompressibilityAboveBubblePt, PhysicalQuantityList.ftOther, 14.503774389728312, 1.0, "G12", 0)
        End Get
        Set(value As String)
            UpdateMatBal(OilCompressibilityAboveBubblePoint:=ConvertFromGuiStringToFieldUnits(value, PhysicalQuantityList.ftOther, ftPSItoBAR, 1.0))
        End Set
    End Property

    ''' <summary>
    ''' Same factor pairing as MatBalOilCompressibilityAboveBubblePoint.
    ''' </summary>
    Public Property MatBalPoreCompressibility As String
        Get
            Return ConvertFromFieldToGuiUnitsString(MyReservoirProperties.MaterialBalance.PoreCompressibility, PhysicalQuantityList.ftOther, 14.503774389728312, 1.0, "G12", 0)
        End Get
        Set(value As String)
            UpdateMatBal(PoreCompressibility:=ConvertFromGuiStringToFieldUnits(value, PhysicalQuantityList.ftOther, ftPSItoBAR, 1.0))
        End Set
    End Property

    ''' <summary>
    ''' Shown only when FixedFGLR is set, otherwise blank. The setter does not check FixedFGLR and
    ''' always passes the converted value on to UpdateMatBal.
    ''' </summary>
    Public Property MatBalFGLR As String
        Get
            If MyReservoirProperties.MaterialBalance.FixedFGLR Then
                Return ConvertFromFieldToGuiUnitsString(MyReservoirProperties.MaterialBalance.EquilibriumFreeGasLiquidRatio, PhysicalQuantityList.ftGOR, 1.0, 1.0, "G12", 0)
            Else
                Return ""
            End If
        End Get
        Set(value As String)
            UpdateMatBal(EquilibriumFGLR:=ConvertFromGuiStringToFieldUnits(value, PhysicalQuantityList.ftGOR, 1.0, 1.0))
        End Set
    End Property

    ''' <summary>
    ''' NaN marks a parameter that the caller did not supply. Each NaN is replaced by the current
    ''' MatBal value, and then all twelve values go to SetupOilGasWaterModel in one call, so a
    ''' single-field edit re-runs the full setup with every other input unchanged. Passing NaN
    ''' explicitly has the same effect as omitting the argument, so NaN cannot be used to clear a
    ''' material-balance input through this method.
    ''' </summary>
    Private Sub UpdateMatBal(Optional STOIIP As Double = Double.NaN,
                             Optional GIIP As Double = Double.NaN,
                             Optional WIIP As Double = Double.NaN,
                             Optional ReservoirTemperature As Double = Double.NaN,
                             Optional InitialReservoirPressure As Double = Double.NaN,
                             Optional InitialOilFVF As Double = Double.NaN,
                             Optional InitialSolutionGOR As Double = Double.NaN,
                             Optional Initial_CGR As Double = Double.NaN,
                             Optional InitialBubblePointPressure As Double = Double.NaN,
                             Optional OilCompressibilityAboveBubblePoint As Double = Double.NaN,
                             Optional PoreCompressibility As Double = Double.NaN,
                             Optional EquilibriumFGLR As Double = Double.NaN)

        ' The MatBal instance is fetched once and used both for the defaults and for the setup
        ' call, so both act on the same object.
        Dim MatBalInstance As MatBal = MyReservoirProperties.MaterialBalance
        If Double.IsNaN(STOIIP) Then STOIIP = MatBalInstance.STOIIP
        If Double.IsNaN(GIIP) Then GIIP = MatBalInstance.GIIP
        If Double.IsNaN(WIIP) Then WIIP = MatBalInstance.WIIP
        If Double.IsNaN(ReservoirTemperature) Then ReservoirTemperature = MatBalInstance.ResTemp
        If Double.IsNaN(InitialReservoirPressure) Then InitialReservoirPressure = MatBalInstance.InitResPress
        If Double.IsNaN(InitialOilFVF) Then InitialOilFVF = MatBalInstance.OilFVF
        If Double.IsNaN(InitialSolutionGOR) Then InitialSolutionGOR = MatBalInstance.InitialSolutionGOR
        If Double.IsNaN(Initial_CGR) Then Initial_CGR = MatBalInstance.InitialCGR
        If Double.IsNaN(InitialBubblePointPressure) Then InitialBubblePointPressure = MatBalInstance.BubblePointPressure
        If Double.IsNaN(OilCompressibilityAboveBubblePoint) Then OilCompressibilityAboveBubblePoint = MatBalInstance.OilCompressibilityAboveBubblePt
        If Double.IsNaN(PoreCompressibility) Then PoreCompressibility = MatBalInstance.PoreCompressibility
        If Double.IsNaN(EquilibriumFGLR) Then EquilibriumFGLR = MatBalInstance.EquilibriumFreeGasLiquidRatio

        ' The arguments are passed by position and are all Double, so their order must match
        ' SetupOilGasWaterModel's parameter order exactly. Swapping two would still compile but
        ' would assign the wrong inputs.
        MatBalInstance.SetupOilGasWaterModel(STOIIP, GIIP, WIIP, ReservoirTemperature, InitialReservoirPressure, InitialOilFVF, InitialSolutionGOR, Initial_CGR, InitialBubblePointPressure, OilCompressibilityAboveBubblePoint, PoreCompressibility, EquilibriumFGLR)

    End Sub

    ''' <summary>
    ''' The getter passes a literal as the first ftOther factor, and the setter passes the named
    ''' constant ftSTBtoM3 in the same position. The water and water-injection values below follow
    ''' this oil pattern.
    ''' </summary>
    Public Property ObjectiveFnOilValue As String
        Get
            Return ConvertFromFieldToGuiUnitsString(MyReservoirProperties.OilValue, PhysicalQuantityList.ftOther, 6.289822438312567, 1.0, "G12", 0)
        End Get
        Set(value As String)
            MyReservoirProperties.OilValue = ConvertFromGuiStringToFieldUnits(value, PhysicalQuantityList.ftOther, ftSTBtoM3, 1.0)
        End Set
    End Property

    ''' <summary>
    ''' Same factor pairing as ObjectiveFnOilValue, applied to WaterValue.
    ''' </summary>
    Public Property ObjectiveFnWaterProductionValue As String
        Get
            Return ConvertFromFieldToGuiUnitsString(MyReservoirProperties.WaterValue, PhysicalQuantityList.ftOther, 6.289822438312567, 1.0, "G12", 0)
        End Get
        Set(value As String)
            MyReservoirProperties.WaterValue = ConvertFromGuiStringToFieldUnits(value, PhysicalQuantityList.ftOther, ftSTBtoM3, 1.0)
        End Set
    End Property

    ''' <summary>
    ''' The gas-based values pair a different literal with ftKSCFtoKM3, used in the same way as the
    ''' oil pairing. Injection gas and lift gas below follow this pattern.
    ''' </summary>
    Public Property ObjectiveFnGasProductionValue As String
        Get
            Return ConvertFromFieldToGuiUnitsString(MyReservoirProperties.GasValue, PhysicalQuantityList.ftOther, 35.314999996525, 1.0, "G12", 0)
        End Get
        Set(value As String)
            MyReservoirProperties.GasValue = ConvertFromGuiStringToFieldUnits(value, PhysicalQuantityList.ftOther, ftKSCFtoKM3, 1.0)
        End Set
    End Property

    ''' <summary>
    ''' Same factor pairing as ObjectiveFnOilValue, applied to WaterInjectionValue.
    ''' </summary>
    Public Property ObjectiveFnWaterInjectionValue As String
        Get
            Return ConvertFromFieldToGuiUnitsString(MyReservoirProperties.WaterInjectionValue, PhysicalQuantityList.ftOther, 6.289822438312567, 1.0, "G12", 0)
        End Get
        Set(value As String)
            MyReservoirProperties.WaterInjectionValue = ConvertFromGuiStringToFieldUnits(value, PhysicalQuantityList.ftOther, ftSTBtoM3, 1.0)
        End Set
    End Property

    ''' <summary>
    ''' Same factor pairing as ObjectiveFnGasProductionValue, applied to GasInjectionValue.
    ''' </summary>
    Public Property ObjectiveFnGasInjectionValue As String
        Get
            Return ConvertFromFieldToGuiUnitsString(MyReservoirProperties.GasInjectionValue, PhysicalQuantityList.ftOther, 35.314999996525, 1.0, "G12", 0)
        End Get
        Set(value As String)
            MyReservoirProperties.GasInjectionValue = ConvertFromGuiStringToFieldUnits(value, PhysicalQuantityList.ftOther, ftKSCFtoKM3, 1.0)
        End Set
    End Property

    ''' <summary>
    ''' Same factor pairing as ObjectiveFnGasProductionValue, applied to LiftGasCost.
    ''' </summary>
    Public Property ObjectiveFnLiftGasCost As String
        Get
            Return ConvertFromFieldToGuiUnitsString(MyReservoirProperties.LiftGasCost, PhysicalQuantityList.ftOther, 35.314999996525, 1.0, "G12", 0)
        End Get
        Set(value As String)
            MyReservoirProperties.LiftGasCost = ConvertFromGuiStringToFieldUnits(value, PhysicalQuantityList.ftOther, ftKSCFtoKM3, 1.0)
        End Set
    End Property

    ''' <summary>
    ''' The component getters read the composition indexer with the component and a second argument
    ''' of 0. Each setter sends only its own component to CheckAndUpdateGasComposition, which fills
    ''' in the other components from their current values and checks the total before anything is
    ''' written.
    ''' </summary>
    Public Property GasComp_C1 As String
        Get
            Return ConvertFromFieldToGuiUnitsString(MyReservoirProperties.GasComposition(GasComposition.Component.C1, 0), PhysicalQuantityList.ftOther)
        End Get
        Set(value As String)
            CheckAndUpdateGasComposition(C1:=ConvertFromGuiStringToFieldUnits(value, PhysicalQuantityList.ftOther))
        End Set
    End Property

    Public Property GasComp_C2 As String
        Get
            Return ConvertFromFieldToGuiUnitsString(MyReservoirProperties.GasComposition(GasComposition.Component.C2, 0), PhysicalQuantityList.ftOther)
        End Get
        Set(value As String)
            CheckAndUpdateGasComposition(C2:=ConvertFromGuiStringToFieldUnits(value, PhysicalQuantityList.ftOther))
        End Set
    End Property

    Public Property GasComp_C3 As String
        Get
            Return ConvertFromFieldToGuiUnitsString(MyReservoirProperties.GasComposition(GasComposition.Component.C3, 0), PhysicalQuantityList.ftOther)
        End Get
        Set(value As String)
            CheckAndUpdateGasComposition(C3:=ConvertFromGuiStringToFieldUnits(value, PhysicalQuantityList.ftOther))
        End Set
    End Property

    Public Property GasComp_C4 As String
        Get
            Return ConvertFromFieldToGuiUnitsString(MyReservoirProperties.GasComposition(GasComposition.Component.C4, 0), PhysicalQuantityList.ftOther)
        End Get
        Set(value As String)
            CheckAndUpdateGasComposition(C4:=ConvertFromGuiStringToFieldUnits(value, PhysicalQuantityList.ftOther))
        End Set
    End Property

    Public Property GasComp_C5 As String
        Get
            Return ConvertFromFieldToGuiUnitsString(MyReservoirProperties.GasComposition(GasComposition.Component.C5, 0), PhysicalQuantityList.ftOther)
        End Get
        Set(value As String)
            CheckAndUpdateGasComposition(C5:=ConvertFromGuiStringToFieldUnits(value, PhysicalQuantityList.ftOther))
        End Set
    End Property

    Public Property GasComp_C6 As String
        Get
            Return ConvertFromFieldToGuiUnitsString(MyReservoirProperties.GasComposition(GasComposition.Component.C6, 0), PhysicalQuantityList.ftOther)
        End Get
        Set(value As String)
            CheckAndUpdateGasComposition(C6:=ConvertFromGuiStringToFieldUnits(value, PhysicalQuantityList.ftOther))
        End Set
    End Property

    Public Property GasComp_C7plus As String
        Get
            Return ConvertFromFieldToGuiUnitsString(MyReservoirProperties.GasComposition(GasComposition.Component.C7plus, 0), PhysicalQuantityList.ftOther)
        End Get
        Set(value As String)
            ' The C7plus component is passed as the C7 argument.
            CheckAndUpdateGasComposition(C7:=ConvertFromGuiStringToFieldUnits(value, PhysicalQuantityList.ftOther))
        End Set
    End Property

    ''' <summary>
    ''' CO2, N2 and H2S use named properties instead of the indexer but go through the same checked
    ''' update.
    ''' </summary>
    Public Property GasComp_CO2 As String
        Get
            Return ConvertFromFieldToGuiUnitsString(MyReservoirProperties.GasComposition.CO2, PhysicalQuantityList.ftOther)
        End Get
        Set(value As String)
            CheckAndUpdateGasComposition(CO2:=ConvertFromGuiStringToFieldUnits(value, PhysicalQuantityList.ftOther))
        End Set
    End Property

    Public Property GasComp_N2 As String
        Get
            Return ConvertFromFieldToGuiUnitsString(MyReservoirProperties.GasComposition.N2, PhysicalQuantityList.ftOther)
        End Get
        Set(value As String)
            CheckAndUpdateGasComposition(N2:=ConvertFromGuiStringToFieldUnits(value, PhysicalQuantityList.ftOther))
        End Set
    End Property

    ''note that H2S units are in PPM in the GUI
    Private Const ppmFraction As Double = 1000000.0
    ''' <summary>
    ''' Stored as a mole fraction and scaled by ppmFraction in both directions. A stored 0.00005
    ''' shows as 50, and entering 50 passes 50 / 1e6 = 0.00005 to the check, so the ppm figure
    ''' itself never enters the sum.
    ''' </summary>
    Public Property GasComp_H2S As String
        Get
            Return ConvertFromFieldToGuiUnitsString(MyReservoirProperties.GasComposition.H2S * ppmFraction, PhysicalQuantityList.ftOther)
        End Get
        Set(value As String)
            CheckAndUpdateGasComposition(H2S:=ConvertFromGuiStringToFieldUnits(value, PhysicalQuantityList.ftOther) / ppmFraction)
        End Set
    End Property

    ''' <summary>
    ''' Set directly rather than through CheckAndUpdateGasComposition, so it is not part of the
    ''' component sum check.
    ''' </summary>
    Public Property GasComp_SpecificGravity As String
        Get
            Return ConvertFromFieldToGuiUnitsString(MyReservoirProperties.GasComposition.SpecificGravity, PhysicalQuantityList.ftOther)
        End Get
        Set(value As String)
            MyReservoirProperties.GasComposition.SpecificGravity = ConvertFromGuiStringToFieldUnits(value, PhysicalQuantityList.ftOther)
        End Set
    End Property

    ''' <summary>
    ''' Plain flag on the scenario properties, passed through unchanged.
    ''' </summary>
    Public Property GasComp_C1toC7FromEstimates As Boolean
        Get
            Return MyReservoirProperties.GasCompBasedOnCorrelation
        End Get
        Set(value As Boolean)
            MyReservoirProperties.GasCompBasedOnCorrelation = value
        End Set
    End Property

    ''' <summary>
    ''' Reads and writes element 0 of OilComposition, converted as an oil-density quantity.
    ''' </summary>
    Public Property OilGravityAtSurface As String
        Get
            Return ConvertFromFieldToGuiUnitsString(MyReservoirProperties.OilComposition(0), PhysicalQuantityList.ftOilDensity)
        End Get
        Set(value As String)
            MyReservoirProperties.OilComposition(0) = ConvertFromGuiStringToFieldUnits(value, PhysicalQuantityList.ftOilDensity)
        End Set
    End Property

    ''' <summary>
    ''' As in UpdateMatBal, NaN marks a component that was not supplied, and here negative inputs
    ''' are treated the same way. All ten components are resolved first and summed. They are written
    ''' only if the sum is below 2, so a rejected edit leaves the whole composition untouched.
    ''' </summary>
    Private Sub CheckAndUpdateGasComposition(Optional C1 As Double = Double.NaN,
                                             Optional C2 As Double = Double.NaN,
                                             Optional C3 As Double = Double.NaN,
                                             Optional C4 As Double = Double.NaN,
                                             Optional C5 As Double = Double.NaN,
                                             Optional C6 As Double = Double.NaN,
                                             Optional C7 As Double = Double.NaN,
                                             Optional CO2 As Double = Double.NaN,
                                             Optional N2 As Double = Double.NaN,
                                             Optional H2S As Double = Double.NaN)
        Dim GasCompInstance As GasComposition = MyReservoirProperties.GasComposition
        ' DoubleToInt64Bits gives a negative number exactly when the sign bit is set, so negative
        ' inputs and -0.0 fall back to the current value instead of being stored. For example,
        ' entering -0.1 for C1 keeps the old C1.
        If Double.IsNaN(C1) OrElse BitConverter.DoubleToInt64Bits(C1) < 0 Then C1 = GasCompInstance(GasComposition.Component.C1, 0)
        If Double.IsNaN(C2) OrElse BitConverter.DoubleToInt64Bits(C2) < 0 Then C2 = GasCompInstance(GasComposition.Component.C2, 0)
        If Double.IsNaN(C3) OrElse BitConverter.DoubleToInt64Bits(C3) < 0 Then C3 = GasCompInstance(GasComposition.Component.C3, 0)
        If Double.IsNaN(C4) OrElse BitConverter.DoubleToInt64Bits(C4) < 0 Then C4 = GasCompInstance(GasComposition.Component.C4, 0)
        If Double.IsNaN(C5) OrElse BitConverter.DoubleToInt64Bits(C5) < 0 Then C5 = GasCompInstance(GasComposition.Component.C5, 0)
        If Double.IsNaN(C6) OrElse BitConverter.DoubleToInt64Bits(C6) < 0 Then C6 = GasCompInstance(GasComposition.Component.C6, 0)
        If Double.IsNaN(C7) OrElse BitConverter.DoubleToInt64Bits(C7) < 0 Then C7 = GasCompInstance(GasComposition.Component.C7plus, 0)
        If Double.IsNaN(CO2) OrElse BitConverter.DoubleToInt64Bits(CO2) < 0 Then CO2 = GasCompInstance.CO2
        If Double.IsNaN(N2) OrElse BitConverter.DoubleToInt64Bits(N2) < 0 Then N2 = GasCompInstance.N2
        If Double.IsNaN(H2S) OrElse BitConverter.DoubleToInt64Bits(H2S) < 0 Then H2S = GasCompInstance.H2S
        ' Example: entering 85 for C1 while the other nine total 0.15 gives 85.15, which is not
        ' below 2, so the exception is thrown and nothing is written.
        If C1 + C2 + C3 + C4 + C5 + C6 + C7 + CO2 + N2 + H2S < 2 Then
            ' Each component is assigned only when its value differs from the stored one, so the
            ' setters of unchanged components are not called.
            If Not C1 = GasCompInstance(GasComposition.Component.C1, 0) Then GasCompInstance(GasComposition.Component.C1, 0) = C1
            If Not C2 = GasCompInstance(GasComposition.Component.C2, 0) Then GasCompInstance(GasComposition.Component.C2, 0) = C2
            If Not C3 = GasCompInstance(GasComposition.Component.C3, 0) Then GasCompInstance(GasComposition.Component.C3, 0) = C3
            If Not C4 = GasCompInstance(GasComposition.Component.C4, 0) Then GasCompInstance(GasComposition.Component.C4, 0) = C4
            If Not C5 = GasCompInstance(GasComposition.Component.C5, 0) Then GasCompInstance(GasComposition.Component.C5, 0) = C5
            If Not C6 = GasCompInstance(GasComposition.Component.C6, 0) Then GasCompInstance(GasComposition.Component.C6, 0) = C6
            If Not C7 = GasCompInstance(GasComposition.Component.C7plus, 0) Then GasCompInstance(GasComposition.Component.C7plus, 0) = C7
            If Not CO2 = GasCompInstance.CO2 Then GasCompInstance.CO2 = CO2
            If Not N2 = GasCompInstance.N2 Then GasCompInstance.N2 = N2
            If Not H2S = GasCompInstance.H2S Then GasCompInstance.H2S = H2S
        Else
            ' The exception propagates out through the property setter that called this method. No
            ' assignment has run at this point, so the stored composition is unchanged.
            Throw New FUTUREInvalidDataException("Gas composition cannot add up to more than 1.0. Values should be given in mole fractions, not percentages.")
        End If
    End Sub

End Class
