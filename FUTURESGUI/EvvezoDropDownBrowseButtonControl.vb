' Combines an owner-drawn combo box and a button into one control whose text, button caption and
' tooltips are forwarded to the two children. The Width, ButtonWidth and SeparatorWidth setters
' all recompute the combo width as the control width minus the button width minus the separator.
' Height is pinned to the combo box height plus one, whatever value is requested. The Resize
' handler pushes every resize back through the shadowed Size setter so these rules hold.
' Exceptions from drawing and resizing are passed to Utilities.ErrorsFromGUI instead of
' propagating.
Imports System.ComponentModel

Partial Public MustInherit Class EvvezoDropDownBrowseButtonControl

    ' Constructor
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        ComboBoxControl.DrawMode = DrawMode.OwnerDrawFixed

    End Sub

    ''' <summary>
    ''' The constructor sets OwnerDrawFixed, so every combo item is painted here rather than by the
    ''' combo box.
    ''' </summary>
    Private Sub ComboBoxControl_DrawItem(sender As Object, e As DrawItemEventArgs) Handles ComboBoxControl.DrawItem
        Dim tForeColor As Color
        Dim tBackgroundColor As Color
        Dim tText As String

        Try
            ' An index of -1 arrives when there is no item to draw, so nothing is painted.
            If e.Index < 0 Then Return
            tText = ComboBoxControl.Items(e.Index).ToString

            tForeColor = e.ForeColor
            ' A disabled combo uses the control's own BackColor instead of the color supplied in
            ' the event.
            If ComboBoxControl.Enabled = False Then
                tBackgroundColor = Me.BackColor
            Else
                tBackgroundColor = e.BackColor
            End If
            Using tBackgroundBrush As New SolidBrush(tBackgroundColor)
                e.Graphics.FillRectangle(tBackgroundBrush, e.Bounds)
            End Using
            TextRenderer.DrawText(e.Graphics, tText, ComboBoxControl.Font, e.Bounds, tForeColor, TextFormatFlags.Default)
        Catch ex As Exception
            ' The first argument is False for both handlers in this control; the exception is
            ' handed over instead of leaving the paint call.
            Utilities.ErrorsFromGUI(False, ex, "", Nothing)
        End Try
    End Sub

    ' Text properties
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Content)>
    <Description("The text associated with the Combobox dropdown control.")>
    <Browsable(True)> Public Overrides Property Text As String
        Get
            Return Me.ComboBoxControl.Text
        End Get

        Set(value As String)
            Me.ComboBoxControl.Text = value
        End Set
    End Property

    <DesignerSerializationVisibility(DesignerSerializationVisibility.Content)>
    <Description("The text associated with the Button control.")>
    <Browsable(True)> Public Property ButtonText As String
        Get
            Return Me.ButtonControl.Text
        End Get
        Set(value As String)
            Me.ButtonControl.Text = value
        End Set
    End Property

    Private m_separatorWidth As Integer = 0

    <DesignerSerializationVisibility(DesignerSerializationVisibility.Content)>
    <Description("Width of space between the dropdown and the button.")>
    <Browsable(True)> Public Property SeparatorWidth As Integer
        Get
            Return m_separatorWidth
        End Get
        Set(value As Integer)
            ' The clamp stops separator plus button from exceeding the control width. For example,
            ' with Width 200 and ButtonWidth 80, a value of 150 becomes 120 and the combo width
            ' becomes 0.
            If value > Width - ButtonWidth Then
                value = Width - ButtonWidth
            End If
            m_separatorWidth = value
            UpdateTextBoxWidth()
        End Set
    End Property

    <DesignerSerializationVisibility(DesignerSerializationVisibility.Content)>
    <Description("The width of the Button control.")>
    <Browsable(True)> Public Property ButtonWidth As Integer
        Get
            Return Me.ButtonControl.Width
        End Get
        Set(value As Integer)
            ' This mirrors the SeparatorWidth clamp, so the button never takes more than the width
            ' left after the separator.
            If value > Width - SeparatorWidth Then
                value = Width - SeparatorWidth
            End If
            Me.ButtonControl.Width = value
            UpdateTextBoxWidth()
        End Set
    End Property

    ' Others

    Public Shadows Property Width() As Integer
        Get
            Return MyBase.Width
        End Get
        Set(value As Integer)
            MyBase.Width = value
            UpdateTextBoxWidth()
        End Set
    End Property

    Public Shadows Property Height() As Integer
        Get
            Return MyBase.Height
        End Get
        Set(ByVal value As Integer)
            ' The requested value is discarded; both the control and the button always take the
            ' combo box height plus one.
            Dim tHeight As Integer = Me.ComboBoxControl.Height + 1
            MyBase.Height = tHeight
            Me.ButtonControl.Height = tHeight
        End Set
    End Property

    Public Shadows Property Size() As System.Drawing.Size
        Get
            Return MyBase.Size
        End Get
        Set(value As Size)
            ' Going through the shadowed setters applies the fixed height and then recomputes the
            ' combo width for the new total width.
            Me.Height = value.Height
            Me.Width = value.Width
        End Set
    End Property

    Private Sub UpdateTextBoxWidth()

        ' The combo box gets whatever width the button and separator leave over.
        Me.ComboBoxControl.Width = Me.Width - Me.ButtonWidth - Me.SeparatorWidth


    End Sub

    ''' <summary>
    ''' Assigning Size to itself runs the shadowed Size setter again, so every resize re-applies the
    ''' fixed height and the combo/button widths. Select(0, 0) clears any text selection left in the
    ''' combo box.
    ''' </summary>
    ' Mono lays a docked parent out again inside this handler's resize, which resizes this control again.
    Private m_Resizing As Boolean
    Private Sub EvvezoDropDownBrowseButtonControl_Resize(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Resize
        ' The flag blocks the re-entrant Resize that the Size assignment below can trigger.
        If m_Resizing Then Exit Sub
        Try
            m_Resizing = True
            Me.Size = Me.Size
            Me.ComboBoxControl.Select(0, 0)
        Catch ex As Exception
            Utilities.ErrorsFromGUI(False, ex, "", Nothing)
        Finally
            ' The flag is cleared in Finally, so an exception does not leave later resizes
            ' ignored.
            m_Resizing = False
        End Try
    End Sub

    Public Sub SetComboBoxToolTip(ByVal ToolTipText As String)
        ToolTip1.SetToolTip(ComboBoxControl, ToolTipText)
    End Sub

    Public Sub SetButtonToolTip(ByVal ToolTipText As String)
        ToolTip1.SetToolTip(ButtonControl, ToolTipText)
    End Sub

End Class
