''' <summary>
''' Loads the payments for one cash flow and currency unit of a run from PaymentsMade, summed per
''' date, and keeps them as three parallel arrays: dates, per-date amounts and running totals. The
''' constructor first adds the object to its parent set's PaymentProfiles list. It then builds its
''' query from the parent's run ID and, unless the set groups all entities, from the set's entity
''' name. CumulativePaymentsAtDate looks up the running total for a date in these arrays, which the
''' query returns in date order.
''' </summary>
Public Class DatabasePaymentsProfile

    Public Dates() As Date
    Public Payments() As Double
    Public CumulativePayments() As Double

    Private m_CashFlow As String
    Private m_CurrencyUnit As String
    Private m_ParentSet As FUTURES.Core.SetOfDatabasePaymentProfiles

    Public ReadOnly Property CashFlow As String
        Get
            Return m_CashFlow
        End Get
    End Property


    Public ReadOnly Property CurrencyUnit As String
        Get
            CurrencyUnit = m_CurrencyUnit
        End Get
    End Property

    Public ReadOnly Property ParentSet() As FUTURES.Core.SetOfDatabasePaymentProfiles
        Get
            ParentSet = m_ParentSet
        End Get
    End Property


    Friend Sub New(ByVal Parent_Set As FUTURES.Core.SetOfDatabasePaymentProfiles, ByVal Cash_Flow As String, ByVal Currency_Unit As String)
        Dim NoOfPoints As Integer
        Dim Sqlstr As String
        Dim DT As DataTable
        Dim i As Integer


        m_CashFlow = Cash_Flow
        m_CurrencyUnit = Currency_Unit
        m_ParentSet = Parent_Set
        Me.ParentSet.PaymentProfiles.Add(Me)

        Sqlstr = "SELECT DatePoint, Sum(CashAmount) AS SumOfCashAmount" & _
            " FROM PaymentsMade " & _
            " WHERE Run = '" & Replace(ParentSet.ParentRun.ID, "'", "''") & "'" & _
            " AND CashFlow = '" & Replace(m_CashFlow, "'", "''") & "'" & _
            " AND  CurrencyUnit = '" & Replace(m_CurrencyUnit, "'", "''") & "'"
        If Not ParentSet.GroupingOfAllEntities Then
            Sqlstr = Sqlstr & " AND  EntityName = '" & Replace(ParentSet.EntityName, "'", "''") & "'"
        End If
        Sqlstr = Sqlstr & " GROUP BY DatePoint ORDER BY DatePoint"

        DT = ParentSet.ParentRun.Database.OpenDataTable(Sqlstr, Nothing)
        ' Rows.Count - 1 is an upper bound, so zero rows gives -1, ReDim leaves all three arrays
        ' empty, and UpperBound is -1.
        NoOfPoints = DT.Rows.Count - 1
        ReDim Me.Dates(NoOfPoints)
        ReDim Me.CumulativePayments(NoOfPoints)
        ReDim Me.Payments(NoOfPoints)

        Dim TotalVol As Double


        m_UpperBound = NoOfPoints
        i = 0
        For Each dr As DataRow In DT.Rows
            Dates(i) = dr.Item("DatePoint")
            ' A null sum counts as 0, and the running total adds each date's amount in date order,
            ' so amounts 10, 5 and -3 give cumulative values 10, 15 and 12.
            Payments(i) = RemoveDBNulls(dr.Item("SumOfCashAmount"), 0)
            TotalVol += Payments(i)
            CumulativePayments(i) = TotalVol
            i += 1
        Next

    End Sub

    Private m_UpperBound As Integer

    Public ReadOnly Property UpperBound() As Integer
        Get
            UpperBound = m_UpperBound
        End Get
    End Property


    Public Function CumulativePaymentsAtDate(ByVal AtDate As DateTime) As Double
        Dim Index As Integer

        Index = FindIndexLessThanOrEqualToDateToLocateInOrderedArray(Dates, AtDate, True)
        ' A negative index means the helper found no point for the date, and the total is then 0.
        If Index >= 0 Then
            Return CumulativePayments(Index)
        Else
            Return 0
        End If

    End Function

End Class
