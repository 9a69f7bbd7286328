Imports System.ComponentModel

''' <summary>
''' Represents a user-unfriendly named entity property, a user-friendly display name, and a propertyinfo
''' </summary>
Public Class EntityPropertyInformation
    Dim m_expectedUnits As String
    Dim m_DisplayName As String
    Private ReadOnly m_PropertyName As String

    ''' <summary>
    ''' The sentinels are compared by reference, so only these shared instances count as ignored or
    ''' separator.
    ''' </summary>
    Public Shared ReadOnly IgnoredPropInfo As New EntityPropertyInformation("<Ignore>", "<Ignore>", "")
    Public Shared ReadOnly SeparatorPropInfo As New EntityPropertyInformation("", "-----", "")

    ''' <summary>
    ''' Creates a new entity property information with the specified name, display name and expected units.
    ''' </summary>
    ''' <param name="entityPropertyName"> The name of the entity property</param>
    ''' <param name="entityDisplayName"> The nicely formatted display name of the property </param>
    ''' <param name="entityExpectedUnits"> The units this property is expected to be be in </param>
    Public Sub New(ByVal entityPropertyName As String, ByVal entityDisplayName As String, entityExpectedUnits As String)
        m_DisplayName = entityDisplayName
        m_expectedUnits = entityExpectedUnits
        m_PropertyName = entityPropertyName
    End Sub

    ''' <summary>
    ''' Returns the propertyinfo for this entity property.
    ''' </summary>
    Public ReadOnly Property PropertyInfo() As EntityPropertyInformation
        Get
            Return Me
        End Get
    End Property

    ''' <summary>
    ''' Gets or sets a brief, nicely formatted display name for the property.
    ''' </summary>
    Public Property DisplayName() As String
        Get
            Return m_DisplayName
        End Get
        Set(ByVal value As String)
            m_DisplayName = value
        End Set
    End Property

    ''' <summary>
    ''' Gets the ungly name for the entity property.
    ''' </summary>
    Public ReadOnly Property PropertyName() As String
        Get
            Return m_PropertyName
        End Get
    End Property

    Public ReadOnly Property ExpectedUnits As String
        Get
            Return m_expectedUnits
        End Get
    End Property
End Class


''' <summary>
''' Represents a mapping between an entity property and a database column. 
''' </summary>
Public Class ColumnMapping
    Implements INotifyPropertyChanged

    Private ReadOnly m_OwningList As IEnumerable(Of ColumnMapping)
    Public Event PropertyChanged(sender As Object, e As PropertyChangedEventArgs) Implements INotifyPropertyChanged.PropertyChanged
    ''' <summary>
    ''' With no argument, the caller's member name is used as the property name.
    ''' </summary>
    Public Overridable Sub NotifyPropertyChanged(<System.Runtime.CompilerServices.CallerMemberName> Optional propertyName As String = "")
        RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
    End Sub


    ''' <summary>
    ''' gets or sets the name of the source database column being mapped
    ''' </summary>
    Public Property SourceColumnName As String

    ''' <summary>
    ''' Creates a new mapping, owned by the specified list, that has no entity property assigned.
    ''' </summary>
    ''' <param name="owningList"> The list that owns this mapping</param>
    Public Sub New(ByVal owningList As IEnumerable(Of ColumnMapping))
        m_OwningList = owningList
        ' Starts as the ignored sentinel rather than Nothing, so ExpectedUnits gives the
        ' sentinel's empty units.
        m_mappedProperty = EntityPropertyInformation.IgnoredPropInfo
    End Sub

    ''' <summary>
    ''' Creates a new mapping for the specified source db column name that has no entity property assigned.
    ''' </summary>
    ''' <param name="owningList"> The list that owns this mapping</param>
    ''' <param name="columnName"> The name of the source db column being mapped.</param>
    Public Sub New(ByVal owningList As IEnumerable(Of ColumnMapping), ByVal columnName As String)
        Me.New(owningList)
        Me.SourceColumnName = columnName
    End Sub

    Dim m_mappedProperty As EntityPropertyInformation
    ''' <summary>
    ''' Gets or sets the entity property info for this column. A null or separator value assigns the ignored property; a property already used by another column is not assigned.
    ''' </summary>
    Public Property PropertyInfo As EntityPropertyInformation
        Get
            Return m_mappedProperty
        End Get
        Set(value As EntityPropertyInformation)
            ' Assigning the instance already mapped returns without raising any change
            ' notification.
            If value Is m_mappedProperty Then Return

            If value Is EntityPropertyInformation.SeparatorPropInfo OrElse value Is Nothing Then value = EntityPropertyInformation.IgnoredPropInfo

            ' Duplicates are found by reference, not by name, and only for real properties, so any
            ' number of columns can stay ignored. This column is in the owning list too, but it
            ' cannot match itself because the same value already returned above. Without an owning
            ' list, no duplicate check is made.
            If value IsNot EntityPropertyInformation.IgnoredPropInfo AndAlso m_OwningList IsNot Nothing AndAlso m_OwningList.Any(Function(x) x.PropertyInfo Is value) Then
                ' A rejected value leaves the previous mapping in place.
                EvvezoTaskDialog.EvvezoMessageBox.Show("'" & value.DisplayName & "' is already assigned to a column.")
            Else
                m_mappedProperty = value
            End If

            ' Both notifications are raised even when the value is rejected, so bound views
            ' re-read and show the mapping that was kept.
            NotifyPropertyChanged(NameOf(ColumnMapping.PropertyInfo))
            ' ExpectedUnits is derived from the mapped property, so it changes with it.
            NotifyPropertyChanged(NameOf(ColumnMapping.ExpectedUnits))


        End Set
    End Property

    Public ReadOnly Property ExpectedUnits() As String
        Get
            If m_mappedProperty Is Nothing Then Return String.Empty
            Return m_mappedProperty.ExpectedUnits
        End Get
    End Property
End Class
