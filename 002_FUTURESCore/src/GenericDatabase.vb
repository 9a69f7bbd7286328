Public Class GenericDatabase
    Implements IDisposable
    Private m_Address As String
    Public Sub New(DatabaseAddress As String)
        m_Address = DatabaseAddress
    End Sub
    Public ReadOnly Property Address As String
        Get
            Return m_Address
        End Get
    End Property
    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
    End Sub
    Protected Overridable Sub Dispose(disposing As Boolean)
    End Sub
End Class
