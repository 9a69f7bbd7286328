' Adapts the base most-recently-used menu list so each entry pairs a run name with a database
' address, stored as one string joined by a marker. The nested info class splits that string back
' into its parts and marks it valid only when both a short run name and a database file name come
' out non-blank. Display text, tooltip and click handling each rebuild that info object from the
' stored string, and a click raises OpenFile with the two parts.
Option Explicit On
Public Class MenuItemMRUListDoubleEntry
    Inherits MenuItemsMRUList
    ' Custom class: MRUFutureModelInfo
    Private Class MRUFutureModelInfo
        Private m_RunNameAndDBAddress As String
        Private m_DBAddress As String
        Private m_RunLongName As String
        Private m_RunShortName As String
        Private m_DBFileName As String
        Private m_joiningString As String
        Private m_IsValidEntry As Boolean

        Public Sub New(MRULongEntry As String, joiningString As String)
            m_RunNameAndDBAddress = MRULongEntry
            m_joiningString = joiningString
            ParseMRUEntry()
            ' A failed split leaves the parsed fields Nothing, and an empty address gives an empty
            ' file name, so both cases end here with every parsed field reset to empty.
            If String.IsNullOrWhiteSpace(m_RunShortName) OrElse String.IsNullOrWhiteSpace(m_DBFileName) Then
                m_DBAddress = String.Empty
                m_RunLongName = String.Empty
                m_RunShortName = String.Empty
                m_DBFileName = String.Empty
                m_IsValidEntry = False
            Else
                m_IsValidEntry = True
            End If
        End Sub
        Private Function GetRunShortName(RunLongName As String) As String
            ' Takes the text after the last backslash, so "C:\runs\Base" starts at 8 and gives
            ' "Base"; with no backslash LastIndexOf gives -1, the start is 0 and the whole name is
            ' returned.
            Dim firstElement As Integer = RunLongName.LastIndexOf("\"c) + 1
            Return RunLongName.Substring(firstElement)
        End Function

        Private Sub ParseMRUEntry()
            Dim elements As String() = Split(m_RunNameAndDBAddress, m_joiningString)
            ' Only an exact two-part split is accepted; an entry holding the marker twice splits
            ' into three parts and leaves every parsed field unset.
            If elements.Length = 2 Then
                m_RunLongName = elements(0)
                m_DBAddress = elements(1)
                m_DBFileName = System.IO.Path.GetFileName(m_DBAddress)
                m_RunShortName = GetRunShortName(m_RunLongName)
            End If
        End Sub

        Public ReadOnly Property RunNameAndDBAddress As String
            Get
                Return m_RunNameAndDBAddress
            End Get
        End Property
        Public ReadOnly Property DBAddress As String
            Get
                Return m_DBAddress
            End Get
        End Property
        Public ReadOnly Property RunLongName As String
            Get
                Return m_RunLongName
            End Get
        End Property
        Public ReadOnly Property RunShortName As String
            Get
                Return m_RunShortName
            End Get
        End Property
        Public ReadOnly Property DBFileName As String
            Get
                Return m_DBFileName
            End Get
        End Property

        Public ReadOnly Property IsValidEntry() As Boolean
            Get
                Return m_IsValidEntry
            End Get
        End Property
    End Class

    Public Event OpenFile(ByVal RunLongName As String, ByVal DBAddress As String)
    Public Sub New(linkedMRU As MRU, file_menu As ToolStripDropDownItem, IsSeparatorNeeded As Boolean)
        MyBase.New(linkedMRU, file_menu, IsSeparatorNeeded)
    End Sub
    ''' <summary>
    ''' AddEntry, RemoveEntry and parsing must all use this same marker.
    ''' </summary>
    Private ReadOnly Property jointStr As String
        Get
            Return "@@@"
        End Get
    End Property

    Protected Overrides Function GetDisplayNameAndTooltip(MRUEntry As String) As (DisplayName As String, Tooltip As String)
        Try
            Dim item As New MRUFutureModelInfo(MRUEntry, jointStr)
            If (item.IsValidEntry) Then
                With item
                    ' For run "Base" in "D:\db\x.mdb" the menu shows "Base  [in D:\db\x.mdb]", and
                    ' the tooltip spreads the same parts over three lines.
                    Return (.RunLongName & "  [in " & .DBAddress & "]", .RunLongName & System.Environment.NewLine & " in " & System.Environment.NewLine & .DBAddress)
                End With
            End If
            ' An empty display name makes the base list drop this entry from its stored names.
            Return (String.Empty, String.Empty)
        Catch ex As Exception
            Return (String.Empty, String.Empty)
        End Try
    End Function

    Protected Overrides Sub MruItem_Click(sender As Object, e As EventArgs)
        Try
            Dim mnuItem = CType(sender, ToolStripMenuItem)
            If mnuItem.Tag IsNot Nothing = True Then
                ' The Tag holds the joined stored string, so it is parsed again here to raise
                ' OpenFile with the run name and address separated.
                Dim item As New MRUFutureModelInfo(mnuItem.Tag.ToString, jointStr)
                RaiseEvent OpenFile(item.RunLongName, item.DBAddress)
            End If
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex)
        End Try
    End Sub

    Public Overrides Sub AddEntry(file_name As String)
        ' A string without the marker could never parse as valid, so single-string adds are
        ' refused.
        If file_name.Contains(jointStr) Then
            MyBase.AddEntry(file_name)
        Else
            Throw New NotSupportedException()
        End If
    End Sub
    Public Overloads Sub AddEntry(RunLongName As String, DBAddress As String)
        ' Goes through the overridden AddEntry above, whose marker check then passes.
        AddEntry(RunLongName & jointStr & DBAddress)
    End Sub
    ' Removing entry from MRU
    Public Overloads Sub RemoveEntry(ByVal RunLongName As String, ByVal DBAddress As String)
        ' remove from the list
        RemoveEntry(RunLongName & jointStr & DBAddress)
    End Sub

End Class
