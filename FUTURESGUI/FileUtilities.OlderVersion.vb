' Wraps the application's file and database-item pickers, copies files to temporary locations,
' stores string sets as XML, saves SpreadsheetGear workbooks with a fallback copy name, and picks
' file addresses that are not yet taken. Every dialog is shown with frmMainV2.Instance as its
' owner, and the pickers return an empty string when nothing is chosen. ShowOpenRunDialog keeps
' one OpenRunExplorer in a module field between calls, while ShowOpenDBItemDialog builds and
' disposes a new one each time. WriteSetOfStringsToFile and GetSetOfStringsFromFile use the same
' serializer type and Unicode encoding, so each reads back what the other writes.
Option Explicit On

Imports System.Xml.Serialization
Imports FUTURES.Core

Module FileUtilities
    ''' <summary>
    ''' Shared by calls to ShowOpenRunDialog; it is Nothing until the first call and again after a
    ''' call that ends in Cancel.
    ''' </summary>
    Private m_OpenRunDialog As OpenRunExplorer

    ''' <summary>
    ''' Displays an OpenFileDialog and optionally asks for checking whether a file is open
    ''' </summary>
    ''' <param name="dialogTitle">The dialog title, defaults to "Open"</param>
    ''' <param name="initialValue">File containing initial value, defaults to empty (<see langword="String.Empty"/>)</param>
    ''' <param name="associatedMRU">The Most Recently Used (MRU) list to initialise the dialog with</param>
    ''' <param name="checkIfFileIsOpen">Specifies whether to ask for a warning if the file chosen is currently open</param>
    ''' <returns>File selected</returns>
    ''' <remarks>Will return an empty string if no file is chosen</remarks>
    Public Function ShowOpenFileDialog(Optional dialogTitle As String = "Open", Optional initialValue As String = "", Optional associatedMRU As MRU = Nothing, Optional checkIfFileIsOpen As Boolean = True) As String
        Using dlg As New OpenFileDialog

            With dlg
                .Title = dialogTitle
                .ValidateNames = checkIfFileIsOpen
                ' A supplied path is split for the dialog, e.g. "C:\data\run.xml" gives FileName
                ' "run.xml" and InitialDirectory "C:\data".
                If Not String.IsNullOrWhiteSpace(initialValue) Then
                    .FileName = IO.Path.GetFileName(initialValue)
                    .InitialDirectory = IO.Path.GetDirectoryName(initialValue)
                End If
                If Not associatedMRU Is Nothing Then
                    ' The MRU's latest directory is only a fallback, so an explicit initialValue
                    ' path takes priority over it.
                    If String.IsNullOrWhiteSpace(initialValue) Then .InitialDirectory = associatedMRU.LatestDirectory
                    .Filter = associatedMRU.FileDialogFilter
                End If
            End With

            ' Any result other than OK, such as closing the dialog, gives String.Empty.
            If dlg.ShowDialog(frmMainV2.Instance) = DialogResult.OK Then
                Return dlg.FileName
            Else
                Return String.Empty
            End If
        End Using
    End Function

    ''' <summary>
    ''' Displays a SaveFileDialogue and optionally asks for prompt for overwrite and checking whether a file is open
    ''' </summary>
    ''' <param name="dialogTitle">The dialog title, defaults to "Save As"</param>
    ''' <param name="initialValue">File containing initial value, defaults to empty (<see langword="String.Empty"/>)</param>
    ''' <param name="associatedMRU">The Most Recently Used (MRU) list to initialise the dialog with</param>
    ''' <param name="promptForOverwrite">Specifies whether to prompt a warning if the file chosen already exists</param>
    ''' <returns>File selected</returns>
    ''' <remarks>Will return an empty string if no file is chosen</remarks>
    Public Function ShowSaveFileDialog(Optional dialogTitle As String = "Save As", Optional initialValue As String = "", Optional associatedMRU As MRU = Nothing, Optional promptForOverwrite As Boolean = True) As String
        Using dlg As New SaveFileDialog()
            With dlg
                .Title = dialogTitle
                .OverwritePrompt = promptForOverwrite
                ' Together with DefaultExt taken from the MRU, a name typed without an extension
                ' gets the MRU's extension added.
                .AddExtension = True
                If Not String.IsNullOrWhiteSpace(initialValue) Then
                    .FileName = IO.Path.GetFileName(initialValue)
                    .InitialDirectory = IO.Path.GetDirectoryName(initialValue)
                End If
                If Not associatedMRU Is Nothing Then
                    If String.IsNullOrWhiteSpace(initialValue) Then .InitialDirectory = associatedMRU.LatestDirectory
                    .Filter = associatedMRU.FileDialogFilter
                    .DefaultExt = associatedMRU.FileExtension
                End If
            End With
            If dlg.ShowDialog(frmMainV2.Instance) = DialogResult.OK Then
                Return dlg.FileName
            Else
                Return String.Empty
            End If
        End Using
    End Function

    ''' <summary>
    ''' Shows a new OpenRunExplorer on the given database and returns the browser's folder path
    ''' joined by a backslash to the selected item's name. It returns String.Empty when the dialog
    ''' is not OK or no item is selected, and throws FUTUREException when sourceDB is Nothing; a
    ''' blank title becomes one naming the database address.
    ''' </summary>
    Public Function ShowOpenDBItemDialog(sourceDB As FUTUREDatabase,
                                         recentFolderType As FUTUREDatabase.RecentFolderTypes,
                                         Optional dbItemFilter As EvvezoBrowser.TypesToOpen = EvvezoBrowser.TypesToOpen.All,
                                         Optional dialogTitle As String = "",
                                         Optional initialValue As String = "",
                                         Optional ShowBackupFolder As Boolean = False) As String
        If sourceDB Is Nothing Then Throw New FUTUREException("Database not specified")
        If String.IsNullOrWhiteSpace(dialogTitle) Then dialogTitle = $"Select item in {sourceDB.Address}"

        Using OpenRunDlg As New OpenRunExplorer(sourceDB.Address, recentFolderType, dbItemFilter, ShowBackupFolder)
            With OpenRunDlg
                .DialogTitle = dialogTitle
                .OpenRunEvvezoBrowser.SortListView(-1, SortOrder.Descending)
                If .ShowDialog(frmMainV2.Instance) = DialogResult.OK Then
                    'the dialogueBox has been dealt with!!!
                    If Not .OpenRunEvvezoBrowser.SelectedDatabaseItem Is Nothing Then
                        ' The returned name comes from the item given by
                        ' GetCurrentDbItemWithMyLongName, not from the selection object itself.
                        Dim dbItemSelected = .OpenRunEvvezoBrowser.SelectedDatabaseItem.GetCurrentDbItemWithMyLongName
                        Return .OpenRunEvvezoBrowser.FolderPath & "\" & dbItemSelected.Name
                    Else
                        Return String.Empty
                    End If
                Else
                    Return String.Empty
                End If
            End With
        End Using
    End Function

    ''' <summary>
    ''' Prefills the name box with the short form of initialValue, and on OK joins the dialog's
    ''' full-path label text and NewItemName with a backslash; otherwise it returns String.Empty.
    ''' </summary>
    Public Function ShowSaveDBItemDialog(targetDB As FUTUREDatabase, recentFolderType As FUTUREDatabase.RecentFolderTypes, Optional dbItemFilter As EvvezoBrowser.TypesToOpen = EvvezoBrowser.TypesToOpen.All, Optional dialogTitle As String = "", Optional initialValue As String = "") As String
        If targetDB Is Nothing Then Throw New FUTUREException("Database not specified")
        If String.IsNullOrWhiteSpace(dialogTitle) Then dialogTitle = $"Save item in {targetDB.Address}"

        Using OpenSaveDlg As New frmSaveAsExplorer(targetDB.Address, recentFolderType)
            With OpenSaveDlg
                .DialogTitle = dialogTitle
                .SaveAsEvvezoBrowser.TypesToOpen = dbItemFilter
                .NameTextBox.Text = DatabaseItem.ShortNameFromLongNameString(initialValue)
                If .ShowDialog(frmMainV2.Instance) = DialogResult.OK Then
                    'the dialogueBox has been dealt with!!!
                    Return .FullPathLabel.Text & "\" & .NewItemName
                Else
                    Return String.Empty
                End If
            End With
        End Using
    End Function

    ''' <summary>
    ''' Throws ApplicationException when the source is missing; otherwise it copies the file to a
    ''' new temporary path and returns that path. The wait cursor is only set when the main form
    ''' exists, and the Finally block restores the earlier cursor even if the copy throws.
    ''' </summary>
    Public Function CreateTempCopyOfFile(sourceFileName As String, useSameExtension As Boolean) As String
        If Not My.Computer.FileSystem.FileExists(sourceFileName) Then Throw New ApplicationException("File Not Found")
        Dim cursorBefore As Cursor = Nothing
        If Not (frmMainV2.Instance Is Nothing) Then
            cursorBefore = frmMainV2.Instance.Cursor
            SetMicePointers(Cursors.WaitCursor)
        End If

        Try
        ' GetTempFileName already creates an empty .tmp file at the returned path.
        Dim tempFile = IO.Path.GetTempFileName()

        If useSameExtension Then
            With My.Computer.FileSystem
                ' ChangeExtension only alters the string, so the placeholder .tmp file is deleted
                ' first; e.g. tmpAB12.tmp becomes tmpAB12.xlsx for a .xlsx source, and that file
                ' is created by the copy below.
                If .FileExists(tempFile) Then .DeleteFile(tempFile)
                Dim fileExt = IO.Path.GetExtension(sourceFileName)
                tempFile = IO.Path.ChangeExtension(tempFile, fileExt)
            End With
        End If
        ' Overwrite must be True because, without a changed extension, the placeholder .tmp file
        ' already exists at tempFile.
        My.Computer.FileSystem.CopyFile(sourceFileName, tempFile, True)
        Return tempFile
        Finally
        If Not (frmMainV2.Instance Is Nothing) Then SetMicePointers(cursorBefore)
        End Try
    End Function

    Friend Sub WriteSetOfStringsToFile(SetOfStrings As HashSet(Of String), FileAddress As String)
        ' Serialize set data into a XmlFormat
        Dim serializer = New XmlSerializer(GetType(HashSet(Of String)))
        ' Append is False, so any existing file at FileAddress is replaced by the XML of the set.
        Using outputStream As System.IO.StreamWriter = My.Computer.FileSystem.OpenTextFileWriter(FileAddress, False, System.Text.Encoding.Unicode)
            serializer.Serialize(outputStream, SetOfStrings)
        End Using
    End Sub
    Friend Function GetSetOfStringsFromFile(FileAddress As String) As HashSet(Of String)
        Dim format = New XmlSerializer(GetType(HashSet(Of String)))
        Using aStreamReader As System.IO.StreamReader = My.Computer.FileSystem.OpenTextFileReader(FileAddress, System.Text.Encoding.Unicode)
            Return DirectCast(format.Deserialize(aStreamReader), HashSet(Of String))
        End Using
    End Function

    ''' <summary>
    ''' Saves the workbook. If Save throws for any reason, it saves instead in the same folder under
    ''' the first free name among "Copy of X", "Copy(1) of X", "Copy(2) of X" and so on; e.g. for a
    ''' locked book.xlsx where "Copy of book.xlsx" exists, it writes "Copy(1) of book.xlsx". The
    ''' fallback message appears whatever DisplayMessageOnCompletion is, and the book is closed
    ''' afterwards on either path when CloseBook is True.
    ''' </summary>
    Public Sub BackgroundSaveExcelWorkbookSGG(xlWorkbook As SpreadsheetGear.IWorkbook, Optional CloseBook As Boolean = True, Optional DisplayMessageOnCompletion As Boolean = True)
        Try
            xlWorkbook.Save()
            If DisplayMessageOnCompletion Then EvvezoMsgBox($"Data successfully written to '{xlWorkbook.FullName}'", MsgBoxStyle.Information, "Evvezo FUTURES")
        Catch ex As Exception
            Dim fi As New IO.FileInfo(xlWorkbook.FullName)
            Dim AddressFolder = fi.DirectoryName
            Dim BookName = fi.Name
            Dim newFileName = $"Copy of {BookName}"
            Dim copyCounter = 0
            While IO.File.Exists($"{AddressFolder}\{newFileName}")
                copyCounter += 1
                newFileName = $"Copy({copyCounter.ToString}) of {BookName}"
            End While
            ' The copy keeps the workbook's existing file format rather than one inferred from the
            ' new name.
            xlWorkbook.SaveAs($"{AddressFolder}\{newFileName}", xlWorkbook.FileFormat)
            EvvezoMsgBox($"Because of sharing violation, the file has been saved as '{newFileName}'", MsgBoxStyle.Information, "Evvezo FUTURES")
        End Try
        If CloseBook Then xlWorkbook.Close()
    End Sub

    Public Function ShowOpenRunDialog(RunLongNameTextBox As TextBox,
                                      dbAddress As String,
                                      recentFolderType As FUTUREDatabase.RecentFolderTypes,
                                      dbItemFilter As EvvezoBrowser.TypesToOpen,
                                      Optional ShowBackupFolder As Boolean = False) As DialogResult

        If String.IsNullOrWhiteSpace(dbAddress) Then
            ' A blank address raises error number 7000 before any dialog is created or reused.
            Err.Raise(7000, "ShowOpenRunDialog", "Database address must be specified")
        End If

        ' The first call, or the first after a cancel, builds the dialog; later calls re-target
        ' the existing instance through ApplyInitialSettings.
        If m_OpenRunDialog Is Nothing Then
            m_OpenRunDialog = New OpenRunExplorer(dbAddress, recentFolderType, dbItemFilter, ShowBackupFolder)
        Else
            m_OpenRunDialog.ApplyInitialSettings(dbAddress, recentFolderType, dbItemFilter, ShowBackupFolder)
        End If

        With m_OpenRunDialog
            .OpenRunEvvezoBrowser.SortListView(-1, SortOrder.Descending)
            ' The return value of ShowDialog is ignored; the outcome is read afterwards from the
            ' dialog's DialogResult property.
            .ShowDialog(frmMainV2.Instance)

            Dim dbItemSelected As DatabaseItem
            If Not .OpenRunEvvezoBrowser.SelectedDatabaseItem Is Nothing Then
                dbItemSelected = .OpenRunEvvezoBrowser.SelectedDatabaseItem.GetCurrentDbItemWithMyLongName
            End If

            ' The text box only changes when the dialog was not cancelled and an item was
            ' selected; in every other case it keeps its old text.
            If .DialogResult <> DialogResult.Cancel And Not dbItemSelected Is Nothing Then RunLongNameTextBox.Text = $"{ .OpenRunEvvezoBrowser.FolderPath}\{dbItemSelected.Name}"

            Dim MyDialogResult = .DialogResult
            ' After Cancel the dialog is closed and the field cleared so the next call builds a
            ' new one; any other result only hides it so it can be reused.
            If MyDialogResult = DialogResult.Cancel Then
                m_OpenRunDialog.Close()
                m_OpenRunDialog = Nothing
            Else
                m_OpenRunDialog.Hide()
            End If
            Return MyDialogResult
        End With
    End Function
    ''' <summary>
    ''' Returns the file's path in the current user's application-data directory when it exists
    ''' there. Otherwise it checks the top level of every directory beside that one (the children of
    ''' its parent) and returns the match with the latest UTC write time, or Nothing when no
    ''' directory holds the file.
    ''' </summary>
    Friend Function GetCurrentOrPreviousFileInUserApplicationDataDirectory(FileName As String) As String
        Dim CurrentUserApplicationDataDirectory = My.Computer.FileSystem.SpecialDirectories.CurrentUserApplicationData
        Dim CurrentFileInCurrentDirectory = My.Computer.FileSystem.CombinePath(CurrentUserApplicationDataDirectory, FileName)
        If IO.File.Exists(CurrentFileInCurrentDirectory) Then
            Return CurrentFileInCurrentDirectory
        Else
            Dim VersionDirectoryList = IO.Directory.GetParent(CurrentUserApplicationDataDirectory).EnumerateDirectories()
            ' Starting from Date.MinValue makes any match's write time count as newer.
            Dim MostUpToDateDate As Date = Date.MinValue

            For Each VersionDirectory In VersionDirectoryList
                For Each FileItem In VersionDirectory.EnumerateFiles
                    If FileItem.Name = FileName And FileItem.LastWriteTimeUtc > MostUpToDateDate Then
                        GetCurrentOrPreviousFileInUserApplicationDataDirectory = FileItem.FullName
                        MostUpToDateDate = FileItem.LastWriteTimeUtc
                    End If
                Next
            Next
        End If
    End Function

    ''' <summary>
    ''' Returns the text before the last backslash, e.g. "C:\a\b.txt" gives "C:\a"; with no
    ''' backslash InStrRev gives 0, and Left with length -1 throws ArgumentException.
    ''' </summary>
    Public Function ftDirectory(ByRef FileAddress As String) As String
        Dim last_Slash As Integer
        last_Slash = InStrRev(FileAddress, "\")
        ftDirectory = Left(FileAddress, last_Slash - 1)
    End Function
    ''' <summary>
    ''' Repeats until no file exists at the address, changing only the last character before the
    ''' extension. For "C:\out\run.txt" the dot is at position 11, so l1 is 10, ext is ".txt" and
    ''' "n" is not numeric, giving "C:\out\run_1.txt". If that exists, its last character "1" is
    ''' numeric and becomes 2, giving "run_2.txt". A dot that comes before the last slash, or no dot
    ''' at all, means the whole address is treated as the name with an empty extension.
    ''' </summary>
    Public Function GiveUnusedFileAddress(ByRef Address As String) As String
        Dim k As Integer
        Dim l1 As Integer
        Dim ext As String
        Dim NUMERIC_LAST_CHAR As String
        GiveUnusedFileAddress = Address
        Do While (System.IO.File.Exists(GiveUnusedFileAddress))
            l1 = InStrRev(GiveUnusedFileAddress, ".") - 1
            ' The dot must come after the last backslash or forward slash, so a dot inside a
            ' folder name is not taken as an extension.
            If l1 > 0 AndAlso l1 >= Math.Max(InStrRev(GiveUnusedFileAddress, "\"), InStrRev(GiveUnusedFileAddress, "/")) Then
                ext = Right(GiveUnusedFileAddress, Len(GiveUnusedFileAddress) - l1)
            Else
                ext = ""
                l1 = Len(GiveUnusedFileAddress)
            End If
            NUMERIC_LAST_CHAR = Mid(GiveUnusedFileAddress, l1, 1)
            If IsNumeric(NUMERIC_LAST_CHAR) Then
                ' Only the final digit is replaced by its value plus one, so "run_9" becomes
                ' "run_10".
                GiveUnusedFileAddress = Left(GiveUnusedFileAddress, l1 - 1) & CInt(NUMERIC_LAST_CHAR) + 1 & ext
            Else
                GiveUnusedFileAddress = Left(GiveUnusedFileAddress, l1) & "_1" & ext
            End If
        Loop
    End Function
End Module
