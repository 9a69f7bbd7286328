' Base dialog that lets the user pick an Excel workbook and cell range, reads that range as a 2D
' array of computed values, and turns it into model entities through the overridable
' CreateEntitiesFromDataArray, which only subclasses implement. Load stores the active model in
' xRun and closes the form if none is open; the OK handler later relies on xRun to mark unsaved
' changes and raise the completion event. All entities created in one run are submitted as a
' single grouped undoable edit. Both OK and Cancel hide the form with a DialogResult rather than
' closing it.
Imports FUTURES.Core
Imports Syncfusion.XlsIO

Friend Class CreateEntitiesFromExcel
    Inherits FutureBaseModalForm
    Protected xRun As Model

    Public Sub New()
        InitializeComponent()
        FormTools.ApplyOSFont(Me)
    End Sub

    ''' <summary>
    ''' Used as the open-file dialog's title; overridable so each subclass can give its own wording.
    ''' </summary>
    Protected Overridable ReadOnly Property TitleForOpenFileDialog As String
        Get
            Return "Excel workbook containing list of "
        End Get
    End Property

    ''' <summary>
    ''' Browse button; when clicked, shows windows dialog file
    ''' dialog from which a well data file to be opened can be selected.
    ''' </summary>
    Private Sub browse1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Browse1.Click
        Try
            SetMicePointers(Cursors.WaitCursor)

            Dim OFD As OpenFileDialog = New FutureOpenFileDialog("ExcelDirectory").OFD

            ' Cleared first so that an empty name after the dialog closes reliably means nothing
            ' was picked, not a leftover path.
            OFD.FileName = ""
            OFD.Title = TitleForOpenFileDialog

            OFD.ShowDialog(frmMainV2.Instance)
            If Len(OFD.FileName) = 0 Then
                SetMicePointers(Cursors.Default)
                Exit Sub
            End If
            TextWorkbook.Text = OFD.FileName
            OFD = Nothing
            SetMicePointers(Cursors.Default)
        Catch ex As Exception
            ErrorsFromGUI(True, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Cancel button; when clicked, closes the dialog without creating anything
    ''' </summary>
    Private Sub CancelButton_Renamed_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CancelButton_Renamed.Click
        Try
            Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
            Me.Hide()
        Catch ex As Exception
            ErrorsFromGUI(True, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Reads the data in the Excel range given in DataBox, creates entities from it as one undoable edit and then hides the window
    ''' </summary>
    Public Sub CommandButtonOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CommandButtonOK.Click
        Try
            SetMicePointers(Cursors.WaitCursor)

            ' Formula cells come back as their computed results and dates stay OLE date values
            ' instead of formula text or reformatted strings.
            Const Options As ExcelExportDataTableOptions = ExcelExportDataTableOptions.ComputedFormulaValues Or
                                                           ExcelExportDataTableOptions.PreserveOleDate
            Dim fieldsArray As Object(,) = ExcelUtilities.GetDataTableFromXLSIORange(Me.TextWorkbook.Text, Me.DataBox.Text, Options).To2DArray(False)
            ' Blank cells come as DBNull; as Nothing they read as empty text, so the rows' blank-name checks skip them.
            For r As Integer = 0 To fieldsArray.GetLength(0) - 1
                For c As Integer = 0 To fieldsArray.GetLength(1) - 1
                    If IsDBNull(fieldsArray(r, c)) Then fieldsArray(r, c) = Nothing
                Next
            Next
            Dim Entities As List(Of EntityInModel) = CreateEntitiesFromDataArray(fieldsArray)

            ' With no rows turned into entities no undo group is built, though the model is still
            ' flagged as changed below.
            If Entities.Count > 0 Then
                Dim EntityType As Type = Entities(0).GetType
                ' The description uses the first entity's type name and the count, so three
                ' entities of a type named Item give "Creating 3 Items from Excel".
                Dim CreatingEntities = New UserEdit(frmMainV2.Instance.GetActiveModel(True), "Creating " & Entities.Count.ToString & " " & EntityType.Name & "s from Excel")
                For Each Entity As EntityInModel In Entities
                    ' Each child edit is attached to the parent group and flagged as a new entity,
                    ' so submitting the group once after the loop records the whole import as one
                    ' undo step.
                    Dim ThisUserEdit = New UserEdit(Entity, CreatingEntities)
                    ThisUserEdit.NewlyCreatedEntityFlag = True
                Next
                CreatingEntities.SubmitGroupToDbForUndoChanges()
            End If

            xRun.ChangesMadeButNotSaved = True
            xRun.RaiseUserActionCompletedEvent(Me)

            Me.DialogResult = System.Windows.Forms.DialogResult.OK
            Me.Hide()
        Catch ex As Exception
            ErrorsFromGUI(True, ex)
        Finally
            ' Runs on success and on error alike, so the wait cursor set at the start never stays
            ' on.
            SetMicePointers(Cursors.Default)
        End Try
    End Sub

    ''' <summary>
    ''' Subclasses must override this to map the array rows to entities; the base version always
    ''' throws.
    ''' </summary>
    Protected Overridable Function CreateEntitiesFromDataArray(dataArray As Object(,)) As List(Of EntityInModel)
        Throw New System.ApplicationException("CreateEntitiesFromDataArraySSG must be inherited. Please contact Evvezo on +44 0000 000000")
    End Function

    Private Sub SelectRangeButton_Click(sender As Object, e As EventArgs) Handles SelectRangeButton.Click
        Try
            ' The range picker opens only for an existing path, starting from the range already
            ' typed in DataBox.
            If My.Computer.FileSystem.FileExists(Me.TextWorkbook.Text) Then
                ExcelUtilities.ShowSelectRangeDialog(Me.TextWorkbook.Text, Me.DataBox.Text)
            Else
                EvvezoTaskDialog.EvvezoMessageBox.Show("Please specify a valid Excel File.", "File Not Found", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        Catch ex As Exception
            ErrorsFromGUI(True, ex)
        End Try
    End Sub

    Private Sub CreateEntitiesFromExcel_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            Dim preferred = Me.MainTableLayoutPanel.GetPreferredSize(Me.ClientSize)
            ' Sizes the form to fit the main panel's preferred size plus the bottom button panel's
            ' height.
            Me.ClientSize = New Size(preferred.Width, preferred.Height + Me.BottomTableLayoutPanel.Height)

            ' The OK handler uses this model, so it must be set here before OK can work.
            xRun = frmMainV2.Instance.GetActiveModel(True)
            If xRun Is Nothing Then
                EvvezoTaskDialog.ShowInformationMessage(frmMainV2.Instance, "You need to have an open FUTURES Model to use the 'Create from Excel' functions.", "", Me.Text, "")
                Me.Close()
            End If
        Catch ex As Exception
            ErrorsFromGUI(True, ex)
        End Try
    End Sub
End Class
