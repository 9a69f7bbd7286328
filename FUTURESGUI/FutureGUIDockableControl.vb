Option Strict On
Option Explicit On

Imports FUTURES.Core

''' <summary>
''' Form that lives docked in a FutureGUIDock or, for a while, as a modal dialog. Show and
''' ShowDialog are blocked so that callers go through ShowOnMainForm or ShowAsModalDialog.
''' </summary>
Public Class FutureGUIDockableControl

#Region "Class Data"

    Private m_parentDock As FutureGUIDock
    Private m_IsFormDisplayedAsModalFloat As Boolean = False

#End Region

#Region "Construction, Initialization and Cleanup"

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

        Me.TopLevel = False
        ' TopLevel must stay False so the dock can host the form as a child control. The dock
        ' supplies the frame, so no border is drawn.
        Me.FormBorderStyle = Windows.Forms.FormBorderStyle.None
    End Sub


#End Region

#Region "Properties and methods"

    Public ReadOnly Property ParentDock() As FutureGUIDock
        Get
            Return Me.m_parentDock
        End Get
    End Property

    Public Overrides Property Text() As String
        Get
            Return MyBase.Text
        End Get
        Set(ByVal Value As String)
            MyBase.Text = Value
            ' Keeps the dock's caption for this form in step with Text. While the form is undocked
            ' there is nothing to update.
            If Not (Me.m_parentDock Is Nothing) Then
                Me.m_parentDock.UpdateCaption(Me, Value)
            End If
        End Set
    End Property


    Public Shadows Sub Show()
        Throw New NotImplementedException("Not supported. Please use .ShowOnMainForm() or .ShowAsModalDialog()")
    End Sub


    Public Shadows Sub ShowDialog()
        Throw New NotImplementedException("Not supported. Please use .ShowOnMainForm() or .ShowAsModalDialog()")
    End Sub

    Friend Sub ShowAsModalDialog(ByVal ownerForm As System.Windows.Forms.Form)
        Me.TopLevel = True
        ' Under Mono a form that was docked keeps its child window, which TopLevel shows again
        ' (ShowDialog refuses a visible form) but nowhere on screen, and ShowDialog would disable
        ' the form as one loaded before it. Hidden and without its window, the form is given a
        ' top-level window by ShowDialog.
        Me.Visible = False
        If Me.IsHandleCreated Then Me.DestroyHandle()
        Me.FormBorderStyle = Windows.Forms.FormBorderStyle.Sizable
        Me.MinimizeBox = False
        Me.Icon = ownerForm.Icon

        MyBase.ShowDialog(ownerForm)

        ' ShowDialog blocks until the dialog closes. This puts back the child-window state so the
        ' form can be docked again.
        Me.TopLevel = False
        Me.FormBorderStyle = Windows.Forms.FormBorderStyle.None
    End Sub

    Friend Sub ShowOnMainForm(ByVal parentDock As FutureGUIDock)
        Me.m_parentDock = parentDock
        Me.m_parentDock.AddDockedControl(Me)
        frmMainV2.Instance.ActiveDockedControl = Me
    End Sub

    ''' <summary>
    ''' Form is floated unnecessarily (e.g. when yes/no dialog is required); in such case, undock and dock, and exit.
    ''' </summary>
    Protected Overrides Sub OnFormClosing(ByVal e As System.Windows.Forms.FormClosingEventArgs)
        Try
            ' The flag is set by DisplayDockedFormAsModalFloat. Closing the modal dialog only ends
            ' it (DisplayDockedFormAsModalFloat then docks the form again) instead of closing the
            ' form. The flag is cleared first so the next close takes the normal path.
            If m_IsFormDisplayedAsModalFloat = True Then
                m_IsFormDisplayedAsModalFloat = False
                MyBase.Hide()
            Else
                ' Closing a floating window docks it back at the top with size 200 and cancels the
                ' close.
                If Not Me.ParentDock Is Nothing AndAlso Me.ParentDock.DockingManager1.IsFloating(Me) Then
                    Me.ParentDock.DockingManager1.DockControl(Me, Me.ParentDock, Syncfusion.Windows.Forms.Tools.DockingStyle.Top, 200)
                    e.Cancel = True
                    Exit Sub
                End If

                ' The form is detached from the dock only if the base handlers leave the close
                ' uncancelled.
                MyBase.OnFormClosing(e)
                If Not e.Cancel Then
                    If Not Me.m_parentDock Is Nothing Then
                        Me.m_parentDock.RemoveDockedControl(Me)
                        Me.m_parentDock = Nothing
                    End If
                End If
            End If
        Catch err As Exception
            ErrorsFromGUI(False, err, "", Nothing)
        End Try
    End Sub

#End Region

#Region "Interface"

    ''' <summary>
    ''' Default for forms with no clipboard support. A form that supports the operation overrides
    ''' this.
    ''' </summary>
    Friend Overridable Sub CutSelectedItems()
        Throw New Core.FUTUREException("Cut operation not supported by '" & Text & ".")
    End Sub

    Friend Overridable Sub CopySelectedItems()
        Throw New Core.FUTUREException("Copy operation not supported by '" & Text & ".")
    End Sub

    Friend Overridable Sub PasteFromClipboard()
        Throw New Core.FUTUREException("Paste operation not supported by '" & Text & ".")
    End Sub

    Friend Overridable Sub PasteUnaccompanied()
        Throw New Core.FUTUREException("Paste operation without sub-entities not supported by '" & Text & ".")
    End Sub

    Friend Overridable Sub DeleteSelectedItems()
        Throw New Core.FUTUREException("Delete operation not supported by '" & Text & ".")
    End Sub

    Friend Sub DisplayDockedFormAsModalFloat()
        Me.m_IsFormDisplayedAsModalFloat = True
        ' Requires the form to be docked first. m_parentDock is kept so that the form is docked
        ' again once its dialog has closed and ShowAsModalDialog has made it a child window again
        ' (while the dialog closes the form is still top-level, and under Mono the end of
        ' ShowDialog hides it and destroys its window).
        Me.m_parentDock.RemoveDockedControl(Me)
        Me.Hide()
        Me.ShowAsModalDialog(frmMainV2.Instance)
        ShowOnMainForm(Me.m_parentDock)
    End Sub


#End Region

End Class
