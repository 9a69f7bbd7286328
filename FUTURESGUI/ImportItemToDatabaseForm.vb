' Imports an image file or an AutoImport XML file into a FUTURES database as a new database item.
' The import type is fixed by the constructor and drives the captions, the browse filters and the
' recent-folder category used to suggest an item name. Choosing a database enables the item
' browser and binds it to that database. Choosing a source file fills an empty item name with that
' database's recent folder plus the file name. On OK, ImportItemToDatabase checks the paths,
' builds the item through CreateDbItem, reads the source, deletes any item confirmed for
' overwrite, then writes the new item's properties.
Imports System.IO
Imports FUTURES.Core

Public Class ImportItemToDatabaseForm


    Inherits FutureBaseModalForm

#Region "Constructors"
    Public Sub New()

        Me.InitializeComponent()
        FormTools.ApplyOSFont(Me)
    End Sub

    ''' <summary>
    ''' Chains to the parameterless constructor first so the designer controls exist before captions
    ''' and browsers are set. The Select has no Case Else, so a value outside the two enum members
    ''' leaves labels and browsers uninitialized; CreateDbItem later rejects such a value.
    ''' </summary>
    Public Sub New(fileTypeToImport As ImportFileType)
        Me.New
        m_importFileType = fileTypeToImport
        Select Case fileTypeToImport
            Case ImportFileType.ImageFile
                Me.Text = "Import Image to Database"
                Me.TargetDatabaseLabel.Text = "Database Location:"
                Me.SourceFileLabel.Text = "Image File:"
                Me.TargetItemNameLabel.Text = "Database Image Name and Path:"
                m_recentDBSaveToFolderType = FUTUREDatabase.RecentFolderTypes.SaveImage
                Me.FileBrowseControl.Initialize("ImageFiles", ftrBrowserMode.Open, "")
                Me.DatabaseBrowseControl.Initialize("Databases", ftrBrowserMode.Open, "")
                Me.DBItemBrowseControl.Initialize(ftrBrowserMode.SaveAs, "", FUTUREDatabase.RecentFolderTypes.SaveImage, EvvezoBrowser.TypesToOpen.Images, False)
            Case ImportFileType.AutoImportFile
                Me.Text = "Import AutoImport File to Database"
                Me.TargetDatabaseLabel.Text = "Database Location:"
                Me.SourceFileLabel.Text = "AutoImport XML File:"
                Me.TargetItemNameLabel.Text = "Database AutoImport Name and Path:"
                m_recentDBSaveToFolderType = FUTUREDatabase.RecentFolderTypes.SaveAutoimport
                Me.FileBrowseControl.Initialize("XMLFiles", ftrBrowserMode.Open, "")
                Me.DatabaseBrowseControl.Initialize("Databases", ftrBrowserMode.Open, "")
                Me.DBItemBrowseControl.Initialize(ftrBrowserMode.SaveAs, "", FUTUREDatabase.RecentFolderTypes.SaveAutoimport, EvvezoBrowser.TypesToOpen.AutoImports, False)
        End Select
    End Sub

    ''' <summary>
    ''' Passing Nothing behaves like the single-argument constructor and leaves the database
    ''' selectable. With a database, the database browser is disabled and Load shows that database's
    ''' address. A successful import then closes the dialog with OK instead of clearing the fields
    ''' for another import.
    ''' </summary>
    Public Sub New(fixedDatabase As FUTUREDatabase, fileTypeToImport As ImportFileType)
        Me.New(fileTypeToImport)
        If fixedDatabase IsNot Nothing Then
            m_IsSingleUseForFixedDatabase = True
            m_fixedDatabase = fixedDatabase
            Me.DatabaseBrowseControl.Enabled = False
        End If
    End Sub
#End Region

#Region "Event Handlers"

    Private Sub FileBrowseControl_EntryChanged(sender As Object, e As EventArgs) Handles FileBrowseControl.EntryChanged
        Try
            TryToSupplyDefaultForItemName()
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Without a fixed database, the address defaults to the database that the active model's run
    ''' was opened from, if there is one. Any exception here is swallowed, so the field just stays
    ''' blank.
    ''' </summary>
    Private Sub ImportItem_Load(eventSender As Object, eventArgs As EventArgs) Handles MyBase.Load
        Try
            If m_fixedDatabase IsNot Nothing Then
                Me.DatabaseBrowseControl.Text = m_fixedDatabase.Address
            Else
                Dim model = frmMainV2.Instance.GetActiveModel(True)
                ' If there is no active model, the null-conditional call yields Nothing and no
                ' default is applied.
                If model?.DatabaseRunOpenedFrom(False) IsNot Nothing Then
                    Me.DatabaseBrowseControl.Text = model.DatabaseRunOpenedFrom(False).Database.Address
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' The Finally block restores the default cursor even when the import throws. After a non-fixed
    ''' import, only the source and item name are cleared, so the chosen database stays selected for
    ''' the next import.
    ''' </summary>
    Private Sub OKButton_Click(eventSender As Object, eventArgs As EventArgs) Handles OKButton.Click
        Dim ptrOld As Cursor
        Try
            ptrOld = Cursors.WaitCursor
            Utilities.SetMicePointers(ptrOld)
            m_dbItemImported = ImportItemToDatabase()
            If Me.DBItemImported IsNot Nothing Then
                EvvezoTaskDialog.ShowInformationMessage(Me, String.Format("'{0}' successfully imported to '{1}'.", Me.FileBrowseControl.Text, Me.DBItemBrowseControl.Text), "", "Import from File", "")
                ' Raised on the imported item's own database, which is the one resolved from the
                ' address at import time.
                Me.DBItemImported.Database.RaiseGuiNeedsUpdatingEvent(Me)
                If Me.m_fixedDatabase IsNot Nothing Then
                    Me.DialogResult = Windows.Forms.DialogResult.OK
                    Me.Close()
                Else
                    Me.FileBrowseControl.Text = ""
                    Me.DBItemBrowseControl.Text = ""
                End If
            End If
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        Finally
            ptrOld = Cursors.Default
            Utilities.SetMicePointers(ptrOld)
        End Try
    End Sub

#End Region

#Region " Private Functions"
    ''' <summary>
    ''' Blank names are rejected. A name already in use may be reused only when the existing item is
    ''' of the import's kind and the user confirms. Because of AndAlso, importing an image over a
    ''' name held by an AutoImport throws without showing any prompt. The item returned is new and
    ''' not yet written.
    ''' </summary>
    Private Function CreateDbItem(ByVal destinationDB As FUTUREDatabase, ByVal targetLongName As String) As DatabaseItem


        If String.IsNullOrWhiteSpace(targetLongName) Then
            Throw New FUTUREException("Please specify a valid item and folder name.")
        Else
            Dim dbItem = destinationDB.DatabaseItemFromLongName(targetLongName)
            If dbItem IsNot Nothing Then
                If IsDBItemSameTypeAsImportType(dbItem) AndAlso EvvezoTaskDialog.ShowYesNoPrompt(Me, "Are you sure you want to overwrite the existing item?", True, "", "Confirm Overwrite", "", Nothing) Then
                    ' The old item is deleted only after the new one, built under the same long
                    ' name, has read its source file.
                    m_dbItemToReplace = dbItem
                Else
                    Throw New FUTUREException($"'{targetLongName}' exists in the database. Please specify a different location or item name.")
                End If
            End If
        End If
        Dim itemToReturn As DatabaseItem
        Select Case m_importFileType
            Case ImportFileType.ImageFile
                itemToReturn = New DatabaseImage(destinationDB, targetLongName)
            Case ImportFileType.AutoImportFile
                itemToReturn = New DatabaseAutoImport(destinationDB, targetLongName)
            Case Else
                Throw New FUTUREException("Unrecognized import file type.")
        End Select
        If itemToReturn Is Nothing Then Throw New FUTUREException($"Error encountered while creating '{targetLongName}'.")


        Return itemToReturn
    End Function
    ''' <summary>
    ''' The comparison is on the exact runtime type, so an instance of a subclass of DatabaseImage
    ''' or DatabaseAutoImport does not count as a match.
    ''' </summary>
    Private Function IsDBItemSameTypeAsImportType(dbItemToCheck As DatabaseItem) As Boolean
        Dim itemToReturn As Boolean
        Select Case m_importFileType
            Case ImportFileType.ImageFile
                itemToReturn = dbItemToCheck.GetType Is GetType(DatabaseImage)
            Case ImportFileType.AutoImportFile
                itemToReturn = dbItemToCheck.GetType Is GetType(DatabaseAutoImport)
            Case Else
                Throw New FUTUREException("Unrecognized import file type.")
        End Select
        Return itemToReturn
    End Function

    ''' <summary>
    ''' The checks run in order: the database file exists on disk, it opens as a database, then the
    ''' source file exists. Only after all three pass is anything created or deleted.
    ''' </summary>
    Private Function ImportItemToDatabase() As DatabaseItem
        If Not My.Computer.FileSystem.FileExists(Me.DatabaseBrowseControl.Text) Then
            Throw New FUTUREException("Please specify a valid database where the data will be stored.")
        End If
        Dim destinationDB As FUTUREDatabase = FUTUREApplication.Instance.FutureDatabaseFromAddress(Me.DatabaseBrowseControl.Text)
        If destinationDB Is Nothing Then
            Throw New FUTUREException(String.Format("Error encountered while opening database file '{0}'.", Me.DatabaseBrowseControl.Text))
        End If
        Dim targetLongName As String = Me.DBItemBrowseControl.Text
        Dim sourceFileName As String = Me.FileBrowseControl.Text
        If Not My.Computer.FileSystem.FileExists(sourceFileName) Then
            Throw New FUTUREException(String.Format("'{0}' does not exist.", sourceFileName))
        End If
        ' Cleared before CreateDbItem so that a replacement left over from an earlier failed
        ' attempt cannot cause a delete this attempt never confirmed.
        m_dbItemToReplace = Nothing
        Dim dbItem As DatabaseItem = CreateDbItem(destinationDB, targetLongName)
        ' The cast requires the created item to implement IDBItemFromFile, which supplies both the
        ' file read and the database write.
        Dim itemFromFile As IDBItemFromFile = CType(dbItem, IDBItemFromFile)
        itemFromFile.ReadFromFile(sourceFileName)
        If m_dbItemToReplace IsNot Nothing Then
            m_dbItemToReplace.DeleteFromDatabase()
            m_dbItemToReplace = Nothing
        End If
        ' Runs after any delete, so the new item is saved under the long name that the old item
        ' has just vacated.
        itemFromFile.WritePropertiesToDatabase()
        Return dbItem
    End Function

    ''' <summary>
    ''' Acts only while the item name is empty, so a name the user typed is never overwritten. For
    ''' example, source C:\pics\logo.png with a recent folder whose long name is Graphics\Icons
    ''' gives Graphics\Icons\logo.png. If there is no database or no recent folder, it gives just
    ''' logo.png.
    ''' </summary>
    Private Sub TryToSupplyDefaultForItemName()
        Dim fileName As String
        Dim db As FUTUREDatabase
        Dim dbItemName As String
        Dim folder As DatabaseFolder
        If String.IsNullOrWhiteSpace(Me.DBItemBrowseControl.Text) Then
            fileName = Path.GetFileName(Me.FileBrowseControl.Text)
            If Not String.IsNullOrWhiteSpace(fileName) Then
                db = FUTUREApplication.Instance.FutureDatabaseFromAddress(Me.DatabaseBrowseControl.Text)
                dbItemName = String.Empty
                If db IsNot Nothing Then
                    folder = db.DatabaseFolderFromId(db.RecentFolderID(Me.m_recentDBSaveToFolderType))
                    If folder IsNot Nothing Then dbItemName = String.Format("{0}\", folder.LongName)
                End If
                dbItemName += fileName
                Me.DBItemBrowseControl.Text = dbItemName
            End If
        End If
    End Sub

    ''' <summary>
    ''' The item browser is enabled only when the address resolves to a database. If resolving
    ''' throws, the error is reported and the browser is disabled as well.
    ''' </summary>
    Private Sub DatabaseBrowseControl_EntryChanged(sender As Object, e As EventArgs) Handles DatabaseBrowseControl.EntryChanged
        Try
            Dim db = FUTUREApplication.Instance.FutureDatabaseFromAddress(Me.DatabaseBrowseControl.Text)
            If db IsNot Nothing Then
                Me.DBItemBrowseControl.Enabled = True
                Me.DBItemBrowseControl.SetDatabase(db)
            Else
                Me.DBItemBrowseControl.Enabled = False
            End If
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
            Me.DBItemBrowseControl.Enabled = False
        End Try
    End Sub

#End Region

#Region " Private Members"

    Private m_IsSingleUseForFixedDatabase As Boolean = False
    Private m_fixedDatabase As FUTUREDatabase = Nothing
    Private m_importFileType As ImportFileType
    ''' <summary>
    ''' Category of recent folder for this import type, used to pick the folder for the suggested
    ''' item name.
    ''' </summary>
    Private m_recentDBSaveToFolderType As FUTUREDatabase.RecentFolderTypes
    Private m_dbItemImported As DatabaseItem
    ''' <summary>
    ''' Existing item confirmed for overwrite. CreateDbItem sets it, and ImportItemToDatabase
    ''' deletes it and then resets it to Nothing.
    ''' </summary>
    Private m_dbItemToReplace As DatabaseItem
#End Region

#Region " Public Enums"

    Public Enum ImportFileType
        ImageFile
        AutoImportFile
    End Enum
#End Region

#Region "Properties"
    ''' <summary>
    ''' Nothing until the first successful import. A later failed import leaves the previous item
    ''' here.
    ''' </summary>
    Public ReadOnly Property DBItemImported As DatabaseItem
        Get
            Return Me.m_dbItemImported
        End Get
    End Property
#End Region

End Class
