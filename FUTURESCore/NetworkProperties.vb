' Holds one network's boundary pressure within a scenario and moves it to and from the GUINetworks
' table. GetSqlInsertion lays out the Run, Network and BoundaryPressure columns, and
' WritePropertiesToSqlInsertion fills in the network name and pressure.
Imports FutureDataTypes

''' <summary>
''' Sets the network wide properties for a scenario
''' </summary>
Public Class NetworkProperties
    Inherits EntityInScenario

#Region "settings"
    Private Const DEFAULTBOUNDARYPRESSURE As Double = 100
    Private m_BoundaryPressure As Double


#End Region


#Region "Properties"

    ''' <summary>
    ''' Sets the boundary pressure for dynamic network models
    ''' </summary>
    Public Property BoundaryPressure() As Double
        Get
            Return m_BoundaryPressure
        End Get
        Set(ByVal value As Double)
            ' Written as a negated test so that NaN, which fails every comparison, is also
            ' replaced; any value below atmospheric pressure is raised to it.
            If Not (value >= ATMOSPHERIC_PRESSURE) Then
                value = ATMOSPHERIC_PRESSURE
            End If
            m_BoundaryPressure = value
        End Set
    End Property

#End Region

#Region "Methods"

    Public Overrides Sub CopySettingsTo(ByVal AnotherEntity As Entity)
        ' DirectCast throws if the target is not a NetworkProperties, and assigning through the
        ' property reapplies the clamp on the copy.
        DirectCast(AnotherEntity, NetworkProperties).BoundaryPressure = BoundaryPressure
    End Sub

    Friend Overrides Sub ReadPropertiesFromRecordSet(ByVal RS As FutureRecordSet, ByVal RunID As String, ByVal DatabaseToRead As FUTUREDatabase)
        ' Assigns through the property, so a stored value is clamped like any other.
        BoundaryPressure = Utilities.RemoveDBNulls(RS.Fields("BoundaryPressure").Value, DEFAULTBOUNDARYPRESSURE)
    End Sub

    Public ReadOnly Property Network As Network
        Get
            Return ModelEntity
        End Get
    End Property

    Protected Overrides Sub WritePropertiesToSqlInsertion(ByVal SharedSqlInsertion As SqlInsertion)
        SharedSqlInsertion.ChangeValue("Network", Network.Name)
        SharedSqlInsertion.ChangeValue("BoundaryPressure", BoundaryPressure)
    End Sub

    Friend Overrides Function GetSqlInsertion(ByVal Database As FUTUREDatabase) As SqlInsertion
        Dim output As New SqlInsertion(Database)
        output.TableName = "GUINetworks"

        output.AddField("Run", Nothing, FutureDataType.ftString)
        output.AddField("Network", Nothing, FutureDataType.ftString)
        output.AddField("BoundaryPressure", Nothing, FutureDataType.ftdouble)

        Return output
    End Function

#End Region


#Region "Constructors"
    ''' <summary>
    ''' Leaves m_BoundaryPressure at Double's default of 0, without the clamp, until the property is
    ''' set or a record is read.
    ''' </summary>
    Public Sub New()
    End Sub

    Public Sub New(ByVal Parent_Scenario As Scenario, ByVal Parent_Network As Network)
        MyBase.New(Parent_Scenario, Parent_Network)
        BoundaryPressure = DEFAULTBOUNDARYPRESSURE
    End Sub
#End Region
End Class
