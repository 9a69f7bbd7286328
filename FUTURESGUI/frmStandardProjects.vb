' A dialog that lists named sets of standard projects and, when one set is picked, lists the
' projects it holds. The load handler fills SetsOfProjects once, from the hard-coded standard
' groups when no database string was given or from the StandardProjects table otherwise, then puts
' every set into the left list box. Picking a set refills the right list box from that set's
' strings. OK and Cancel only set DialogResult and hide, leaving the instance and its lists
' intact.
Option Explicit On
Option Strict On

Imports FUTURES.Core.util.String
Public Class frmStandardProjects

    ''' <summary>
    ''' An empty string selects the hard-coded source in the load handler; anything else is passed
    ''' on as a database address.
    ''' </summary>
    Private InputDatabase As String
    ''' <summary>
    ''' Filled only by the load handler, in the same order the sets appear in
    ''' SelectionListingsListBox.
    ''' </summary>
    Private SetsOfProjects As List(Of Core.SetOfProjects) = New List(Of Core.SetOfProjects)

    Public Sub New(ByRef SourceDatabase As String)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        FormTools.ApplyOSFont(Me)

        InputDatabase = SourceDatabase

    End Sub

    Private Sub OK_Button_Click(ByVal sender As Object, ByVal e As EventArgs) Handles OK_Button.Click
        Try

            Me.DialogResult = System.Windows.Forms.DialogResult.OK
            Me.Hide()

        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)

        End Try

    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Cancel_Button.Click
        Try

            Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
            Me.Hide()

        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)

        End Try

    End Sub

    Private Sub frmStandardProjects_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        Try
            If InputDatabase = "" Then
                ' Do it from the hard coded stuff
                Core.StandardProjectGroups.CreateStandardProjects()
                ' now read the hard coded arrays and put each one into a set of projects
                For i As Integer = 0 To 1
                    ' Only indices 0 and 1 of the hard-coded arrays are read, so this path always
                    ' yields exactly two sets, each named from StdSetOfProjectsArray at the same
                    ' index.
                    Dim ASet As Core.SetOfProjects = New Core.SetOfProjects
                    ASet.Name = Core.StandardProjectGroups.StdSetOfProjectsArray(i)
                    For j As Integer = 0 To Core.StandardProjectGroups.StdProjectsArray(i).GetUpperBound(0) - 1
                        ASet.Add(Core.StandardProjectGroups.StdProjectsArray(i)(j))
                    Next
                    SetsOfProjects.Add(ASet)
                Next
            Else
                GetProjectsfromDatabase(InputDatabase)
            End If
            ' Generate the list box contents
            For i As Integer = 0 To SetsOfProjects.Count - 1
                SelectionListingsListBox.Items.Add(SetsOfProjects(i))
            Next

        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    Private Sub SelectionListingsListBox_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles SelectionListingsListBox.SelectedIndexChanged
        Try
            ' A cleared or empty selection leaves the projects list as it was.
            If SelectionListingsListBox.SelectedItem Is Nothing Then
                Exit Sub
            End If
            ' Cleared first so switching sets shows only the newly selected set's projects.
            ProjectsListBox.Items.Clear()
            Dim project As String
            For Each project In CType(SelectionListingsListBox.SelectedItem, Core.SetOfProjects)
                ProjectsListBox.Items.Add(project)
            Next
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    Private Sub GetProjectsfromDatabase(ByRef DatabaseAddressString As String)
        Try
            Dim TheDatabase As Core.FUTUREDatabase = Core.FUTUREApplication.Instance.FutureDatabaseFromAddress(DatabaseAddressString)
            ' DISTINCT applies to the name and CalculationType pair, so a name stored with two
            ' calculation types produces two sets with that name.
            Dim TheQuery As String = "SELECT DISTINCT StandardProjectName,CalculationType FROM StandardProjects"
            Dim TheRecordSet As Core.FutureRecordSet = TheDatabase.OpenReadOnlyRecordSet(TheQuery)
            ' Checking EOF before MoveFirst lets an empty table yield no sets without error.
            If Not TheRecordSet.EOF Then
                TheRecordSet.MoveFirst()
                While Not TheRecordSet.EOF
                    Dim ASet As Core.SetOfProjects = New Core.SetOfProjects
                    ASet.Name = CStr(TheRecordSet.Fields("StandardProjectName").Value)
                    TheRecordSet.MoveNext()
                    SetsOfProjects.Add(ASet)
                End While
            End If
            ' The name list is closed before each set's own query opens a new record set on the
            ' same database.
            TheRecordSet.Close()
            Dim k As Integer
            For k = 0 To SetsOfProjects.Count - 1
                ' Single quotes are doubled so a name like A'B is sent as 'A''B'; rows come back
                ' in IndexNumber order, which becomes the order of the set's projects.
                TheQuery = "SELECT * FROM StandardProjects WHERE StandardProjectName = '" & Replace(SetsOfProjects(k).Name, "'", "''") & "' ORDER by IndexNumber"
                TheRecordSet = TheDatabase.OpenReadOnlyRecordSet(TheQuery)
                If Not TheRecordSet.EOF Then
                    TheRecordSet.MoveFirst()
                    While Not TheRecordSet.EOF
                        SetsOfProjects(k).Add(CStr(TheRecordSet.Fields("Project").Value))
                        TheRecordSet.MoveNext()
                    End While
                End If
                TheRecordSet.Close()
            Next
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub
End Class
