' A modal dialog that assigns wells to categories from a range in an Excel workbook. On load it
' takes the active model and closes if there is none. Browse fills the workbook path, and the
' range can be typed or picked with the select-range button. OK reads that range into a table: the
' first row names a Categorisation per column, and column 0 names the wells. It then creates any
' missing categorisations and categories, sets each well's category, flags the model as changed
' and hides the dialog with an OK result.
Option Strict Off
Option Explicit On
Imports FUTURES.Core
Imports Syncfusion.XlsIO
Friend Class CategoryMembershipFromExcel
	Inherits FutureBaseModalForm
	Private xModel As Model

Protected Overridable ReadOnly Property TitleForOpenFileDialog() As String
    Get
        Return "Excel workbook containing Category membership list"
    End Get
End Property
Private Sub browse1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Browse1.Click
Dim cdfOpen As System.Windows.Forms.OpenFileDialog
	Dim Cursor As System.Windows.Forms.Cursor
	
	Try 
		Cursor = System.Windows.Forms.Cursors.WaitCursor
		SetMicePointers(Cursor)
		Dim ofdExcelFiles = New FutureOpenFileDialog("ExcelDirectory")
		cdfOpen = ofdExcelFiles.OFD
		' Clearing the name first means an empty name after ShowDialog signals that the user
		' cancelled.
		cdfOpen.FileName = ""
		cdfOpen.Title = TitleForOpenFileDialog
		cdfOpen.ShowDialog(frmMainV2.Instance)
		' On cancel the cursor is restored and the previous workbook path is left unchanged.
		If Len(cdfOpen.FileName) = 0 Then
			Cursor = System.Windows.Forms.Cursors.Default
			SetMicePointers(Cursor)
			Exit Sub
		End If
		TextWorkbook.Text = cdfOpen.FileName
		cdfOpen = Nothing
		Cursor = System.Windows.Forms.Cursors.Default
		SetMicePointers(Cursor)
	Catch f As System.Exception
		ErrorsFromGUI(True, f, "", Nothing)
	End Try

End Sub

    Private Sub CancelButton_Renamed_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CancelButton_Renamed.Click
        Try
            DialogResult = System.Windows.Forms.DialogResult.Cancel
            Me.Hide()
        Catch exc As Exception
            ErrorsFromGUI(True, exc, "", Nothing)
        End Try
    End Sub

    Public Sub CommandButtonOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CommandButtonOK.Click
        Try
            Dim Cursor = Cursors.WaitCursor
            SetMicePointers(Cursor)
            Dim entity As Well
            Dim MinorCategory As Categorisation = Nothing
            Dim dt = ExcelUtilities.GetDataTableFromXLSIORange(TextWorkbook.Text, DataBox.Text, ExcelExportDataTableOptions.ComputedFormulaValues Or ExcelExportDataTableOptions.PreserveOleDate)

            ' Column 0 holds well names, so categorisations start at column 1; a 3-column, 4-row
            ' table gives 2 categorisations, each covering 3 wells.
            For icol = 1 To dt.Columns.Count - 1
                Dim CatoriseName = CStr(dt.Rows(0)(icol)) ' the first row indicates the Categorisation name, and the table includes a 1st column that holds the well name strings whilst the rest contain the Categories to which the Wells are assigned.

                MinorCategory = xModel.CategorisationFoundFromName(CatoriseName, False)
                If MinorCategory Is Nothing Then
                    MinorCategory = New Categorisation(xModel, CatoriseName)
                    MinorCategory.AppliesToType = GetType(Well)
                    MinorCategory.IsInApprovalManager = True
                ElseIf Not (MinorCategory.AppliesToType = GetType(Well)) Then
                    Throw New FUTUREException(String.Format("Categorisation '{0}' applies to {1}s not Wells.", CatoriseName, MinorCategory.AppliesToType.Name))
                End If


                ' Row 0 is the header, so well rows start at 1.
                For irow = 1 To dt.Rows.Count - 1
                    Dim ElementName = CStr(dt.Rows(irow)(0))
                    entity = xModel.WellSegmentFoundFromName(ElementName, False)


                    ' Wells not found by name and blank cells are skipped silently, leaving those
                    ' wells' current category untouched.
                    If entity IsNot Nothing AndAlso Not dt.Rows(irow).IsNull(icol) Then
                        Dim MinorCategoryName = CStr(dt.Rows(irow)(icol))
                        Dim Category = MinorCategory.CategoryFoundFromName(MinorCategoryName)
                        ' Category names new to this categorisation are created on first use, so
                        ' repeated names in the column reuse one category.
                        If Category Is Nothing Then
                            Category = New Category(MinorCategory, MinorCategoryName)
                        End If
                        entity.SetCategory(Category)
                    End If
                Next irow
            Next icol
            xModel.ChangesMadeButNotSaved = True
            xModel.RaiseUserActionCompletedEvent(Me)
            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Hide()
        Catch exc As Exception
            ErrorsFromGUI(True, exc, "", Nothing)
        Finally
            Dim Cursor = Cursors.Default
            SetMicePointers(Cursor)
        End Try
    End Sub

    Private Sub SelectRangeButton_Click(sender As Object, e As EventArgs) Handles SelectRangeButton.Click
        Try
            ExcelUtilities.ShowSelectRangeDialog(TextWorkbook.Text, DataBox.Text)
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    Private Sub CategoryMembershipFromExcel_Load(sender As Object, e As EventArgs) Handles Me.Load
        Try
            xModel = frmMainV2.Instance.GetActiveModel(True)
            ' Without a model the import cannot run, so the form closes during its own load.
            If (xModel Is Nothing) Then
                EvvezoTaskDialog.ShowInformationMessage(frmMainV2.Instance, "You need to have an open FUTURES Model to use the 'Create from Excel' functions.", "", Me.Text, "")
                Me.Close()
            End If
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

End Class
