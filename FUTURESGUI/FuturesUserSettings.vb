' Holds the per-user preferences of the application and stores them as a Unicode XML file in the
' current user's application data folder, using XmlSerializer. Most members are properties backed
' by fields whose initializers supply the defaults. XmlSerializer only assigns elements it finds,
' so any setting missing from an older file keeps its default after loading. ReadFromFile always
' returns an object and falls back to a fresh default instance when the file is absent or
' unreadable, while Save writes the whole object back. Recent-item lists are held as MRU objects
' in ListOfMRUs and created on demand by GetMRU, which also moves two older newline-separated
' strings into them when the matching list is first created.
Imports System.Drawing.Design
Imports System.IO
Imports System.Xml
Imports System.Xml.Serialization
Imports System.Text
Imports System.ComponentModel
Imports FUTURES.Core

''' <summary>
'''    User settings wrapped in a class enabling serialisation.
'''    Most settings are simple values, e.g strings or numbers, but a few are themselves classes.
''' </summary>
Public Class FuturesUserSettings


#Region "Members"
    ''' <summary>
    ''' Nested settings object, written as a child element of the settings XML. It is created here,
    ''' so a freshly built or partly loaded instance never exposes Nothing unless a caller assigns
    ''' it.
    ''' </summary>
    Private _CoreSettings As FUTURESCoreSettings = New FUTURESCoreSettings
    ''' <summary>
    ''' Start-up choices are kept as free strings with defaults. No setter validates them, so any
    ''' string read from the file is returned unchanged.
    ''' </summary>
    Private _MainFormStartUpPreference As String = "NewRun"
    Private _MostRecentDatabase As String
    Private _MostRecentRun As String
    Private _RunStartUpItem As String = "WellApprovalManager"
    Private _OpenRunMaximized As Boolean = False
    Private _ShowWellApprovalManager As Boolean = True
    Private _ShowReservoirs As Boolean = True
    Private _ShowNetworks As Boolean = True
    Private _ItalicizeInjectionWells As Boolean = False
    Private _StrikeoutDisabledWells As Boolean = False
    Private _ItalicizeInjectionNodes As Boolean = False
    Private _StrikeoutDisabledNodes As Boolean = False
    Private _HideWellApprovalsBottomPanel As Boolean = False
    Private _HideNodeApprovalsBottomPanel As Boolean = False
    Private _HideModificationsApprovalsBottomPanel As Boolean = False
    ''' <summary>
    ''' Defaults for the main window's position and size, used until a saved value replaces them.
    ''' The setters make no range checks, so whatever integers were stored are returned as they are.
    ''' </summary>
    Private _MainFormLeft As Integer = 50
    Private _MainFormTop As Integer = 50
    Private _MainFormWidth As Integer = 1100
    Private _MainFormHeight As Integer = 800
    Private _MainFormWindowState As FormWindowState = FormWindowState.Normal
    ''' <summary>
    ''' Colour and gas choice are plain text rather than enums, and nothing here checks their
    ''' values.
    ''' </summary>
    Private _OilPlotColour As String = "Green"
    Private _DisplayVoidageAndReplacmentInCharts As Boolean = True
    ''' <summary>
    ''' Unlike its neighbours this is a public field, not a property. XmlSerializer still writes and
    ''' reads public fields, so it is saved and loaded like the rest.
    ''' </summary>
    Public DisplayCapacitiesInOpDayChart As Boolean = True
    Private _GasProducedOrTotal As String = "Total"
    Private _FutureDatabaseDirectory As String
    Private _ExcelDirectory As String
    Private _OFMDirectory As String
    Private _VFPDirectory As String
    Private _RSM_FileOpenDirectory As String
    Private _FileOpenDialogFilterIndex As Integer = 0
    Private _AuthorisationCode As Integer = 0
    Private _ChangeScenarioEntityByClickingOnLine As Boolean = True
    Private _SelectScenariosWhenEditingTableOfEntities As Boolean = True
    Private _JpegDeclineDirectory As String
    Private _AuthorisationFromDatabase As Boolean = False
    Private _DatabaseForLicenseAuthorisation As String
    ''' <summary>
    ''' Default query names, replaced by any value found in the loaded file.
    ''' </summary>
    Private _QueryNameForHistoricalData As String = "EVVEZOFUTUREDOWNLOAD"
    Private _QueryNameForWellTestData As String = "EVVEZOFUTUREWELLTESTDOWNLOAD"
    Private _DatabaseForLoadingHistoricalData As String
    Private _DatabaseForLoadingWellTestData As String
    Private _PHDWinCsvDirectory As String
    Private _PHDWinFutureDirectory As String
    ''' <summary>
    ''' Default colour for water injection. It reaches the XML only through
    ''' ColorHtmlForWaterInjection, because the Color property itself is excluded from
    ''' serialization.
    ''' </summary>
    Private _ColorForWaterInjection As System.Drawing.Color = Drawing.Color.Navy
    Private _UseOilCutInsteadOfWaterCutInDeclineChart As Boolean = False
    Private _ShowRatesPerProdDayNotCalDay As Boolean = False
    Private _DragAlsoLowerNodes As Boolean = False
    Private _SelectionXmlDirectory As String
    Private _NumberOfOtherDeclinesInChart As Integer = 10
    ''' <summary>
    ''' Newline-separated recent lists. CreateMRU moves their contents into MRU objects and then
    ''' empties them, so they stay blank afterwards unless something assigns them again.
    ''' </summary>
    Private _MRUDatabases As String
    Private _MRUFutureModels As String
    ''' <summary>
    ''' Capacity copied into each MRU when CreateMRU builds it. Changing it later does not alter
    ''' MRUs that already exist, because the integer is copied at creation.
    ''' </summary>
    Private _MRUMaxEntries As Integer = 10
    Private _IsUsingCommunityLicence As Boolean = False
    ''' <summary>
    ''' Public parameterless constructor that XmlSerializer needs in order to create the instance
    ''' before filling its properties from the file.
    ''' </summary>
    Public Sub New()
    End Sub
    ''' <summary>
    ''' Path that Save writes to: the fixed file name inside the current user's application data
    ''' folder.
    ''' </summary>
    Private Shared ReadOnly Property NameOfSettingsFile As String
        Get
            Return Path.Combine(My.Computer.FileSystem.SpecialDirectories.CurrentUserApplicationData, "FuturesUserSettings.xml")
        End Get
    End Property
    ''' <summary>
    ''' Path that the parameterless ReadFromFile reads from, resolved by a FileUtilities helper from
    ''' the same file name. Save never uses it and always writes to NameOfSettingsFile, so the read
    ''' and write paths can differ.
    ''' </summary>
    Friend Shared ReadOnly Property NameOfSettingsFileOrPrevious As String
        Get
            Return FileUtilities.GetCurrentOrPreviousFileInUserApplicationDataDirectory("FuturesUserSettings.xml")
        End Get
    End Property
#End Region 'Members

#Region "Properties"

#Region "Simple Value Properties"

    Public Property CoreSettings As FUTURESCoreSettings
        Get
            Return _CoreSettings
        End Get
        Set
            _CoreSettings = Value
        End Set
    End Property


    Public Property MainFormStartUpPreference As String
        Get
            Return _MainFormStartUpPreference
        End Get
        Set
            _MainFormStartUpPreference = Value
        End Set
    End Property
    Public Property MostRecentDatabase As String
        Get
            Return _MostRecentDatabase
        End Get
        Set
            _MostRecentDatabase = Value
        End Set
    End Property
    Public Property MostRecentRun As String
        Get
            Return _MostRecentRun
        End Get
        Set
            _MostRecentRun = Value
        End Set
    End Property
    Public Property RunStartUpItem As String
        Get
            Return _RunStartUpItem
        End Get
        Set
            _RunStartUpItem = Value
        End Set
    End Property
    Public Property OpenRunMaximized As Boolean
        Get
            Return _OpenRunMaximized
        End Get
        Set
            _OpenRunMaximized = Value
        End Set
    End Property
    Public Property ShowWellApprovalManager As Boolean
        Get
            Return _ShowWellApprovalManager
        End Get
        Set
            _ShowWellApprovalManager = Value
        End Set
    End Property
    Public Property ShowReservoirs As Boolean
        Get
            Return _ShowReservoirs
        End Get
        Set
            _ShowReservoirs = Value
        End Set
    End Property
    Public Property ShowNetworks As Boolean
        Get
            Return _ShowNetworks
        End Get
        Set
            _ShowNetworks = Value
        End Set
    End Property
    Public Property ItalicizeInjectionWells As Boolean
        Get
            Return _ItalicizeInjectionWells
        End Get
        Set
            _ItalicizeInjectionWells = Value
        End Set
    End Property

    Public Property StrikeoutDisabledWells As Boolean
        Get
            Return _StrikeoutDisabledWells
        End Get
        Set
            _StrikeoutDisabledWells = Value
        End Set
    End Property

    Public Property ItalicizeInjectionNodes As Boolean
        Get
            Return _ItalicizeInjectionNodes
        End Get
        Set
            _ItalicizeInjectionNodes = Value
        End Set
    End Property

    Public Property StrikeoutDisabledNodes As Boolean
        Get
            Return _StrikeoutDisabledNodes
        End Get
        Set
            _StrikeoutDisabledNodes = Value
        End Set
    End Property

    Public Property HideWellApprovalsBottomPanel As Boolean
        Get
            Return _HideWellApprovalsBottomPanel
        End Get
        Set
            _HideWellApprovalsBottomPanel = Value
        End Set
    End Property

    Public Property HideNodeApprovalsBottomPanel As Boolean
        Get
            Return _HideNodeApprovalsBottomPanel
        End Get
        Set
            _HideNodeApprovalsBottomPanel = Value
        End Set
    End Property

    Public Property HideModificationsApprovalsBottomPanel As Boolean
        Get
            Return _HideModificationsApprovalsBottomPanel
        End Get
        Set
            _HideModificationsApprovalsBottomPanel = Value
        End Set
    End Property

    Public Property MainFormLeft As Integer
        Get
            Return _MainFormLeft
        End Get
        Set
            _MainFormLeft = Value
        End Set
    End Property
    Public Property MainFormTop As Integer
        Get
            Return _MainFormTop
        End Get
        Set
            _MainFormTop = Value
        End Set
    End Property
    Public Property MainFormWidth As Integer
        Get
            Return _MainFormWidth
        End Get
        Set
            _MainFormWidth = Value
        End Set
    End Property
    Public Property MainFormHeight As Integer
        Get
            Return _MainFormHeight
        End Get
        Set
            _MainFormHeight = Value
        End Set
    End Property
    Public Property MainFormWindowState As FormWindowState
        Get
            Return _MainFormWindowState
        End Get
        Set
            _MainFormWindowState = Value
        End Set
    End Property
    Public Property OilPlotColour As String
        Get
            Return _OilPlotColour
        End Get
        Set
            _OilPlotColour = Value
        End Set
    End Property
    Public Property DisplayVoidageAndReplacmentInCharts As Boolean
        Get
            Return _DisplayVoidageAndReplacmentInCharts
        End Get
        Set
            _DisplayVoidageAndReplacmentInCharts = Value
        End Set
    End Property

    Public Property GasProducedOrTotal As String
        Get
            Return _GasProducedOrTotal
        End Get
        Set
            _GasProducedOrTotal = Value
        End Set
    End Property

    Public Property FutureDatabaseDirectory As String
        Get
            Return _FutureDatabaseDirectory
        End Get
        Set
            _FutureDatabaseDirectory = Value
        End Set
    End Property
    Public Property ExcelDirectory As String
        Get
            Return _ExcelDirectory
        End Get
        Set
            _ExcelDirectory = Value
        End Set
    End Property
    Public Property OFMDirectory As String
        Get
            Return _OFMDirectory
        End Get
        Set
            _OFMDirectory = Value
        End Set
    End Property
    Public Property VFPDirectory As String
        Get
            Return _VFPDirectory
        End Get
        Set
            _VFPDirectory = Value
        End Set
    End Property
    Public Property RSM_FileOpenDirectory As String
        Get
            Return _RSM_FileOpenDirectory
        End Get
        Set
            _RSM_FileOpenDirectory = Value
        End Set
    End Property
    Public Property FileOpenDialogFilterIndex As Integer
        Get
            Return _FileOpenDialogFilterIndex
        End Get
        Set
            _FileOpenDialogFilterIndex = Value
        End Set
    End Property
    Public Property AuthorisationCode As Integer
        Get
            Return _AuthorisationCode
        End Get
        Set
            _AuthorisationCode = Value
        End Set
    End Property
    Public Property ChangeScenarioEntityByClickingOnLine As Boolean
        Get
            Return _ChangeScenarioEntityByClickingOnLine
        End Get
        Set
            _ChangeScenarioEntityByClickingOnLine = Value
        End Set
    End Property

    Public Property SelectScenariosWhenEditingTableOfEntities As Boolean
        Get
            Return _SelectScenariosWhenEditingTableOfEntities
        End Get
        Set
            _SelectScenariosWhenEditingTableOfEntities = Value
        End Set
    End Property


    Public Property JpegDeclineDirectory As String
        Get
            Return _JpegDeclineDirectory
        End Get
        Set
            _JpegDeclineDirectory = Value
        End Set
    End Property
    Public Property AuthorisationFromDatabase As Boolean
        Get
            Return _AuthorisationFromDatabase
        End Get
        Set
            _AuthorisationFromDatabase = Value
        End Set
    End Property
    Public Property DatabaseForLicenseAuthorisation As String
        Get
            Return _DatabaseForLicenseAuthorisation
        End Get
        Set
            _DatabaseForLicenseAuthorisation = Value
        End Set
    End Property

    Public Property QueryNameForHistoricalData As String
        Get
            Return _QueryNameForHistoricalData
        End Get
        Set
            _QueryNameForHistoricalData = Value
        End Set
    End Property
    Public Property QueryNameForWellTestData As String
        Get
            Return _QueryNameForWellTestData
        End Get
        Set
            _QueryNameForWellTestData = Value
        End Set
    End Property
    Public Property DatabaseForLoadingHistoricalData As String
        Get
            Return _DatabaseForLoadingHistoricalData
        End Get
        Set
            _DatabaseForLoadingHistoricalData = Value
        End Set
    End Property
    Public Property DatabaseForLoadingWellTestData As String
        Get
            Return _DatabaseForLoadingWellTestData
        End Get
        Set
            _DatabaseForLoadingWellTestData = Value
        End Set
    End Property


    Public Property PHDWinCsvDirectory As String
        Get
            Return _PHDWinCsvDirectory
        End Get
        Set
            _PHDWinCsvDirectory = Value
        End Set
    End Property
    Public Property PHDWinFutureDirectory As String
        Get
            Return _PHDWinFutureDirectory
        End Get
        Set
            _PHDWinFutureDirectory = Value
        End Set
    End Property

    ''' <summary>
    ''' Excluded from the XML because XmlSerializer cannot store a Color through public settable
    ''' members. The colour is saved through ColorHtmlForWaterInjection below instead.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnore()>
    Public Property ColorForWaterInjection As System.Drawing.Color
        Get
            Return _ColorForWaterInjection
        End Get
        Set
            _ColorForWaterInjection = Value
        End Set
    End Property
    ''' <summary>
    ''' Serialized form of the water injection colour. ToHtml gives a known colour's name, so the
    ''' default Navy is written as "Navy", while an unnamed colour comes out as a hex string such as
    ''' "#1E90FF". FromHtml turns either form back into a Color. If the stored string cannot be
    ''' parsed, the setter throws during deserialization; ReadFromFile catches this and falls back
    ''' to default settings.
    ''' </summary>
    Public Property ColorHtmlForWaterInjection As String
        Get
            Return System.Drawing.ColorTranslator.ToHtml(_ColorForWaterInjection)
        End Get
        Set(value As String)
            _ColorForWaterInjection = System.Drawing.ColorTranslator.FromHtml(value)
        End Set
    End Property


    Public Property UseOilCutInsteadOfWaterCutInDeclineChart As Boolean
        Get
            Return _UseOilCutInsteadOfWaterCutInDeclineChart
        End Get
        Set
            _UseOilCutInsteadOfWaterCutInDeclineChart = Value
        End Set
    End Property
    Public Property ShowRatesPerProdDayNotCalDay As Boolean
        Get
            Return _ShowRatesPerProdDayNotCalDay
        End Get
        Set
            _ShowRatesPerProdDayNotCalDay = Value
        End Set
    End Property

    Public Property DragAlsoLowerNodes As Boolean
        Get
            Return _DragAlsoLowerNodes
        End Get
        Set
            _DragAlsoLowerNodes = Value
        End Set
    End Property
    Public Property SelectionXmlDirectory As String
        Get
            Return _SelectionXmlDirectory
        End Get
        Set
            _SelectionXmlDirectory = Value
        End Set
    End Property

    Public Property NumberOfOtherDeclinesInChart As Integer
        Get
            Return _NumberOfOtherDeclinesInChart
        End Get
        Set
            _NumberOfOtherDeclinesInChart = Value
        End Set
    End Property

    Public Property MRUDatabases As String
        Get
            Return _MRUDatabases
        End Get
        Set
            _MRUDatabases = Value
        End Set
    End Property

    Public Property MRUFutureModels As String
        Get
            Return _MRUFutureModels
        End Get
        Set
            _MRUFutureModels = Value
        End Set
    End Property

    Public Property MRUMaxEntries As Integer
        Get
            Return _MRUMaxEntries
        End Get
        Set
            _MRUMaxEntries = Value
        End Set
    End Property

    Public Property IsUsingCommunityLicence As Boolean
        Get
            Return _IsUsingCommunityLicence
        End Get
        Set(value As Boolean)
            _IsUsingCommunityLicence = value
        End Set
    End Property

    ''' <summary>
    ''' Fixed early default, kept until the loaded file supplies a value.
    ''' </summary>
    Private _LastStarted As DateTime = #1/1/1900#
    Public Property LastStarted As DateTime
        Get
            Return _LastStarted
        End Get
        Set(value As DateTime)
            _LastStarted = value
        End Set
    End Property

    Private _SkinThemeName As String = "FUTUREThemeWinForms"
    Public Property SkinThemeName As String
        Get
            Return _SkinThemeName
        End Get
        Set(value As String)
            _SkinThemeName = value
        End Set
    End Property

    Private _MapAlignmentXML As String
    Public Property MapAlignmentXML As String
        Get
            Return _MapAlignmentXML
        End Get
        Set(value As String)
            _MapAlignmentXML = value
        End Set
    End Property

    Private _ImageDirectory As String
    Public Property ImageDirectory As String
        Get
            Return _ImageDirectory
        End Get
        Set(value As String)
            _ImageDirectory = value
        End Set
    End Property

    ''' <summary>
    ''' Set from the running application's version, so a new instance reports the current version.
    ''' Loading a file that contains this element overwrites it with the stored value.
    ''' </summary>
    Private _LastStartedVersionString As String = My.Application.Info.Version.ToString
    Public Property LastStartedVersionString As String
        Get
            Return _LastStartedVersionString
        End Get
        Set(value As String)
            _LastStartedVersionString = value
        End Set
    End Property

    ''' <summary>
    ''' Created up front so callers can add form values without a null check. The dictionary type is
    ''' the one that lets this member serialize with the rest.
    ''' </summary>
    Private _FormValuesDictionary As New XMLSerializableDictionary(Of String, String)
    Public Property FormValuesDictionary As XMLSerializableDictionary(Of String, String)
        Get
            Return _FormValuesDictionary
        End Get
        Set(value As XMLSerializableDictionary(Of String, String))
            _FormValuesDictionary = value
        End Set
    End Property

#End Region

#Region "Compound Value Properties"


#End Region 'Compound Value Properties

#End Region 'Properties

#Region "Methods"

    ''' <summary>
    ''' Serializes every public read/write property and public field of this instance, replacing any
    ''' existing file because append is False. The Unicode encoding must match the one ReadFromFile
    ''' uses, or the file will not read back. Exceptions from writing are not caught here and reach
    ''' the caller.
    ''' </summary>
    Friend Sub Save()
        Dim xmlSerialiser As New XmlSerializer(Me.GetType())
        Using writer As New StreamWriter(NameOfSettingsFile, False, Encoding.Unicode)
            xmlSerialiser.Serialize(writer, Me)
        End Using
    End Sub
    ''' <summary>
    ''' Default load entry point. It reads from the current-or-previous settings path, not the path
    ''' Save writes to.
    ''' </summary>
    Friend Shared Function ReadFromFile() As FuturesUserSettings
        Return ReadFromFile(FuturesUserSettings.NameOfSettingsFileOrPrevious)
    End Function
    ''' <summary>
    ''' Never returns Nothing. A missing file silently yields default settings. Any exception while
    ''' opening or deserializing shows a message and also yields defaults, so partial data from a
    ''' broken file is never returned.
    ''' </summary>
    Friend Shared Function ReadFromFile(ByVal fileAddress As String) As FuturesUserSettings
        Dim userSettings As FuturesUserSettings = Nothing
        Try
            ' A missing file is not treated as an error: userSettings stays Nothing and is
            ' replaced by defaults below, without any message.
            If File.Exists(fileAddress) = True Then
                Dim serialiserForUserSettings As New XmlSerializer(GetType(FuturesUserSettings))
                ' Encoding.Unicode matches Save's writer. The Using block closes the stream
                ' whether or not deserialization succeeds.
                Using reader As New StreamReader(fileAddress, Encoding.Unicode)
                    userSettings = CType(serialiserForUserSettings.Deserialize(XmlReader.Create(reader)), FuturesUserSettings)
                End Using
            End If
        Catch ex As Exception

            ' Reports the failure to the user through the application's message helper. Execution
            ' then continues to the default-object fallback instead of rethrowing.
            EvvezoTaskDialog.EvvezoMsgBox("Problem encountered when reading user settings from file. Details - " + ex.Message + vbLf + vbLf + "Please contact Evvezo - tel +44 20 7946 0000 or email support@vendor.example. ", MsgBoxStyle.Exclamation, "Evvezo FUTURES")
        End Try
        ' Covers both the missing-file case and the failure case, which are the only ways
        ' userSettings can still be Nothing here.
        If userSettings Is Nothing Then
            userSettings = New FuturesUserSettings
        End If
        Return userSettings
    End Function
    Friend Sub Upgrade()
    End Sub

#End Region 'Methods

#Region "MRU Entries"

    ''' <summary>
    ''' Recent lists saved with the settings. Entries are matched by ListID ignoring case, and
    ''' GetMRU appends new ones as CreateMRU accepts them.
    ''' </summary>
    Public Property ListOfMRUs As List(Of MRU) = New List(Of MRU)
    ''' <summary>
    ''' Returns the first MRU whose ListID equals the argument ignoring case; otherwise it tries to
    ''' create one. The result is Nothing for a blank ID and for any ID that CreateMRU rejects, so
    ''' callers must check. For example, once a list with ID "Databases" is stored,
    ''' GetMRU("databases") returns that same object rather than creating a second one.
    ''' </summary>
    Public Function GetMRU(ListID As String) As MRU

        ' Blank IDs are rejected before the search, so no list is ever created for them.
        If String.IsNullOrWhiteSpace(ListID) Then Return Nothing

        For Each m In ListOfMRUs
            If String.Equals(ListID, m.ListID, StringComparison.OrdinalIgnoreCase) Then
                Return m
            End If
        Next

        ' Reached only when no stored list matches, so each accepted ID is created once and found
        ' by the loop on later calls.
        Return CreateMRU(ListID)

    End Function

    ''' <summary>
    ''' Creates and registers an MRU only if MRU.IsIDNamedList accepts the ID or the ID resolves to
    ''' a database address. Otherwise it returns Nothing and leaves ListOfMRUs unchanged.
    ''' </summary>
    Private Function CreateMRU(ListID As String) As MRU

        Dim isIDReserved As Boolean
        Dim isDatabaseAddress As Boolean

        If MRU.IsIDNamedList(ListID) Then

            isIDReserved = True
            isDatabaseAddress = False

        Else

            ' Tries to resolve the ID as a database address. A ConnectionFailsException is treated
            ' the same as a Nothing result, and the ID is rejected. Other exceptions are not
            ' caught and propagate to the caller of GetMRU.
            Dim futuredatabase As FUTUREDatabase = Nothing
            Try
                futuredatabase = FUTUREApplication.Instance().FutureDatabaseFromAddress(ListID)
            Catch ex As ConnectionFailsException
                futuredatabase = Nothing
            End Try

            If futuredatabase Is Nothing Then
                isIDReserved = False
                isDatabaseAddress = False
            Else
                isIDReserved = False
                isDatabaseAddress = True
            End If

        End If

        If isIDReserved OrElse isDatabaseAddress Then

            ' The capacity is taken from MRUMaxEntries at this moment. The list is added to
            ' ListOfMRUs before migration fills it, and both steps work on the same object.
            Dim newMRU As New MRU() With {.ListID = ListID, .MaxItemCount = MRUMaxEntries}
            ListOfMRUs.Add(newMRU)

            ' If this is the first time this machine has used this version,
            ' check user settings for legacy MRU values, populate the new MRU data objects and 
            ' remove the legacy setting data.

            If Not String.IsNullOrWhiteSpace(MRUDatabases) AndAlso String.Equals(ListID, "Databases", StringComparison.OrdinalIgnoreCase) Then
                ' The old string holds one entry per line-feed-separated segment. Migration runs
                ' only when the ID passed the check above and the old string is not blank, and
                ' only here when the list is created. The loop goes from the last index down to 0,
                ' so the first stored line is added last: for "A", "B", "C" the calls go C, then
                ' B, then A.
                Dim databases As String() = MRUDatabases.Split(Chr(10))
                For i As Integer = databases.GetUpperBound(0) To 0 Step -1
                    newMRU.AddMostRecentItem(databases(i))
                Next
                ' Clearing the string stops the migration from running again. The cleared value
                ' and the new MRU reach disk only on the next Save.
                MRUDatabases = String.Empty
            ElseIf Not String.IsNullOrWhiteSpace(MRUFutureModels) AndAlso String.Equals(ListID, "ModelsInDatabases", StringComparison.OrdinalIgnoreCase) Then
                ' Same migration for the models list, matched by its ID ignoring case. Only one of
                ' the two branches can run in a call.
                Dim models As String() = MRUFutureModels.Split(Chr(10))
                For i As Integer = models.GetUpperBound(0) To 0 Step -1
                    newMRU.AddMostRecentItem(models(i))
                Next
                ' Cleared for the same reason as MRUDatabases above.
                MRUFutureModels = String.Empty
            End If

            Return newMRU

        End If

        ' An ID that is neither reserved nor a resolvable database gets no list. Nothing is
        ' stored, so a later GetMRU with the same ID repeats the database lookup.
        Return Nothing

    End Function

#End Region

End Class
