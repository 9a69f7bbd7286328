' Holds linear expressions for fluid rates and gas compositions, and supplies the reflection-based
' persistence shared by model entities and their per-scenario copies. RateExpressionsSet keeps one
' expression per fluid index from 0 to 20 and builds index 10 on demand from Oil and Water.
' CompositionExpressionsSet keeps one expression per gas component plus gas and oil mass, and both
' sets accumulate scaled copies of another set through AddToMe. Entity maps each readable and
' writable property to a database column, writes through an SqlInsertion and reads back by
' matching column names to property names. EntityInScenario ties an entity to one Scenario and to
' the EntityInModel it registers with, and takes its name, table and name column from that model
' entity.
Imports MathNet.Numerics.LinearAlgebra.Double

''' <summary>
''' One LinearExpression per fluid index, except that index 10 is never stored and is built from the
''' Oil and Water entries each time it is read.
''' </summary>
Friend Class RateExpressionsSet
    Inherits FluidSet(Of LinearExpression)
    Sub New()
        Dim loopIndex As Integer
        ' Indices 0 to 20 with 10 skipped give 20 stored expressions, each named by FluidName for
        ' its index.
        For loopIndex = 0 To 20
            If loopIndex <> 10 Then
                MyBase.Item(loopIndex) = New LinearExpression(FluidName(loopIndex))
            End If
        Next
    End Sub
    Default Friend Overrides Property Item(Index As Integer) As LinearExpression
        Get
            ' Each read of index 10 returns a new expression equal to 1×Oil + 1×Water, so changes
            ' made to the returned object are not kept in the set.
            If Index = 10 Then
                Dim result As LinearExpression
                result = New LinearExpression("Oil+Water", 1, MyBase.Oil)
                result.AddLinearExpression(1, MyBase.Water)
                ' Assigning to the property name inside Get sets the value the getter returns.
                Item = result
            Else
                Return MyBase.Item(Index)
            End If
        End Get
        Set
            ' Writes to index 10 are ignored, because that entry only exists as the sum of Oil and
            ' Water.
            If Index <> 10 Then MyBase.Item(Index) = Value
        End Set
    End Property
    ''' <summary>
    ''' Empties every stored expression but keeps the objects, so references held elsewhere stay
    ''' valid; null entries are passed over.
    ''' </summary>
    Friend Sub Clear()
        Dim loopIndex As Integer
        For loopIndex = 0 To 20
            If loopIndex <> 10 Then
                If Item(loopIndex) IsNot Nothing Then
                    Item(loopIndex).Clear()
                End If
            End If
        Next
    End Sub
    ''' <summary>
    ''' Deletes and drops each stored expression before the base set runs its own Delete; index 10
    ''' is skipped since nothing is stored there.
    ''' </summary>
    Overrides Sub Delete()
        Dim loopIndex As Integer
        For loopIndex = 0 To 20
            If loopIndex <> 10 Then
                If Item(loopIndex) IsNot Nothing Then
                    Item(loopIndex).Delete()
                    Item(loopIndex) = Nothing
                End If
            End If
        Next
        MyBase.Delete()
    End Sub
    ''' <summary>
    ''' Adds Coefficient times each of AnotherSet's expressions into this set's matching one, in
    ''' place; a missing AnotherSet leaves this set unchanged.
    ''' </summary>
    Friend Sub AddToMe(Coefficient As Double, AnotherSet As RateExpressionsSet)
        If AnotherSet Is Nothing Then Return
        Dim loopIndex As Integer
        For loopIndex = 0 To 20
            If loopIndex <> 10 Then
                ' Index 10 needs no update here, since its value follows from Oil and Water, which
                ' this loop already changes.
                Item(loopIndex).AddLinearExpression(Coefficient, AnotherSet(loopIndex))
            End If
        Next
    End Sub
    ''' <summary>
    ''' Same accumulation as above, but each fluid gets its own scale: if Coefficient holds 2 at
    ''' index 3, then 2×AnotherSet(3) is added to Item(3).
    ''' </summary>
    Friend Sub AddToMe(Coefficient As DoubleFluidSet, AnotherSet As RateExpressionsSet)
        If AnotherSet Is Nothing Then Return
        Dim loopIndex As Integer
        Dim Coefficient2 As Double
        For loopIndex = 0 To 20
            If loopIndex <> 10 Then
                Coefficient2 = Coefficient.Item(loopIndex)
                Item(loopIndex).AddLinearExpression(Coefficient2, AnotherSet(loopIndex))
            End If
        Next
    End Sub
End Class
''' <summary>
''' One LinearExpression for each gas component, with two mass expressions kept beside them.
''' </summary>
Friend Class CompositionExpressionsSet

    Friend C1 As LinearExpression
    Friend C2 As LinearExpression
    Friend C3 As LinearExpression
    Friend C4 As LinearExpression
    Friend C5 As LinearExpression
    Friend C6 As LinearExpression
    Friend C7 As LinearExpression
    Friend CO2 As LinearExpression
    Friend N2 As LinearExpression
    Friend H2S As LinearExpression
    Friend Other As LinearExpression

    Friend GasMass As LinearExpression
    Friend OilMass As LinearExpression
    ''' <summary>
    ''' Builds a new expression each time as the unweighted sum of the eleven component expressions,
    ''' C1 to C7, CO2, N2, H2S and Other; GasMass and OilMass are not included.
    ''' </summary>
    Friend ReadOnly Property SumOfGasComponents As LinearExpression
        Get
            Dim result As LinearExpression
            result = New LinearExpression("Sum of gas components")
            result.AddLinearExpression(1, C1)
            result.AddLinearExpression(1, C2)
            result.AddLinearExpression(1, C3)
            result.AddLinearExpression(1, C4)
            result.AddLinearExpression(1, C5)
            result.AddLinearExpression(1, C6)
            result.AddLinearExpression(1, C7)
            result.AddLinearExpression(1, CO2)
            result.AddLinearExpression(1, N2)
            result.AddLinearExpression(1, H2S)
            result.AddLinearExpression(1, Other)
            SumOfGasComponents = result
        End Get
    End Property

    Sub New()
        C1 = New LinearExpression("C1")
        C2 = New LinearExpression("C2")
        C3 = New LinearExpression("C3")
        C4 = New LinearExpression("C4")
        C5 = New LinearExpression("C5")
        C6 = New LinearExpression("C6")
        C7 = New LinearExpression("C7")
        CO2 = New LinearExpression("CO2")
        N2 = New LinearExpression("N2")
        H2S = New LinearExpression("H2S")
        Other = New LinearExpression("Other")

        GasMass = New LinearExpression("GasMass")
        OilMass = New LinearExpression("OilMass")
    End Sub
    ''' <summary>
    ''' Builds every field as CoefficientOfOrigin times the matching field of Origin; a coefficient
    ''' of 0.5 gives a set that is half of Origin, component by component.
    ''' </summary>
    Sub New(ByVal CoefficientOfOrigin As Double, ByVal Origin As CompositionExpressionsSet)
        C1 = New LinearExpression("C1", CoefficientOfOrigin, Origin.C1)
        C2 = New LinearExpression("C2", CoefficientOfOrigin, Origin.C2)
        C3 = New LinearExpression("C3", CoefficientOfOrigin, Origin.C3)
        C4 = New LinearExpression("C4", CoefficientOfOrigin, Origin.C4)
        C5 = New LinearExpression("C5", CoefficientOfOrigin, Origin.C5)
        C6 = New LinearExpression("C6", CoefficientOfOrigin, Origin.C6)
        C7 = New LinearExpression("C7", CoefficientOfOrigin, Origin.C7)
        CO2 = New LinearExpression("CO2", CoefficientOfOrigin, Origin.CO2)
        N2 = New LinearExpression("N2", CoefficientOfOrigin, Origin.N2)
        H2S = New LinearExpression("H2S", CoefficientOfOrigin, Origin.H2S)
        Other = New LinearExpression("Other", CoefficientOfOrigin, Origin.Other)

        GasMass = New LinearExpression("GasMass", CoefficientOfOrigin, Origin.GasMass)
        OilMass = New LinearExpression("OilMass", CoefficientOfOrigin, Origin.OilMass)
    End Sub

    ''' <summary>
    ''' Integer access reaches only C1 to C7; CO2, N2, H2S, Other and the mass fields can be used
    ''' only by name, and an index such as 0 or 8 throws.
    ''' </summary>
    Default Friend Property C(Index As Integer) As LinearExpression
        Get
            Select Case Index
                Case 1
                    C = C1
                Case 2
                    C = C2
                Case 3
                    C = C3
                Case 4
                    C = C4
                Case 5
                    C = C5
                Case 6
                    C = C6
                Case 7
                    C = C7
                Case Else
                    Throw New FUTUREException("Index for gas composition 'C' should be an integer between 1 (methane) and 7. Please contact Evvezo - tel +44 20 7946 0123 or email support@mail.example. ")
            End Select
        End Get
        Set
            Select Case Index
                Case 1
                    C1 = Value
                Case 2
                    C2 = Value
                Case 3
                    C3 = Value
                Case 4
                    C4 = Value
                Case 5
                    C5 = Value
                Case 6
                    C6 = Value
                Case 7
                    C7 = Value
                Case Else
                    Throw New FUTUREException("Index for gas composition 'C' should be an integer between 1 (methane) and 7. Please contact Evvezo - tel +44 20 7946 0123 or email support@mail.example. ")
            End Select
        End Set
    End Property

    ''' <summary>
    ''' Deletes each expression and then clears the field, so Clear and AddToMe, which call methods
    ''' on the fields directly, can't be used on the set afterwards.
    ''' </summary>
    Friend Sub Delete()
        C1.Delete()
        C2.Delete()
        C3.Delete()
        C4.Delete()
        C5.Delete()
        C6.Delete()
        C7.Delete()
        CO2.Delete()
        N2.Delete()
        H2S.Delete()
        Other.Delete()
        GasMass.Delete()
        OilMass.Delete()
        C1 = Nothing
        C2 = Nothing
        C3 = Nothing
        C4 = Nothing
        C5 = Nothing
        C6 = Nothing
        C7 = Nothing
        CO2 = Nothing
        N2 = Nothing
        H2S = Nothing
        Other = Nothing
        GasMass = Nothing
        OilMass = Nothing
    End Sub
    ''' <summary>
    ''' Resets the contents of each expression in place without replacing the objects.
    ''' </summary>
    Friend Sub Clear()
        C1.Clear()
        C2.Clear()
        C3.Clear()
        C4.Clear()
        C5.Clear()
        C6.Clear()
        C7.Clear()
        CO2.Clear()
        N2.Clear()
        H2S.Clear()
        Other.Clear()
        GasMass.Clear()
        OilMass.Clear()
    End Sub
    ''' <summary>
    ''' Adds Coefficient times each expression of AnotherSet into the matching field here; a missing
    ''' AnotherSet leaves the set unchanged.
    ''' </summary>
    Friend Sub AddToMe(Coefficient As Double, AnotherSet As CompositionExpressionsSet)
        If AnotherSet Is Nothing Then Return

        C1.AddLinearExpression(Coefficient, AnotherSet.C1)
        C2.AddLinearExpression(Coefficient, AnotherSet.C2)
        C3.AddLinearExpression(Coefficient, AnotherSet.C3)
        C4.AddLinearExpression(Coefficient, AnotherSet.C4)
        C5.AddLinearExpression(Coefficient, AnotherSet.C5)
        C6.AddLinearExpression(Coefficient, AnotherSet.C6)
        C7.AddLinearExpression(Coefficient, AnotherSet.C7)
        CO2.AddLinearExpression(Coefficient, AnotherSet.CO2)
        N2.AddLinearExpression(Coefficient, AnotherSet.N2)
        H2S.AddLinearExpression(Coefficient, AnotherSet.H2S)
        Other.AddLinearExpression(Coefficient, AnotherSet.Other)

        GasMass.AddLinearExpression(Coefficient, AnotherSet.GasMass)
        OilMass.AddLinearExpression(Coefficient, AnotherSet.OilMass)
    End Sub
    ''' <summary>
    ''' Gas-related fields, meaning every component and GasMass, are scaled by the TotalGas
    ''' coefficient, and OilMass is scaled by the Oil coefficient.
    ''' </summary>
    Friend Sub AddToMe(Coefficient As DoubleFluidSet, AnotherSet As CompositionExpressionsSet)
        If AnotherSet Is Nothing Then Return
        Dim CoefficientG As Double
        CoefficientG = Coefficient.TotalGas

        C1.AddLinearExpression(CoefficientG, AnotherSet.C1)
        C2.AddLinearExpression(CoefficientG, AnotherSet.C2)
        C3.AddLinearExpression(CoefficientG, AnotherSet.C3)
        C4.AddLinearExpression(CoefficientG, AnotherSet.C4)
        C5.AddLinearExpression(CoefficientG, AnotherSet.C5)
        C6.AddLinearExpression(CoefficientG, AnotherSet.C6)
        C7.AddLinearExpression(CoefficientG, AnotherSet.C7)
        CO2.AddLinearExpression(CoefficientG, AnotherSet.CO2)
        N2.AddLinearExpression(CoefficientG, AnotherSet.N2)
        H2S.AddLinearExpression(CoefficientG, AnotherSet.H2S)
        Other.AddLinearExpression(CoefficientG, AnotherSet.Other)

        GasMass.AddLinearExpression(CoefficientG, AnotherSet.GasMass)
        OilMass.AddLinearExpression(Coefficient.Oil, AnotherSet.OilMass)
    End Sub

End Class


''' <summary>
''' Base for objects that persist to the database by reflection: the read and write properties of
''' the concrete class decide the columns, what is copied and what is written and read back.
''' </summary>
Public MustInherit Class Entity

    Protected m_IsDeleted As Boolean = False
    Protected m_IsExampleInstance As Boolean ' this will be set to true in the New subs not inherited in EntityInScenario.
    Protected m_IsReadingFromDatabaseQuery As Boolean
    ''' <summary>
    ''' When a derived class sets this to True, UpdateDatabaseSchema builds its table from the
    ''' class's properties; left False, the method does nothing.
    ''' </summary>
    Protected m_UsesAutomaticSchema As Boolean = False
    ''' <summary>
    ''' When a derived class sets this to True, CopySettingsTo copies property values by reflection;
    ''' left False, the base method copies nothing.
    ''' </summary>
    Protected UsesAutomaticCopyTo As Boolean = False

    Public MustOverride ReadOnly Property ParentModel As Model
    Friend MustOverride Sub ReadPropertiesFromRecordSet(RS As FutureRecordSet)
    Public MustOverride Property Name As String

    Public Sub New()
        m_IsExampleInstance = True
    End Sub
    ''' <summary>
    ''' Makes an entity display as its Name, for example in lists.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Name
    End Function
    Public Overridable Sub UpdateDatabaseSchema(ForDatabase As FUTUREDatabase)
        ' The Run and Name columns are added first with index requirements, so lookups by run, and
        ' by run and name, have index support.
        If UsesAutomaticSchema Then
            Dim SchemaForMe As FUTUREDatabase.DatabaseTableSpecification
            SchemaForMe = New FUTUREDatabase.DatabaseTableSpecification(ForDatabase, DatabaseTableName(), True)

            Dim RunNameSpec As FUTUREDatabase.ColumnSpecification
            RunNameSpec = New FUTUREDatabase.ColumnSpecification(SchemaForMe, FutureDataType.ftString, "Run")
            RunNameSpec.IndexRequirements = DatabaseTableIndexing.ftClusteredIndexOrPartOfIndexOrientedTable
            Dim NameSpec As FUTUREDatabase.ColumnSpecification
            NameSpec = New FUTUREDatabase.ColumnSpecification(SchemaForMe, FutureDataType.ftString, "Name")
            NameSpec.IndexRequirements = DatabaseTableIndexing.ftSimpleOrPartOfIndexOrientedTable
            Dim PropertyInformation As System.Reflection.PropertyInfo
            ' Only properties that can be both read and written get a column, and Name is skipped
            ' here because it was added above.
            For Each PropertyInformation In Me.GetType.GetProperties()
                If PropertyInformation.CanRead And PropertyInformation.CanWrite Then
                    If PropertyInformation.Name <> "Name" Then
                        ' Enums are stored as text, so a value is held by its member name rather
                        ' than its number.
                        If PropertyInformation.PropertyType.IsEnum Then
                            Dim N As FUTUREDatabase.ColumnSpecification
                            N = New FUTUREDatabase.ColumnSpecification(SchemaForMe, FutureDataType.ftString, PropertyInformation.Name)
                        ElseIf PropertyInformation.PropertyType Is GetType(Date) Then ' DateTime
                            Dim N As FUTUREDatabase.ColumnSpecification
                            N = New FUTUREDatabase.ColumnSpecification(SchemaForMe, FutureDataType.ftDate, PropertyInformation.Name)
                        ElseIf PropertyInformation.PropertyType Is GetType(System.Text.StringBuilder) Then ' System.Text.StringBuilder
                            Dim N As FUTUREDatabase.ColumnSpecification
                            N = New FUTUREDatabase.ColumnSpecification(SchemaForMe, FutureDataType.ftMemo, PropertyInformation.Name)
                        ElseIf PropertyInformation.PropertyType Is GetType(String) Then ' System.String
                            Dim N As FUTUREDatabase.ColumnSpecification
                            N = New FUTUREDatabase.ColumnSpecification(SchemaForMe, FutureDataType.ftString, PropertyInformation.Name)
                        ElseIf PropertyInformation.PropertyType Is GetType(Double) Then ' System.double
                            Dim N As FUTUREDatabase.ColumnSpecification
                            N = New FUTUREDatabase.ColumnSpecification(SchemaForMe, FutureDataType.ftdouble, PropertyInformation.Name)
                        ElseIf PropertyInformation.PropertyType Is GetType(Boolean) Then ' Boolean
                            Dim N As FUTUREDatabase.ColumnSpecification
                            N = New FUTUREDatabase.ColumnSpecification(SchemaForMe, FutureDataType.ftBoolean, PropertyInformation.Name)
                        ElseIf PropertyInformation.PropertyType Is GetType(System.Int64) Or PropertyInformation.PropertyType Is GetType(System.Int32) Or PropertyInformation.PropertyType Is GetType(System.Int16) Then
                            Dim N As FUTUREDatabase.ColumnSpecification
                            N = New FUTUREDatabase.ColumnSpecification(SchemaForMe, FutureDataType.ftInteger, PropertyInformation.Name)
                        End If
                    End If
                End If
            Next
            ' The table is changed only after every column has been specified.
            SchemaForMe.UpdateDatabase()
        End If
    End Sub
    ''' <summary>
    ''' Copies settings from this entity onto AnotherEntity by reflection; Name and Id are never
    ''' copied, so the target keeps its identity.
    ''' </summary>
    Public Overridable Sub CopySettingsTo(AnotherEntity As Entity)
        If UsesAutomaticCopyTo Then
            Dim PropertyInformation As System.Reflection.PropertyInfo
            For Each PropertyInformation In Me.GetType.GetProperties()
                If PropertyInformation.CanWrite And PropertyInformation.CanRead Then
                    If PropertyInformation.Name <> "Name" And PropertyInformation.Name <> "Id" Then
                        Select Case PropertyInformation.PropertyType
                            Case Is = GetType(System.Text.StringBuilder) ' System.Text.StringBuilder
                                ' A new StringBuilder is made from the text, so the two entities
                                ' do not share the same builder and later edits to one don't show
                                ' in the other.
                                PropertyInformation.SetValue(AnotherEntity, New System.Text.StringBuilder(PropertyInformation.GetValue(Me, Nothing).ToString), Nothing)
                            ' Strings, dates, numbers and booleans are copied as the values read
                            ' from this entity.
                            Case Is = GetType(String), Is = GetType(Date), Is = GetType(Double), Is = GetType(Boolean), Is = GetType(Int64), Is = GetType(Int32), Is = GetType(Int16)
                                PropertyInformation.SetValue(AnotherEntity, PropertyInformation.GetValue(Me, Nothing), Nothing)
                            Case Else
                                ' Enum values are copied as they are; properties of any other type
                                ' are not copied.
                                If PropertyInformation.PropertyType.IsEnum Then PropertyInformation.SetValue(AnotherEntity, PropertyInformation.GetValue(Me, Nothing), Nothing)
                        End Select

                    End If
                End If
            Next
        End If
    End Sub
    Public ReadOnly Property IsDeleted As Boolean
        Get
            Return m_IsDeleted
        End Get
    End Property

    Friend ReadOnly Property IsExampleInstance As Boolean
        Get
            Return m_IsExampleInstance
        End Get
    End Property
    Friend ReadOnly Property UsesAutomaticSchema As Boolean
        Get
            UsesAutomaticSchema = m_UsesAutomaticSchema
        End Get
    End Property
    ''' <summary>
    ''' Writes some or all of the information about an Entity to the output database.
    ''' </summary>
    ''' <param name="Database">The database to store into.</param>
    ''' <param name="RunID">The ID of the run to which the entity belongs</param>
    Friend Overridable Sub WritePropertiesToDatabase(Database As FUTUREDatabase, RunID As String)
        ' Gets the SqlInsertion that the database returns for this entity, fills it from the
        ' properties, sets the Run value to RunID and then adds the row to its group.
        Dim RS As SqlInsertion
        RS = Database(Me)
        WritePropertiesToSqlInsertion(RS)
        RS.ChangeValue("Run", RunID)
        RS.SubmitCurrentValuesToGroup()
        RS = Nothing
    End Sub
    ''' <summary>
    ''' Writes only properties whose name is already a field of the insertion, so properties with no
    ''' matching column are skipped rather than raising an error.
    ''' </summary>
    Protected Overridable Sub WritePropertiesToSqlInsertion(SharedSqlInsertion As SqlInsertion)
        Dim PropertyInformation As System.Reflection.PropertyInfo
        For Each PropertyInformation In Me.GetType.GetProperties()
            ' Minimise the amount of data to be written to the database 
            If PropertyInformation.CanRead And PropertyInformation.CanWrite Then
                If Not SharedSqlInsertion.Fields.Contains(PropertyInformation.Name) Then Continue For
                Select Case PropertyInformation.PropertyType.FullName
                    Case Else
                        If PropertyInformation.PropertyType.IsEnum Then
                            Dim EnumAsString As String
                            ' Enums are written by member name, which matches the text column
                            ' UpdateDatabaseSchema creates for them and the Enum.Parse used when
                            ' reading back.
                            EnumAsString = System.Enum.GetName(PropertyInformation.PropertyType, PropertyInformation.GetValue(Me))
                            SharedSqlInsertion.ChangeValue(PropertyInformation.Name, EnumAsString)
                        ElseIf PropertyInformation.PropertyType Is GetType(System.Text.StringBuilder) Then
                            ' StringBuilder values are written as their text.
                            SharedSqlInsertion.ChangeValue(PropertyInformation.Name, PropertyInformation.GetValue(Me).ToString)
                        Else
                            SharedSqlInsertion.ChangeValue(PropertyInformation.Name, PropertyInformation.GetValue(Me))
                        End If
                End Select
            End If

        Next
    End Sub

    ''' <summary>
    ''' Builds an insertion for this class's table with a Run text field first and then one field
    ''' for each readable and writable property, Name included.
    ''' </summary>
    Friend Overridable Function GetSqlInsertion(Database As FUTUREDatabase) As SqlInsertion
        Dim Result As Sqlinsertion
        Result = New SqlInsertion(Database)
        With Result
            .TableName = DatabaseTableName()
            .AddField("Run", Nothing, FutureDataType.ftString)
            For Each PropertyInformation In Me.GetType.GetProperties()
                If PropertyInformation.CanRead And PropertyInformation.CanWrite Then
                    .AddField(PropertyInformation, Me, False, Nothing)
                End If
            Next
        End With

        GetSqlInsertion = Result
    End Function

    ''' <summary>
    ''' Returns False instead of raising when the read fails; properties set before the failure keep
    ''' their new values.
    ''' </summary>
    Public Function ReadPropertiesFromRecordSet_ExceptionsHandled(RS As FutureRecordSet, RunID As String, DatabaseToRead As FUTUREDatabase) As Boolean
        Try
            ReadPropertiesFromRecordSet(RS, RunID, DatabaseToRead)
            ReadPropertiesFromRecordSet_ExceptionsHandled = True
        Catch ex As Exception
            ReadPropertiesFromRecordSet_ExceptionsHandled = False
        End Try
    End Function
    Friend Overridable Sub ReadPropertiesFromRecordSet(RS As FutureRecordSet, RunID As String, DatabaseToRead As FUTUREDatabase)
        ' The flag is cleared at the end even when an exception occurs partway through, which
        ' leaves the properties read so far already set.
        m_IsReadingFromDatabaseQuery = True
        Try
        Dim PropertyInformationArray As System.Reflection.PropertyInfo()

        PropertyInformationArray = Me.GetType.GetProperties()
        'Here we write this loop differently because now we will not attempt to read a property which is present in the table but not found in our class definition
        Dim ColumnFromDatabase As DataColumn
        ' Iterates the table's columns rather than the properties, so a column with no matching
        ' property is ignored; names are compared without regard to case.
        For Each ColumnFromDatabase In RS.InternalDataTable.Columns
            For Each PropertyInformation In PropertyInformationArray
                If PropertyInformation.Name.ToUpper = ColumnFromDatabase.ColumnName.ToUpper Then
                    Dim FieldValue As Object
                    ' Values are taken from the record set's current row only.
                    FieldValue = RS.InternalDataTable.Rows(RS.CurrentRowIndex)(ColumnFromDatabase)
                    ' A null value or a read-only property leaves the property at its current
                    ' value.
                    If IsDBNull(FieldValue) Then Exit For
                    If PropertyInformation.CanWrite = False Then Exit For
                    Select Case PropertyInformation.PropertyType
                        Case Else
                            If PropertyInformation.PropertyType.IsEnum Then
                                ' Enums are parsed from the stored member name, so a name that is
                                ' not a member of the enum throws here.
                                PropertyInformation.SetValue(Me, System.Enum.Parse(PropertyInformation.PropertyType, FieldValue.ToString), Nothing)

                            ElseIf PropertyInformation.PropertyType Is GetType(System.DateTime) Then
                                ' Dates and doubles go through the Utilities null-removal helpers,
                                ' with a fixed default date and 0 as the fallbacks.
                                PropertyInformation.SetValue(Me, Utilities.RemoveDBNullsFromDate(FieldValue, #1/1/1900#), Nothing)
                            ElseIf PropertyInformation.PropertyType Is GetType(System.Text.StringBuilder) Then
                                PropertyInformation.SetValue(Me, New System.Text.StringBuilder(FieldValue.ToString), Nothing)
                            ElseIf PropertyInformation.PropertyType Is GetType(System.String) Then
                                PropertyInformation.SetValue(Me, FieldValue.ToString, Nothing)
                            ElseIf PropertyInformation.PropertyType Is GetType(System.Double) Then
                                PropertyInformation.SetValue(Me, Utilities.RemoveDBNulls(FieldValue, 0), Nothing)
                            ElseIf PropertyInformation.PropertyType Is GetType(Boolean) Then
                                PropertyInformation.SetValue(Me, Utilities.RemoveDBNullsFromBoolean(FieldValue, False), Nothing)
                            ElseIf PropertyInformation.PropertyType Is GetType(System.Int32) Or
                                   PropertyInformation.PropertyType Is GetType(System.Int16) Or
                                   PropertyInformation.PropertyType Is GetType(System.Int64) Then
                                ' The value is converted to Integer first and then to the exact
                                ' property type, so one path serves Int16, Int32 and Int64
                                ' properties.
                                PropertyInformation.SetValue(Me, System.Convert.ChangeType(CInt(FieldValue), PropertyInformation.PropertyType), Nothing)
                            End If

                    End Select
                    ' Once a column has matched a property, no further properties are checked for
                    ' that column.
                    Exit For
                End If
            Next
        Next
        Finally
            ' Also reset when reading fails, so IsReadingFromDatabaseQuery is True only while a
            ' read is in progress.
            m_IsReadingFromDatabaseQuery = False
        End Try
    End Sub
    Friend ReadOnly Property IsReadingFromDatabaseQuery As Boolean
        Get
            Return m_IsReadingFromDatabaseQuery
        End Get
    End Property
    ''' <summary>
    ''' Throws unless both entities return the very same Model object as ParentModel.
    ''' </summary>
    Protected Sub CheckEntityParentRun(EntityToCheck As Entity)
        If ParentModel IsNot EntityToCheck.ParentModel Then Throw New System.ApplicationException("Parent Run mismatch. Contact Evvezo.")
    End Sub
    ''' <summary>
    ''' Returns a recordset containing properties of all entities of a given class in a given run. 
    ''' </summary>
    ''' <param name="ForRun">Database run containing the entities to restore.</param>
    ''' <param name="EntityType">Type of Entities for which the property recordset is required</param>
    ''' <returns>A recordset containing entity properties ordered by run</returns>
    Friend Shared Function GetRecordSetOfAllEntitiesOfGivenTypeForRun(ForRun As DatabaseRun, EntityType As System.Type) As FutureRecordSet
        ' Being Shared, this has no instance of its own to ask for a table name, so it asks an
        ' example instance of EntityType for one.
        If ForRun Is Nothing Then Throw New System.ApplicationException("Unable to get entity properties")
        Dim ExampleInstance As FUTURES.Core.Entity
        ExampleInstance = FUTUREApplication.Instance.GetExampleInstance(EntityType)
        Dim SQL As String
        ' Doubling single quotes keeps the run ID inside its SQL string literal; a run ID written
        ' a'b appears in the query as 'a''b'.
        SQL = "SELECT * FROM " & ExampleInstance.DatabaseTableName() & " WHERE Run = " & "'" & Replace(ForRun.ID, "'", "''") & "' "
        GetRecordSetOfAllEntitiesOfGivenTypeForRun = ForRun.Database.OpenReadOnlyRecordSet(SQL)
    End Function

    ''' <summary>
    ''' Reads properties other than Name from a FUTUREdatabase into an entity. 
    ''' </summary>
    ''' <param name="DBrun">Database run containing the entity record.</param>
    Friend Overridable Function RestorePropertiesFromDatabaseRun(DBrun As DatabaseRun) As Boolean
        ' A missing run, or one without read permission, throws instead of returning False.
        If DBrun Is Nothing OrElse Not DBrun.ReadPermission Then Throw New System.ApplicationException("Unable to restore properties for " & Name)
        Dim RS As FutureRecordSet, SQL As String
        ' Both run ID and Name are quoted with doubled single quotes; the name column comes from
        ' DatabaseFieldHoldingName, so derived classes can store names under another column.
        SQL = "SELECT * FROM " & DatabaseTableName() & " WHERE Run = " & "'" & Replace(DBrun.ID, "'", "''") & "' AND " & DatabaseFieldHoldingName() & " = " & "'" & Replace(Name, "'", "''") & "'"
        RS = DBrun.Database.OpenReadOnlyRecordSet(SQL)
        Try
        ' Returns True after reading the current row when the query finds a row, and False when it
        ' finds none; the record set is closed either way.
        If RS.EOF = False Then
            ReadPropertiesFromRecordSet(RS, DBrun.ID, DBrun.Database)
            RestorePropertiesFromDatabaseRun = True
        Else
            RestorePropertiesFromDatabaseRun = False
        End If
        Finally
            RS.Close()
            RS = Nothing
        End Try
    End Function
    Friend Overridable Function DatabaseFieldHoldingName() As String
        DatabaseFieldHoldingName = "Name"
    End Function
    ''' <summary>
    ''' Table name is the class name with an "s" added unless it already ends in lowercase "s": a
    ''' class Well maps to Wells, and a class Gas stays Gas.
    ''' </summary>
    Friend Overridable Function DatabaseTableName() As String
        Dim ClassName As String
        ClassName = Me.GetType.Name
        If Microsoft.VisualBasic.Right(ClassName, 1) = "s" Then
            DatabaseTableName = ClassName
        Else
            DatabaseTableName = ClassName & "s"
        End If
    End Function
End Class

''' <summary>
''' An entity's data for one scenario, linked to the model-level entity it belongs to and taking its
''' identity from that entity.
''' </summary>
Public MustInherit Class EntityInScenario
    Inherits Entity

    Private WithEvents m_MsEntity As EntityInModel
    Private m_ParentScenario As Scenario
    ''' <summary>
    ''' Adds this object to the model entity's ScenarioEntities, so a model entity knows every
    ''' scenario copy built this way; this constructor also marks the object as not an example
    ''' instance.
    ''' </summary>
    Friend Sub New(Parent_Scenario As Scenario, ParentMsEntity As EntityInModel)
        m_IsExampleInstance = False
        m_ParentScenario = Parent_Scenario

        m_MsEntity = ParentMsEntity
        m_MsEntity.ScenarioEntities.Add(Me)
    End Sub
    ''' <summary>
    ''' Leaves the example-instance flag as the base constructor set it and links no scenario or
    ''' model entity.
    ''' </summary>
    Public Sub New()
    End Sub
    ''' <summary>
    ''' Clearing m_MsEntity also stops this object handling that entity's UserActionCompleted event,
    ''' since the field is declared WithEvents.
    ''' </summary>
    Friend Overridable Sub Delete()
        m_MsEntity = Nothing
        m_ParentScenario = Nothing
        m_IsDeleted = True
    End Sub
    ''' <summary>
    ''' Hook for derived classes; it does nothing in this class.
    ''' </summary>
    Friend Overridable Sub New_SetupProperties()

    End Sub
    Public ReadOnly Property ParentScenario As Scenario
        Get
            Return m_ParentScenario
        End Get
    End Property
    Public Overrides ReadOnly Property ParentModel As Model
        Get
            Return ParentScenario.ParentModel
        End Get
    End Property
    Public ReadOnly Property ModelEntity As EntityInModel
        Get
            ModelEntity = m_MsEntity
        End Get
    End Property
    ''' <summary>
    ''' Finds this entity's counterpart in another scenario: within the same model the same model
    ''' entity is used, otherwise the model entity with the same name and type is looked up in the
    ''' other scenario's model, and that entity is then indexed by the scenario.
    ''' </summary>
    Default Friend ReadOnly Property EntityInOtherScenario(OtherScenario As Scenario) As EntityInScenario
        Get
            Dim EntityInThatModel As EntityInModel
            If OtherScenario.ParentModel Is ParentModel Then
                EntityInThatModel = ModelEntity
            Else
                EntityInThatModel = OtherScenario.ParentModel.EntityFoundFromNameAndType(ModelEntity.Name, ModelEntity.GetType, True)
            End If
            Return EntityInThatModel(OtherScenario)
        End Get
    End Property
    ''' <summary>
    ''' Table and name column both come from the model entity, so every scenario copy uses the same
    ''' table as its model entity.
    ''' </summary>
    Friend Overrides Function DatabaseFieldHoldingName() As String
        Return ModelEntity.DatabaseFieldHoldingName()
    End Function
    Friend Overrides Function DatabaseTableName() As String
        Return ModelEntity.DatabaseTableName()
    End Function

    ''' <summary>
    ''' The name always comes from the model entity, and assigning a name here has no effect.
    ''' </summary>
    Public Overrides Property Name As String
        Get
            Name = ModelEntity.Name
        End Get
        Set

        End Set
    End Property
    Friend Overrides Sub ReadPropertiesFromRecordSet(RS As FutureRecordSet)
        ' This is a wrapper sub - the currently selected scenario in the Model is passed as the scenario from which information is retrieved.
        ' This will be almost always false but ReadPropertiesfromRecordset is called one in a while when a new model is first created [and scenario[false] represents the base case by default].
        ReadPropertiesFromRecordSet(RS, ParentScenario(False).ID, ParentScenario.Database)
    End Sub
    ''' <summary>
    ''' Empty handler for the model entity's UserActionCompleted event, which derived classes can
    ''' override.
    ''' </summary>
    Protected Overridable Sub m_MsEntity_GuiNeedsUpdating(sender As Object, e As FUTURESEventArgs) Handles m_MsEntity.UserActionCompleted
    End Sub
End Class
