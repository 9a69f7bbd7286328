''' <summary>
''' Small helpers shared by the forms.
''' </summary>
Module GUIFunctions

    ''' <summary> Shows a status message for a form on the main window's status bar. </summary>
    Friend Sub DisplayStatus(ByVal sender As Form, ByVal message As String)
        frmMainV2.Instance.UpdateStatusBarText(message)
    End Sub

End Module
