''' <summary>
''' Loads and holds the flow-pressure relation records stored for one named entity within one
''' database run. The constructor trims the name, queries the FlowPressureArrays table for that run
''' and name, and turns each row into an FPRDataArray keyed by date point, flow type and calculation
''' type. It then fetches the entity's production profile. NoDataFound is set when there is no
''' parent run or the query returns no rows. Callers can then read the distinct date points, fetch
''' one array by exact key, creating it if absent, or fetch every array near a given date.
''' </summary>
Public Class DatabaseFlowPressureRelation
    ''' <summary>
    ''' Filled by ReadPropertiesFromRecordSet with each row's date, then reduced to distinct values;
    ''' because the query orders by DatePoint, the list ends up in ascending date order.
    ''' </summary>
    Public FPRDatePoints As New List(Of DateTime)

    Sub New(Parent_Run As DatabaseRun, EntityName As String)
        m_ParentRun = Parent_Run
        m_EntityName = EntityName
        ' With no run there is nothing to query, so the object is left flagged as empty and no
        ' production profile is fetched.
        If m_ParentRun Is Nothing Then
            m_NoDataFound = True
            Exit Sub
        End If
        ' Records are loaded before the production profile is fetched, and the profile lookup uses
        ' the trimmed EntityName set by PopulateFromEntityName rather than the raw argument.
        PopulateFromEntityName(EntityName)
        m_ProductionProfile = FUTUREApplication.Instance.GetDatabaseProfile(ParentDBRun, Me.EntityName, True)
    End Sub
    Private m_fPRDataArrays As New List(Of FPRDataArray)
    Private m_ParentRun As DatabaseRun
    Private m_EntityName As String
    Private m_ParentRunName As String
    Private m_NoDataFound As Boolean = False
    Private m_ProductionProfile As DatabaseProductionProfile
  
    Public ReadOnly Property ProductionProfile As DatabaseProductionProfile
        Get
            Return m_ProductionProfile
        End Get

    End Property

    Public ReadOnly Property NoDataFound As Boolean
        Get
            Return m_NoDataFound
        End Get
    End Property

    Public ReadOnly Property ParentDBRun As DatabaseRun
        Get
            Return m_ParentRun
        End Get
    End Property

    Public ReadOnly Property ParentRunName As String
        Get
            Return ParentDBRun.Name
        End Get
    End Property

    Public Property EntityName As String
        Get
            Return m_EntityName
        End Get
        Set(ByVal value As String)
            m_EntityName = value
        End Set
    End Property

    Public Sub PopulateFromEntityName(Entity_Name As String)
        EntityName = Trim(Entity_Name)
        If ParentDBRun Is Nothing Then
            m_NoDataFound = True
            Exit Sub
        End If
        ' Single quotes are doubled in both values so they stay inside the SQL string literals.
        ' The sort order groups rows by date first, which the date-point list relies on.
        Dim sSQL As String = "SELECT * FROM FlowPressureArrays WHERE Run = '" & Replace(CStr(ParentDBRun.ID), "'", "''") & "' AND Name = '" _
        & Replace(EntityName, "'", "''") & "' ORDER BY DatePoint, FlowType, CalculationType"

        Dim RS As FutureRecordSet = ParentDBRun.Database.OpenReadOnlyRecordSet(sSQL)
        Me.ReadPropertiesFromRecordSet(RS)
        ' The recordset is closed right after reading, so the FPRDataArray objects keep only the
        ' converted arrays and not the open cursor.
        RS.Close()
        RS = Nothing



    End Sub
    Public Function GetFPRDataArray(datePoint As Date, flowType As FprFlowType, calculationType As String) As FPRDataArray
        Dim fPRDataArray As FPRDataArray
        For Each fPRDataArray In m_fPRDataArrays
            ' Matching here is exact on all three keys, unlike the tolerance used in
            ' GetFPRDataArrays.
            If fPRDataArray.DatePoint = datePoint AndAlso fPRDataArray.FlowType = flowType AndAlso fPRDataArray.CalcType = calculationType Then
                Return fPRDataArray
            End If
        Next
        ' else: datapoint was not found
        Return CreateNewFprDataArray(datePoint, flowType, calculationType)
    End Function

    ''' <summary>
    ''' Each call adds to the owned list without checking for an existing entry with the same keys,
    ''' so calling it twice with one key leaves two entries, and GetFPRDataArray returns the first.
    ''' </summary>
    Public Function CreateNewFprDataArray(datePoint As Date, flowType As FprFlowType, calculationType As String) As FPRDataArray
        Dim newFprDataArray As New FPRDataArray(Me, datePoint, flowType, calculationType)
        Me.m_fPRDataArrays.Add(newFprDataArray)
        Return newFprDataArray
    End Function

    Public Function GetFPRDataArrays(datePoint As Date) As List(Of FPRDataArray)
        Dim fPRDataArrays As New List(Of FPRDataArray)
        For Each fPRDataArray In m_fPRDataArrays
            ' A tolerance of 0.1 days, about 2.4 hours, is used instead of exact equality. For
            ' example, a record at 01:00 matches a midnight query because 1/24 ≈ 0.042 < 0.1, but
            ' a record at 03:00 (0.125 days) does not.
            If Math.Abs((fPRDataArray.DatePoint - datePoint).TotalDays) < 0.1 Then
                fPRDataArrays.Add(fPRDataArray)
            End If
        Next
        Return fPRDataArrays
    End Function

    Public Sub ReadPropertiesFromRecordSet(RS As FutureRecordSet)
        ' An empty result sets the flag and returns before MoveFirst, which would fail on an empty
        ' set.
        If RS.EOF Then
            m_NoDataFound = True
            Exit Sub
        Else
            m_NoDataFound = False
        End If
        RS.MoveFirst()

        Do Until RS.EOF
            Me.FPRDatePoints.Add(CDate(RS.Fields("DatePoint").Value))
            RS.MoveNext()
        Loop

        ' Rows repeat a date once per flow and calculation type, so duplicates are removed here.
        FPRDatePoints = FPRDatePoints.Distinct().ToList

        RS.MoveFirst()

        Do Until RS.EOF
            Dim datePoint As Date = CDate(RS.Fields("DatePoint").Value)

            ' FlowType is stored as the enum member's name. Enum.Parse throws if the stored text
            ' names no FprFlowType member, which stops the load.
            Dim flowType As FprFlowType = CType([Enum].Parse(GetType(FprFlowType), CStr(RS.Fields("FlowType").Value)), FprFlowType)
            Dim calculationType As String = CStr(RS.Fields("CalculationType").Value)

            ' Each stored BLOB column is cleared of DBNull and converted to a Double array, then
            ' handed to a fresh FPRDataArray in the order that SetDataArrays expects.
            CreateNewFprDataArray(datePoint, flowType, calculationType).SetDataArrays(
                Utilities.ConvertByteArrayToDoubleArray(Utilities.RemoveDBNullsFromDbBLOB(RS.Fields("JunctionPressure").Value), False, -1),
                Utilities.ConvertByteArrayToDoubleArray(Utilities.RemoveDBNullsFromDbBLOB(RS.Fields("BoundaryPressure").Value), False, -1),
                Utilities.ConvertByteArrayToDoubleArray(Utilities.RemoveDBNullsFromDbBLOB(RS.Fields("OilPerOpDay").Value), False, -1),
                Utilities.ConvertByteArrayToDoubleArray(Utilities.RemoveDBNullsFromDbBLOB(RS.Fields("TotalGasPerOpDay").Value), False, -1),
                Utilities.ConvertByteArrayToDoubleArray(Utilities.RemoveDBNullsFromDbBLOB(RS.Fields("WaterPerOpDay").Value), False, -1),
                Utilities.ConvertByteArrayToDoubleArray(Utilities.RemoveDBNullsFromDbBLOB(RS.Fields("LiftGasPerOpDay").Value), False, -1),
                Utilities.ConvertByteArrayToDoubleArray(Utilities.RemoveDBNullsFromDbBLOB(RS.Fields("InjWaterPerOpDay").Value), False, -1),
                Utilities.ConvertByteArrayToDoubleArray(Utilities.RemoveDBNullsFromDbBLOB(RS.Fields("InjGasPerOpDay").Value), False, -1))

            RS.MoveNext()
        Loop
    End Sub

End Class
