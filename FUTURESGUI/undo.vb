' Shows the active model's user edits in reverse order of the model's UserEdits collection and
' undoes a chosen run of them starting at the top of the list. Load fills the list and enables the
' list and OK only when the model has at least one edit. Each mouse or key release in the list
' widens the selection to every entry above the lowest selected one and updates the prompt. OK
' undoes entries from the top down to the lowest selected one, raises the model's completion event
' and closes the form only if nothing threw. The model is captured once in Load and reused by OK.
Imports System.Windows.Forms

Partial Friend Class undo
Inherits FutureBaseModalForm
    Private m_run As FUTURES.Core.Model

    Public Sub New()
        InitializeComponent()
        FormTools.ApplyOSFont(Me)
        ' KeyUp has no Handles clause, so it is wired here. Without this line keyboard selection
        ' would not widen the selection.
        AddHandler List1.KeyUp, AddressOf List1_KeyUp
    End Sub

	Private Sub cancelButton_Renamed_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cancelButton_Renamed.Click
        Try
            Me.Close()
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    Private Sub undo_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Try
            Label1.Text = ""
            List1.Items.Clear()
            List1.Enabled = False
            okButton.Enabled = False
            ' If no model is returned, the list and OK stay disabled, so OK never runs with m_run
            ' as Nothing.
            m_run = frmMainV2.Instance.GetActiveModel(False)
            If m_run IsNot Nothing Then
                List1.DisplayMember = "ToString"
                List1.BeginUpdate()
                ' This walks the collection backwards so its last entry goes to the top. With
                ' three edits, items 2, 1 and 0 are added in that order.
                For i As Integer = m_run.UserEdits.Count To 1 Step -1
                    List1.Items.Add(m_run.UserEdits.Item(i - 1))
                Next
                List1.EndUpdate()
                If List1.Items.Count > 0 Then
                    List1.Enabled = True
                    okButton.Enabled = True
                Else
                    Label1.Text = "No changes since last save or calculate"
                End If
            Else
                Label2.Text = "No active model"
            End If
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    Private Sub List1_MouseUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles List1.MouseUp
        Try
            Dim Button As Short = eventArgs.Button \ &H100000
            Dim Shift As Short = System.Windows.Forms.Control.ModifierKeys \ &H10000
            Dim x As Single = eventArgs.X
            Dim y As Single = eventArgs.Y
            SelectOtherItemsInList()
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub
    ''' <summary> Selecting with the keyboard extends the selection as a click does. </summary>
    Private Sub List1_KeyUp(ByVal sender As Object, ByVal e As KeyEventArgs)
        Try
            SelectOtherItemsInList()
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub
    Private Sub SelectOtherItemsInList()
        Dim i As Int16
        Dim LastSelected As Int16
        ' This scans upward from the bottom and finds the lowest selected row. It ends at -1 when
        ' nothing is selected, which falls to Case Else.
        LastSelected = List1.Items.Count - 1
        Do While LastSelected >= 0
            If List1.GetSelected(LastSelected) Then Exit Do
            LastSelected -= 1
        Loop
        Select Case LastSelected
            Case 0
                Label1.Text = "Undo the one change described above?"
            Case Is >= 1
                ' This selects every row above the lowest selected one. For example, LastSelected
                ' = 3 selects rows 0 to 2 and shows "Undo the 4 changes".
                For i = 0 To LastSelected - 1
                    List1.SetSelected(i, True)
                Next
                Label1.Text = "Undo the " & CStr(LastSelected + 1) & " changes described above?"
            Case Else
                Label1.Text = "No changes selected"
        End Select
    End Sub


    Private Sub okButton_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles okButton.Click
        Dim Index, LastSelected As Integer
        Dim Cancel As Boolean
        Try
            Cancel = False
            If List1.SelectedItems.Count = 0 Then
                EvvezoTaskDialog.EvvezoMsgBox("Please select one or more recent changes to undo.",
                                                MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "Evvezo FUTURES")
                Exit Sub
            End If
            Dim InProgress As Cursor = Cursors.WaitCursor
            Utilities.SetMicePointers(InProgress)
            For Index = 1 To List1.SelectedIndices.Count
                ' LastSelected starts at 0, so this loop leaves it at the highest selected index.
                If LastSelected < List1.SelectedIndices(Index - 1) Then
                    LastSelected = List1.SelectedIndices(Index - 1)
                End If
            Next
            ' Undo runs in list order from the top, which is the reverse of the collection order.
            For Index = 0 To LastSelected
                CType(List1.Items.Item(Index), FUTURES.Core.UserEdit).Undo()
            Next
            m_run.RaiseUserActionCompletedEvent(Me)
            Cancel = True
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        Finally
            Dim InProgress As Cursor = Cursors.Default
            Utilities.SetMicePointers(InProgress)
            ' Close only runs after a full success. After an error the form stays open, with the
            ' cursor already reset.
            If Cancel Then Me.Close()
        End Try
    End Sub

End Class
