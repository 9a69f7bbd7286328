''' <summary>
''' Declares a memberless class that is accessible only within its own assembly.
''' </summary>
Friend Class LoadEntityPropsBase

End Class
