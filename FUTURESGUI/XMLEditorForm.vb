' Shows XML text in an editable box, loads it from a file or from an auto-import item in a
' database, and saves it to a file or as a new auto-import item. Every load goes through SetText,
' which records the text and puts the caret at the top. Each button handler runs inside Try,
' reports exceptions through ErrorsFromGUI, and resets the cursor in Finally. The database
' handlers use the active database and otherwise ask for a database file.
Option Explicit On
Option Infer Off
Imports FUTURES.Core

Public Class XMLEditorForm

    ''' <summary>
    ''' Only SetText assigns this, so it holds the text as last loaded; typing in the box leaves it
    ''' unchanged.
    ''' </summary>
    Private m_originalText As String = ""

#Region "    ""CONSTRUCTOR""" ' ========================================================================================================================

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub


    ''' <summary>
    ''' A Nothing argument shows a status message instead of text. Exceptions are reported rather
    ''' than rethrown, so construction still finishes.
    ''' </summary>
    Public Sub New(ByVal dbAutoImport As FUTURES.Core.DatabaseAutoImport)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Try
            If dbAutoImport Is Nothing Then
                GUIFunctions.DisplayStatus(Me, "No data provided to display.")
            Else
                Me.SetText(dbAutoImport.XMLString)
            End If
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try

    End Sub

#End Region


    Private Sub CloseButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CloseButton.Click

        Try

            Me.Close()

        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try

    End Sub

    Private Sub LoadFromFileButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles LoadFromFileButton.Click

        Try

            ' The "XMLFiles" MRU list seeds the dialog; an empty or whitespace result counts as a
            ' cancel and does nothing.
            Dim xmlFile As String = FileUtilities.ShowOpenFileDialog("Open XML File", "", frmMainV2.Instance.MyFutureUserSettings.GetMRU("XMLFiles"), True, True)

            If Not String.IsNullOrWhiteSpace(xmlFile) Then

                ' A missing file raises FUTUREException, which the Catch below reports like any
                ' other failure.
                If Not System.IO.File.Exists(xmlFile) Then
                    Throw New FUTUREException(String.Format("'{0}' does not exist.", xmlFile))
                End If

                ' The wait cursor is set only after the path passes validation, and Finally
                ' restores the default cursor on every exit.
                Utilities.SetToWaitCursor()

                Me.SetText(FUTURES.Core.XMLUtilities.ReadFileToString(xmlFile))


            End If

        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        Finally
            Utilities.SetToDefaultCursor()
        End Try
    End Sub

    Private Sub LoadFromDatabaseButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles LoadFromDatabaseButton.Click

        Try


            Dim FD As FUTUREDatabase = frmMainV2.Instance.GetActiveDatabase()

            ' With no active database, the user picks a database file and it is resolved to a
            ' FUTUREDatabase; if that still gives Nothing, the next check skips the rest.
            If FD Is Nothing Then
                Dim databaseAddress As String = FileUtilities.ShowOpenFileDialog("Open Database", "", frmMainV2.Instance.MyFutureUserSettings.GetMRU("Databases"), True, True)

                FD = FUTURES.Core.FUTUREApplication.Instance.FutureDatabaseFromAddress(databaseAddress)

            End If

            If FD IsNot Nothing Then

                ' TryCast turns a selected item that is not a DatabaseAutoImport into Nothing, so
                ' it is ignored just like a cancelled dialog.
                Dim importItem As FUTURES.Core.DatabaseAutoImport = TryCast(FileUtilities.ShowOpenDBItemDialog(FD, FUTUREDatabase.RecentFolderTypes.OpenAutoImport, EvvezoBrowser.TypesToOpen.AutoImports, "", "", False, True, True), FUTURES.Core.DatabaseAutoImport)

                If importItem IsNot Nothing Then


                    Utilities.SetToWaitCursor()

                    Me.SetText(importItem.XMLString)

                End If

            End If

        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        Finally
            Utilities.SetToDefaultCursor()
        End Try

    End Sub

    Private Sub SetText(ByVal newText As String)
        m_originalText = newText
        Me.TextBox1.Text = newText
        ' Selection length is cleared first, then the start is moved to zero, so nothing is
        ' highlighted and the caret sits at the top.
        Me.TextBox1.SelectionLength = 0
        Me.TextBox1.SelectionStart = 0

    End Sub

    Private Sub SaveToFileButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SaveToFileButton.Click

        Try

            ' The same "XMLFiles" MRU list as loading is used; an empty or whitespace name means
            ' the user cancelled.
            Dim xmlFile As String = FileUtilities.ShowSaveFileDialog("Save XML File", "", frmMainV2.Instance.MyFutureUserSettings.GetMRU("XMLFiles"), True, True, "")

            If Not String.IsNullOrWhiteSpace(xmlFile) Then

                Utilities.SetToWaitCursor()

                ' Writes the box's current text, including edits, not m_originalText.
                FUTURES.Core.XMLUtilities.WriteStringToFile(Me.TextBox1.Text, xmlFile)

            End If

        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        Finally
            Utilities.SetToDefaultCursor()
        End Try

    End Sub

    Private Sub SaveToDatabaseButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SaveToDatabaseButton.Click

        Try

            Dim FD As FUTUREDatabase = frmMainV2.Instance.GetActiveDatabase()

            If FD Is Nothing Then
                Dim databaseAddress As String = FileUtilities.ShowOpenFileDialog("Open Database", "", frmMainV2.Instance.MyFutureUserSettings.GetMRU("Databases"), True, True)

                FD = FUTURES.Core.FUTUREApplication.Instance.FutureDatabaseFromAddress(databaseAddress)

            End If

            If FD IsNot Nothing Then

                Dim ItemName As String = FileUtilities.ShowSaveDBItemDialog(FD, FUTUREDatabase.RecentFolderTypes.SaveAutoImport, EvvezoBrowser.TypesToOpen.AutoImports, "", "", True)

                If Not String.IsNullOrWhiteSpace(ItemName) Then

                    ' A name that already exists needs confirmation; declining returns early, and
                    ' Finally still resets the cursor.
                    Dim existingItem As FUTURES.Core.DatabaseItem = FD.DatabaseItemFromLongName(ItemName)
                    If existingItem IsNot Nothing Then
                        If EvvezoTaskDialog.ShowYesNoPrompt(Me, "Are you sure you want to overwrite the existing item?", True, "", "Confirm Overwrite", "", Nothing) Then
                            ' The old item is deleted before the new one is built, so an exception
                            ' while creating or writing the new item is reported after the old one
                            ' is already gone.
                            existingItem.DeleteFromDatabase()
                        Else
                            Return
                        End If
                    End If


                    Utilities.SetToWaitCursor()
                    ' Size_Bytes takes the character count of the text.
                    Dim myItem As New DatabaseAutoImport(FD, ItemName) With {
                        .XMLString = Me.TextBox1.Text,
                        .Description = "Saved from XML Text Editor",
                        .Size_Bytes = Me.TextBox1.Text.Length
                    }
                    myItem.WritePropertiesToDatabase()


                End If
            End If

        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        Finally
            Utilities.SetToDefaultCursor()
        End Try

    End Sub

End Class
