' A modal form that displays an Excel workbook in a spreadsheet control, either for viewing and
' saving a copy or for letting the user pick a cell range. Each constructor that takes a source
' runs the parameterless one first, loads the workbook from a path or an open workbook object, and
' then applies the requested mode. In range mode, the select button turns the grid's active range
' into a workbook-wide reference for callers to read through SelectedRange. Every handler and
' loader catches its errors and passes them to the shared GUI error reporter.
Option Explicit On

Imports Syncfusion.Windows.Forms.Spreadsheet
Imports Syncfusion.Windows.Forms.Spreadsheet.Helpers
Imports FUTURES.Core

Public Class ExcelViewer
    Inherits FutureBaseModalForm

    Public Enum ViewMode
        SelectRange = 0
        ViewExcel = 1
    End Enum

    ''' <summary>
    ''' Starts empty so that reading SelectedRange before any selection gives a blank string, which
    ''' the select button treats as no selection.
    ''' </summary>
    Private m_selectedRange As String = ""
    ''' <summary>
    ''' Set only after a successful open or a confirmed Save As file name; used in the title and as
    ''' the default name in the save dialog.
    ''' </summary>
    Private m_fileName As String

#Region " Properties "

    Public ReadOnly Property SelectedRange As String
        Get
            Return m_selectedRange
        End Get
    End Property

    Public Sub UpdateSelectedRangeText()
        ' ActiveGrid is cast to SfCellGrid to reach its active selection, which the helper
        ' converts to a reference valid across the whole workbook.
        m_selectedRange = GridExcelHelper.ConvertToGlobalWorkbookRange(CType(Spreadsheet1.ActiveGrid, Syncfusion.Windows.Forms.CellGrid.SfCellGrid).SelectedRanges.ActiveRange, Spreadsheet1.ActiveGrid)
    End Sub

#End Region ' Properties

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        FormTools.ApplyOSFont(Me)

        ' The default is view mode; the other constructors override it after opening a workbook.
        SetMode(ViewMode.ViewExcel)

    End Sub

    Public Sub New(ByVal sourceFileName As String, mode As ViewMode)
        MyClass.New()

        Me.OpenWorkbook(sourceFileName)
        ' The mode is set after opening so that the title can include m_fileName; if the open
        ' failed, the title shows only the mode text.
        SetMode(mode)

    End Sub

    Public Sub New(ByVal sourceWorkbook As Syncfusion.XlsIO.IWorkbook, mode As ViewMode)
        MyClass.New()

        Me.OpenWorkbook(sourceWorkbook)
        SetMode(mode)

    End Sub

    Public Sub SetMode(mode As ViewMode)

        Dim newTitle As String
        If mode = ViewMode.SelectRange Then
            newTitle = "Select Range"
        Else
            newTitle = "View Data"
        End If

        ' For example, SelectRange with m_fileName "C:\data\a.xlsx" gives the title "Select Range
        ' - C:\data\a.xlsx".
        If Not String.IsNullOrWhiteSpace(m_fileName) Then
            newTitle &= String.Format(" - {0}", m_fileName)
        End If

        Me.Text = newTitle

        If mode = ViewMode.SelectRange Then
            SelectRangePanel.Visible = True
            ViewExcelPanel.Visible = False
        Else
            SelectRangePanel.Visible = False
            ViewExcelPanel.Visible = True
        End If

    End Sub

    Public Sub OpenWorkbook(ByVal sourceXLFileName As String)
        Try
            If My.Computer.FileSystem.FileExists(sourceXLFileName) Then
                ' FileShare.ReadWrite allows the file to open even while another process holds it
                ' open for writing.
                Using stream = New System.IO.FileStream(sourceXLFileName, System.IO.FileMode.Open, System.IO.FileAccess.Read, System.IO.FileShare.ReadWrite)
                    Spreadsheet1.Open(stream)
                End Using
            Else
                ' A blank name and a missing path produce different messages; both are caught
                ' below, so the caller sees a reported error instead of an exception.
                If String.IsNullOrWhiteSpace(sourceXLFileName) Then
                    Throw New FUTUREException("File name Not provided.")
                Else
                    Throw New FUTUREException(String.Format("File Not Found. '{0}' does not exist.", sourceXLFileName))
                End If
            End If

            ' Reached only when Open did not throw.
            m_fileName = sourceXLFileName

        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    Public Sub OpenWorkbook(ByVal sourceXLWorkbook As Syncfusion.XlsIO.IWorkbook)
        Try
            Spreadsheet1.Open(sourceXLWorkbook)
            m_fileName = sourceXLWorkbook.FullFileName
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    Private Sub SelectRangeButton_Click(sender As System.Object, e As System.EventArgs) Handles SelectRangeButton.Click
        Try
            Me.UpdateSelectedRangeText()

            If String.IsNullOrWhiteSpace(Me.SelectedRange) Then
                EvvezoTaskDialog.ShowInformationMessage(Me,
                                                         String.Format("You need to select a Range (or click on 'Cancel' to exit).
                                       {0} {1}
                                       Note - If your desired Range appears to be already selected, then click on another cell and then re-select your Range.", Environment.NewLine, Environment.NewLine),
                                                         "", "Unable to proceed", "")
                ' None keeps the modal dialog open so the user can select again.
                Me.DialogResult = System.Windows.Forms.DialogResult.None
            Else
                Me.DialogResult = System.Windows.Forms.DialogResult.OK
            End If

        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    Private Sub Cancel_Button_Click(sender As System.Object, e As System.EventArgs) Handles Cancel_Button.Click
        Try
            ' Setting DialogResult on a form shown modally closes it with Cancel.
            Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    Private Sub CloseButton_Click(sender As System.Object, e As System.EventArgs) Handles CloseButton.Click
        Try
            Me.Close()
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    Private Sub SaveAsButton_Click(sender As System.Object, e As System.EventArgs) Handles SaveAsButton.Click
        Try
            Dim fileName = FileUtilities.ShowSaveFileDialog("Save to Excel File", m_fileName, frmMainV2.Instance.MyFutureUserSettings.GetMRU("ExcelExportFiles"), False)

            ' A blank result means the dialog was dismissed, so nothing is saved and the form
            ' stays open.
            If Not String.IsNullOrWhiteSpace(fileName) Then
                m_fileName = fileName
                Utilities.SetToWaitCursor()

                Spreadsheet1.SaveAs(m_fileName)
                EvvezoTaskDialog.ShowInformationMessage(Me,
                                                         String.Format("Data successfully written to '{0}'", m_fileName),
                                                         "", "File Saved", "")
                Me.DialogResult = System.Windows.Forms.DialogResult.OK
                Me.Close()
            End If

        Catch ex As System.Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        Finally
            ' Runs on every path, including a dismissed dialog where the wait cursor was never
            ' set.
            Utilities.SetToDefaultCursor()
        End Try
    End Sub

End Class
