' Creates new Projects, Fields, Reservoirs or Nodes in the active model from a single column of
' names, with the entity type taken from the combo box that the constructor places in the form's
' layout. CreateEntitiesFromDataArray walks the rows of the array it is given. It skips blank
' cells, rejects any name that NameCheck would alter, and builds one entity per accepted name. It
' returns the list of new entities and shows one summary message naming the rejected names.
Imports FUTURES.Core

Friend Class CreateOtherEntitiesFromExcel

    Public Sub New()

        ' This call is required by the designer.
        Me.InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Dim mainTable As TableLayoutPanel = MainTableLayoutPanel
        ' Puts the label and the type combo box in row 2 of the main table, beside each other, and
        ' lets that row size itself to their height.
        mainTable.Controls.Add(Me.Label1, 0, 2)
        mainTable.Controls.Add(EntityTypeComboBox, 1, 2)
        mainTable.RowStyles(2).SizeType = SizeType.AutoSize
        ' A default selection keeps SelectedItem non-null, because both TitleForOpenFileDialog and
        ' the Select Case below call ToString or CStr on it.
        EntityTypeComboBox.SelectedItem = "Project"

        LabelOverview.Text = "This option creates new Entities in the currently active Model from a list of names in Excel. "
        LabelRange.Text = "Excel range containing the list of names - e.g. 'Sheet1'!A2:A200 or named range. Do NOT include header. "
        LabelColumnContent.Text = "Data should be in a single column containing the names of the Entities to be created (each must be unique). "
    End Sub

    Protected Overrides ReadOnly Property TitleForOpenFileDialog As String
        Get
            ' Appends the chosen type name, for example "Project", to the base title.
            Return MyBase.TitleForOpenFileDialog & EntityTypeComboBox.SelectedItem.ToString
        End Get
    End Property

    ''' <summary>
    ''' The array is indexed rows first (dimension 0) and columns second (dimension 1), and the rows
    ''' are read from index 0.
    ''' </summary>
    Protected Overrides Function CreateEntitiesFromDataArray(ByVal dataArray(,) As Object) As List(Of Core.EntityInModel)
        Dim activeModel As Model = frmMainV2.Instance.GetActiveModel(True)
        Dim columns As Integer = dataArray.GetLength(1)
        Dim entityName As String
        Dim numberOfRows As Integer = dataArray.GetLength(0)
        Dim newEntity As EntityInModel
        ' This check sits outside the Try, so a multi-column selection reaches the caller as an
        ' exception instead of going to ErrorsFromGUI.
        If columns <> 1 Then
            Throw New ApplicationException("You need to select a single column in Excel")
        End If

        Dim i As Integer
        Dim newEntityList As New List(Of Core.EntityInModel)
        Dim namesAlreadyInUseList As New List(Of String)
        ' The head node is read once, and every new Node created below is hung from it as its
        ' parent.
        Dim headnode As Node = activeModel.ActiveNetwork.HeadNode
        Try
            For i = 0 To numberOfRows - 1
                'data validation
                entityName = Trim(CStr(dataArray(i, 0)))
                ' Empty or whitespace-only cells trim to an empty string and are skipped without
                ' being reported.
                If entityName <> "" Then
                    Dim nameToCheck As String = entityName
                    ' NameCheck gets a copy of the name and is compared with the original
                    ' afterwards. Any change it makes means the name is already taken.
                    activeModel.NameCheck(nameToCheck, Nothing, True)
                    ' For example, if "Alpha" already exists, nameToCheck comes back different
                    ' from "Alpha", so the row goes to namesAlreadyInUseList and no entity is
                    ' built.
                    If nameToCheck = entityName Then 'the name doesn't need to be modified to ensure uniqueness
                        Select Case CStr(EntityTypeComboBox.SelectedItem)
                            Case "Project"
                                newEntity = New Project(activeModel, entityName)
                            Case "Field"
                                newEntity = New HCField(activeModel, entityName)
                            Case "Reservoir"
                                newEntity = New Reservoir(activeModel, entityName)
                            Case "Node"
                                ' The new node gets the network head node as its parent right
                                ' after construction, through the AsNode view of the entity.
                                newEntity = New Node(activeModel, entityName, True)
                                newEntity.AsNode.ParentNode = headnode
                        End Select

                        ' Only names that passed the check reach this list, and it is the method's
                        ' return value.
                        newEntityList.Add(newEntity)
                    Else 'name not unique so don't add this entity
                        namesAlreadyInUseList.Add(entityName)
                    End If
                End If
            Next

            'message regarding entities not created
            If namesAlreadyInUseList.Count > 0 Then
                Dim errorsb As New System.Text.StringBuilder
                ' Example: for five names of which two are taken, with "Project" selected, the
                ' message begins "Successful creation of 3 Projects". The two taken names follow,
                ' each on its own line. If every name was taken, only the warning text is shown.
                If newEntityList.Count > 0 Then
                    errorsb.Append("Successful creation of " & newEntityList.Count.ToString & " " & CStr(EntityTypeComboBox.SelectedItem) & "s, but the following could not be created, because their names are already in use - " & vbLf)
                    For Each errorstring As String In namesAlreadyInUseList
                        errorsb.Append(vbLf & errorstring)
                    Next
                Else
                    errorsb.Append("WARNING - Nothing created, because all the names are already in use - " & vbLf)
                End If
                EvvezoTaskDialog.EvvezoMsgBox(errorsb.ToString, MsgBoxStyle.Exclamation, "Names already in use")
            End If
        Catch ex As Exception
            ' An exception partway through stops the loop. Entities already added stay in the
            ' returned list.
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try

        Return newEntityList
    End Function
End Class
