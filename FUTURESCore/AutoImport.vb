' Runs a saved set of import items in list order, applying group-wide settings to each item before
' it reads its data. The group and its ImportList are saved to and loaded from XML. The model is
' not serialized and must be set after loading. RunAll reports progress, copies any non-blank
' overrides and the model onto the item, then has the item read and process its data.
Imports System.Xml.Serialization
Imports FUTURES.Core.Constants

Public Class AutoImport
    'a group of parameters that apply to all autoimports in the project
    Public Property OverridingSourceFileAddress As String
    Public Property OverridingScenarioOptionString As String
    Public Property OverridingSelectedScenarioName As String
    Public Property SQLWhereClause As String

    Public ImportList As New List(Of AutoImportItem)

    <XmlIgnore>
    Public Property ModelToApplyTo As Model
    ''' <summary>
    ''' Holds each item's query before and after the where clause was added, so repeated runs on the
    ''' same loaded group do not stack the clause. Private fields are not written to XML, so this
    ''' starts empty after loading.
    ''' </summary>
    Private ReadOnly appliedQueries As New Dictionary(Of AutoImportItem, (Original As String, Applied As String))
    Public Sub SaveToXMLFile(filename As String)
        XMLUtilities.SerializeToXMLFile(Me, filename, "")
    End Sub
    Public Shared Function LoadFromXMLFile(filename As String) As AutoImport
        Return XMLUtilities.DeserializeFromXMLFile(Of AutoImport)(filename)
    End Function
    Public Shared Function CreateFromXMLString(XMLString As String) As AutoImport
        Return XMLUtilities.DeserializeFromXMLString(Of AutoImport)(XMLString)
    End Function
    Private Function GetNumItems() As Integer
        Return ImportList.Count
    End Function
    ''' <summary>
    ''' Items run one after another. Cancellation is checked before each item and after the final
    ''' report, so an item that has already started runs to its end.
    ''' </summary>
    Public Sub RunAll(progress As IProgress(Of (percentComplete As Integer, reportMessage As String)),
                      ct As Threading.CancellationToken)

        Dim currentItem As Integer = 0
        Dim numItems As Integer = GetNumItems()

        For Each xImport In ImportList
            ct.ThrowIfCancellationRequested()
            currentItem += 1
            'Report a percent complete and a message about the item being read
            progress.Report(((100 * currentItem) \ numItems, $"Reading '{xImport.Name}'. Item {currentItem} of {numItems}"))
            'Apply overrides. These values are set depeding on group settings
            ApplyOverridingGroupParameters(xImport)

            'Actually load data and start updating
            xImport.ReadDataAndStartImportProcess()
        Next

        progress.Report((-1, ""))
        ct.ThrowIfCancellationRequested()
    End Sub
    Private Sub ApplyOverridingGroupParameters(xImport As AutoImportItem)
        If Not String.IsNullOrWhiteSpace(OverridingSourceFileAddress) Then
            xImport.SourceFileAddress = OverridingSourceFileAddress
        End If
        If ModelToApplyTo IsNot Nothing Then
            xImport.ModelToApplyTo = ModelToApplyTo
        End If
        If Not String.IsNullOrWhiteSpace(OverridingScenarioOptionString) Then
            xImport.ScenarioOptionString = OverridingScenarioOptionString
        End If
        If Not String.IsNullOrWhiteSpace(OverridingSelectedScenarioName) Then
            xImport.SelectedScenarioName = OverridingSelectedScenarioName
        End If
        If Not String.IsNullOrWhiteSpace(SQLWhereClause) Then
            ' The clause is added after a single space to the item's query as it was before any earlier run added one.
            Dim baseQuery As String = xImport.SourceQueryOrRange
            Dim previous As (Original As String, Applied As String)
            ' Example: query "SELECT * FROM T" and clause " WHERE A=1 " give "SELECT * FROM T
            ' WHERE A=1". On the next run the query still equals the stored result, so the stored
            ' original is reused and the clause is not added twice. If the query was changed in
            ' between, the changed text becomes the new base.
            If appliedQueries.TryGetValue(xImport, previous) AndAlso previous.Applied = baseQuery Then
                baseQuery = previous.Original
            End If
            xImport.SourceQueryOrRange = baseQuery & " " & Trim(SQLWhereClause)
            appliedQueries(xImport) = (baseQuery, xImport.SourceQueryOrRange)
        End If

    End Sub

End Class
