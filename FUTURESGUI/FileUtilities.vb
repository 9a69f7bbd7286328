' Wraps the standard Windows Forms open and save dialogs and the application's database-item
' explorers, so callers get back a chosen path, a path list, a long name or a database item, with
' an empty value or Nothing meaning the user cancelled. Each dialog is shown modally over
' frmMainV2.Instance. An accepted choice is added to an MRU after the dialog closes; the MRU is
' either passed in or looked up by database address. The remaining routines work on files
' directly: they make temporary copies, round-trip string sets through XML, save a SpreadsheetGear
' workbook with a fallback copy name, find a settings file in sibling application-data folders,
' and derive directory names or unused file names.
Imports System.IO
Imports SpreadsheetGear
Imports FUTURES.Core
Imports System.Xml.Serialization
Imports System.Text
''' <summary>
''' Contains utility procedures and functions
''' </summary>
Module FileUtilities
    ''' <summary>
    ''' Returns the chosen path, or String.Empty on cancel. A non-blank initialValue sets both the
    ''' proposed file name and the starting folder. The MRU's LatestDirectory is used only when no
    ''' initialValue is given, so an explicit path always wins here. checkIfFileIsOpen is passed
    ''' through only as ValidateNames.
    ''' </summary>
    Public Function ShowOpenFileDialog(Optional dialogTitle As String = "Open", Optional initialValue As String = "", Optional associatedMRU As MRU = Nothing, Optional checkIfFileIsOpen As Boolean = True, Optional addToMRU As Boolean = True) As String
        Using MyOpenRunDialog As New OpenFileDialog
            With MyOpenRunDialog
                .Title = dialogTitle
                .ValidateNames = checkIfFileIsOpen
                If Not String.IsNullOrWhiteSpace(initialValue) Then
                    .FileName = System.IO.Path.GetFileName(initialValue)
                    .InitialDirectory = System.IO.Path.GetDirectoryName(initialValue)
                End If
                If associatedMRU IsNot Nothing Then
                    If String.IsNullOrWhiteSpace(initialValue) Then .InitialDirectory = associatedMRU.LatestDirectory
                    .Filter = associatedMRU.FileDialogFilter
                End If
            End With
            Dim userChoice As DialogResult = MyOpenRunDialog.ShowDialog(frmMainV2.Instance)
            If userChoice = DialogResult.OK Then
                Dim chosenFile As String = MyOpenRunDialog.FileName
                ' A blank name is never recorded in the MRU, even after OK.
                If addToMRU AndAlso associatedMRU IsNot Nothing AndAlso Not String.IsNullOrWhiteSpace(chosenFile) Then
                    associatedMRU.AddMostRecentItem(chosenFile)
                End If
                Return chosenFile
            Else
                Return String.Empty
            End If
        End Using
    End Function

    ''' <summary>
    ''' Unlike ShowOpenFileDialog, the MRU folder is assigned first and then overwritten by
    ''' initialValue's folder. Cancel yields an empty array rather than Nothing, so callers can loop
    ''' over the result without a null check.
    ''' </summary>
    Public Function ShowOpenMultipleFilesDialog(Optional dialogTitle As String = "Open", Optional initialValue As String = "", Optional associatedMRU As MRU = Nothing, Optional checkIfFileIsOpen As Boolean = True, Optional addToMRU As Boolean = True) As String()
        Using MyOpenRunDialog As New OpenFileDialog
            With MyOpenRunDialog
                If associatedMRU IsNot Nothing Then
                    .InitialDirectory = associatedMRU.LatestDirectory
                    .Filter = associatedMRU.FileDialogFilter
                End If
                .Title = dialogTitle
                .Multiselect = True
                .ValidateNames = checkIfFileIsOpen
                If Not String.IsNullOrWhiteSpace(initialValue) Then
                    .FileName = System.IO.Path.GetFileName(initialValue)
                    .InitialDirectory = System.IO.Path.GetDirectoryName(initialValue)
                End If
            End With
            Dim userChoice As DialogResult = MyOpenRunDialog.ShowDialog(frmMainV2.Instance)
            If userChoice = DialogResult.OK Then
                Dim choiceValues As String() = MyOpenRunDialog.FileNames
                If addToMRU AndAlso associatedMRU IsNot Nothing AndAlso choiceValues.Length > 0 Then
                    ' Every selected file is recorded, in the order FileNames returns them.
                    For Each aFileName As String In choiceValues
                        associatedMRU.AddMostRecentItem(aFileName)
                    Next
                End If
                Return choiceValues
            Else
                Return Array.Empty(Of String)
            End If
        End Using
    End Function

    ''' <summary>
    ''' Returns the chosen path, or String.Empty on cancel. AddExtension appends DefaultExt when the
    ''' user types a name without one. The extension comes from the MRU first and is then replaced
    ''' by defaultExtension if that is non-blank, so an explicit argument overrides the MRU.
    ''' </summary>
    Public Function ShowSaveFileDialog(Optional dialogTitle As String = "Save As", Optional initialValue As String = "", Optional associatedMRU As MRU = Nothing, Optional promptForOverwrite As Boolean = True, Optional addToMRU As Boolean = True, Optional defaultExtension As String = "") As String
        Using MySaveAsDialog As New SaveFileDialog
            With MySaveAsDialog
                If associatedMRU IsNot Nothing Then
                    .InitialDirectory = associatedMRU.LatestDirectory
                    .Filter = associatedMRU.FileDialogFilter
                    .DefaultExt = associatedMRU.FileExtension
                End If
                .Title = dialogTitle
                .OverwritePrompt = promptForOverwrite
                .AddExtension = True
                If Not String.IsNullOrWhiteSpace(initialValue) Then
                    .FileName = System.IO.Path.GetFileName(initialValue)
                    .InitialDirectory = System.IO.Path.GetDirectoryName(initialValue)
                End If
                If Not String.IsNullOrWhiteSpace(defaultExtension) Then
                    .DefaultExt = defaultExtension
                End If
            End With
            Dim userChoice As DialogResult = MySaveAsDialog.ShowDialog(frmMainV2.Instance)
            If userChoice = DialogResult.OK Then
                Dim chosenFile As String = MySaveAsDialog.FileName
                If addToMRU AndAlso associatedMRU IsNot Nothing AndAlso Not String.IsNullOrWhiteSpace(chosenFile) Then
                    associatedMRU.AddMostRecentItem(chosenFile)
                End If
                Return chosenFile
            Else
                Return String.Empty
            End If

        End Using

    End Function

    ''' <summary>
    ''' Throws FUTUREException when sourceDB is Nothing. Returns Nothing both on cancel and when OK
    ''' is pressed with nothing selected, so callers cannot tell these apart. The MRU is not passed
    ''' in; it is fetched from the user settings using the database address.
    ''' </summary>
    Public Function ShowOpenDBItemDialog(sourceDB As FUTUREDatabase, recentFolderType As FUTUREDatabase.RecentFolderTypes, Optional dbItemFilter As EvvezoBrowser.TypesToOpen = EvvezoBrowser.TypesToOpen.All, Optional dialogTitle As String = "", Optional initialValue As String = "", Optional ShowBackupFolder As Boolean = False, Optional allowChangingDatabase As Boolean = False, Optional addToMRU As Boolean = True) As DatabaseItem
        If sourceDB Is Nothing Then Throw New FUTUREException("Database not specified")
        If String.IsNullOrWhiteSpace(dialogTitle) Then
            dialogTitle = String.Format("Select item in {0}", sourceDB.Address)
        End If
        Using MyOpenRunDialog As New OpenRunExplorer(sourceDB.Address, recentFolderType, dbItemFilter, ShowBackupFolder, allowChangingDatabase)
            With MyOpenRunDialog
                .DialogTitle = dialogTitle
                ' Column -1 with Descending sets the list's initial ordering before the dialog is
                ' shown.
                .OpenRunEvvezoBrowser.SortListView(-1, SortOrder.Descending)
                Dim userChoice As DialogResult = .ShowDialog(frmMainV2.Instance)
                If userChoice = DialogResult.OK Then
                    If .OpenRunEvvezoBrowser.SelectedDatabaseItem IsNot Nothing Then
                        Dim chosenDbItem As DatabaseItem = .OpenRunEvvezoBrowser.SelectedDatabaseItem.GetCurrentDbItemWithMyLongName
                        If addToMRU Then
                            Dim associatedMRU As MRU = frmMainV2.Instance.MyFutureUserSettings.GetMRU(sourceDB.Address)
                            ' The MRU entry is the browser's current folder path joined to the
                            ' item name with a backslash, e.g. folder "Runs\2020" and item "Base"
                            ' give "Runs\2020\Base".
                            Dim newMRULongNameString As String = .OpenRunEvvezoBrowser.FolderPath(Nothing, 0.0) & "\" & chosenDbItem.Name
                            If associatedMRU IsNot Nothing AndAlso Not String.IsNullOrWhiteSpace(newMRULongNameString) Then
                                associatedMRU.AddMostRecentItem(newMRULongNameString)
                            End If
                        End If
                        Return chosenDbItem
                    Else
                        Return Nothing
                    End If
                Else
                    Return Nothing
                End If
            End With
        End Using
    End Function
    ''' <summary>
    ''' Returns the new item's long name as built by the dialog, or String.Empty on cancel.
    ''' initialValue is reduced to its short name to prefill the name box. The MRU entry is that
    ''' same long name, looked up under targetDB.Address.
    ''' </summary>
    Public Function ShowSaveDBItemDialog(targetDB As FUTUREDatabase, recentFolderType As FUTUREDatabase.RecentFolderTypes, Optional dbItemFilter As EvvezoBrowser.TypesToOpen = EvvezoBrowser.TypesToOpen.All, Optional dialogTitle As String = "", Optional initialValue As String = "", Optional addToMRU As Boolean = True) As String
        If targetDB Is Nothing Then Throw New FUTUREException("Database not specified")
        If String.IsNullOrWhiteSpace(dialogTitle) Then
            dialogTitle = String.Format("Save item in {0}", targetDB.Address)
        End If
        Using MySaveAsDialog As New frmSaveAsExplorer(targetDB.Address, recentFolderType)
            With MySaveAsDialog
                .DialogTitle = dialogTitle
                .SaveAsEvvezoBrowser.TypeToOpen = dbItemFilter
                .NameTextBox.Text = DatabaseItem.ShortNameFromLongNameString(initialValue)
                Dim userChoice As DialogResult = .ShowDialog(frmMainV2.Instance)
                If userChoice = DialogResult.OK Then
                    Dim chosenDbLongName As String = .NewItemLongName
                    If addToMRU Then
                        Dim associatedMRU As MRU = frmMainV2.Instance.MyFutureUserSettings.GetMRU(targetDB.Address)
                        If associatedMRU IsNot Nothing AndAlso Not String.IsNullOrWhiteSpace(chosenDbLongName) Then
                            associatedMRU.AddMostRecentItem(chosenDbLongName)
                        End If
                    End If
                    Return chosenDbLongName
                Else
                    Return String.Empty
                End If
            End With
        End Using
    End Function
    ''' <summary>
    ''' Copies the file into the temp folder and returns the copy's path. It throws
    ''' ApplicationException when the source is missing. While copying, the main form shows a wait
    ''' cursor, and the Finally block restores the cursor it had before.
    ''' </summary>
    Public Function CreateTempCopyOfFile(sourceFileName As String, useSameExtension As Boolean) As String
        If Not My.Computer.FileSystem.FileExists(sourceFileName) Then Throw New System.ApplicationException("File Not Found")
        Dim aCursor As Cursor
        If frmMainV2.Instance IsNot Nothing Then
            aCursor = frmMainV2.Instance.Cursor
            SetMicePointers(Cursors.WaitCursor)
        End If
        Try
        ' GetTempFileName creates an empty file with a .tmp extension. When the extension must
        ' match, that file is deleted and only its name is reused, e.g. tmp5A3.tmp becomes
        ' tmp5A3.xlsx for a source ending in .xlsx.
        Dim tempFileName As String = System.IO.Path.GetTempFileName
        If useSameExtension Then
            With My.Computer.FileSystem
                If .FileExists(tempFileName) Then .DeleteFile(tempFileName)
                Dim requestedExtension As String = System.IO.Path.GetExtension(sourceFileName)
                tempFileName = System.IO.Path.ChangeExtension(tempFileName, requestedExtension)
            End With
        End If
        ' Overwrite is True, so the copy replaces a file of the same name if one exists.
        My.Computer.FileSystem.CopyFile(sourceFileName, tempFileName, True)
        Return tempFileName
        Finally
        If frmMainV2.Instance IsNot Nothing Then SetMicePointers(aCursor)
        End Try
    End Function
    ''' <summary>
    ''' Writes the set as XML in UTF-16, replacing any existing content. GetSetOfStringsFromFile
    ''' reads it back with the same encoding and must be kept in step with it.
    ''' </summary>
    Friend Sub WriteSetOfStringsToFile(SetOfStrings As HashSet(Of String), FileAddress As String)
        Dim writer As New XmlSerializer(GetType(HashSet(Of String)))
        Using aStreamWriter As StreamWriter = My.Computer.FileSystem.OpenTextFileWriter(FileAddress, False, System.Text.Encoding.Unicode)
            writer.Serialize(aStreamWriter, SetOfStrings)
        End Using
    End Sub
    ''' <summary>
    ''' Throws if the file is missing or its XML does not describe a HashSet(Of String).
    ''' </summary>
    Friend Function GetSetOfStringsFromFile(FileAddress As String) As HashSet(Of String)
        Dim reader As New XmlSerializer(GetType(HashSet(Of String)))
        Using aStreamReader As StreamReader = My.Computer.FileSystem.OpenTextFileReader(FileAddress, System.Text.Encoding.Unicode)
            Return CType(reader.Deserialize(aStreamReader), HashSet(Of String))
        End Using
    End Function


    ''' <summary>
    ''' Saves the workbook in place. If Save throws for any reason, it instead saves a copy in the
    ''' same folder, in the workbook's own format. CloseBook closes the workbook after either path.
    ''' </summary>
    Public Sub BackgroundSaveExcelWorkbookSGG(xlWorkbook As IWorkbook, Optional ByVal CloseBook As Boolean = True, Optional ByVal DisplayMessageOnCompletion As Boolean = True)
        Try
            xlWorkbook.Save()
            If DisplayMessageOnCompletion Then EvvezoTaskDialog.EvvezoMsgBox("Data successfully written to '" & xlWorkbook.FullName & "'", MsgBoxStyle.Information, "Evvezo FUTURES")
        Catch ex As Exception
            Dim aFileInfo As New IO.FileInfo(xlWorkbook.FullName)
            Dim directoryName As String = aFileInfo.DirectoryName
            Dim bookName As String = aFileInfo.Name
            Dim newBookName As String = "Copy of " & bookName
            Dim counter As Integer
            ' Candidate names go "Copy of book.xlsx", then "Copy(1) of book.xlsx", "Copy(2) of
            ' book.xlsx" and so on, until the first name that does not exist on disk.
            While IO.File.Exists(directoryName & "\" & newBookName)
                counter += 1
                newBookName = "Copy(" & counter.ToString & ") of " & bookName
            End While
            xlWorkbook.SaveAs(directoryName & "\" & newBookName, xlWorkbook.FileFormat)
            EvvezoTaskDialog.EvvezoMsgBox("Because of sharing violation, the file has been saved as '" & newBookName & "'", MsgBoxStyle.Information, "Evvezo FUTURES")

        End Try
        If CloseBook Then xlWorkbook.Close()
    End Sub
    ''' <summary>
    ''' The dialog is disposed before returning. On Cancel it is closed; for any other result it is
    ''' hidden. Any result other than Cancel counts as acceptance.
    ''' </summary>
    Public Function ShowOpenRunDialog(RunLongNameTextBox As TextBox, dbAddress As String, recentFolderType As FUTUREDatabase.RecentFolderTypes, dbItemFilter As EvvezoBrowser.TypesToOpen, Optional ShowBackupFolder As Boolean = False) As DialogResult
        ' Raises error 7000 when no database address is given.
        If String.IsNullOrWhiteSpace(dbAddress) Then Err.Raise(7000, "ShowOpenRunDialog", "Database address must be specified")
        Dim MyOpenRunDialog As New OpenRunExplorer(dbAddress, recentFolderType, dbItemFilter, ShowBackupFolder, False)
        With MyOpenRunDialog
            .OpenRunEvvezoBrowser.SortListView(-1, SortOrder.Descending)
            .ShowDialog(frmMainV2.Instance)
            Dim aSelectedRun As DatabaseItem
            If .OpenRunEvvezoBrowser.SelectedDatabaseItem IsNot Nothing Then aSelectedRun = .OpenRunEvvezoBrowser.SelectedDatabaseItem.GetCurrentDbItemWithMyLongName
            ' The text box receives "folder\name" only when the dialog was not cancelled and an
            ' item was selected. Otherwise its text is left unchanged.
            If .DialogResult <> DialogResult.Cancel And aSelectedRun IsNot Nothing Then _
            RunLongNameTextBox.Text = .OpenRunEvvezoBrowser.FolderPath(Nothing, 0.0) & "\" & aSelectedRun.Name
            Dim outcome As DialogResult = .DialogResult
            If outcome = DialogResult.Cancel Then
                MyOpenRunDialog.Close()
                MyOpenRunDialog.Dispose()
                MyOpenRunDialog = Nothing
                Return outcome
            Else
                MyOpenRunDialog.Hide()
                MyOpenRunDialog.Dispose()
                Return outcome
            End If
        End With
    End Function
    ''' <summary>
    ''' Returns the file's path in the current application-data folder if it exists there. Otherwise
    ''' it searches every sibling folder under the same parent, one level deep, and returns the copy
    ''' with the latest UTC write time. It returns Nothing when no copy is found anywhere.
    ''' </summary>
    Friend Function GetCurrentOrPreviousFileInUserApplicationDataDirectory(FileName As String) As String
        Dim CurrentUserApplicationData As String = My.Computer.FileSystem.SpecialDirectories.CurrentUserApplicationData
        Dim propCurrentFileName As String = My.Computer.FileSystem.CombinePath(CurrentUserApplicationData, FileName)
        If File.Exists(propCurrentFileName) Then Return propCurrentFileName
        Dim rootDirectory As IEnumerable(Of DirectoryInfo) = System.IO.Directory.GetParent(CurrentUserApplicationData).EnumerateDirectories()
        Dim MaxOpenTime As Date = Date.MinValue
        Dim previousFileName As String
        For Each aDirectory As DirectoryInfo In rootDirectory
            For Each aFile As FileInfo In aDirectory.EnumerateFiles
                ' The strict greater-than keeps the first file found when two copies have equal
                ' write times.
                If aFile.Name = FileName And aFile.LastWriteTimeUtc > MaxOpenTime Then previousFileName = aFile.FullName : MaxOpenTime = aFile.LastWriteTimeUtc
            Next
        Next
        Return previousFileName
    End Function


    ''' <summary>
    ''' Returns everything before the last "\" or "/", e.g. "C:\runs\a.fut" gives "C:\runs".
    ''' FileAddress must contain a separator; without one, Left receives -1 and raises an error.
    ''' </summary>
    Public Function ftDirectory(ByRef FileAddress As String) As String
        ' Returns the directory address of a file or DB Item
        Dim slashPos As Integer
        slashPos = Math.Max(InStrRev(FileAddress, "\"), InStrRev(FileAddress, "/")) ' a chosen file's path has "/" under Mono
        ftDirectory = Left(FileAddress, slashPos - 1)
    End Function

    Public Function GiveUnusedFileAddress(ByRef Address As String) As String
        ' Checks if the Address is an actual file, and if so gives the incremented address
        '   for instance, if you give Pteris.fut it will give Pteris_1.fut assuming that this is not a file
        '   otherwise it will give Pteris_2.fut and so on

        Dim BrokenAddress As String
        ' Position of the character just before the extension, or the length of the whole string
        ' when there is no usable extension.
        Dim Value As Integer
        Dim LastChar As String
        Dim NextChar As String

        BrokenAddress = Address
        ' Loops until it reaches a name with no file on disk. An address that does not exist is
        ' returned unchanged.
        Do While File.Exists(BrokenAddress)
            ' Value is the position just before the last dot, for example 6 in Pteris.fut. When
            ' there is no dot in the file name, the whole string counts as the name and the extension is empty, so
            ' data becomes data_1.
            Value = InStrRev(BrokenAddress, ".") - 1
            ' The dot counts only if it lies after the last separator, so a dot in a folder name
            ' is ignored. For example, in "C:\a.b\data" the dot is at 5 and the last separator at
            ' 7, so the result is "C:\a.b\data_1".
            If Value > 0 AndAlso Value >= Math.Max(InStrRev(BrokenAddress, "\"), InStrRev(BrokenAddress, "/")) Then
                NextChar = Right(BrokenAddress, Len(BrokenAddress) - Value)
            Else
                NextChar = ""
                Value = Len(BrokenAddress)
            End If
            ' Only the single last character before the extension is examined.
            LastChar = Mid(BrokenAddress, Value, 1)
            If IsNumeric(LastChar) Then
                ' A trailing digit is incremented rather than suffixed. "Pteris_1.fut" becomes
                ' "Pteris_2.fut" and "report2.fut" becomes "report3.fut". "Pteris_9.fut" becomes
                ' "Pteris_10.fut", and on a later pass the "0" is read, giving "Pteris_11.fut".
                BrokenAddress = Left(BrokenAddress, Value - 1) & CInt(LastChar) + 1 & NextChar
            Else
                BrokenAddress = Left(BrokenAddress, Value) & "_1" & NextChar
            End If
        Loop
        GiveUnusedFileAddress = BrokenAddress
    End Function
End Module
