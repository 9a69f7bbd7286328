' TaskDialogIcon is a Windows Forms type of .NET 5 and later that net48 lacks. The callers pass it to
' EvvezoTaskDialog.ShowYesNoPrompt, some as System.Windows.Forms.TaskDialogIcon, so this library
' supplies it in that namespace, with the two icons the callers use.
Namespace System.Windows.Forms

    Public NotInheritable Class TaskDialogIcon
        Public Shared ReadOnly Information As New TaskDialogIcon(SystemIcons.Information), Warning As New TaskDialogIcon(SystemIcons.Warning)
        Friend ReadOnly Icon As Icon

        Private Sub New(icon As Icon)
            Me.Icon = icon
        End Sub
    End Class

End Namespace
