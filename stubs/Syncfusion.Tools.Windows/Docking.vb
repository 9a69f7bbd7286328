' Stand-in for Syncfusion Essential Tools (not available here): DockingManager. Every docked control
' becomes a tab (a DockHost page) of one DockTabControl filling the host control; nothing floats or
' auto-hides. Selecting a tab activates its control (DockControlActivated/Deactivated), a tab's close
' glyph raises DockVisibilityChanging, a right-click on the tabs DockContextMenu and a double-click
' OnCaptionDoubleClick. Caption buttons and colours are plain properties.
Imports System.ComponentModel
Imports System.Drawing
Imports System.Windows.Forms

Namespace Syncfusion.Windows.Forms.Tools

    Public Enum DockingStyle
        Top
        Bottom
        Left
        Right
        Fill
        Tabbed
    End Enum
    Public Enum DockTabAlignmentStyle
        Top
        Bottom
        Left
        Right
    End Enum
    Public Enum CaptionButtonType
        Close
        Pin
        Maximize
        Restore
        Menu
    End Enum

    Public Class CaptionButton
        Public Property Type As CaptionButtonType
        Public Property Name As String
        Public Sub New(type As CaptionButtonType, name As String)
            Me.Type = type
            Me.Name = name
        End Sub
    End Class
    Public Class CaptionButtonsCollection
        Inherits System.Collections.ObjectModel.Collection(Of CaptionButton)
    End Class
    Public Class DockingManagerThemeStyle
        Public Property ShowCaptionDottedLines As Boolean = True
    End Class

    Public Class DockActivationChangedEventArgs
        Inherits EventArgs
        Public ReadOnly Property Control As Control
        Public Sub New(control As Control)
            Me.Control = control
        End Sub
    End Class
    Public Class DockVisibilityChangingEventArgs
        Inherits CancelEventArgs
        Public ReadOnly Property Control As Control
        Public Sub New(control As Control)
            Me.Control = control
        End Sub
    End Class
    Public Class DockStateChangeEventArgs
        Inherits EventArgs
        Public ReadOnly Property Controls As Control()
        Public Sub New(controls As Control())
            Me.Controls = controls
        End Sub
    End Class
    Public Class DockContextMenuEventArgs
        Inherits EventArgs
    End Class
    Public Class DockControlMouseSelection
        Inherits EventArgs
        Public ReadOnly Property Control As Control
        Public Sub New(control As Control)
            Me.Control = control
        End Sub
    End Class

    Public Class FloatingForm
        Inherits Form
    End Class

    ''' <summary>The tab page that holds one docked control.</summary>
    Public Class DockHost
        Inherits TabPage
        Public ReadOnly Property InternalController As DockHostController
        Friend Sub New(tabs As DockTabControl)
            InternalController = New DockHostController(New DockTabController(tabs))
        End Sub
        Friend ReadOnly Property DockedControl As Control
            Get
                Return If(Controls.Count > 0, Controls(0), Nothing)
            End Get
        End Property
    End Class
    Public Class DockHostController
        Public ReadOnly Property ParentController As Object
        Friend Sub New(parent As DockTabController)
            ParentController = parent
        End Sub
    End Class
    Public Class DockTabController
        Public ReadOnly Property TabControl As DockTabControl
        Friend Sub New(tabs As DockTabControl)
            TabControl = tabs
        End Sub
    End Class

    ''' <summary>The tabs of the docked controls; with ShowTabCloseButton each tab draws a close glyph.</summary>
    Public Class DockTabControl
        Inherits TabControlAdv
        Private m_ShowClose As Boolean
        Friend Event CloseClicked(page As DockHost)
        Public Property ShowCloseButtonForActiveTabOnly As Boolean

        Public Property ShowTabCloseButton As Boolean
            Get
                Return m_ShowClose
            End Get
            Set(value As Boolean)
                m_ShowClose = value
                DrawMode = If(value, TabDrawMode.OwnerDrawFixed, TabDrawMode.Normal)
                Padding = New Point(If(value, 14, 6), 3)
            End Set
        End Property

        Private Function CloseGlyph(index As Integer) As Rectangle
            Dim r = GetTabRect(index)
            Return New Rectangle(r.Right - 16, r.Top + (r.Height - 12) \ 2, 12, 12)
        End Function

        Private Function ShowsGlyph(index As Integer) As Boolean
            Return m_ShowClose AndAlso (Not ShowCloseButtonForActiveTabOnly OrElse index = SelectedIndex)
        End Function

        Protected Overrides Sub OnDrawItem(e As DrawItemEventArgs)
            MyBase.OnDrawItem(e)
            Dim r = GetTabRect(e.Index)
            TextRenderer.DrawText(e.Graphics, TabPages(e.Index).Text, Font, New Rectangle(r.X + 4, r.Y, r.Width - 20, r.Height), ForeColor, TextFormatFlags.VerticalCenter Or TextFormatFlags.Left)
            If ShowsGlyph(e.Index) Then TextRenderer.DrawText(e.Graphics, "×", Font, CloseGlyph(e.Index), ForeColor, TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter)
        End Sub

        Protected Overrides Sub OnMouseUp(e As MouseEventArgs)
            MyBase.OnMouseUp(e)
            For i = 0 To TabCount - 1
                If e.Button = MouseButtons.Left AndAlso ShowsGlyph(i) AndAlso CloseGlyph(i).Contains(e.Location) Then
                    RaiseEvent CloseClicked(DirectCast(TabPages(i), DockHost))
                    Return
                End If
            Next
        End Sub
    End Class

    Public Class DockingManager
        Inherits Component
        Implements ISupportInitialize
        Private m_Tabs As DockTabControl
        Private ReadOnly m_Docked As New List(Of Control)
        Private m_Active As Control

        Public Event DockControlActivated(sender As Object, arg As DockActivationChangedEventArgs)
        Public Event DockControlDeactivated(sender As Object, arg As DockActivationChangedEventArgs)
        Public Event DockVisibilityChanging(sender As Object, arg As DockVisibilityChangingEventArgs)
        Public Event DockStateChanged(sender As Object, arg As DockStateChangeEventArgs)
        Public Event DockContextMenu(sender As Object, arg As DockContextMenuEventArgs)
        Public Event OnCaptionDoubleClick(sender As Object, arg As DockControlMouseSelection)

        Public ReadOnly Property CaptionButtons As New CaptionButtonsCollection
        Public ReadOnly Property ThemeStyle As New DockingManagerThemeStyle
        Public Property HostControl As Control
        Public Property DisallowFloating As Boolean
        Public Property EnableDoubleClickOnCaption As Boolean = True
        Public Property DockToFill As Boolean
        Public Property AnimateAutoHiddenWindow As Boolean
        Public Property AutoHideTabFont As Font
        Public Property AutoHideTabForeColor As Color
        Public Property CloseTabOnMiddleClick As Boolean
        Public Property DockTabFont As Font
        Public Property MetroButtonColor As Color
        Public Property MetroColor As Color
        Public Property MetroSplitterBackColor As Color
        Public Property ReduceFlickeringInRtl As Boolean
        Public Property AutoHideEnabled As Boolean = True
        Public Property CloseEnabled As Boolean = True
        Public Property DockTabAlignment As DockTabAlignmentStyle
        Public Property EnableContextMenu As Boolean = True
        Public Property MenuButtonEnabled As Boolean = True

        Public Sub New()
        End Sub
        Public Sub New(container As IContainer)
            container?.Add(Me)
        End Sub

        Public ReadOnly Property ActiveControl As Control
            Get
                Return m_Active
            End Get
        End Property

        ''' <summary>A snapshot of the docked controls.</summary>
        Public ReadOnly Property ControlsArray As Control()
            Get
                Return m_Docked.ToArray()
            End Get
        End Property

        ''' <summary>Enumerates the docked controls (a snapshot).</summary>
        Public ReadOnly Property Controls As IEnumerator
            Get
                Return m_Docked.ToArray().GetEnumerator()
            End Get
        End Property

        Private Function HostOf(ctrl As Control) As DockHost
            Return If(ctrl Is Nothing, Nothing, TryCast(ctrl.Parent, DockHost))
        End Function

        ''' <summary>Docks the control as a new tab (already docked: activates it). Style and size are not used.</summary>
        Public Sub DockControl(ctrl As Control, parent As Control, style As DockingStyle, size As Integer)
            If m_Docked.Contains(ctrl) Then
                ActivateControl(ctrl)
                Return
            End If
            If m_Tabs Is Nothing Then
                m_Tabs = New DockTabControl With {.Dock = DockStyle.Fill, .ShowToolTips = True}
                AddHandler m_Tabs.SelectedIndexChanged, Sub() SetActive(TryCast(m_Tabs.SelectedTab, DockHost)?.DockedControl)
                AddHandler m_Tabs.MouseDoubleClick, Sub() RaiseEvent OnCaptionDoubleClick(Me, New DockControlMouseSelection(m_Active))
                AddHandler m_Tabs.MouseUp, AddressOf Tabs_MouseUp
                AddHandler m_Tabs.CloseClicked, AddressOf CloseRequested
                HostControl.Controls.Add(m_Tabs)
                m_Tabs.BringToFront()
            End If
            ' The parent argument is not used either, so every control joins the same tab control,
            ' whereas Syncfusion docks the control against the given parent (the host or another
            ' docked control).
            Dim page As New DockHost(m_Tabs) With {.Text = ctrl.Text}
            ctrl.Dock = DockStyle.Fill
            page.Controls.Add(ctrl)
            ' As in .NET, the docked form is created and loaded once it is seen, not on a hidden page.
            AddHandler page.VisibleChanged, Sub() If page.Visible Then ctrl.Visible = True
            m_Docked.Add(ctrl)
            m_Tabs.TabPages.Add(page)
            m_Tabs.Visible = True
            RaiseEvent DockStateChanged(Me, New DockStateChangeEventArgs({ctrl}))
            ActivateControl(ctrl)
        End Sub

        Private Sub SetActive(ctrl As Control)
            If ctrl Is m_Active Then Return
            Dim old = m_Active
            m_Active = ctrl
            If old IsNot Nothing Then RaiseEvent DockControlDeactivated(Me, New DockActivationChangedEventArgs(old))
            If ctrl IsNot Nothing Then RaiseEvent DockControlActivated(Me, New DockActivationChangedEventArgs(ctrl))
        End Sub

        Public Sub ActivateControl(ctrl As Control)
            Dim page = HostOf(ctrl)
            If page Is Nothing Then Return
            If m_Tabs.SelectedTab Is page Then SetActive(ctrl) Else m_Tabs.SelectedTab = page
        End Sub

        Public Sub ResetActiveControl()
            SetActive(Nothing)
        End Sub

        Public Function IsFloating(ctrl As Control) As Boolean
            ' This stub gives a fixed False for every control, while Syncfusion's DockingManager
            ' reports whether the control is currently floating.
            Return False
        End Function

        Public Sub SetDockLabel(ctrl As Control, label As String)
            Dim page = HostOf(ctrl)
            If page IsNot Nothing Then page.Text = label
        End Sub

        ''' <summary>With False the control leaves the manager and its tab is removed.</summary>
        Public Sub SetEnableDocking(ctrl As Control, enable As Boolean)
            If enable Then Return
            Dim page = HostOf(ctrl)
            If Not m_Docked.Remove(ctrl) OrElse page Is Nothing Then Return
            If m_Active Is ctrl Then m_Active = Nothing
            page.Controls.Remove(ctrl)
            m_Tabs.TabPages.Remove(page)
            page.Dispose()
            m_Tabs.Visible = m_Docked.Count > 0
            SetActive(TryCast(m_Tabs.SelectedTab, DockHost)?.DockedControl)
        End Sub

        Private Sub CloseRequested(page As DockHost)
            Dim ctrl = page.DockedControl
            Dim arg As New DockVisibilityChangingEventArgs(ctrl)
            RaiseEvent DockVisibilityChanging(Me, arg)
            If Not arg.Cancel AndAlso CloseEnabled Then SetEnableDocking(ctrl, False)
        End Sub

        Private Sub Tabs_MouseUp(sender As Object, e As MouseEventArgs)
            If e.Button <> MouseButtons.Right Then Return
            For i = 0 To m_Tabs.TabCount - 1
                If m_Tabs.GetTabRect(i).Contains(e.Location) Then m_Tabs.SelectedIndex = i
            Next
            RaiseEvent DockContextMenu(Me, New DockContextMenuEventArgs)
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

End Namespace
