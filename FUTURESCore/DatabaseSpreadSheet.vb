''' <summary>
''' Stores an Excel workbook as a database item, keeping its bytes and file metadata in the
''' Spreadsheets table. Bytes come either from a local file through SetExcelFile or lazily from the
''' ExcelFile column on first read of ExcelBytes. WritePropertiesToDatabase inserts one row with the
''' metadata and the binary content, so SetExcelFile should run first or name, size and modified
''' date go out as empty, zero and the default DateTime. LocationOfTemporaryFile writes the bytes to
''' a temp file once and caches its path until DeleteTemporaryFile clears it.
''' </summary>
Public Class DatabaseSpreadsheet
    Inherits DatabaseItem

    Private m_FolderPath As String
    Private m_DBformat As Integer
    Private m_xlShortName As String = ""
    Private m_xlSize As Long
    Private m_xlLastModified As DateTime
    Private m_ExcelBytes() As Byte
    Public FileExtension As String = ""
    Private m_LocationOfTemporaryFile As String = ""

    Protected Overrides Sub RemoveFromParentDatabaseDictionary()
        Dim NullObject As DatabaseSpreadsheet = Nothing
        ' The removed value is returned through the ByRef argument and discarded; only removal by
        ' ID matters here.
        Database.DatabaseSpreadsheets.TryRemove(ID, NullObject)
    End Sub
    Protected Overrides ReadOnly Property SqlForInfoOnRunsUsingMeAsInput As String
        Get
            ' Single quotes in the ID are doubled so it stays inside the SQL string literal; the
            ' query lists each distinct run whose spreadsheet calculations reference this
            ' spreadsheet.
            Return "SELECT DISTINCT Run FROM SpreadsheetCalculations WHERE DbSpreadsheetId ='" & Replace(ID, "'", "''") & "'"
        End Get
    End Property

    Protected Overrides Sub RemoveFromParentFolderCollection()
        ParentFolder.DbSpreadsheets.Remove(Me)
    End Sub

    Protected Overrides Sub AddToParentFolderCollection()
        ParentFolder.DbSpreadsheets.Add(Me)
    End Sub

    Public Overrides ReadOnly Property MainTableSpecification As FUTUREDatabase.DatabaseTableSpecification
        Get
            Return Database.SpreadsheetsMainTable
        End Get
    End Property

    Public Overrides ReadOnly Property NameOfIdField As String
        Get
            Return "SpreadsheetID"
        End Get
    End Property

    Public Sub New(ParentDatabase As FUTUREDatabase)
        MyBase.New(ParentDatabase)
    End Sub

    Public Sub New(ParentDatabase As FUTUREDatabase, LongName As String)
        MyBase.New(ParentDatabase, LongName)
    End Sub

    Public Overrides ReadOnly Property SqlFieldsForReadPropertiesFromDatabase As String
        Get
            Return "SpreadsheetID, Name, FolderID, LoadedFromAddress, FileSize, FileLastModified, FileExtension, Owner, DateLoaded, Description"
        End Get
    End Property

    Public ReadOnly Property ExcelBytes() As Byte()
        Get
            ' If the query finds no row the field stays Nothing, so every later access queries the
            ' database again.
            If m_ExcelBytes Is Nothing Then
                ReadExcelBytes()
            End If
            Return m_ExcelBytes
        End Get
    End Property

    Friend Sub ReadExcelBytes()
        Dim RS As FutureRecordSet

        ' The binary column is fetched only here, on demand; the metadata field list used for
        ' normal reads leaves it out.
        RS = Database.OpenReadOnlyRecordSet("SELECT ExcelFile FROM Spreadsheets WHERE SpreadsheetID = '" & Replace(m_ID, "'", "''") & "'")
        Try
            If RS.EOF = False Then
                m_ExcelBytes = RS.Fields("ExcelFile").Value
            End If
        Finally
            ' Finally closes the recordset even if reading the field throws.
            RS.Close()
        End Try
        RS = Nothing
    End Sub

    Public Overrides Sub ReadPropertiesFromRecordSet(RS As FutureRecordSet)
        MyBase.ReadPropertiesFromRecordSet(RS)
        ' A DBNull extension falls back to "xlsx"; FileInfo.Extension stored by SetExcelFile
        ' carries a leading dot, for example ".xlsx".
        FileExtension = RemoveDBNullsFromString(RS.Fields("FileExtension").Value, "xlsx")
    End Sub


    Public ReadOnly Property DBformat() As Integer
        Get
            Return m_DBformat
        End Get
    End Property

    Public ReadOnly Property FolderPath() As String
        Get
            Return m_FolderPath
        End Get
    End Property


    Public Overrides ReadOnly Property DatabaseItemType As String
        Get
            Return "Spreadsheet"
        End Get
    End Property

    ''' <summary>
    ''' Defaults for a spreadsheet that has no stored row yet: current user as owner, read and write
    ''' permission, and MinValue timestamps.
    ''' </summary>
    Private Sub SetTemplatePropertiesForTemplateNotInDatabase()
        Description = ""
        m_DateLastModified = DateTime.MinValue
        m_Owner = FUTUREApplication.Instance.UserName
        m_HasWritePermissionInList = True
        m_HasReadPermissionInList = True
        m_TimePropertiesReadFromDatabase = DateTime.MinValue
    End Sub

    Public Sub WriteSpreadsheetToFile(ByVal LongName As String)
        ' Reading ExcelBytes here may trigger the database load; missing or zero-length data
        ' throws before any file is created.
        If ExcelBytes Is Nothing OrElse ExcelBytes.GetLength(0) = 0 Then
            Throw New ApplicationException(Me.LongName & " does not contain any data. Please contact Example Support - tel +44 00 0000 0000 or email support@vendor.example. ")
        End If
        System.IO.File.WriteAllBytes(LongName, ExcelBytes)
        If System.IO.File.Exists(LongName) = False Then Throw New ApplicationException("Error encountered while saving to '" & LongName & "'.")
    End Sub

    Public ReadOnly Property LocationOfTemporaryFile() As String
        Get
            ' Only the first access writes a file; later calls return the cached path until
            ' DeleteTemporaryFile resets it.
            If m_LocationOfTemporaryFile = "" Then
                ' GetTempFileName already creates an empty file, so on a failed write it is
                ' deleted and the exception rethrown, leaving the cache empty so the next access
                ' retries.
                Dim TempPath As String = IO.Path.GetTempFileName
                Try
                    WriteSpreadsheetToFile(TempPath)
                Catch
                    System.IO.File.Delete(TempPath)
                    Throw
                End Try
                m_LocationOfTemporaryFile = TempPath
            End If
            Return m_LocationOfTemporaryFile
        End Get
    End Property

    Friend Sub DeleteTemporaryFile()
        Dim Temp As String = m_LocationOfTemporaryFile
        If m_LocationOfTemporaryFile = "" Then Exit Sub
        ' The field is cleared before Delete, so if Delete throws the property will still write a
        ' fresh file next time rather than return a stale path.
        m_LocationOfTemporaryFile = ""
        System.IO.File.Delete(Temp)
    End Sub

    Public Sub SetExcelBytes(ByVal Excel_Bytes() As Byte)
        ' Replaces the bytes only; file name, size and modified date keep their previous values.
        m_ExcelBytes = Excel_Bytes
    End Sub

    Public Sub SetExcelFile(ByVal excelFileInfo As System.IO.FileInfo)
        If Not excelFileInfo.Exists Then Throw New ApplicationException("Spreadsheet '" & Name & "' - Specified Excel file does not exist.")
        ' A file held open elsewhere is only logged; the last saved contents are still read below.
        If IsFileOpen(excelFileInfo.FullName) Then
            LogEntry.WriteToLog(String.Format("'{0}' is currently in use. The last saved version was.", excelFileInfo.FullName),
                                False, Nothing, LogEntryTypes.Information)
        End If
        With excelFileInfo
            m_xlSize = .Length
            m_xlLastModified = .LastWriteTime
            m_xlShortName = .Name
            FileExtension = .Extension
        End With
        ' The whole file is read into memory and replaces any bytes already cached or loaded.
        m_ExcelBytes = System.IO.File.ReadAllBytes(excelFileInfo.FullName)
    End Sub

    Public Sub WritePropertiesToDatabase()
        Dim MyInsertCommand As SqlInsertion
        Dim TimeSpreadsheetWasUploaded As DateTime

        MyInsertCommand = New SqlInsertion(Database)
        MyInsertCommand.TableName = "Spreadsheets"
        If Description Is Nothing Then Description = ""
        TimeSpreadsheetWasUploaded = Now()
        ' String values are quote-doubled before insertion, except FileExtension; FolderID is sent
        ' as a double.
        MyInsertCommand.AddField("SpreadsheetID", ID.Replace("'", "''"), FutureDataType.ftString)
        MyInsertCommand.AddField("Name", Name.Replace("'", "''"), FutureDataType.ftString)
        MyInsertCommand.AddField("Description", Description.Replace("'", "''"), FutureDataType.ftString)
        MyInsertCommand.AddField("FolderID", ParentFolder.ID, FutureDataType.ftDouble)
        MyInsertCommand.AddField("LoadedFromAddress", ExcelFileName.Replace("'", "''"), FutureDataType.ftString)
        MyInsertCommand.AddField("FileSize", ExcelFileSize, FutureDataType.ftInteger)
        MyInsertCommand.AddField("FileLastModified", ExcelFileDateModified, FutureDataType.ftDate)
        MyInsertCommand.AddField("FileExtension", FileExtension, FutureDataType.ftString)
        MyInsertCommand.AddField("Owner", FUTUREApplication.Instance.UserName.Replace("'", "''"), FutureDataType.ftString)
        ' DateLoaded is the local clock time at insertion, not the file's own timestamp.
        MyInsertCommand.AddField("DateLoaded", TimeSpreadsheetWasUploaded, FutureDataType.ftDate)
        ' Reading ExcelBytes can load the content from the database if it was never set in memory.
        MyInsertCommand.AddField("ExcelFile", ExcelBytes, FutureDataType.ftBinaryLargeObject)
        MyInsertCommand.SubmitSingleRecordImmediately()
    End Sub

    Public ReadOnly Property ExcelFileName() As String
        Get
            Return m_xlShortName
        End Get
    End Property

    Public ReadOnly Property ExcelFileSize() As Long
        Get
            Return m_xlSize
        End Get
    End Property

    Public ReadOnly Property ExcelFileDateModified() As DateTime
        Get
            Return m_xlLastModified
        End Get
    End Property

End Class
