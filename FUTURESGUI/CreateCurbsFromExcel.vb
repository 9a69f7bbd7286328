' Builds one Curb per row of a five-column Excel range: curb name, the entity with a forecast
' profile that it modifies, implementation date, termination date and remarks. Rows with a blank
' name are skipped silently. Rows whose name is already taken, or whose target entity cannot be
' found, are logged to the session log and counted, and one warning after the loop reports the
' total. The finished curbs are collected into the returned list, and the constructor fills in the
' default range, workbook path and help text.
Option Explicit On
Imports FUTURES.Core
Partial Friend Class CreateCurbsFromExcel
    Inherits CreateEntitiesFromExcel

    Protected Overrides ReadOnly Property TitleForOpenFileDialog As String
        Get
            Return MyBase.TitleForOpenFileDialog & "Curbs"
        End Get
    End Property

    Protected Overrides Function CreateEntitiesFromDataArray(dataArray(,) As Object) As List(Of EntityInModel)
        'Returns the list of entities to be added
        Dim activeModel As Model
        activeModel = frmMainV2.Instance.GetActiveModel(True)
        Dim numColumns As Integer
        numColumns = dataArray.GetLength(1)
        Dim dataRows As Integer
        dataRows = dataArray.GetLength(0)

        Dim thisCurb As Curb
        Dim nodeFromExcel As EntityInModelWithForecastProfile
        ' This check sits outside the Try, so a range narrower than five columns throws to the
        ' caller instead of going to ErrorsFromGUI.
        If numColumns < 5 Then
            Throw New ApplicationException("You need to select five columns of data in Excel")
        End If
        Dim listToDo As New List(Of EntityInModel)
        'Start main code
        Try
            Dim row As Integer
            Dim nameFromExcel, trimmedName, nodeNameFromExcel, problemList As String
            Dim valueFromExcel As Double
            Dim bIgnore As Boolean = False
            Dim problemCounter As Integer

            For row = 0 To dataRows - 1
                ' The flag is reset on every row, so a problem on one row never suppresses the
                ' next.
                bIgnore = False
                nameFromExcel = Trim(dataArray(row, 0))
                trimmedName = nameFromExcel
                If nameFromExcel <> "" Then
                    ' The clash test depends on NameCheck changing nameFromExcel when the name is
                    ' in use. If the text no longer matches the saved trimmed copy, the row is
                    ' skipped, and the original name is restored so the log shows what the user
                    ' typed.
                    activeModel.NameCheck(nameFromExcel, Nothing, True)
                    If trimmedName <> nameFromExcel Then
                        bIgnore = True 'name already used
                        nameFromExcel = trimmedName
                        ' Holds only the reason for the current row and is written to the log in
                        ' the Else branch below.
                        problemList = "The name '" & nameFromExcel & "' is already in use." & vbCr
                        problemCounter += 1
                    End If
                    If Not bIgnore Then
                        nodeNameFromExcel = Trim(dataArray(row, 1))
                        nodeFromExcel = activeModel.EntityWithProfileFoundFromName(nodeNameFromExcel)
                        If nodeFromExcel Is Nothing Then
                            bIgnore = True 'node not found
                            problemList = "Cannot find node/well/group/.. '" & nodeNameFromExcel
                            problemCounter += 1
                        End If
                    End If
                    If Not bIgnore Then
                        thisCurb = New Curb(activeModel, nameFromExcel)
                        thisCurb.EntityForModification = nodeFromExcel
                        Dim entityInScenario As CurbProperties
                        ' If a date cell is empty or invalid, the curb runs for one year from the
                        ' model start date.
                        Dim implementation As Date = activeModel.StartDate  'default values if there is no input in the worksheet
                        Dim termination As Date = activeModel.StartDate.AddYears(1) 'default values if there is no input in the worksheet
                        ' A cell can arrive either as a date or as an Excel serial number. A
                        ' number below 0 or beyond Date.MaxValue is ignored and the default is
                        ' kept, so -3 leaves implementation at the model start.
                        If IsDate(dataArray(row, 2)) Then
                            implementation = CType(dataArray(row, 2), Date)
                        ElseIf IsNumeric(dataArray(row, 2)) Then
                            valueFromExcel = CType(dataArray(row, 2), Double)
                            If valueFromExcel >= 0 And valueFromExcel <= Date.MaxValue.ToOADate Then
                                implementation = Date.FromOADate(valueFromExcel)
                            End If
                        End If
                        If IsDate(dataArray(row, 3)) Then
                            termination = CType(dataArray(row, 3), Date)
                        ElseIf IsNumeric(dataArray(row, 3)) Then
                            valueFromExcel = CType(dataArray(row, 3), Double)
                            If valueFromExcel >= 0 And valueFromExcel <= Date.MaxValue.ToOADate Then
                                termination = Date.FromOADate(valueFromExcel)
                            End If
                        End If
                        ' The same pair of dates is written into the properties of every scenario,
                        ' so all scenarios start out identical.
                        For Each entityInScenario In thisCurb.ScenarioEntities
                            entityInScenario.ImplementationDate = implementation
                            entityInScenario.TerminationDate = termination
                        Next
                        thisCurb.Remarks.Append(CStr(dataArray(row, 4)))
                        listToDo.Add(thisCurb)
                    Else
                        LogEntry.WriteToLog("Unable to create Curb '" & nameFromExcel & "' - " & problemList, False, frmMainV2.Instance.GetActiveModel(True), LogEntryTypes.Input_Error)

                    End If
                End If
            Next row
            ' The count covers rows that were skipped, not rows that were created.
            If problemCounter > 0 Then
                EvvezoTaskDialog.EvvezoMsgBox("Problems were encountered with " & CStr(problemCounter) & " Curbs and these were not created. For details, click on 'Tools/View Log of Current Session' from the main menu",
                             MsgBoxStyle.Exclamation, "Evvezo FUTURES")
            End If
        Catch ex As Exception
            ' An exception partway through the loop is reported here, and the curbs built before
            ' it are still returned.
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try

        Return listToDo
    End Function

    Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

        'managing the defaults for textboxes
        DataBox.Text = "Sheet1!A2:E200" 'default 
        TextWorkbook.Text = "C:\New Curb.xlsx" 'default 
        ' The label text here and the default range A2:E200 match the five columns required above.
        LabelColumnContent.Text = "Data should be in columns arranged  - Name of Curb (must be unique), Name of Node/Well/Group/etc to which it applies (can be repeated), Implementation date, Termination date, Remarks" 'usually depends on the option chosen e.g. delete modifier
        LabelOverview.Text = "This option creates new Curbs in the currently active run from a list of Curbs in Excel. Each new Curb applies to the specified node or well."
        LabelRange.Text = "Excel range containing the list of Curbs - e.g. 'Sheet1'!A2:E200 or named range. Do NOT include header."
        Me.Text = "Create Curbs from Excel list"
    End Sub

End Class
