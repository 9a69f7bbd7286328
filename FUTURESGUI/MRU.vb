' Keeps a most-recently-used list of paths, newest first, capped at MaxItemCount, and raises
' ListChanged after each add or remove. Setting ListID picks the file-dialog filter and default
' extension from fixed per-ID tables, so set it before reading FileDialogFilter or FileExtension.
' When the list is empty, LatestDirectory falls back to a directory from the main form's user
' settings, or from the application's export directory, for that ID. IDs are matched as exact
' strings, and unknown IDs get empty filters, extensions and directories.
Imports FUTURES.Core
Imports System.Linq
Public Class MRU

#Region " User-Defined Example Most-Recently-Used (MRU) Lists "
    ' To create a new named MRU list follow these steps:
    ' Define a child class to instantiate these lists in the constructor below, without any parameters.
    ' Add a const to define the MRU list name here.
    ' Add the name to NamedLists()
    ' Add the following to DEPRECATED_GetDirectoryRegistrySetting()
    ' Add a new Case to GetDefaultExtension() and GetFileDialogFilters().

    ' Statically-configured MRU Lists
    ' IDs must be less than 20 characters
    Public Const MRU_Databases As String = "Databases"
    Public Const MRU_ModelsInDatabases As String = "ModelsInDatabases"
    Public Const MRU_ExcelImport As String = "ExcelImportFiles"
    Public Const MRU_ExcelExport As String = "ExcelExportFiles"
    Public Const MRU_OFMFiles As String = "OFMFiles"
    Public Const MRU_VFPFiles As String = "VFPFiles"
    Public Const MRU_RSMFiles As String = "RSMFiles"
    Public Const MRU_CSVFiles As String = "CSVFiles"
    Public Const MRU_PHDWinFUTURESFiles As String = "PHDWinFuturesFiles"
    Public Const MRU_PHDWinCSVFiles As String = "PHDWinCSVFiles"
    Public Const MRU_XMLFiles As String = "XMLFiles"
    Public Const MRU_AutoImportFiles As String = "XMLFiles"
    Public Const MRU_ImageFiles As String = "ImageFiles"

    ''' <summary>
    ''' IsIDNamedList treats only the IDs in this array as named lists, and matching is exact and
    ''' case-sensitive.
    ''' </summary>
    Private Shared NamedLists() As String = {MRU_Databases, MRU_ModelsInDatabases, MRU_ExcelImport, MRU_ExcelExport, MRU_OFMFiles, MRU_VFPFiles, MRU_RSMFiles, MRU_CSVFiles, MRU_PHDWinFUTURESFiles, MRU_PHDWinCSVFiles, MRU_XMLFiles, MRU_ImageFiles, MRU_AutoImportFiles}

#End Region

#Region " Instance Code "
    ''' <summary>
    ''' A new list holds up to ten entries until MaxItemCount is changed. ListID starts unset, so
    ''' the dialog filter stays unset until an ID is assigned.
    ''' </summary>
    Sub New()
        Me.MaxItemCount = 10
        Me.Items = New List(Of String)
    End Sub
    Public Property MaxItemCount As Integer
    Public Property Items As List(Of String)
    Private m_ListID As String
    Private m_dialogFilter As String
    Private m_defaultExtension As String = String.Empty
    Private m_userdefinedExtension As String = String.Empty

    Public Event ListChanged(ByVal sender As Object)
    Protected Overridable Sub OnListChanged()
        RaiseEvent ListChanged(Me)
    End Sub

    Public Property ListID As String
        Get
            Return m_ListID
        End Get
        Set(value As String)
            ' Assigning an ID recomputes both the filter and the default extension, but keeps any
            ' user-defined extension set through FileExtension.
            Me.m_ListID = value
            Me.m_dialogFilter = GetFileDialogFilters(Me.ListID)
            Me.m_defaultExtension = GetDefaultExtension(Me.ListID)
        End Set
    End Property

    Public ReadOnly Property LatestDirectory() As String
        Get
            ' Items(0) is the newest entry, so its folder is the latest one used; for example, a
            ' first item D:\Runs\a.xlsx gives D:\Runs.
            If Me.Items.Count > 0 Then
                Return IO.Path.GetDirectoryName(Me.Items.First)
            Else
                Return DEPRECATED_GetDirectoryRegistrySetting(Me.ListID)
            End If
        End Get
    End Property

    Public Sub AddMostRecentItem(newItem As String)
        ' The list's default string equality is used, so paths that differ only in letter case are
        ' kept as separate entries. An existing entry is moved to the front instead of being
        ' inserted again, so the count does not grow and no trim is needed.
        If Me.Items.Contains(newItem) Then
            Me.Items.Move(newItem, 0)
        Else
            Me.Items.Insert(0, newItem)
            ' Trim the list to the maximum size
            If Me.Items.Count > Me.MaxItemCount Then
                ' Inserting at the front pushes the oldest entry to index MaxItemCount. For
                ' example, with a limit of 10 and ten entries, the insert makes eleven and index
                ' 10 is removed. Only one entry is dropped per call.
                Me.Items.RemoveAt(Me.MaxItemCount)
            End If
        End If
        ' Raised on both branches, including when an existing entry was only moved.
        Me.OnListChanged()
    End Sub
    Public Sub RemoveItem(itemToRemove As String)
        ' ListChanged is raised even when the item was not in the list.
        Me.Items.Remove(itemToRemove)
        Me.OnListChanged()
    End Sub

    Public ReadOnly Property IsNamedList As Boolean
        Get
            Return IsIDNamedList(Me.ListID)
        End Get
    End Property
    Public Shared Function IsIDNamedList(IDToLookup As String) As Boolean
        ' Null, empty or whitespace IDs never count as named lists.
        If String.IsNullOrWhiteSpace(IDToLookup) Then
            Return False
        Else
            If NamedLists.Contains(IDToLookup) Then
                Return True
            Else
                Return False
            End If
        End If
    End Function

    Private Shared Function DEPRECATED_GetDirectoryRegistrySetting(IDToLookup As String) As String
        ' Reached only when the list is empty. ExcelExport reads the application's export
        ' directory, not the form settings. ModelsInDatabases, CSVFiles and unknown IDs have no
        ' case here and give an empty string.
        Select Case IDToLookup
            Case MRU_Databases
                Return frmMainV2.Instance.MyFutureUserSettings.FutureDatabaseDirectory
            Case MRU_ExcelImport
                Return frmMainV2.Instance.MyFutureUserSettings.ExcelDirectory
            Case MRU_ExcelExport
                Return FUTUREApplication.Instance.ExportDirectory
            Case MRU_OFMFiles
                Return frmMainV2.Instance.MyFutureUserSettings.OFMDirectory
            Case MRU_VFPFiles
                Return frmMainV2.Instance.MyFutureUserSettings.VFPDirectory
            Case MRU_RSMFiles
                Return frmMainV2.Instance.MyFutureUserSettings.RSM_FileOpenDirectory
            Case MRU_PHDWinFUTURESFiles
                Return frmMainV2.Instance.MyFutureUserSettings.PHDWinFutureDirectory
            Case MRU_PHDWinCSVFiles
                Return frmMainV2.Instance.MyFutureUserSettings.PHDWinCsvDirectory
            Case MRU_XMLFiles
                Return frmMainV2.Instance.MyFutureUserSettings.SelectionXmlDirectory
            Case MRU_ImageFiles
                Return frmMainV2.Instance.MyFutureUserSettings.ImageDirectory
            Case Else
                Return String.Empty
        End Select
    End Function

    Public ReadOnly Property FileDialogFilter As String
        Get
            Return m_dialogFilter
        End Get
    End Property
    Public Property FileExtension As String
        Get
            ' A blank or whitespace user value falls back to the ID's default, so setting it to
            ' Nothing restores the default.
            If String.IsNullOrWhiteSpace(Me.m_userdefinedExtension) Then
                Return Me.m_defaultExtension
            Else
                Return Me.m_userdefinedExtension
            End If
        End Get
        Set(value As String)
            Me.m_userdefinedExtension = value
        End Set
    End Property
#End Region

#Region " Defined Shared MRU_Lists "

    ''' <summary>
    ''' Each filter is a chain of description|pattern pairs, as FileDialog.Filter expects, and the
    ''' first pair is the dialog's initial choice, which is All files for OFMFiles.
    ''' ModelsInDatabases and unknown IDs give an empty filter.
    ''' </summary>
    Private Shared Function GetFileDialogFilters(IDToLookup As String) As String
        Select Case IDToLookup
            Case MRU_Databases, MRU_PHDWinFUTURESFiles
                Return "FUTURES files (*.ftrs, *.ftrl, *.ftrx))|*.ftr*|ODBC data source name files (*.dsn)|*.dsn*|Universal data link files (*.udl)|*.udl*|All files (*.*)|*.*"
            Case MRU_ExcelImport, MRU_ExcelExport
                Return "MS Excel Files (*.xls*)|*.xls*|All files (*.*)|*.*"
            Case MRU_OFMFiles
                Return "All files (*.*)|*.*|SqlServer or Oracle database (*.ftrl)|*.ftrl|ODBC data source name files (*.dsn)|*.dsn*|Universal data link files (*.udl)|*.udl*"
            Case MRU_VFPFiles
                Return "All files (*.*)|*.*"
            Case MRU_RSMFiles
                Return "RSM files (*.rsm)|*.rsm*|Text files (*.txt)|*.txt*|All files (*.*)|*.*"
            Case MRU_CSVFiles
                Return "CSV files (*.csv)|*.csv*|Text files (*.txt)|*.txt*|All files (*.*)|*.*"
            Case MRU_PHDWinCSVFiles
                Return "FUTURES CSV files (*.fut)|*.fut*|CSV files (*.csv)|*.csv*|Text files (*.txt)|*.txt*|All files (*.*)|*.*"
            Case MRU_XMLFiles
                Return "XML files (*.xml)|*.xml*|Text files (*.txt)|*.txt*|All files (*.*)|*.*"
            Case MRU_ImageFiles
                Return "Image Files(*.BMP;*.JPG;*.GIF;*.PNG;*.TIF)|*.BMP;*.JPG;*.GIF;*.JPEG;*.PNG;*.TIF|All files (*.*)|*.*"
            Case Else
                Return String.Empty
        End Select
    End Function

    ''' <summary>
    ''' Extensions include the leading dot. OFMFiles, VFPFiles, ModelsInDatabases and unknown IDs
    ''' give an empty string, so FileExtension stays empty for them unless a user value is set.
    ''' </summary>
    Private Shared Function GetDefaultExtension(IDToLookup As String) As String

        Select Case IDToLookup
            Case MRU_Databases, MRU_PHDWinFUTURESFiles
                Return ".ftrl"
            Case MRU_ExcelImport, MRU_ExcelExport
                Return ".xlsx"
            Case MRU_RSMFiles
                Return ".rsm"
            Case MRU_CSVFiles, MRU_PHDWinCSVFiles
                Return ".csv"
            Case MRU_XMLFiles
                Return ".xml"
            Case MRU_ImageFiles
                Return ".png"
            Case Else
                Return String.Empty
        End Select

    End Function
#End Region

End Class
