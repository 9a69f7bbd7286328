''' <summary>
''' Holds one log message together with the model and entity it concerns. Setting AboutEntity also
''' sets AboutRun to the entity's model, and setting AboutRun captures a forecast run's current
''' time-step start. WriteAndClear sets problem flags on a forecast run according to the entry type.
''' It then writes one row to the application's log and, when the model has a database, one to that
''' model's log, optionally shows the text in the status bar, and drops its references. WriteToLog
''' builds and writes an entry in one call.
''' </summary>
Public Class LogEntry


	Public EntryType As LogEntryTypes = LogEntryTypes.Information
	Public TextOfEntry As String
	Public AlsoWriteStatusBar As Boolean = False
	''' <summary>
	''' Set when the entry is created, so the logged time is the creation time rather than the time
	''' WriteAndClear runs.
	''' </summary>
	Private m_DateTimeOfEntry As DateTime = Now

	Private m_AboutRun As Model
	Private m_AboutEntity As EntityInModel
	Private m_TimeStepStart As Date

	Public Property AboutRun As Model
	Get
			' An entity's own model takes precedence over a model assigned directly.
			If Not m_AboutEntity Is Nothing Then
				Return m_AboutEntity.ParentModel
			Else
				Return m_AboutRun
			End If
	End Get
	Set(ByVal value As Model)
			m_AboutRun = value
			If Not m_AboutRun Is Nothing AndAlso Not m_AboutRun.MeAsForecastRun Is Nothing Then
				' Captured at assignment, so later time steps of the run don't change the value
				' logged.
				m_TimeStepStart = m_AboutRun.MeAsForecastRun.Date_StartOfCurrentTimeStep
			Else
				m_TimeStepStart = Nothing
			End If
	End Set
	End Property

	Public Property AboutEntity As EntityInModel
		Get
			Return m_AboutEntity
		End Get
		Set(ByVal value As EntityInModel)
			m_AboutEntity = value
			If Not m_AboutEntity Is Nothing Then
				' Routed through AboutRun so the time-step start is captured. Clearing the entity
				' leaves the last model in m_AboutRun.
				AboutRun = m_AboutEntity.ParentModel
			End If
		End Set
	End Property

	ReadOnly Property TimeStepStart As Object
		Get
			' A Date can't hold Nothing, so the default Date marks an unset value and is returned
			' as Nothing for the TimeStepStart column.
			If Not m_TimeStepStart = Nothing Then
				Return m_TimeStepStart
			Else
				Return Nothing
			End If
		End Get
	End Property
	ReadOnly Property AboutEntity_Name As String
		Get
			Dim TempName As String = String.Empty
			If Not m_AboutEntity Is Nothing Then
				TempName = m_AboutEntity.Name
			End If
			Return TempName
		End Get
	End Property
	ReadOnly Property AboutEntity_Type As String
		Get
			Dim TempName As String = String.Empty
			If Not m_AboutEntity Is Nothing Then
				TempName = m_AboutEntity.GetType.Name
			End If
			Return TempName
		End Get
	End Property


	Public Sub WriteAndClear()
		Try
			If FUTUREApplication.Instance Is Nothing Then Exit Sub
			Dim TempText As String = TextOfEntry
			Dim TextLength As Integer = TempText.Length
			' Only the first 4000 characters are kept; e.g. a 4500-character text loses its last
			' 500. A Nothing text fails at Length and ends in the Catch block.
			If TextLength > 4000 Then
				TempText = TempText.Remove(4000, TextLength - 4000)
			End If

			If Not AboutRun Is Nothing Then
				If Not AboutRun.MeAsForecastRun Is Nothing Then
					With AboutRun.MeAsForecastRun
						' Warnings set the minor-problems flag and problems set the problems flag.
						' Calculation errors, input errors and bugs set the error flag, and other
						' types set no flag.
						Select Case EntryType
							Case LogEntryTypes.Calculation_Warning
								.MinorProblemsEncounteredDuringCalculations = True
							Case LogEntryTypes.Calculation_Problem
								.ProblemsEncounteredDuringCalculation = True
							Case LogEntryTypes.Calculation_Error
								.ErrorEncounteredDuringCalculation = True
							Case LogEntryTypes.Input_Error
								.ErrorEncounteredDuringCalculation = True
							Case LogEntryTypes.Bug
								.ErrorEncounteredDuringCalculation = True
						End Select
					End With

				End If
			End If

            ' The application-wide row is submitted at once, with Run set to Nothing when the
            ' model has no database.
            With FUTUREApplication.Instance.DBForUndoChanges.GetSqlInsertionForLogEntries
                .ChangeValue("DateTimeOfEntry", m_DateTimeOfEntry)
                If Not AboutRun Is Nothing AndAlso Not AboutRun.Database Is Nothing Then
                    .ChangeValue("Run", AboutRun.ID)
                Else
                    .ChangeValue("Run", Nothing)

                End If
                .ChangeValue("SessionID", FUTUREApplication.Instance.SessionID)
                .ChangeValue("TextOfEntry", TempText)
                .ChangeValue("EntryType", EntryType.ToString())
                .ChangeValue("EntityName", AboutEntity_Name)
                .ChangeValue("EntityType", AboutEntity_Type)
                .ChangeValue("TimeStepStart", TimeStepStart)
                .SubmitCurrentValuesToGroup()
                .SubmitGroup()
            End With

            If Not AboutRun Is Nothing AndAlso Not AboutRun.Database Is Nothing Then
                If Not AboutRun.MeAsForecastRun Is Nothing Then
                    ' A forecast run only adds the row to its group here, whereas the other two
                    ' writes submit their group straight away.
                    With AboutRun.MeAsForecastRun.SqlInsertionForLogEntries
                        .ChangeValue("DateTimeOfEntry", m_DateTimeOfEntry)
                        .ChangeValue("Run", AboutRun.ID)
                        .ChangeValue("SessionID", FUTUREApplication.Instance.SessionID)
                        .ChangeValue("TextOfEntry", TempText)
                        .ChangeValue("EntryType", EntryType.ToString())
                        .ChangeValue("EntityName", AboutEntity_Name)
                        .ChangeValue("EntityType", AboutEntity_Type)
                        .ChangeValue("TimeStepStart", TimeStepStart)
                        .SubmitCurrentValuesToGroup()
                    End With
                Else
                    With AboutRun.Database.GetSqlInsertionForLogEntries
                        .ChangeValue("DateTimeOfEntry", m_DateTimeOfEntry)
                        .ChangeValue("Run", AboutRun.ID)
                        .ChangeValue("SessionID", FUTUREApplication.Instance.SessionID)
                        .ChangeValue("TextOfEntry", TempText)
                        .ChangeValue("EntryType", EntryType.ToString())
                        .ChangeValue("EntityName", AboutEntity_Name)
                        .ChangeValue("EntityType", AboutEntity_Type)
                        .ChangeValue("TimeStepStart", TimeStepStart)
                        .SubmitCurrentValuesToGroup()
                        .SubmitGroup()
                    End With
                End If
            End If
            If AlsoWriteStatusBar Then
                FUTUREApplication.ChangeStatusMessage(TempText, -1)
            End If
		Catch ex As Exception
			' Any failure is passed to ErrorsFromWritingToLog rather than thrown to the caller.
			ErrorsFromWritingToLog(ex)
		End Try
		' Reached after the Try block whether writing succeeded or failed, but not after the early
		' Exit Sub when no application exists.
		m_AboutRun = Nothing
		m_AboutEntity = Nothing
		TextOfEntry = Nothing
	End Sub

	''' <summary>
	''' No entity is attached, so EntityName and EntityType are written as empty strings.
	''' </summary>
	Public Shared Sub WriteToLog(ByVal Message As String, ByVal AlsoWriteStatusBar As Boolean, ByVal AboutRun As Model, ByVal EntryType As LogEntryTypes)
		If FUTUREApplication.Instance Is Nothing Then Exit Sub
		Dim NewEntry As LogEntry = New LogEntry
		NewEntry.TextOfEntry = Message
		NewEntry.AlsoWriteStatusBar = AlsoWriteStatusBar
		NewEntry.AboutRun = AboutRun
		NewEntry.EntryType = EntryType
		NewEntry.WriteAndClear()
	End Sub

End Class
