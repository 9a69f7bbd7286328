' Base form for editing one model entity with a scenario selector. SetModelEntity or the
' ParentModel setter binds the form to a model and clears the cached scenario entity and
' presentation model. Those are rebuilt lazily from the entity's active-scenario data on first
' access, and cleared again when the model's active scenario changes. On close the form unbinds
' itself, then tells the former model that a user action completed. Subclasses override the empty
' event hooks to refresh their own controls.
Option Explicit On

Imports FUTURES.Core

Public Class FormWithScenarioSelection

    Private WithEvents m_MyModelEntity As EntityInModel
    Private m_MyScenarioPM As EntityPresentationModel
    Private m_MyScenarioEntity As EntityInScenario
    Private WithEvents m_ParentModel As Model
    Private m_EditingMultiScenarioRun As Boolean = False
    Private m_Initialising As Boolean = False

    Public UseMetricUnits As Boolean

    ''' <summary>
    ''' Setting the model drops the bound entity and scenario caches. Any non-null model marks the
    ''' form as editing a multi-scenario run. The scenario selector is also pointed at the new
    ''' model.
    ''' </summary>
    Public Property ParentModel() As Model
        Get
            Return m_ParentModel
        End Get
        Set(ByVal Value As Model)
            m_ParentModel = Value

            'Reset any influence previous parent model has had...
            m_MyModelEntity = Nothing
            ResetScenarioEntity()

            If m_ParentModel IsNot Nothing Then
                m_EditingMultiScenarioRun = True ' Assume this is 'too complicated' for now
            Else
                m_EditingMultiScenarioRun = False
            End If

            ScenarioSelection.ParentModel = m_ParentModel

        End Set
    End Property

    Private Sub ResetScenarioEntity()

        m_MyScenarioEntity = Nothing
        m_MyScenarioPM = Nothing

    End Sub

    Protected ReadOnly Property MyScenarioPM() As EntityPresentationModel
        Get
            ' Built only once a scenario entity exists, so it stays Nothing for entities without
            ' scenario properties.
            If m_MyScenarioPM Is Nothing AndAlso MyScenarioEntity IsNot Nothing Then
                m_MyScenarioPM = EntityPresentationModel.CreateTypeSpecificPM(MyScenarioEntity)
            End If

            Return m_MyScenarioPM
        End Get
    End Property

    Protected ReadOnly Property MyScenarioEntity() As EntityInScenario
        Get
            ' Lazily taken from the entity's active scenario. It is left Nothing when the entity
            ' has no scenario properties, so callers must handle Nothing.
            If m_MyScenarioEntity Is Nothing AndAlso MyModelEntity IsNot Nothing AndAlso MyModelEntity.HasScenarioProperties Then
                m_MyScenarioEntity = MyModelEntity.EntityInActiveScenario
            End If
            Return m_MyScenarioEntity
        End Get
    End Property

    Protected ReadOnly Property MyModelEntity() As EntityInModel
        Get
            Return m_MyModelEntity
        End Get
    End Property

    ''' <summary>
    ''' Returns the same entity typed as the forecast-profile subtype, for subclasses whose entity
    ''' is of that kind.
    ''' </summary>
    Protected ReadOnly Property MyModelEntityWithForecastProfile() As EntityInModelWithForecastProfile
        Get
            Return m_MyModelEntity
        End Get
    End Property

    Friend ReadOnly Property ActiveScenario() As Scenario
        Get
            Return ParentModel.ActiveScenario
        End Get
    End Property

    Protected Sub New()

        InitializeComponent()
        GUI.FormTools.ApplyOSFont(Me)

    End Sub
    ''' <summary>
    ''' Binds the form to an entity, or unbinds it when passed Nothing. Clearing the caches first
    ''' ensures the scenario getters re-read data for the new entity.
    ''' </summary>
    Friend Overridable Sub SetModelEntity(ByVal NewModelEntity As EntityInModel)

        ResetScenarioEntity()

        m_MyModelEntity = NewModelEntity

        If NewModelEntity Is Nothing Then
            ' Clearing this WithEvents field also stops the model's events from reaching this
            ' form.
            m_ParentModel = Nothing
            Exit Sub
        End If

        If Not NewModelEntity.HasScenarioProperties Then
            m_EditingMultiScenarioRun = False
        Else
            m_EditingMultiScenarioRun = True
        End If

        m_ParentModel = MyModelEntity.ParentModel

        ScenarioSelection.ParentModel = m_ParentModel

        ' Exact string match, so any other units value, such as "Imperial" or "metric", selects
        ' non-metric units.
        If MyModelEntity.ParentModel.Units = "Metric" Then
            UseMetricUnits = True
        Else
            UseMetricUnits = False
        End If

        UpdateFormTextProperty()

    End Sub
    Friend Overridable Sub UpdateFormTextProperty()

        Me.Text = MyModelEntity.Name & " [" & MyModelEntity.ParentModel.Name & "]"

    End Sub
    Public ReadOnly Property EditingMultiScenarioRun() As Boolean
        Get
            Return m_EditingMultiScenarioRun
        End Get
    End Property

    Private Sub FormWithScenarioSelection_FormClosed(sender As Object, e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Try
            ' The parent model must be captured before SetModelEntity(Nothing) clears the entity,
            ' or it could no longer be notified.
            Dim ModelPendingUpdateAfterClosing As Model

            If MyModelEntity IsNot Nothing Then
                ModelPendingUpdateAfterClosing = MyModelEntity.ParentModel
            End If

            SetModelEntity(Nothing)

            If ModelPendingUpdateAfterClosing IsNot Nothing Then
                ModelPendingUpdateAfterClosing.RaiseUserActionCompletedEvent(Me)
            End If

        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    Protected Sub FormWithScenarioSelection_Load(sender As Object, e As System.EventArgs) Handles Me.Load
        Try
            If DesignMode Then Exit Sub

            m_Initialising = True

            ' Done once per form instance: the first load places the form at the top-left of the
            ' working area of the screen showing the main window.
            If m_IsFirstTimeLoading Then
                Me.Location = Screen.FromControl(frmMainV2.Instance).WorkingArea.Location
                m_IsFirstTimeLoading = False
            End If

            ' Code to prevent window being bigger than screen...
            FormTools.ConstrainSizeToVisibleScreenArea(Me)

            m_Initialising = False
        Catch ex As System.Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    Protected Overridable Sub ParentModel_ActiveScenarioChanging(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles m_ParentModel.ActiveScenarioChanging
    End Sub
    Protected Overridable Sub ParentModel_ActiveScenarioChanged(sender As Object, e As System.EventArgs) Handles m_ParentModel.ActiveScenarioChanged
        Try
            ' When the model has no active scenario or is closing or deleted, the caches are left
            ' untouched.
            If m_ParentModel.ActiveScenario Is Nothing Or m_ParentModel.IsClosing Or m_ParentModel.IsDeleted Then
                Exit Sub ' No need to update the GUI, the model & decisions have been deleted!!
            End If
            ' Forces the next MyScenarioEntity access to fetch the entity's data for the newly
            ' active scenario.
            ResetScenarioEntity()
        Catch ex As System.Exception
            ErrorsFromGUI(True, ex, "", Nothing)
            ' The cleanup is guarded separately so a second failure while closing does not escape
            ' the event handler.
            Try
                ShutdownAfterException()
            Catch
            End Try
        End Try


    End Sub
    ''' <summary>
    ''' Detaches from the model and closes the form, skipping Close when the form is already
    ''' disposed.
    ''' </summary>
    Friend Sub ShutdownAfterException()
        ResetScenarioEntity()
        m_ParentModel = Nothing

        If Not Me.IsDisposed Then Me.Close()

    End Sub

    ''' <summary>
    ''' Empty hook raised by both the entity and the model; subclasses override it to refresh after
    ''' a user action.
    ''' </summary>
    Protected Overridable Sub ActOnGuiNeedsUpdating(ByVal sender As Object, ByVal e As System.EventArgs) Handles m_MyModelEntity.UserActionCompleted, m_ParentModel.UserActionCompleted
    End Sub
    Protected Overridable Sub model_EntityChanged(ByVal e As FUTURESEventArgs) Handles m_ParentModel.EntityChanged
    End Sub

    ''' <summary>
    ''' Starts True for each instance and is cleared after the first Load positions the form.
    ''' </summary>
    Private m_IsFirstTimeLoading As Boolean = True
End Class
