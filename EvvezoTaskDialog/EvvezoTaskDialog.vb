' EvvezoTaskDialog: the maker's message and prompt dialogs (the maker's own library, written here).
' Each one is modal and returns what the user chose. Plain messages go to MessageBox; the
' task-dialog style ones (instruction, text, details, icon, named buttons) are a Form built in code.
Namespace EvvezoTaskDialog

    ''' <summary>The choice made in the save prompts.</summary>
    Public Enum TaskDialogResult
        Cancel
        Save
        DoNotSave
        CalculateAndSave
    End Enum

    ''' <summary>MessageBox with the program's name as the caption when none is given.</summary>
    Public NotInheritable Class EvvezoMessageBox
        Public Shared Function Show(text As String, Optional caption As String = ProductName, Optional button As MessageBoxButtons = MessageBoxButtons.OK,
                                    Optional icon As MessageBoxIcon = MessageBoxIcon.None, Optional defaultButton As MessageBoxDefaultButton = MessageBoxDefaultButton.Button1) As DialogResult
            Return MessageBox.Show(text, caption, button, icon, defaultButton)
        End Function
    End Class

    Public Module TaskDialogs

        Friend Const ProductName As String = "Evvezo FUTURES"

        ''' <summary>MsgBox through MessageBox: the button, icon and default-button bits of MsgBoxStyle
        ''' have the same values as MessageBoxButtons, MessageBoxIcon and MessageBoxDefaultButton, and
        ''' DialogResult the same values as MsgBoxResult.</summary>
        Public Function EvvezoMsgBox(Prompt As String, Buttons As MsgBoxStyle, Title As String) As MsgBoxResult
            Return CType(MessageBox.Show(Prompt, Title, CType(Buttons And 7, MessageBoxButtons), CType(Buttons And &H70, MessageBoxIcon),
                                         CType(Buttons And &H300, MessageBoxDefaultButton)), MsgBoxResult)
        End Function

        Public Sub ShowInformationMessage(owner As IWin32Window, text As String, Optional instruction As String = "", Optional caption As String = "", Optional details As String = "")
            ShowTaskDialog(owner, text, instruction, caption, details, SystemIcons.Information, 0, "OK")
        End Sub

        Public Sub ShowWarningMessage(owner As IWin32Window, text As String, Optional instruction As String = "", Optional caption As String = "", Optional details As String = "")
            ShowTaskDialog(owner, text, instruction, caption, details, SystemIcons.Warning, 0, "OK")
        End Sub

        Public Sub ShowErrorMessage(owner As IWin32Window, text As String, Optional instruction As String = "", Optional caption As String = "", Optional details As String = "")
            ShowTaskDialog(owner, text, instruction, caption, details, SystemIcons.Error, 0, "OK")
        End Sub

        Public Sub ShowErrorMessage(ex As Exception)
            ShowErrorMessage(Nothing, ex.Message)
        End Sub

        ''' <summary>Yes/No question; True when the user answers Yes. defaultYes makes Yes the default button.</summary>
        Public Function ShowYesNoPrompt(owner As IWin32Window, text As String, defaultYes As Boolean, Optional instruction As String = "", Optional caption As String = "",
                                        Optional details As String = "", Optional icon As TaskDialogIcon = Nothing) As Boolean
            Return ShowTaskDialog(owner, text, instruction, caption, details, icon?.Icon, If(defaultYes, 0, 1), "Yes", "No") = 0
        End Function

        ''' <summary>Warning that asks whether to go on: 1 when the user answers Yes, 0 for No.</summary>
        Public Function ShowWarningWithPrompt(owner As IWin32Window, text As String, Optional instruction As String = "", Optional caption As String = "", Optional details As String = "") As Integer
            Return If(ShowTaskDialog(owner, text, instruction, caption, details, SystemIcons.Warning, 0, "Yes", "No") = 0, 1, 0)
        End Function

        Public Function ShowConfirmEditDialog(owner As IWin32Window, text As String) As TaskDialogResult
            Return {TaskDialogResult.Save, TaskDialogResult.DoNotSave, TaskDialogResult.Cancel}(
                ShowTaskDialog(owner, text, "", "", "", SystemIcons.Question, 0, "Save", "Don't Save", "Cancel"))
        End Function

        Public Function ShowModelClosingConfirmationDialog(owner As IWin32Window, modelName As String, asPartOfExit As Boolean) As TaskDialogResult
            Return {TaskDialogResult.CalculateAndSave, TaskDialogResult.Save, TaskDialogResult.DoNotSave, TaskDialogResult.Cancel}(
                ShowTaskDialog(owner, $"The Model '{modelName}' has changes that are not saved.", "Do you want to save the changes?",
                               If(asPartOfExit, "Exiting " & ProductName, "Closing Model"), "", SystemIcons.Question, 0, "Calculate and Save", "Save", "Don't Save", "Cancel"))
        End Function

        ''' <summary>Shows the modal dialog and returns the index of the button chosen; closing the
        ''' window or pressing Esc counts as the last button.</summary>
        Private Function ShowTaskDialog(owner As IWin32Window, text As String, instruction As String, caption As String, details As String, icon As Icon,
                                        defaultButton As Integer, ParamArray buttons As String()) As Integer
            Dim chosen As Integer = buttons.Length - 1
            Using f As New Form With {.Text = If(caption = "", ProductName, caption), .FormBorderStyle = FormBorderStyle.FixedDialog, .MaximizeBox = False,
                                      .MinimizeBox = False, .ShowInTaskbar = False, .AutoSize = True, .AutoSizeMode = AutoSizeMode.GrowAndShrink, .Padding = New Padding(8),
                                      .StartPosition = If(owner Is Nothing, FormStartPosition.CenterScreen, FormStartPosition.CenterParent)}
                Dim body As New FlowLayoutPanel With {.WrapContents = False, .FlowDirection = FlowDirection.TopDown, .AutoSize = True}
                Dim row As New FlowLayoutPanel With {.WrapContents = False, .AutoSize = True}
                If icon IsNot Nothing Then row.Controls.Add(New PictureBox With {.Image = icon.ToBitmap, .SizeMode = PictureBoxSizeMode.AutoSize, .Margin = New Padding(3, 3, 9, 3)})
                Dim texts As New FlowLayoutPanel With {.WrapContents = False, .FlowDirection = FlowDirection.TopDown, .AutoSize = True}
                Dim lines As String() = {instruction, text, details}
                For i As Integer = 0 To 2
                    If lines(i) <> "" Then texts.Controls.Add(New Label With {.Text = lines(i), .AutoSize = True, .MaximumSize = New Size(460, 0),
                        .Margin = New Padding(3, 3, 3, 9), .Font = New Font(f.Font, If(i = 0, FontStyle.Bold, FontStyle.Regular))})
                Next
                row.Controls.Add(texts)
                Dim bar As New FlowLayoutPanel With {.WrapContents = False, .AutoSize = True, .Anchor = AnchorStyles.Right}
                For i As Integer = 0 To buttons.Length - 1
                    Dim b As New Button With {.Text = buttons(i), .Tag = i, .AutoSize = True, .DialogResult = DialogResult.OK, .TabIndex = If(i = defaultButton, 0, i + 1)}
                    AddHandler b.Click, Sub(s, e) chosen = CInt(CType(s, Button).Tag)
                    bar.Controls.Add(b)
                    If i = defaultButton Then f.AcceptButton = b
                    f.CancelButton = b
                Next
                body.Controls.Add(row)
                body.Controls.Add(bar)
                f.Controls.Add(body)
                f.ShowDialog(owner)
            End Using
            Return chosen
        End Function

    End Module

End Namespace
