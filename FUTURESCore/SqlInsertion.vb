Imports System.Collections.ObjectModel
Imports System.Reflection
Imports System.Text
Imports System.Threading
Imports Devart.Data.Oracle
Imports Devart.Data.SQLite

' The approach is as follows:

' 1.To use Arrays of values (arrays being sent as a group to the database), the
'   arrays are contained in the fields of the SQLInitialisation string.
' 2.When the ProductionProfile is created (or at the start of each calculation 
'   step), the string is given the table name and created with the relevant fields
'   (FieldNames, but values empty)
' 3.Before the next ProductionProfile is created, the arrays are emptied (cleared).
' 4.Therefore something needs to create the couple of hundred INSERT lines of 
'   code with all the values sent to the database in one go. We'll call these
'   _Grouped_CommandText_operations_.
' 5.Each ProductionProfile needs to know what fields need to be written to the
'   database, i.e.  FieldNames. As the ProductionProfile is created, it takes the
'   current values directly from the Parent Entity. 
' 6.It is then turned into a command to be submitted to the database, via a 
'   ParameterisedCommand.
' 7.Typically each command is performed immediately, but as an option, commands
'   could be submitted to the database in BackroundGroups, whereby the Insert 
'   commands are formed from a ProductionProfile each few thousand timesteps and
'   stored in an Array. Once say a 100 profiles are received, all 100 are sent to
'   the ThreadedDatabaseWriter as one _Grouped_CommandText_operations_. The Grouped
'   commands can be sent to the database as Strings, 
'   If further speed is required:
'       The next development may be to convert the Arrays into Binary ArrayObjects 
'         and send these as one Blob, 
'       Another possibility is to use Bulk insert. 
'         Direct application programming writes data directly
'         (more or less in bulk) to the database, rather than to the
'         Data Access API. (Not available for all databases).

''' <summary>
''' Builds a parameterised INSERT for one table from a list of fields. Records are gathered either
''' as per-field value lists sent together, or as one command per record in a batch, depending on
''' Database.ArrayInsertsCanBeUsed.
''' </summary>
Public Class SqlInsertion

    ' The module level variables
    ' The name of the table to be written
    Private m_TableName As String
    ' The database being written to
    Private m_Database As GenericWriteableDatabase
    ' The current string with arrays 
    Friend Class KeyedCollectionOfInsertFields
        Inherits KeyedCollection(Of String, SqlInsertField)
        Protected Overrides Function GetKeyForItem( _
          ByVal item As SqlInsertField) As String
            Return item.Name
        End Function
    End Class
    ''' <summary>
    ''' Keyed by field name, so adding a second field with the same name throws. A field's position
    ''' in the collection is its column position in the INSERT.
    ''' </summary>
    Private m_Fields As New KeyedCollectionOfInsertFields

#Region " Declarations "

    ' BatchForGroupOfSubmissions is only used if the database does not allow the
    ' insertion of grouped arrays. Accumulate a number of values of BatchForGroupOfSubmissions and
    ' submits them together as a batch to the database
    Private m_BatchForGroupOfSubmissions As New ThreadLocal(Of List(Of IDbCommand))
    ' Lists the commands to be performed in the Insert operation
    '   The maximum number of individually executable commands
    Private m_MaxGroupRecordCount As Integer = MaxGroupRecordCount_WithoutBlob
    ' The maximum group record count with and without a BLOB
    Private Const MaxGroupRecordCount_WithoutBlob As Integer = 1000
    ''' <summary>
    ''' Once a BLOB field is added, groups hold at most 100 records instead of 1000. Nothing resets
    ''' this afterwards.
    ''' </summary>
    Private Const MaxGroupRecordCount_WithBlob As Integer = 100

    ' Whether this InsertString contains a BLOB
    Private m_ContainsBlob As Boolean

#End Region  ' Declarations

#Region " Properties "

    Public Property Database() As GenericWriteableDatabase
        Get
            Return m_Database
        End Get
        Set(ByVal value As GenericWriteableDatabase)
            If (Me.m_Database Is value) Then
                Exit Property
            End If
            Me.m_Database = value
        End Set
    End Property

    Public Property TableName() As String
        Get
            Return m_TableName
        End Get
        Set(ByVal value As String)
            ' If the table name is unchanged, do nothing
            If value = m_TableName Then
                Exit Property
            End If
            ' Otherwise, if this is not a dimensioning operation, first write any commands
            ' still in the Parallel Write collection
            If Not String.IsNullOrWhiteSpace(Me.m_TableName) Then
                ' The pending group is submitted before the name changes. The INSERT text and the
                ' DataTable read TableName at submission time, so after the change those records
                ' would go to the new table.
                Me.SubmitGroup()
            End If
            Me.m_TableName = value
        End Set
    End Property

    Public ReadOnly Property MaxGroupRecordCount() As Integer
        Get
            Return Me.m_MaxGroupRecordCount
        End Get
    End Property

    ''' <summary>
    ''' The value takes effect only when SubmitCurrentValuesToGroup or a single-record command
    ''' captures it. Records already queued keep their earlier values.
    ''' </summary>
    Public Sub ChangeValue(ByVal IndexOfExistingField As Integer, ByVal NewFieldValue As Object)
        ' Modifies the value of a field in an INSERT operation which has 
        ' already been added.
        Me.m_Fields(IndexOfExistingField).CurrentValue = NewFieldValue
    End Sub
    Public Sub ChangeValue(ByVal FieldName As String, ByVal NewFieldValue As Object)
        ' Modifies the value of a field in an INSERT operation which has 
        ' already been added.
        Me.m_Fields(FieldName).CurrentValue = NewFieldValue
    End Sub

    Friend ReadOnly Property Fields As KeyedCollectionOfInsertFields
        Get
            Return m_Fields
        End Get
    End Property

    ''' <summary>
    ''' Enum and StringBuilder fields take the property's current value; other supported types start
    ''' with no value. Integer, Short and Long all map to ftInteger. Unsupported types throw, or are
    ''' skipped when ThrowExceptionIfNotWritten is False.
    ''' </summary>
    Friend Sub AddField(ByVal PropertyToWrite As PropertyInfo, ByVal Instance As Object, ThrowExceptionIfNotWritten As Boolean, ByVal index() As Object)
        ' Adds a field, selecting the type of the property to be written to the database
        Dim PropType As Type = PropertyToWrite.PropertyType
        If PropType.IsEnum Then
            ' The enum is stored as its member name, not its number.
            Me.AddField(PropertyToWrite.Name, [Enum].GetName(PropType, PropertyToWrite.GetValue(Instance, index)), FutureDataType.ftString)
        ElseIf PropType Is GetType(StringBuilder) Then
            Me.AddField(PropertyToWrite.Name, PropertyToWrite.GetValue(Instance, index).ToString, FutureDataType.ftMemo)
        Else
            Dim FutDataType As FutureDataType
            If PropType Is GetType(Date) Then
                FutDataType = FutureDataType.ftDate
            ElseIf PropType Is GetType(String) Then
                FutDataType = FutureDataType.ftString
            ElseIf PropType Is GetType(Double) Then
                FutDataType = FutureDataType.ftdouble
            ElseIf PropType Is GetType(Boolean) Then
                FutDataType = FutureDataType.ftBoolean
            ElseIf PropType Is GetType(Integer) _
              Or PropType Is GetType(Short) _
              Or PropType Is GetType(Long) Then
                FutDataType = FutureDataType.ftInteger

            ElseIf ThrowExceptionIfNotWritten Then
                Throw New ApplicationException("Unable to write the Property '" & PropertyToWrite.Name _
                & "' since it is not Enum, DateTime, StringBuilder, String, Double, Boolean or Integer.")
            Else
                Exit Sub
            End If
            Me.AddField(PropertyToWrite.Name, Nothing, FutDataType)
        End If
    End Sub
    ''' <summary>
    ''' The SqlInsertField constructor adds the field to m_Fields, so no Add call is needed here. A
    ''' Nothing value leaves CurrentValue unset.
    ''' </summary>
    Public Sub AddField(ByVal FieldName As String _
                               , Optional ByVal FieldValue As Object = Nothing _
                               , Optional ByVal FieldDataType As FutureDataType = FutureDataType.ftString)
        ' Adds a field.  If no value is specified, the field is entered with a Currentvalue of Nothing
        '   (action is commited to database)
        ' Add a field to the 'Fields' ArrayList, set the field name, value and type
        Dim InsertF As New SqlInsertField(FieldName, Me)
        ' Set the value, forcing a conversion from Nothing to either the default value for the type
        '   or to a proper DBNull (if the type is a StringValue or BLOB)
        If Not IsNothing(FieldValue) Then InsertF.CurrentValue = FieldValue
        InsertF.DataType = FieldDataType
        ' If BLOB, recalculate number of records per group.
        If FieldDataType = FutureDataType.ftBinaryLargeObject Then
            m_ContainsBlob = True
            Me.m_MaxGroupRecordCount = MaxGroupRecordCount_WithBlob
        End If
    End Sub
    Public ReadOnly Property FieldCount As Integer
        Get
            Return m_Fields.Count()
        End Get
    End Property

    Friend ReadOnly Property BatchForGroupOfSubmissions As List(Of IDbCommand)
        Get
            If Me.m_BatchForGroupOfSubmissions.Value Is Nothing Then
                Me.m_BatchForGroupOfSubmissions.Value = New List(Of IDbCommand)
            End If
            Return Me.m_BatchForGroupOfSubmissions.Value
        End Get
    End Property


#End Region ' Properties

#Region "Writing to the Database"

    ''' <summary>
    ''' On the array path, SQL Server gets a DataTable with one row per record, and every other
    ''' database gets an Oracle command bound to arrays. The lists are then cleared so the next
    ''' group does not resend these records. A group of zero records is still written.
    ''' </summary>
    Public Sub SubmitGroup()

        If Not Me.Database.ArrayInsertsCanBeUsed Then
            ' SubmitCommands to the Database using the standard method
            Me.Database.SubmitToBackgroundWritingQueueIfPossible(Me.BatchForGroupOfSubmissions, Nothing, Nothing, 0)
        Else
            If Me.Database.DatabaseType = DatabaseType.ftMicrosoftSQLServer Then
                Dim TableToInsertTo As DataTable = Me.GetNewDataTable()
                ' Row i takes entry i of every field's list. The lists share one length because
                ' each captured record appends one value to every field.
                For i = 0 To Me.ArrayRecordCount - 1
                    Dim NewRow As DataRow = TableToInsertTo.NewRow()
                    With NewRow
                        For j = 0 To Me.m_Fields.Count - 1
                            If Me.m_Fields(j).DataType <> FutureDataType.ftAutoNumber Then .Item(Me.m_Fields(j).Name) = Me.m_Fields(j).ListOfFormattedValues(i)
                        Next
                    End With
                    TableToInsertTo.Rows.Add(NewRow)
                Next
                Me.Database.WriteDataTable(TableToInsertTo, True)
            Else
                ' This is valid only when CreateIDbCommand returns an OracleCommand; otherwise the
                ' cast throws InvalidCastException.
                Dim CommandToAddAnArrayOfValuesToTheDatabase As Devart.Data.Oracle.OracleCommand = Me.CreateParameterisedCommandWithArraysOfValues
                Me.Database.WriteOracleArrayCommand(CommandToAddAnArrayOfValuesToTheDatabase, Me.ArrayRecordCount, True)
            End If
            Me.ClearArrays()
        End If
    End Sub
    Friend Function GetNewDataTable() As DataTable
        ' Creates a datatable ready to be written to the database
        Dim ThisTable As New DataTable(Me.TableName)
        ' Adds the columns to the DataTable
        For Each InsertField As SqlInsertField In m_Fields
            With InsertField
                If .DataType <> FutureDataType.ftAutoNumber Then
                    ThisTable.Columns.Add(.Name, .Windows_DataType)
                End If
            End With
        Next
        Return ThisTable
    End Function
    Private Sub ClearArrays()
        ' Deletes the batch so that later submissions do not duplicate the action of earlier submissions
        For Each InsField As SqlInsertField In Me.m_Fields
            InsField.ListOfFormattedValues.Clear()
        Next
    End Sub
    Private ReadOnly Property ArrayRecordCount As Integer
        Get
            ' Field 0 stands for all fields, since their lists always grow together. At least one
            ' field must exist.
            Return m_Fields(0).ListOfFormattedValues.Count
        End Get
    End Property
    ''' <summary>
    ''' The full check runs before adding, so a group never exceeds MaxGroupRecordCount. Example:
    ''' with 1000 records held, the next call submits those 1000 first. Values are formatted when
    ''' captured, so later ChangeValue calls do not alter queued records.
    ''' </summary>
    Public Sub SubmitCurrentValuesToGroup()
        ' Adds the current field values to the group to be submitted to the database.
        ' If the group is already full, it is submitted first.
        ' Note: it is acceptable to write zero records to the database
        '   Zero records may be written, for instance, if no checks were made, eg the ProductionProfile was empty

        If If(Me.Database.ArrayInsertsCanBeUsed, Me.ArrayRecordCount, Me.BatchForGroupOfSubmissions.Count) >= MaxGroupRecordCount Then
            Me.SubmitGroup()
        End If

        If Me.Database.ArrayInsertsCanBeUsed Then
            For Each FieldChecked In Me.m_Fields
                FieldChecked.AddCurrentValueToList()
            Next
        Else
            Me.BatchForGroupOfSubmissions.Add(Me.CreateParameterisedCommandWithSingleRecordValue())
        End If

    End Sub
    ''' <summary>
    ''' Adds to the batch passed in, not to this thread's BatchForGroupOfSubmissions.
    ''' </summary>
    Public Sub SubmitSingleRecord(ByVal UsingBatch As List(Of IDbCommand))
        Dim CurrentIDbCommand As IDbCommand = CreateParameterisedCommandWithSingleRecordValue()
        UsingBatch.Add(CurrentIDbCommand)
    End Sub

    Public Sub SubmitSingleRecordImmediately()

        ' This is used only for tables TBL_PROGRESS and TBL_AUDITTRAIL 
        ' and carries out the submission immediately to the database

        ' Not used for a GenericWriteableDatabase.VerifyWritability or 
        '             ProductionProfile.VerifyWritability routines since the VerifyWritability table does not exist
        Using ThisConnection As IDbConnection = Me.Database.CreateADONETConnection
            ' CreateADONETConnection must return an open connection, since BeginTransaction is
            ' called on it directly. A failure rolls back and rethrows, so the record is either
            ' committed or not written at all.
            Using ThisTransaction As IDbTransaction = ThisConnection.BeginTransaction
                Try
                    ' Use a 'Using statement'. This will automatically dispose of the command when 
                    ' no longer required.
                    Using CurrentIDbCommand As IDbCommand = Me.CreateParameterisedCommandWithSingleRecordValue()
                        CurrentIDbCommand.Connection = ThisConnection
                        CurrentIDbCommand.Transaction = ThisTransaction
                        CurrentIDbCommand.ExecuteNonQuery()
                    End Using
                    ThisTransaction.Commit()
                Catch ex As Exception
                    ThisTransaction.Rollback()
                    Throw
                End Try
            End Using
        End Using

    End Sub

#End Region ' Writing to the Database

#Region " Methods "

    Public Sub New(DatabaseToWriteTo As GenericWriteableDatabase)
        m_Database = DatabaseToWriteTo
    End Sub

    Public ReadOnly Property ContainsBlob() As Boolean
        Get
            Return m_ContainsBlob
        End Get
    End Property

    Public Function CreateParameterisedCommandWithSingleRecordValue() As IDbCommand
        ' Uses the Fields collection to create the parameterised INSERT command
        ' with the current value of each field

        Dim CurrentIDbCommand As IDbCommand = Me.Database.CreateIDbCommand()
        ' Set the combined INSERT string
        CurrentIDbCommand.CommandText = Me.OutputWithParameters
        ' Add a  parameters holding the current values to add
        For i As Integer = 0 To Me.FieldCount - 1
            CurrentIDbCommand.Parameters.Add(m_Fields(i).CreateCommandParameterWithSingleRecordValue())
        Next
        Return CurrentIDbCommand
    End Function
    Public Function CreateParameterisedCommandWithArraysOfValues() As OracleCommand
        ' Uses the Fields collection to create the parameterised INSERT command
        ' with an array of values for each field

        Dim CommandToAddAnArrayOfValuesToTheDatabase As OracleCommand = CType(Me.Database.CreateIDbCommand(), OracleCommand)
        ' Set the combined INSERT string
        CommandToAddAnArrayOfValuesToTheDatabase.CommandText = Me.OutputWithParameters
        ' Add a  parameters holding the current values to add
        For i As Integer = 0 To Me.FieldCount - 1
            ' Each parameter's Value is an array holding one entry per record in the group.
            CommandToAddAnArrayOfValuesToTheDatabase.Parameters.Add(m_Fields(i).CreateCommandParameterWithArrayOfValues())
        Next
        Return CommandToAddAnArrayOfValuesToTheDatabase
    End Function
    ''' <summary>
    ''' Example: fields A and B on table T give INSERT INTO T (A, B) VALUES (pA, pB), where pA and
    ''' pB are the names from ParameterName. Table and field names go into the text as given; only
    ''' the values go through parameters.
    ''' </summary>
    Public ReadOnly Property OutputWithParameters() As String
        Get

            ' SQL INSERT string with the Table Name, the Field Names and the parameter
            ' names for the values.
            ' The Field Names and the parameter names are taken from the Fields collection

            ' Initialise the output strings
            Dim FieldNameStrings As New StringBuilder(MaxGroupRecordCount_WithoutBlob)
            Dim ValueStrings As New StringBuilder(MaxGroupRecordCount_WithoutBlob)

            ' Set the two Strings given the current fields
            If Me.FieldCount < 1 Then
                ' Err.Raise throws, so with no fields no text is built.
                Err.Raise(7001, " SQL_INSERT_String", "There are no columns with entry values.")
            End If
            ' Otherwise add the Insert Command and the first field
            FieldNameStrings.Append("INSERT INTO " _
                                    & Me.TableName _
                                    & " (" & Me.m_Fields(0).Name)
            ValueStrings.Append("VALUES (" _
                                    & Me.m_Fields(0).ParameterName())

            For i As Integer = 1 To Me.FieldCount - 1
                With Me.m_Fields(i)
                    FieldNameStrings.Append(", " & .Name)
                    ValueStrings.Append(", " & .ParameterName())
                End With
            Next

            FieldNameStrings.Append(") ")
            ValueStrings.Append(")")
            FieldNameStrings.Append(ValueStrings)
            Return FieldNameStrings.ToString

        End Get
    End Property

#End Region ' Methods

#Region " SQL_Field "

    ' SqlInsertField consists of the Name - Value - dataType for each field.
    ' All relevant information is taken from the SqlInsertion class (parent class)
    Friend Class SqlInsertField
        Private m_ParentInsertion As SqlInsertion
        Friend CurrentValue As Object
        ''' <summary>
        ''' This is a per-thread list, as for the batch. Values captured on one thread are not seen
        ''' by SubmitGroup running on another.
        ''' </summary>
        Private m_ListOfFormattedValues As New ThreadLocal(Of List(Of Object))
        Friend DataType As FutureDataType
        Friend ReadOnly Property ListOfFormattedValues As List(Of Object)
            Get
                If Me.m_ListOfFormattedValues.Value Is Nothing Then
                    Me.m_ListOfFormattedValues.Value = New List(Of Object)
                End If
                Return Me.m_ListOfFormattedValues.Value
            End Get
        End Property
        Private m_Index As Integer
        Private m_Name As String

        Public Sub New(ByVal FieldName As String, ByVal Parent_Insertion As SqlInsertion)
            m_Name = FieldName
            m_ParentInsertion = Parent_Insertion
            m_ParentInsertion.m_Fields.Add(Me)
            ' The index is fixed at creation and equals the field's position in m_Fields.
            m_Index = m_ParentInsertion.m_Fields.Count - 1
        End Sub

        Friend Sub AddCurrentValueToList()
            ' The type conversion takes the value provided to the field and ensures that
            '   it is correct for the database field, its default value if not given.
            Me.ListOfFormattedValues.Add(GenericDatabase.ValueFormattedForCommand(Me.CurrentValue, Me.DataType))
        End Sub

        Friend ReadOnly Property ParentInsertion() As SqlInsertion
            Get
                Return Me.m_ParentInsertion
            End Get
        End Property
        Friend ReadOnly Property Index() As Integer
            Get
                Return m_Index
            End Get
        End Property
        Friend ReadOnly Property Name() As String
            Get
                Return m_Name
            End Get
        End Property
        Public Function ParameterName() As String
            ' The index suffix keeps names unique after truncation. Example: two names sharing
            ' their first 25 characters, at positions 3 and 4, end in _3 and _4. Names shorter
            ' than 25 characters are kept whole.
            Dim ShortName As String = Left(Me.Name, 25) & "_" & Me.Index.ToString
            Return Me.ParentInsertion.Database.FormattedParameterName(ShortName)
        End Function
        Public Function CreateCommandParameterWithSingleRecordValue() As IDataParameter
            Dim CommandParameter As IDbDataParameter = Me.ParentInsertion.Database.CreateIDbDataParameter(Me.DataType)
            ' Formatted from CurrentValue at the moment the command is built.
            CommandParameter.Value = GenericDatabase.ValueFormattedForCommand(Me.CurrentValue, Me.DataType)
            CommandParameter.ParameterName = Me.ParameterName
            Return CommandParameter
        End Function
        Public Function CreateCommandParameterWithArrayOfValues() As IDataParameter
            Dim CommandParameter As IDbDataParameter = Me.ParentInsertion.Database.CreateIDbDataParameter(Me.DataType)
            ' ToArray takes a snapshot, so clearing the list later does not empty this parameter's
            ' array.
            CommandParameter.Value = Me.ListOfFormattedValues.ToArray()
            CommandParameter.ParameterName = Me.ParameterName
            Return CommandParameter
        End Function
        Friend ReadOnly Property Windows_DataType As Type
            Get
                Return ConversionUtilities.GetWindows_DataType(Me.DataType)
            End Get
        End Property
    End Class

#End Region ' SQL_Field

End Class
