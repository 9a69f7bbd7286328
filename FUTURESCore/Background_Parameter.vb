' Defines two map annotation entities that are drawn on a diagram and saved to the database.
' MapLabel is a shaped box of text with font, alignment, colours, fill alpha, bounds and rotation.
' MapContainerLabel is a MapLabel that can fold down to its caption and that other labels point to
' as their container. Setting parentEntity adds a label to its parent entity's map list and
' clearing it removes the label, and both steps raise model events. Saving works as a template:
' GetSqlInsertion declares the common columns, WritePropertiesToSqlInsertion fills them and
' ReadPropertiesFromRecordSet restores them, and each step calls an overridable hook so a derived
' class can add its own columns. Setters notify only on a real change, while the FromGUI methods
' store what the GUI already shows without notifying.
Imports System.Text
Imports System.Drawing

''' <summary>
''' A label that other labels can name as their ParentContainer and that can fold to a strip one
''' caption high. It keeps separate folded and unfolded sizes, and it is listed in
''' MapModel.MapContainerLabels instead of MapLabels.
''' </summary>
Public Class MapContainerLabel
	Inherits MapLabel

	Private m_isFolded As Boolean
	Private m_roundedCorners As Boolean
	''' <summary>
	''' These hold the size for each fold state. updateBoundsFromGUI writes the one that matches
	''' IsFolded, and both sizes are saved and restored with the label.
	''' </summary>
	Private m_FoldedSize As SizeF
	Private m_unFoldedSize As SizeF

	''' <summary>
	''' Runs only MapLabel's parameterless constructor, which doesn't call Initialize, so font,
	''' string format and sizes stay unset until the label is loaded or set.
	''' </summary>
	Public Sub New()
	End Sub

	Public Sub New(ByVal parentMap As IEntityWithMapGUI, ByVal Name As String, Optional ByVal newBounds As RectangleF? = Nothing)
		' The base constructor calls the Initialize override below before it sets parentEntity, so
		' the label is added to MapContainerLabels already styled.
		MyBase.New(parentMap, Name, newBounds)
	End Sub

	''' <summary>
	''' Replaces MapLabel.Initialize without calling it, so every field that method sets is set here
	''' as well. The fill is light grey at alpha 204, which TransparencyPercentage reports as 20.
	''' The folded size keeps the width and is one caption high; e.g. bounds of 200 by 120 with a
	''' 15-pixel font give an unfolded size of 200 by 120 and a folded size of 200 by 15.
	''' </summary>
	Protected Overrides Sub Initialize(ByVal newBounds As RectangleF)
		m_bounds = newBounds
		m_Font = New Font(SystemFonts.MessageBoxFont, FontStyle.Regular)
		m_stringFormat = DiagramUtilities.CenteredStringFormat
		m_ShapeID = "Rectangle"
		m_textColor = Color.Black
		m_baseFillColor = Color.LightGray
		m_fillTransparency = 204
		m_roundedCorners = False
		m_isFolded = False

		m_unFoldedSize = newBounds.Size
		' m_Font is set a few lines above, so CaptionHeight returns the font height here rather
		' than its fallback of 17.
		m_FoldedSize = New SizeF(m_unFoldedSize.Width, CaptionHeight)
	End Sub

	''' <summary>
	''' Container labels go into their own MapModel list. The parentEntity setter calls this method
	''' and its Remove partner, so through them a container never enters MapLabels.
	''' </summary>
	Public Overrides Sub AddMeToCollectionOfParentEntityWithMap()
		If (parentEntity IsNot Nothing) Then
			parentEntity.MapModel.MapContainerLabels.Add(Me)
			ParentModel.RaiseEntityAdded(New FUTURESEventArgs(Me))
		End If
	End Sub

	Public Overrides Sub RemoveMeFromCollectionOfParentEntityWithMap()
		If (parentEntity IsNot Nothing) Then
			parentEntity.MapModel.MapContainerLabels.Remove(Me)
			ParentModel.RaiseEntityRemoved(New FUTURESEventArgs(Me))
		End If
	End Sub

	Protected Overrides Sub Delete_EntitySpecific()
		MyBase.Delete_EntitySpecific()
	End Sub

	''' <summary>
	''' The target must be a MapContainerLabel, or the conversion fails. The corner flag also
	''' decides the copied shape, because ShapeID drops assignments in this class.
	''' </summary>
	Public Overrides Sub CopySettingsTo(ByVal AnotherEntityInRun As Entity)
		' Always call MyBase first in CopySettingsTo.
		MyBase.CopySettingsTo(AnotherEntityInRun)
		Dim AnotherMapLabel As MapContainerLabel = AnotherEntityInRun
		AnotherMapLabel.UseRoundedCorners = Me.UseRoundedCorners
	End Sub

	''' <summary>
	''' These names pick the table and the name column. MapLabel's write and read code use
	''' DatabaseFieldHoldingName for the column that holds Name.
	''' </summary>
	Friend Overrides Function DatabaseFieldHoldingName() As String
		Return "MapContainerLabel"
	End Function

	Friend Overrides Function DatabaseTableName() As String
		Return "GUIMapContainerLabels"
	End Function

	Public Overrides ReadOnly Property HasScenarioProperties As Boolean
		Get
			Return False
		End Get
	End Property

	''' <summary>
	''' The shape comes only from UseRoundedCorners, and the setter discards every value. As a
	''' result, neither MapLabel.CopySettingsTo nor the ShapeID loaded from the database changes it.
	''' </summary>
	Public Overrides Property ShapeID As String
		Get
			If UseRoundedCorners Then
				Return "RoundRect"
			Else
				Return "Rectangle"
			End If
		End Get
		Set(ByVal value As String)
		End Set
	End Property

	Public Property IsFolded As Boolean
		Get
			Return m_isFolded
		End Get
		Set(ByVal value As Boolean)
			' For a change in the value of IsFolded, you also need to change the position of the
			' children in the label.
			If (m_isFolded <> value) Then
				' Only the flag changes and notifies; Bounds, FoldedSize and UnfoldedSize are left
				' as they are.
				m_isFolded = value
				NotifyPropertyChanged("IsFolded")
			End If
		End Set
	End Property

	''' <summary>
	''' Returns the font's line height in whole pixels from Font.Height. It returns 17 when no font
	''' exists, as after the parameterless constructor before loading.
	''' </summary>
	Public ReadOnly Property CaptionHeight As Single
		Get
			If Not m_Font Is Nothing Then
				Return m_Font.Height
			Else
				Return 17
			End If
		End Get
	End Property

	Public Property UseRoundedCorners As Boolean
		Get
			Return m_roundedCorners
		End Get
		Set(ByVal value As Boolean)
			If (m_roundedCorners <> value) Then
				m_roundedCorners = value
				NotifyPropertyChanged("UseRoundedCorners")
			End If
		End Set
	End Property


	''' <summary>
	''' Counts ParentContainer links up to a label that has none: a top-level container gives 0, one
	''' inside it gives 1, and one inside that gives 2. The recursion relies on the chain having no
	''' loop.
	''' </summary>
	Public ReadOnly Property NestLevel As Integer
		Get
			If ParentContainer Is Nothing Then
				Return 0
			Else
				Return ParentContainer.NestLevel + 1
			End If
		End Get
	End Property


	Public ReadOnly Property FoldedSize As SizeF
		Get
			Return m_FoldedSize
		End Get
	End Property

	Public ReadOnly Property UnfoldedSize As SizeF
		Get
			Return m_unFoldedSize
		End Get
	End Property

	''' <summary>
	''' Each name set here must match a field added in
	''' AddDerivedClassSpecificPropertiesToSqlInsertion. NestLevel and CaptionHeight are written but
	''' not read back, since they are recomputed from ParentContainer and the font.
	''' </summary>
	Protected Overrides Sub WriteDerivedClassSpecificProperties(ByVal SqlInsertStringToUse As SqlInsertion)
		' Do NOT call the base class property from here - it is called internally

		SqlInsertStringToUse.ChangeValue("NestLevel", NestLevel)
		SqlInsertStringToUse.ChangeValue("IsFolded", IsFolded)
		SqlInsertStringToUse.ChangeValue("RoundedCorners", UseRoundedCorners)
		SqlInsertStringToUse.ChangeValue("CaptionHeight", CaptionHeight)
		With SqlInsertStringToUse
			SqlInsertStringToUse.ChangeValue("FoldedWidth", FoldedSize.Width)
			.ChangeValue("FoldedHeight", FoldedSize.Height)
			.ChangeValue("UnfoldedWidth", UnfoldedSize.Width)
			.ChangeValue("UnfoldedHeight", UnfoldedSize.Height)
		End With
	End Sub

	''' <summary>
	''' Declares the eight extra columns, whose types the values written by
	''' WriteDerivedClassSpecificProperties must fit.
	''' </summary>
	Protected Overrides Sub AddDerivedClassSpecificPropertiesToSqlInsertion(ByVal SqlInsertStringToUse As SqlInsertion)
		' Do NOT call the base class property from here - it is called internally

		With SqlInsertStringToUse
			.AddField("NestLevel", Nothing, FutureDataType.ftInteger)
			.AddField("IsFolded", Nothing, FutureDataType.ftBoolean)
			.AddField("RoundedCorners", Nothing, FutureDataType.ftBoolean)
			.AddField("CaptionHeight", Nothing, FutureDataType.ftdouble)
			.AddField("FoldedWidth", Nothing, FutureDataType.ftdouble)
			.AddField("FoldedHeight", Nothing, FutureDataType.ftdouble)
			.AddField("UnfoldedWidth", Nothing, FutureDataType.ftdouble)
			.AddField("UnfoldedHeight", Nothing, FutureDataType.ftdouble)
		End With
	End Sub

	''' <summary>
	''' Runs after MapLabel has read Bounds and the font, so those serve as fallbacks. A null
	''' FoldedWidth takes Bounds.Width and a null FoldedHeight takes CaptionHeight, while null
	''' unfolded values take the Bounds size. The sizes go straight into the fields without
	''' notifying. IsFolded is set last through its property, so a change raises one notification
	''' after both sizes are in place.
	''' </summary>
	Protected Overrides Sub ReadDerivedClassSpecificProperties(ByVal RS As FutureRecordSet)
		' Do NOT call the base class property from here - it is called internally

		UseRoundedCorners = RemoveDBNullsFromBoolean(RS.Fields("RoundedCorners").Value, False)
		Dim foldedWidth As Single = RemoveDBNulls(RS.Fields("FoldedWidth").Value, Me.Bounds.Width)
		Dim foldedHeight As Single = RemoveDBNulls(RS.Fields("FoldedHeight").Value, Me.CaptionHeight)
		Me.m_FoldedSize = New SizeF(foldedWidth, foldedHeight)

		Dim unfoldedWidth As Single = RemoveDBNulls(RS.Fields("UnfoldedWidth").Value, Me.Bounds.Width)
		Dim unfoldedHeight As Single = RemoveDBNulls(RS.Fields("UnfoldedHeight").Value, Me.Bounds.Height)
		Me.m_unFoldedSize = New SizeF(unfoldedWidth, unfoldedHeight)

		IsFolded = RemoveDBNullsFromBoolean(RS.Fields("IsFolded").Value, False)
	End Sub

	Public Sub UpdateFoldedFromGUI(ByVal newValue As Boolean)
		' no need to call notify property changed here, since it has been dragged to a new value by the user and it is 
		' at that value on the GUI.
		m_isFolded = newValue
	End Sub

	''' <summary>
	''' Stores the bounds and angle through MapLabel, then records the size in the slot for the
	''' current fold state, so each state keeps the last size the user gave it. For example,
	''' resizing a folded label to 200 by 15 changes FoldedSize only.
	''' </summary>
	Public Overrides Sub updateBoundsFromGUI(ByVal newBounds As RectangleF, ByVal newAngleDegree As Single)
		' don't call the basic process to do this AS ALSO Calls notify property changed.  Here we don't want to do that.    
		' changes coming from GUI are already correct in the GUI..
		MyBase.updateBoundsFromGUI(newBounds, newAngleDegree)
		If IsFolded Then
			m_FoldedSize = newBounds.Size
		Else
			m_unFoldedSize = newBounds.Size
		End If
	End Sub
End Class


''' <summary>
''' A text box on a parent entity's map. It owns a Font and a StringFormat, which Dispose releases.
''' It wraps them, its colours, fill alpha, bounds and rotation in properties that notify only when
''' the value changes.
''' </summary>
Public Class MapLabel
	Inherits EntityInModel
	Implements IDisposable
	Implements IEntityWithGUI

	''' <summary>
	''' Assigned only through parentEntity, so list membership and the added and removed events
	''' follow every change.
	''' </summary>
	Private m_ParentEntity As IEntityWithMapGUI
	' variables describing what the map item looks like.

	Protected m_Font As Font
	Protected m_stringFormat As StringFormat
	Protected m_ShapeID As String
	Protected m_textColor As Color
	Protected m_baseFillColor As Color
	Protected m_bounds As RectangleF
	Protected m_fillTransparency As Integer
	Protected m_RotationAngle As Single
	''' <summary>
	''' Assigned only by updateContainerFromGUI and by the database read, neither of which raises a
	''' notification.
	''' </summary>
	Protected m_ParentContainer As MapContainerLabel
	''' <summary>
	''' True when the constructor received bounds and false when it used the empty default.
	''' </summary>
	Private m_DrawnByUser As Boolean

	''' <summary>
	''' Leaves font, format and bounds unset, because only the other constructor runs Initialize.
	''' </summary>
	Public Sub New()
		m_UsesAutomaticSchema = False
	End Sub

	Public Sub New(ByVal parentMap As IEntityWithMapGUI, ByVal Name As String, Optional ByVal newBounds As RectangleF? = Nothing)
		' parentMap must not be Nothing, since its ParentModel is read before anything else.
		MyBase.New(parentMap.ParentModel, Name)
		m_UsesAutomaticSchema = False
		If newBounds.HasValue Then
			m_DrawnByUser = True
		Else
			m_DrawnByUser = False
		End If
		' Without bounds, GetValueOrDefault gives an empty rectangle at 0,0. Initialize runs
		' before parentEntity is set, so the added event fires for a label that is already styled.
		Initialize(newBounds.GetValueOrDefault())
		parentEntity = parentMap
	End Sub

	''' <summary>
	''' Derived classes override this to set their own defaults. The base version gives black text
	''' on a white rectangle at alpha 255.
	''' </summary>
	Protected Overridable Sub Initialize(ByVal newBounds As RectangleF)
		m_bounds = newBounds
		m_Font = New Font(SystemFonts.MessageBoxFont, FontStyle.Regular)
		m_stringFormat = DiagramUtilities.CenteredStringFormat
		m_ShapeID = "Rectangle"
		m_textColor = Color.Black
		m_baseFillColor = Color.White
		m_fillTransparency = 255
	End Sub

	''' <summary>
	''' Labels aren't kept in a model-level list. Instead they are listed in the parent entity's
	''' MapModel through AddMeToCollectionOfParentEntityWithMap.
	''' </summary>
	Friend Overrides ReadOnly Property CollectionOfParentModel As IList
		Get
			Return Nothing 'no parent model
		End Get
	End Property
	''' <summary>
	''' Called by the parentEntity setter. EntityAdded is raised only after the label is in the
	''' list.
	''' </summary>
	Public Overridable Sub AddMeToCollectionOfParentEntityWithMap()
		If (parentEntity IsNot Nothing) Then
			parentEntity.MapModel.MapLabels.Add(Me)
			ParentModel.RaiseEntityAdded(New FUTURESEventArgs(Me))
		End If
	End Sub
	Public Overridable Sub RemoveMeFromCollectionOfParentEntityWithMap()
		If (parentEntity IsNot Nothing) Then
			parentEntity.MapModel.MapLabels.Remove(Me)
			ParentModel.RaiseEntityRemoved(New FUTURESEventArgs(Me))
		End If
	End Sub

	''' <summary>
	''' Clearing parentEntity removes the label from its map list and raises EntityRemoved before
	''' Dispose frees the font and string format.
	''' </summary>
	Protected Overrides Sub Delete_EntitySpecific()
		parentEntity = Nothing
		Dispose()
	End Sub

	''' <summary>
	''' The target must be a MapLabel. The font is cloned rather than shared because the textFont
	''' setter disposes the font it replaces, and an equal font is left alone. Bounds and
	''' RotationAngle are copied too, so the copy lands in the same place.
	''' </summary>
	Public Overrides Sub CopySettingsTo(ByVal AnotherEntityInRun As Entity)
		' Always call mybase first in copy settings.
		MyBase.CopySettingsTo(AnotherEntityInRun)
		Dim Lab As MapLabel = AnotherEntityInRun
		If Not Lab.textFont.Equals(textFont) Then
			Lab.textFont = CType(textFont.Clone(), Font)
		End If
		Lab.textHorizontalAlignment = textHorizontalAlignment
		Lab.textVerticalAlignment = textVerticalAlignment
		Lab.ShapeID = ShapeID
		Lab.textColor = textColor
		Lab.BaseFillColor = BaseFillColor
		Lab.fillAlphaTransparency = fillAlphaTransparency
		Lab.Bounds = Bounds
		Lab.RotationAngle = RotationAngle
	End Sub

	Friend Overrides Function DatabaseFieldHoldingName() As String
		Return "MapLabel"
	End Function

	Friend Overrides Function DatabaseTableName() As String
		Return "GUIMapLabels"
	End Function

	Public Overrides ReadOnly Property HasScenarioProperties As Boolean
		Get
			Return False
		End Get
	End Property

	Public ReadOnly Property DrawnByUser As Boolean
		Get
			Return m_DrawnByUser
		End Get
	End Property

	Public Property parentEntity As IEntityWithMapGUI Implements IEntityWithGUI.parentEntity
		Get
			Return m_ParentEntity
		End Get
		Set(ByVal value As IEntityWithMapGUI)
			' Reassigning the same parent does nothing. A change removes the label from the old
			' parent's list before adding it to the new one, and setting Nothing only removes it.
			' Because those two methods are overridable, a container lands in MapContainerLabels.
			If Not m_ParentEntity Is value Then
				If Not m_ParentEntity Is Nothing Then
					RemoveMeFromCollectionOfParentEntityWithMap()
				End If
				m_ParentEntity = value
				If Not m_ParentEntity Is Nothing Then
					AddMeToCollectionOfParentEntityWithMap()
				End If

			End If
		End Set
	End Property

	' if this label has a parent container, this will be that parent.
	Public ReadOnly Property ParentContainer As MapContainerLabel Implements IEntityWithGUI.ParentContainer
		Get
			Return m_ParentContainer
		End Get
	End Property

	Public Sub updateContainerFromGUI(ByVal newValue As MapContainerLabel) Implements IEntityWithGUI.updateContainerFromGUI
		m_ParentContainer = newValue
		' no need to call notify because it is automatically in the correct position.
	End Sub
	Public ReadOnly Property DisplayText As String
		Get
			Return Name
		End Get
	End Property

	' all the properties of the Dotnet object will be passed through by these
	' properties.
	Public Property textFont As Font
		Get
			Return m_Font
		End Get
		Set(ByVal value As Font)
			' The label takes ownership of an assigned font and disposes the old one after
			' notifying, so callers must stop using the old font. An equal font leaves the current
			' one in place, and the caller's font is not disposed.
			If Not m_Font.Equals(value) Then
				Dim oldFont As Font = m_Font
				m_Font = value
				NotifyPropertyChanged("textFont")
				oldFont.Dispose()
			End If
		End Set
	End Property


	Public ReadOnly Property TextStringFormat As StringFormat
		Get
			Return m_stringFormat
		End Get
	End Property

	Public Property textVerticalAlignment As StringAlignment
		Get
			Return m_stringFormat.LineAlignment
		End Get
		Set(ByVal value As StringAlignment)
			' The alignment setters change the owned StringFormat in place rather than replacing
			' it.
			If m_stringFormat.LineAlignment <> value Then
				m_stringFormat.LineAlignment = value
				NotifyPropertyChanged("textVerticalAlignment")
			End If
		End Set
	End Property

	Public Property textHorizontalAlignment As StringAlignment
		Get
			Return m_stringFormat.Alignment
		End Get
		Set(ByVal value As StringAlignment)
			If m_stringFormat.Alignment <> value Then
				m_stringFormat.Alignment = value
				NotifyPropertyChanged("textHorizontalAlignment")
			End If
		End Set
	End Property


	Public Overridable Property ShapeID As String
		Get
			Return m_ShapeID
		End Get
		Set(ByVal value As String)
			If ShapeID <> value Then
				' A value rejected by DiagramUtilities.IsShapeIDValid is dropped without error,
				' leaving the current shape.
				If DiagramUtilities.IsShapeIDValid(value) Then
					m_ShapeID = value
					NotifyPropertyChanged("ShapeID")
				End If
			End If
		End Set
	End Property

	Public Property textColor As Color
		Get
			Return m_textColor
		End Get
		Set(ByVal value As Color)
			If Not m_textColor.Equals(value) Then
				m_textColor = value
				NotifyPropertyChanged("textColor")
			End If
		End Set
	End Property

	Public Property BaseFillColor As Color
		Get
			Return m_baseFillColor
		End Get
		Set(ByVal value As Color)
			If Not m_baseFillColor.Equals(value) Then
				m_baseFillColor = value
				NotifyPropertyChanged("BaseFillColor")
			End If
		End Set
	End Property

	Public Property fillAlphaTransparency As Integer
		Get
			Return m_fillTransparency
		End Get
		Set(ByVal value As Integer)
			' The value is clamped to 0..255 before comparing, so 300 stores 255 and -5 stores 0.
			If value < 0 Then
				value = 0
			End If
			If value > 255 Then
				value = 255
			End If

			If m_fillTransparency <> value Then
				m_fillTransparency = value
				NotifyPropertyChanged("fillAlphaTransparency")
			End If
		End Set
	End Property

	Public Property TransparencyPercentage() As Double
		Get
			' Maps alpha to a percentage where alpha 255 gives 0 and alpha 0 gives 100; e.g. alpha
			' 204 gives 100 - 80 = 20. The setter clamps to 0..100 and reverses the formula, so 20
			' gives 255 - 51 = 204, rounded to a whole number by the Integer conversion.
			Return 100 - fillAlphaTransparency / 2.55
		End Get

		Set(ByVal value As Double)
			If value < 0 Then
				value = 0
			End If
			If value > 100 Then
				value = 100
			End If
			fillAlphaTransparency = 255 - (2.55 * value)
		End Set
	End Property


	Public Property Bounds As RectangleF
		Get
			Return m_bounds
		End Get
		Set(ByVal value As RectangleF)
			If Not m_bounds.Equals(value) Then
				m_bounds = value
				NotifyPropertyChanged("Bounds")
			End If
		End Set
	End Property

	Public Property RotationAngle As Single Implements IEntityWithGUI.RotationAngle
		Get
			Return m_RotationAngle
		End Get
		Set(ByVal value As Single)
			If Not m_RotationAngle = value Then
				m_RotationAngle = value
				NotifyPropertyChanged("RotationAngle")
			End If
		End Set
	End Property

	Private ReadOnly Property IEntityWithGUI_Name As String Implements IEntityWithGUI.Name
		Get
			Return Name
		End Get
	End Property

	Public ReadOnly Property TopCoordinate As Single
		Get
			Return m_bounds.Top
		End Get
	End Property
	Public ReadOnly Property LeftCoordinate As Single
		Get
			Return m_bounds.Left
		End Get
	End Property

	Public Overridable ReadOnly Property ToolTipForGUI As String Implements IEntityWithGUI.ToolTipForGUI
		Get
			' Both GUI texts come from the Remarks builder.
			Return Remarks.ToString
		End Get
	End Property
	Public Overridable ReadOnly Property DetailsTextForGUI As String Implements IEntityWithGUI.DetailsTextForGUI
		Get
			Return Remarks.ToString
		End Get
	End Property

	''' <summary>
	''' Fills the columns declared in GetSqlInsertion, so any column added there needs a value here.
	''' The font is saved as family, point size and bold and italic flags, alignments as enum names,
	''' and colours as HTML strings from ColorTranslator.ToHtml. ReadPropertiesFromRecordSet
	''' rebuilds each value from the same form, and the derived hook runs last.
	''' </summary>
	Protected Overrides Sub WritePropertiesToSqlInsertion(ByVal SharedSqlInsertion As SqlInsertion)
		SharedSqlInsertion.ChangeValue(DatabaseFieldHoldingName, Me.Name)
		' parentEntity must be set, since its Name is read without a check.
		SharedSqlInsertion.ChangeValue("ParentEntity", Me.parentEntity.Name)
		SharedSqlInsertion.ChangeValue("TextFontFamilyName", textFont.FontFamily.Name)
		SharedSqlInsertion.ChangeValue("TextFontSizeInPoint", textFont.SizeInPoints)
		SharedSqlInsertion.ChangeValue("TextIsBold", textFont.Bold)
		SharedSqlInsertion.ChangeValue("TextIsItalic", textFont.Italic)
		With SharedSqlInsertion
			SharedSqlInsertion.ChangeValue("TextAlignment", textHorizontalAlignment.ToString())
			.ChangeValue("TextLineAlignment", textVerticalAlignment.ToString())
			.ChangeValue("TextColorName", System.Drawing.ColorTranslator.ToHtml(Me.textColor))
			.ChangeValue("ShapeID", Me.ShapeID)
			.ChangeValue("BaseFillColor", System.Drawing.ColorTranslator.ToHtml(Me.BaseFillColor))
			.ChangeValue("FillTransparency", Me.fillAlphaTransparency)
			.ChangeValue("BoundsTop", Me.Bounds.Top)
			.ChangeValue("BoundsLeft", Me.Bounds.Left)
			.ChangeValue("BoundsWidth", Me.Bounds.Width)
			.ChangeValue("BoundsHeight", Me.Bounds.Height)
			.ChangeValue("RotationAngle", Me.RotationAngle)

			.ChangeValue("Remarks", Remarks.ToString)

			' The container is saved by name and looked up again by GetParentContainerFromName on
			' reading.
			.ChangeValue("ParentContainer", Me.ParentContainerName())
		End With

		WriteDerivedClassSpecificProperties(SharedSqlInsertion)

	End Sub


	''' <summary>
	''' Builds the column list with Nothing values, taking the table from DatabaseTableName, then
	''' lets a derived class append its own columns. WritePropertiesToSqlInsertion later supplies
	''' the values by these names.
	''' </summary>
	Friend Overrides Function GetSqlInsertion(ByVal Database As FUTUREDatabase) As SqlInsertion
		Dim SqlInsertStringToUse As New SqlInsertion(Database)
		SqlInsertStringToUse.TableName = DatabaseTableName
		SqlInsertStringToUse.AddField("Run", Nothing, FutureDataType.ftString)
		SqlInsertStringToUse.AddField(DatabaseFieldHoldingName, Nothing, FutureDataType.ftString)
		SqlInsertStringToUse.AddField("ParentEntity", Nothing, FutureDataType.ftString)

		SqlInsertStringToUse.AddField("TextFontFamilyName", Nothing, FutureDataType.ftString)
		SqlInsertStringToUse.AddField("TextFontSizeInPoint", Nothing, FutureDataType.ftdouble)
		SqlInsertStringToUse.AddField("TextIsBold", Nothing, FutureDataType.ftBoolean)
		SqlInsertStringToUse.AddField("TextIsItalic", Nothing, FutureDataType.ftBoolean)
		SqlInsertStringToUse.AddField("TextAlignment", Nothing, FutureDataType.ftString)
		SqlInsertStringToUse.AddField("TextLineAlignment", Nothing, FutureDataType.ftString)
		SqlInsertStringToUse.AddField("TextColorName", Nothing, FutureDataType.ftString)
		SqlInsertStringToUse.AddField("ShapeID", Nothing, FutureDataType.ftString)
		SqlInsertStringToUse.AddField("BaseFillColor", Nothing, FutureDataType.ftString)
		SqlInsertStringToUse.AddField("FillTransparency", Nothing, FutureDataType.ftInteger)
		SqlInsertStringToUse.AddField("BoundsTop", Nothing, FutureDataType.ftdouble)
		SqlInsertStringToUse.AddField("BoundsLeft", Nothing, FutureDataType.ftdouble)
		SqlInsertStringToUse.AddField("BoundsWidth", Nothing, FutureDataType.ftdouble)
		SqlInsertStringToUse.AddField("BoundsHeight", Nothing, FutureDataType.ftdouble)
		SqlInsertStringToUse.AddField("RotationAngle", Nothing, FutureDataType.ftdouble)
		SqlInsertStringToUse.AddField("Remarks", Nothing, FutureDataType.ftMemo)

		SqlInsertStringToUse.AddField("ParentContainer", Nothing, FutureDataType.ftString)

		AddDerivedClassSpecificPropertiesToSqlInsertion(SqlInsertStringToUse)
		Return SqlInsertStringToUse
	End Function

	''' <summary>
	''' These two hooks form a pair: every field added in the second needs a value set in the first.
	''' </summary>
	Protected Overridable Sub WriteDerivedClassSpecificProperties(ByVal SqlInsertStringToUse As SqlInsertion)
		' do nothing in the base level.
	End Sub
	Protected Overridable Sub AddDerivedClassSpecificPropertiesToSqlInsertion(ByVal SqlInsertStringToUse As SqlInsertion)
		' do nothing in the base level.
	End Sub

	Friend Overrides Sub ReadPropertiesFromRecordSet(ByVal RS As Core.FutureRecordSet, ByVal RunID As String, ByVal DatabaseToRead As Core.FUTUREDatabase)
		' Reads back the columns written by WritePropertiesToSqlInsertion, mostly through the
		' property setters so each change notifies, then calls the derived hook.
		Name = RemoveDBNullsFromString(RS.Fields(Me.DatabaseFieldHoldingName).Value, "")
		parentEntity = ParentModel.IEntityWithMapFoundFromName(RemoveDBNullsFromString(RS.Fields("ParentEntity").Value, ""), True)
		' the following line is a little odd, but goes on for a section.
		' If the setting of the parent entity fails (i.e. cannot find this entitby by name)
		' then the label is being deleted.

		Dim MapFontFamilyName As String = RemoveDBNullsFromString(RS.Fields("TextFontFamilyName").Value, "")
		Dim MapFontSizeInPoints As Single = RemoveDBNulls(RS.Fields("TextFontSizeInPoint").Value, 8)
		' A null or non-positive size falls back to 8 points, since a Font can't be built with a
		' size of zero or less.
		If MapFontSizeInPoints <= 0 Then
			MapFontSizeInPoints = 8
		End If
		Dim MapFontIsBold As Boolean = RemoveDBNullsFromBoolean(RS.Fields("TextIsBold").Value, False)
		Dim MapFontIsItalic As Boolean = RemoveDBNullsFromBoolean(RS.Fields("TextIsItalic").Value, False)
		' Bold and italic are combined with Or, so both flags give Bold Or Italic and neither flag
		' leaves Regular.
		Dim MapFontStyle As FontStyle = 0
		If MapFontIsBold Then
			MapFontStyle = MapFontStyle Or FontStyle.Bold
		End If
		If MapFontIsItalic Then
			MapFontStyle = MapFontStyle Or FontStyle.Italic
		End If
		Dim loadedFont As New Font(MapFontFamilyName, MapFontSizeInPoints, MapFontStyle)
		Me.textFont = loadedFont
		' When the loaded font equals the current one, textFont keeps the current font, so the
		' unused new one is disposed here.
		If Not Me.textFont Is loadedFont Then
			loadedFont.Dispose()
		End If
		Dim tempAlignment As StringAlignment = StringAlignment.Center ' default value.
		' Names are parsed ignoring case, so "near" reads as Near. A null column reads as Center,
		' and an unknown name also falls back to Center.
		If [Enum].TryParse(Of StringAlignment)(RemoveDBNullsFromString(RS.Fields("TextAlignment").Value, "Center"), True, tempAlignment) Then
			textHorizontalAlignment = tempAlignment
		Else
			textHorizontalAlignment = StringAlignment.Center
		End If
		If [Enum].TryParse(Of StringAlignment)(RemoveDBNullsFromString(RS.Fields("TextLineAlignment").Value, "Center"), True, tempAlignment) Then
			textVerticalAlignment = tempAlignment
		Else
			textVerticalAlignment = StringAlignment.Center
		End If
		' A null colour keeps the current colour.
		Me.textColor = RemoveDBNullsFromHTMLColorString(RS.Fields("TextColorName").Value, Me.textColor)
		Me.ShapeID = RemoveDBNullsFromString(RS.Fields("ShapeID").Value, "Rectangle")
		BaseFillColor = RemoveDBNullsFromHTMLColorString(RS.Fields("BaseFillColor").Value, BaseFillColor)

		' A null transparency gives alpha 0, not the default from Initialize.
		fillAlphaTransparency = RemoveDBNullsFromInteger(RS.Fields("FillTransparency").Value, 0)

		' Null bounds columns read as 0, so a row with no width or height gives a zero-size
		' rectangle.
		Dim mapTop As Single = RemoveDBNulls(RS.Fields("BoundsTop").Value, 0)
		Dim mapLeft As Single = RemoveDBNulls(RS.Fields("BoundsLeft").Value, 0)
		Dim mapWidth As Single = RemoveDBNulls(RS.Fields("BoundsWidth").Value, 0)
		Dim mapHeight As Single = RemoveDBNulls(RS.Fields("BoundsHeight").Value, 0)

		Bounds = New RectangleF(mapLeft, mapTop, mapWidth, mapHeight)

		RotationAngle = RemoveDBNulls(RS.Fields("RotationAngle").Value, 0)

		' Set straight into the field, so no notification is raised; a null column passes an empty
		' name to the lookup.
		m_ParentContainer = Me.GetParentContainerFromName(RemoveDBNullsFromString(RS.Fields("ParentContainer").Value, ""), True)

		Me.Remarks = New StringBuilder(RemoveDBNullsFromString(RS.Fields("Remarks").Value, ""))
		ReadDerivedClassSpecificProperties(RS)
		' One more notification, named after this method, follows the per-property ones.
		Me.NotifyPropertyChanged("ReadPropertiesFromRecordSet")
	End Sub

	Protected Overridable Sub ReadDerivedClassSpecificProperties(ByVal RS As FutureRecordSet)
		' do nothing in the base level.
	End Sub


	Public Overridable Sub updateBoundsFromGUI(ByVal newBounds As RectangleF, ByVal newAngleDegree As Single) Implements IEntityWithGUI.updateBoundsFromGUI
		' don't call the basic process to do this AS ALSO Calls notify property changed.  Here we don't want to do that.      
		m_bounds = newBounds
		m_RotationAngle = newAngleDegree
		' This is called here because any changes will be from the GUI and should NOT be changed back
		' with a command to the GUI from code.
	End Sub

	''' <summary>
	''' Frees the owned font and string format. Delete_EntitySpecific calls this after detaching the
	''' label.
	''' </summary>
	Public Sub Dispose() Implements IDisposable.Dispose
		If Not m_Font Is Nothing Then
			m_Font.Dispose()
		End If
		If Not m_stringFormat Is Nothing Then
			m_stringFormat.Dispose()
		End If
	End Sub

End Class
