' Represents a named map viewport that lives in a map model's QuickViews list and reports its
' lifecycle to the parent model. Constructing one adds it to that list and raises an entity-added
' event. Delete raises entity-removed, takes it out of the list and clears the parent reference,
' so members that reach the parent fail afterwards. Name and Index changes raise entity-changed
' events. The viewport rectangle, name and list position round-trip through a QuickView XML
' element.
Imports System.Drawing
Imports System.Xml

Public Class QuickView
    Implements IEntityWithGUI

    ''' <summary>
    ''' Map area the view shows, saved as the X, Y, Width and Height child elements.
    ''' </summary>
    Public ViewPort As RectangleF

#Region "Properties"
    Private m_Name As String
    Private m_ParentEntity As IEntityWithMapGUI
    Public ReadOnly Property parentEntity As IEntityWithMapGUI Implements IEntityWithGUI.parentEntity
        Get
            Return m_ParentEntity
        End Get
    End Property

    Public Property Name As String
        Get
            Return m_Name
        End Get
        Set(value As String)
            ' Only a real change raises the event, so assigning the same name again is silent.
            If value <> m_Name Then
                m_Name = value
                Me.NotifyPropertyChanged()
            End If

        End Set
    End Property

    ''' <summary>
    ''' Setting clamps the value to 0 through Count-1, so 7 in a list of four becomes 3, then moves
    ''' the view and raises a change event even when its position does not change.
    ''' </summary>
    Public Property Index As Integer
        Get
            Return m_ParentEntity.MapModel.QuickViews.IndexOf(Me)
        End Get
        Set(value As Integer)
            If value < 0 Then
                value = 0
            End If
            If value > m_ParentEntity.MapModel.QuickViews.Count - 1 Then
                value = m_ParentEntity.MapModel.QuickViews.Count - 1
            End If
            m_ParentEntity.MapModel.QuickViews.Move(Me, value)
            Me.NotifyPropertyChanged()
        End Set
    End Property
#End Region

#Region "Events"
    Friend Event NameChanged()
#End Region

#Region "Overrides"
    ''' <summary>
    ''' Creating an instance has side effects: the instance is appended to the map model's
    ''' QuickViews and an entity-added event is raised.
    ''' </summary>
    Public Sub New(ByVal parentEntity As IEntityWithMapGUI, Optional ByVal QVName As String = "New QuickView")
        m_Name = QVName
        m_ParentEntity = parentEntity

        parentEntity.MapModel.QuickViews.Add(Me)
        parentEntity.ParentModel.RaiseEntityAdded(New FUTURESEventArgs(Me))
    End Sub

    ''' <summary>
    ''' The removal event is raised while the view is still in the list. The parent is cleared last,
    ''' so reading Index, changing Name or calling Delete again afterwards throws
    ''' NullReferenceException.
    ''' </summary>
    Public Sub Delete()
        m_ParentEntity.ParentModel.RaiseEntityRemoved(New FUTURESEventArgs(Me))

        m_ParentEntity.MapModel.QuickViews.Remove(Me)

        m_ParentEntity = Nothing
    End Sub

    ''' <summary>
    ''' Private alias that satisfies the interface's Name member.
    ''' </summary>
    Private ReadOnly Property Name1 As String Implements IEntityWithGUI.Name
        Get
            Return Me.Name
        End Get
    End Property

#End Region

#Region "Methods"

    ''' <summary>
    ''' Writes the name as an attribute and X, Y, Width, Height and Index as child elements in that
    ''' order, which ReadFromXML depends on.
    ''' </summary>
    Friend Sub WriteToXML(xWriter As XmlWriter)
        xWriter.WriteStartElement("QuickView")
        xWriter.WriteAttributeString("QvName", Me.Name)
        With xWriter
            .WriteStartElement("X")
            .WriteValue(ViewPort.X)
            .WriteEndElement()
            .WriteStartElement("Y")
            .WriteValue(ViewPort.Y)
            .WriteEndElement()
            .WriteStartElement("Width")
            .WriteValue(ViewPort.Width)
            .WriteEndElement()
            .WriteStartElement("Height")
            .WriteValue(ViewPort.Height)
            .WriteEndElement()
            .WriteStartElement("Index")
            .WriteValue(Index)
            .WriteEndElement()


        End With
        xWriter.WriteEndElement() 'QuickView
    End Sub

    ''' <summary>
    ''' Expects the reader to be positioned just before the QuickView start element. It reads the
    ''' four coordinates by position, not by element name, and each ReadElementContentAsFloat
    ''' consumes one element and moves on to the next.
    ''' </summary>
    Friend Sub ReadFromXML(xReader As XmlReader)
        With xReader
            .Read() 'start of Quickview element
            Me.Name = .GetAttribute("QvName")
            ' Moves from the start tag onto the X element.
            .Read() 'X
            With ViewPort
                .X = xReader.ReadElementContentAsFloat
                .Y = xReader.ReadElementContentAsFloat
                .Width = xReader.ReadElementContentAsFloat
                .Height = xReader.ReadElementContentAsFloat
            End With
            ' Index is optional; when absent the view stays at the end.
            If .NodeType = XmlNodeType.Element Then
                ' The view is already in the list from its constructor, so this clamps the index
                ' and moves the view to it.
                Me.Index = xReader.ReadElementContentAsInt
            Else
                Me.Index = m_ParentEntity.MapModel.QuickViews.Count - 1
            End If
        End With
    End Sub

    ''' <summary>
    ''' CallerMemberName supplies the calling property's name, so Name and Index report themselves
    ''' without passing a string.
    ''' </summary>
    Private Sub NotifyPropertyChanged(<Runtime.CompilerServices.CallerMemberName> Optional propertyName As String = "")
        parentEntity.ParentModel.RaiseEntityChanged(New FUTURESEventArgs(Me, propertyName))

    End Sub

#Region "Interface IEntityWithGUI"
    Public ReadOnly Property ParentContainer As MapContainerLabel Implements IEntityWithGUI.ParentContainer
        Get
            ' Quick views never belong to a container label.
            Return Nothing
        End Get
    End Property

    Public ReadOnly Property TopCoordinate As Single
        Get
            Throw New System.NotImplementedException()
        End Get
    End Property

    Public ReadOnly Property LeftCoordinate As Single
        Get
            Throw New System.NotImplementedException()
        End Get
    End Property

    Public Property RotationAngle As Single Implements IEntityWithGUI.RotationAngle
        Get
            Throw New System.NotImplementedException()
        End Get
        Set(value As Single)
            Throw New System.NotImplementedException()
        End Set
    End Property

    Public ReadOnly Property ToolTipForGUI As String Implements IEntityWithGUI.ToolTipForGUI
        Get
            ' The tooltip shows only the view's name.
            Return m_Name
        End Get
    End Property

    Public ReadOnly Property DetailsTextForGUI As String Implements IEntityWithGUI.DetailsTextForGUI
        Get
            Throw New System.NotImplementedException()
        End Get
    End Property

    Public Sub updateBoundsFromGUI(newBounds As RectangleF, newAngle As Single) Implements IEntityWithGUI.updateBoundsFromGUI
        Throw New System.NotImplementedException()
    End Sub

    Public Sub updateContainerFromGUI(newValue As MapContainerLabel) Implements IEntityWithGUI.updateContainerFromGUI
        Throw New System.NotImplementedException(String.Format("Quickview '{0}' cannot be assigned to a container group.", Me.Name))
    End Sub
#End Region

#End Region

End Class
