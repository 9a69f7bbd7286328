' Chooses where the form's resampling dates come from, and supplies the per-entity profile data
' and unit factors used when resampling. Radio-button and table-selection events refresh
' m_DatesArray from the first selected entity of the database run picked in
' DateModelBrowseControl, and GetDatesFromSpectre refreshes the same array the same way before
' returning it. UpdateConversionFactors fills the shared m_*ConvFactor fields from m_formValues,
' so it needs calling again whenever those unit settings change. Profile loading returns Nothing
' for entities without data, and can run on the thread pool for batches.
Imports FUTURES.Core

Partial Public Class ResampleDataAndResultsForm
    Inherits Global.FUTURES.GUI.FutureBaseModalForm

#Region "Fields"

#End Region

#Region "Methods"


    Private Sub ResamplingDateOptionChanged(ByVal sender As Object, e As EventArgs) Handles NoResamplingOption.CheckedChanged _
        , SpecifyDatesOption.CheckedChanged _
        , DatesFromSpectreOption.CheckedChanged
        Try
            ' Unchecking one option also raises CheckedChanged, so only the newly checked button's
            ' event does the work, once per switch.
            If DirectCast(sender, RadioButton).Checked Then
                UseDateFromSpectrePanel.Enabled = DatesFromSpectreOption.Checked
                UcDateIntervalStep1.Enabled = SpecifyDatesOption.Checked
                UcDateIntervalStep1.dgvTimeStepCollection.ClearSelection()
                ' Historical data can be used with either resampling choice, but not when no
                ' resampling is chosen.
                UseHistoricalsCheckBox.Enabled = Not NoResamplingOption.Checked
                If DatesFromSpectreOption.Checked Then
                    UpdateDatesArrayFromDBRun()
                End If
            End If
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    Private Sub DateEntityListTable_SelectionChanged(sender As Object, e As EventArgs) Handles DateEntityListTable.SelectionChanged
        If m_initializing = False Then
            Try
                UpdateDatesArrayFromDBRun()
            Catch ex As Exception
                Utilities.ErrorsFromGUI(True, ex, "", Nothing)
            End Try
        End If
    End Sub

    Private Function GetDatesFromSpectre() As DateTime()
        'just update array here
        UpdateDatesArrayFromDBRun()
        Return m_DatesArray
    End Function

    ''' <summary>
    ''' Only the first selected entity supplies dates; with no run, no selection or no data found,
    ''' m_DatesArray keeps its previous value.
    ''' </summary>
    Private Sub UpdateDatesArrayFromDBRun()
        Dim dbRun As DatabaseRun = TryCast(DateModelBrowseControl.DBItem, DatabaseRun)
        If dbRun IsNot Nothing Then
            Dim selected As IEnumerable(Of String) = (From str As String In DateEntityListTable.GetSelectedEntities() Select str)
            If selected.Any Then
                Dim dataProfile As DatabaseProductionProfile = dbRun.GetProductionProfile(selected.First)
                If Not dataProfile.NoDataFound Then
                    m_DatesArray = dataProfile.DatesArray
                End If
            End If
        End If
    End Sub

    Private Sub UpdateConversionFactors()
        If m_formValues.isMetric Then
            ' Example: metric with liquidExpMult 3 gives 0.158987 × 10^-3 = 0.000158987.
            m_liquidConvFactor = 0.158987 * 10 ^ (-m_formValues.liquidExpMult)
            m_gasConvFactor = 28.31657936 * 10 ^ (-m_formValues.gasExpMult)
            m_pressConvFactor = 0.06894757
        Else
            m_liquidConvFactor = 10 ^ (-m_formValues.liquidExpMult)
            ' Example: gasExpMult 6 gives 10^(-6+3) = 0.001.
            m_gasConvFactor = 10 ^ (-m_formValues.gasExpMult + 3)
            m_pressConvFactor = 1.0#
        End If
        m_powerConvFactor = 1.0#
        m_GHGConvFactor = 1.0#
    End Sub


    Private Function GetResampledProfileData(forecast As DatabaseRun, entityName As String) As ProfileData
        Dim dataProfile As DatabaseProductionProfile = FUTUREApplication.Instance.GetDatabaseProfile(forecast, entityName, True)
        Dim pData As ProfileData
        ' A missing profile or one without data yields Nothing, so callers must check the result
        ' before using it.
        If dataProfile Is Nothing OrElse dataProfile.NoDataFound Then Return Nothing
        pData = GetResampledProfileData(dataProfile)
        dataProfile = Nothing
        Return pData
    End Function

    ''' <summary> GetResampledProfileData on a pool thread, so that the profiles of a batch are read side by side. </summary>
    Private Function GetProfileDataAsync(forecast As DatabaseRun, entityName As String) As Task(Of ProfileData)
        ' Exceptions thrown while reading the profile surface when the task is awaited, not here.
        Return Task.Run(Function() GetResampledProfileData(forecast, entityName))
    End Function

#End Region


End Class
