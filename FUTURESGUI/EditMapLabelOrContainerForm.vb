' Edits a map label or map container label in place. SetModelEntity_EntitySpecificPortion records
' whether the entity is a container and shows only the matching shape controls.
' ReadFormDataFromEntity_EntitySpecificPortion then fills the controls from the entity, and it
' branches on m_IsEditingContainer, so that flag must be set first. After that, each control's
' handler writes its change straight to the entity. The handlers return early while
' m_ReadingFormDataFromEntity is set, so filling the controls doesn't write values back.
Imports System.ComponentModel
Imports FUTURES.Core

Friend Class EditMapLabelOrContainerForm
    Inherits EditRunEntityForm

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        ' Disable and hide scenario selection, copy to all scenarios & restore from backup controls
        ScenarioSelection.Enabled = False
        ScenarioSelection.Visible = False
        CopyToAllScenariosButton.Enabled = False
        CopyToAllScenariosButton.Visible = False
        RestoreFromBackUpButton.Visible = False
        RestoreFromBackupCombo.Visible = False
        ' Colour is left out of the font dialog because FontColorBrowseControl sets the text
        ' colour separately.
        With xFontDialog
            .ShowColor = False
            .ShowEffects = False
        End With
        ' Stores this form's remarks box in the base-class field, so code in EditRunEntityForm can
        ' reach it.
        m_RemarksTextBox_EditRunEntityFormPointerToDerivedFormObject = RemarksTextBox

    End Sub

    ''' <summary>
    ''' Every handler goes through this cast, including when editing a container, so the entity must
    ''' be a MapLabel or derived from it or an InvalidCastException is raised.
    ''' </summary>
    Public ReadOnly Property ModelMapLabel As Core.MapLabel
        Get
            Return DirectCast(MyModelEntity, MapLabel)
        End Get
    End Property

    Private ReadOnly xFontDialog As New FontDialog
    Private m_IsEditingContainer As Boolean
    Friend Overrides Sub SetModelEntity_EntitySpecificPortion()
        ' Compares exact types rather than using TypeOf, so a class derived from MapContainerLabel
        ' would be treated as a plain label.
        m_IsEditingContainer = MyModelEntity.GetType Is GetType(Core.MapContainerLabel)

        ' Show only the correct options for the item being edited (ShapeID for Labels, and UseRoundedCorners for containers)
        ShapeIDLabel.Visible = Not m_IsEditingContainer
        SelectShapeButton.Visible = Not m_IsEditingContainer
        RectangleOption.Visible = m_IsEditingContainer
        RoundedRectangleOption.Visible = m_IsEditingContainer
    End Sub
    ''' <summary>
    ''' Keeps the preview label, the font dialog and the colour control in step with the entity. It
    ''' is called after reading and again after each font or text-colour change.
    ''' </summary>
    Private Sub UpdateFontDisplay()
        With FontDetailsLabel
            .Font = ModelMapLabel.textFont
            .Text = DiagramUtilities.GetFontDetailsAsString(ModelMapLabel.textFont)
            .ForeColor = ModelMapLabel.textColor
        End With

        ' Seeding the dialog here makes it open on the entity's current font.
        Me.xFontDialog.Font = ModelMapLabel.textFont
        Me.FontColorBrowseControl.SelectedColor = ModelMapLabel.textColor
    End Sub
    Protected Overrides Sub ReadFormDataFromEntity_EntitySpecificPortion()
        With ModelMapLabel
            Me.NameTextBox.Text = .Name
            Me.GUIDLabel.Text = .Id
            Me.UpdateFontDisplay()

            ' Near, Center and Far show as Left, Center and Right. These strings must match the
            ' ones the alignment handlers parse. A value outside the three cases leaves the combo
            ' text unchanged.
            Select Case .textHorizontalAlignment
                Case StringAlignment.Center
                    Me.HorizontalAlignmentComboBox.Text = "Center"
                Case StringAlignment.Far
                    Me.HorizontalAlignmentComboBox.Text = "Right"
                Case StringAlignment.Near
                    Me.HorizontalAlignmentComboBox.Text = "Left"
            End Select

            Select Case .textVerticalAlignment
                Case StringAlignment.Center
                    Me.VerticalAlignmentComboBox.Text = "Middle"
                Case StringAlignment.Far
                    Me.VerticalAlignmentComboBox.Text = "Bottom"
                Case StringAlignment.Near
                    Me.VerticalAlignmentComboBox.Text = "Top"
            End Select

            ' Containers show the corner-style radio buttons, and labels show the shape ID.
            ' Setting Checked raises CheckedChanged, which the handler ignores while
            ' m_ReadingFormDataFromEntity is set.
            If m_IsEditingContainer Then
                If DirectCast(MyModelEntity, MapContainerLabel).UseRoundedCorners Then
                    Me.RoundedRectangleOption.Checked = True
                Else
                    Me.RectangleOption.Checked = True
                End If
            Else
                Me.ShapeIDLabel.Text = .ShapeID
            End If

            Me.FillColorBrowseControl.SelectedColor = .BaseFillColor
            ' CInt rounds half to even, so a value of 12.5 puts the track bar at 12 while the
            ' up-down gets 12.5.
            Me.TransparencyTrackBar.Value = CInt(.TransparencyPercentage)
            Me.TransparencyNumericUpDown.Value = CDec(.TransparencyPercentage)
        End With
    End Sub
    Private Sub NameTextBox_Validating(sender As Object, e As CancelEventArgs) Handles NameTextBox.Validating
        Try
            Dim TestName As String = Me.NameTextBox.Text
            ' An unchanged name skips NameCheck, so leaving the box without edits never raises a
            ' name error.
            If ModelMapLabel.Name = TestName Then
                'no name check necessary
            Else
                Me.ParentModel.NameCheck(TestName, ModelMapLabel, False)
                ModelMapLabel.Name = TestName
            End If
        Catch ex As InvalidEntityNameException
            ' NameCheck signals a rejected name by throwing. Cancelling keeps focus in the box,
            ' and the text reverts to the entity's current name and is selected for retyping.
            EvvezoTaskDialog.EvvezoMessageBox.Show(ex.Message, "FUTURES Name Check", MessageBoxButtons.OK, MessageBoxIcon.Error)
            e.Cancel = True
            Me.NameTextBox.Text = ModelMapLabel.Name
            Me.NameTextBox.SelectAll()
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    Private Sub SetFontButton_Click(sender As Object, e As EventArgs) Handles SetFontButton.Click
        Try
            ' Only OK applies the choice. Cancel leaves the entity's font as it was.
            If Me.xFontDialog.ShowDialog(frmMainV2.Instance) = System.Windows.Forms.DialogResult.OK Then
                ModelMapLabel.textFont = Me.xFontDialog.Font
                Me.UpdateFontDisplay()
            End If
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' One handler serves both colour controls and tells them apart by the sender reference.
    ''' </summary>
    Private Sub ColorBrowseControl_SelectedColorChanged(sender As Object, e As EventArgs) Handles FontColorBrowseControl.SelectedColorChanged, FillColorBrowseControl.SelectedColorChanged
        Try
            If m_ReadingFormDataFromEntity Then Return

            If sender Is FontColorBrowseControl Then
                ModelMapLabel.textColor = FontColorBrowseControl.SelectedColor
                UpdateFontDisplay()
            ElseIf sender Is FillColorBrowseControl Then
                ModelMapLabel.BaseFillColor = FillColorBrowseControl.SelectedColor
            End If

        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub
    Private Sub VerticalAlignmentComboBox_SelectedIndexChanged(sender As Object, e As EventArgs) Handles VerticalAlignmentComboBox.SelectedIndexChanged
        Try
            If m_ReadingFormDataFromEntity Then Return

            With ModelMapLabel
                ' Text outside the three expected strings matches no case and leaves the alignment
                ' unchanged.
                Select Case Me.VerticalAlignmentComboBox.Text
                    Case "Middle"
                        .textVerticalAlignment = StringAlignment.Center
                    Case "Bottom"
                        .textVerticalAlignment = StringAlignment.Far
                    Case "Top"
                        .textVerticalAlignment = StringAlignment.Near
                End Select
            End With
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    Private Sub HorizontalAlignmentComboBox_SelectedIndexChanged(sender As Object, e As EventArgs) Handles HorizontalAlignmentComboBox.SelectedIndexChanged
        Try
            If m_ReadingFormDataFromEntity Then Return

            With ModelMapLabel
                Select Case Me.HorizontalAlignmentComboBox.Text
                    Case "Center"
                        .textHorizontalAlignment = StringAlignment.Center
                    Case "Right"
                        .textHorizontalAlignment = StringAlignment.Far
                    Case "Left"
                        .textHorizontalAlignment = StringAlignment.Near
                End Select
            End With
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    Private Sub SelectShapeButton_Click(sender As Object, e As EventArgs) Handles SelectShapeButton.Click
        Try
            ' Using disposes the shape dialog even when ShowDialog throws.
            Using dialog As New ShapeDialog
                dialog.Text = "Select Shape To Use"
                If dialog.ShowDialog(frmMainV2.Instance) = DialogResult.OK Then
                    ModelMapLabel.ShapeID = dialog.SelectedShapeID
                    Me.ShapeIDLabel.Text = ModelMapLabel.ShapeID
                End If
            End Using
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Scroll fires only when the user moves the track bar, but setting the up-down's Value raises
    ''' ValueChanged. For example, dragging to 40 writes 40 to the entity and the up-down. The
    ''' up-down branch then rewrites 40 and sets the track bar without raising Scroll, so the
    ''' exchange stops there. Typing 40.6 stores 40.6 and moves the track bar to CInt(40.6) = 41.
    ''' </summary>
    Private Sub TransparencyControlsChanged(sender As Object, e As EventArgs) Handles TransparencyNumericUpDown.ValueChanged, TransparencyTrackBar.Scroll
        Try
            If m_ReadingFormDataFromEntity Then Return

            Select Case DirectCast(sender, Control).Name
                Case Me.TransparencyTrackBar.Name
                    ModelMapLabel.TransparencyPercentage = Me.TransparencyTrackBar.Value
                    Me.TransparencyNumericUpDown.Value = Me.TransparencyTrackBar.Value
                Case Me.TransparencyNumericUpDown.Name
                    ModelMapLabel.TransparencyPercentage = CDbl(Me.TransparencyNumericUpDown.Value)
                    Me.TransparencyTrackBar.Value = CInt(Me.TransparencyNumericUpDown.Value)
            End Select

        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Switching options raises CheckedChanged on both radio buttons. The one being unchecked
    ''' returns at the next check, so UseRoundedCorners is written once.
    ''' </summary>
    Private Sub RectangleOption_CheckedChanged(sender As Object, e As EventArgs) Handles RectangleOption.CheckedChanged, RoundedRectangleOption.CheckedChanged
        Try
            If m_ReadingFormDataFromEntity Then Return

            If DirectCast(sender, RadioButton).Checked = False Then Return

            If sender Is RoundedRectangleOption Then
                DirectCast(MyModelEntity, Core.MapContainerLabel).UseRoundedCorners = True
            Else
                DirectCast(MyModelEntity, Core.MapContainerLabel).UseRoundedCorners = False
            End If

        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' The handlers already write each edit to the entity as it happens, so only the base-class
    ''' work remains.
    ''' </summary>
    Friend Overrides Sub WriteFormDataToEntity()
        ' MyBase.WriteFormDataToEntity handles all items
        MyBase.WriteFormDataToEntity()
    End Sub
End Class
