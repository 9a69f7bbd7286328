''' <summary>
''' Edits a connector through its presentation model. Node names from the parent model's networks
''' fill the source and destination lists, and the model's values fill the controls. Each user edit
''' is written back to the presentation model, then the entity's user-action completion events are
''' raised. Check boxes and node selections are written when they change, while name and remarks are
''' written on validation. Both handlers do nothing while the constructor runs or while the form is
''' being read from the entity, so loading the controls is not taken as a user edit.
''' </summary>
Friend Class EditConnectorForm

#Region "Fields & Properties & new Sub"

    ''' <summary>
    ''' Set before InitializeComponent so that value-changed events raised while the designer code
    ''' builds the controls are ignored.
    ''' </summary>
    Private m_Initialising As Boolean = False

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        m_Initialising = True
        InitializeComponent()

        SetBackColorForGUIEntityLevelProperties()

        ' Add any initialization after the InitializeComponent() call.

        m_Initialising = False

    End Sub

    Private ReadOnly Property GUIConnector() As Core.Connector
        Get
            Return CType(MyModelEntity, Core.Connector)
        End Get
    End Property

    Private ReadOnly Property DataConnector() As Core.ConnectorProperties
        Get
            Return CType(MyScenarioEntity, Core.ConnectorProperties)
        End Get
    End Property

    Private ReadOnly Property ConnectorPM() As Core.ConnectorPresentationModel
        Get
            Return CType(MyScenarioPM, Core.ConnectorPresentationModel)
        End Get
    End Property

#End Region

#Region "Populating Form with data and setting Entity from Form Data"

    Private Sub SetBackColorForGUIEntityLevelProperties()

        'set the text box and combo boxes to the common properties colour
        LinkNameTextBox.BackColor = commonPropertiesColor
        SourceNodeComboBox.BackColor = commonPropertiesColor
        DestinationNodeComboBox.BackColor = commonPropertiesColor

    End Sub

    Friend Overrides Sub SetModelEntity_EntitySpecificPortion()

        ' ReadFormDataFromEntity_EntitySpecificPortion can only select node names that these lists
        ' already hold.
        SetupComboBoxes()

    End Sub

    ''' <summary>
    ''' Nodes of production networks become possible sources, and nodes of every other network type
    ''' become possible destinations. For example, a production network with nodes A and B and
    ''' another network with node C give sources A and B and destination C. Only NonBaseNodes are
    ''' listed.
    ''' </summary>
    Private Sub SetupComboBoxes()

        Dim sourceList As New List(Of String)
        Dim destList As New List(Of String)
        For Each nwk As Core.Network In ParentModel.Networks
            If nwk.NetworkType = Core.NetworkTypeList.ftProduction Then
                sourceList.AddRange(nwk.NonBaseNodes.Select(Function(x) x.Name))
            Else
                destList.AddRange(nwk.NonBaseNodes.Select(Function(x) x.Name))
            End If
        Next
        Extensions.AddItems(SourceNodeComboBox, sourceList, True, False, True)
        Extensions.AddItems(DestinationNodeComboBox, destList, True, False, True)

    End Sub

    Protected Overrides Sub ReadFormDataFromEntity_EntitySpecificPortion()

        With ConnectorPM
            LinkNameTextBox.Text = .Name
            SourceNodeComboBox.SelectedItem = .SourceNodeName
            DestinationNodeComboBox.SelectedItem = .EndNodeName
            TransfersPowerCheckBox.Checked = .IsPowerSupply
            TransfersInjectionCheckBox.Checked = .IsInjectionSupply
            ' The injection fluid type is only shown in a label, and no handler here writes it
            ' back.
            InjectionTypeLabel.Text = .InjectionFluidType
            RemarksTextBox.Text = .Remarks
        End With

    End Sub

    Private Sub ControlValueChanged(sender As Object, e As System.EventArgs) Handles TransfersInjectionCheckBox.CheckedChanged, TransfersPowerCheckBox.CheckedChanged, DestinationNodeComboBox.SelectedIndexChanged, SourceNodeComboBox.SelectedIndexChanged

        Try

            If m_Initialising Or m_ReadingFormDataFromEntity Then Exit Sub

            With ConnectorPM
                If sender Is SourceNodeComboBox Then
                    ' When nothing is selected, SelectedItem is Nothing, and the name is set to
                    ' Nothing.
                    .SourceNodeName = CType(SourceNodeComboBox.SelectedItem, String)
                ElseIf sender Is DestinationNodeComboBox Then
                    .EndNodeName = CType(DestinationNodeComboBox.SelectedItem, String)
                ElseIf sender Is TransfersPowerCheckBox Then
                    .IsPowerSupply = TransfersPowerCheckBox.Checked
                ElseIf sender Is TransfersInjectionCheckBox Then
                    .IsInjectionSupply = TransfersInjectionCheckBox.Checked
                End If

            End With

            ' Raised after every change that gets past the guard.
            MyModelEntity.RaiseUserActionCompletionEvents(Me)

        Catch ex As System.Exception
            ' After reporting the error, the completion events are still raised through the
            ' exception-handling variant.
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
            MyModelEntity.RaiseUserActionCompletionEvents_WithExceptionHandling(Me)
        End Try

    End Sub

    ''' <summary>
    ''' The combo boxes only raise completion events here, because ControlValueChanged already
    ''' stores their values.
    ''' </summary>
    Private Sub TextBox_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles LinkNameTextBox.Validating, RemarksTextBox.Validating, DestinationNodeComboBox.Validating, SourceNodeComboBox.Validating

        Try

            If m_Initialising Or m_ReadingFormDataFromEntity Then Exit Sub

            With ConnectorPM
                If sender Is LinkNameTextBox Then
                    ' The name is stored when the box validates, usually when it loses focus, not
                    ' on each keystroke.
                    .Name = LinkNameTextBox.Text
                ElseIf sender Is RemarksTextBox Then
                    .Remarks = RemarksTextBox.Text
                ElseIf sender Is SourceNodeComboBox Then
                ElseIf sender Is DestinationNodeComboBox Then
                End If

            End With

            MyModelEntity.RaiseUserActionCompletionEvents(Me)

        Catch ex As System.Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
            MyModelEntity.RaiseUserActionCompletionEvents_WithExceptionHandling(Me)
        End Try

    End Sub

#End Region

End Class
