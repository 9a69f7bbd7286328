Imports System.ComponentModel
Imports FUTURES.Core

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Public Class EvvezoDropdownBrowseMRU
    Inherits EvvezoDropDownBrowseButtonControl

    ''' <summary>
    ''' Holds the recent-entry list shown in the drop-down. When it is Nothing, the control only
    ''' validates typed or browsed entries and records no history.
    ''' </summary>
    Private WithEvents m_MRU As MRU
    Private m_DB As FUTUREDatabase
    Private m_bindingList As BindingList(Of String)

    Private m_DialogTitle As String = ""
    Private m_BrowserMode As ftrBrowserMode = ftrBrowserMode.Open

    ' Properties for configuring BrowseDB
    Private m_DBRecentFolderType As FUTUREDatabase.RecentFolderTypes = FUTUREDatabase.RecentFolderTypes.OpenRun
    Private m_DBItemTypeFilter As EvvezoBrowser.TypesToOpen = EvvezoBrowser.TypesToOpen.All
    Private m_ShowDBBackupFolders As Boolean

    Public Event EntryChanged(sender As Object, e As EventArgs)

    Protected Overridable Sub OnEntryChanged()
        RaiseEvent EntryChanged(Me, New EventArgs)
    End Sub

    ' ****************************** INITIALIZATION **************************************************************
    Public Sub New()
        ButtonText = "Browse..."
        ButtonWidth = 75
        SeparatorWidth = 10
        ' DropDown lets the user type a path or long name. Typed text is accepted only if it
        ' passes ValidateEntry on Validating.
        ComboBoxControl.DropDownStyle = ComboBoxStyle.DropDown
    End Sub

    ' Properties can't be set in the IDE for DB Type and mode so MRU ID has to be given
    Public Sub Initialize(MRUListID As String, browseDialogMode As ftrBrowserMode, Optional dialogTitle As String = "")
        SetMRUListID(MRUListID)
        FileBrowserMode = browseDialogMode
        FileDialogTitle = dialogTitle
    End Sub

    ' Allow setting properties needed for browsing DB files at run time
    Public Sub Initialize(browseDialogMode As ftrBrowserMode, Optional dialogTitle As String = "", Optional DB_RecentFolderType As FUTUREDatabase.RecentFolderTypes = FUTUREDatabase.RecentFolderTypes.OpenRun, Optional DB_ItemTypeFilter As EvvezoBrowser.TypesToOpen = EvvezoBrowser.TypesToOpen.All, Optional DB_ShowBackupFolder As Boolean = False)
        ' Unlike the other overload, this leaves the MRU and database untouched, so SetDatabase or
        ' SetMRUListID must still be called for database browsing.
        FileBrowserMode = browseDialogMode
        FileDialogTitle = dialogTitle
        DBRecentFolderType = DB_RecentFolderType
        DBItemFilter = DB_ItemTypeFilter
        ShowDBBackupFolder = DB_ShowBackupFolder
    End Sub

    ' A convenience function to simplify code
    Public Sub SetDatabase(newDB As FUTUREDatabase)
        m_DB = newDB
        ' SetMRU reassigns m_DB from the MRU it finds, so the database given here survives only
        ' through that MRU's ListID. If no MRU is returned for the address, m_DB ends up Nothing.
        SetMRUListID(m_DB?.Address)
    End Sub

    ' Expose the database for use on this form.
    Public ReadOnly Property Database As FUTUREDatabase
        Get
            Return m_DB

        End Get
    End Property

    Public Sub SetMRUListID(value As String)
        Dim newMRU As MRU = frmMainV2.Instance.MyFutureUserSettings.GetMRU(value)
        SetMRU(newMRU)
    End Sub

    Private Sub SetMRU(newMRU As MRU)
        If newMRU IsNot Nothing Then
            m_MRU = newMRU

            ' BindingList wraps the MRU's item list rather than copying it, so entries added to
            ' the MRU appear after ResetBindings.
            m_bindingList = New BindingList(Of String)(m_MRU.Items)
            If newMRU.IsNamedList Then
                ' A named list is a plain file history. Any other list ID is treated as a database
                ' address and resolves the database the entries belong to.
                m_DB = Nothing
            Else
                m_DB = FUTUREApplication.Instance.FutureDatabaseFromAddress(newMRU.ListID)
            End If

            With ComboBoxControl
                ' MaxDropDownItems only accepts 1 to 100, so a larger MaxItemCount throws here.
                .MaxDropDownItems = m_MRU.MaxItemCount
                .AutoCompleteMode = AutoCompleteMode.SuggestAppend
                .AutoCompleteSource = AutoCompleteSource.ListItems
                .DataSource = m_bindingList
                .ResizeDropDownWidthToFitItems
            End With
        Else
            m_MRU = Nothing
            m_bindingList = Nothing
            m_DB = Nothing
            ComboBoxControl.DataSource = Nothing
            ComboBoxControl.AutoCompleteMode = AutoCompleteMode.None
        End If
        ' Re-checks the current entry against the new list's database. An entry that is no longer
        ' valid there is cleared and EntryChanged is raised.
        ValidateEntry(m_SelectedLongName)
    End Sub

    Private m_SelectedLongName As String = ""
    ''' <summary>
    ''' Returns the last validated entry, not the combo box text. Setting an invalid value keeps or
    ''' clears the previous entry instead of storing it.
    ''' </summary>
    Public Overrides Property Text As String
        Get
            Return m_SelectedLongName
        End Get
        Set(value As String)
            ValidateEntry(value)
        End Set
    End Property

    <System.ComponentModel.DefaultValue(ftrBrowserMode.Open)>
    Public Property FileBrowserMode As ftrBrowserMode
        Get
            Return m_BrowserMode

        End Get
        Set(value As ftrBrowserMode)
            m_BrowserMode = value
        End Set
    End Property

    <System.ComponentModel.DefaultValue("")>
    Public Property FileDialogTitle As String
        Get
            ' With no explicit title, one is built from the mode and database, e.g. Save mode with
            ' a database gives "Save As in (<address>)".
            If String.IsNullOrWhiteSpace(m_DialogTitle) Then
                Dim PrefixText As String = ""
                If m_DB IsNot Nothing Then PrefixText = String.Format(" in ({0})", m_DB.Address)
                If FileBrowserMode = ftrBrowserMode.Open Then
                    Return "Open" & PrefixText
                Else
                    Return "Save As" & PrefixText
                End If
            Else
                Return m_DialogTitle
            End If
        End Get
        Set(value As String)
            m_DialogTitle = value
        End Set
    End Property

    ' These four properties are used for opening files based on the type of file desired to be opened.
    ' They are only used if the MRU is not a named list (i.e. the entry is in a defined FUTURE database)
    ' They add support for having different database item types, open vs save database dialogs, etc.

    ' **** BEGIN.

    <System.ComponentModel.DefaultValue(FUTUREDatabase.RecentFolderTypes.OpenRun)>
    Public Property DBRecentFolderType As FUTUREDatabase.RecentFolderTypes
        Get
            Return m_DBRecentFolderType

        End Get
        Set(value As FUTUREDatabase.RecentFolderTypes)
            m_DBRecentFolderType = value
        End Set
    End Property

    <System.ComponentModel.DefaultValue(EvvezoBrowser.TypesToOpen.All)>
    Public Property DBItemFilter As EvvezoBrowser.TypesToOpen
        Get
            Return m_DBItemTypeFilter

        End Get
        Set(value As EvvezoBrowser.TypesToOpen)
            m_DBItemTypeFilter = value
        End Set
    End Property

    <System.ComponentModel.DefaultValue(False)>
    Public Property ShowDBBackupFolder As Boolean
        Get
            Return m_ShowDBBackupFolders
        End Get
        Set(value As Boolean)
            m_ShowDBBackupFolders = value
        End Set
    End Property

    Private m_selectedDBItem As DatabaseItem
    Public ReadOnly Property DBItem As DatabaseItem
        Get
            Return m_selectedDBItem
        End Get
    End Property

    ' **** END.

    ' ****************************** COMBO BOX EVENT HANDLERS *****************************************************

    Private Sub ComboBoxControl_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles ComboBoxControl.Validating
        Try
            ' The comparison ignores case, so leaving the box without a real edit does not
            ' re-validate or raise EntryChanged.
            If Not String.Equals(ComboBoxControl.Text, m_SelectedLongName, StringComparison.OrdinalIgnoreCase) Then ValidateEntry(ComboBoxControl.Text)
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    Private Sub ComboBoxControl_SelectionChangeCommitted(sender As Object, e As EventArgs) Handles ComboBoxControl.SelectionChangeCommitted
        Try
            ValidateEntry(ComboBoxControl.SelectedValue)
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    ' ****************************** BUTTON EVENT HANDLERS *************************************************************

    Private Sub ButtonControl_Click(sender As Object, e As EventArgs) Handles ButtonControl.Click
        Try

            Dim newPath As String
            ' No MRU yields False here, so the choice falls to whether a database is set.
            If (m_MRU?.IsNamedList).GetValueOrDefault Then
                ' If valid MRU list and not connected to a database, use only MRU to handle the browsing
                If FileBrowserMode = ftrBrowserMode.Open Then
                    newPath = FileUtilities.ShowOpenFileDialog(FileDialogTitle, Text, m_MRU)
                Else
                    newPath = FileUtilities.ShowSaveFileDialog(FileDialogTitle, Text, m_MRU)
                End If
            ElseIf m_DB IsNot Nothing Then
                If FileBrowserMode = ftrBrowserMode.Open Then
                    newPath = FileUtilities.ShowOpenDBItemDialog(m_DB, DBRecentFolderType, DBItemFilter, FileDialogTitle, Text, ShowDBBackupFolder)?.LongName
                Else
                    newPath = FileUtilities.ShowSaveDBItemDialog(m_DB, DBRecentFolderType, DBItemFilter, FileDialogTitle, Text)
                End If
            Else
                EvvezoTaskDialog.ShowInformationMessage(frmMainV2.Instance, "Please specify a valid FUTURES database.")
                newPath = String.Empty
            End If

            ' A blank result means the dialog was cancelled, and the current entry is kept.
            If Not String.IsNullOrWhiteSpace(newPath) Then ValidateEntry(newPath)

        Catch ex As Exception
            ErrorsFromGUI(True, ex)
        End Try
    End Sub

    ' ****************************** CORE UTILITY ROUTINES ******************************************************

    Private Sub ValidateEntry(entryToValidate As String)
        ' A database item is only looked up in Open mode with a database. In every other case
        ' DBItem ends up Nothing, even for a valid entry.
        Dim EntryIsValid As Boolean = False
        Dim DBItem As DatabaseItem = Nothing

        ' Check if path / file exists.             
        If m_DB Is Nothing Then
            ' If item is not part of a defined FUTURE database, then just check if its a valid file (for opening) or foldername (for saving)
            If FileBrowserMode = ftrBrowserMode.Open Then
                EntryIsValid = System.IO.File.Exists(entryToValidate)
            Else
                ' Save mode only needs the target folder to exist, e.g. "C:\out\new.csv" is valid
                ' when C:\out exists. A bare file name or a root path fails.
                EntryIsValid = System.IO.Directory.Exists(System.IO.Path.GetDirectoryName(entryToValidate)) ' Check if valid path (and file name) exists - but not the file itself 
            End If
        Else
            ' If item is on a defined FUTURE database then make sure it is on the database and is a valid item
            If FileBrowserMode = ftrBrowserMode.Open Then
                If Not String.IsNullOrWhiteSpace(entryToValidate) Then
                    DBItem = m_DB.DatabaseItemFromLongName(entryToValidate)
                    If DBItem IsNot Nothing Then EntryIsValid = True
                End If
            Else
                ' In Save mode the item itself need not exist, only the database folder that would
                ' contain it.
                If m_DB.DatabaseFolderFromLongNameOfItemWithin(entryToValidate) IsNot Nothing Then
                    EntryIsValid = True
                End If
            End If
        End If

        ' An invalid entry that is blank or equal to the current one clears the selection. Any
        ' other invalid entry restores the previous text.
        If EntryIsValid Then
            ' ****** If a valid entry was made, push the new entry to the GUI
            PushNewEntryToGUI(entryToValidate, DBItem)
        Else
            ' ****** if entry was be invalid or empty
            If String.IsNullOrWhiteSpace(entryToValidate) OrElse String.Equals(entryToValidate, m_SelectedLongName, StringComparison.OrdinalIgnoreCase) Then
                ' If user deliberately set entry to nothing or blank entry, then clear entry and mark form invalid.                      
                PushNewEntryToGUI(String.Empty, Nothing)
            Else
                ' If entry changed to something invalid, then restore the original text.
                PushNewEntryToGUI(m_SelectedLongName, Nothing)
            End If
        End If
    End Sub

    ' Routine to push a new entry to GUI and also respond to entry change
    Private Sub PushNewEntryToGUI(validatedEntry As String, Optional newDBItem As DatabaseItem = Nothing)
        ' Always ends by moving focus to the button and raising EntryChanged, including on clears
        ' and restores, so handlers must re-read Text and DBItem.
        If String.IsNullOrWhiteSpace(validatedEntry) Then
            ComboBoxControl.SelectedIndex = -1
            ComboBoxControl.Text = String.Empty
            m_SelectedLongName = String.Empty
            m_selectedDBItem = Nothing
        Else
            ' Push entry to MRU and GUI
            m_MRU?.AddMostRecentItem(validatedEntry)
            ' The MRU list changes behind the BindingList without notifications. The reset makes
            ' the new entry an item before SelectedItem is set below.
            m_bindingList?.ResetBindings()
            ComboBoxControl.SelectedItem = validatedEntry
            ComboBoxControl.ResizeDropDownWidthToFitItems
            m_SelectedLongName = validatedEntry
            m_selectedDBItem = newDBItem
        End If

        ' Move focus away from combobox
        ButtonControl.Focus()

        ' Raise event displaying new entry
        OnEntryChanged()
    End Sub
End Class
