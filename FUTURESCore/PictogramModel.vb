' Holds the display settings of one diagram pictogram owned by a node or another diagram entity.
' These settings are shape, colours, size, font, text position, rotation, position, parent
' container and, for nodes only, parent/step-parent line styling and GUI visibility. Unset styling
' is stored as Nothing and resolved to DiagramUtilities defaults by the GetEffective… functions.
' Every setter skips unchanged values and raises both PictogramPropertyChanged and
' INotifyPropertyChanged.PropertyChanged with the same name. Persistence goes in two steps:
' AddPictogramPropertiesToSQLInsertion declares the columns, then
' WritePictogramPropertiesToSqlInsertion fills them. ReadPictogramPropertiesFromRecordSet loads
' them back through the normalising setters, and for a node it expects the parent node's model to
' be loaded first.
Imports System.ComponentModel
Imports System.Drawing
Imports System.Drawing.Text
Imports System.Runtime.CompilerServices

Public Class PictogramModel
    Implements INotifyPropertyChanged

    Public Delegate Sub PictogramPropertyChangedEventHandler(ByVal propertyName As String)
    ''' <summary>
    ''' Raised with the changed property's name, alongside PropertyChanged, from
    ''' NotifyPropertyChanged.
    ''' </summary>
    Public Event PictogramPropertyChanged As PictogramPropertyChangedEventHandler

    Public Delegate Sub ParentContainerFromNameNeededEventHandler(ByVal newContainerName As String)
    ''' <summary>
    ''' Raised at the end of loading with the stored container name, which may be empty; this model
    ''' never resolves the name itself, so the handler has to supply the container.
    ''' </summary>
    Public Event ParentContainerFromNameNeeded As ParentContainerFromNameNeededEventHandler

    Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

    Private m_ShapeID As String = String.Empty
    Private m_FillColor As Color?
    Private m_Size As Double?
    Private m_FontColor As Color?
    Private m_textFont As System.Drawing.Font
    Private m_textPosition As TextPositions = TextPositions.Unassigned
    Private m_ParentLineColour As Color?
    Private m_ParentLineWidth As Double?
    Private m_StepParentLineColour As Color?
    Private m_StepParentLineWidth As Double?
    Private m_PictureBoxLeft As Single
    Private m_PictureBoxTop As Single
    Private m_ParentContainer As MapContainerLabel

    Private ReadOnly m_OwningEntity As IEntityWithPrimaryDiagram
    ''' <summary>
    ''' Fixed at construction; all node-only members (parent/step-parent line settings, visibility)
    ''' test this flag rather than the owner's type.
    ''' </summary>
    Private ReadOnly m_OwnerIsNode As Boolean
    Private m_RotationAngle As Single = 0
    ''' <summary>
    ''' Node setting read from the record set: when False, children whose visibility is FromParent
    ''' are hidden.
    ''' </summary>
    Private m_LowerNodesAreVisibleInGui As Boolean = True

    Private Enum VisibilityOptions
        FromParent
        VisibleAlways
        HiddenAlways
    End Enum
    ''' <summary>
    ''' Per-node visibility mode read from the "Visibility" column; only GetNodeVisibilityInGUI
    ''' consults it.
    ''' </summary>
    Private m_Visibility As VisibilityOptions = VisibilityOptions.FromParent
    Private m_VisibleInGUI As Boolean = True
    ''' <summary>
    ''' True when the node is hidden because its parent hides its lower nodes or the parent is
    ''' itself hidden for that reason; children read this flag to pass the hiding down the tree.
    ''' </summary>
    Private m_IsHiddenBecauseAncestorHidesDescendants As Boolean = False

    Sub New(owningEntity As IEntityWithPrimaryDiagram)
        Me.m_OwningEntity = owningEntity
        ' The test compares exact types, so an owner whose runtime type is a subclass of Node, not
        ' Node itself, is treated as a non-node.
        If Me.m_OwningEntity.GetType Is GetType(Node) Then
            Me.m_OwnerIsNode = True
        Else
            Me.m_OwnerIsNode = False
        End If
    End Sub

#Region "NotifyOfPropertyChanging / NotifyOfPropertyChanged"
    ''' <summary>
    ''' CallerMemberName fills in the calling property's name when no name is passed, so a call from
    ''' the FillColor setter raises "FillColor" on both events.
    ''' </summary>
    Private Sub NotifyPropertyChanged(<CallerMemberName()> Optional propertyName As String = "")
        RaiseEvent PictogramPropertyChanged(propertyName)
        RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
    End Sub
#End Region


    Public ReadOnly Property OwnerIsNode As Boolean
        Get
            Return Me.m_OwnerIsNode
        End Get
    End Property
    Public ReadOnly Property OwningNode As Node
        Get
            If Me.OwnerIsNode Then
                Return DirectCast(Me.m_OwningEntity, Node)
            Else
                Return Nothing
            End If
        End Get
    End Property
    Public Property PictureBoxLeft As Single
        Get
            Return Me.m_PictureBoxLeft
        End Get
        Set(value As Single)
            ' Both coordinate setters go through UpdateCoordinates, so observers see a single
            ' "Coordinates" notification rather than the individual property name.
            Me.UpdateCoordinates(value, Me.PictureBoxTop, True)
        End Set
    End Property
    Public Property PictureBoxTop As Single
        Get
            Return Me.m_PictureBoxTop
        End Get
        Set(value As Single)
            Me.UpdateCoordinates(Me.PictureBoxLeft, value, True)
        End Set
    End Property
    Public ReadOnly Property ParentContainer As MapContainerLabel
        Get
            Return Me.m_ParentContainer
        End Get
    End Property
    Public ReadOnly Property ParentContainerName As String
        Get
            If Me.ParentContainer Is Nothing Then
                Return String.Empty
            Else
                Return Me.ParentContainer.Name
            End If
        End Get
    End Property
    ''' <summary>
    ''' Stores whichever coordinates differ even when RaiseNotifications is False; one "Coordinates"
    ''' notification covers a change to either or both values, and none is raised if neither
    ''' changed.
    ''' </summary>
    Public Sub UpdateCoordinates(boxLeft As Single, boxTop As Single, RaiseNotifications As Boolean)

        Dim IsChangeNeeded As Boolean = False

        If Me.m_PictureBoxLeft <> boxLeft Then
            Me.m_PictureBoxLeft = boxLeft
            IsChangeNeeded = True
        End If

        If Me.m_PictureBoxTop <> boxTop Then
            Me.m_PictureBoxTop = boxTop
            IsChangeNeeded = True
        End If

        If RaiseNotifications Then
            If IsChangeNeeded Then Me.NotifyPropertyChanged("Coordinates")
        End If

    End Sub

    Public Sub UpdateParentContainer(newContainer As MapContainerLabel, RaiseNotifications As Boolean)
        ' Unlike the other setters there is no equality check, so passing the current container
        ' still notifies when RaiseNotifications is True.
        Me.m_ParentContainer = newContainer
        If RaiseNotifications Then Me.NotifyPropertyChanged("ParentContainer")
    End Sub

    Public Property ShapeID As String
        Get
            Return Me.m_ShapeID
        End Get
        Set(value As String)
            ' VB string comparison treats Nothing and "" as equal, so setting Nothing over an
            ' empty ID is not a change.
            If Me.m_ShapeID <> value Then
                If String.IsNullOrWhiteSpace(value) Then
                    Me.m_ShapeID = String.Empty
                Else
                    ' An ID rejected by IsShapeIDValid leaves the stored ID as it was, yet the
                    ' notification below is still raised.
                    If DiagramUtilities.IsShapeIDValid(value) Then Me.m_ShapeID = value
                End If
                Me.NotifyPropertyChanged()
            End If
        End Set
    End Property
    Public Property FillColor As Color?
        Get
            Return Me.m_FillColor
        End Get
        Set(value As Color?)
            ' Color.Empty is normalised to Nothing so that "no colour" has one representation,
            ' meaning GetEffectiveFillColor falls back to the default.
            If Color.Empty.Equals(value) Then value = Nothing
            If Not Me.m_FillColor.Equals(value) Then
                Me.m_FillColor = value
                Me.NotifyPropertyChanged()
            End If
        End Set
    End Property
    Public Property PictogramSize As Double?
        Get
            Return Me.m_Size
        End Get
        Set(value As Double?)
            ' Any value not greater than zero becomes Nothing, including 0, negatives and NaN: -3
            ' or Double.NaN both end up unset and GetEffectiveSize returns the default. A Nothing
            ' input leaves the comparison Nothing and stays unset.
            If Not value > 0 Then value = Nothing
            If Not Me.m_Size.Equals(value) Then
                Me.m_Size = value
                Me.NotifyPropertyChanged()
            End If
        End Set
    End Property
    Public Property textColor As Color?
        Get
            Return Me.m_FontColor
        End Get
        Set(value As Color?)
            If value.Equals(Color.Empty) Then value = Nothing
            If Not Me.m_FontColor.Equals(value) Then
                Me.m_FontColor = value
                Me.NotifyPropertyChanged()
            End If
        End Set
    End Property
    ''' <summary>
    ''' Note that a font is not entirely immutable, so even if we return a copy, the other code might modify the font contained in this model
    ''' </summary>
    Public Property textFont As System.Drawing.Font
        Get
            Return Me.m_textFont
        End Get
        Set(value As System.Drawing.Font)
            ' Clearing only notifies when a font was actually set; a new font replaces the old one
            ' only if Font.Equals reports a difference.
            If value Is Nothing Then
                If Not Me.m_textFont Is Nothing Then
                    Me.m_textFont = Nothing
                    Me.NotifyPropertyChanged()
                End If
            Else
                If Not value.Equals(Me.m_textFont) Then
                    Me.m_textFont = value
                    Me.NotifyPropertyChanged()
                End If
            End If
        End Set
    End Property
    Public Property textPosition As TextPositions
        Get
            Return Me.m_textPosition
        End Get
        Set(value As TextPositions)
            If Not Me.m_textPosition = value Then
                Me.m_textPosition = value
                Me.NotifyPropertyChanged()
            End If
        End Set
    End Property

    ''' <summary>This property is only meaningful for pictogram models owned by nodes</summary>
    Public Property ParentLineColour As Color?
        Get
            ' For non-node owners the getter always returns Nothing and the setter ignores the
            ' value, so the stored field never changes for them; the same holds for the three line
            ' properties below.
            If Me.m_OwnerIsNode Then
                Return Me.m_ParentLineColour
            Else
                Return Nothing
            End If
        End Get
        Set(value As Color?)
            If Me.m_OwnerIsNode Then
                If value.Equals(Color.Empty) Then value = Nothing
                If Not Me.m_ParentLineColour.Equals(value) Then
                    Me.m_ParentLineColour = value
                    Me.NotifyPropertyChanged()
                End If
            End If
        End Set
    End Property
    ''' <summary>This property is only meaningful for pictogram models owned by nodes</summary>
    Public Property ParentLineWidth As Double?
        Get
            If Me.m_OwnerIsNode Then
                Return Me.m_ParentLineWidth
            Else
                Return Nothing
            End If
        End Get
        Set(value As Double?)
            If Me.m_OwnerIsNode Then
                ' Same positivity rule as PictogramSize: 0, negative or NaN widths are stored as
                ' unset.
                If Not value > 0 Then value = Nothing
                If Not Me.m_ParentLineWidth.Equals(value) Then
                    Me.m_ParentLineWidth = value
                    Me.NotifyPropertyChanged()
                End If
            End If
        End Set
    End Property

    ''' <summary>This property is only meaningful for pictogram models owned by nodes</summary>
    Public Property StepParentLineColour As Color?
        Get
            If Me.m_OwnerIsNode Then
                Return Me.m_StepParentLineColour
            Else
                Return Nothing
            End If
        End Get
        Set(value As Color?)
            If Me.m_OwnerIsNode Then
                If value.Equals(Color.Empty) Then value = Nothing
                If Not Me.m_StepParentLineColour.Equals(value) Then
                    Me.m_StepParentLineColour = value
                    Me.NotifyPropertyChanged()
                End If
            End If
        End Set
    End Property
    ''' <summary>This property is only meaningful for pictogram models owned by nodes</summary>
    Public Property StepParentLineWidth As Double?
        Get
            If Me.m_OwnerIsNode Then
                Return Me.m_StepParentLineWidth
            Else
                Return Nothing
            End If
        End Get
        Set(value As Double?)
            If Me.m_OwnerIsNode Then
                If Not value > 0 Then value = Nothing
                If Not Me.m_StepParentLineWidth.Equals(value) Then
                    Me.m_StepParentLineWidth = value
                    Me.NotifyPropertyChanged()
                End If
            End If
        End Set
    End Property

    Public Function GetEffectiveShape() As MindFusion.Diagramming.Shape
        If Not String.IsNullOrWhiteSpace(Me.ShapeID) Then
            ' ShapeID can be Nothing after Delete; IsNullOrWhiteSpace covers that as well as the
            ' empty string.
            Return MindFusion.Diagramming.Shape.FromId(Me.ShapeID)
        Else
            Return DiagramUtilities.DefaultShape
        End If
    End Function
    Public Function GetEffectiveFillColor() As Color
        If Me.FillColor.HasValue Then
            Return Me.FillColor.Value
        Else
            Return DiagramUtilities.DefaultFillColor
        End If
    End Function
    Public Function GetEffectiveSize() As Double
        If Me.PictogramSize.HasValue Then
            Return Me.PictogramSize.Value
        Else
            Return DiagramUtilities.DefaultSize
        End If
    End Function
    Public Function GetEffectiveTextColor() As Color
        If Me.textColor.HasValue Then
            Return Me.textColor.Value
        Else
            Return DiagramUtilities.DefaultTextColor
        End If
    End Function
    Public Function GetEffectiveTextFont() As System.Drawing.Font
        If Not (Me.textFont Is Nothing) Then
            Return Me.textFont
        Else
            Return DiagramUtilities.DefaultTextFont
        End If
    End Function
    Public Function GetEffectiveTextPosition() As TextPositions
        ' A text position whose numeric value is zero counts as unset and yields the default
        ' position.
        If Me.textPosition <> 0 Then
            Return Me.textPosition
        Else
            Return DiagramUtilities.DefaultTextPosition
        End If
    End Function
    Public Function GetParentLineColorOrDefault() As Color
        If Me.ParentLineColour.HasValue Then
            Return Me.ParentLineColour.Value
        Else
            ' Parent and step-parent lines share DefaultProductionLineColor as their fallback
            ' colour, while their widths have separate defaults.
            Return DiagramUtilities.DefaultProductionLineColor
        End If
    End Function
    Public Function GetEffectiveParentLineWeight() As Single
        If Me.ParentLineWidth.HasValue = True Then
            Return CSng(Me.ParentLineWidth.Value)
        Else
            Return CSng(DiagramUtilities.DefaultParentLineWeight)
        End If
    End Function
    Public Function GetStepParentLineColorOrDefault() As Color
        If Me.StepParentLineColour.HasValue Then
            Return Me.StepParentLineColour.Value
        Else
            Return DiagramUtilities.DefaultProductionLineColor
        End If
    End Function
    Public Function GetEffectiveStepParentLineWeight() As Single
        If Me.StepParentLineWidth.HasValue = True Then
            Return CSng(Me.StepParentLineWidth.Value)
        Else
            Return CSng(DiagramUtilities.DefaultStepParentLineWeight)
        End If
    End Function

    Public Property RotationAngle As Single
        Get
            Return Me.m_RotationAngle
        End Get
        Set(value As Single)
            If Me.m_RotationAngle <> value Then
                Me.m_RotationAngle = value
                Me.NotifyPropertyChanged("RotationAngle")
            End If
        End Set
    End Property
    ''' <summary>
    ''' Writes the fields directly, so no change notifications are raised. Text position, rotation,
    ''' coordinates, container and visibility state are left as they were.
    ''' </summary>
    Public Sub Delete()
        Me.m_ShapeID = Nothing
        Me.m_FillColor = Nothing
        Me.m_Size = Nothing
        Me.m_FontColor = Nothing
        Me.m_textFont = Nothing
        Me.m_ParentLineColour = Nothing
        Me.m_ParentLineWidth = Nothing
        Me.m_StepParentLineColour = Nothing
        Me.m_StepParentLineWidth = Nothing
    End Sub
    ''' <summary>
    ''' Copies through the target's setters, so values are normalised again and the target raises
    ''' its own notifications. Line settings only carry over when both owners are nodes, because the
    ''' source getters return Nothing for non-nodes and the target setters ignore values for
    ''' non-nodes. The same Font instance is assigned, not a copy. Coordinates, container and
    ''' visibility are not copied.
    ''' </summary>
    Public Sub CopySettingsTo(ByVal AnotherPictogramModel As PictogramModel)
        AnotherPictogramModel.ShapeID = Me.ShapeID
        AnotherPictogramModel.FillColor = Me.FillColor
        AnotherPictogramModel.PictogramSize = Me.PictogramSize
        AnotherPictogramModel.textColor = Me.textColor
        AnotherPictogramModel.textFont = Me.textFont
        AnotherPictogramModel.textPosition = Me.textPosition
        AnotherPictogramModel.ParentLineColour = Me.ParentLineColour
        AnotherPictogramModel.ParentLineWidth = Me.ParentLineWidth
        AnotherPictogramModel.StepParentLineColour = Me.StepParentLineColour
        AnotherPictogramModel.StepParentLineWidth = Me.StepParentLineWidth
        AnotherPictogramModel.RotationAngle = Me.RotationAngle
    End Sub

    Public ReadOnly Property LowerNodesAreVisibleInGui As Boolean
        Get
            Return Me.m_LowerNodesAreVisibleInGui
        End Get
    End Property

    Public ReadOnly Property VisibleInGUI As Boolean
        Get
            Return Me.m_VisibleInGUI
        End Get
    End Property

    Friend ReadOnly Property IsHiddenBecauseAncestorHidesDescendants As Boolean
        Get
            Return Me.m_IsHiddenBecauseAncestorHidesDescendants
        End Get
    End Property

    ''' <summary>
    ''' Only valid for node owners; a non-head node must have a ParentNode whose PictogramProps have
    ''' already been evaluated, because the non-short-circuit And reads the parent's flags whenever
    ''' the head-node and VisibleAlways tests fail. A FromParent child of a parent with
    ''' LowerNodesAreVisibleInGui False is hidden with the flag set, and its FromParent children
    ''' inherit the hiding through that flag. A VisibleAlways node anywhere below is shown and
    ''' clears the flag.
    ''' </summary>
    Private Function GetNodeVisibilityInGUI() As Boolean
        If Me.OwningNode.IsHeadNode OrElse
            Me.m_Visibility = VisibilityOptions.VisibleAlways OrElse
            ((Me.m_Visibility = VisibilityOptions.FromParent) And
            Me.OwningNode.ParentNode.PictogramProps.LowerNodesAreVisibleInGui And
            (Not Me.OwningNode.ParentNode.PictogramProps.IsHiddenBecauseAncestorHidesDescendants)) Then
            Me.m_VisibleInGUI = True
            Me.m_IsHiddenBecauseAncestorHidesDescendants = False
        Else
            ' A HiddenAlways node under a visible, non-hiding parent lands here with the ancestor
            ' flag False, so its own children are not treated as hidden by an ancestor.
            Me.m_VisibleInGUI = False
            'We should call it an explicitly hidden node if 
            ' (A) its parent node hides its lower nodes, or
            ' (B) its parent node is itself hidden because one-or-more of its ancestor nodes hides its descendants
            If (Not Me.OwningNode.ParentNode.PictogramProps.LowerNodesAreVisibleInGui) Or Me.OwningNode.ParentNode.PictogramProps.IsHiddenBecauseAncestorHidesDescendants Then
                Me.m_IsHiddenBecauseAncestorHidesDescendants = True
            Else
                Me.m_IsHiddenBecauseAncestorHidesDescendants = False
            End If
        End If
        Return Me.m_VisibleInGUI
    End Function

    Friend Sub ReadPictogramPropertiesFromRecordSet(ByVal RS As FutureRecordSet)

        Dim TextFontName As String
        Dim VisibilityText As String

        Dim ParentContainerName As String

        If Me.OwnerIsNode Then
            ' WritePictogramPropertiesToSqlInsertion always stores SkipVisibilityCheck = True for
            ' nodes, so records saved through it take this branch. Only coordinates are read
            ' there, and the visibility fields keep their current values.
            If Utilities.RemoveDBNullsFromBoolean(RS.Fields("SkipVisibilityCheck").Value, False) Then
                Me.UpdateCoordinates(Utilities.RemoveDBNullsFromInteger(RS.Fields("PictureBoxLeft").Value, 0), Utilities.RemoveDBNullsFromInteger(RS.Fields("PictureBoxTop").Value, 0), True)
            Else
                Me.m_LowerNodesAreVisibleInGui = Utilities.RemoveDBNullsFromBoolean(RS.Fields("LowerNodesAreVisibleInGui").Value, True)
                Dim DefaultVisibility As VisibilityOptions = VisibilityOptions.FromParent
                ' The older VisibleAlways boolean column only chooses the fallback mode for when
                ' the Visibility column is null; an unrecognised Visibility text makes Enum.Parse
                ' throw.
                If Utilities.RemoveDBNullsFromBoolean(RS.Fields("VisibleAlways").Value, False) Then DefaultVisibility = VisibilityOptions.VisibleAlways
                VisibilityText = Utilities.RemoveDBNullsFromString(RS.Fields("Visibility").Value, DefaultVisibility.ToString())
                Me.m_Visibility = CType([Enum].Parse(GetType(VisibilityOptions), VisibilityText), VisibilityOptions)
                If Me.GetNodeVisibilityInGUI() Then
                    Me.UpdateCoordinates(Utilities.RemoveDBNullsFromInteger(RS.Fields("PictureBoxLeft").Value, 0), Utilities.RemoveDBNullsFromInteger(RS.Fields("PictureBoxTop").Value, 0), True)
                Else
                    ' A hidden node is placed at its parent's coordinates instead of its stored
                    ' ones.
                    Me.UpdateCoordinates(Me.OwningNode.ParentNode.LeftCoordinate, Me.OwningNode.ParentNode.TopCoordinate, True)
                End If
            End If
        Else
            ' Coordinates are read as integers, so only whole-number positions are restored.
            Me.UpdateCoordinates(Utilities.RemoveDBNullsFromInteger(RS.Fields("PictureBoxLeft").Value, 0), Utilities.RemoveDBNullsFromInteger(RS.Fields("PictureBoxTop").Value, 0), True)
        End If
        Me.ShapeID = Utilities.RemoveDBNullsFromString(RS.Fields("ShapeID").Value, String.Empty)
        ' Each styling value goes through its property setter, so the Color.Empty and NaN
        ' fallbacks here are turned into Nothing, meaning "use the default".
        Me.FillColor = Utilities.RemoveDBNullsFromHTMLColorString(RS.Fields("FillColor").Value, Color.Empty)
        Me.PictogramSize = Utilities.RemoveDBNulls(RS.Fields("PictogramSize").Value, Double.NaN)
        Me.RotationAngle = CSng(Utilities.RemoveDBNulls(RS.Fields("RotationAngle").Value, 0.0))
        TextFontName = Utilities.RemoveDBNullsFromString(RS.Fields("TextFontFamilyName").Value, String.Empty)
        Dim TextFontSize As Single
        Dim TextFontBold As Boolean
        Dim TextFontItalic As Boolean
        Dim TextFontStyle As FontStyle
        If Not String.IsNullOrWhiteSpace(TextFontName) Then
            TextFontSize = CSng(Utilities.RemoveDBNulls(RS.Fields("TextFontSizeInPoint").Value, 8.0))
            ' A missing or non-positive size falls back to 8 points; bold and italic flags are
            ' OR-ed into the style, e.g. both True gives FontStyle.Bold Or FontStyle.Italic.
            If TextFontSize <= 0 Then TextFontSize = 8
            TextFontBold = Utilities.RemoveDBNullsFromBoolean(RS.Fields("TextIsBold").Value, False)
            TextFontItalic = Utilities.RemoveDBNullsFromBoolean(RS.Fields("TextIsItalic").Value, False)
            TextFontStyle = CType(0, FontStyle)
            If TextFontBold = True Then TextFontStyle = TextFontStyle Or FontStyle.Bold
            If TextFontItalic = True Then TextFontStyle = TextFontStyle Or FontStyle.Italic

            Me.textFont = New System.Drawing.Font(TextFontName, TextFontSize, TextFontStyle)

        Else
            Me.textFont = Nothing
        End If
        Me.textColor = Utilities.RemoveDBNullsFromHTMLColorString(RS.Fields("TextColorName").Value, Color.Empty)

        ' The property is passed ByRef, so VB writes the parsed value back through the setter.
        ' This parse is case-sensitive, unlike TextPositionAsString, and a failed parse resets the
        ' position to Unassigned.
        If Not [Enum].TryParse(Of TextPositions)(Utilities.RemoveDBNullsFromString(RS.Fields("TextPosition").Value, ""), Me.textPosition) Then
            Me.textPosition = TextPositions.Unassigned
        End If
        ' Line settings are only read for nodes, matching the node-only columns declared in
        ' AddPictogramPropertiesToSQLInsertion.
        If Me.OwnerIsNode Then
            Me.ParentLineColour = Utilities.RemoveDBNullsFromHTMLColorString(RS.Fields("ParentLineColour").Value, Color.Empty)
            Me.ParentLineWidth = Utilities.RemoveDBNulls(RS.Fields("ParentLineWidth").Value, Double.NaN)
            Me.StepParentLineColour = Utilities.RemoveDBNullsFromHTMLColorString(RS.Fields("StepParentLineColour").Value, Color.Empty)
            Me.StepParentLineWidth = Utilities.RemoveDBNulls(RS.Fields("StepParentLineWidth").Value, Double.NaN)
        End If
        ParentContainerName = Utilities.RemoveDBNullsFromString(RS.Fields("ParentContainer").Value, "")
        RaiseEvent ParentContainerFromNameNeeded(ParentContainerName)
    End Sub
    ''' <summary>
    ''' Declares the columns with Nothing values and their storage types; it must run before
    ''' WritePictogramPropertiesToSqlInsertion, which only changes values of these column names.
    ''' IsForNode must match the owner kind, or the node-only ChangeValue calls will refer to
    ''' undeclared columns.
    ''' </summary>
    Friend Shared Sub AddPictogramPropertiesToSQLInsertion(ByRef SQLInsertStringToUse As SqlInsertion, ByVal IsForNode As Boolean)
        With SQLInsertStringToUse
            .AddField("PictureBoxTop", Nothing, FutureDataType.ftInteger)
            .AddField("PictureBoxLeft", Nothing, FutureDataType.ftInteger)
            .AddField("ShapeID", Nothing, FutureDataType.ftString)
            .AddField("FillColor", Nothing, FutureDataType.ftString)
            .AddField("PictogramSize", Nothing, FutureDataType.ftDouble)
            .AddField("RotationAngle", Nothing, FutureDataType.ftDouble)
            .AddField("TextFontFamilyName", Nothing, FutureDataType.ftString)
            .AddField("TextFontSizeInPoint", Nothing, FutureDataType.ftDouble)
            .AddField("TextIsBold", Nothing, FutureDataType.ftBoolean)
            .AddField("TextIsItalic", Nothing, FutureDataType.ftBoolean)
            .AddField("TextColorName", Nothing, FutureDataType.ftString)
            .AddField("TextPosition", Nothing, FutureDataType.ftString)
            If IsForNode Then
                .AddField("SkipVisibilityCheck", Nothing, FutureDataType.ftBoolean)
                .AddField("ParentLineColour", Nothing, FutureDataType.ftString)
                .AddField("ParentLineWidth", Nothing, FutureDataType.ftInteger)
                .AddField("StepParentLineColour", Nothing, FutureDataType.ftString)
                .AddField("StepParentLineWidth", Nothing, FutureDataType.ftInteger)
            End If
            .AddField("ParentContainer", Nothing, FutureDataType.ftString)
        End With

    End Sub
    Friend Sub WritePictogramPropertiesToSqlInsertion(ByRef SQLInsertStringToUse As SqlInsertion)
        With SQLInsertStringToUse
            If Me.OwnerIsNode Then
                ' Marks the record so that reading it back takes the SkipVisibilityCheck branch
                ' and restores the stored coordinates directly.
                .ChangeValue("SkipVisibilityCheck", True)
            End If
            .ChangeValue("PictureBoxTop", Me.PictureBoxTop)
            .ChangeValue("PictureBoxLeft", Me.PictureBoxLeft)
            .ChangeValue("ShapeID", Me.ShapeID)
            ' An unset fill colour is written as the HTML form of an empty Color rather than as a
            ' null, whereas an unset text colour below is written as Nothing.
            .ChangeValue("FillColor", ColorTranslator.ToHtml(Me.FillColor.GetValueOrDefault))
            ' An unset size is written as 0, which the PictogramSize setter turns back into
            ' Nothing on reading; the same round trip applies to the line widths.
            .ChangeValue("PictogramSize", Me.PictogramSize.GetValueOrDefault)
            .ChangeValue("RotationAngle", Me.RotationAngle)

            If Me.textFont IsNot Nothing Then
                .ChangeValue("TextFontFamilyName", Me.textFont.FontFamily.Name)
                .ChangeValue("TextFontSizeInPoint", Me.textFont.SizeInPoints)
                .ChangeValue("TextIsBold", Me.textFont.Bold)
                .ChangeValue("TextIsItalic", Me.textFont.Italic)
            Else
                .ChangeValue("TextFontFamilyName", Nothing)
                .ChangeValue("TextFontSizeInPoint", Nothing)
                .ChangeValue("TextIsBold", Nothing)
                .ChangeValue("TextIsItalic", Nothing)
            End If
            If Me.textColor.HasValue Then
                .ChangeValue("TextColorName", ColorTranslator.ToHtml(Me.textColor.GetValueOrDefault))
            Else
                .ChangeValue("TextColorName", Nothing)
            End If

            ' Stored by enum name so that the Enum.TryParse in
            ' ReadPictogramPropertiesFromRecordSet can restore it.
            .ChangeValue("TextPosition", Me.textPosition.ToString())

            If Me.m_OwnerIsNode Then
                .ChangeValue("ParentLineColour", ColorTranslator.ToHtml(Me.ParentLineColour.GetValueOrDefault))
                .ChangeValue("ParentLineWidth", Me.ParentLineWidth.GetValueOrDefault)
                .ChangeValue("StepParentLineColour", ColorTranslator.ToHtml(Me.StepParentLineColour.GetValueOrDefault))
                .ChangeValue("StepParentLineWidth", Me.StepParentLineWidth.GetValueOrDefault)
            End If

            ' Only the container's name is persisted; loading hands it back through
            ' ParentContainerFromNameNeeded.
            .ChangeValue("ParentContainer", Me.ParentContainerName)

        End With

    End Sub

    ''' <summary>
    ''' String front end for binding; the getter shows the HTML form of an empty Color when unset.
    ''' </summary>
    Public Property FillColorName As String
        Get
            Return ColorTranslator.ToHtml(Me.FillColor.GetValueOrDefault)
        End Get
        Set(value As String)
            Me.FillColor = ColorUtilities.TryGetColor(value)
            ' The FillColor setter has already notified "FillColor" if the colour changed; this
            ' adds an unconditional "FillColorName" notification.
            Me.NotifyPropertyChanged()
        End Set
    End Property
    Public Property PictogramSizeAsString As String
        Get
            If Me.PictogramSize.HasValue Then
                Return Me.PictogramSize.Value.ToString
            Else
                Return String.Empty
            End If
        End Get
        Set(value As String)
            Dim NewPictogramSize As Double
            ' Double.TryParse uses the current culture; text that fails to parse clears the size,
            ' and a parsed non-positive value is also cleared by the PictogramSize setter.
            If Double.TryParse(value, NewPictogramSize) Then
                Me.PictogramSize = NewPictogramSize
            Else
                Me.PictogramSize = Nothing
            End If
            Me.NotifyPropertyChanged()
        End Set
    End Property
    Public Property TextColorName As String
        Get
            Return ColorTranslator.ToHtml(Me.textColor.GetValueOrDefault)
        End Get
        Set(value As String)
            Me.textColor = ColorUtilities.TryGetColor(value)
            Me.NotifyPropertyChanged()
        End Set
    End Property

    ''' <summary>
    ''' Uses System.Drawing.FontConverter
    ''' </summary>
    Public Property TextFontDescription As String
        Get
            ' FontConverter's invariant form gives a culture-independent text for the font, and
            ' the setter parses the same form back.
            Dim fontConverter As New FontConverter
            Return fontConverter.ConvertToInvariantString(Me.textFont)
        End Get
        Set(value As String)
            Dim fontConverter As New FontConverter
            Me.textFont = DirectCast(fontConverter.ConvertFromInvariantString(value), System.Drawing.Font)
            Me.NotifyPropertyChanged()
        End Set
    End Property

    Public Property TextPositionAsString As String
        Get
            If Me.textPosition = 0 Then
                Return String.Empty
            Else
                Return Me.textPosition.ToString
            End If
        End Get
        Set(value As String)
            Dim NewTextPosition As TextPositions
            ' Case-insensitive, so "left" and "Left" both parse if that name exists; anything
            ' unparseable resets the position to Unassigned.
            If [Enum].TryParse(Of TextPositions)(value, True, NewTextPosition) Then
                Me.textPosition = NewTextPosition
            Else
                Me.textPosition = TextPositions.Unassigned
            End If
            Me.NotifyPropertyChanged()
        End Set
    End Property

    Public Property ParentLineColourName As String
        Get
            ' For non-node owners ParentLineColour is always Nothing, so this shows the
            ' empty-colour form and the setter has no effect apart from the extra notification.
            Return ColorTranslator.ToHtml(Me.ParentLineColour.GetValueOrDefault)
        End Get
        Set(value As String)
            Me.ParentLineColour = ColorUtilities.TryGetColor(value)
            Me.NotifyPropertyChanged()
        End Set
    End Property
    Public Property ParentLineWidthAsString As String
        Get
            If Me.ParentLineWidth.HasValue Then
                Return Me.ParentLineWidth.Value.ToString
            Else
                Return String.Empty
            End If
        End Get
        Set(value As String)
            Dim NewParentLineWidth As Double
            ' A width that parses but is not positive is still cleared by the ParentLineWidth
            ' setter, e.g. "0" or "-1" leave it unset.
            If Double.TryParse(value, NewParentLineWidth) Then
                Me.ParentLineWidth = NewParentLineWidth
            Else
                Me.ParentLineWidth = Nothing
            End If
            Me.NotifyPropertyChanged()
        End Set
    End Property
    Public Property StepParentLineColourName As String
        Get
            Return ColorTranslator.ToHtml(Me.StepParentLineColour.GetValueOrDefault)
        End Get
        Set(value As String)
            ' ColorUtilities.TryGetColor's result goes through the StepParentLineColour setter,
            ' which turns Color.Empty into Nothing and ignores the value for non-node owners.
            Me.StepParentLineColour = ColorUtilities.TryGetColor(value)
            Me.NotifyPropertyChanged()
        End Set
    End Property
    Public Property StepParentLineWidthAsString As String
        Get
            If Me.StepParentLineWidth.HasValue Then
                Return Me.StepParentLineWidth.Value.ToString
            Else
                Return String.Empty
            End If
        End Get
        Set(value As String)
            Dim NewStepParentLineWidth As Double
            ' Same parsing and positivity rules as ParentLineWidthAsString, applied to the
            ' step-parent line.
            If Double.TryParse(value, NewStepParentLineWidth) Then
                Me.StepParentLineWidth = NewStepParentLineWidth
            Else
                Me.StepParentLineWidth = Nothing
            End If
            Me.NotifyPropertyChanged()
        End Set
    End Property

End Class
