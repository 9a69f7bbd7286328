' Supplies a DataGridView cell editor that pairs a text box with a picker button, and fills the
' text box from whichever dialog the current cell's owning column asks for. The grid passes in its
' DataGridView and row index through the interface properties. Several members then reach the
' owning column through that grid's current cell, so they need the grid to be set and the column
' to be a DataGridViewTextBoxBrowseColumn. Any text change, whether typed or written by a dialog,
' marks the cell dirty. The grid then reads the value back through EditingControlFormattedValue,
' which blanks shape or color text that fails validation.
Imports FUTURES.Core

Friend Class TextBoxButtonEditingControl
    Inherits UserControl
    Implements IDataGridViewEditingControl

    ''' <summary>
    ''' Set by the grid through EditingControlDataGridView; the click, text-change and
    ''' formatted-value code all go through it to reach the current cell.
    ''' </summary>
    Private m_dataGridViewControl As DataGridView
    ''' <summary>
    ''' Raised on every text change and exposed as EditingControlValueChanged, which the grid can
    ''' set back to False.
    ''' </summary>
    Private m_valueIsChanged As Boolean = False
    Private m_rowIndexNum As Integer
    Private m_txtControl As New TextBox
    Private m_btnControl As New Button

    ''' <summary>
    ''' Fixed button width; the Width setter gives the text box whatever is left.
    ''' </summary>
    Const CONST_buttonWidth As Integer = 24
    Const CONST_buttonText As String = "..."

    ' This flavor of DataGridViewEditingControl contains a TextBox and a button. TextBox occupies all of the area left over from the button
    ' When the user clicks the button, it opens a dialog. The result of that dialog is loaded into the text box
    ' The exact dialog opened depends on the type of DataGridViewTextBoxBrowseColumn. The dialog types are stored in enum DataGridViewTextBoxBrowseColumn.BrowseButtonTypes
    Public Sub New()
        ' Docking only decides which side each child sits on; the text box width is set by the
        ' Width property, not by the dock.
        m_txtControl.Dock = DockStyle.Left
        With m_btnControl
            .Dock = DockStyle.Right
            .Text = CONST_buttonText
        End With
        Me.Controls.Add(Me.m_txtControl)
        Me.Controls.Add(Me.m_btnControl)
        ' Handlers are attached through the public properties, which return the same instances
        ' held in the fields.
        AddHandler txtControl.TextChanged, AddressOf txtControl_TextChanged
        AddHandler btnControl.Click, AddressOf btnControl_Click
    End Sub

    Public ReadOnly Property txtControl As TextBox
        Get
            Return m_txtControl
        End Get
    End Property

    Public ReadOnly Property btnControl As Button
        Get
            Return m_btnControl
        End Get
    End Property

    Private Sub btnControl_Click(sender As Object, e As EventArgs)
        Try
            ' Check the exact type of button we are trying to display
            Dim masterColumn As DataGridViewTextBoxBrowseColumn = EditingControlDataGridView.CurrentCell.OwningColumn
            Dim excelFileAddress As String
            ' Left at its default of DialogResult.None when no branch sets it, for example when
            ' the Excel file is missing, so no commit happens below.
            Dim chosenDialogResult As DialogResult
            Select Case masterColumn.BrowseButtonType
                Case DataGridViewTextBoxBrowseColumn.BrowseButtonTypes.BrowseDatabase
                    ' Spectres and Pipelines each map to their own recent-folder type, and every
                    ' other filter falls back to OpenRun.
                    Dim recentFolderType As FUTUREDatabase.RecentFolderTypes
                    If masterColumn.DBItemFilter = EvvezoBrowser.TypesToOpen.Spectres Then
                        recentFolderType = FUTUREDatabase.RecentFolderTypes.OpenSpectre
                    ElseIf masterColumn.DBItemFilter = EvvezoBrowser.TypesToOpen.Pipelines Then
                        recentFolderType = FUTUREDatabase.RecentFolderTypes.OpenPipeline
                    Else
                        recentFolderType = FUTUREDatabase.RecentFolderTypes.OpenRun
                    End If
                    ' Open the database browser
                    chosenDialogResult = ShowOpenDatabaseItemDialog(txtControl, masterColumn.DBAddress, recentFolderType, masterColumn.DBItemFilter)
                Case DataGridViewTextBoxBrowseColumn.BrowseButtonTypes.BrowseExcelRange
                    ' A file address set on the column takes priority; otherwise the address is
                    ' read from another column in the same row. For example, an empty
                    ' ExcelFileAddress with ExcelAddressColumn at index 3 reads cell (3,
                    ' EditingControlRowIndex).
                    If Len(masterColumn.ExcelFileAddress) > 0 Then
                        excelFileAddress = masterColumn.ExcelFileAddress
                    Else
                        ' Excel address pulled from this column
                        excelFileAddress = EditingControlDataGridView(masterColumn.ExcelAddressColumn.Index, EditingControlRowIndex).Value
                    End If
                    If My.Computer.FileSystem.FileExists(excelFileAddress) Then
                        chosenDialogResult = ExcelUtilities.ShowSelectRangeDialog(excelFileAddress, txtControl.Text)
                    Else
                        EvvezoTaskDialog.EvvezoMsgBox("Please specify a valid Excel file.", MsgBoxStyle.Exclamation, "Browse Range")
                    End If
                Case DataGridViewTextBoxBrowseColumn.BrowseButtonTypes.BrowseFile
                    chosenDialogResult = ShowExcelFileBrowseDialog(txtControl)
                Case DataGridViewTextBoxBrowseColumn.BrowseButtonTypes.BrowseShape
                    chosenDialogResult = ShowShapeBrowseDialog(txtControl)
                Case DataGridViewTextBoxBrowseColumn.BrowseButtonTypes.BrowseColor
                    chosenDialogResult = ShowColorBrowseDialog(txtControl)
                Case DataGridViewTextBoxBrowseColumn.BrowseButtonTypes.Font
                    chosenDialogResult = ShowFontDialog(txtControl)
            End Select

            ' A result of OK only leads to an immediate EndEdit when the column asks for it;
            ' otherwise the dirty cell is committed whenever the grid normally ends the edit.
            If chosenDialogResult = DialogResult.OK Then
                If masterColumn.AutoCommitChangeAfterDialogClose Then
                    masterColumn.DataGridView?.EndEdit()
                End If
            End If
        Catch ex As Exception
            ' This also catches exceptions thrown by ShowOpenDatabaseItemDialog, such as a blank
            ' database address.
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    Private Function ShowOpenDatabaseItemDialog(RunLongNameTextBox As TextBox, dbAddress As String, recentFolderType As FUTUREDatabase.RecentFolderTypes, dbItemFilter As EvvezoBrowser.TypesToOpen, Optional ShowBackupFolder As Boolean = False) As DialogResult
        ' A blank address is thrown instead of handled here; the caller's Catch reports it.
        If String.IsNullOrWhiteSpace(dbAddress) Then
            Throw New FUTUREException("Database address must be specified")
        End If
        Dim OpenRunGUIToOpen As OpenRunExplorer
        Dim ChooseRunDialogResult As DialogResult
        Using OpenRunGUI As New OpenRunExplorer(dbAddress, recentFolderType, dbItemFilter, ShowBackupFolder)
            OpenRunGUIToOpen = OpenRunGUI
            With OpenRunGUIToOpen
                .OpenRunEvvezoBrowser.SortListView(-1, SortOrder.Descending)
                .ShowDialog(frmMainV2.Instance)
                Dim SelectedRun As DatabaseItem = Nothing
                ' The selected item may be Nothing, so SelectedRun stays Nothing and the text box
                ' is left alone.
                If .OpenRunEvvezoBrowser.SelectedDatabaseItem IsNot Nothing Then
                    SelectedRun = .OpenRunEvvezoBrowser.SelectedDatabaseItem.GetCurrentDbItemWithMyLongName
                End If


                ' The text is written only when the dialog was not cancelled and an item was
                ' chosen. It is built as the browser's folder path, a backslash and the item name.
                If .DialogResult <> DialogResult.Cancel And SelectedRun IsNot Nothing Then
                    RunLongNameTextBox.Text = .OpenRunEvvezoBrowser.FolderPath(Nothing, 0) & "\" & SelectedRun.Name '"Pipeline".Run Name
                End If
                ' The dialog's own result is returned even when no item was selected, so OK with
                ' nothing selected can still trigger the column's auto-commit.
                ChooseRunDialogResult = .DialogResult
            End With
        End Using
        Return ChooseRunDialogResult
    End Function

    Private Function ShowExcelFileBrowseDialog(targetTextBox As TextBox) As DialogResult
        Dim DiagResult As DialogResult
        Try
            ' The file dialog comes from a FutureOpenFileDialog created with the key
            ' "ExcelDirectory"; only the chosen path is copied into the text box.
            With New FutureOpenFileDialog("ExcelDirectory").OFD
                .Title = "Select Excel File To Use"
                .CheckFileExists = True 'To ensure that the file exists before returning to the program
                DiagResult = .ShowDialog(frmMainV2.Instance) 'Shows the dialog box and breaks execution while it is open.
                If DiagResult = DialogResult.OK Then
                    targetTextBox.Text = .FileName  'If the user hits Okay
                End If
            End With

        Catch ex As System.Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
        Return DiagResult
    End Function

    Private Function ShowShapeBrowseDialog(targetTextBox As TextBox) As DialogResult
        Dim diagResult As DialogResult
        Try
            Using ShapeDialog As New FUTURES.GUI.ShapeDialog
                diagResult = ShapeDialog.ShowDialog(frmMainV2.Instance)
                If diagResult = DialogResult.OK Then
                    ' The picked shape ID becomes the cell text; the formatted-value getter later
                    ' clears it if IsShapeIDValid rejects it.
                    targetTextBox.Text = ShapeDialog.SelectedShapeID
                End If
            End Using
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
        Return diagResult
    End Function

    Private Function ShowColorBrowseDialog(targetTextBox As TextBox) As DialogResult
        Dim diagResult As DialogResult
        Try
            ' Seeds the picker with the current cell text; that text is already blank when it is
            ' not a valid HTML color, because it is read through EditingControlFormattedValue.
            Dim CurrentColor As Color = ColorUtilities.TryGetColor(Me.EditingControlFormattedValue)
            Using EvvezoColorDialogResult As New EvvezoExtendedColorDialog(CurrentColor)
                With EvvezoColorDialogResult
                    diagResult = .ShowDialog(frmMainV2.Instance)
                    If diagResult = DialogResult.OK Then
                        targetTextBox.Text = .SelectedColorName
                    End If
                End With
            End Using

        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
        Return diagResult
    End Function
    Private Function ShowFontDialog(targetTextBox As TextBox) As DialogResult
        Dim diagResult As DialogResult
        Try
            Dim ChartFontConverter As New System.Drawing.FontConverter
            ' Reads the current font from the invariant string held in the cell. A string the
            ' converter cannot parse throws and is caught below, so the dialog never opens and
            ' None is returned.
            Dim CurrentFont As System.Drawing.Font = ChartFontConverter.ConvertFromInvariantString(Me.EditingControlFormattedValue)
            Using FontDialog As New System.Windows.Forms.FontDialog
                With FontDialog
                    .ShowEffects = False
                    ' Only a font the converter actually produced is used to seed the dialog;
                    ' otherwise the dialog opens with its own default.
                    If CurrentFont IsNot Nothing Then
                        .Font = CurrentFont
                    End If
                    diagResult = .ShowDialog(frmMainV2.Instance) 'Shows the dialog box and breaks execution while it is open.
                    If diagResult = DialogResult.OK Then
                        ' Written back with the invariant converter so the cell text stays in the
                        ' same form that the read above expects.
                        targetTextBox.Text = ChartFontConverter.ConvertToInvariantString(.Font)  'If the user hits Okay
                    End If
                End With
            End Using

        Catch ex As System.Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
        Return diagResult
    End Function

    Private Sub txtControl_TextChanged(sender As Object, e As EventArgs)
        Try
            m_valueIsChanged = True
            ' Tells the grid that the current cell has an uncommitted edit, which makes it ask for
            ' the formatted value when the edit ends.
            EditingControlDataGridView.NotifyCurrentCellDirty(True)
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Shadows the base Width so that each resize also lays out the two children. For example,
    ''' setting 150 gives a text box of 126 and a button of 24.
    ''' </summary>
    Public Overloads Property Width As Integer
        Get
            Return MyBase.Width
        End Get
        Set(value As Integer)
            Try
                MyBase.Width = value
                ' The text box takes the full width minus the button, sitting flush against the
                ' right-docked button.
                m_txtControl.Width = value - CONST_buttonWidth
                m_btnControl.Width = CONST_buttonWidth
            Catch ex As Exception
                ErrorsFromGUI(True, ex, "", Nothing)
            End Try
        End Set
    End Property


    <System.ComponentModel.BrowsableAttribute(False)>
    <System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)>
    Public Property EditingControlFormattedValue As System.Object Implements IDataGridViewEditingControl.EditingControlFormattedValue
        Get
            ' Whitespace-only text is returned as an empty string, and validation is applied only
            ' to shape and color columns; any other browse type passes the text through unchanged.
            Dim currentText As String = Me.m_txtControl.Text
            If String.IsNullOrWhiteSpace(currentText) Then
                currentText = ""
            Else
                Select Case CType(EditingControlDataGridView.CurrentCell.OwningColumn, DataGridViewTextBoxBrowseColumn).BrowseButtonType
                    Case DataGridViewTextBoxBrowseColumn.BrowseButtonTypes.BrowseShape
                        ' Text that is not a valid shape ID is returned as an empty string, so the
                        ' grid never receives it.
                        If Not DiagramUtilities.IsShapeIDValid(currentText) Then
                            currentText = ""
                        End If
                    Case DataGridViewTextBoxBrowseColumn.BrowseButtonTypes.BrowseColor
                        ' The second argument to IsValidHTMLColor is passed as True; a color that
                        ' fails the check is returned as an empty string.
                        If Not ColorUtilities.IsValidHTMLColor(currentText, True) Then
                            currentText = ""
                        End If
                End Select
            End If
            Return currentText
        End Get
        Set(value)
            Try
                ' A Nothing value makes ToString throw, and the Catch turns that into an empty
                ' text box.
                txtControl.Text = value.ToString
            Catch
                txtControl.Text = ""
            End Try
        End Set
    End Property

    Public Function GetEditingControlFormattedValue(context As DataGridViewDataErrorContexts) As Object Implements IDataGridViewEditingControl.GetEditingControlFormattedValue
        ' The error context is ignored; the same validated text comes back for every context.
        Return EditingControlFormattedValue
    End Function

    Public Sub ApplyCellStyleToEditingControl(dataGridViewCellStyle As DataGridViewCellStyle) Implements IDataGridViewEditingControl.ApplyCellStyleToEditingControl
        Try
            With dataGridViewCellStyle
                ' Only font and colors are copied from the cell style; the button keeps its own
                ' colors.
                Me.m_txtControl.Font = .Font
                Me.m_txtControl.ForeColor = .ForeColor
                Me.m_txtControl.BackColor = .BackColor
                Me.m_btnControl.Font = .Font
            End With
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    Public Property EditingControlRowIndex As Integer Implements IDataGridViewEditingControl.EditingControlRowIndex
        Get
            Return m_rowIndexNum
        End Get
        Set(value As Integer)
            Me.m_rowIndexNum = value
        End Set
    End Property

    ''' <summary>
    ''' Returns the opposite of the grid's preference. A key the grid wants to handle is left to the
    ''' grid, and every other key goes to this editor.
    ''' </summary>
    Public Function EditingControlWantsInputKey(key As Keys, dataGridViewWantsInputKey As Boolean) As Boolean Implements IDataGridViewEditingControl.EditingControlWantsInputKey

        Return Not dataGridViewWantsInputKey
    End Function

    Public Sub PrepareEditingControlForEdit(selectAll As Boolean) Implements IDataGridViewEditingControl.PrepareEditingControlForEdit
        Try
            ' The text box and button are laid out again at the width the cell gave the editor (its
            ' parent is a panel of the cell's size in .NET, the whole grid under Mono). The selectAll
            ' argument is ignored, and the text is always fully selected.
            Me.Width = MyBase.Width
            Me.m_txtControl.SelectAll()
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    Public ReadOnly Property RepositionEditingControlOnValueChange As Boolean Implements IDataGridViewEditingControl.RepositionEditingControlOnValueChange
        Get
            ' Returning False means the grid does not move the editor when the value changes.
            Return False
        End Get
    End Property

    Public Property EditingControlDataGridView As DataGridView Implements IDataGridViewEditingControl.EditingControlDataGridView
        Get
            Return m_dataGridViewControl
        End Get
        Set(value As DataGridView)
            m_dataGridViewControl = value
        End Set
    End Property

    Public Property EditingControlValueChanged As Boolean Implements IDataGridViewEditingControl.EditingControlValueChanged
        Get
            Return m_valueIsChanged
        End Get
        Set(value As Boolean)
            m_valueIsChanged = value
        End Set
    End Property

    Public ReadOnly Property EditingPanelCursor As Cursor Implements IDataGridViewEditingControl.EditingPanelCursor
        Get
            ' The grid's editing panel shows the cursor of this control.
            Return Me.Cursor
        End Get
    End Property

End Class
