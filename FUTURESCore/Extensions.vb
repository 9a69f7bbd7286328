' Shared helpers, mostly extension methods: date and time-span formatting with the invariant
' culture, turning MathNet histogram buckets into parallel arrays, building list and CSV text in a
' StringBuilder, draining and peeking a BlockingCollection, reflecting a type's constants into a
' dictionary, and flattening an exception chain into one message. The module keeps no state of its
' own. The two stored-date helpers read their format strings from FUTUREApplication.Instance on
' every call.
Imports System.Collections.Concurrent
Imports System.Globalization
Imports System.Reflection
Imports System.Text
Imports MathNet.Numerics.Statistics

Public Module Extensions

    ''' <summary>
    ''' Invariant culture keeps separators and digits fixed whatever the machine's locale, so the
    ''' stored strings parse the same way on any machine.
    ''' </summary>
    <Runtime.CompilerServices.Extension> Public Function ToFUTUREStoredDateFormat(ByVal dt As Date) As String
        Return dt.ToString(FUTUREApplication.Instance.StoredDateFormat, CultureInfo.InvariantCulture)
    End Function

    <Runtime.CompilerServices.Extension> Public Function ToFUTUREStoredDateAndTimeFormat(ByVal dt As Date) As String
        Return dt.ToString(FUTUREApplication.Instance.StoredDateAndTimeFormat, CultureInfo.InvariantCulture)
    End Function

    <Runtime.CompilerServices.Extension> Public Function ToIso8601Format(ByVal dt As Date) As String
        Return dt.ToString("yyyy-MM-ddTHH:mm:ss", CultureInfo.InvariantCulture)
    End Function

    ''' <summary>
    ''' A value at exactly midnight prints only year-month-day, while one half second later prints
    ''' the full form with milliseconds.
    ''' </summary>
    <Runtime.CompilerServices.Extension> Public Function ToIso8601AutoTruncateTimeString(ByVal DateToFormat As Date) As String
        If DateToFormat.TimeOfDay.TotalSeconds = 0 Then
            Return DateToFormat.ToString("yyyy-MM-dd", CultureInfo.InvariantCulture)
        Else
            Return DateToFormat.ToString("yyyy-MM-ddTHH:mm:ss.fff", CultureInfo.InvariantCulture)
        End If
    End Function

    <Runtime.CompilerServices.Extension> Public Function ToEpochSeconds(ByVal dt As Date) As Long
        ' Date subtraction compares ticks without regard to Kind, so the input is taken as already
        ' being UTC. CLng rounds the fractional seconds to the nearest whole second.
        Return CLng((dt - New Date(1970, 1, 1, 0, 0, 0, DateTimeKind.Utc)).TotalSeconds)
    End Function

    <Runtime.CompilerServices.Extension> Public Function ToAutoFormattedString(ByVal ts As TimeSpan) As String
        ' Below 1.5 s CInt rounds to 0 or 1 and the singular unit is used, e.g. 1.4 s gives "1
        ' second". From 60 s on, the component fields are shown rather than totals, so 90 s gives
        ' "01:30 minutes" and 26 h gives "1 days, 02:00:00 hours".
        If ts.TotalSeconds < 1.5 Then
            Return String.Format("{0} second", CInt(ts.TotalSeconds))
        ElseIf ts.TotalSeconds < 60 Then
            Return String.Format("{0} seconds", CInt(ts.TotalSeconds))
        ElseIf ts.TotalMinutes < 60 Then
            Return String.Format("{0:D2}:{1:D2} minutes", ts.Minutes, ts.Seconds)
        ElseIf ts.TotalHours < 24 Then
            Return String.Format("{0:D2}:{1:D2}:{2:D2} hours", ts.Hours, ts.Minutes, ts.Seconds)
        Else
            Return String.Format("{0} days, {1:D2}:{2:D2}:{3:D2} hours", ts.Days, ts.Hours, ts.Minutes, ts.Seconds)
        End If
    End Function

    <Runtime.CompilerServices.Extension> Public Function BucketMidPoints(ByVal xHistogram As Histogram) As Double()
        Dim midPoints(xHistogram.BucketCount - 1) As Double
        For index As Integer = 0 To xHistogram.BucketCount - 1
            ' The midpoint is the lower bound plus half the width, so a bucket from 10 to 20 gives
            ' 15.
            midPoints(index) = xHistogram(index).LowerBound + xHistogram(index).Width * 0.5
        Next
        Return midPoints
    End Function

    <Runtime.CompilerServices.Extension> Public Function BucketDataCounts(ByVal xHistogram As Histogram) As Double()
        Dim counts(xHistogram.BucketCount - 1) As Double
        For index As Integer = 0 To xHistogram.BucketCount - 1
            counts(index) = xHistogram(index).Count
        Next
        Return counts
    End Function

    <Runtime.CompilerServices.Extension> Public Function BucketDataFractions(ByVal xHistogram As Histogram) As Double()
        Dim fractions(xHistogram.BucketCount - 1) As Double
        ' Holding the total as Double makes the division floating-point; with no data every
        ' fraction is NaN (0/0).
        Dim dataCount As Double = xHistogram.DataCount
        For index As Integer = 0 To xHistogram.BucketCount - 1
            fractions(index) = xHistogram(index).Count / dataCount
        Next
        Return fractions
    End Function

    <Runtime.CompilerServices.Extension> Public Sub AppendGroupedList(Of T)(ByVal sb As StringBuilder, ByVal separator As String, ByVal listToAdd As List(Of T), Optional ByVal maxNumItemsToAppend As Integer = 0, Optional ByVal groupBy As Integer = 0, Optional ByVal groupSeparator As String = "")
        ' An empty list appends nothing. A maxNumItemsToAppend of zero or less, or one not below
        ' the list count, means every item is written and no truncation marker is added.
        If listToAdd.Count <> 0 Then
            If groupSeparator = "" Then
                groupSeparator = Environment.NewLine
            End If
            Dim truncated As Boolean
            If maxNumItemsToAppend > 0 Then
                If maxNumItemsToAppend < listToAdd.Count Then
                    truncated = True
                Else
                    maxNumItemsToAppend = listToAdd.Count
                    truncated = False
                End If
            Else
                maxNumItemsToAppend = listToAdd.Count
                truncated = False
            End If
            Dim groupCount As Integer = 0
            ' The loop stops one short of the last included item, so that item is written without
            ' a trailing separator. Example: items a..e, separator ", ", groupBy 2 gives "a, b, "
            ' newline "c, d, " newline "e".
            For index As Integer = 0 To maxNumItemsToAppend - 2
                sb.Append(listToAdd(index))
                sb.Append(separator)
                groupCount += 1
                If groupCount = groupBy Then
                    groupCount = 0
                    sb.Append(groupSeparator)
                End If
            Next
            sb.Append(listToAdd(maxNumItemsToAppend - 1))
            If truncated Then
                sb.Append(".....etc")
            End If
        End If
    End Sub

    <Runtime.CompilerServices.Extension> Public Sub AppendEscapedCSVValue(ByVal sb As StringBuilder, ByVal value As Double)
        ' "G" with invariant culture always writes a period as the decimal separator, never the
        ' comma that would force quoting.
        AppendEscapedCSVValue(sb, value.ToString("G", CultureInfo.InvariantCulture))
    End Sub

    <Runtime.CompilerServices.Extension> Public Sub AppendEscapedCSVValue(ByVal sb As StringBuilder, ByVal value As String)
        If value Is Nothing Then
            sb.Append("")
            Return
        End If
        ' A value containing a comma, quote, LF or CR is wrapped in quotes with each inner quote
        ' doubled, so a"b becomes "a""b".
        If value.Contains(","c) OrElse value.Contains(""""c) OrElse value.Contains(ControlChars.Lf) OrElse value.Contains(ControlChars.Cr) Then
            sb.Append("""" & value.Replace("""", """""") & """")
            Return
        End If
        sb.Append(value)
    End Sub

    <Runtime.CompilerServices.Extension> Public Function ToDataTable(Of TKey, TValue)(ByVal sourceDictionary As IDictionary(Of TKey, TValue)) As DataTable
        Dim table As New DataTable()
        ' Column types come from the generic parameters, and rows are added one per pair in the
        ' dictionary's enumeration order.
        table.Columns.Add("KeysColumn", GetType(TKey))
        table.Columns.Add("ValuesColumn", GetType(TValue))
        For Each pair As KeyValuePair(Of TKey, TValue) In sourceDictionary
            table.Rows.Add(pair.Key, pair.Value)
        Next
        Return table
    End Function

    <Runtime.CompilerServices.Extension> Public Sub Move(Of T)(ByVal baseList As List(Of T), ByVal item As T, ByVal newIndex As Integer)
        ' Only an item that is actually found is reinserted. newIndex applies to the list after
        ' removal, so moving A to 2 in [A,B,C,D] gives [B,C,A,D].
        If baseList.Remove(item) Then
            baseList.Insert(newIndex, item)
        End If
    End Sub

    <Runtime.CompilerServices.Extension> Public Sub ClearBlockingCollection(Of T)(ByVal collection As BlockingCollection(Of T))
        Dim item As T
        ' TryTake with no timeout returns False as soon as the collection is empty, so this drains
        ' only what is present and never blocks.
        Do
        Loop While collection.TryTake(item)
    End Sub

    <Runtime.CompilerServices.Extension> Public Function TryPeekAndWait(Of T)(ByVal collection As BlockingCollection(Of T), ByRef item As T, Optional ByVal timeoutMs As Integer = 3000, Optional ByVal pollIntervalMs As Integer = 50) As Boolean
        Dim sw As Stopwatch = Stopwatch.StartNew()
        Do
            ' ToArray takes a snapshot without removing anything, so the first element is peeked,
            ' not consumed. The loop ends when an item is seen, adding is completed, or the
            ' timeout passes; with the defaults it checks about every 50 ms for up to 3 s.
            Dim items As T() = collection.ToArray()
            If items.Length > 0 Then
                item = items(0)
                Return True
            End If
            If collection.IsAddingCompleted Then
                item = Nothing
                Return False
            End If
            If sw.ElapsedMilliseconds >= timeoutMs Then
                item = Nothing
                Return False
            End If
            Threading.Thread.Sleep(pollIntervalMs)
        Loop
    End Function

    ''' <summary>
    ''' This is not an extension. It keys by name every Const field whose type is exactly T,
    ''' including non-public fields of the type and static fields flattened from base types.
    ''' </summary>
    Public Function GetConstantsDictionary(Of T)(ByVal classType As Type) As Dictionary(Of String, T)
        Dim constants As New Dictionary(Of String, T)
        Dim flags As BindingFlags = BindingFlags.Static Or BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.FlattenHierarchy
        For Each field As FieldInfo In classType.GetFields(flags)
            If field.IsLiteral AndAlso Not field.IsInitOnly AndAlso field.FieldType Is GetType(T) Then
                constants.Add(field.Name, CType(field.GetRawConstantValue(), T))
            End If
        Next
        Return constants
    End Function

    <Runtime.CompilerServices.Extension> Public Function GetNestedMessagesAndStackTrace(ByVal ex As Exception) As String
        ' Messages of the whole InnerException chain are joined with blank lines, outermost first,
        ' but only the outer exception's stack trace is appended.
        Dim message As String = "ERROR - " & ex.Message & Environment.NewLine
        Dim inner As Exception = ex.InnerException
        Do While inner IsNot Nothing
            message = message & Environment.NewLine & Environment.NewLine & inner.Message
            inner = inner.InnerException
        Loop
        message = message & Environment.NewLine & Environment.NewLine & "StackTrace: " & ex.StackTrace
        Return message
    End Function

End Module
