' Keeps a drop-down menu in step with the most-recently-used entries taken from a linked MRU
' object. Every change, whether from the MRU's ListChanged event or from AddEntry and RemoveEntry,
' ends in a full rebuild of the menu items this class owns, moved to the UI thread when needed.
' Subclasses override the display-text and click methods to change how an entry is shown and
' opened. Entries whose display text comes back empty are pruned from the list during the rebuild.
Option Explicit On
Option Strict On

Public Class MenuItemsMRUList
    ' declare local members
    Private m_FileMenu As ToolStripDropDownItem
    Private m_NumEntries As Integer
    Protected m_FileNames As List(Of String)
    ''' <summary>
    ''' Tracks only the items this class added, so a rebuild can remove them without touching other
    ''' entries in the same menu.
    ''' </summary>
    Private m_MenuItems As List(Of ToolStripItem)
    Private m_IsSeparatorNeeded As Boolean
    Public Event OpenFile(ByVal file_name As String)
    Private WithEvents m_MRU As MRU

    Public Sub New(ByVal linkedMRU As MRU, ByVal file_menu As ToolStripDropDownItem, ByVal IsSeparatorNeeded As Boolean)
        m_MRU = linkedMRU
        m_NumEntries = linkedMRU.MaxItemCount
        m_FileNames = linkedMRU.Items
        m_FileMenu = file_menu
        m_IsSeparatorNeeded = IsSeparatorNeeded
        m_MenuItems = New List(Of ToolStripItem)
        UpdateMRUListOnGUI()
    End Sub

    Private Sub m_MRU_ListChanged(ByVal sender As Object) Handles m_MRU.ListChanged
        Try
            UpdateMRUListOnGUI()
        Catch ex As Exception
            Utilities.ErrorsFromGUI(False, ex)
        End Try
    End Sub

    ' clear menu items and re-add them
    Private Sub UpdateMRUListOnGUI()
        ' With no parent tool strip the rebuild is skipped entirely.
        Dim ParentToolstrip As ToolStrip = m_FileMenu.GetCurrentParent

        ' Avoid Cross-thread issue 
        If ParentToolstrip IsNot Nothing Then
            If ParentToolstrip.InvokeRequired Then
                ' Queues the same rebuild on the tool strip's UI thread and returns at once; the
                ' rebuild runs later.
                ParentToolstrip.BeginInvoke(
                New Action(Sub()
                                UpdateMRUListOnGUI()
                            End Sub))
                Return
            End If

            For Each Item In m_MenuItems
                m_FileMenu.DropDownItems.Remove(Item)
            Next
            m_MenuItems.Clear()

            If m_IsSeparatorNeeded Then
                Dim seperator = New ToolStripSeparator
                m_MenuItems.Add(seperator)
                m_FileMenu.DropDownItems.Add(seperator)
            End If

            Dim ToBeDeleted As List(Of String) = New List(Of String)

            Dim ID As Integer = 0
            For Each item In m_FileNames
                Dim DisplayNameAndTooltip As (DisplayName As String, Tooltip As String) = GetDisplayNameAndTooltip(item)
                If Not String.IsNullOrEmpty(DisplayNameAndTooltip.DisplayName) Then
                    ' Numbers count only shown entries, so they stay contiguous when some are
                    ' skipped, and the leading & makes the digit a keyboard accelerator.
                    ID = ID + 1
                    Dim txt = "&" & ID.ToString() & "  " & DisplayNameAndTooltip.DisplayName
                    Dim tmpItem As New ToolStripMenuItem(txt, Nothing,
                                                         AddressOf MruItem_Click)
                    ' The raw stored entry is kept in Tag for the click handler.
                    tmpItem.Tag = item
                    tmpItem.ToolTipText = DisplayNameAndTooltip.Tooltip

                    m_MenuItems.Add(tmpItem)
                    ' put this item into the menu list on GUI
                    m_FileMenu.DropDownItems.Add(tmpItem)
                Else
                    ' Removal waits until after the loop because changing m_FileNames while
                    ' enumerating it would throw.
                    ToBeDeleted.Add(item)
                End If
            Next

            ' Delete those not valid entries 
            For Each item In ToBeDeleted
                m_FileNames.Remove(item)
            Next

            ' A lone separator also counts as empty, so a disabled placeholder appears whenever no
            ' entry is valid.
            If m_MenuItems.Count = 0 OrElse (m_MenuItems.Count = 1 AndAlso m_IsSeparatorNeeded = True) Then
                Dim tmpItem As New ToolStripMenuItem("<empty>")
                tmpItem.Enabled = False
                m_MenuItems.Add(tmpItem)
                m_FileMenu.DropDownItems.Add(tmpItem)
            End If
        End If
    End Sub

    Public ReadOnly Property MenuItems As List(Of ToolStripItem)
        Get
            Return m_MenuItems
        End Get
    End Property

    Protected Overridable Function GetDisplayNameAndTooltip(ByVal MRUEntry As String) As (DisplayName As String, Tooltip As String)
        Try
            ' "C:\data\run.db" gives "run.db  (in C:\data\)" with the full path as tooltip; any
            ' exception gives an empty name, which gets the entry pruned.
            Return (System.IO.Path.GetFileName(MRUEntry) & "  (in " &
                System.IO.Path.GetDirectoryName(MRUEntry) & "\)", MRUEntry)
        Catch ex As Exception
            Return (String.Empty, String.Empty)
        End Try
    End Function

    ' Handler for clicking on an item
    Protected Overridable Sub MruItem_Click(ByVal sender As Object, e As EventArgs)
        Try
            Dim mnuItem = CType(sender, ToolStripMenuItem)
            If mnuItem.Tag IsNot Nothing = True Then
                RaiseEvent OpenFile(mnuItem.Tag.ToString())
            End If
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex)
        End Try
    End Sub

    ' Adding entry to MRU
    Public Overridable Sub AddEntry(ByVal filename As String)
        ' add to the list
        m_FileNames.Remove(filename)
        ' Removing first means re-adding an existing entry moves it to the top instead of
        ' duplicating it.
        m_FileNames.Insert(0, filename)

        ' when the list gets past the max, cut off the last entry
        While m_FileNames.Count > m_NumEntries
            ' Trims at the cap index; with a cap of 4 and five entries, index 4, the oldest, is
            ' removed.
            m_FileNames.RemoveAt(m_NumEntries)
        End While

        ' update the GUI
        UpdateMRUListOnGUI()
    End Sub

    ' Removing entry from MRU
    Public Sub RemoveEntry(ByVal filename As String)
        ' remove filename from the list
        m_FileNames.Remove(filename)

        ' update the GUI
        UpdateMRUListOnGUI()
    End Sub


    Friend Function DEPRECATED_GetLineSeparatedStringOfEntries() As String
        ' add each entry to the string
        Dim NumEntriesThatAreActuallySet As Integer = m_FileNames.Count
        Dim ReturnString As String
        If NumEntriesThatAreActuallySet > 0 Then
            ' Entries are joined by line feeds with none after the last, and an empty list gives
            ' an empty string.
            ReturnString = m_FileNames(0) ' Add in first one without linefeed so that there is no linefeed at end of string.
            For counter As Integer = 1 To NumEntriesThatAreActuallySet - 1
                ReturnString &= Chr(&HA).ToString() & m_FileNames(counter)
            Next
        Else
            ReturnString = ""
        End If
        Return ReturnString
    End Function

End Class
