''' <summary>
''' For one run, builds a DatabasePaymentsProfile for each distinct CashFlow and CurrencyUnit pair
''' in PaymentsMade, either for a named entity or for all entities together when the name is blank.
''' Each profile adds itself to PaymentProfiles and runs its own summed query using this set's
''' ParentRun, EntityName and GroupingOfAllEntities, so the constructor sets these before creating
''' any profile. When grouping, EntityName holds a placeholder label that the profiles leave out of
''' their SQL. NoDataFound is set when the run is Nothing or the query returns no rows.
''' ReadBeforeDatabaseWriteCompleted flags a read made before the run finished writing profiles,
''' unless the caller asked for an exception instead. DateTimeReadFromDatabase is stamped only after
''' profiles are created.
''' </summary>
Public Class SetOfDatabasePaymentProfiles

    Public ParentRun As FUTURES.Core.DatabaseRun
    Public EntityName As String
    Private m_NoDataFound As Boolean = False
    Private m_DateTimeReadFromDatabase As DateTime
    Private m_ReadBeforeDatabaseWriteCompleted As Boolean = False
    Private m_PaymentProfiles As New List(Of FUTURES.Core.DatabasePaymentsProfile)
    Private m_GroupingOfAllEntities As Boolean

    Public ReadOnly Property GroupingOfAllEntities As Boolean
        Get
            Return m_GroupingOfAllEntities
        End Get
    End Property

    Public ReadOnly Property PaymentProfiles() As List(Of FUTURES.Core.DatabasePaymentsProfile)
        Get
            PaymentProfiles = m_PaymentProfiles
        End Get
    End Property

    Public ReadOnly Property ReadBeforeDatabaseWriteCompleted() As Boolean
        Get
            ReadBeforeDatabaseWriteCompleted = m_ReadBeforeDatabaseWriteCompleted
        End Get
    End Property

    Public ReadOnly Property DateTimeReadFromDatabase() As Date
        Get
            DateTimeReadFromDatabase = m_DateTimeReadFromDatabase
        End Get
    End Property

    Public ReadOnly Property NoDataFound() As Boolean
        Get
            NoDataFound = m_NoDataFound
        End Get
    End Property

    Public Sub New(ByVal Parent_Run As FUTURES.Core.DatabaseRun, ByVal ThrowExceptionIfWriteUncompleted As Boolean)
        Me.New(Parent_Run, "", ThrowExceptionIfWriteUncompleted)
    End Sub

    Public Sub New(ByVal Parent_Run As FUTURES.Core.DatabaseRun, ByVal Entity_Name As String, ByVal ThrowExceptionIfWriteUncompleted As Boolean)
        'Constructor to open a complete set of database payment profiles

        ParentRun = Parent_Run
        EntityName = Trim(Entity_Name)


        If EntityName = "" Then
            m_GroupingOfAllEntities = True
            EntityName = "<AllEntities(GroupedByFUTURE)>"
        End If

        If ParentRun Is Nothing Then
            m_NoDataFound = True
            Exit Sub
        End If


        If Not Parent_Run.ProfilesWriteCompleted Then
            If ThrowExceptionIfWriteUncompleted Then
                Throw New ApplicationException("Still writing profiles to database. Try again after a short wait")
            Else
                m_ReadBeforeDatabaseWriteCompleted = True
            End If
        End If

        Dim sqlstr As String
        Dim DT As DataTable

        If GroupingOfAllEntities Then
            sqlstr = "SELECT DISTINCT CashFlow, CurrencyUnit FROM PaymentsMade WHERE Run = '" & Replace(ParentRun.ID, "'", "''") & "'"
        Else
            sqlstr = "SELECT DISTINCT CashFlow, CurrencyUnit FROM PaymentsMade WHERE Run = '" & Replace(ParentRun.ID, "'", "''") & "' AND EntityName = '" & Replace(Me.EntityName, "'", "''") & "'"
        End If
        DT = Me.ParentRun.Database.OpenDataTable(sqlstr, Nothing)

        If DT.Rows.Count = 0 Then
            m_NoDataFound = True
            Exit Sub
        End If

        For Each dr As DataRow In DT.Rows
            Dim CashFlow = RemoveDBNullsFromString(dr.Item("CashFlow"), "")
            Dim CurrencyUnit = RemoveDBNullsFromString(dr.Item("CurrencyUnit"), "")
            Dim DatabasePaymentProfile = New FUTURES.Core.DatabasePaymentsProfile(Me, CashFlow, CurrencyUnit)
        Next

        m_DateTimeReadFromDatabase = DateTime.Now

        DT.Dispose()
    End Sub

End Class
