' Stand-in for Syncfusion SfListView and SfComboBox (not available here). SfListView is a
' CheckedListBox whose View sorts its items by SortDescriptors. SfComboBox is a read-only text box
' with a drop button; the drop-down (PopupControl) holds an SfListView whose check boxes make
' CheckedItems, and the text shows the checked items joined by DelimiterChar. Styles and theme names
' are plain properties.
Imports System.Collections.ObjectModel
Imports System.Collections.Specialized
Imports System.ComponentModel
Imports System.Drawing
Imports System.Windows.Forms
Imports Syncfusion.WinForms.ListView.Enums
Imports Syncfusion.WinForms.ListView.Events
Imports Syncfusion.WinForms.ListView.Styles

Namespace Syncfusion.WinForms.Core.Enums
    Public Enum PopupRelativeAlignment
        Center
        AdjustToLimitsWithinControlBounds
    End Enum
End Namespace

Namespace Syncfusion.DataSource
    Public Enum ListSortDirection
        Ascending
        Descending
    End Enum
    Public Class SortDescriptor
        Public Property PropertyName As String
        Public Property Direction As ListSortDirection
    End Class
    ''' <summary>The view of a list: its sort order.</summary>
    Public Class DataSource
        Public ReadOnly Property SortDescriptors As New ObservableCollection(Of SortDescriptor)
    End Class
End Namespace

Namespace Syncfusion.WinForms.ListView.Enums
    Public Enum ComboBoxMode
        SingleSelection
        MultiSelection
        MultiSelect = MultiSelection
    End Enum
End Namespace

Namespace Syncfusion.WinForms.ListView.Events
    Public Class DropDownClosedEventArgs
        Inherits EventArgs
    End Class
End Namespace

Namespace Syncfusion.WinForms.ListView.Styles
    Public Class TokenStyleInfo
        Public Property CloseButtonBackColor As Color
    End Class
    Public Class ComboBoxStyleInfo
        Public ReadOnly Property TokenStyle As New TokenStyleInfo
    End Class
End Namespace

Namespace Syncfusion.WinForms.ListView

    Public Class SfListView
        Inherits CheckedListBox
        Private m_Source As New List(Of Object)
        Friend Event ItemsReset As EventHandler
        Public ReadOnly Property View As New Syncfusion.DataSource.DataSource

        Public Sub New()
            CheckOnClick = True
            AddHandler View.SortDescriptors.CollectionChanged, Sub() Refill()
        End Sub

        Friend Sub SetItems(items As IEnumerable)
            m_Source = If(items Is Nothing, New List(Of Object), items.Cast(Of Object)().ToList())
            Refill()
        End Sub

        Private Function SortKey(item As Object, name As String) As Object
            Dim p = TypeDescriptor.GetProperties(item).Find(name, True)
            Return If(p Is Nothing, Nothing, p.GetValue(item))
        End Function

        Private Sub Refill()
            Dim sorted As IEnumerable(Of Object) = m_Source
            For Each d In View.SortDescriptors.Reverse()
                Dim sd = d
                sorted = If(sd.Direction = Syncfusion.DataSource.ListSortDirection.Ascending,
                    sorted.OrderBy(Function(o) SortKey(o, sd.PropertyName), Comparer(Of Object).Default),
                    sorted.OrderByDescending(Function(o) SortKey(o, sd.PropertyName), Comparer(Of Object).Default))
            Next
            BeginUpdate()
            Items.Clear()
            Items.AddRange(sorted.ToArray())
            EndUpdate()
            RaiseEvent ItemsReset(Me, EventArgs.Empty)
        End Sub
    End Class

    Public Class PopupControl
        Inherits ToolStripDropDown
        ''' <summary>
        ''' ShowButtons is only stored. The drop-down here holds just the list, with none of the OK
        ''' and Cancel buttons that SfComboBox shows, so each check changes CheckedItems at once.
        ''' </summary>
        Public Property ShowButtons As Boolean = True
    End Class

    Public Class SfComboBox
        Inherits Control
        Implements ISupportInitialize
        Private ReadOnly m_Text As New TextBox With {.Dock = DockStyle.Fill, .ReadOnly = True, .BackColor = SystemColors.Window}
        Private ReadOnly m_Button As New Button With {.Dock = DockStyle.Right, .Width = 20, .Text = "▾", .TabStop = False}
        Private ReadOnly m_Tip As New ToolTip
        Private m_DataSource As Object
        Private m_Sync As Boolean

        Public Event DropDownClosed(sender As Object, e As DropDownClosedEventArgs)
        Public ReadOnly Property DropDownListView As New SfListView With {.BorderStyle = BorderStyle.None, .IntegralHeight = False}
        Public ReadOnly Property DropDownControl As New PopupControl With {.Padding = Padding.Empty, .AutoSize = False}
        Public ReadOnly Property CheckedItems As New ObservableCollection(Of Object)
        Public ReadOnly Property Style As New ComboBoxStyleInfo
        Public Property ComboBoxMode As ComboBoxMode
        ''' <summary>
        ''' AllowSelectAll and DropDownPosition are only stored. The list gets no Select All item,
        ''' and ShowDropDown always opens the drop-down just under the control's left edge, whereas
        ''' SfComboBox honours both settings.
        ''' </summary>
        Public Property AllowSelectAll As Boolean
        Public Property DelimiterChar As String = ","
        Public Property ShowToolTip As Boolean
        Public Property ThemeName As String
        Public Property DropDownPosition As Syncfusion.WinForms.Core.Enums.PopupRelativeAlignment

        Public Sub New()
            Size = New Size(121, 23)
            Controls.Add(m_Text)
            Controls.Add(m_Button)
            DropDownControl.Items.Add(New ToolStripControlHost(DropDownListView) With {.Margin = Padding.Empty, .AutoSize = False})
            AddHandler m_Button.Click, Sub() ShowDropDown()
            AddHandler m_Text.Click, Sub() ShowDropDown()
            AddHandler DropDownControl.Closed, Sub() RaiseEvent DropDownClosed(Me, New DropDownClosedEventArgs)
            AddHandler DropDownListView.ItemCheck, AddressOf List_ItemCheck
            AddHandler DropDownListView.ItemsReset, Sub() SyncChecks()
            AddHandler CheckedItems.CollectionChanged, Sub() SyncChecks()
        End Sub

        Public Property DataSource As Object
            Get
                Return m_DataSource
            End Get
            Set(value As Object)
                m_DataSource = value
                CheckedItems.Clear()
                DropDownListView.SetItems(TryCast(value, IEnumerable))
            End Set
        End Property

        Public Property DisplayMember As String
            Get
                Return DropDownListView.DisplayMember
            End Get
            Set(value As String)
                DropDownListView.DisplayMember = value
                UpdateText()
            End Set
        End Property

        Public Sub BeginUpdate()
            DropDownListView.BeginUpdate()
        End Sub
        Public Sub EndUpdate()
            DropDownListView.EndUpdate()
        End Sub

        Private Sub ShowDropDown()
            DropDownListView.Font = Font
            Dim size As New Size(Width, Math.Min(300, Math.Max(1, DropDownListView.Items.Count) * DropDownListView.ItemHeight + 6))
            DropDownControl.Items(0).Size = size
            DropDownControl.Show(Me, New Point(0, Height))
            DropDownControl.Size = size ' set again and the list placed after showing: Mono resizes and offsets them
            DropDownListView.Bounds = New Rectangle(Point.Empty, size)
        End Sub

        Private Sub List_ItemCheck(sender As Object, e As ItemCheckEventArgs)
            If m_Sync Then Return
            Dim item = DropDownListView.Items(e.Index)
            m_Sync = True
            If e.NewValue = CheckState.Checked Then
                If ComboBoxMode = ComboBoxMode.SingleSelection Then CheckedItems.Clear()
                If Not CheckedItems.Contains(item) Then CheckedItems.Add(item)
            Else
                CheckedItems.Remove(item)
            End If
            m_Sync = False
            If ComboBoxMode = ComboBoxMode.SingleSelection Then SyncChecks()
            UpdateText()
        End Sub

        Private Sub SyncChecks()
            If m_Sync Then Return
            m_Sync = True
            For i = 0 To DropDownListView.Items.Count - 1
                DropDownListView.SetItemChecked(i, CheckedItems.Contains(DropDownListView.Items(i)))
            Next
            m_Sync = False
            UpdateText()
        End Sub

        Private Sub UpdateText()
            m_Text.Text = String.Join(DelimiterChar, CheckedItems.Select(Function(o) DropDownListView.GetItemText(o)))
            m_Tip.SetToolTip(m_Text, If(ShowToolTip, m_Text.Text, Nothing))
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

End Namespace
