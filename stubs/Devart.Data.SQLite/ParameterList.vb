' Part of the stand-in for Devart dotConnect for SQLite (not available here): a command's parameters, kept in a list.
Imports System.Data.Common

Namespace Devart.Data.SQLite

    Friend NotInheritable Class ParameterList
        Inherits DbParameterCollection
        Private ReadOnly L As New List(Of DbParameter)

        Public Overrides ReadOnly Property Count As Integer
            Get
                Return L.Count
            End Get
        End Property

        Public Overrides ReadOnly Property SyncRoot As Object
            Get
                Return L
            End Get
        End Property

        Public Overrides Function Add(value As Object) As Integer
            L.Add(CType(value, DbParameter))
            Return L.Count - 1
        End Function

        Public Overrides Sub AddRange(values As Array)
            For Each v In values
                Add(v)
            Next
        End Sub

        Public Overrides Sub Clear()
            L.Clear()
        End Sub

        Public Overrides Function Contains(value As Object) As Boolean
            Return L.Contains(TryCast(value, DbParameter))
        End Function

        Public Overrides Function Contains(value As String) As Boolean
            Return IndexOf(value) >= 0
        End Function

        Public Overrides Sub CopyTo(array As Array, index As Integer)
            CType(L, ICollection).CopyTo(array, index)
        End Sub

        Public Overrides Function GetEnumerator() As IEnumerator
            Return L.GetEnumerator()
        End Function

        Protected Overrides Function GetParameter(index As Integer) As DbParameter
            Return L(index)
        End Function

        Protected Overrides Function GetParameter(parameterName As String) As DbParameter
            Return L(IndexOf(parameterName))
        End Function

        Public Overrides Function IndexOf(value As Object) As Integer
            Return L.IndexOf(TryCast(value, DbParameter))
        End Function

        Public Overrides Function IndexOf(parameterName As String) As Integer
            Return L.FindIndex(Function(p) String.Equals(p.ParameterName, parameterName, StringComparison.OrdinalIgnoreCase))
        End Function

        Public Overrides Sub Insert(index As Integer, value As Object)
            L.Insert(index, CType(value, DbParameter))
        End Sub

        Public Overrides Sub Remove(value As Object)
            L.Remove(CType(value, DbParameter))
        End Sub

        Public Overrides Sub RemoveAt(index As Integer)
            L.RemoveAt(index)
        End Sub

        Public Overrides Sub RemoveAt(parameterName As String)
            L.RemoveAt(IndexOf(parameterName))
        End Sub

        Protected Overrides Sub SetParameter(index As Integer, value As DbParameter)
            L(index) = value
        End Sub

        Protected Overrides Sub SetParameter(parameterName As String, value As DbParameter)
            L(IndexOf(parameterName)) = value
        End Sub
    End Class

End Namespace
