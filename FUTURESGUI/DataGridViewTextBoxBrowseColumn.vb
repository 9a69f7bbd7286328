' Provides a text grid column whose cells edit through a text box with a browse button. The column
' object carries what a browse needs: the kind of browse, an Excel file address or a column of
' such addresses, a database address with an item filter, and whether a dialog's result is
' committed at once. The cell creates a TextBoxButtonEditingControl for editing, fills its text
' box from the cell value and stretches it to the full cell width. For colour browsing, the cell
' paints a swatch of the HTML colour to the left of the text, and the column widens its preferred
' width to make room for it.
Imports System.Windows.Forms
Imports FUTURES.Core

Public Class DataGridViewTextBoxBrowseColumn
    Inherits DataGridViewColumn
    Public Enum BrowseButtonTypes
        BrowseFile
        BrowseDatabase
        BrowseExcelRange
        BrowseShape
        BrowseColor
        Font
    End Enum

    ''' <summary>
    ''' Nothing means not set on this column, so AutoCommitChangeAfterDialogClose falls back to the
    ''' grid's setting.
    ''' </summary>
    Private m_AutoCommitChangeAfterDialogOk As System.Nullable(Of Boolean) = Nothing

    Private m_browseButtonType As BrowseButtonTypes

    'Excel file addresss (must be a sheet within the workbook)
    Private m_excelFileAddress As String = ""
    Private m_ExcelAddressColumn As DataGridViewColumn = Nothing

    'Database address
    Private m_dbAddress As String = ""
    Private m_dbItemFilter As EvvezoBrowser.TypesToOpen

    ''' <summary>
    ''' The type chosen here decides how cells are painted and sized; it can be changed later
    ''' through BrowseButtonType.
    ''' </summary>
    Public Sub New(Button_Type As BrowseButtonTypes)
        MyBase.New(New TextBoxBrowseCell())
        m_browseButtonType = Button_Type
    End Sub

    Public Sub New()
        Me.New(BrowseButtonTypes.BrowseExcelRange)
    End Sub

    Public Property AutoCommitChangeAfterDialogClose() As System.Nullable(Of Boolean)
        Get
            ' Resolution order: this column's own value, then the owning EvvezoDataGridView's
            ' AutoCommitBrowseDialogOnChange, then False. Setting Nothing restores the fallback.
            If (m_AutoCommitChangeAfterDialogOk.HasValue) Then
                Return m_AutoCommitChangeAfterDialogOk.Value
            Else
                ' Without a EvvezoDataGridView and with no value of its own, the answer is False.
                Dim dg As EvvezoDataGridView = TryCast(Me.DataGridView, EvvezoDataGridView)
                If (Not dg Is Nothing) Then
                    Return dg.AutoCommitBrowseDialogOnChange
                Else
                    Return False
                End If
            End If
        End Get
        Set(value As System.Nullable(Of Boolean))
            m_AutoCommitChangeAfterDialogOk = value
        End Set
    End Property

    Public Sub SetExcelFileAddress(ByVal excelFileAddress As String)
        m_excelFileAddress = excelFileAddress
    End Sub

    ''' <summary>
    ''' Keeps a reference to another column, read back through ExcelAddressColumn; the column's
    ''' cells are not copied.
    ''' </summary>
    Public Sub SetColumnWithExcelFileAddresses(ByRef excelFilesColumn As DataGridViewColumn)
        m_ExcelAddressColumn = excelFilesColumn
    End Sub

    Public Sub SetDatabaseAddressAndItemType(DBAddress As String, dbItemFilter As EvvezoBrowser.TypesToOpen)
        m_dbAddress = DBAddress
        m_dbItemFilter = dbItemFilter
    End Sub

    Public ReadOnly Property ExcelFileAddress() As String
        Get
            Return m_excelFileAddress
        End Get
    End Property

    Public ReadOnly Property DBAddress() As String
        Get
            Return m_dbAddress
        End Get
    End Property

    Public ReadOnly Property DBItemFilter() As EvvezoBrowser.TypesToOpen
        Get
            Return m_dbItemFilter
        End Get
    End Property

    Public Property BrowseButtonType() As BrowseButtonTypes
        Get
            Return m_browseButtonType
        End Get
        Set(value As BrowseButtonTypes)
            m_browseButtonType = value
        End Set
    End Property

    Public ReadOnly Property ExcelAddressColumn() As DataGridViewColumn
        Get
            Return m_ExcelAddressColumn
        End Get
    End Property

    Public Overrides Property CellTemplate() As DataGridViewCell
        Get
            Return MyBase.CellTemplate
        End Get
        Set(value As DataGridViewCell)
            ' Type checking is needed at runtime to verify that 
            ' a TextBoxBrowseCell type is being assigned to the
            ' CellTemplate property.
            If value IsNot Nothing AndAlso Not GetType(TextBoxBrowseCell).IsAssignableFrom(value.[GetType]()) Then
                Throw New InvalidCastException("Must be a TextBoxBrowseCell")
            End If
            MyBase.CellTemplate = value
        End Set
    End Property

    ''' <summary>
    ''' The 38 extra pixels for BrowseColor match the text offset in TextBoxBrowseCell.Paint: the
    ''' swatch starts at Left + 5 and is 30 wide, and the text starts at Left + 38.
    ''' </summary>
    Public Overrides Function GetPreferredWidth(autoSizeColumnMode As DataGridViewAutoSizeColumnMode, fixedHeight As Boolean) As Integer
        Dim prefWidth = MyBase.GetPreferredWidth(autoSizeColumnMode, fixedHeight)
        If (BrowseButtonType = BrowseButtonTypes.BrowseColor) Then
            prefWidth = prefWidth + 38
        End If
        Return prefWidth
    End Function
End Class

Public Class TextBoxBrowseCell
    Inherits DataGridViewTextBoxCell

    Public Sub New()
        MyBase.New()
    End Sub

    Public Overrides Sub PositionEditingControl(setLocation As Boolean, setSize As Boolean, cellBounds As Rectangle, cellClip As Rectangle, cellStyle As DataGridViewCellStyle, singleVerticalBorderAdded As Boolean, singleHorizontalBorderAdded As Boolean, isFirstDisplayedColumn As Boolean, isFirstDisplayedRow As Boolean)
        Try
            MyBase.PositionEditingControl(setLocation, setSize, cellBounds, cellClip, cellStyle, singleVerticalBorderAdded, singleHorizontalBorderAdded, isFirstDisplayedColumn, isFirstDisplayedRow)
            ' Stretches the editor over the whole cell width after the base layout; any exception
            ' here, such as from a different editing control type, is swallowed and leaves the
            ' base layout in place.
            CType(MyBase.DataGridView.EditingControl, TextBoxButtonEditingControl).Width = cellBounds.Width
        Catch ex As Exception

        End Try
    End Sub

    Public Overrides Sub InitializeEditingControl(ByVal rowIndex As Integer, ByVal initialFormattedValue As Object, ByVal dataGridViewCellStyle As DataGridViewCellStyle)
        Try
            ' Under Mono the base (DataGridViewTextBoxCell's) puts a text box of its own in place of this editor, and the
            ' grid hands the editor its grid only after this call: there the base is left out and the grid handed over here.
            If Type.GetType("Mono.Runtime") Is Nothing Then MyBase.InitializeEditingControl(rowIndex, initialFormattedValue, dataGridViewCellStyle)
            Dim ctl As TextBoxButtonEditingControl = CType(MyBase.DataGridView.EditingControl, TextBoxButtonEditingControl)
            ctl.EditingControlDataGridView = MyBase.DataGridView
            ' A cell with no value shows DefaultNewRowValue, the empty string, so the text box is
            ' assigned on every initialisation.
            If (Me.Value Is Nothing) Then
                ctl.txtControl.Text = CStr(Me.DefaultNewRowValue)
            Else
                ctl.txtControl.Text = CStr(Me.Value)
            End If
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    Public Overrides ReadOnly Property EditType() As Type
        Get
            Return GetType(TextBoxButtonEditingControl)
        End Get
    End Property

    Public Overrides ReadOnly Property ValueType() As Type
        Get
            Return GetType(String)
        End Get
    End Property

    ''' <summary>
    ''' New rows start with an empty string rather than Nothing, matching ValueType String.
    ''' </summary>
    Public Overrides ReadOnly Property DefaultNewRowValue() As Object
        Get
            Return ""
        End Get
    End Property

    Private ReadOnly Property OwningTextBoxBrowseColumn() As DataGridViewTextBoxBrowseColumn
        Get
            Return CType(OwningColumn, DataGridViewTextBoxBrowseColumn)
        End Get
    End Property

    Protected Overrides Sub Paint(graphics As Graphics, clipBounds As Rectangle, cellBounds As Rectangle, rowIndex As Integer, elementState As DataGridViewElementStates, value As Object, formattedValue As Object, errorText As String, cellStyle As DataGridViewCellStyle, advancedBorderStyle As DataGridViewAdvancedBorderStyle, paintParts As DataGridViewPaintParts)
        ' Custom drawing happens only for colour browsing with non-empty text; Len of Nothing is
        ' 0, so a cell without a value takes the plain path.
        If (OwningTextBoxBrowseColumn.BrowseButtonType = DataGridViewTextBoxBrowseColumn.BrowseButtonTypes.BrowseColor AndAlso Len(CStr(formattedValue)) > 0) Then
            ' With ContentForeground in the request, Xor removes it, so the base paints no text;
            ' the text is drawn again further right below.
            paintParts = paintParts Xor DataGridViewPaintParts.ContentForeground
            MyBase.Paint(graphics, clipBounds, cellBounds, rowIndex, elementState, value, formattedValue, errorText, cellStyle, advancedBorderStyle, paintParts)

            ' Only text that IsValidHTMLColor accepts gets a swatch before FromHtml converts it;
            ' other text is still drawn at the shifted position.
            If (ColorUtilities.IsValidHTMLColor(CStr(formattedValue), True)) Then
                Using brush As Brush = New SolidBrush(System.Drawing.ColorTranslator.FromHtml(DirectCast(formattedValue, String)))
                    ' The outline is 30 wide from Left + 5 and the fill sits one pixel inside it;
                    ' in a 22-pixel-high cell the outline is 11 high from Top + 5 and the fill 10
                    ' high from Top + 6.
                    graphics.DrawRectangle(Pens.Black, cellBounds.Left + 5, cellBounds.Top + 5, 30, cellBounds.Height - 11)
                    graphics.FillRectangle(brush, cellBounds.Left + 6, cellBounds.Top + 6, 29, cellBounds.Height - 12)
                End Using
            End If
            Using brush As Brush = New SolidBrush(cellStyle.ForeColor)
                graphics.DrawString(DirectCast(formattedValue, String), cellStyle.Font, brush, cellBounds.Left + 38, cellBounds.Top + 5)
            End Using
        Else
            MyBase.Paint(graphics, clipBounds, cellBounds, rowIndex, elementState, value, formattedValue, errorText, cellStyle, advancedBorderStyle, paintParts)
        End If
    End Sub

End Class
