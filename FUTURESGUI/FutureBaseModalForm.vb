Public Class FutureBaseModalForm

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Initialize()
    End Sub

    ' Under Mono, Close validates every control of the form before its closing events; .NET validates none when a dialog
    ' closes. A dialog whose DialogResult was set before Close has run its closed events already (an edit form has let go
    ' of its entity), and its controls' Validating handlers would act on what is gone.
    Private m_ClosingDialog As Boolean

    Protected Overrides Sub WndProc(ByRef m As Message)
        Dim WasClosing = m_ClosingDialog
        m_ClosingDialog = Modal AndAlso m.Msg = &H10 ' WM_CLOSE
        Try
            MyBase.WndProc(m)
        Finally
            m_ClosingDialog = WasClosing
        End Try
    End Sub

    Public Overrides Function ValidateChildren() As Boolean
        Return m_ClosingDialog OrElse MyBase.ValidateChildren()
    End Function

    ' .NET starts each ShowDialog with no DialogResult; Mono keeps the one the form last closed with, so a dialog that is
    ' kept and shown again (as the edit forms are) would take itself for closed.
    Protected Overrides Sub SetVisibleCore(value As Boolean)
        If value AndAlso Not Visible Then DialogResult = DialogResult.None
        MyBase.SetVisibleCore(value)
    End Sub

    Private Sub Initialize()
        FormTools.ApplyOSFont(Me)
        AutoScaleMode = AutoScaleMode.Dpi
        AutoScaleDimensions = New SizeF(96.0F, 96.0F)
        AutoScroll = True
        MinimizeBox = False
        ShowInTaskbar = False
        ' With no main window, Exit Sub also skips the centring below, so the form opens at the
        ' default position.
        If frmMainV2.Instance Is Nothing Then
            Icon = My.Resources.Evvezo_Future
            Exit Sub
        Else
            Icon = frmMainV2.Instance.Icon
        End If
        StartPosition = FormStartPosition.CenterParent ' Centered Within The Mdi Parent Form By Default.
    End Sub

    ' Hiding a modal form ends ShowDialog with Cancel in .NET, which enables the windows it disabled again. Mono ends it
    ' too, but with no dialog result it raises no FormClosed, and only that enables them again: a hidden modal form gets
    ' Cancel at once.
    Protected Overrides Sub OnVisibleChanged(e As EventArgs)
        MyBase.OnVisibleChanged(e)
        If IsHiddenDialogWithNoResultUnderMono Then DialogResult = DialogResult.Cancel
    End Sub

    Private ReadOnly Property IsHiddenDialogWithNoResultUnderMono As Boolean
        Get
            Return Not Visible AndAlso Modal AndAlso DialogResult = DialogResult.None AndAlso Type.GetType("Mono.Runtime") IsNot Nothing
        End Get
    End Property

End Class
