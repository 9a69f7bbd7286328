' Builds and runs one parameterised SQL UPDATE against a GenericWriteableDatabase. Each AddField
' creates a nested SqlUpdateField that registers itself in the parent's keyed collection, and its
' position there becomes its Index. ChangeValue sets values by that index or by name.
' ExecuteUpdate opens a connection and a transaction and builds the command: the text comes from
' OutputWithParameters and one parameter comes from each field in the same order. It then commits,
' or rolls back and rethrows. TableName, the fields and WhereClause must all be set before
' ExecuteUpdate, because the command is assembled only at that moment.
Imports System.Collections.ObjectModel


''' <summary>
''' enables safe updating of fields in (eg Sqlite) databases
''' allows update of a field to a value obtained within a single-record SELECT query
''' has no idea of what was selected or by what criteria prior to the update occurring
''' </summary>
Friend Class SqlUpdate

    ''' <summary>
    ''' Placed directly into the statement text, not passed as a parameter.
    ''' </summary>
    Public TableName As String

    Private m_Database As GenericWriteableDatabase

    Friend Class SqlUpdateField

        Private m_ParentUpdateStatement As SqlUpdate

        Friend CurrentValue As Object
        Friend DataType As FutureDataType
        Private m_Index As Integer
        Private m_Name As String

        ''' <summary>
        ''' Adding itself to the parent's keyed collection makes a repeated field name throw
        ''' ArgumentException there; Index is the count after adding, minus one, so the first field
        ''' is 0.
        ''' </summary>
        Public Sub New(ByVal FieldName As String,
                       ByVal parentSQL As SqlUpdate)
            Me.m_Name = FieldName
            Me.m_ParentUpdateStatement = parentSQL
            Me.m_ParentUpdateStatement.m_Fields.Add(Me)
            Me.m_Index = Me.m_ParentUpdateStatement.m_Fields.Count - 1
        End Sub

        Friend ReadOnly Property ParentSQLUpdate() As SqlUpdate
            Get
                Return Me.m_ParentUpdateStatement
            End Get
        End Property

        Friend ReadOnly Property Index As Integer
            Get
                Return Me.m_Index
            End Get
        End Property

        Friend ReadOnly Property Name As String
            Get
                Return Me.m_Name
            End Get
        End Property

        Public Function ParameterName() As String
            ' Keeps at most 25 characters of the name and appends the index, so for example
            ' "DatePoint" at index 2 becomes "DatePoint_2"; the suffix keeps two long names that
            ' share a 25-character prefix distinct.
            Dim genericParamName As String = Left(Me.Name, 25) & "_" & Me.Index.ToString
            Return Me.ParentSQLUpdate.Database.FormattedParameterName(genericParamName)
        End Function

        Public Function CreateCommandParameterWithSingleRecordValue() As IDataParameter
            If Me.DataType = FutureDataType.ftString Then
                Dim strValue As String = CStr(Me.CurrentValue)
                ' CStr of Nothing gives Nothing, so unset values skip this check; a longer string
                ' is cut to its first 250 characters, and CurrentValue itself is overwritten, so
                ' the cut persists.
                If strValue IsNot Nothing AndAlso strValue.Length > 250 Then
                    Me.CurrentValue = strValue.Substring(0, 250)
                End If
            End If
            Dim ip_Name As IDbDataParameter = Me.ParentSQLUpdate.Database.CreateIDbDataParameter(Me.DataType)
            ip_Name.Value = GenericDatabase.ValueFormattedForCommand(Me.CurrentValue, Me.DataType)
            ip_Name.ParameterName = Me.ParameterName
            Return ip_Name
        End Function

        Friend ReadOnly Property Windows_DataType() As System.Type
            Get
                Return ConversionUtilities.GetWindows_DataType(Me.DataType)
            End Get
        End Property

    End Class

    ''' <summary>
    ''' Keyed by field Name, so fields can be looked up by name or by insertion position.
    ''' </summary>
    Friend Class KeyedCollectionOfUpdateFields
        Inherits KeyedCollection(Of String, SqlUpdateField)

        Protected Overrides Function GetKeyForItem(ByVal item As SqlUpdateField) As String
            Return item.Name
        End Function

    End Class

    Private m_Fields As New KeyedCollectionOfUpdateFields

    Private m_whereClause As String

    Public Sub New(ByVal DatabaseToWriteTo As GenericWriteableDatabase)
        Me.m_Database = DatabaseToWriteTo
    End Sub

    Protected Property Fields() As KeyedCollectionOfUpdateFields
        Get
            Return m_Fields
        End Get
        Set(ByVal value As KeyedCollectionOfUpdateFields)
            m_Fields = value
        End Set
    End Property

    Public Property Database As GenericWriteableDatabase
        Get
            Return Me.m_Database
        End Get
        Set(ByVal value As GenericWriteableDatabase)
            Me.m_Database = value
        End Set
    End Property

    Public Property WhereClause() As String
        Get
            Return m_whereClause
        End Get
        Set(ByVal value As String)
            ' Added after a single space exactly as given, so it must include the WHERE keyword
            ' itself; when none is set, the UPDATE applies to every row of the table.
            m_whereClause = Trim(value)
        End Set
    End Property

    Public Sub ChangeValue(ByVal IndexOfExistingField As Integer,
                           ByVal NewFieldValue As Object)
        ' An index outside 0 to FieldCount - 1 throws; the name overload below throws
        ' KeyNotFoundException for an unknown name.
        Me.m_Fields(IndexOfExistingField).CurrentValue = NewFieldValue
    End Sub

    Public Sub ChangeValue(ByVal FieldName As String,
                           ByVal NewFieldValue As Object)
        Me.m_Fields(FieldName).CurrentValue = NewFieldValue
    End Sub

    Friend Sub AddField(ByVal FieldName As String,
                        Optional ByVal FieldValue As Object = Nothing,
                        Optional ByVal FieldDataType As FutureDataType = FutureDataType.ftString)
        Dim newField As SqlUpdateField = New SqlUpdateField(FieldName, Me)
        ' A Nothing argument leaves CurrentValue at its default, so passing Nothing and omitting
        ' the argument behave alike.
        If FieldValue IsNot Nothing Then
            newField.CurrentValue = FieldValue
        End If
        newField.DataType = FieldDataType
    End Sub

    Public ReadOnly Property FieldCount() As Integer
        Get
            Return Me.m_Fields.Count
        End Get
    End Property

    Public Function ExecuteUpdate() As Integer
        Using GotConnection As IDbConnection = Me.Database.CreateADONETConnection
            Using GotTransaction As IDbTransaction = GotConnection.BeginTransaction
                Try
                    ' The command is rebuilt on each call, so it uses the field values current at
                    ' that moment; Return inside the Using blocks still disposes the command,
                    ' transaction and connection.
                    Using SqlUpdateCommand As System.Data.IDbCommand = Me.CreateParameterisedCommandWithSingleRecordValue
                        SqlUpdateCommand.Connection = GotConnection
                        SqlUpdateCommand.Transaction = GotTransaction
                        Dim recCount As Integer = SqlUpdateCommand.ExecuteNonQuery
                        GotTransaction.Commit()
                        Return recCount
                    End Using
                Catch ex As Exception
                    ' Throw without an argument rethrows the original exception after the
                    ' rollback.
                    GotTransaction.Rollback()
                    Throw
                End Try
            End Using
        End Using

    End Function

    Public Function CreateParameterisedCommandWithSingleRecordValue() As IDbCommand
        Dim UpdateCommand As IDbCommand = Me.Database.CreateIDbCommand
        UpdateCommand.CommandText = Me.OutputWithParameters
        Dim fieldIdx As Integer
        ' Parameters are added in field order, matching the placeholders that OutputWithParameters
        ' writes in the same order.
        For fieldIdx = 0 To Me.FieldCount - 1
            UpdateCommand.Parameters.Add(Me.Fields(fieldIdx).CreateCommandParameterWithSingleRecordValue)
        Next
        Return UpdateCommand
    End Function

    Private ReadOnly Property OutputWithParameters() As String
        Get
            Dim UpdateString As Text.StringBuilder = New Text.StringBuilder(1000)
            If Me.FieldCount < 1 Then
                Throw New FUTUREException("There are no columns with entry values to generate the SQL UPDATE string.")
            Else
                ' For example, TableName "T", fields A and B, and WhereClause "WHERE Id = 1" give
                ' "UPDATE T SET A = <A_0 formatted>, B = <B_1 formatted> WHERE Id = 1".
                UpdateString.Append(String.Format("UPDATE {0} SET {1} = {2}",
                                                  Me.TableName, Me.Fields(0).Name,
                                                  Me.Fields(0).ParameterName))
                Dim fieldIdx As Integer
                For fieldIdx = 1 To Me.FieldCount - 1
                    With Me.Fields(fieldIdx)
                        UpdateString.Append(String.Format(", {0} = {1}", .Name, .ParameterName))
                    End With
                Next
                UpdateString.Append(String.Format(" {0}", Me.WhereClause))
            End If
            Return UpdateString.ToString
        End Get
    End Property

End Class
