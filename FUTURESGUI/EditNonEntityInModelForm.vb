Partial Public Class EditNonEntityInModelForm

    ''' <summary>
    ''' When True, FormClosing closes without asking, so the question is answered only once.
    ''' </summary>
    Protected IsClosingFromOkOrCancelButton As Boolean

    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
    End Sub

    ''' <summary>
    ''' Yes runs the accept button's path, Cancel keeps the form open, and No closes without
    ''' applying the changes.
    ''' </summary>
    Private Sub EditNonEntityInModelForm_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        Try
            If IsClosingFromOkOrCancelButton Then Exit Sub 'answer next question only once'
            Select Case EvvezoTaskDialog.EvvezoMsgBox("Do you want to OK the current changes?", MsgBoxStyle.YesNoCancel, "Evvezo FUTURES")
                Case MsgBoxResult.Yes
                    AcceptButton.PerformClick()
                Case MsgBoxResult.Cancel
                    e.Cancel = True
                Case MsgBoxResult.No
                    'Do Nothing
            End Select
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

End Class
