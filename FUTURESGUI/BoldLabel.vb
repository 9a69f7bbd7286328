''' <summary>
''' A label drawn in the bold version of its parent's font, used for section headings.
''' </summary>
Public Class BoldLabel
    Inherits Label

    Public Sub New()
        Font = New Font(Font, FontStyle.Bold)
    End Sub

    Protected Overrides Sub OnParentFontChanged(e As EventArgs)
        If Parent IsNot Nothing Then Font = New Font(Parent.Font, FontStyle.Bold)
        MyBase.OnParentFontChanged(e)
    End Sub

End Class
