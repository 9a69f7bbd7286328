Imports FUTURES.Core

''' <summary>
''' Map pictogram for one Reservoir. Its caption adds active and total well counts to the name
''' whenever the total is above zero.
''' </summary>
Friend Class ReservoirPictogram
    Inherits PrimaryEntityBasePictogram

    'The Reservoir object represent by this pictogram:
    Private m_Reservoir As Reservoir


    Public Sub New(ByVal ReservoirToRepresent As Reservoir, reservoirsMap As EntityMapGUI)

        ' This must be set before Initialize. The base class may call the overridden
        ' RefreshPropertiesFromEntity, which reads ReservoirRepresented and would throw if the
        ' field were still Nothing.
        m_Reservoir = ReservoirToRepresent
        Me.Initialize(ReservoirToRepresent, reservoirsMap.DisplayedMap)
        'at this stage, the pictogram properties have not yet been created (They will be when this method is called again from the EntityMapGUI.
        Me.RefreshPropertiesFromEntity()

    End Sub

    Public ReadOnly Property ReservoirRepresented() As Reservoir
        Get
            ' This holds Nothing once Delete has run, so any later access throws.
            If m_Reservoir IsNot Nothing Then
                Return m_Reservoir
            Else
                Throw New ApplicationException("Reservoir pictogram has no associated Reservoir.")
            End If
        End Get
    End Property

    Public Overrides Sub Delete()

        'Remove the pictogram from the diagram and release its ShapeNode:
        MyBase.Delete()
        'Release the Reservoir references held by the Pictogram:
        m_Reservoir = Nothing
    End Sub


    ''' <summary>
    ''' Text used as the caption for display on the map.
    ''' </summary>
    Protected Overrides Function GetTextForCaptionLabel() As String
        With Me.ReservoirRepresented

            ' The counts are Doubles. A total of zero or less shows the name alone. Example: "R1"
            ' with 3 of 5 wells gives "R1", a new line, then "[3 / 5 wells]".
            Dim totalWellCount As Double = .TotalWellCountForMapDisplay
            If totalWellCount > 0 Then
                Dim activeWellCount As Double = .ActiveWellCountForMapDisplay
                Return String.Format("{0}{3}[{1} / {2} wells]", .Name, activeWellCount, totalWellCount, System.Environment.NewLine)
            Else
                Return .Name
            End If
        End With
    End Function

    Public Overrides Sub RefreshPropertiesFromEntity()

        ' Any failure here is rethrown as a FUTUREException naming the node, with the original as
        ' its inner exception.
        Try

            'Check if this has been called by the base class, before this class is fully defined:
            If Me.ReservoirRepresented.PictogramProps Is Nothing Then Exit Sub

            MyBase.RefreshPropertiesFromEntity()

            Call Me.UpdateParentContainerFromEntity(Me.EntityRepresented.ParentContainer)

        Catch ex As Exception
            Throw New FUTUREException(String.Format("Errors encountered while updating diagram for node '{0}'", Me.EntityRepresented.Name), ex)
        End Try

    End Sub

End Class
