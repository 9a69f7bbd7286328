' Creates planned changes in the active model from rows of at least four columns: change name,
' node or well name, implementation date and remarks. For each row with a non-blank name, the
' method first rejects names already in use. It then looks up the target node and finally builds a
' PlannedChange tied to that node. The parsed date is written to every scenario's properties. Each
' rejected row is written to the session log and counted, and one message at the end reports the
' count.
Imports FUTURES.Core

Friend Class CreatePlannedChangesFromExcel

    Public Sub New()

        ' This call is required by the designer.
        Me.InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        FormTools.ApplyOSFont(Me)
    End Sub

    Protected Overrides ReadOnly Property TitleForOpenFileDialog As String
        Get
            Return MyBase.TitleForOpenFileDialog & "planned changes"
        End Get
    End Property

    Protected Overrides Function CreateEntitiesFromDataArray(ByVal dataArray(,) As Object) As List(Of Core.EntityInModel)
        Dim activeModel As Model = frmMainV2.Instance.GetActiveModel(True)
        Dim columns As Integer = dataArray.GetLength(1)
        Dim newPlannedChange As PlannedChange
        Dim nodeOrWell As Node
        Dim errorText, changeName, nodeName, nameToCheck As String
        Dim hasError As Boolean
        Dim numberOfErrors As Integer
        Dim numberOfRows As Integer = dataArray.GetLength(0)
        ' More than four columns are accepted, and only the first four are read.
        If columns < 4 Then
            Throw New ApplicationException("You need to select four columns of data in Excel - Name of Change, Name of Well/Node to which it applies, Implementation Date, Remarks")
        End If

        Dim i As Integer
        Dim newEntityList As New List(Of Core.EntityInModel)
        Try
            For i = 0 To numberOfRows - 1
                ' hasError is reset for every row. errorText is only read when this row set
                ' hasError, so a leftover message from an earlier row is never logged.
                hasError = False
                'first check name and get a unique name if necessary
                changeName = Trim(CStr(dataArray(i, 0)))
                nameToCheck = changeName
                'ensure name is unique
                If nameToCheck <> "" Then
                    ' Unlike the well import, a duplicate is rejected here rather than created
                    ' under the altered name that NameCheck returns.
                    activeModel.NameCheck(nameToCheck, Nothing, True)
                    If changeName <> nameToCheck Then
                        hasError = True
                        errorText = "The planned change name '" & changeName & "' is already in use." & ControlChars.Cr
                        numberOfErrors = numberOfErrors + 1
                    End If
                    'next find the entity name
                    If Not hasError Then
                        nodeName = Trim(CStr(dataArray(i, 1)))
                        ' The node lookup runs only after the name passed, so each row adds at
                        ' most one error to numberOfErrors.
                        nodeOrWell = activeModel.NodeFoundFromName(nodeName, True, False)
                        If nodeOrWell Is Nothing Then
                            hasError = True
                            errorText = "Cannot find node/well '" & nodeName
                            numberOfErrors = numberOfErrors + 1

                        End If
                    End If
                    'now create the planned change
                    If Not hasError Then
                        newPlannedChange = New PlannedChange(activeModel, nameToCheck)
                        newPlannedChange.EntityForModification = nodeOrWell
                        ' The model start date is the fallback when the date cell is neither a
                        ' date nor a usable number.
                        Dim implementationDate As Date = activeModel.StartDate
                        ' IsDate is tried first so that Date values and date text convert
                        ' directly. Plain numbers are then read as OLE Automation date serials,
                        ' the format Excel uses for dates.
                        If IsDate(dataArray(i, 2)) Then
                            implementationDate = CDate(dataArray(i, 2))
                        ElseIf IsNumeric(dataArray(i, 2)) Then 'try converting from date number
                            Dim datenumber As Double = CDbl(dataArray(i, 2))
                            ' Negative serials and serials above the largest representable Date
                            ' are ignored, which leaves the start-date fallback in place.
                            If datenumber >= 0 And datenumber <= Date.MaxValue.ToOADate Then
                                implementationDate = Date.FromOADate(datenumber)
                            End If
                        End If
                        ' Every scenario of the new change gets the same date, stored as its
                        ' TerminationDate.
                        For Each pcp As PlannedChangeProperties In newPlannedChange.ScenarioEntities
                            pcp.TerminationDate = implementationDate
                        Next
                        newPlannedChange.Remarks.Append(CType(dataArray(i, 3), String))
                        newEntityList.Add(newPlannedChange)
                    Else
                        ' The log entry carries the Input_Error type, and the message box below
                        ' sends the user to this session log for the details.
                        LogEntry.WriteToLog("Unable to create planned change '" & nameToCheck & "' - " & errorText, False, frmMainV2.Instance.GetActiveModel(True), Core.LogEntryTypes.Input_Error)
                    End If
                End If
            Next

            'message re errors
            If numberOfErrors > 0 Then
                ' One message covers all failed rows. For example, 2 duplicate names and 1 unknown
                ' node give "Problems were encountered with 3 planned changes".
                EvvezoTaskDialog.EvvezoMsgBox("Problems were encountered with " & numberOfErrors & " planned changes and these were not created. For details, click on 'Tools/View Log of Current Session' from the main menu", MsgBoxStyle.Exclamation, "Evvezo FUTURES")
            End If
        Catch ex As Exception
            ' An exception stops the remaining rows. Planned changes already built are still
            ' returned.
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try

        Return newEntityList
    End Function

End Class
