''' <summary>
''' Base for per-step compositions. It keeps the owning entity, and the step count used to size the
''' arrays is read through that owner's model.
''' </summary>
Public MustInherit Class HCComposition
    Private m_ParentEntity As Entity
    Public ReadOnly Property ParentEntity As Entity
        Get
            Return m_ParentEntity
        End Get
    End Property
    Public Sub Delete()
        ' After this, ParentEntity is Nothing, so NumberOfCalcSteps can no longer be evaluated.
        m_ParentEntity = Nothing
    End Sub
    Sub New(Parent_Entity As Entity)
        m_ParentEntity = Parent_Entity
    End Sub

    Protected ReadOnly Property NumberOfCalcSteps As Integer
        Get
            ' The owner must be an EntityInModelWithForecastProfile or the cast throws. The count
            ' comes from the model's forecast run.
            Return DirectCast(ParentEntity, EntityInModelWithForecastProfile).ParentModel.MeAsForecastRun.NumberOfCalculationSteps
        End Get
    End Property
End Class
