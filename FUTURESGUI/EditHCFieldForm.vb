' Edits an HCField: the constructor hides the scenario controls and hooks name validation, reading
' fills the name box from the entity, and writing back stores nothing from this class.
Imports FUTURES.Core

Friend Class EditHCFieldForm

#Region "New and Dispose"

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        'Apply OS font using unified auto-scaling system
        FormTools.ApplyOSFontFiltered(Me, {NextEntityButton, PreviousEntityButton})

        ' Scenario selection and copy-to-all are disabled and hidden, so this form has no
        ' per-scenario editing.
        ScenarioSelection.Enabled = False
        ScenarioSelection.Visible = False
        CopyToAllScenariosButton.Enabled = False
        CopyToAllScenariosButton.Visible = False

        ' Name edits go through EntityName_Validating when the text box loses focus.
        AddHandler HCFieldNameTextBox.Validating, AddressOf EntityName_Validating

    End Sub

#End Region

#Region "Properties"

    Public ReadOnly Property GUIHCField() As HCField
        Get
            ' CType throws if the held entity is not an HCField.
            Return CType(Me.MyModelEntity, HCField)
        End Get
    End Property

#End Region

#Region "Form Management"

    Friend Overrides Sub SetModelEntity_EntitySpecificPortion()
        HCFieldNameTextBox.BackColor = commonPropertiesColor
    End Sub

    Protected Overrides Sub ReadFormDataFromEntity_EntitySpecificPortion()
        HCFieldNameTextBox.Text = GUIHCField.Name
    End Sub

    Friend Overrides Sub WriteFormDataToEntity()
    End Sub

#End Region

End Class
