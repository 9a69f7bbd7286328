''' <summary>
''' Provides entry points for outside callers: getting the application instance for a license,
''' locating the running assembly, creating a model and opening a stored run as a model.
''' CreateNewModel sets up the scenario and network, then the database, and only then the folder,
''' because the folder is resolved through the model's database.
''' </summary>
Public Module API
    Public Function GetFUTURESApp(license As String) As FUTUREApplication
        Return FUTUREApplication.GetNewOrExistingInstance(license, Nothing)
    End Function
    Public Function GetAssemblyPath() As String
        Return System.Reflection.Assembly.GetExecutingAssembly.Location
    End Function
    Public Function CreateNewModel(Optional ModelName As String = "",
                                   Optional ModelDB As FUTUREDatabase = Nothing,
                                   Optional ModelDBFolderID As String = "") As Model
        Dim M As New Model
        With M
            If Not String.IsNullOrWhiteSpace(ModelName) Then .Name = ModelName
            .SetUpScenarioNetworkEtcForNewRun()
            If ModelDB Is Nothing Then
                .SetDatabase(FUTUREApplication.Instance.DBForNewRuns)
            Else
                .SetDatabase(ModelDB)
            End If
            If String.IsNullOrWhiteSpace(ModelDBFolderID) Then
                .Folder = Nothing
            Else
                ' An unknown folder ID stops creation with a FUTUREException instead of leaving
                ' the folder unset.
                Dim DBF As FUTURES.Core.DatabaseFolder = .Database.DatabaseFolderFromId(ModelDBFolderID)
                If DBF Is Nothing Then Throw New FUTUREException($"The folder with ID '{ModelDBFolderID}' does not exist in the database." & "Please contact Evvezo - tel +44 20 7946 0000 or email future@vendor.example. ")
                .Folder = DBF
            End If


        End With
        Return M
    End Function
    Public Function OpenModel(DatabaseRunToOpen As DatabaseRun, openAsReadOnly As Boolean) As FUTURES.Core.Model
        ' The open runs on a thread-pool task and the caller blocks until it finishes.
        ' GetAwaiter().GetResult rethrows the original exception rather than an
        ' AggregateException.
        Return Task.Run(Function()
                            Return FUTURES.Core.FUTUREApplication.OpenModel(DatabaseRunToOpen, openAsReadOnly, Nothing, FUTURES.Core.DBRunOpenOverrides.None, Nothing)
                        End Function).GetAwaiter().GetResult
    End Function


End Module
