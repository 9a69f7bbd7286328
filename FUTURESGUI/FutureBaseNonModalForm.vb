Public Class FutureBaseNonModalForm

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
        ' Exit Sub here also skips the centring below when no main window exists yet.
        If frmMainV2.Instance Is Nothing Then
            Icon = My.Resources.Evvezo_Future
            Exit Sub
        Else
            Icon = frmMainV2.Instance.Icon
        End If
        StartPosition = FormStartPosition.CenterParent ' Centered Within The Mdi Parent Form By Default.
    End Sub

End Class
