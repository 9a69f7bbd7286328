Public Class EvvezoCollapsiblePanel
    Private isCollapsed As Boolean = False
    Private m_HeaderText As String = ""
    Private m_ExpandedHeight As Integer

    Private Sub lblHeader_Click(sender As Object, e As EventArgs) Handles HeaderLabel.Click
        Try

            ' The state flips first so the arrow text and the height below follow the new state.
            isCollapsed = Not isCollapsed
            MainPanel.Visible = Not isCollapsed

            ' Update Header Arrow Icon
            UpdateHeaderIcon()

            ' Update the height of the control to reflect the collapsed state
            If isCollapsed Then
                ' The height before collapsing is kept for expanding, which never goes below the
                ' header's bottom plus 4 pixels, e.g. 34 for a 30-pixel header.
                m_ExpandedHeight = Me.Height
                Me.Height = HeaderLabel.Height + 4
            Else
                Me.Height = Math.Max(m_ExpandedHeight, HeaderLabel.Bottom + 4)
            End If
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    Private Sub UpdateHeaderIcon()
        ' Update the icon based on the collapsed state
        HeaderLabel.Text = If(isCollapsed, "► " & HeaderText, "▼ " & HeaderText)
    End Sub

    Public Property HeaderText As String
        Get
            Return m_HeaderText
        End Get
        Set(value As String)
            m_HeaderText = value
            UpdateHeaderIcon()
        End Set
    End Property
End Class
