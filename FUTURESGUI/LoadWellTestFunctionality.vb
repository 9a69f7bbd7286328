Option Explicit On

Imports FUTURES.Core

Friend NotInheritable Class LoadWellTestFunctionality
    Private Sub New()
    End Sub

    '''<summary>
    '''Retrieve or create the current WellTestSpectre run on the output database.
    '''</summary>
    '''<param name="dbToOpen">The output database.</param>
    '''<param name="wellTestSelectionText">Input run selection.</param>
    '''<param name="selectedWellTestItem">The UI selected item.</param>
    '''<returns>The WellTestSpectre run.</returns>
    Friend Shared Function GetOrCreateWellTestSpectre(dbToOpen As FUTUREDatabase, wellTestSelectionText As String, selectedWellTestItem As Object) As DatabaseRun
        ' Lookup order is the UI object, then the long name, and only then a new run, so a
        ' name that matches an existing run reuses it instead of creating a duplicate.
        Dim futureWellTestSpectre = TryCast(selectedWellTestItem, DatabaseRun)

        If futureWellTestSpectre Is Nothing Then
            futureWellTestSpectre = dbToOpen.DatabaseRunFromLongName(wellTestSelectionText, False)
        End If

        If futureWellTestSpectre Is Nothing Then
            futureWellTestSpectre = New DatabaseRun(dbToOpen, wellTestSelectionText)
        End If

        ' This also runs for a found run, so an existing run picked by name is set to the
        ' well-test type whatever type it had before.
        futureWellTestSpectre.SetRunTypetoWellTestSpectre()

        Return futureWellTestSpectre
    End Function

    '''<summary>
    '''Resolve the historical source run from user selection.
    '''</summary>
    '''<param name="dbToOpen">The output database.</param>
    '''<param name="historicalSelectionText">Historical run selection.</param>
    '''<param name="selectedHistoricalItem">The UI selected item.</param>
    '''<returns>The historical DatabaseRun.</returns>
    Friend Shared Function GetHistoricalSource(dbToOpen As FUTUREDatabase, historicalSelectionText As String, selectedHistoricalItem As Object) As DatabaseRun
        Dim historicalSpectreSource = TryCast(selectedHistoricalItem, DatabaseRun)

        ' This can still return Nothing when neither the item nor the name matches a run;
        ' unlike the well-test lookup, it never creates one.
        If historicalSpectreSource Is Nothing Then
            historicalSpectreSource = dbToOpen.DatabaseRunFromLongName(historicalSelectionText, False)
        End If

        Return historicalSpectreSource
    End Function

    '''<summary>
    '''Resolve the historical model to an open model (if available).
    '''</summary>
    '''<param name="historicalSource">The historical DatabaseRun.</param>
    '''<param name="resolvedModel">The resolved Model instance.</param>
    '''<param name="needToCloseModel">Whether the resolved model should be closed by the caller.</param>
    '''<returns>True if resolution succeeded; otherwise False.</returns>
    Friend Shared Function TryResolveHistoricalModel(historicalSource As DatabaseRun, ByRef resolvedModel As Model, ByRef needToCloseModel As Boolean) As Boolean
        resolvedModel = Nothing
        needToCloseModel = False
        ' A missing source, or one that is not a model, is not a failure. The method returns
        ' True with a Nothing model so the caller reads from the database run. False is
        ' returned only when opening the model fails.
        If historicalSource Is Nothing Then
            Return True
        End If

        If historicalSource.RunType <> DatabaseRun.RunTypes.Model Then
            Return True
        End If

        For Each modelToReview In FUTUREApplication.Instance.Models
            If modelToReview.ID = historicalSource.ID Then
                resolvedModel = modelToReview
                Return True
            End If
        Next

        ' Reached only when no open model has the same ID. A model opened here is flagged for
        ' closing; one that was already open is left for its existing owner.
        resolvedModel = FUTUREApplication.OpenModel(historicalSource, True, Nothing, DBRunOpenOverrides.None, Nothing)
        needToCloseModel = resolvedModel IsNot Nothing
        Return resolvedModel IsNot Nothing
    End Function

    '''<summary>
    '''Get the historical production profile for a well from either a model or database run.
    '''</summary>
    '''<param name="wellName">The well (entity) name.</param>
    '''<param name="resolvedModel">Optional resolved model instance.</param>
    '''<param name="historicalSource">Optional historical DatabaseRun.</param>
    '''<returns>The historical DatabaseProductionProfile (or Nothing).</returns>
    Friend Shared Function GetHistoricalProductionProfile(wellName As String, resolvedModel As Model, historicalSource As DatabaseRun) As DatabaseProductionProfile
        ' An open model takes precedence over the database run. If the well name matches no
        ' entity, the result is Nothing, with no fallback to the database.
        If resolvedModel IsNot Nothing Then
            Dim desiredEntityWithProfile = resolvedModel.EntityWithProfileFoundFromName(wellName)
            Return desiredEntityWithProfile?.HistoricalProductionProfile
        End If

        If historicalSource Is Nothing Then
            Return Nothing
        End If

        Return historicalSource.GetProductionProfile(wellName)
    End Function

    '''<summary>
    '''Create the insertion template for wellTestSpectre tuples.
    '''</summary>
    '''<param name="databaseToWriteTo">The database that is being written to.</param>
    '''<param name="runID">The run ID.</param>
    '''<returns>The SqlInsertion.</returns>
    Friend Shared Function GetSqlInsertionString(databaseToWriteTo As FUTUREDatabase, runID As String) As SqlInsertion
        ' These values are placeholders that fix each field's type and position. Name,
        ' DatePoint, the cumulatives, rates, pressures and choke are overwritten per record by
        ' PopulateInsertStringForWellTest.
        Dim xInsertString As New SqlInsertion(databaseToWriteTo) With {.TableName = "CumulativesandPressures"}
        xInsertString.AddField("Run", runID, FutureDataType.ftString)
        xInsertString.AddField("Name", "Dummy", FutureDataType.ftString)
        xInsertString.AddField("DatePoint", Now, FutureDataType.ftDate)
        xInsertString.AddField("Oil", 0.0, FutureDataType.[ftdouble])
        xInsertString.AddField("Gas", 0.0, FutureDataType.[ftdouble])
        xInsertString.AddField("Water", 0.0, FutureDataType.[ftdouble])
        xInsertString.AddField("InjectionGas", 0.0, FutureDataType.[ftdouble])
        xInsertString.AddField("InjectionWater", 0.0, FutureDataType.[ftdouble])
        xInsertString.AddField("LiftGas", 0.0, FutureDataType.[ftdouble])
        xInsertString.AddField("OperatingDays", 0.0, FutureDataType.[ftdouble])
        xInsertString.AddField("OilPerCalendarDay", 0.0, FutureDataType.[ftdouble])
        xInsertString.AddField("GasPerCalendarDay", 0.0, FutureDataType.[ftdouble])
        xInsertString.AddField("WaterPerCalendarDay", 0.0, FutureDataType.[ftdouble])
        xInsertString.AddField("LiftGasPerCalendarDay", 0.0, FutureDataType.[ftdouble])
        ' UptimeFraction is written as 1.0 in every record, because the populate step never
        ' sets index 14.
        xInsertString.AddField("UptimeFraction", 1.0, FutureDataType.[ftdouble])
        xInsertString.AddField("ReservoirOrInPressure", 1.0, FutureDataType.[ftdouble])
        xInsertString.AddField("OutPressure", 1.0, FutureDataType.[ftdouble])
        xInsertString.AddField("Choke_64thInch", 0.0, FutureDataType.[ftdouble])
        xInsertString.AddField("ProducedGas", 0.0, FutureDataType.[ftdouble])
        xInsertString.AddField("ProducedGasPerCalendarDay", 0.0, FutureDataType.[ftdouble])
        Return xInsertString
    End Function

    '''<summary>
    '''Populate the SqlInsertion for a single well test record.
    '''</summary>
    '''<param name="xInsertString">The insert template.</param>
    '''<param name="wellName">The well name.</param>
    '''<param name="dateInFutureForm">The date to write.</param>
    '''<param name="cumXYfns">Optional cumulative x-y histories.</param>
    '''<param name="oilRate">Oil rate.</param>
    '''<param name="totalGasRate">Total gas rate.</param>
    '''<param name="waterRate">Water rate.</param>
    '''<param name="liftGasRate">Lift gas rate.</param>
    '''<param name="inPressure">In pressure.</param>
    '''<param name="outPressure">Out pressure.</param>
    '''<param name="chokeSize">Choke size.</param>
    Friend Shared Sub PopulateInsertStringForWellTest(xInsertString As SqlInsertion, wellName As String, dateInFutureForm As Date, cumXYfns As SetOfCumulativesOrRatesAsXYFns,
                                                      oilRate As Double, totalGasRate As Double, waterRate As Double, liftGasRate As Double,
                                                      inPressure As Double, outPressure As Double, chokeSize As Double)
        ' Numeric indices follow the AddField order in GetSqlInsertionString (1 Name, 2
        ' DatePoint, 3 to 9 cumulatives, 10 to 13 rates, 15 and 16 pressures, 17 choke), so
        ' adding or reordering fields there shifts every index here. Index 0 (Run) and index
        ' 14 (UptimeFraction) are never changed and keep their template values.
        With xInsertString
            .ChangeValue(1, wellName)
            .ChangeValue(2, dateInFutureForm)
            If cumXYfns IsNot Nothing Then
                ' Cumulative histories are evaluated at the OLE Automation date, a day count
                ' held as a Double, so the XY functions must use that same x scale.
                .ChangeValue(3, cumXYfns.Oil.f(dateInFutureForm.ToOADate()))
                Dim totGas As Double = cumXYfns.TotalGas.f(dateInFutureForm.ToOADate())
                .ChangeValue(4, totGas)
                .ChangeValue(5, cumXYfns.Water.f(dateInFutureForm.ToOADate()))
                .ChangeValue(6, cumXYfns.InjectionGas.f(dateInFutureForm.ToOADate()))
                .ChangeValue(7, cumXYfns.InjectionWater.f(dateInFutureForm.ToOADate()))
                Dim liftG As Double = cumXYfns.LiftGas.f(dateInFutureForm.ToOADate())
                .ChangeValue(8, liftG)
                .ChangeValue(9, cumXYfns.OperatingDays.f(dateInFutureForm.ToOADate()))
                ' Produced gas excludes lift gas: a cumulative total gas of 500 with 120 of
                ' lift gas writes 380.
                .ChangeValue("ProducedGas", totGas - liftG)
            Else
                ' Every cumulative is reset explicitly because this sub mutates the insertion
                ' in place; if one insertion serves several records, skipping these would
                ' carry the previous record's values forward.
                .ChangeValue(3, 0.0)
                .ChangeValue(4, 0.0)
                .ChangeValue(5, 0.0)
                .ChangeValue(6, 0.0)
                .ChangeValue(7, 0.0)
                .ChangeValue(8, 0.0)
                .ChangeValue(9, 0.0)
                .ChangeValue("ProducedGas", 0.0)
            End If
            .ChangeValue(10, oilRate)
            .ChangeValue(11, totalGasRate)
            .ChangeValue(12, waterRate)
            .ChangeValue(13, liftGasRate)
            .ChangeValue(15, inPressure)
            .ChangeValue(16, outPressure)
            .ChangeValue(17, chokeSize)
            ' Same rule as ProducedGas, applied to rates: a total gas rate of 900 with a lift
            ' gas rate of 150 writes 750.
            .ChangeValue("ProducedGasPerCalendarDay", totalGasRate - liftGasRate)
        End With
    End Sub

    '''<summary>
    '''Finalize a well test spectre by writing properties, completion command and update size.
    '''</summary>
    '''<param name="futureWellTestSpectre">The wellTestSpectre run to finalize.</param>
    '''<param name="sourceDescription">The original name of the source database.</param>
    '''<param name="nRecordsWritten">The number of records written.</param>
    Friend Shared Sub FinalizeWellTestSpectre(futureWellTestSpectre As DatabaseRun, sourceDescription As String, nRecordsWritten As Integer)
        futureWellTestSpectre.WriteSpectrePropertiesToDB(sourceDescription, sourceDescription)
        futureWellTestSpectre.SubmitProfilesWriteCompleteCommand()
        futureWellTestSpectre.UpdateSizeOfSpectreOrForecastToDB(nRecordsWritten)
    End Sub


End Class
