' Holds an image that lives in the Images table, either loaded from a file on disk or fetched
' lazily from the database. ReadFromFile fills in the bytes and file metadata, and
' WritePropertiesToDatabase then inserts one Images row with them plus the current user and load
' time. Whenever no bytes are held, the ImageFile getter fetches the blob, and GetImage and
' GetThumbnail decode those bytes. The other overrides supply the table, field and id names and
' keep the parent folder collection and database dictionary in step.
Imports System.IO
Partial Public Class DatabaseImage
  Inherits DatabaseItem
  Implements IDBItemFromFile

  Friend Sub New(ParentDatabase As FUTUREDatabase)
    MyBase.New(ParentDatabase)
  End Sub

  Public Sub New(ParentDatabase As FUTUREDatabase, LongName As String)
    MyBase.New(ParentDatabase, LongName)
  End Sub

  Public Sub ReadFromFile(sourceFilePath As String) Implements IDBItemFromFile.ReadFromFile
    Dim fi As New FileInfo(sourceFilePath)
    If Not fi.Exists Then
      Throw New ApplicationException("Cannot import image file '" & sourceFilePath & "' since it does not exist")
    End If

    ' The file is fully copied into memory before any property is set, so a read failure leaves
    ' the previous bytes and metadata unchanged; FullName stores a relative path as an absolute
    ' one.
    Using fs As New FileStream(sourceFilePath, FileMode.Open, FileAccess.Read)
      Using MS As New MemoryStream
        fs.CopyTo(MS)
        LoadedFromAddress = fi.FullName
        Size_Bytes = fi.Length
        m_DateLastModified = fi.LastWriteTime
        ' Assigning through the setter means the getter will not query the database, since the
        ' field is no longer Nothing.
        ImageFile = MS.ToArray
      End Using
    End Using

  End Sub

  Public Overrides ReadOnly Property NameOfIdField As String
    Get
      Return "ImageGUID"
    End Get
  End Property

  Public Overrides ReadOnly Property DatabaseItemType() As String
    Get
      Return "Image"
    End Get
  End Property

  Friend Sub WritePropertiesToDatabase()
    Dim MyIconInsert As New SqlInsertion(Database) With {
      .TableName = "Images"
    }
    MyIconInsert.AddField("ImageGUID", ID, FutureDataType.ftString)
    MyIconInsert.AddField("ImageFile", ImageFile, FutureDataType.ftBinaryLargeObject)
    MyIconInsert.AddField("FolderID", ParentFolderID, FutureDataType.ftdouble)
    MyIconInsert.AddField("Name", Name, FutureDataType.ftString)
    MyIconInsert.AddField("Description", Description, FutureDataType.ftString)
    MyIconInsert.AddField("LoadedFromAddress", LoadedFromAddress, FutureDataType.ftString)
    ' The size is converted to Double to match the ftdouble field type.
    MyIconInsert.AddField("FileSize", CDbl(Size_Bytes), FutureDataType.ftdouble)
    MyIconInsert.AddField("FileLastModified", DateLastModified, FutureDataType.ftDate)
    MyIconInsert.AddField("Owner", FUTUREApplication.Instance.UserName, FutureDataType.ftString)
    MyIconInsert.AddField("DateLoaded", Now, FutureDataType.ftDate)
    MyIconInsert.SubmitSingleRecordImmediately()
  End Sub
  Private Sub IDBItemFromFile_WritePropertiesToDatabase() Implements IDBItemFromFile.WritePropertiesToDatabase
    WritePropertiesToDatabase()
  End Sub

  Public Overrides ReadOnly Property MainTableSpecification As FUTUREDatabase.DatabaseTableSpecification
    Get
      Return Database.ImagesMainTable
    End Get
  End Property


  Public Overrides ReadOnly Property SqlFieldsForReadPropertiesFromDatabase As String
    Get
      ' ImageFile is left out of this list; the blob is read on demand by
      ' ReadImageFileFromDatabase.
      Return "ImageGUID, Name, FolderID, LoadedFromAddress, FileSize, FileLastModified, Owner, DateLoaded, Description"
    End Get
  End Property


  Private m_ImageFile() As Byte

  Private Sub ReadImageFileFromDatabase()
    ' Single quotes in the ID are doubled so the SQL string literal stays well-formed.
    Dim sql = "SELECT ImageFile FROM Images WHERE ImageGUID = '" & ID.ToString.Replace("'", "''") & "'"
    Dim DT As DataTable = Database.OpenDataTable(sql, Nothing)
    If DT.Rows.Count > 0 Then  ' don't throw an error. youd have to verify that ID is found in all cases.
      ImageFile = CType(DT.Rows(0)("ImageFile"), Byte())
    Else
      ImageFile = Nothing
    End If
  End Sub

  Public Property ImageFile As Byte()
    Get
      ' If no row is found the field stays Nothing, so every later access queries the database
      ' again.
      If m_ImageFile Is Nothing Then
        ReadImageFileFromDatabase()
      End If
      Return m_ImageFile
    End Get
    Set(value As Byte())
      m_ImageFile = value
    End Set
  End Property

  Public Function GetImage() As Image
    If ImageFile IsNot Nothing Then
      ' The stream is left open because an image from Image.FromStream reads from its stream
      ' during its lifetime.
      Return Image.FromStream(New MemoryStream(ImageFile))
    End If
    Return Nothing
  End Function

  Public Function GetThumbnail(width As Integer, height As Integer) As Drawing.Image
    Dim ImgBytes As Byte() = ImageFile
    If ImgBytes Is Nothing Then
      Return Nothing
    End If
    Dim thumbnailCallback As New Image.GetThumbnailImageAbort(AddressOf Me.ThumbnailCallback)
    Dim myThumbnail As Image
    Using MS As New MemoryStream(ImgBytes)
      Using ImgWithThumb As Drawing.Image = Image.FromStream(MS)
        ' GetThumbnailImage returns a new image, so the source image and stream can be disposed;
        ' for example, 64 by 64 yields exactly 64 by 64 whatever the source aspect ratio.
        myThumbnail = ImgWithThumb.GetThumbnailImage(width, height, thumbnailCallback, System.IntPtr.Zero)
      End Using
    End Using
    Return myThumbnail
  End Function

  ''' <summary>
  ''' Required by GetThumbnailImage; returning False means generation is never aborted.
  ''' </summary>
  Public Function ThumbnailCallback() As Boolean
    Return False
  End Function

  Protected Overrides ReadOnly Property SqlForInfoOnRunsUsingMeAsInput As String
    Get
      ' Finds runs whose GUI networks use this image as their background.
      Return "SELECT DISTINCT Run FROM GUINetworks WHERE BackgroundImageGuid ='" & ID.ToString.Replace("'", "''") & "'"
    End Get
  End Property

  Protected Overrides Sub AddToParentFolderCollection()
    ParentFolder.DbImages.Add(Me)
  End Sub

  Protected Overrides Sub RemoveFromParentFolderCollection()
    ParentFolder.DbImages.Remove(Me)
  End Sub

  Protected Overrides Sub RemoveFromParentDatabaseDictionary()
    Dim TmpDbImage As DatabaseImage = Nothing
    ' The removed item is discarded; if the ID is absent TryRemove simply returns False.
    Database.DatabaseImages.TryRemove(ID, TmpDbImage)
  End Sub

End Class
