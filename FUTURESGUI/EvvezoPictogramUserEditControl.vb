' A WinForms user control that edits a PictogramModel through data binding. The constructor fills
' the hint labels with the defaults from DiagramUtilities. Assigning PictogramPropsDisplayed
' creates one shared BindingSource and binds every editor control to it on the first assignment
' only. Later assignments just swap the source's data, refresh the controls, and show the line
' group boxes only for node-owned pictograms. The font and shape buttons open dialogs and write
' the choice into a bound text box, then call ValidateChildren so the OnValidation binding pushes
' it into the model.
Imports FUTURES.Core

Public Class EvvezoPictogramUserEditControl

    Sub New()
        InitializeComponent()
        defaultSizeLabel.Text = $"Default value = {DiagramUtilities.DefaultSize}"
        defaultParentLineLabel.Text = $"Default value = {DiagramUtilities.DefaultParentLineWeight}"
        defaultStepParentLineLabel.Text = $"Default value = {DiagramUtilities.DefaultStepParentLineWeight}"
    End Sub

    Private m_PictogramModel As PictogramModel
    Private m_BindingSource As BindingSource


    Property PictogramPropsDisplayed As PictogramModel
        Get
            Return m_PictogramModel
        End Get
        Set(value As PictogramModel)
            ' A Nothing value is ignored, so the previously bound model stays displayed and
            ' editable.
            If value IsNot Nothing Then
                ' Bindings are added only once, because adding them on every assignment would bind
                ' each control property a second time.
                If m_BindingSource Is Nothing Then
                    InitializeBindings()
                End If
                ' The field must be set before DataSource because PictogramPropsDisplayed reads it
                ' back from the field.
                m_PictogramModel = value
                m_BindingSource.DataSource = PictogramPropsDisplayed
                ' False means only the values changed, not the schema, so every control rereads
                ' its property from the new model.
                m_BindingSource.ResetBindings(False)
                ' OwnerIsNode True shows both line groups, and False hides them.
                UpdateLineGroupsVisibilty(PictogramPropsDisplayed.OwnerIsNode)
            End If
        End Set
    End Property


    ' Don't allow any line editing options in global settings.
    ' Similarly, hide it in return ut properties if the pictogram 
    ' is owned by an arc
    Private Sub UpdateLineGroupsVisibilty(IsVisible As Boolean)
        ParentLineGroupBox.Visible = IsVisible
        StepParentLineGroupBox.Visible = IsVisible
    End Sub


    Private Sub InitializeBindings()
        ' Initializes bindings to the model.
        ' Also initializes controls datasources
        ' Note that a temporary BindingSource is required to prevent
        ' circular binding
        m_BindingSource = New BindingSource

        ' Add binding for text fields
        FontDescriptionTextBox.DataBindings.Add("Text", m_BindingSource, NameOf(PictogramModel.TextFontDescription), False, DataSourceUpdateMode.OnValidation)
        TextColorBrowseControl.DataBindings.Add("SelectedColorName", m_BindingSource, NameOf(PictogramModel.TextColorName), False, DataSourceUpdateMode.OnPropertyChanged)

        ' Add databindings for enum combo boxes
        With TextPlacementComboBox
            .DisplayMember = "Description"
            .ValueMember = "Value"
            ' With ValueMember "Value", SelectedValue is the TextPositions value itself, and that
            ' value is what the next line binds to textPosition.
            .DataSource = New EnumDescriptorCollection(Of TextPositions)

            .DataBindings.Add("SelectedValue", m_BindingSource, NameOf(PictogramModel.textPosition), False, DataSourceUpdateMode.OnPropertyChanged)
            .ResizeDropDownWidthToFitItems()
        End With

        ' Databindings ColourModels are tied to bidirectional name properies
        ' in the DiagramNode/Arc as they cannot be bound to Serializable properties.
        ShapeIDTextBox.DataBindings.Add("Text", m_BindingSource, NameOf(PictogramModel.ShapeID), False, DataSourceUpdateMode.OnValidation)
        FillColorBrowseControl.DataBindings.Add("SelectedColorName", m_BindingSource, NameOf(PictogramModel.FillColorName), False, DataSourceUpdateMode.OnPropertyChanged)
        ' Size and the line widths bind to string properties, so the model does the parsing from
        ' and formatting to text.
        PictogramSizeTextBox.DataBindings.Add("Text", m_BindingSource, NameOf(PictogramModel.PictogramSizeAsString), False, DataSourceUpdateMode.OnValidation)

        ParentLineColorBrowseControl.DataBindings.Add("SelectedColorName", m_BindingSource, NameOf(PictogramModel.ParentLineColourName), False, DataSourceUpdateMode.OnPropertyChanged)
        ParentLineWidthTextBox.DataBindings.Add("Text", m_BindingSource, NameOf(PictogramModel.ParentLineWidthAsString), False, DataSourceUpdateMode.OnValidation)

        StepParentLineColorBrowseControl.DataBindings.Add("SelectedColorName", m_BindingSource, NameOf(PictogramModel.StepParentLineColourName), False, DataSourceUpdateMode.OnPropertyChanged)
        StepParentLineWidthTextBox.DataBindings.Add("Text", m_BindingSource, NameOf(PictogramModel.StepParentLineWidthAsString), False, DataSourceUpdateMode.OnValidation)


    End Sub

    Private Sub EditFontButton_Click(sender As Object, e As EventArgs) Handles EditFontButton.Click
        ' Show standard font picker and return results.
        Try
            Using fontDlg As New FontDialog()
                Dim converter = New FontConverter()
                ' When there is no description, oldFont stays Nothing and the dialog opens with
                ' its own default font. A description the converter cannot parse throws, and the
                ' Catch below handles it.
                Dim oldFont = If(PictogramPropsDisplayed?.TextFontDescription Is Nothing, Nothing, DirectCast(converter.ConvertFromInvariantString(PictogramPropsDisplayed.TextFontDescription), Font))

                With fontDlg
                    .FontMustExist = True
                    .AllowScriptChange = False
                    .ShowEffects = False

                    If oldFont IsNot Nothing Then
                        .Font = oldFont
                    End If

                    If .ShowDialog(frmMainV2.Instance) = DialogResult.OK Then
                        ' Setting Text alone does not touch the model, because this binding
                        ' updates only on validation.
                        FontDescriptionTextBox.Text = converter.ConvertToInvariantString(.Font)
                        ' Update binding
                        ValidateChildren()
                    End If

                End With
            End Using
        Catch ex As Exception
            ' Exceptions are passed to ErrorsFromGUI instead of escaping the click handler.
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    Private Sub SelectShapeButton_Click(sender As Object, e As EventArgs) Handles SelectShapeButton.Click
        Try
            Using dlg As New ShapeDialog

                ' A FillColor without a value gives the dialog the default Color.
                dlg.ShapeColor = PictogramPropsDisplayed.FillColor.GetValueOrDefault()

                If dlg.ShowDialog(frmMainV2.Instance) = DialogResult.OK Then
                    ' As with the font, the model receives the shape ID only after the
                    ' ValidateChildren call below.
                    ShapeIDTextBox.Text = dlg.SelectedShapeID

                    ' Update binding
                    ValidateChildren()
                End If

            End Using
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub
End Class
