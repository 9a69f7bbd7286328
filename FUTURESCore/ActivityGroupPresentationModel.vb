''' <summary>
''' Concrete presentation model for an activity group that adds only private typed views of the
''' inherited model and scenario entities.
''' </summary>
Public Class ActivityGroupPresentationModel
    Inherits ActivityBasePresentationModel

#Region " Constructors and class factories "
    Public Sub New()
    End Sub
#End Region

#Region "  Private properties "

    Private ReadOnly Property MyActivityGroup As ActivityGroup
        Get
            Return Me.ModelEntity
        End Get
    End Property

    Private ReadOnly Property MyActivityGroupProperties As ActivityGroupProperties
        Get
            Return Me.ScenarioEntity
        End Get
    End Property

#End Region
End Class
