' Holds the map display settings of one entity (background colour, line style, background image
' with its bounds and angle, map bounds) together with its quick views, labels and container
' labels, and moves them to and from the database. Setters that really change a value forward a
' change notice to the owning entity, which must be an EntityInModel because notifications, image
' lookup and label name lookup all go through that cast. Loading uses
' ReadMapPropertiesFromRecordSet for the scalar settings and quick views and
' ReadLabelsAndContainersFromDatabase for labels. Saving pairs GetMapPropertiesForSQLInsertion,
' which declares the columns, with WriteMapPropertiesToSqlInsertion, which fills them, plus
' WriteLabelsAndContainersToDatabase. Delete leaves the object with its lists and owner set to
' Nothing.
Imports System.Drawing

''' <summary>
''' Class used by entities implementing the interface <see cref=" IEntityWithMapGUI"/>, to store the graphical properties that each entity may have on the map
''' </summary>
Public Class EntityMapGUIModel
    Private m_OwningEntity As IEntityWithMapGUI
    ''' <summary>
    ''' Set by ReadMapPropertiesFromRecordSet: True when the stored MapWidth is zero, null or
    ''' negative, False when a positive map width was read.
    ''' </summary>
    Private m_IsLoadedFromOldDBFormat As Boolean = False
    Private m_MapBackColor As Drawing.Color
    ''' <summary>
    ''' Stays RectangleF.Empty (all zeros) until read from the database or set through
    ''' UpdateMapBounds; a zero width is what the read side treats as no stored bounds.
    ''' </summary>
    Private m_MapBounds As RectangleF
    Private m_BackgroundImage As Drawing.Image
    ''' <summary>
    ''' An empty Guid means no background image; the BackgroundImageGuid setter keeps this and
    ''' m_BackgroundImage in step.
    ''' </summary>
    Private m_BackgroundImageGuid As Guid

    Private m_BackgroundImageBounds As RectangleF

    ''' <summary>
    ''' Changed only through UpdateBackgroundImageBounds, the database read, or reset to 0 when the
    ''' image is cleared; no change notice is raised for it.
    ''' </summary>
    Private m_BackgroundImageAngle As Single
    Private m_IsBackgroundImageFixedAspectRatio As Boolean

    Private m_StraightLines As Boolean
    Private m_ActiveEntity As EntityInModel
    Private m_QuickViews As New List(Of QuickView)
    Private m_MapLabels As New List(Of MapLabel)
    Private m_MapContainerLabels As New List(Of MapContainerLabel)


    ''' <summary>
    ''' Defaults for straight lines and fixed aspect ratio are True, the same defaults the database
    ''' read uses when those columns are null, so a new map and a map saved with nulls look alike.
    ''' </summary>
    Public Sub New(ByVal owningEntity As IEntityWithMapGUI)
        m_OwningEntity = owningEntity
        m_MapBackColor = DiagramUtilities.MAP_DEFAULTBACKCOLOR
        m_IsBackgroundImageFixedAspectRatio = True
        m_StraightLines = True
    End Sub

    Private ReadOnly Property OwningEntityInModel() As EntityInModel
        Get
            ' Throws InvalidCastException if the owner is not an EntityInModel, so every member
            ' that uses this needs such an owner.
            Return CType(m_OwningEntity, EntityInModel)
        End Get
    End Property


    Public Overloads Property IsLoadedFromOldDBFormat() As Boolean
        Get
            Return m_IsLoadedFromOldDBFormat
        End Get
        Set(ByVal Value As Boolean)
            m_IsLoadedFromOldDBFormat = Value
        End Set
    End Property

    Public Overloads Property MapBackColor() As Drawing.Color
        Get
            Return m_MapBackColor
        End Get
        Set(ByVal value As Drawing.Color)
            ' Compares ARGB values rather than Color equality, so a named colour and an unnamed
            ' colour with the same ARGB count as equal and raise no change notice.
            If m_MapBackColor.ToArgb <> value.ToArgb Then
                m_MapBackColor = value
                NotifyPropertyChanged()
            End If
        End Set
    End Property

    Public ReadOnly Overloads Property MapBackGroundImage() As Drawing.Image
        Get
            Return m_BackgroundImage
        End Get
    End Property

    Public Overloads Property BackgroundImageGuid() As Guid
        Get
            Return m_BackgroundImageGuid
        End Get
        Set(ByVal value As Guid)
            ' Nothing happens when the Guid is unchanged, so setting the same Guid neither reloads
            ' the image nor resets its bounds.
            If m_BackgroundImageGuid <> value Then

                Try
                    ' The lookup runs before any field is assigned, so if it throws, the old
                    ' image, Guid, bounds and angle stay as they were.
                    Dim ImageToUse As Drawing.Image = GetImageFromDatabaseGUID(OwningEntityInModel.ParentModel.Database, value)
                    m_BackgroundImage = ImageToUse
                    m_BackgroundImageGuid = value
                    ' Only for an empty Guid, since a non-empty Guid with no image throws in
                    ' GetImageFromDatabaseGUID; clearing the image also zeroes the angle and sets
                    ' the bounds to RectangleF.Empty.
                    If m_BackgroundImage Is Nothing Then
                        m_BackgroundImageAngle = 0
                        m_BackgroundImageBounds = Nothing
                    End If
                    NotifyPropertyChanged()
                Catch e As Exception
                    ' Wraps both a missing image and any database failure in one message meant for
                    ' the user, keeping the original as the inner exception.
                    Throw New FUTUREException("There was a problem loading the image. Please select a different image.", e)
                End Try
            End If
        End Set
    End Property
    Private Function GetImageFromDatabaseGUID(sourceDB As FUTUREDatabase, imageGUID As Guid) As Drawing.Image
        ' For a Guid, comparing with Nothing tests for Guid.Empty, so an empty Guid means no image
        ' rather than an error.
        If imageGUID = Nothing Then
            Return Nothing
        Else
            ' The database is looked up by the Guid's string form; an image that resolves to
            ' Nothing is treated as an error here, unlike the empty Guid case.
            Dim ImageToReturn As Drawing.Image = sourceDB.DatabaseImageFromId(imageGUID.ToString).GetImage
            If ImageToReturn Is Nothing Then
                Throw New System.ApplicationException("Image not found.")
            Else
                Return ImageToReturn
            End If
        End If
    End Function

    Public Overloads Property IsBackgroundImageFixedAspectRatio() As Boolean
        Get
            Return m_IsBackgroundImageFixedAspectRatio
        End Get
        Set(ByVal value As Boolean)
            If m_IsBackgroundImageFixedAspectRatio <> value Then
                m_IsBackgroundImageFixedAspectRatio = value
                NotifyPropertyChanged()
            End If
        End Set
    End Property


    Public ReadOnly Overloads Property MapBounds() As RectangleF
        Get
            Return m_MapBounds

        End Get
    End Property

    Public ReadOnly Overloads Property BackgroundImageBounds() As RectangleF
        Get
            Return m_BackgroundImageBounds
        End Get
    End Property

    Public ReadOnly Overloads Property BackgroundImageAngle() As Single
        Get
            Return m_BackgroundImageAngle
        End Get
    End Property

    Public Overloads Property MapUsesStraightLines As Boolean
        Get
            Return m_StraightLines
        End Get
        Set(value As Boolean)
            If m_StraightLines <> value Then
                m_StraightLines = value
                NotifyPropertyChanged()
            End If
        End Set
    End Property


    Public ReadOnly Overloads Property QuickViews As List(Of QuickView)
        Get
            Return m_QuickViews
        End Get
    End Property

    Public ReadOnly Overloads Property MapLabels As List(Of MapLabel)
        Get
            Return m_MapLabels
        End Get
    End Property

    Public ReadOnly Overloads Property MapContainerLabels As List(Of MapContainerLabel)
        Get
            Return m_MapContainerLabels
        End Get
    End Property

    Public Overloads Property ActiveEntityInModel As EntityInModel
        Get
            Return m_ActiveEntity
        End Get
        Set(ByVal value As EntityInModel)
            m_ActiveEntity = value
        End Set
    End Property

    Friend Overloads Sub DEPRECATED_ReadReservoirMapPropertiesFromRUNSRecordSet(RS As FutureRecordSet)
        ' Exact type match, so subclasses of ReservoirsContainer are not read by this path.
        If Me.OwningEntityInModel.GetType Is GetType(ReservoirsContainer) Then
            Dim MapBackColorToUse As Integer
            ' The old format stores the colour as an OLE colour integer; a null field falls back
            ' to the fixed default given here.
            MapBackColorToUse = Utilities.RemoveDBNullsFromInteger(RS.Fields("Colour").Value, &H80C0FF)
            MapBackColor = Drawing.ColorTranslator.FromOle(MapBackColorToUse)
        End If

    End Sub

    ''' <summary>
    ''' Reads the map row in a fixed order; the background Guid is set before the image bounds and
    ''' angle because the Guid setter can zero them, so the stored bounds win.
    ''' </summary>
    Friend Overloads Sub ReadMapPropertiesFromRecordSet(RS As FutureRecordSet)
        'first read the background color of the map
        Dim MapBackColorHTML As String = Utilities.RemoveDBNullsFromString(RS.Fields("BackColorHTML").Value, "")
        ' Colour precedence: HTML string first, then a known colour name, then the OLE integer
        ' with the same fixed default as the old reader. For example an empty BackColorHTML and
        ' BackColorName "Red" give the named colour Red.
        If Not String.IsNullOrEmpty(MapBackColorHTML) Then
            MapBackColor = Drawing.ColorTranslator.FromHtml(MapBackColorHTML)
        Else
            Dim MapBackColorNameString As String = Utilities.RemoveDBNullsFromString(RS.Fields("BackColorName").Value, "")
            Dim NamedColor As Drawing.Color = Drawing.Color.FromName(MapBackColorNameString)
            If NamedColor.IsKnownColor Then
                MapBackColor = NamedColor
            Else
                Dim MapBackColorToUse As Integer = Utilities.RemoveDBNullsFromInteger(RS.Fields("BackColour").Value, &H80C0FF)
                MapBackColor = Drawing.ColorTranslator.FromOle(MapBackColorToUse)
            End If
        End If
        'now read the straight lines property
        MapUsesStraightLines = Utilities.RemoveDBNullsFromBoolean(RS.Fields("StraightLines").Value, True)
        'now the background image if present
        Dim BackgroundImageGuidString As String = Utilities.RemoveDBNullsFromString(RS.Fields("BackgroundImageGuid").Value, System.Guid.Empty.ToString)
        ' A null column becomes an empty Guid, which clears the image; a value that is not a valid
        ' Guid makes Guid.Parse throw.
        BackgroundImageGuid = Guid.Parse(BackgroundImageGuidString)
        IsBackgroundImageFixedAspectRatio = Utilities.RemoveDBNullsFromBoolean(RS.Fields("IsImageFixedAspectRatio").Value, True)
        Dim BackgroundImageWidth As Single = Utilities.RemoveDBNulls(RS.Fields("BackgroundImageWidth").Value, 0)
        ' A width of zero or less means no stored image bounds, so the rectangle becomes
        ' RectangleF.Empty and the other three columns are not read.
        If BackgroundImageWidth > 0 Then
            Dim BackgroundImageTop As Single = Utilities.RemoveDBNulls(RS.Fields("BackgroundImageTop").Value, 0)
            Dim BackgroundImageLeft As Single = Utilities.RemoveDBNulls(RS.Fields("BackgroundImageLeft").Value, 0)
            Dim BackgroundImageHeight As Single = Utilities.RemoveDBNulls(RS.Fields("BackgroundImageHeight").Value, 0)
            ' Bounds and angle go straight into the fields, bypassing setters, so loading them
            ' raises no change notice.
            m_BackgroundImageBounds = New RectangleF(BackgroundImageLeft, BackgroundImageTop, BackgroundImageWidth, BackgroundImageHeight)
        Else
            m_BackgroundImageBounds = Nothing
        End If
        m_BackgroundImageAngle = Utilities.RemoveDBNulls(RS.Fields("BackgroundImageAngle").Value, 0)
        'now the map width, height, etc.
        Dim MapWidth As Single = Utilities.RemoveDBNulls(RS.Fields("MapWidth").Value, 0)
        ' A positive width marks the newer format; a zero width, which is also what an empty
        ' MapBounds is saved as, sets the old-format flag to True.
        If MapWidth > 0 Then
            Dim MapTop As Single = Utilities.RemoveDBNulls(RS.Fields("MapTop").Value, 0)
            Dim MapLeft As Single = Utilities.RemoveDBNulls(RS.Fields("MapLeft").Value, 0)
            Dim MapHeight As Single = Utilities.RemoveDBNulls(RS.Fields("MapHeight").Value, 0)

            m_MapBounds = New RectangleF(MapLeft, MapTop, MapWidth, MapHeight)
            IsLoadedFromOldDBFormat = False
        Else
            m_MapBounds = Nothing
            IsLoadedFromOldDBFormat = True
        End If
        'finally need to read the quick views
        Me.DeleteQuickViews()
        ReadQuickViewsFromXml(Utilities.RemoveDBNullsFromString(RS.Fields("QuickViews").Value, ""))

    End Sub

    Friend Overloads Function ReadLabelsAndContainersFromDatabase(RunID As String, DatabaseToRead As FUTUREDatabase, areLabelsAndContainersAlreadyPresent As Boolean) As Integer
        Dim ErrorCount As Integer = 0
        ' Single quotes are doubled so run IDs and entity names containing an apostrophe stay
        ' inside the SQL string literal; rows come in ascending NestLevel.
        Dim SQLString As String = String.Format("SELECT * FROM GUIMapContainerLabels WHERE  Run = '{0}' AND ParentEntity = '{1}' ORDER BY NestLevel", Replace(RunID, "'", "''"), Replace(Me.OwningEntityInModel.Name, "'", "''"))
        Dim RS As FutureRecordSet = DatabaseToRead.OpenReadOnlyRecordSet(SQLString)
        If Not RS.EOF Then
            RS.MoveFirst()
            While Not RS.EOF
                Try
                    Dim newLabel As MapContainerLabel
                    Dim MapContainerLabelString As String = RS.Fields("MapContainerLabel").Value

                    ' When labels already exist, a container is reused by name from the parent
                    ' model and created only if no name matches, so a renamed container ends up
                    ' duplicated.
                    If areLabelsAndContainersAlreadyPresent Then
                        'This is the case where we are reading from a Runs subdir for read only. 
                        'We need to try and find the existing container. If the containers were
                        'renamed, we will not find it, and instead will duplicate it.
                        newLabel = Me.OwningEntityInModel.ParentModel.MapContainerFoundFromName(MapContainerLabelString, False)
                        'if it is nothing we have to create a new one.
                        If newLabel Is Nothing Then
                            newLabel = New MapContainerLabel(m_OwningEntity, MapContainerLabelString, Nothing)
                        End If

                    Else
                        newLabel = New MapContainerLabel(m_OwningEntity, MapContainerLabelString, Nothing)
                    End If

                    ' The label reads its own columns from the current row, whether it was just
                    ' created or found.
                    newLabel.ReadPropertiesFromRecordSet(RS)

                Catch ex As Exception
                    ErrorCount += 1
                    ' Any failing row closes the record set and aborts the whole read; rows after
                    ' it, and all map labels, are left unread.
                    RS.Close()
                    Throw New FUTUREException("Errors encountered while reading map containers", ex)
                End Try
                RS.MoveNext()
            End While
        End If
        RS.Close()

        ' Same pattern as the containers, against the GUIMapLabels table, ordered by label name.
        SQLString = String.Format("SELECT * FROM GUIMapLabels WHERE  Run = '{0}' AND ParentEntity = '{1}' ORDER BY MapLabel", Replace(RunID, "'", "''"), Replace(Me.OwningEntityInModel.Name, "'", "''"))
        RS = DatabaseToRead.OpenReadOnlyRecordSet(SQLString)
        If Not RS.EOF Then
            RS.MoveFirst()
            While Not RS.EOF
                Try
                    Dim newLabel As MapLabel
                    Dim MapLabelString As String = RS.Fields("MapLabel").Value
                    If areLabelsAndContainersAlreadyPresent Then
                        'This is the case where we are reading from a Runs subdir for read only. 
                        'We need to try and find the existing container. If the containers were
                        'renamed, we will not find it, and instead will duplicate it.
                        newLabel = Me.OwningEntityInModel.ParentModel.MapLabelFoundFromName(MapLabelString, False)
                        If newLabel Is Nothing Then
                            newLabel = New MapLabel(m_OwningEntity, MapLabelString, Nothing)
                        End If
                    Else
                        newLabel = New MapLabel(m_OwningEntity, MapLabelString, Nothing)
                    End If
                    newLabel.ReadPropertiesFromRecordSet(RS)

                Catch ex As Exception
                    ErrorCount += 1
                    ' A failure here leaves the containers already read in place but stops the
                    ' label read.
                    RS.Close()
                    Throw New FUTUREException("Errors encountered while reading map labels", ex)
                End Try
                RS.MoveNext()
            End While
        End If
        RS.Close()
        Return ErrorCount
    End Function

    ''' <summary>
    ''' Fills the fields that GetMapPropertiesForSQLInsertion declares, using the same names. Only
    ''' the HTML colour is written, so a reloaded map always takes the HTML branch of the colour
    ''' read.
    ''' </summary>
    Friend Overloads Sub WriteMapPropertiesToSqlInsertion(SharedSqlInsertion As SqlInsertion)
        'first write the background color of the map
        ' Now write in HTML
        SharedSqlInsertion.ChangeValue("BackColorHTML", Drawing.ColorTranslator.ToHtml(MapBackColor))

        SharedSqlInsertion.ChangeValue("StraightLines", MapUsesStraightLines)
        'now the background image if present
        With SharedSqlInsertion
            .ChangeValue("BackgroundImageGuid", BackgroundImageGuid.ToString)
            .ChangeValue("IsImageFixedAspectRatio", IsBackgroundImageFixedAspectRatio)

            ' An empty bounds rectangle is written as four zeros; on reading, the zero width is
            ' taken as no bounds, so empty round-trips to empty.
            .ChangeValue("BackgroundImageTop", m_BackgroundImageBounds.Top)
            .ChangeValue("BackgroundImageLeft", m_BackgroundImageBounds.Left)
            .ChangeValue("BackgroundImageWidth", m_BackgroundImageBounds.Width)
            .ChangeValue("BackgroundImageHeight", m_BackgroundImageBounds.Height)
            .ChangeValue("BackgroundImageAngle", BackgroundImageAngle)

            ' Zero map bounds are saved as zeros and come back with IsLoadedFromOldDBFormat set to
            ' True.
            .ChangeValue("MapTop", MapBounds.Top)
            .ChangeValue("MapLeft", MapBounds.Left)
            .ChangeValue("MapWidth", MapBounds.Width)
            .ChangeValue("MapHeight", MapBounds.Height)
            .ChangeValue("QuickViews", WriteQuickViewsToXml())

        End With
    End Sub

    ''' <summary>
    ''' Declares the fourteen map columns with null initial values; WriteMapPropertiesToSqlInsertion
    ''' later changes exactly these names, so adding a column means editing both methods and the
    ''' read.
    ''' </summary>
    Friend Shared Sub GetMapPropertiesForSQLInsertion(ByRef SQLInsertStringToUse As SqlInsertion)
        'This changes SQLInsertStringToUse to add the fields needed for the map
        With SQLInsertStringToUse
            .AddField("BackColorHTML", Nothing, FutureDataType.ftString)
            .AddField("StraightLines", Nothing, FutureDataType.ftBoolean)
            .AddField("BackgroundImageGuid", Nothing, FutureDataType.ftString)
            .AddField("IsImageFixedAspectRatio", Nothing, FutureDataType.ftBoolean)
            .AddField("BackgroundImageTop", Nothing, FutureDataType.ftDouble)
            .AddField("BackgroundImageLeft", Nothing, FutureDataType.ftDouble)
            .AddField("BackgroundImageWidth", Nothing, FutureDataType.ftDouble)
            .AddField("BackgroundImageHeight", Nothing, FutureDataType.ftDouble)
            .AddField("BackgroundImageAngle", Nothing, FutureDataType.ftDouble)
            .AddField("MapTop", Nothing, FutureDataType.ftDouble)
            .AddField("MapLeft", Nothing, FutureDataType.ftDouble)
            .AddField("MapWidth", Nothing, FutureDataType.ftDouble)
            .AddField("MapHeight", Nothing, FutureDataType.ftDouble)
            .AddField("QuickViews", Nothing, FutureDataType.ftMemo)
        End With
    End Sub

    ''' <summary>
    ''' Each label and container writes its own row; this method just walks both lists, labels
    ''' first.
    ''' </summary>
    Friend Overloads Sub WriteLabelsAndContainersToDatabase(Database As FUTUREDatabase, RunID As String)
        For Each EachLabel As MapLabel In MapLabels
            EachLabel.WritePropertiesToDatabase(Database, RunID)
        Next
        For Each EachContainerLabel As MapContainerLabel In MapContainerLabels
            EachContainerLabel.WritePropertiesToDatabase(Database, RunID)
        Next
    End Sub

    ''' <summary>
    ''' Builds XML of the form QuickViews root with a MapName attribute, holding whatever each view
    ''' writes; ReadQuickViewsFromXml ignores MapName and looks only for QuickView elements.
    ''' </summary>
    Friend Overloads Function WriteQuickViewsToXml() As String
        Dim sb As New System.Text.StringBuilder
        ' Writing into a StringBuilder keeps the result in memory, so the returned string can go
        ' straight into the QuickViews memo column.
        Using writer As System.Xml.XmlWriter = System.Xml.XmlWriter.Create(sb)
            'Add XML declaration 
            writer.WriteStartDocument()

            'Write the root element.
            writer.WriteStartElement("QuickViews")

            writer.WriteAttributeString("MapName", OwningEntityInModel.Name)

            For Each EachView As QuickView In Me.QuickViews
                EachView.WriteToXML(writer)
            Next

            ' Close the outer element - The complete entity is stored in between the opening and closing tags 
            writer.WriteEndElement()
            ' end the document.
            writer.WriteEndDocument()
            writer.Close()
        End Using
        Return sb.ToString
    End Function

    Private Overloads Sub ReadQuickViewsFromXml(XmlString As String)
        ' Null, empty or whitespace-only text, such as a null column read as an empty string,
        ' means no quick views and no XML parsing.
        If String.IsNullOrWhiteSpace(XmlString) Then Exit Sub
        Using sr As New System.IO.StringReader(XmlString)
            Using reader As System.Xml.XmlReader = System.Xml.XmlReader.Create(sr)
                ' Positions on the first QuickView element anywhere below the root; if there is
                ' none, nothing is created.
                If reader.ReadToDescendant("QuickView") Then
                    Do
                        Dim NewView As New QuickView(m_OwningEntity, "New QuickView")
                        ' The subtree reader limits each view to its own element; disposing it
                        ' leaves the outer reader at that element's end, which ReadToNextSibling
                        ' needs to move on to the next view.
                        Using xs As System.Xml.XmlReader = reader.ReadSubtree
                            NewView.ReadFromXML(xs)
                        End Using
                        'skip to the next quickview in the list
                    Loop While reader.ReadToNextSibling("QuickView")
                End If
            End Using
        End Using
    End Sub

    Private Overloads Sub DeleteQuickViews()
        ' Enumerates a copy made by GetRange, so if Delete removes the view from QuickViews the
        ' loop over the live list does not break.
        For Each EachView As QuickView In Me.QuickViews.GetRange(0, QuickViews.Count)
            EachView.Delete()
        Next
    End Sub

    Private Overloads Sub DeleteLabels()
        For Each EachLabel As MapLabel In Me.MapLabels.GetRange(0, MapLabels.Count)
            EachLabel.Delete(Nothing)
        Next
    End Sub
    Private Overloads Sub DeleteContainers()
        For Each EachContainer As MapContainerLabel In Me.MapContainerLabels.GetRange(0, MapContainerLabels.Count)
            EachContainer.Delete(Nothing)
        Next
    End Sub

    ''' <summary>
    ''' CallerMemberName fills in the name of the calling property, so a call from the MapBackColor
    ''' setter reports "MapBackColor" on the owning entity.
    ''' </summary>
    Private Overloads Sub NotifyPropertyChanged(<System.Runtime.CompilerServices.CallerMemberName> Optional ByVal propertyName As String = "")
        Me.OwningEntityInModel.NotifyPropertyChanged(propertyName)
    End Sub
    ''' <summary>
    ''' Deletes labels, containers and quick views while the lists and owner still exist, then drops
    ''' the references; afterwards the list properties return Nothing and change notices would fail.
    ''' </summary>
    Public Overloads Sub Delete()
        DeleteLabels()
        DeleteContainers()
        DeleteQuickViews()
        'Set all its reference variables to nothing so we are sure a destroyed objects isn't used again.
        m_OwningEntity = Nothing
        m_MapBackColor = Nothing
        m_BackgroundImage = Nothing
        m_BackgroundImageGuid = Nothing
        m_QuickViews = Nothing
        m_MapLabels = Nothing
        m_MapContainerLabels = Nothing
        m_ActiveEntity = Nothing
    End Sub
    ''' <summary>
    ''' Copies only the scalar map settings; quick views, labels, containers and the active entity
    ''' are not copied.
    ''' </summary>
    Public Overloads Sub CopySettingsTo(ByVal AnotherMap As EntityMapGUIModel)
        AnotherMap.MapBackColor = Me.MapBackColor
        AnotherMap.MapUsesStraightLines = Me.MapUsesStraightLines
        ' Set before the bounds because the Guid setter zeroes bounds and angle when the image is
        ' cleared; copying bounds afterwards makes them match the source. The target's owner must
        ' reach a database for the image lookup.
        AnotherMap.BackgroundImageGuid = Me.BackgroundImageGuid
        AnotherMap.UpdateBackgroundImageBounds(Me.BackgroundImageBounds, Me.BackgroundImageAngle)
        AnotherMap.IsBackgroundImageFixedAspectRatio = Me.IsBackgroundImageFixedAspectRatio
        ' Map bounds go through UpdateMapBounds, so the target raises no change notice for them.
        AnotherMap.UpdateMapBounds(Me.MapBounds)
    End Sub
    ''' <summary>
    ''' Finds a <see cref="MapContainerLabel"/> whose name matches a given entity name.
    ''' </summary>
    ''' <param name="NameOfEntity">The name of the entity to search for.</param>
    ''' <param name="RaiseExceptionIfNothing">If True, raises an exception when no match is found.</param>
    ''' <returns>The matching <see cref="MapContainerLabel"/>, or Nothing if not found and exceptions are disabled.</returns>
    ''' <exception cref="ApplicationException">Thrown when <paramref name="RaiseExceptionIfNothing"/> is True and no match is found.</exception>
    ''' <remarks>Assumes MapContainerLabels have unique names within the collection.</remarks>
    Public Function MapContainerFoundFromName(NameOfEntity As String,
                                              Optional RaiseExceptionIfNothing As Boolean = False) As MapContainerLabel
        ' Only the search term is trimmed, so " Tank " finds a container stored as "Tank" but not
        ' one stored as " Tank".
        NameOfEntity = Trim(NameOfEntity)
        Dim ModelEntity As MapContainerLabel =
            Me.MapContainerLabels.Find(Function(x) x.Name = NameOfEntity)
        If ModelEntity Is Nothing Then
            If RaiseExceptionIfNothing Then
                Throw New ApplicationException(String.Format("Unable to find MapContainerLabel '{0}'.", NameOfEntity))
            End If
        End If
        Return ModelEntity
    End Function
    ''' <summary>
    ''' Finds a <see cref="MapLabel"/> whose name matches a given entity name.
    ''' </summary>
    ''' <param name="NameOfEntity">The name of the entity to search for.</param>
    ''' <param name="RaiseExceptionIfNothing">If True, raises an exception when no match is found.</param>
    ''' <returns>The matching <see cref="MapLabel"/>, or Nothing if not found and exceptions are disabled.</returns>
    ''' <exception cref="ApplicationException">Thrown when <paramref name="RaiseExceptionIfNothing"/> is True and no match is found.</exception>
    ''' <remarks>Assumes MapLabels have unique names within the collection.</remarks>
    Public Function MapLabelFoundFromName(NameOfEntity As String,
                                              Optional RaiseExceptionIfNothing As Boolean = False) As MapLabel
        NameOfEntity = Trim(NameOfEntity)
        Dim MapLabel As MapLabel =
            Me.MapLabels.Find(Function(x) x.Name = NameOfEntity)
        If MapLabel Is Nothing Then
            If RaiseExceptionIfNothing Then
                Throw New ApplicationException(String.Format("Unable to find MapContainerLabel '{0}'.", NameOfEntity))
            End If
        End If
        Return MapLabel
    End Function

    ''' <summary>
    ''' Sets both values with no check and no change notice; callers that need the view refreshed
    ''' must notify themselves.
    ''' </summary>
    Public Sub UpdateBackgroundImageBounds(newBounds As RectangleF, newAngleDegree As Single)
        m_BackgroundImageBounds = newBounds
        m_BackgroundImageAngle = newAngleDegree
    End Sub
    Public Sub UpdateMapBounds(newBounds As RectangleF)
        m_MapBounds = newBounds
    End Sub
End Class
