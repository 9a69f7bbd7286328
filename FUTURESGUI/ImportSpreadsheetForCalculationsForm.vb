Imports FUTURES.Core

Friend Class ImportSpreadsheetForCalculationsForm

    Dim m_initializing As Boolean = True

    'Database will be supplied if there is an open database   (preferred; gets set as default)
    'Otherwise, nothing is selected

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()
        FormTools.ApplyOSFont(Me)

        'initialise the browse controls
        Me.ExcelFileBrowseControl.Initialize("ExcelImportFiles", ftrBrowserMode.Open, "Select Excel File To Use As Template")
        Me.DatabaseBrowseControl.Initialize("Databases", ftrBrowserMode.Open, "Specify database to store spreadsheet")
        ' Save mode, because this control names a new item rather than opening one.
        Me.DBItemBrowseControl.Initialize(ftrBrowserMode.SaveAs, "", FUTUREDatabase.RecentFolderTypes.SaveTemplate, EvvezoBrowser.TypesToOpen.All, False)

        'look for an open database to set as default
        'first try the active run
        Dim mdl As Model = frmMainV2.Instance.GetActiveModel(True)
        ' A Nothing model leaves the database box empty.
        Dim activeRun As Run = mdl
        If activeRun IsNot Nothing Then
            If activeRun.DatabaseRunOpenedFrom(False) IsNot Nothing Then
                Me.DatabaseBrowseControl.Text = activeRun.DatabaseRunOpenedFrom(False).Database.Address
            End If
        End If

        m_initializing = False

    End Sub
    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Try

            Me.Close()

        Catch ex As Exception

            Utilities.ErrorsFromGUI(True, ex, "", Nothing)

        End Try
    End Sub

    Private Sub OkButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OkButton.Click
        Dim bCloseForm As Boolean = False

        Try

            'get database
            Dim db As FUTUREDatabase = FUTUREApplication.Instance.FutureDatabaseFromAddress(Me.DatabaseBrowseControl.Text)

            'check name of spreadsheet doesn't already exist
            If db.DatabaseItemFromLongName(Me.DBItemBrowseControl.Text) IsNot Nothing Then
                ' Throwing here jumps to the error handler before anything is created, so an
                ' existing item is never replaced.
                Throw New FUTUREException($"There is an existing database item called '{Me.DBItemBrowseControl.Text}'. Choose a different name or delete the existing item.")
            End If

            'create new spreadsheet

            Dim sp As New DatabaseSpreadsheet(db, DBItemBrowseControl.Text)
            Dim fi As New System.IO.FileInfo(Me.ExcelFileBrowseControl.Text)

            'set the Excel file used as a template and write spreadsheet to database
            sp.SetExcelFile(fi)
            sp.WritePropertiesToDatabase()

            'force gui update
            db.RaiseGuiNeedsUpdatingEvent(Me)

            'set flag so form closes after running
            bCloseForm = True

        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)

        Finally
            ' The form closes only after the item is written. On any error it stays open so the
            ' user can correct the inputs.
            If bCloseForm Then Me.Close()

        End Try
    End Sub

    Private Sub SuggestNameForSpreadsheetInDatabase()

        'if the DBItem text control is blank

        If (Not String.IsNullOrWhiteSpace(Me.ExcelFileBrowseControl.Text)) AndAlso
            String.IsNullOrWhiteSpace(Me.DBItemBrowseControl.Text) Then

            Dim fi As New System.IO.FileInfo(Me.ExcelFileBrowseControl.Text)
            ' Only a path to an existing file gives a suggestion, and only while the name box is
            ' blank, so a name the user typed is never overwritten.
            If fi.Exists Then
                ' The suggested name keeps the extension, e.g. "Costs.xlsx" gives "Costs.xlsx".
                Me.DBItemBrowseControl.Text = fi.Name
            End If

        End If

    End Sub

    Private Sub ExcelFileBrowseControl_EntryChanged(sender As Object, e As EventArgs) Handles ExcelFileBrowseControl.EntryChanged
        Try

            SuggestNameForSpreadsheetInDatabase()

        Catch ex As Exception

            Utilities.ErrorsFromGUI(True, ex, "", Nothing)

        End Try
    End Sub

    Private Sub DatabaseBrowseControl_EntryChanged(sender As Object, e As EventArgs) Handles DatabaseBrowseControl.EntryChanged

        Try


            Dim db As FUTUREDatabase = FUTUREApplication.Instance.FutureDatabaseFromAddress(Me.DatabaseBrowseControl.Text)
            'if there is a selected database

            If db IsNot Nothing Then

                'enable the "db item" control and initialise as soon as user selected a database
                Me.DBItemBrowseControl.Enabled = True
                Me.DBItemBrowseControl.SetDatabase(db)

            Else
                Me.DBItemBrowseControl.Enabled = False

            End If

        Catch ex As Exception

            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
            ' The name control also stays disabled when the lookup fails, so a name can't be
            ' picked without a database.
            Me.DBItemBrowseControl.Enabled = False

        End Try

    End Sub

End Class
