' Stores an imported XML document as a database item. ReadFromFile loads the text and file
' metadata from disk, and WritePropertiesToDatabase inserts them as one row of the auto-imports
' table. The parent folder collection and the database dictionary are kept in step through the
' base-class hooks. The property query leaves out XMLString, so the text is fetched separately on
' first access and cached in m_XMLString.
Imports System.IO

Public Class DatabaseAutoImport
    Inherits DatabaseItem
    Implements IDBItemFromFile

    Protected Overrides Sub RemoveFromParentDatabaseDictionary()
        ' The removed item is needed only as the out argument of TryRemove and is then discarded;
        ' the Boolean result is not checked.
        Dim AnotherAutoImport As DatabaseAutoImport = Nothing
        Database.DatabaseAutoImports.TryRemove(ID, AnotherAutoImport)
    End Sub

    Protected Overrides ReadOnly Property SqlForInfoOnRunsUsingMeAsInput As String
        Get
            Return String.Empty
        End Get
    End Property

    Protected Overrides Sub RemoveFromParentFolderCollection()
        ParentFolder.DbAutoImports.Remove(Me)
    End Sub

    Protected Overrides Sub AddToParentFolderCollection()
        ParentFolder.DbAutoImports.Add(Me)
    End Sub

    Public Overrides ReadOnly Property SqlFieldsForReadPropertiesFromDatabase As String
        Get
            Return "AutoImportGUID, Name, FolderID, LoadedFromAddress, FileSize, FileLastModified, Owner, " & _
                "DateLoaded, Description"
        End Get
    End Property

    ''' <summary>
    ''' Nothing means the text has not been loaded yet. An empty string means the row was absent or
    ''' null, so that case is not queried again.
    ''' </summary>
    Private m_XMLString As String

    Private Sub ReadXMLStringFromDatabase()
        ' Single quotes in the ID are doubled so that it can sit inside the quoted SQL literal.
        Dim strSQL As String = String.Format("SELECT XMLString FROM AutoImports WHERE AutoImportGUID = '{0}'", Convert.ToString(CObj(ID)).Replace("'", "''"))
        Dim AutoImportDetailsTable As DataTable = Database.OpenDataTable(strSQL, Nothing)
        If AutoImportDetailsTable.Rows.Count > 0 Then
            m_XMLString = RemoveDBNullsFromString(AutoImportDetailsTable.Rows(0)("XMLString"), "")
        Else
            m_XMLString = String.Empty
        End If
    End Sub

    Public Property XMLString As String
        Get
            ' The first read runs one query. A value set through the setter or by ReadFromFile is
            ' returned without touching the database.
            If m_XMLString Is Nothing Then ReadXMLStringFromDatabase()
            Return m_XMLString
        End Get
        Set(ByVal Value As String)
            m_XMLString = Value
        End Set
    End Property

    Public Overrides ReadOnly Property MainTableSpecification As FUTUREDatabase.DatabaseTableSpecification
        Get
            Return Database.AutoImportsMainTable
        End Get
    End Property

    Public Overrides ReadOnly Property NameOfIdField As String
        Get
            Return "AutoImportGUID"
        End Get
    End Property

    Friend Sub New(ByVal ParentDatabase As FUTUREDatabase)
        MyBase.New(ParentDatabase)
    End Sub

    Public Sub New(ByVal ParentDatabase As FUTUREDatabase, ByVal LongName As String)
        MyBase.New(ParentDatabase, LongName)
    End Sub

    Public Sub ReadFromFile(ByVal sourceFilePath As String) Implements IDBItemFromFile.ReadFromFile
        Dim MyFileInfo As New FileInfo(sourceFilePath)
        If MyFileInfo.Exists Then
            XMLString = XMLUtilities.ReadFileToString(sourceFilePath)
            ' Only fields in memory are set here; nothing is stored until
            ' WritePropertiesToDatabase is called.
            LoadedFromAddress = MyFileInfo.FullName
            Size_Bytes = MyFileInfo.Length
            m_DateLastModified = MyFileInfo.LastWriteTime
        Else
            Throw New FUTUREException(String.Format("File '{0}' does not exist", sourceFilePath))
        End If
    End Sub

    Public Overrides ReadOnly Property DatabaseItemType As String
        Get
            Return "AutoImport"
        End Get
    End Property

    Public Sub WritePropertiesToDatabase() Implements IDBItemFromFile.WritePropertiesToDatabase
        Dim sqlInsert As New SqlInsertion(Database) With {
            .TableName = MainTableSpecification.Name
       }
        sqlInsert.AddField("AutoImportGUID", ID, FutureDataType.ftString)
        ' XMLString is read through the property, so an item whose text was never loaded fetches
        ' it from the database before the insert.
        sqlInsert.AddField("XMLString", XMLString, FutureDataType.ftMemo)
        sqlInsert.AddField("FolderID", ParentFolderID, FutureDataType.ftdouble)
        sqlInsert.AddField("Name", Name, FutureDataType.ftString)
        sqlInsert.AddField("Description", Description, FutureDataType.ftString)
        sqlInsert.AddField("LoadedFromAddress", LoadedFromAddress, FutureDataType.ftString)
        sqlInsert.AddField("FileSize", CDbl(Size_Bytes), FutureDataType.ftdouble)
        sqlInsert.AddField("FileLastModified", DateLastModified, FutureDataType.ftDate)
        ' Owner and DateLoaded record the current user and clock at write time, not details of the
        ' source file.
        sqlInsert.AddField("Owner", FUTUREApplication.Instance.UserName, FutureDataType.ftString)
        sqlInsert.AddField("DateLoaded", Now, FutureDataType.ftDate)

        sqlInsert.SubmitSingleRecordImmediately()
    End Sub
End Class
