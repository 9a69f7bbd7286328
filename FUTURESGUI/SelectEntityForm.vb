' A selection dialog that lists model entities supplied by a derived form's GetEntityList
' override, then either deletes the chosen ones or hands them to the main form for table editing.
' The constructor raises _initializing around InitializeComponent so that UpdateListBox does
' nothing while designer code runs. Load fills the labels and the list only when the form has an
' Owner. ParentRun lazily takes the main form's active model and caches it, and the filter
' properties derive a node or reservoir from that model or from CurrentActiveEntity. Each handler
' sends exceptions to ErrorsFromGUI rather than letting them escape.
Imports FUTURES.Core

Friend Class SelectEntityForm

#Region "Control event procedures"


    Private Sub SelectAllButton_Click(ByVal eventSender As System.Object,
                                     ByVal eventArgs As System.EventArgs) Handles SelectAllButton.Click


        Try
            ' Wrapping the loop in BeginUpdate/EndUpdate lets the list repaint once after all rows
            ' are selected instead of once per row.
            With EntitiesListBox
                .BeginUpdate()
                Dim i As Int32
                For i = 0 To .Items.Count - 1
                    .SetSelected(i, True)
                Next
                .EndUpdate()
            End With
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    Private Sub Cancel_Button_Click(ByVal eventSender As System.Object,
                                         ByVal eventArgs As System.EventArgs) Handles Cancel_Button.Click
        Try
            Me.Close()
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try

    End Sub

    Private Sub DeleteButton_Click(ByVal eventSender As System.Object,
                                         ByVal eventArgs As System.EventArgs) Handles DeleteButton.Click
        Try
            If EntitiesListBox.SelectedItems.Count = 0 Then
                EvvezoTaskDialog.EvvezoMessageBox.Show("You need to select one or more items to be deleted.", "Delete Failed", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            End If
            Dim msgBoxIcon As MessageBoxIcon
            ' The icon depends only on the first selected item: if it is a Categorisation the
            ' prompt shows an error icon, otherwise a warning. Other selected items are not
            ' inspected.
            If TypeOf CType(EntitiesListBox.SelectedItems(0), EntityInModel) Is Categorisation Then
                msgBoxIcon = MessageBoxIcon.Error
            Else
                msgBoxIcon = MessageBoxIcon.Warning
            End If
            ' A single selection is named in the prompt; several are counted, e.g. three selected
            ' gives "delete the 3 items selected?". Both prompts default to Button2 (No), so
            ' pressing Enter cancels.
            If EntitiesListBox.SelectedItems.Count = 1 Then
                If EvvezoTaskDialog.EvvezoMessageBox.Show("Do you wish to delete '" _
                 & CType(EntitiesListBox.SelectedItems(0), EntityInModel).Name & "'?",
                                                       "Confirm Delete",
                                                       MessageBoxButtons.YesNo,
                                                       msgBoxIcon,
                                                       MessageBoxDefaultButton.Button2) = CType(DialogResult.No, DialogResult) Then
                    Exit Sub
                End If
            Else
                If EvvezoTaskDialog.EvvezoMessageBox.Show("Do you wish to delete the " _
                & EntitiesListBox.SelectedItems.Count & " items selected?",
                                                      "Confirm Delete",
                                                      MessageBoxButtons.YesNo,
                                                      msgBoxIcon,
                                                      MessageBoxDefaultButton.Button2) = CType(DialogResult.No, DialogResult) Then
                    Exit Sub
                End If
            End If
            ' Nothing leaves the list until UpdateListBox calls GetEntityList again, so deleted
            ' entities drop out only on that rebuild. The model is then told that a user action
            ' completed.
            For Each entity As FUTURES.Core.EntityInModel In EntitiesListBox.SelectedItems
                entity.Delete(Nothing)
            Next
            UpdateListBox()
            ParentRun.RaiseUserActionCompletedEvent(Me)
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Double-clicking the list follows the same path as pressing OK.
    ''' </summary>
    Private Sub OKButton_Click(ByVal eventSender As System.Object,
                              ByVal eventArgs As System.EventArgs) _
                               Handles OKButton.Click,
                               EntitiesListBox.DoubleClick
        Try

            ' With an empty list the handler returns without closing the form or setting a result.
            If EntitiesListBox.Items.Count = 0 Then
                Exit Sub
            End If
            If EntitiesListBox.SelectedItems.Count = 0 Then
                If EvvezoTaskDialog.EvvezoMessageBox.Show("You have not selected any items. Do you want to select some items for editing?",
                                           "No items selected",
                                           MessageBoxButtons.YesNo,
                                           MessageBoxIcon.Warning,
                                           MessageBoxDefaultButton.Button2) = DialogResult.No Then
                    Me.DialogResult = Windows.Forms.DialogResult.Cancel
                    Me.Close()
                    Exit Sub
                Else
                    ' The dialog stays open for the user to pick items: OKButton has no DialogResult of its
                    ' own (under Mono that would close the dialog before this handler runs).
                    Exit Sub
                End If
            End If
            ' The list is rebuilt from the current selection on every OK, so EntityType always
            ' reflects the first item picked most recently.
            _selectedEntities.Clear()

            For Each ent As FUTURES.Core.EntityInModel In EntitiesListBox.SelectedItems
                _selectedEntities.Add(ent)
            Next


            ' The dialog is hidden before the edit form opens. DialogResult becomes OK only after
            ' GUIEditEntities returns; if it throws, the result is reset to None.
            Me.Hide()

            'Bring table editing form up.

            frmMainV2.Instance.GUIEditEntities(_selectedEntities,
                                EditTableOption.Checked, False)


            Me.DialogResult = DialogResult.OK

        Catch ex As Exception
            Me.DialogResult = DialogResult.None
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try

    End Sub

#End Region


    Private _parentRun As Core.Model
    ''' <summary>
    ''' On first read, and while nothing is cached, the active model is fetched from the main form
    ''' and stored. If none can be found, the getter throws rather than returning Nothing. The
    ''' setter can replace the cached model.
    ''' </summary>
    Protected Property ParentRun() As Core.Model
        Get

            If _parentRun Is Nothing AndAlso Core.FUTUREApplication.Instance IsNot Nothing _
                AndAlso frmMainV2.Instance.GetActiveModel(True) IsNot Nothing Then
                _parentRun = frmMainV2.Instance.GetActiveModel(True)
            End If
            If _parentRun Is Nothing Then Throw New ApplicationException("Select Form has no active Run.")
            Return _parentRun
        End Get
        Set(value As Core.Model)
            _parentRun = value
        End Set
    End Property

    Protected ReadOnly Property GetNodeForFilter() As Core.Node
        Get

            Dim nd As Node = GetNodeOrWellForFilter
            ' A node of the base type is swapped for its parent, so filters work on the node above
            ' it.
            If nd.NodeTypeIsBase Then nd = nd.ParentNode
            Return nd
        End Get
    End Property
    Protected ReadOnly Property GetNodeOrWellForFilter() As Core.Node
        Get
            Dim nd As Node
            ' A node in CurrentActiveEntity takes precedence. Otherwise the active network's
            ' active node is used, falling back to its head node when none is active.
            If TypeOf CurrentActiveEntity Is Node Then
                Return CType(CurrentActiveEntity, Node)
            Else
                With ParentRun.ActiveNetwork
                    nd = .ActiveNode
                    If nd Is Nothing Then
                        nd = .HeadNode
                    End If
                End With
            End If
            Return nd
        End Get

    End Property
    Protected ReadOnly Property GetReservoirForFilter() As Core.Reservoir
        Get

            Return ParentRun.MyReservoirsContainer.ActiveReservoir
        End Get
    End Property


    Protected _initializing As Boolean = False

    ''' <summary>
    ''' Returns the runtime type of the first selected entity, or EntityInModel before anything has
    ''' been selected.
    ''' </summary>
    Protected ReadOnly Property EntityType() As Type
        Get
            If _selectedEntities.Count > 0 Then
                Return _selectedEntities.Item(0).GetType
            Else
                Return GetType(EntityInModel)
            End If
        End Get
    End Property

    Private _selectedEntities As List(Of Core.EntityInModel)

    ''' <summary>
    ''' Derived forms must override this. The base version throws, so UpdateListBox would fail on
    ''' it.
    ''' </summary>
    Protected Overridable Function GetEntityList() As List(Of EntityInModel)
        Throw New NotSupportedException("Function GetEntityList should be overridden by derived class.")
    End Function

    Protected Overridable Sub UpdateLabels()
    End Sub

    Protected Sub UpdateListBox()

        ' The guard skips list building while the constructor is still running designer code.
        If Not _initializing Then
            Dim lst As List(Of EntityInModel) = GetEntityList()
            With EntitiesListBox
                .BeginUpdate()
                .Items.Clear()
                .Items.AddRange(lst.ToArray())
                .EndUpdate()
            End With

            ' Delete, Select All and OK are enabled only when the rebuilt list holds at least one
            ' entity.
            Dim hasItems As Boolean = EntitiesListBox.Items.Count > 0
            Me.DeleteButton.Enabled = hasItems
            Me.SelectAllButton.Enabled = hasItems
            Me.OKButton.Enabled = hasItems

        End If
    End Sub

    Public Sub New()
        _initializing = True
        ' This call is required by the designer.
        InitializeComponent()
        ApplyOSFont(Me)
        _initializing = False
        _selectedEntities = New List(Of EntityInModel)
    End Sub


    Public CurrentActiveEntity As Core.EntityInModel

    Private Sub SelectEntityForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try

            'this fixes the size of the form's clientArea includes ParentControlPanel, Ok button etc for any dialog Forms

            Me.MinimumSize = New Size(Me.MinimumSize.Width, Me.MinimumSize.Height + Me.ParentControlsPanel.Location.Y)
            ' The labels and the list are filled only when the form was shown with an owner.
            If Me.Owner IsNot Nothing Then
                UpdateLabels()
                UpdateListBox()

            End If

        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub
End Class
