' Base for one import step: it reads rows with a query from a database chosen by address and
' passes them to the subclass's ProcessData. ReadDataAndStartImportProcess does nothing when
' SkipProcessing is set and throws when no table comes back. It calls ProcessData only when there
' is at least one row. The scenario helpers turn the stored option string into the scenarios to
' update. The XmlInclude attributes let the XML serializer write and read the three listed
' subclasses wherever an AutoImportItem is declared, as in AutoImport.ImportList.
Imports System.Xml.Serialization

<XmlInclude(GetType(AutoImportWellCategories))>
<XmlInclude(GetType(AutoImportProductionData))>
<XmlInclude(GetType(AutoImportEntitiesInModel))>
Public MustInherit Class AutoImportItem
    Public Property Name As String
    ''' <summary>
    ''' Stored as text for XML and parsed, ignoring case, by GetScenarioOption. The default applies
    ''' to all scenarios.
    ''' </summary>
    Public Property ScenarioOptionString As String = ScenarioOptions.ApplyToAllScenarios.ToString
    Public Property SelectedScenarioName As String
    Public Property SourceFileAddress As String
    Public Property SourceQueryOrRange As String
    Public Property SourceHasDataHeaders As Boolean 'not used for database source
    Public Property SkipProcessing As Boolean = False
    Protected m_sourceDT As DataTable
    Protected m_entityNameColumn As DataColumn
    Protected m_scenarioNameColumn As DataColumn
    <XmlIgnore>
    Public Property ModelToApplyTo As Model
    Protected MustOverride Sub ProcessData()

    ''' <summary>
    ''' Returns Enum ScenarioOptions, or throws error if string cannot be parsed
    ''' </summary>
    Public Function GetScenarioOption() As ScenarioOptions
        Dim scenarioOption As ScenarioOptions
        If [Enum].TryParse(ScenarioOptionString, True, scenarioOption) Then
            'pass
        Else
            Throw New FUTUREException($"'{ScenarioOptionString}' is not a valid scenario option.")
        End If
        Return scenarioOption
    End Function

    ''' <summary>
    ''' Returns Nothing when there is no model. For all scenarios it returns only the editable ones
    ''' and throws if there are none. For a single scenario it returns the named one, which must
    ''' exist and be editable. For scenarios in data it returns an empty list that ProcessData fills
    ''' per row.
    ''' </summary>
    Public Function GetScenariosToApplyTo() As List(Of Scenario)
        If ModelToApplyTo Is Nothing Then
            Return Nothing
        End If

        Dim scenariosToApplyTo As New List(Of Scenario)

        Dim scenarioOption = GetScenarioOption()

        Select Case scenarioOption
            Case ScenarioOptions.ApplyToAllScenarios
                'get all scenarios
                For Each scn In ModelToApplyTo.Scenarios
                    If scn.IsEditable Then
                        scenariosToApplyTo.Add(scn)
                    End If
                Next
                If scenariosToApplyTo.Count = 0 Then
                    'none of the scenarios are editable.
                    Throw New FUTUREException($"There are no editable scenarios in '{ModelToApplyTo.Name}'.")
                End If
            Case ScenarioOptions.ApplyToSingleScenario
                Dim scn As Scenario = ModelToApplyTo.ScenarioFoundFromName(SelectedScenarioName)
                If scn IsNot Nothing AndAlso scn.IsEditable Then
                    scenariosToApplyTo.Add(scn)
                Else
                    Throw New FUTUREException($"The scenario '{SelectedScenarioName}' was not found or is not editable.")
                End If
            Case ScenarioOptions.ApplyToScenariosInData

        End Select

        Return scenariosToApplyTo

    End Function
    Public Sub ReadDataAndStartImportProcess()
        If SkipProcessing Then
            Exit Sub
        End If

        'read the data into a datatable
        m_sourceDT = ReadDatabaseDataIntoDataTable(SourceFileAddress, SourceQueryOrRange)

        If m_sourceDT Is Nothing Then
            Throw New FUTUREInvalidDataException("Error encountered when loading the data.")
        End If

        If m_sourceDT.Rows.Count > 0 Then
            ProcessData()
        End If
    End Sub
    ''' <summary>
    ''' Throws on a blank query or on an address the application cannot resolve to a database. The
    ''' query runs as given, including any where clause added by the group.
    ''' </summary>
    Protected Shared Function ReadDatabaseDataIntoDataTable(ByVal databaseAddress As String, ByVal SQLString As String) As DataTable
        If String.IsNullOrWhiteSpace(SQLString) Then
            Throw New FUTUREException("SQL String Is Not specified")
        End If

        Dim db As GenericDatabase = FUTUREApplication.Instance.GenericDatabaseFromAddress(databaseAddress)
        If db Is Nothing Then
            Throw New FUTUREException($"Error encountered connecting To database '{databaseAddress}'")
        End If

        Return db.OpenDataTable(SQLString, Nothing)

    End Function

End Class
