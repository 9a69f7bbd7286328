' Lets the user edit a network's name, line display style, network type and boundary pressure. On
' load, the presentation model's values fill the controls. Each later control change is written
' straight back to the presentation model, then the model entity raises its user-action completion
' events. Two flags, m_initialising and the inherited m_ReadingFormDataFromEntity, stop the
' radio-button handlers from writing back while controls are being set up or filled.
Imports System.ComponentModel

Friend Class EditNetworkForm
    Inherits EditRunEntityForm

    ''' <summary>
    ''' Stays True until the constructor finishes, so CheckedChanged events fired during
    ''' InitializeComponent are ignored.
    ''' </summary>
    Private m_initialising As Boolean = True

    Public Sub New()
        InitializeComponent()
        FormTools.ApplyOSFontFiltered(Me, NextEntityButton, PreviousEntityButton)
        Me.SetBackColorForGUIEntityLevelProperties()
        ' Cleared only after setup and colouring, so later radio-button clicks reach the model.
        m_initialising = False
        AddHandler networknametext.Validating, AddressOf Me.EntityName_Validating
        frmMainV2.Instance.SetHelpTopicID(Me, 1036)
    End Sub

    Public ReadOnly Property GUINetwork() As FUTURES.Core.Network
        Get
            Return MyModelEntity
        End Get
    End Property

    Public ReadOnly Property DataNetwork() As FUTURES.Core.NetworkProperties
        Get
            Return MyScenarioEntity
        End Get
    End Property

    Private ReadOnly Property NetworkPM() As FUTURES.Core.NetworkPresentationModel
        Get
            Return MyScenarioPM
        End Get
    End Property

    Private Sub SetBackColorForGUIEntityLevelProperties()
        Me.networknametext.BackColor = commonPropertiesColor
    End Sub

    Friend Overrides Sub SetModelEntity_EntitySpecificPortion()
        UpdateFormLabels()
    End Sub

    Private Sub UpdateFormLabels()
        PressureUnitsLabel.Text = UnitsLabel.PressureAbs
    End Sub

    Protected Overrides Sub ReadFormDataFromEntity_EntitySpecificPortion()
        With Me.NetworkPM
            Me.networknametext.Text = .Name

            If .LineDisplayIsStraight Then
                Me.rbtnStraightLines.Checked = True
            Else
                Me.rbtnSquaredLines.Checked = True
            End If

            ' Any value other than these two exact strings, including an empty one, selects Gas
            ' Injection.
            If .NetworkType = "Production" Then
                Me.production.Checked = True
            ElseIf .NetworkType = "Water Injection" Then
                Me.WaterInjection.Checked = True
            Else
                Me.GasInjection.Checked = True
            End If
            Me.BoundaryPressureTextBox.Text = .BoundaryPressure
        End With
    End Sub

    Friend Overrides Sub WriteFormDataToEntity()
    End Sub

    Private Sub NetworkType_Changed(ByVal sender As Object, ByVal e As EventArgs) Handles WaterInjection.CheckedChanged, production.CheckedChanged, GasInjection.CheckedChanged
        Try
            ' Skips changes caused by the form itself rather than by the user.
            If m_initialising Or m_ReadingFormDataFromEntity Then Exit Sub
            Dim rb As RadioButton = CType(sender, RadioButton)
            ' Switching type fires CheckedChanged twice, once for the button being cleared and
            ' once for the one being checked. For example, going from Production to Water
            ' Injection fires Production with Checked False, which exits here, so the model is
            ' written only once.
            If Not rb.Checked Then Exit Sub

            If Me.production.Checked Then
                Me.NetworkPM.NetworkType = "Production"
            ElseIf Me.WaterInjection.Checked Then
                Me.NetworkPM.NetworkType = "Water Injection"
            Else
                Me.NetworkPM.NetworkType = "Gas Injection"
            End If
            Me.MyModelEntity.RaiseUserActionCompletionEvents(Me)
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
            Me.MyModelEntity.RaiseUserActionCompletionEvents_WithExceptionHandling(Me)
        End Try
    End Sub

    Private Sub BoundaryPressureTextBox_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles BoundaryPressureTextBox.Validating
        Try
            ' Runs whenever focus leaves the box, with no initialising guard, and passes the raw
            ' text to the presentation model.
            Me.NetworkPM.BoundaryPressure = Me.BoundaryPressureTextBox.Text
            Me.MyModelEntity.RaiseUserActionCompletionEvents(Me)
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
            Me.MyModelEntity.RaiseUserActionCompletionEvents_WithExceptionHandling(Me)
        End Try
    End Sub

    Private Sub Radiobutton_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles rbtnStraightLines.CheckedChanged, rbtnSquaredLines.CheckedChanged
        Try
            If m_initialising Or m_ReadingFormDataFromEntity Then Exit Sub
            Dim rb As RadioButton = CType(sender, RadioButton)
            If Not rb.Checked Then Exit Sub

            ' Each button sets its own property, so only the checked style is set to True.
            If sender Is rbtnStraightLines Then
                Me.NetworkPM.LineDisplayIsStraight = True
            End If
            If sender Is rbtnSquaredLines Then
                Me.NetworkPM.LineDisplayIsSquared = True
            End If
            Me.MyModelEntity.RaiseUserActionCompletionEvents(Me)
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
            Me.MyModelEntity.RaiseUserActionCompletionEvents_WithExceptionHandling(Me)
        End Try
    End Sub

End Class
