' A modal dialog that edits a MapAlignmentSettings object in place. The form is filled from the
' settings, and each control change writes straight back to that object and then re-reads the
' whole form, so controls always show stored values. A serialized XML snapshot taken at
' construction lets Cancel or a cancelled close swap in an unedited copy. The m_UpdatingForm flag
' stops the change handlers from writing back while the form is being refilled. Every handler
' writes through MapSettings, so the dialog needs the constructor that takes settings.
Imports FUTURES.Core


Friend Class MapDiagramControlsDialog
    Inherits FutureBaseModalForm

    ''' <summary>
    ''' m_UpdatingForm is True only while ReadFormDataFromMapSettings runs; m_UndoString holds the
    ''' XML snapshot of the settings as they were passed in.
    ''' </summary>
    Private m_UpdatingForm As Boolean, m_MapSettings As MapAlignmentSettings,
        m_UndoString As String, m_IsSetAsDefault As Boolean

    Public Sub New()

        m_UpdatingForm = False
        m_MapSettings = Nothing
        m_UndoString = String.Empty
        m_IsSetAsDefault = False
        ' This call is required by the designer.
        InitializeComponent()

    End Sub
    ''' <summary>
    ''' This creates a form with the given mapsettings
    ''' </summary>
    Public Sub New(mapSettings As MapAlignmentSettings)

        Me.New()
        m_MapSettings = mapSettings
        ' The snapshot must be taken before any handler runs, because the handlers change the
        ' caller's object directly.
        m_UndoString = Core.XMLUtilities.SerializeToXMLString(Me.MapSettings)
        ReadFormDataFromMapSettings()

    End Sub

    ''' <summary>
    ''' Pushes every stored value into the controls. Setting Checked raises the CheckedChanged
    ''' handlers, which skip their write-back while m_UpdatingForm is True, so a refresh cannot
    ''' loop.
    ''' </summary>
    Private Sub ReadFormDataFromMapSettings()

        m_UpdatingForm = True

        Dim MapDisplay As MapAlignmentSettings = Me.MapSettings

        HorizontalGridSpacingTextBox.Text = MapDisplay.GridSizeX.ToString()
        VerticalGridSpacingTextBox.Text = MapDisplay.GridSizeY.ToString()
        MinimumNodeSpacingTextBox.Text = MapDisplay.MinimumNodeSpacing.ToString()
        DisplayRulerCheckBox.Checked = MapDisplay.ShowRuler
        DisplayGridCheckBox.Checked = MapDisplay.ShowGrid
        ' The grid style choices only make sense when the grid is shown; the same holds below for
        ' the spacing controls and overlap.
        ShowGridAsLinesRadioButton.Enabled = MapDisplay.ShowGrid
        ShowGridAsPointsRadioButton.Enabled = MapDisplay.ShowGrid
        ' Setting one radio button checks it and unchecks its partner in the same group, so one
        ' assignment covers both.
        If (MapDisplay.IsGridDisplayedAsPoints) Then
            ShowGridAsPointsRadioButton.Checked = True
        Else
            ShowGridAsLinesRadioButton.Checked = True
        End If
        SnapToGridCheckBox.Checked = MapDisplay.SnapToGrid
        AutoAlignToNodesCheckBox.Checked = MapDisplay.AutoAlignNodes
        PreventOverlapCheckBox.Checked = MapDisplay.RestrictOverlap
        MinSpacingLabel.Enabled = MapDisplay.RestrictOverlap
        MinimumNodeSpacingTextBox.Enabled = MapDisplay.RestrictOverlap

        MapDisplay = Nothing 'dereference
        m_UpdatingForm = False
    End Sub

    Public ReadOnly Property MapSettings() As MapAlignmentSettings
        Get
            Return m_MapSettings
        End Get
    End Property
    Public ReadOnly Property SetAsDefault() As Boolean
        Get
            Return m_IsSetAsDefault
        End Get
    End Property

    ''' <summary>
    ''' Ends like OK but raises the flag that callers read from SetAsDefault after the dialog
    ''' closes.
    ''' </summary>
    Private Sub SetAsDefaultButton_Click(sender As Object, e As EventArgs) Handles SetAsDefaultButton.Click
        Try

            m_IsSetAsDefault = True
            Me.DialogResult = DialogResult.OK
            Me.Close()
        Catch ex As Exception

            Utilities.ErrorsFromGUI(True, ex, "", Nothing)

        End Try

    End Sub
    Private Sub OK_Button_Click(sender As Object, e As EventArgs) Handles OK_Button.Click
        Try
            ' Edits were already applied as they were made, so OK only has to close.
            Me.DialogResult = DialogResult.OK
            Me.Close()
        Catch ex As Exception

            Utilities.ErrorsFromGUI(True, ex, "", Nothing)

        End Try


    End Sub

    Private Sub Cancel_Button_Click(sender As Object, e As EventArgs) Handles Cancel_Button.Click
        Try

            ' Replaces m_MapSettings with a fresh copy of the snapshot, so a caller must read
            ' MapSettings after closing to get the restored values.
            m_MapSettings = Core.XMLUtilities.DeserializeFromXMLString(Of MapAlignmentSettings)(m_UndoString)
            Me.DialogResult = DialogResult.Cancel
            Me.Close()
        Catch ex As Exception

            Utilities.ErrorsFromGUI(True, ex, "", Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Closing from the title bar of a modal dialog also ends with DialogResult Cancel, so this
    ''' covers that path as well as the Cancel button.
    ''' </summary>
    Private Sub MapDiagramControlsDialog_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Try
            If (Me.DialogResult = DialogResult.Cancel AndAlso Not String.IsNullOrEmpty(m_UndoString)) Then
                m_MapSettings = Core.XMLUtilities.DeserializeFromXMLString(Of MapAlignmentSettings)(m_UndoString)
            End If
        Catch ex As Exception

            Utilities.ErrorsFromGUI(True, ex, "", Nothing)

        End Try
    End Sub

    Private Sub DisplayGridCheckBox_CheckedChanged(sender As Object, e As EventArgs) Handles DisplayGridCheckBox.CheckedChanged
        Try
            ' The enabling runs outside the guard, so it also happens while the form is being
            ' refilled.
            Dim ShowGrid As Boolean = DisplayGridCheckBox.Checked
            ShowGridAsLinesRadioButton.Enabled = ShowGrid
            ShowGridAsPointsRadioButton.Enabled = ShowGrid

            If (m_UpdatingForm = False) Then

                MapSettings.ShowGrid = DisplayGridCheckBox.Checked
                ReadFormDataFromMapSettings()
            End If
        Catch ex As Exception

            Utilities.ErrorsFromGUI(True, ex, "", Nothing)

        End Try
    End Sub

    Private Sub PreventOverlapCheckBox_CheckedChanged(sender As Object, e As EventArgs) Handles PreventOverlapCheckBox.CheckedChanged
        Try
            Dim PeventOverlap As Boolean = PreventOverlapCheckBox.Checked

            MinSpacingLabel.Enabled = PeventOverlap
            MinimumNodeSpacingTextBox.Enabled = PeventOverlap

            If (m_UpdatingForm = False) Then
                MapSettings.RestrictOverlap = PreventOverlapCheckBox.Checked
                ReadFormDataFromMapSettings()
            End If
        Catch ex As Exception

            Utilities.ErrorsFromGUI(True, ex, "", Nothing)

        End Try
    End Sub

    Private Sub NumericTextBox_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles VerticalGridSpacingTextBox.Validating, HorizontalGridSpacingTextBox.Validating, MinimumNodeSpacingTextBox.Validating
        Try
            ' Values that are not numeric or are out of range are not stored. The re-read at the
            ' end then puts the last stored value back in the box. For example, entering "-3" in
            ' the horizontal box leaves GridSizeX unchanged and shows its old value again.
            ' e.Cancel is never set, so focus still moves on.
            Dim ThisTextBox As TextBox = CType(sender, TextBox)
            If (IsNumeric(ThisTextBox.Text)) Then
                Dim AsFloat As Single = CSng(Core.Utilities.ftCDbl(ThisTextBox.Text))
                ' Grid sizes must be above zero, while a minimum node spacing of zero is accepted.
                If ThisTextBox Is HorizontalGridSpacingTextBox AndAlso AsFloat > 0 Then
                    MapSettings.GridSizeX = AsFloat
                ElseIf ThisTextBox Is VerticalGridSpacingTextBox AndAlso AsFloat > 0 Then
                    MapSettings.GridSizeY = AsFloat
                ElseIf ThisTextBox Is MinimumNodeSpacingTextBox AndAlso AsFloat >= 0 Then
                    MapSettings.MinimumNodeSpacing = AsFloat
                End If
            End If
            ' This call runs whatever the input was, which is what resets invalid text.
            ReadFormDataFromMapSettings()
        Catch ex As Exception

            Utilities.ErrorsFromGUI(True, ex, "", Nothing)

        End Try
    End Sub

    Private Sub DisplayRulerCheckBox_CheckedChanged(sender As Object, e As EventArgs) Handles DisplayRulerCheckBox.CheckedChanged
        Try

            If (m_UpdatingForm = False) Then

                MapSettings.ShowRuler = DisplayRulerCheckBox.Checked
                ReadFormDataFromMapSettings()
            End If
        Catch ex As Exception

            Utilities.ErrorsFromGUI(True, ex, "", Nothing)

        End Try

    End Sub

    Private Sub ShowGridAsRadioButton_CheckedChanged(sender As Object, e As EventArgs) Handles ShowGridAsPointsRadioButton.CheckedChanged, ShowGridAsLinesRadioButton.CheckedChanged
        Try
            ' Both buttons raise this event when the selection moves. Acting only on the one that
            ' became checked means the setting is written once.
            Dim ThisButton As RadioButton = CType(sender, RadioButton)
            If (m_UpdatingForm = False AndAlso ThisButton.Checked) Then

                If (ThisButton Is ShowGridAsPointsRadioButton) Then

                    MapSettings.IsGridDisplayedAsPoints = True
                Else
                    MapSettings.IsGridDisplayedAsPoints = False

                End If
                ReadFormDataFromMapSettings()
            End If
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)

        End Try
    End Sub

    Private Sub SnapToGridCheckBox_CheckedChanged(sender As Object, e As EventArgs) Handles SnapToGridCheckBox.CheckedChanged
        Try
            If (m_UpdatingForm = False) Then

                ' Like the other check boxes, the value is written at once and then re-read from
                ' the settings.
                MapSettings.SnapToGrid = SnapToGridCheckBox.Checked
                ReadFormDataFromMapSettings()
            End If
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)

        End Try
    End Sub

    Private Sub AutoAlignToNodesCheckBox_CheckedChanged(sender As Object, e As EventArgs) Handles AutoAlignToNodesCheckBox.CheckedChanged
        Try
            If (m_UpdatingForm = False) Then

                ' The change is undone only if the dialog is cancelled.
                MapSettings.AutoAlignNodes = AutoAlignToNodesCheckBox.Checked
                ReadFormDataFromMapSettings()
            End If
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)

        End Try
    End Sub
End Class
