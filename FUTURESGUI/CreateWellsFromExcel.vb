' Creates wells in the active model from rows of at least five columns: well name, reservoir name,
' parent node name, prediction start date and an active flag. Each row with a non-blank well name
' gets a name from NameCheck and is never rejected for being a duplicate. A reservoir or parent
' node that cannot be found by name is created on the spot, and a new node is attached to the
' network head node. After the well is built, its scenario dates and disabled status are set, then
' ReadCumsAtPredStartFromHistIfNecessary is called and the well is added to the returned list.
Imports FUTURES.Core

Friend Class CreateWellsFromExcel

    Public Sub New()

        ' This call is required by the designer.
        Me.InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        FormTools.ApplyOSFont(Me)

    End Sub

    Protected Overrides ReadOnly Property TitleForOpenFileDialog As String
        Get
            Return MyBase.TitleForOpenFileDialog & "wells"
        End Get
    End Property

    Protected Overrides Function CreateEntitiesFromDataArray(ByVal dataArray(,) As Object) As List(Of Core.EntityInModel)
        Dim activeModel As Model = frmMainV2.Instance.GetActiveModel(True)
        Dim columns As Integer = dataArray.GetLength(1)
        Dim newWell As Well
        Dim res As Reservoir
        Dim parentNode As Node
        Dim nodeName, resName, wellName, nodeNameToCheck, resNameToCheck, wellNameToCheck As String
        Dim numberOfRows As Integer = dataArray.GetLength(0)
        ' The first five columns are read, and any extra columns are ignored.
        If columns < 5 Then
            Throw New ApplicationException("You need to select five columns of data in Excel")
        End If

        Dim i As Integer
        Dim newEntityList As New List(Of Core.EntityInModel)
        Try
            For i = 0 To numberOfRows - 1
                'first check name and get a unique name if necessary
                wellName = Trim(CStr(dataArray(i, 0)))
                If wellName <> "" Then
                    wellNameToCheck = wellName
                    ' Whatever name NameCheck leaves in wellNameToCheck is used as-is, so a
                    ' duplicate well name is created under the altered name instead of being
                    ' rejected.
                    activeModel.NameCheck(wellNameToCheck, Nothing, False)
                    'next find the reservoir
                    resName = Trim(CStr(dataArray(i, 1)))
                    ' If no reservoir matches, a new Reservoir is created under a
                    ' NameCheck-approved version of the typed name.
                    res = activeModel.ReservoirFoundFromName(resName, False)
                    If res Is Nothing Then 'create a new reservoir
                        resNameToCheck = resName
                        activeModel.NameCheck(resNameToCheck, Nothing, False)
                        res = New Reservoir(activeModel, resNameToCheck)
                    End If
                    'find the parent node
                    nodeName = Trim(CStr(dataArray(i, 2)))
                    ' A missing parent node is created the same way and hung from the active
                    ' network's head node.
                    parentNode = activeModel.NodeFoundFromName(nodeName, False, False)
                    If parentNode Is Nothing Then 'create a new node
                        nodeNameToCheck = nodeName
                        activeModel.NameCheck(nodeNameToCheck, Nothing, False)
                        parentNode = New Node(activeModel, nodeNameToCheck, True)
                        parentNode.ParentNode = activeModel.ActiveNetwork.HeadNode
                    End If
                    'now create the well
                    newWell = New Well(parentNode, res, wellNameToCheck)
                    ' This fixed early date from the code is the fallback when column 3 holds
                    ' neither a date nor a serial within range.
                    Dim predSartDate As Date = #1/1/1900#
                    If IsDate(dataArray(i, 3)) Then
                        predSartDate = CDate(dataArray(i, 3))
                    ElseIf IsNumeric(dataArray(i, 3)) Then 'try converting from date number
                        Dim datenumber As Double = CDbl(dataArray(i, 3))
                        If datenumber >= 0 And datenumber <= Date.MaxValue.ToOADate Then
                            predSartDate = Date.FromOADate(datenumber)

                        End If
                    End If
                    ' The parsed date is written as TerminationDate on every scenario's
                    ' WellProperties.
                    For Each wp As WellProperties In newWell.ScenarioEntities
                        wp.TerminationDate = predSartDate
                    Next
                    ' AndAlso keeps CDbl away from non-numeric cells. Only a numeric zero (0 or
                    ' "0") disables the well in all scenarios, and blank, text or any non-zero
                    ' value leaves its status untouched.
                    If IsNumeric(dataArray(i, 4)) AndAlso CDbl(dataArray(i, 4)) = 0 Then '0 is passed for the active flag
                        newWell.SetStatusForAllScenarios(NodeStates.Disabled)
                    End If
                    ' This call comes after the scenario dates and status have been set on the new
                    ' well.
                    newWell.ReadCumsAtPredStartFromHistIfNecessary()
                    newEntityList.Add(newWell)
                End If
            Next
        Catch ex As Exception
            ' An exception ends the loop, and wells created before it are still returned.
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try

        Return newEntityList
    End Function

End Class
