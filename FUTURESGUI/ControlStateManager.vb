' Temporarily disables a control tree and later re-enables only what it turned off, by recording
' each control it disables until Restore enables them.
Imports System.ComponentModel

Public Class ControlStateManager

    Private ReadOnly m_enabledControls As New List(Of Control)()

    Public Sub DisableAllExcept(root As Control, ParamArray exclusions() As Control)
        m_enabledControls.Clear()
        DisableRecursive(root, exclusions.ToHashSet())
    End Sub

    Public Sub Restore()
        For Each ctrl In m_enabledControls
            ctrl.Enabled = True
        Next
        ' Clearing the record makes a second Restore do nothing.
        m_enabledControls.Clear()
    End Sub

    Private Sub DisableRecursive(parent As Control, exclusions As HashSet(Of Control))
        For Each ctrl As Control In parent.Controls
            ' An excluded control is skipped along with its whole subtree, so its children keep
            ' their state.
            If Not exclusions.Contains(ctrl) Then
                ' Controls that are already disabled are not recorded, so Restore leaves them
                ' disabled.
                If ctrl.Enabled Then
                    m_enabledControls.Add(ctrl)
                    ctrl.Enabled = False
                End If
                If ctrl.HasChildren Then
                    DisableRecursive(ctrl, exclusions)
                End If
            End If
        Next
    End Sub

End Class
