''' <summary>
''' Moves a control off an EvvezoFormWithUndockableControls into its own top-level window owned by
''' that form, and moves it back when this window closes. The constructor leaves a placeholder label
''' in the control's old parent. The label copies the control's size, location, dock and anchor, and
''' carries the owner's undock context menu. RedockControl later restores the control's layout from
''' that label and then disposes it. Through the WithEvents field, this window's title follows the
''' owner's text and its visibility follows the owner's.
''' </summary>
Public Class EvvezoFormForUndockedControl

    Private m_UndockedControl As Control
    Private m_OldParent As Control
    Private m_PlaceHolder As Label
    Private WithEvents m_OldForm As EvvezoFormWithUndockableControls
    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    ''' <summary>
    ''' Walks up the Parent chain recursively and returns the first Form it finds, or Nothing if the
    ''' chain ends without one.
    ''' </summary>
    Private Function GetParentForm(OfControl As Control) As Form
        Dim ParentControl As Control
        ParentControl = OfControl.Parent
        If ParentControl Is Nothing OrElse TypeOf (ParentControl) Is Form Then
            Return ParentControl
        Else
            Return GetParentForm(ParentControl)
        End If
    End Function

    ''' <summary>
    ''' The control must sit, at some depth, on a EvvezoFormWithUndockableControls. Its menu and
    ''' title are read below without a Nothing check.
    ''' </summary>
    Public Sub New(ControlBeingUndocked As Control)
        Me.New()
        Me.Parent = Nothing
        Me.TopLevel = True
        Me.ShowInTaskbar = False
        Me.m_PlaceHolder = New Label()
        Me.m_PlaceHolder.Visible = False
        Me.m_PlaceHolder.BorderStyle = BorderStyle.FixedSingle
        With ControlBeingUndocked
            .Visible = False
            ' The placeholder joins the old parent while still hidden. It is shown only at the
            ' end, once the control has moved here.
            Me.m_PlaceHolder.Parent = .Parent
            m_OldParent = .Parent
            m_OldForm = GetParentForm(ControlBeingUndocked)
            Me.Owner = m_OldForm 'this results in it floating on top of the owner without it allowing clicking on the owner and having the form go to the back.
            ' The placeholder keeps the control's original layout values, because RedockControl
            ' copies them back from it.
            Me.m_PlaceHolder.Size = .Size
            Me.m_PlaceHolder.Location = .Location
            Me.m_PlaceHolder.Dock = .Dock
            Me.m_PlaceHolder.Anchor = .Anchor
            Me.m_PlaceHolder.Text = "Now in separate window. To restore, right-click here or close separate window"
            Me.m_PlaceHolder.ContextMenuStrip = m_OldForm.UndockableControlContextMenuStrip
            ' The Tag links the placeholder back to this window.
            Me.m_PlaceHolder.Tag = Me
            Me.SetMyTextFromOldFormText()
            ' The window's client area is sized to the control first, then trimmed to fit the
            ' visible screen.
            Me.ClientSize = .Size
            ConstrainSizeToVisibleScreenArea(Me)
            .Parent = Me
            ' The anchor is cleared and the control is docked to Fill, so it fills this window.
            ' The original values survive on the placeholder.
            .Anchor = 0
            .Dock = DockStyle.Fill
            .Visible = True
        End With
        Me.m_PlaceHolder.Visible = True
        Me.m_UndockedControl = ControlBeingUndocked
    End Sub
    Private Sub SetMyTextFromOldFormText()
        Me.Text = "Undocked from " & m_OldForm.Text
    End Sub

    Public ReadOnly Property UndockedControl() As Control
        Get
            Return Me.m_UndockedControl
        End Get
    End Property

    Private Sub RedockControl()
        'redock the control back to its old parent form
        With Me.UndockedControl
            .Visible = False
            .Parent = Me.m_OldParent
            ' The layout is restored from the placeholder, which still holds the values the
            ' control had before undocking.
            .Size = Me.m_PlaceHolder.Size
            .Location = Me.m_PlaceHolder.Location
            .Dock = Me.m_PlaceHolder.Dock
            .Anchor = Me.m_PlaceHolder.Anchor
            .Visible = True
        End With
        With Me.m_PlaceHolder
            .Visible = False
            .Parent = Nothing
            .Dispose()
            Me.m_PlaceHolder = Nothing
        End With
    End Sub

    Private Sub EvvezoFormForUndockedControl_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Try
            ' Redocking happens while the window is closing, so the control is back on its old
            ' parent before this window can dispose its child controls.
            Me.RedockControl()
            ' Setting the WithEvents field to Nothing unhooks the TextChanged and VisibleChanged
            ' handlers from the old form.
            Me.m_OldForm = Nothing
            Me.m_OldParent = Nothing
            Me.m_UndockedControl = Nothing
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    Private Sub m_OldForm_TextChanged(sender As Object, e As EventArgs) Handles m_OldForm.TextChanged
        Try
            Me.SetMyTextFromOldFormText()
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    Private Sub m_OldForm_VisibleChanged(sender As Object, e As EventArgs) Handles m_OldForm.VisibleChanged
        Try
            ' The guard stops a VisibleChanged event that arrives after this window is disposed
            ' from touching it.
            If Not Me.IsDisposed Then
                Me.Visible = m_OldForm.Visible
            End If
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub
End Class
