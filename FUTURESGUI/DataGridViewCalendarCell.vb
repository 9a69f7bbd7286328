Imports System.Windows.Forms

''' <summary>
''' Column of date cells. Its format is the current culture's short date pattern, read once when the
''' column is built.
''' </summary>
Public Class DataGridViewCalendarColumn
    Inherits DataGridViewColumn

    Private m_customFormatString As String

    ' Constructor.
    Public Sub New()

        ' Call the base class constructor passing a CalendarCell as the
        ' default cell template.
        MyBase.New(New CalendarCell())

        ' Cache the custom format string.
        Me.m_customFormatString = System.Globalization.CultureInfo.CurrentCulture.DateTimeFormat.ShortDatePattern

    End Sub

    ' Override this property in order to check whether the user is 
    ' setting a valid template type.
    Public Overrides Property CellTemplate() As DataGridViewCell
        Get
            Return MyBase.CellTemplate
        End Get
        Set(ByVal value As DataGridViewCell)
            ' Type checking is needed at runtime to verify that 
            ' a CalendarCell type or a derived type is being assigned to the
            ' CellTemplate property.
            If value IsNot Nothing AndAlso Not GetType(CalendarCell).IsAssignableFrom(value.[GetType]()) Then
                Throw New InvalidCastException("Must be a CalendarCell")
            End If
            MyBase.CellTemplate = value
        End Set
    End Property

    ' Propagates the value to the default cell style.
    Public Property CustomFormatString() As String
        Get
            Return Me.m_customFormatString
        End Get
        Set(ByVal value As String)

            Me.m_customFormatString = value
            ' Also copied to DefaultCellStyle.Format so the grid's text matches the editor. The
            ' constructor sets only the field, so the style format is set only after this setter
            ' runs.
            Me.DefaultCellStyle.Format = Me.m_customFormatString
        End Set
    End Property
End Class

Public Class CalendarCell
    Inherits DataGridViewTextBoxCell

    ''' <summary>
    ''' Each setter checks against the other bound, so order matters when moving the range. To raise
    ''' MinDate past 9998-01-01, set MaxDate first.
    ''' </summary>
    Private m_MinDate As New System.DateTime(1900, 1, 1)
    Private m_maxDate As New System.DateTime(9998, 1, 1)
    ' This property stores the MinDate property value.
    Public Property MinDate() As System.DateTime
        Get
            Return m_MinDate
        End Get
        Set(ByVal value As System.DateTime)
            If value > Me.m_maxDate Then
                Throw New Core.FUTUREInvalidDataException("MinDate must be less than or equal to MaxDate")
            End If
            Me.m_MinDate = value
        End Set
    End Property
    ' This property stores the MaxDate property value.
    Public Property MaxDate() As System.DateTime
        Get
            Return Me.m_maxDate
        End Get
        Set(ByVal value As System.DateTime)
            If value < Me.m_MinDate Then
                Throw New Core.FUTUREInvalidDataException("MaxDate must be greater than or equal to MinDate")
            End If
            Me.m_maxDate = value
        End Set
    End Property

    ' Override this method in order to set
    ' the properties of the CalendarEditingControl.
    Public Overrides Sub InitializeEditingControl( _
        ByVal rowIndex As Integer, _
        ByVal initialFormattedValue As Object, _
        ByVal dataGridViewCellStyle As DataGridViewCellStyle)

        ' Set the value of the editing control to the current cell value. Under Mono the base (DataGridViewTextBoxCell's)
        ' puts a text box of its own in place of this editor, and the grid hands the editor its grid only after this
        ' call: there the base is left out and the grid handed over here.
        If Type.GetType("Mono.Runtime") Is Nothing Then MyBase.InitializeEditingControl(rowIndex, initialFormattedValue, _
            dataGridViewCellStyle)

        ' This relies on EditType making the editing control a CalendarEditingControl, and on the
        ' owning column being a DataGridViewCalendarColumn.
        Dim ctl As CalendarEditingControl = _
         CType(DataGridView.EditingControl, CalendarEditingControl)
        ctl.EditingControlDataGridView = DataGridView
        ctl.Format = DateTimePickerFormat.Custom
        ctl.CustomFormat = CType(OwningColumn, DataGridViewCalendarColumn).CustomFormatString
        ctl.MinDate = MinDate
        ctl.MaxDate = MaxDate
        ' With no value the picker keeps the value it already had.
        If Not Me.Value Is Nothing AndAlso Not IsDBNull(Me.Value) Then
            ctl.Value = CDate(Me.Value)
        End If
    End Sub

    ' Override the EditType property.
    Public Overrides ReadOnly Property EditType() As Type
        Get
            ' Return the type of the editing contol that CalendarCell uses.
            Return GetType(CalendarEditingControl)
        End Get
    End Property

    ' Override the ValueType property.
    Public Overrides ReadOnly Property ValueType() As Type
        Get
            ' Return the type of the value that CalendarCell contains.
            Return GetType(DateTime)
        End Get
    End Property

End Class

''' <summary>
''' DateTimePicker that serves as the in-place editor for CalendarCell. The DataGridView creates and
''' owns it through EditType.
''' </summary>
Class CalendarEditingControl
    Inherits DateTimePicker
    Implements IDataGridViewEditingControl

    Private dataGridViewControl As DataGridView
    Private valueIsChanged As Boolean = False
    Private rowIndexNum As Integer

    Public Sub New()

        Me.Format = DateTimePickerFormat.Custom
        Me.CustomFormat = System.Globalization.CultureInfo.CurrentCulture.DateTimeFormat.ShortDatePattern
    End Sub

    ' Implements the IDataGridViewEditingControl.EditingControlFormattedValue 
    ' property.
    Public Property EditingControlFormattedValue() As Object Implements IDataGridViewEditingControl.EditingControlFormattedValue
        Get
            ' The text uses CustomFormat, but the setter below reads it with Date.Parse in the
            ' current culture. The two must stay compatible.
            Return Me.Value.ToString(Me.CustomFormat)
        End Get
        Set(ByVal value As Object)
            Try
                ' Text that does not parse gives a fixed default date rather than an error or an
                ' empty value.
                Me.Value() = Date.Parse(CStr(value))
            Catch
                ' In the case of an exception, just use the default
                ' value so we're not left with a null value.
                Me.Value() = New [DateTime](2008, 1, 1)
            End Try
        End Set
    End Property

    ' Implements the 
    ' IDataGridViewEditingControl.GetEditingControlFormattedValue method.
    Public Function GetEditingControlFormattedValue(ByVal context As DataGridViewDataErrorContexts) As Object _
        Implements IDataGridViewEditingControl.GetEditingControlFormattedValue
        Return EditingControlFormattedValue
    End Function

    ' Implements the 
    ' IDataGridViewEditingControl.ApplyCellStyleToEditingControl method.
    Public Sub ApplyCellStyleToEditingControl( _
        ByVal dataGridViewCellStyle As DataGridViewCellStyle) _
        Implements IDataGridViewEditingControl.ApplyCellStyleToEditingControl

        Me.Font = dataGridViewCellStyle.Font
        Me.CalendarForeColor = dataGridViewCellStyle.ForeColor
        Me.CalendarMonthBackground = dataGridViewCellStyle.BackColor
    End Sub

    ' Implements the IDataGridViewEditingControl.EditingControlRowIndex 
    ' property.
    Public Property EditingControlRowIndex() As Integer _
        Implements IDataGridViewEditingControl.EditingControlRowIndex
        Get
            Return rowIndexNum
        End Get
        Set(ByVal value As Integer)
            rowIndexNum = value
        End Set
    End Property

    ' Implements the IDataGridViewEditingControl.EditingControlWantsInputKey 
    ' method.
    Public Function EditingControlWantsInputKey( _
        ByVal keyData As Keys, ByVal dataGridViewWantsInputKey As Boolean) _
        As Boolean _
        Implements IDataGridViewEditingControl.EditingControlWantsInputKey

        ' Let the DateTimePicker handle the keys listed.
        Select Case keyData And Keys.KeyCode
            ' Arrow and paging keys stay in the picker so they move between date parts and dates.
            Case Keys.Left, Keys.Up, Keys.Down, Keys.Right, _
                Keys.Home, Keys.End, Keys.PageDown, Keys.PageUp

                Return True
            Case Else
                ' Other keys go to the grid only if it wants them.
                Return Not dataGridViewWantsInputKey
        End Select
    End Function

    ' Implements the IDataGridViewEditingControl.PrepareEditingControlForEdit 
    ' method.
    Public Sub PrepareEditingControlForEdit(ByVal selectAll As Boolean) _
        Implements IDataGridViewEditingControl.PrepareEditingControlForEdit

        ' No preparation needs to be done.
    End Sub

    ' Implements the IDataGridViewEditingControl
    ' .RepositionEditingControlOnValueChange property.
    Public ReadOnly Property RepositionEditingControlOnValueChange() _
        As Boolean Implements _
        IDataGridViewEditingControl.RepositionEditingControlOnValueChange

        Get
            Return False
        End Get
    End Property

    ' Implements the IDataGridViewEditingControl
    ' .EditingControlDataGridView property.
    Public Property EditingControlDataGridView() As DataGridView _
        Implements IDataGridViewEditingControl.EditingControlDataGridView

        Get
            Return dataGridViewControl
        End Get
        Set(ByVal value As DataGridView)
            dataGridViewControl = value
        End Set
    End Property

    ' Implements the IDataGridViewEditingControl
    ' .EditingControlValueChanged property.
    Public Property EditingControlValueChanged() As Boolean _
        Implements IDataGridViewEditingControl.EditingControlValueChanged

        Get
            Return valueIsChanged
        End Get
        Set(ByVal value As Boolean)
            valueIsChanged = value
        End Set
    End Property

    ' Implements the IDataGridViewEditingControl
    ' .EditingPanelCursor property.
    Public ReadOnly Property EditingPanelCursor() As Cursor _
        Implements IDataGridViewEditingControl.EditingPanelCursor
        Get
            Return MyBase.Cursor
        End Get
    End Property

    ''' <summary>
    ''' Marks the cell dirty so the grid commits the new date. Any error goes to ErrorsFromGUI
    ''' instead of being thrown out of the event.
    ''' </summary>
    Protected Overrides Sub OnValueChanged(ByVal eventargs As EventArgs)
        Try
            ' Notify the DataGridView that the contents of the cell
            ' have changed.
            valueIsChanged = True
            Me.EditingControlDataGridView.NotifyCurrentCellDirty(True)
            MyBase.OnValueChanged(eventargs)
        Catch ex As Exception
            Utilities.ErrorsFromGUI(False, ex, "", Nothing)
        End Try
    End Sub

End Class
