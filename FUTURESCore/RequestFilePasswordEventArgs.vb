''' <summary>
''' A handler either supplies FilePassword, which starts empty, or sets Handled to True to
''' decline.
''' </summary>
Public Class RequestFilePasswordEventArgs
    Inherits System.EventArgs

    Public ForDatabase As GenericDatabase


    ''' <summary>
    ''' The password for the file. Set this property if you know
    ''' the password.
    ''' </summary>
    Property FilePassword As String = String.Empty

    ''' <summary>
    ''' Set to `True` by the event handler if the file password is 
    ''' unknown and the user does not wish to enter it.
    ''' </summary>
    Property Handled As Boolean = False

End Class
