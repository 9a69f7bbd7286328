''' <summary>
''' Presentation wrapper that views its model entity as an HCField and its scenario entity as
''' HcFieldProperties.
''' </summary>
Public Class HCFIeldPresentationModel
    Inherits EntityPresentationModel

    Private ReadOnly Property MyHCField As HCField
        Get
            Return DirectCast(ModelEntity, HCField)
        End Get
    End Property
    Private ReadOnly Property MyHCFieldProperties As HcFieldProperties
        Get
            Return DirectCast(ScenarioEntity, HcFieldProperties)
        End Get
    End Property

End Class
