Imports FUTURES.Core

''' <summary> Help > About: the program's name, version, copyright and the licence level held. </summary>
Public Class frmAbout
    Inherits FutureBaseModalForm

    Public Sub New()
        Dim info = My.Application.Info
        Text = "About " & info.ProductName
        Dim licence = If(FUTUREApplication.Instance Is Nothing, LicenceLevels.None, FUTUREApplication.Instance.LicenceLevelHeld)
        ShowTextAndOKButton(Me, New Label With {.AutoSize = True, .Text = String.Join(vbCrLf, info.ProductName, $"Version {info.Version}", info.Copyright, info.CompanyName, "", info.Description, $"Licence: {licence}")})
    End Sub

    ''' <summary> Lays out a dialog as the given control above an OK button. </summary>
    Friend Shared Sub ShowTextAndOKButton(dialog As Form, content As Control)
        Dim okButton As New Button With {.Text = "OK", .DialogResult = DialogResult.OK, .Anchor = AnchorStyles.Right}
        Dim panel As New FlowLayoutPanel With {.FlowDirection = FlowDirection.TopDown, .AutoSize = True, .Padding = New Padding(12)}
        panel.Controls.AddRange({content, okButton})
        dialog.Controls.Add(panel)
        dialog.AcceptButton = okButton
        dialog.CancelButton = okButton
        dialog.AutoSize = True
        dialog.AutoSizeMode = AutoSizeMode.GrowAndShrink
        dialog.FormBorderStyle = FormBorderStyle.FixedDialog
        dialog.MaximizeBox = False
    End Sub

End Class
