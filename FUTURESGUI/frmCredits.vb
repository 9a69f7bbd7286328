''' <summary>
''' Help > Credits: the components, other than the .NET Framework's own, that the program is built
''' with, by name and version.
''' </summary>
Public Class frmCredits
    Inherits FutureBaseModalForm

    Public Sub New()
        Text = "Credits"
        Dim components = Reflection.Assembly.GetExecutingAssembly.GetReferencedAssemblies _
            .Where(Function(a) Not (a.Name.StartsWith("System") OrElse a.Name.StartsWith("FUTURES") OrElse a.Name = "mscorlib" OrElse a.Name = "netstandard" OrElse a.Name = "Microsoft.VisualBasic")) _
            .Select(Function(a) $"{a.Name} {a.Version}").OrderBy(Function(s) s)
        Dim list As New TextBox With {.Multiline = True, .ReadOnly = True, .ScrollBars = ScrollBars.Vertical, .Size = New Size(380, 240),
            .Text = $"{My.Application.Info.ProductName} is built with these components:" & vbCrLf & vbCrLf & String.Join(vbCrLf, components)}
        frmAbout.ShowTextAndOKButton(Me, list)
    End Sub

End Class
