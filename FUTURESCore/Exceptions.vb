''' <summary>
''' Defines the application's exception types, each a thin wrapper that passes its message, and
''' sometimes an inner exception, to its base class. There are two families: some types derive from
''' System.ApplicationException, while FUTUREException derives directly from System.Exception and
''' roots a chain of invalid-data types, so a catch of a base type also catches its subtypes.
''' </summary>
Public Class DeclineCurveParameterClashException
    Inherits System.ApplicationException

    Public Sub New(message As String)
        MyBase.New(message)
    End Sub
End Class

Public Class ConnectionFailsException
    Inherits System.ApplicationException

    ''' <summary>
    ''' Keeps the underlying failure as InnerException so the original cause and its stack trace
    ''' survive the wrap.
    ''' </summary>
    Public Sub New(message As String, InnerException As System.Exception)
        MyBase.New(message, InnerException)
    End Sub
End Class

Public Class LinearSolverNumericalException
    Inherits System.ApplicationException

    Public Sub New(message As String)
        MyBase.New(message)
    End Sub
End Class

Public Class FUTUREException
    Inherits System.Exception

    Public Sub New(message As String)
        MyBase.New(message)
    End Sub

    Public Sub New(message As String, innerException As System.Exception)
        MyBase.New(message, innerException)
    End Sub
End Class

''' <summary>
''' A handler that catches this type also catches InvalidParentNodeException and
''' InvalidEntityNameException, which derive from it.
''' </summary>
Public Class FUTUREInvalidDataException
    Inherits FUTUREException

    Public Sub New(message As String)
        MyBase.New(message)
    End Sub
End Class

Public Class InvalidParentNodeException
    Inherits FUTUREInvalidDataException

    Public Sub New(message As String)
        MyBase.New(message)
    End Sub
End Class

Public Class InvalidEntityNameException
    Inherits FUTUREInvalidDataException

    ''' <summary>
    ''' Holds the entity that already uses the name; it stays Nothing when the single-argument
    ''' constructor is used.
    ''' </summary>
    Private m_ExistingEntityWithSameName As EntityInModel

    Public Sub New(message As String)
        MyBase.New(message)
    End Sub

    Public Sub New(message As String, EntityWithSameName As EntityInModel)
        MyBase.New(message)
        m_ExistingEntityWithSameName = EntityWithSameName
    End Sub

    Public ReadOnly Property ExistingEntityWithSameName As EntityInModel
        Get
            Return m_ExistingEntityWithSameName
        End Get
    End Property
End Class

''' <summary>
''' Pairs a message with the exception raised while writing to the log.
''' </summary>
Public Class FUTURESWriteToLogException
    Inherits FUTUREException

    Public Sub New(message As String, innerException As System.Exception)
        MyBase.New(message, innerException)
    End Sub
End Class
