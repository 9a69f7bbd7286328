''' <summary>
''' Declares the Form1 window class, which adds no members here.
''' </summary>
Public Class Form1

End Class
