' A rename-or-replace dialog that records in Cancelled which button closed it and hides itself
' instead of closing, so the caller can read its state afterwards. The two option handlers enable
' the new-name box only while RenameOption is checked. A shared default instance is kept and
' recreated whenever it is missing or disposed.
Imports FUTURES.GUI.Utilities
Imports System.Environment

Partial Friend Class RunNameConflictForm

    ''' <summary>
    ''' Only the two button handlers set this flag, so it keeps its last value if the form goes away
    ''' by another route.
    ''' </summary>
    Public Cancelled As Boolean

    Public Sub New()
        MyBase.New()
        If m_vb6FormDefInstance Is Nothing Then
            ' DefInstance raises this flag while it constructs, so the new form registers itself
            ' as the default.
            If m_InitializingDefInstance Then
                m_vb6FormDefInstance = Me
            Else
                Try
                    'For the start-up form, the first instance created is the default instance.
                    If System.Reflection.Assembly.GetExecutingAssembly.EntryPoint.DeclaringType Is Me.GetType Then
                        m_vb6FormDefInstance = Me
                    End If
                Catch
                End Try
            End If
        End If
        'This call is required by the Windows Form Designer.
        InitializeComponent()
        FormTools.ApplyOSFont(Me)
    End Sub

#Region "Upgrade Support "
	Private Shared m_vb6FormDefInstance As RunNameConflictForm
	Private Shared m_InitializingDefInstance As Boolean
	Public Shared Property DefInstance() As RunNameConflictForm
		Get
			' A disposed form cannot be shown again, so a fresh one replaces it.
			If m_vb6FormDefInstance Is Nothing OrElse m_vb6FormDefInstance.IsDisposed Then
				m_InitializingDefInstance = True
                m_vb6FormDefInstance = New RunNameConflictForm
				m_InitializingDefInstance = False
			End If
			DefInstance = m_vb6FormDefInstance
		End Get
		Set(ByVal Value As RunNameConflictForm)
			m_vb6FormDefInstance = Value
		End Set
	End Property
#End Region 

    Private Sub CancelButton_Renamed_Click(eventSender As Object, eventArgs As EventArgs) Handles CancelButton_Renamed.Click
        Try
            Cancelled = True
            ' Hiding keeps the form undisposed, so Cancelled and the control values stay readable
            ' after the dialog returns.
            Me.Hide()

        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    Private Sub okButton_Click(eventSender As Object, eventArgs As EventArgs) Handles OKButton.Click

        On Error Resume Next

        Cancelled = False

        Me.Hide()

    End Sub

    Private Sub RenameOption_CheckedChanged(eventSender As Object, eventArgs As EventArgs) Handles RenameOption.CheckedChanged
        Try

            ' Unchecking also raises this event, so acting only on Checked means just the newly
            ' selected option sets the enabled state.
            If eventSender.Checked Then
                Label3.Enabled = True
                Me.newNameBox.Enabled = True
            End If

        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    Private Sub ReplaceOption_CheckedChanged(eventSender As Object, eventArgs As EventArgs) Handles ReplaceOption.CheckedChanged
        Try
            If eventSender.Checked Then
                Label3.Enabled = False
                Me.newNameBox.Enabled = False
            End If

        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

End Class
