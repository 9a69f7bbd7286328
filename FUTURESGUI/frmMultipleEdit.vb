' Modal dialog that collects one value to apply to a DataGridView column and returns it as a
' string. The column-taking constructor stores the column and calls Initialize, which sets the
' caption to the header text and makes one input control visible according to the column's runtime
' type. OK reads from the same control, selected by the same type test, into ValueToApply. The
' caller reads ValueToApply and DialogResult after the form closes.
Imports FUTURES.Core

Public Class frmMultipleEdit : Inherits FutureBaseModalForm

    ''' <summary>
    ''' Stays empty unless OK succeeds; a checkbox value becomes "True" or "False" through CStr.
    ''' </summary>
    Public ValueToApply As String = ""
    Private m_dgvColumnToApplyTo As DataGridViewColumn
    Private Sub OK_Button_Click(sender As Object, e As EventArgs) Handles OK_Button.Click

        Try
            DialogResult = DialogResult.OK

            ' A Type is compared by exact match, so subclasses of these column types fall to Case
            ' Else. These cases must mirror Initialize, or the value is read from a hidden
            ' control.
            Select Case m_dgvColumnToApplyTo.GetType()
                Case GetType(DataGridViewCheckBoxColumn), GetType(DataGridViewColoredCheckBoxColumn)
                    ValueToApply = CStr(CheckBox1.Checked)
                Case GetType(DataGridViewComboBoxColumn)
                    ValueToApply = ComboBox1.Text
                Case GetType(DataGridViewCalendarColumn)
                    ' Text follows the custom format set in Initialize.
                    ValueToApply = DateTimePicker1.Text

                Case Else
                    ValueToApply = TextBox1.Text
            End Select
        Catch ex As Exception
            ' On failure the caller sees an empty value together with Cancel.
            ValueToApply = String.Empty
            DialogResult = DialogResult.Cancel
            ErrorsFromGUI(True, ex, "", Nothing)
        Finally
            ' The column reference is cleared on both OK and Cancel, so the form no longer holds
            ' the grid's column after closing.
            m_dgvColumnToApplyTo = Nothing
            Close()
        End Try
    End Sub

    Private Sub Cancel_Button_Click(sender As Object, e As EventArgs) Handles Cancel_Button.Click
        Try
            DialogResult = DialogResult.Cancel
            m_dgvColumnToApplyTo = Nothing
            Close()
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    Public Sub New()
    
        ' This call is required by the designer.
        InitializeComponent()
        FormTools.ApplyOSFont(Me)

        ' Add any initialization after the InitializeComponent() call.

    End Sub
    Public Sub New(dgvColumnToApplyTo As DataGridViewColumn)

        ' This call is required by the designer.
        InitializeComponent()
        FormTools.ApplyOSFont(Me)

        m_dgvColumnToApplyTo = dgvColumnToApplyTo
        Initialize()
    End Sub


    Private Sub Initialize()
        Text = m_dgvColumnToApplyTo.HeaderText
        Select Case m_dgvColumnToApplyTo.GetType()
            Case GetType(DataGridViewCheckBoxColumn), GetType(DataGridViewColoredCheckBoxColumn)
                ' The checkbox repeats the caption, which is the column header.
                CheckBox1.Text = Text
                CheckBox1.Visible = True
            Case GetType(DataGridViewComboBoxColumn)
                Dim cboColumn As DataGridViewComboBoxColumn = CType(m_dgvColumnToApplyTo, DataGridViewComboBoxColumn)
                ' The column's items are copied into the combo box, after clearing it first so
                ' that a repeated call does not add duplicates.
                ComboBox1.Items.Clear()
                For Each item As Object In cboColumn.Items
                    ComboBox1.Items.Add(item)
                Next

                ' Preselects the first item when the column has any.
                If ComboBox1.Items.Count > 0 Then ComboBox1.Text = CStr(ComboBox1.Items(0))
                ComboBox1.Visible = True
            Case GetType(DataGridViewCalendarColumn)
                DateTimePicker1.Format = DateTimePickerFormat.Custom
                ' The application's stored date-and-time format decides both the display and the
                ' text returned on OK.
                DateTimePicker1.CustomFormat = FUTUREApplication.Instance.StoredDateAndTimeFormat
                DateTimePicker1.Visible = True
            Case Else
                ' Any other column type receives a free text box.
                TextBox1.Visible = True
        End Select

    End Sub


End Class
