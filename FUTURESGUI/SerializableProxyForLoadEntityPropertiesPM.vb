' Copies the settings of a load-entity-properties-from-Excel presentation model into plain
' strings, booleans and a name list so they can be XML-serialized under the root
' FUTURE_LoadProperties. The constructor takes a one-time snapshot of the model's values.
Imports FUTURES.Core
Imports MathNet.Numerics.LinearAlgebra.Factorization
Imports Syncfusion.DataSource.Extensions
Imports Syncfusion.XlsIO
Imports System.Linq
Imports System.Xml.Serialization

''' <summary>
''' Object used to format selected entity properties for loading from excel
''' </summary>
<Serializable, XmlRoot("FUTURE_LoadProperties")>
Public Class SerializableProxyForLoadEntityPropertiesPM

    ''' <summary>
    ''' Holds the type's full name rather than the type itself, so it serializes as text.
    ''' </summary>
    Public Property SelectedEntityTypeName As String
    Public Property ScenarioOptionString As String
    Public Property SelectedScenarioName As String
    Public Property SourceExcelFile As String
    Public Property SourceExcelRange As String
    Public Property SourceSQL As String
    Public Property SourceSQLAfterWhere As String
    Public Property SourceHasDataHeaders As Boolean
    ''' <summary>
    ''' Created empty up front so the constructor can Add to it directly.
    ''' </summary>
    Public Property MappedPropertyNames As New List(Of String)
    Public Property SkipProcessing As Boolean = False

    ''' <summary>
    ''' XmlSerializer needs a public parameterless constructor to deserialize.
    ''' </summary>
    Public Sub New()

    End Sub
    Public Sub New(itemToProxy As LoadEntityPropsFromExcelPresentationModel)

        With itemToProxy
            SelectedEntityTypeName = .SelectedEntityType.FullName
            ScenarioOptionString = .ScenarioOption.ToString()
            ' The scenario name is recorded only for single-scenario loads and stays Nothing for
            ' any other option.
            If .ScenarioOption = ScenarioOptions.ApplyToSingleScenario Then
                SelectedScenarioName = .SelectedScenario.ScenarioName
            End If
            SourceExcelFile = .SourceExcelFilePath
            SourceExcelRange = .SourceExcelRange
            SourceSQL = .SourceSQL
            SourceHasDataHeaders = .SourceHasDataHeaders
            ' Only each mapping's display name is kept, in list order.
            For Each _mapping As ColumnMapping In .ColumnMappingsList
                MappedPropertyNames.Add(_mapping.PropertyInfo.DisplayName)
            Next
            SkipProcessing = .SkipProcessing
        End With
    End Sub
End Class
