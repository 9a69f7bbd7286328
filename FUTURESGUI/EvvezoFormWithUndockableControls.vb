Public Class EvvezoFormWithUndockableControls

    Public Sub New()
        FormTools.ApplyOSFont(Me)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        FormTools.ApplyOSFont(Me)
    End Sub
    Friend ReadOnly Property ControlUsingStripMenu() As Control
        Get
            ' SourceControl is the control the menu was opened on. Every handler below decides
            ' what to do from its Parent and Tag.
            Return Me.UndockableControlContextMenuStrip.SourceControl
        End Get
    End Property

    Protected Sub ToggleControls(ByVal ParentControl As Control, ByVal Enabled As Boolean)
        'Enable or disable all controls recursively from a parentControl

        Dim ChildControl As Control
        For Each ChildControl In ParentControl.Controls
            ToggleControls(ChildControl, Enabled)
        Next
        ParentControl.Enabled = Enabled
        If TypeOf ParentControl.Tag Is EvvezoFormForUndockedControl Then
            ' A control whose Tag holds an undocked form also passes the state to that form's
            ' controls, so an undocked window follows the enable or disable of its origin.
            For Each ChildControl In CType(ParentControl.Tag, EvvezoFormForUndockedControl).Controls
                ToggleControls(ChildControl, Enabled)
            Next
        End If

    End Sub
    Private Sub UndockToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UndockToolStripMenuItem.Click
        Try
            ' A control already inside an undocked form is never undocked again, so undocked forms
            ' are not nested.
            If TypeOf Me.ControlUsingStripMenu.Parent Is EvvezoFormForUndockedControl Then Exit Try
            Dim PopoutForm As New EvvezoFormForUndockedControl(ControlUsingStripMenu)
            PopoutForm.Show()
            Exit Try
        Catch exc As Exception
            ErrorsFromGUI(True, exc)
        End Try
    End Sub


    Private Sub UndockableControlContextMenuStrip_Opening(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles UndockableControlContextMenuStrip.Opening
        Try
            'Deal with the enabled/disabled status of the Copy and paste menu item
            If Clipboard.ContainsText() Then
                UndockablePasteToolStripMenuItem.Enabled = True
            Else
                UndockablePasteToolStripMenuItem.Enabled = False
            End If
            ' Copy is enabled by default here and only switched off in the Tag branch below.
            UndockableCopyToolStripMenuItem.Enabled = True

            'Deal with Undock, Redock menu items
            If TypeOf Me.ControlUsingStripMenu.Parent Is EvvezoFormForUndockedControl Then
                'We got there from a click of the right menu-button from a control already in a undocked form
                UndockToolStripMenuItem.Enabled = False
                RedockToolStripMenuItem.Enabled = True
            ElseIf TypeOf Me.ControlUsingStripMenu.Tag Is EvvezoFormForUndockedControl Then
                'We open the form to redock by clicking in the undocked form. We disable copy, paste and undock
                UndockableCopyToolStripMenuItem.Enabled = False
                UndockablePasteToolStripMenuItem.Enabled = False
                UndockToolStripMenuItem.Enabled = False
                RedockToolStripMenuItem.Enabled = True
            Else
                'We open the form to undock by clicking in the undockable control.
                UndockToolStripMenuItem.Enabled = True
                RedockToolStripMenuItem.Enabled = False
            End If
        Catch exc As Exception
            ErrorsFromGUI(True, exc)
        End Try
    End Sub

    Protected Sub CopyToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UndockableCopyToolStripMenuItem.Click
        Try
            ' Type matching is exact, so a subclass of TextBox, RichTextBox or EvvezoDataGridView
            ' falls through to Case Else.
            Select Case Me.ControlUsingStripMenu.GetType()
                Case GetType(EvvezoDataGridView)
                    CType(Me.ControlUsingStripMenu, EvvezoDataGridView).CopySelectedCellsToClipboard()
                Case GetType(RichTextBox)
                    CType(Me.ControlUsingStripMenu, RichTextBox).Copy()
                Case GetType(TextBox)
                    CType(Me.ControlUsingStripMenu, TextBox).Copy()
                Case Else
                    EvvezoTaskDialog.EvvezoMessageBox.Show("Copy command is not yet implemented in this menu. You could try Ctrl-C on the key-board")
            End Select
        Catch exc As Exception
            ErrorsFromGUI(True, exc)
        End Try
    End Sub

    Private Sub PasteToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UndockablePasteToolStripMenuItem.Click
        Try
            Select Case Me.ControlUsingStripMenu.GetType()
                Case GetType(EvvezoDataGridView)
                    CType(Me.ControlUsingStripMenu, EvvezoDataGridView).PasteFromClipBoard()
                Case GetType(RichTextBox)
                    CType(Me.ControlUsingStripMenu, RichTextBox).Paste()
                Case GetType(TextBox)
                    CType(Me.ControlUsingStripMenu, TextBox).Paste()
                Case Else
                    EvvezoTaskDialog.EvvezoMessageBox.Show("Paste command is not yet implemented in this menu. You could try Ctrl-V on the key-board")
            End Select
        Catch exc As Exception
            ErrorsFromGUI(True, exc)
        End Try
    End Sub


    Private Sub RedockToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RedockToolStripMenuItem.Click
        Try
            ' If neither Parent nor Tag is an undocked form, Redock does nothing.
            If TypeOf Me.ControlUsingStripMenu.Parent Is EvvezoFormForUndockedControl Then
                'We got there from a click of the right menu-button from a control already in a undocked form.
                'So close it.
                CType(Me.ControlUsingStripMenu.Parent, EvvezoFormForUndockedControl).Close()
            ElseIf TypeOf Me.ControlUsingStripMenu.Tag Is EvvezoFormForUndockedControl Then
                'We come from the undockedForm. Close it.
                CType(Me.ControlUsingStripMenu.Tag, EvvezoFormForUndockedControl).Close()
                'redock is implicit in the undockedform FormClosing event
            End If
        Catch exc As Exception
            ErrorsFromGUI(True, exc)
        End Try
    End Sub

End Class
