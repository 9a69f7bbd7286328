Public Class FutureBaseModalForm

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Initialize()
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

    ' Hiding a modal form ends ShowDialog in .NET but not under Mono, where only a dialog result ends it. A form that
    ' hides only while it works on, and sets its own result when done, sets KeepsDialogWhileHidden.
    Protected KeepsDialogWhileHidden As Boolean

    Protected Overrides Sub OnVisibleChanged(e As EventArgs)
        MyBase.OnVisibleChanged(e)
        If Not Visible AndAlso Modal AndAlso Not KeepsDialogWhileHidden AndAlso DialogResult = DialogResult.None AndAlso Type.GetType("Mono.Runtime") IsNot Nothing Then DialogResult = DialogResult.Cancel
    End Sub

End Class
