Imports System.ComponentModel
Imports FUTURES.Core

''' <summary>
''' Modal swatch picker. Callers read SelectedColor after ShowDialog returns OK.
''' </summary>
Public Class EvvezoExtendedColorDialog
    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        CreateButtons()
        ' The setter also refreshes the label, so it must run after InitializeComponent has
        ' created it.
        SelectedColor = Color.Empty ' Initialize with blank color
    End Sub

    Public Sub New(initialColor As Color)
        Me.New()
        SelectedColor = initialColor
    End Sub

    Public Sub New(initialColorName As String)
        Me.New()
        SelectedColor = ColorUtilities.TryGetColor(initialColorName)
    End Sub


    ' Method to create a dialog that resembles the standard color dialog
    Private Sub CreateButtons()
        Dim buttonSize As Integer = 30

        For Each selColor As Color In ColorUtilities.ColorsList
            Dim newButton As New Button With {
                .BackColor = selColor,
                .FlatStyle = FlatStyle.Flat,
                .Size = New Size(buttonSize, buttonSize),
                .Text = ""
            }
            ToolTip1.SetToolTip(newButton, selColor.Name)
            ' The click handler reads the color from the sender, so each swatch reports its own
            ' BackColor without capturing the loop variable.
            FlowLayoutPanel1.Controls.Add(newButton)
            ' Add ClickEvent to set SelectedColor immediately to clicked color
            AddHandler newButton.Click, Sub(sender, e) Me.SelectedColor = DirectCast(sender, Button).BackColor
        Next

    End Sub

    ' Property to get the selected color
    Private m_selectedColor As Color
    Public Property SelectedColor As Color
        Get
            Return m_selectedColor
        End Get
        Set(value As Color)
            m_selectedColor = value
            UpdateSelectedColorLabel()
        End Set
    End Property

    ' Sub to update the selected color label to show which color was previously selected in this dialog
    Private Sub UpdateSelectedColorLabel()
        With SelectedColorLabel
            .Text = SelectedColorName
            .BackColor = SelectedColor

            ' GetBrightness is HSL lightness from 0 to 1. Pure yellow gives exactly 0.5 and so
            ' gets white text, as does Color.Empty at 0.
            If SelectedColor.GetBrightness() > 0.5 Then
                .ForeColor = Color.Black
            Else
                .ForeColor = Color.White
            End If
        End With

        ToolTip1.SetToolTip(SelectedColorLabel, SelectedColorLabel.Text)
    End Sub

    ' Method to get the name of the selected color as a string
    Public ReadOnly Property SelectedColorName As String
        Get
            ' Named colors come back by name, e.g. "Red". Others come back as #RRGGBB with alpha
            ' dropped, e.g. ARGB 255,255,128,0 gives "#FF8000".
            Return ColorTranslator.ToHtml(Me.SelectedColor)
        End Get
    End Property

    ' DIALOG BUTTON EVENT HANDLERS
    Private Sub OkButton_Click(sender As Object, e As EventArgs) Handles OkButton.Click
        Try
            DialogResult = DialogResult.OK
            Close()
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    Private Sub Cancel_Button_Click(sender As Object, e As EventArgs) Handles Cancel_Button.Click
        Try
            DialogResult = DialogResult.Cancel
            Close()
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    Private Sub moreColorsButton_Click(sender As Object, e As EventArgs) Handles moreColorsButton.Click
        Try
            ' Show the standard Color dialog -- Note: this will not close the extended color dialog
            ShowStandardColorDialog(False)
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    ' Method to display the default color dialog
    Private Sub ShowStandardColorDialog(closeOnOk As Boolean)
        Using colorDialog As New ColorDialog()
            ' Set initial color to the currently selected color
            colorDialog.Color = Me.SelectedColor
            colorDialog.FullOpen = True
            ' Cancelling the system picker leaves SelectedColor unchanged.
            If colorDialog.ShowDialog(Me) = DialogResult.OK Then
                Me.SelectedColor = colorDialog.Color
                ' From More Colors this is False, so the swatch dialog stays open for Accept or
                ' Cancel.
                If closeOnOk Then
                    Me.DialogResult = DialogResult.OK
                    Me.Close()
                End If
            End If
        End Using
    End Sub

End Class
