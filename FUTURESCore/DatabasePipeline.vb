' Represents a VFP pipeline or tubing table stored in the database: axis arrays for FLO, THP, WFR,
' GFR and ALQ, a BHP value array, and text definitions of the FLO, WFR, GFR and ALQ axes.
' ReadVFPVariableTypes fills the definitions from a header line. ReadArraysFromDatabase loads
' arrays and definitions from the PipelineTables row with this ID, and WritePropertiesToDatabase
' submits such a row. The definitions decide whether the table counts as injection or production
' and which factors the two conversion functions return, indexed by VFPDataTypes.
Option Strict Off
Option Explicit On

Public Class DatabasePipeline

    Inherits FUTURES.Core.DatabaseItem

    ''' <summary>
    ''' Definitions are trimmed and upper-cased when read from the database, but hold the exact
    ''' choice text, such as "Other", when set by ReadVFPVariableTypes.
    ''' </summary>
    Public GFR_defn As String
    Public FLO_defn As String
    Public WFR_defn As String
    Public ALQ_defn As String
    ''' <summary>
    ''' BHP_values has no matching count field, and its upper bound sizes the FileSize estimate on
    ''' write.
    ''' </summary>
    Public FLO_values() As Double
    Public THP_values() As Double
    Public WFR_values() As Double
    Public GFR_values() As Double
    Public ALQ_values() As Double
    Public BHP_values() As Double

    ''' <summary>
    ''' These are element counts set by ReadArraysFromDatabase, one more than each array's upper
    ''' bound.
    ''' </summary>
    Public NTHP As Integer
    Public NWFR As Integer
    Public NGFR As Integer
    Public NALQ As Integer
    Public NFLO As Integer

    Enum VFPTableTypes
        Prod = 0
        Inj = 1
        Unknown = 2
    End Enum

    ''' <summary>
    ''' The values index the arrays returned by the conversion functions; those arrays run from 0 to
    ''' 5, so element 0 stays 0.
    ''' </summary>
    Enum VFPDataTypes
        FLO = 1
        PRES = 2
        WFR = 3
        GFR = 4
        ALQ = 5
    End Enum

    ''' <summary>
    ''' The type is derived only from the definitions, so Unknown is never returned here.
    ''' </summary>
    Public ReadOnly Property VfpTableType As VFPTableTypes
        Get
            If Me.IsFunctionOfThpAndFloOnly Then
                Return VFPTableTypes.Inj
            Else
                Return VFPTableTypes.Prod
            End If
        End Get
    End Property

    Protected Overrides Sub RemoveFromParentDatabaseDictionary()
        Dim TempObject As DatabasePipeline = Nothing
        Database.DatabasePipelines.TryRemove(Me.ID, TempObject)
    End Sub

    Public ReadOnly Property IsFunctionOfThpAndFloOnly() As Boolean
        Get
            ' Both "Other" as set by ReadVFPVariableTypes and "OTHER" as read back from the
            ' database count as no ALQ axis. ALQ_defn must not be Nothing, because And and Or
            ' evaluate every operand, so ToLower always runs.
            If WFR_defn = "" And GFR_defn = "" And (ALQ_defn.ToLower = "other" Or ALQ_defn = "") Then
                Return True
            Else
                Return False
            End If
        End Get
    End Property

    Protected Overrides ReadOnly Property SqlForInfoOnRunsUsingMeAsInput() As String
        Get
            ' Finds runs whose GUIWells rows name this item as TubingName or whose GUIPlatforms
            ' rows name it as PipelineTableEntity; UNION lists each run once.
            Return "SELECT DISTINCT Run" & _
                " FROM GUIWells" & _
                " WHERE TubingName ='" & Replace(Me.ID, "'", "''") & "'" & _
                " UNION " & _
                "SELECT DISTINCT Run" & _
                " FROM GUIPlatforms" & _
                " WHERE PipelineTableEntity ='" & Replace(Me.ID, "'", "''") & "'"
        End Get
    End Property

    Protected Overrides Sub RemoveFromParentFolderCollection()
        Me.ParentFolder.DbPipelines.Remove(Me)
    End Sub

    Protected Overrides Sub AddToParentFolderCollection()
        Me.ParentFolder.DbPipelines.Add(Me)
    End Sub

    Public Overrides ReadOnly Property MainTableSpecification() As FUTUREDatabase.DatabaseTableSpecification
        Get
            Return Database.PipelinesMainTable
        End Get
    End Property

    Public Overrides ReadOnly Property NameOfIdField() As String
        Get
            Return "PipelineID"
        End Get
    End Property

    Public Overrides ReadOnly Property SqlFieldsForReadPropertiesFromDatabase() As String
        Get
            ' These are the columns WritePropertiesToDatabase writes besides the definitions,
            ' arrays and Description.
            Return "PipelineID, Name, FolderID, LoadedFromAddress, FileSize, FileLastModified, Owner, DateLoaded, Description"
        End Get
    End Property

    Public Sub New(ByVal ParentDatabase As FUTUREDatabase)
        MyBase.New(ParentDatabase)
    End Sub

    Public Sub New(ByVal ParentDatabase As FUTUREDatabase, ByVal LongName As String)
        MyBase.New(ParentDatabase, LongName)
    End Sub

    Public Overrides ReadOnly Property DatabaseItemType() As String
        Get
            Return "Pipeline"
        End Get
    End Property

    Public Sub ReadArraysFromDatabase()
        Dim Sqlstr As String
        Dim rs As FutureRecordSet
        Dim DataName As String
        Dim x() As Double
        Dim InitialValues() As String
        Dim Delimiters() As String
        Dim i As Integer

        ' The prefixes name the _Array and _values columns, and the loop index also selects which
        ' field receives each result.
        ReDim Delimiters(5)

        Sqlstr = "SELECT * " & _
        " FROM PipelineTables" & _
        " WHERE PipelineID = '" & Replace(Me.ID, "'", "''") & "'"
        rs = Database.OpenReadOnlyRecordSet(Sqlstr)

        If rs.EOF Then
            rs.Close()
            Throw New ApplicationException("Unable to find the pipeline/tubing table '" & LongName & "'")
        End If

        rs.MoveFirst()


        Delimiters(0) = "FLO"
        Delimiters(1) = "THP"
        Delimiters(2) = "WFR"
        Delimiters(3) = "GFR"
        Delimiters(4) = "ALQ"
        Delimiters(5) = "BHP"

        For i = 0 To 5
            ' The binary column is tried first, and the space-separated text column is parsed only
            ' when it yields Nothing.
            x = ConvertByteArrayToDoubleArray(RemoveDBNullsFromDbBLOB(rs.Fields(Delimiters(i) & "_Array").Value), False, -1)
            If x Is Nothing Then
                'Read from the string array
                DataName = RemoveDBNullsFromString(rs.Fields(Delimiters(i) & "_values").Value, "")
                ' A blank text column becomes the single value 0, so each axis array holds at
                ' least one element; text "100 200 300" gives three values.
                If Trim(DataName) = "" Then
                    DataName = "0"
                End If

                InitialValues = Split(DataName, " ")
                ReDim x(UBound(InitialValues))
                For j As Integer = 0 To UBound(InitialValues)
                    x(j) = ftCDbl(InitialValues(j))
                Next
            End If

            Select Case i
                Case 0
                    Me.FLO_values = x
                    ' Count is the element count, so three values give NFLO = 3.
                    NFLO = x.Count
                Case 1
                    Me.THP_values = x
                    NTHP = x.Count
                Case 2
                    Me.WFR_values = x
                    NWFR = x.Count
                Case 3
                    Me.GFR_values = x
                    NGFR = x.Count
                Case 4
                    Me.ALQ_values = x
                    NALQ = x.Count
                Case 5
                    Me.BHP_values = x
            End Select
        Next

        ' Definitions are stored upper-cased, so later comparisons with "GAS", "WGR" and the like
        ' match whatever case the column held.
        Me.FLO_defn = ucase(Trim(RemoveDBNullsFromString(rs.Fields("FLO_defn").Value, "")))
        Me.WFR_defn = ucase(Trim(RemoveDBNullsFromString(rs.Fields("WFR_defn").Value, "")))
        Me.GFR_defn = ucase(Trim(RemoveDBNullsFromString(rs.Fields("GFR_defn").Value, "")))
        Me.ALQ_defn = ucase(Trim(RemoveDBNullsFromString(rs.Fields("ALQ_defn").Value, "")))

        rs.Close()
    End Sub
    
    Public Sub WritePropertiesToDatabase()
        Dim x As SqlInsertion

        ' Builds one PipelineTables record field by field and submits it at the end.
        x = New SqlInsertion(Database)
        x.TableName = "PipelineTables"

        If Me.Description Is Nothing Then
            Me.Description = ""
        End If

        Dim TimeNow = Now

        x.AddField("Name", Me.Name, FutureDataType.ftString)
        x.AddField("PipelineID", Me.ID, FutureDataType.ftString)
        x.AddField("FolderID", CDbl(Me.ParentFolder.ID), FutureDataType.ftDouble)

        x.AddField("LoadedFromAddress", Me.LoadedFromAddress, FutureDataType.ftString)
        ' Both date fields take the current time, not values held by the item.
        x.AddField("DateLoaded", Now, FutureDataType.ftDate)
        x.AddField("FileLastModified", Now, FutureDataType.ftDate)
        x.AddField("Owner", FUTUREApplication.Instance.UserName, FutureDataType.ftString)
        ' FileSize is estimated from the BHP array: an upper bound of 99 gives CInt(782.1) = 782.
        ' BHP_values must be set, or GetUpperBound throws.
        x.AddField("FileSize", CInt(Me.BHP_values.GetUpperBound(0) * 7.9), FutureDataType.ftString)

        x.AddField("FLO_defn", Me.FLO_defn, FutureDataType.ftString)
        x.AddField("WFR_defn", Me.WFR_defn, FutureDataType.ftString)
        x.AddField("GFR_defn", Me.GFR_defn, FutureDataType.ftString)
        x.AddField("ALQ_defn", Me.ALQ_defn, FutureDataType.ftString)
        ' The arrays go to the _Array binary columns, which ReadArraysFromDatabase reads in
        ' preference to the text columns.
        x.AddField("FLO_Array", ConvertDoubleArrayToByteArray(Me.FLO_values, False), FutureDataType.ftBinaryLargeObject)
        x.AddField("THP_Array", ConvertDoubleArrayToByteArray(Me.THP_values, False), FutureDataType.ftBinaryLargeObject)
        x.AddField("WFR_Array", ConvertDoubleArrayToByteArray(Me.WFR_values, False), FutureDataType.ftBinaryLargeObject)
        x.AddField("GFR_Array", ConvertDoubleArrayToByteArray(Me.GFR_values, False), FutureDataType.ftBinaryLargeObject)
        x.AddField("ALQ_Array", ConvertDoubleArrayToByteArray(Me.ALQ_values, False), FutureDataType.ftBinaryLargeObject)
        x.AddField("BHP_Array", ConvertDoubleArrayToByteArray(Me.BHP_values, False), FutureDataType.ftBinaryLargeObject)
        x.AddField("Description", Me.Description, FutureDataType.ftMemo)

        x.SubmitSingleRecordImmediately()

    End Sub

    ''' <summary>
    ''' Returns the first choice in argument order that occurs anywhere in the text, matched
    ''' case-sensitively. With "OIL", "LIQ", "GAS", a line containing both LIQ and GAS yields "LIQ",
    ''' because LIQ is listed first.
    ''' </summary>
    Private Function ChooseText(ByVal RaiseErrorIfNotFound As Boolean, ByVal stringToSearch As String, ByVal ParamArray Choices() As String) As String
        If stringToSearch Is Nothing Then
            Throw New ApplicationException("'" & Me.Name & "' contains invalid data.")
        End If

        Dim Msg As String

        Msg = ""
        For i As Integer = 0 To UBound(Choices)
            If stringToSearch.Contains(Choices(i)) Then
                Return Choices(i)
            End If

            Msg = Msg & Choices(i) & " "
        Next

        ' When nothing matches, this either throws with every choice listed or returns an empty
        ' string for an optional axis.
        If RaiseErrorIfNotFound Then
            Throw New ApplicationException("The text '" & stringToSearch & "' needs to contain one of the following - " & Msg)
        Else
            Return ""
        End If

    End Function

    Public Sub ReadVFPVariableTypes(linebuffer As String, ByVal VFPTableType As VFPTableTypes)
        ' Production tables must name FLO, WFR and GFR. Injection tables need only FLO; their WFR
        ' and GFR stay empty when absent, which makes IsFunctionOfThpAndFloOnly true.
        If VFPTableType = VFPTableTypes.Prod Then
            Me.FLO_defn = ChooseText(True, linebuffer, "OIL", "LIQ", "GAS")
            ' A missing THP only logs an informational warning, and parsing continues.
            If Not linebuffer.Contains("THP") Then 'This is the bit that the original code did!!
                LogEntry.WriteToLog("Warning - FUTURES can read only VFPPROD files whose fixed pressure variable is 'THP'", False, Nothing, LogEntryTypes.Information)
            End If


            Me.WFR_defn = ChooseText(True, linebuffer, "WOR", "WCT", "WGR")
            Me.GFR_defn = ChooseText(True, linebuffer, "GOR", "OGR", "LGR", "GLR")
        ElseIf VFPTableType = VFPTableTypes.Inj Then
            Me.FLO_defn = ChooseText(True, linebuffer, "WAT", "GAS")
            Me.WFR_defn = ChooseText(False, linebuffer, "WOR", "WCT", "WGR")
            Me.GFR_defn = ChooseText(False, linebuffer, "GOR", "OGR", "LGR", "GLR")
        Else
            Throw New ApplicationException("Unrecognised type of VFP table. Please contact support - tel +44 20 7946 0000 or email support@vendor.example. ")
        End If

        ' ALQ is optional for both table types, and an unmatched line leaves it as "Other".
        Me.ALQ_defn = ChooseText(False, linebuffer, _
                "Other", "GRAT", "IGLR", "TGLR")
        If Me.ALQ_defn = "" Then Me.ALQ_defn = "Other"

    End Sub

    ''' <summary>
    ''' Each factor follows its definition: GAS flow versus any other FLO, WGR versus other WFR, OGR
    ''' or LGR versus other GFR, and GRAT, IGLR or TGLR versus any other ALQ, which gets 1.
    ''' </summary>
    Public Function GetMetricToFieldConversionFactors() As Double()

        Dim ConversionFactors() As Double

        ReDim ConversionFactors(5)
        If FLO_defn = "GAS" Then
            ConversionFactors(VFPDataTypes.FLO) = ftM3toKSCF
        Else
            ConversionFactors(VFPDataTypes.FLO) = ftM3toSTB
        End If

        ConversionFactors(VFPDataTypes.PRES) = ftBARtoPSI

        If WFR_defn = "WGR" Then
            ' This literal is the reciprocal of the one in GetFieldToMetricConversionFactors, so
            ' the two factors multiply to 1.
            ConversionFactors(VFPDataTypes.WFR) = 178.10625637587003
        Else
            ConversionFactors(VFPDataTypes.WFR) = 1
        End If

        If GFR_defn = "OGR" Or GFR_defn = "LGR" Then
            ConversionFactors(VFPDataTypes.GFR) = 178.10625637587003
        Else
            ConversionFactors(VFPDataTypes.GFR) = ftM3perM3toKSCFperSTB
        End If

        ' Select Case compares case-sensitively here, so "Other", "OTHER" and an empty definition
        ' all fall to the factor 1.
        Select Case ALQ_defn
            Case "GRAT"
                ConversionFactors(VFPDataTypes.ALQ) = ftM3toKSCF
            Case "IGLR", "TGLR"
                ConversionFactors(VFPDataTypes.ALQ) = ftM3perM3toKSCFperSTB
            Case Else
                ConversionFactors(VFPDataTypes.ALQ) = 1
        End Select

        Return ConversionFactors
    End Function

    ''' <summary>
    ''' Makes the same per-definition choices as GetMetricToFieldConversionFactors, using the
    ''' reverse-direction constants.
    ''' </summary>
    Public Function GetFieldToMetricConversionFactors() As Double()

        Dim ConversionFactors() As Double

        ReDim ConversionFactors(5)
        If FLO_defn = "GAS" Then
            ConversionFactors(VFPDataTypes.FLO) = ftKSCFtoM3
        Else
            ConversionFactors(VFPDataTypes.FLO) = ftSTBtoM3
        End If

        ConversionFactors(VFPDataTypes.PRES) = ftPSItoBAR

        If WFR_defn = "WGR" Then
            ConversionFactors(VFPDataTypes.WFR) = 0.005614625905544132
        Else
            ConversionFactors(VFPDataTypes.WFR) = 1
        End If

        If GFR_defn = "OGR" Or GFR_defn = "LGR" Then
            ConversionFactors(VFPDataTypes.GFR) = 0.005614625905544132
        Else
            ConversionFactors(VFPDataTypes.GFR) = ftKSCFperSTBtoM3perM3
        End If

        Select Case ALQ_defn
            Case "GRAT"
                ConversionFactors(VFPDataTypes.ALQ) = ftKSCFtoM3
            Case "IGLR", "TGLR"
                ConversionFactors(VFPDataTypes.ALQ) = ftKSCFperSTBtoM3perM3
            Case Else
                ConversionFactors(VFPDataTypes.ALQ) = 1
        End Select

        Return ConversionFactors
    End Function



End Class
