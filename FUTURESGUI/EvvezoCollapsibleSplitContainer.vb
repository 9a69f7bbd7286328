''' <summary>
''' Extends the WinForms SplitContainer so that a double-click switches one chosen panel between a
''' thin collapsed strip and its earlier size. Collapse saves the panel's minimum size, the
''' fixed-splitter flag, the splitter width and either the fixed panel's pixel size or the
''' splitter's proportional position. Expand puts these values back and asks GetNewSplitterDistance
''' for a position. Both methods are reached only through the property setters. Those setters call
''' them before updating m_IsCollapsed, so each method sees the previous state.
''' </summary>
Public Class EvvezoCollapsibleSplitContainer
    Inherits SplitContainer

    '** Fields **'
    Private m_IsCollapsed As Boolean = False
    ''' <summary>
    ''' Defaults to Panel1. The PanelToCollapse setter keeps this as Panel1 or this container's own
    ''' Panel2.
    ''' </summary>
    Private m_PanelToCollapse As SplitterPanel = Me.Panel1
    Private m_IsCollapsingEnabled As Boolean = True
    Private m_ExpandedPanelMinSize As Integer = 0
    Private m_ExpandedSplitterWidth As Integer = 5
    Private m_WasSplitterFixed As Boolean
    Private xToolTip As New ToolTip
    Private m_FixedPanelSize As Integer = 0
    ''' <summary>
    ''' The splitter position as a fraction of the usable length. It is captured only when no panel
    ''' is fixed.
    ''' </summary>
    Private m_splitterRatio As Double = 0


    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub


    '** Public Properties **'
    ''' <summary>
    ''' Enable or disable the collapsing functionality.
    ''' </summary>
    Public Property IsCollapsingEnabled() As Boolean
        Get
            Return m_IsCollapsingEnabled
        End Get
        Set(ByVal value As Boolean)
            ' Disabling expands first. Expand still sees the old m_IsCollapsed, so it restores
            ' only a panel that was really collapsed.
            If Not value Then
                Me.Expand()
                m_IsCollapsed = False
            End If
            m_IsCollapsingEnabled = value
        End Set
    End Property

    ''' <summary>
    ''' Gets or Sets the state if the panel is collapsed or not.
    ''' </summary>
    Public Property IsCollapsed() As Boolean
        Get
            Return m_IsCollapsed
        End Get
        Set(ByVal value As Boolean)
            ' While collapsing is disabled, assignments are silently ignored.
            If Not IsCollapsingEnabled Then Exit Property
            If value = True Then
                Me.Collapse()
            Else
                Me.Expand()
            End If
            ' Stored after Collapse or Expand runs, because both read IsCollapsed to decide
            ' whether to act. Assigning first would turn each call into a no-op.
            m_IsCollapsed = value
        End Set
    End Property

    ''' <summary>
    ''' Gets or Sets the panel to collapse when double clicked.
    ''' </summary>
    Public Property PanelToCollapse() As SplitterPanel
        Get
            Return m_PanelToCollapse
        End Get
        Set(ByVal value As SplitterPanel)
            ' Panels belonging to another container are ignored without error.
            If value.Parent Is Me Then
                m_PanelToCollapse = value
            End If
        End Set
    End Property

    '** Private Methods **'

    ''' <summary>
    ''' Returns minimum padding dependent upon BorderStyle.
    ''' </summary>
    Private Function GetMinimumCollapsedPadding() As Integer
        ' Keeps a collapsed strip of 4 pixels for Fixed3D borders and 1 pixel otherwise.
        Select Case Me.BorderStyle
            Case BorderStyle.Fixed3D
                Return 4
            Case Else
                Return 1
        End Select
    End Function

    ''' <summary>
    ''' Gets the SplitterDistance to use when collapsing.
    ''' </summary>
    Private Function GetCollapsedDistance() As Integer
        Dim padding As Integer = GetMinimumCollapsedPadding()
        If Me.PanelToCollapse Is Me.Panel1 Then
            Return padding
        Else
            ' Panel2 collapses toward the far edge. For a vertical split 400 wide with padding 1
            ' and splitter 5, the distance is 400 - 1 - 5 = 394.
            If Me.Orientation = Orientation.Vertical Then
                Return Me.Width - padding - Me.SplitterWidth
            Else
                Return Me.Height - padding - Me.SplitterWidth
            End If
        End If
    End Function

    ''' <summary>
    ''' Collapses the panel.
    ''' </summary>
    Private Sub Collapse()
        If Me.IsCollapsed Then Exit Sub

        'Set the PanelMinSize to 0 since the collapsed distance is smaller.
        If Me.PanelToCollapse Is Me.Panel1 Then
            ' The saved minimum is restored by Expand before the splitter moves back.
            m_ExpandedPanelMinSize = Me.Panel1MinSize
            Me.Panel1MinSize = 0
        Else
            m_ExpandedPanelMinSize = Me.Panel2MinSize
            Me.Panel2MinSize = 0
        End If

        ' Must run before the splitter moves, since it reads the current distance and panel sizes.
        StoreSplitterParameter()

        'Store SplittedFixedInfo
        m_WasSplitterFixed = Me.IsSplitterFixed

        ' Restored in Expand before the distance is recomputed, so the ratio applies to the same
        ' kind of usable length it was measured on.
        m_ExpandedSplitterWidth = Me.SplitterWidth

        Me.SplitterDistance = GetCollapsedDistance()
        ' Stops the collapsed panel from being dragged open. The previous flag is saved just
        ' above.
        Me.IsSplitterFixed = True

        'Set SplitterWidth to 2 times ExpandedSplitterWidth to make it look prettier.
        Me.SplitterWidth = 2 * m_ExpandedSplitterWidth

    End Sub

    Private Sub StoreSplitterParameter()

        If Me.Orientation = Orientation.Vertical Then
            Select Case Me.FixedPanel
                Case FixedPanel.Panel1
                    m_FixedPanelSize = Me.Panel1.Width
                Case FixedPanel.Panel2
                    m_FixedPanelSize = Me.Panel2.Width
                Case Else
                    ' Example: Width 405, SplitterWidth 5 and distance 100 give a ratio of 100 /
                    ' 400 = 0.25. If the width later becomes 805, expanding yields 0.25 × 800 =
                    ' 200.
                    m_splitterRatio = Me.SplitterDistance / (Me.Width - Me.SplitterWidth)
            End Select
        Else
            Select Case Me.FixedPanel
                Case FixedPanel.Panel1
                    m_FixedPanelSize = Me.Panel1.Height
                Case FixedPanel.Panel2
                    m_FixedPanelSize = Me.Panel2.Height
                Case Else
                    m_splitterRatio = Me.SplitterDistance / (Me.Height - Me.SplitterWidth)
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Expands the panel.
    ''' </summary>
    Private Sub Expand()
        ' Splitter width and minimum size come back before SplitterDistance, whose value depends
        ' on the restored width.
        If Me.IsCollapsed Then
            ' Maybe splitter was fixed before collapsing: Set old value.
            Me.IsSplitterFixed = m_WasSplitterFixed

            'Restore SplitterWidth.
            Me.SplitterWidth = m_ExpandedSplitterWidth

            'Set PanelMinSize as it was before.
            If Me.PanelToCollapse Is Me.Panel1 Then
                Me.Panel1MinSize = m_ExpandedPanelMinSize
            Else
                Me.Panel2MinSize = m_ExpandedPanelMinSize
            End If

            Me.SplitterDistance = GetNewSplitterDistance()

        End If
    End Sub

    Private Function GetNewSplitterDistance() As Integer
        Dim newSplitterDistance As Integer = 0
        Select Case Me.FixedPanel

            ' A fixed Panel1 gets back its stored pixel size, however the container was resized
            ' meanwhile.
            Case FixedPanel.Panel1
                newSplitterDistance = m_FixedPanelSize

            Case FixedPanel.Panel2
                If Me.Orientation = Orientation.Vertical Then
                    ' Example: Width 600, stored size 150 and splitter 5 give 600 - 150 - 5 = 445.
                    newSplitterDistance = Me.Width - m_FixedPanelSize - Me.SplitterWidth
                Else
                    newSplitterDistance = Me.Height - m_FixedPanelSize - Me.SplitterWidth
                End If
            Case Else ' FixedPanel.None
                If Me.Orientation = Orientation.Vertical Then
                    newSplitterDistance = CInt(m_splitterRatio * (Me.Width - Me.SplitterWidth))
                Else
                    newSplitterDistance = CInt(m_splitterRatio * (Me.Height - Me.SplitterWidth))
                End If
        End Select

        ' Clamped at zero when the container has shrunk below the stored size plus the splitter.
        If newSplitterDistance < 0 Then newSplitterDistance = 0

        Return newSplitterDistance

    End Function

    '** Protected Methods **'

    ''' <summary>
    ''' OnDoubleClick implementation
    ''' </summary>
    Protected Overrides Sub OnDoubleClick(ByVal e As System.EventArgs)
        Try

            MyBase.OnDoubleClick(e)
            ' Goes through the property, so the enabled check and the call order there apply.
            IsCollapsed = Not IsCollapsed

        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' OnMouseHover implementation
    ''' </summary>
    Protected Overrides Sub OnMouseHover(ByVal e As System.EventArgs)
        Try

            MyBase.OnMouseHover(e)
            ' The tooltip text follows the current state. With collapsing disabled, all tooltip
            ' text is removed.
            If Me.IsCollapsingEnabled Then
                If Me.IsCollapsed Then
                    Me.xToolTip.SetToolTip(Me, "Double-click to expand")
                Else
                    Me.xToolTip.SetToolTip(Me, "Double-click to collapse")
                End If
            Else
                Me.xToolTip.RemoveAll()
            End If

        Catch ex As Exception
            ErrorsFromGUI(False, ex, "", Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' OnMouseLeave implementation
    ''' </summary>
    Protected Overrides Sub OnMouseLeave(ByVal e As System.EventArgs)
        Try

            MyBase.OnMouseLeave(e)
            Me.xToolTip.Hide(Me)

        Catch ex As Exception
            ErrorsFromGUI(False, ex, "", Nothing)
        End Try
    End Sub

    Private Sub EvvezoCollapsibleSplitContainer_Disposed(sender As Object, e As EventArgs) Handles Me.Disposed
        Try

            Me.xToolTip.Dispose()

        Catch ex As Exception
            ErrorsFromGUI(False, ex, "", Nothing)
        End Try
    End Sub
End Class
