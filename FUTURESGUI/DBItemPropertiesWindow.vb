' Shows a properties dialog for one database item: Initialize copies the item's fields into the
' controls and rebuilds the window icon from the item's image. Initialize is also how the dialog
' refreshes itself. The rename validator and both modify-dialog handlers call it in their Finally
' blocks, so the display shows what the item holds after an edit, even one that failed. Approval
' checkboxes, the approvals button and the permission-rule labels are filled and enabled only for
' a DatabaseRun. The parameterless constructor leaves m_dbItem unset, so Initialize must run
' before any handler uses DBItem.
Imports FUTURES.Core
Public Class DBItemPropertiesWindow
    Inherits FutureBaseModalForm
    Private m_dbItem As DatabaseItem
    ''' <summary>
    ''' The window icon this form owns; each Initialize replaces it and disposes the previous one.
    ''' </summary>
    Private m_windowIcon As Icon
    ''' <summary>
    ''' Frees the native icon handle made by Bitmap.GetHicon, which Icon.FromHandle does not take
    ''' ownership of.
    ''' </summary>
    Private Declare Function DestroyIcon Lib "user32.dll" (hIcon As IntPtr) As Boolean
    Private ReadOnly Property DBItem As DatabaseItem
        Get
            Return m_dbItem
        End Get
    End Property
    Public Sub New()
        InitializeComponent()
        CloseButton.Select()
    End Sub
    Public Sub New(dbItem As DatabaseItem)
        ' Runs designer setup first, because Initialize writes into controls that
        ' InitializeComponent creates.
        MyClass.New()
        Initialize(dbItem)
    End Sub
    ''' <summary>
    ''' Use this to specify which run to show.
    ''' </summary>
    ''' <param name="dbItemToShow"></param>
    ''' <remarks></remarks>
    Public Sub Initialize(dbItemToShow As DatabaseItem)
        m_dbItem = dbItemToShow
        Dim thisDBItem = DBItem
        Dim img = GetImageForDBItem(DBItem)
        Dim bmp = TryCast(img, Bitmap)
        If bmp IsNot Nothing Then
            ' GetHicon makes a native handle. FromHandle wraps it only for as long as the clone
            ' takes, and the clone gives an icon that no longer depends on that handle, so the
            ' handle can then be destroyed.
            Dim hIcon = bmp.GetHicon()
            Dim oldIcon = m_windowIcon
            Using tmpIcon = Icon.FromHandle(hIcon)
                m_windowIcon = CType(tmpIcon.Clone(), Icon)
            End Using
            If Type.GetType("Mono.Runtime") Is Nothing Then DestroyIcon(hIcon) ' user32 has no DestroyIcon under Mono
            Me.Icon = m_windowIcon
            ' The old icon is disposed only after the form points at the new one, so the form
            ' never shows a disposed icon.
            If oldIcon IsNot Nothing Then oldIcon.Dispose()
        End If
        Me.Text = thisDBItem.Name & " Properties"
        IconPictureBox.Image = img
        NameTextBox.Text = thisDBItem.Name
        TypeOfFileTextBox.Text = thisDBItem.DatabaseItemType
        ItemIDTextBox.Text = thisDBItem.ID
        FullPathTextBox.Text = thisDBItem.LongName
        SizeTextBox.Text = thisDBItem.GetSizeAsString_InKB & " KB"
        DateCreatedTextBox.Text = thisDBItem.DateCreated.ToFUTUREStoredDateAndTimeFormat
        DateModifiedTextBox.Text = thisDBItem.DateLastModified.ToFUTUREStoredDateAndTimeFormat
        OwnerTextBox.Text = thisDBItem.Owner

        ReadPermissionCheckBox.Checked = thisDBItem.ReadPermission
        WritePermissionCheckBox.Checked = thisDBItem.WritePermission


        ' Initialize can be called again with another item, so the branch below must also reset
        ' run-only controls for non-runs; otherwise a previous run's values would remain.
        Dim thisDBRun = TryCast(DBItem, DatabaseRun)
        If thisDBRun IsNot Nothing Then
            ApprovedCheckBox.Checked = thisDBRun.Frozen
            EndorsedCheckBox.Checked = thisDBRun.ConfirmedFrozen
            ApprovedCheckBox.Enabled = True
            EndorsedCheckBox.Enabled = True
            ModifyApprovalsButton.Enabled = True
            ReadPermissionRuleLabel.Text = GetPermissionRuleString(thisDBRun.ReadPermissionRule)
            WritePermissionRuleLabel.Text = GetPermissionRuleString(thisDBRun.WritePermissionRule)
        Else
            'its not a run.
            ApprovedCheckBox.Checked = False
            EndorsedCheckBox.Checked = False
            ApprovedCheckBox.Enabled = False
            EndorsedCheckBox.Enabled = False
            ModifyApprovalsButton.Enabled = False
            ReadPermissionRuleLabel.Text = ""
            WritePermissionRuleLabel.Text = ""
        End If
    End Sub
    ''' <summary>
    ''' Rule values other than these three give an empty label, the same as a non-run.
    ''' </summary>
    Private Function GetPermissionRuleString(xPermissionRule As DatabaseItem.RunPermissionRules) As String
        Select Case xPermissionRule
            Case DatabaseItem.RunPermissionRules.ftPublic
                Return "(public)"
            Case DatabaseItem.RunPermissionRules.ftList
                Return "(restricted list)"
            Case DatabaseItem.RunPermissionRules.ftPrivate
                Return "(private)"
            Case Else
                Return ""
        End Select
    End Function

    Private Sub CloseButton_Click(sender As Object, e As EventArgs) Handles CloseButton.Click
        Try
            ' ValidateChildren raises Validating on the child controls, so an edited name is
            ' applied through NameTextBox_Validating before closing; the form closes only if
            ' validation is not cancelled.
            If ValidateChildren() Then
                Me.Close()
            End If
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub
    Private Sub NameTextBox_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles NameTextBox.Validating
        Try
            Dim ComponentName = NameTextBox.Text
            ' The comparison ignores case, so a case-only edit such as "Run1" to "RUN1" is not
            ' applied.
            If Not DBItem.Name.Equals(ComponentName, StringComparison.OrdinalIgnoreCase) Then
                DBItem.Rename(ComponentName, True)
            End If
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        Finally
            ' Reloads from the item, so the text box shows the name the item actually has after a
            ' rename or a failed one.
            Initialize(DBItem)
        End Try
    End Sub

    Private Sub ModifyPermissionsButton_Click(sender As Object, e As EventArgs) Handles ModifyPermissionsButton.Click
        Try
            'show dialog modally
            Using frm = New frmPermissionsForDbRunOrFolder()
                ' The child dialog works on the same item; the Finally block re-reads it so this
                ' form shows any permission changes.
                frm.Initialize(DBItem)
                frm.ShowDialog(Me)
            End Using
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        Finally
            Initialize(DBItem)
        End Try
    End Sub


    Private Sub ModifyApprovalsButton_Click(sender As Object, e As EventArgs) Handles ModifyApprovalsButton.Click
        Try
            'show dialog modally
            Using frm = New frmFreezeRun
                frm.Initialize(DBItem)
                frm.ShowDialog(Me)
            End Using
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        Finally
            ' Refreshes approval state after the freeze dialog closes, whether it succeeded or
            ' threw.
            Initialize(DBItem)
        End Try
    End Sub
    Private Sub CheckBoxes_Click(sender As Object, e As EventArgs) Handles WritePermissionCheckBox.Click, ReadPermissionCheckBox.Click, ApprovedCheckBox.Click, EndorsedCheckBox.Click
        Try
            Dim cbox = TryCast(sender, CheckBox)
            If cbox IsNot Nothing Then
                ' On click, shows the checkbox's own tooltip at the checkbox; any exception here
                ' is ignored.
                Me.ToolTip1.Show(Me.ToolTip1.GetToolTip(cbox), cbox)
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Function GetImageForDBItem(dbItem As DatabaseItem) As Image
        Dim newImageIndex As ImageIndexForDbItem
        ' Matches the exact runtime type, so a subclass of one of these types is not matched and
        ' gets the Unknown image.
        Select Case dbItem.GetType
            Case GetType(DatabaseRun)
                Select Case (TryCast(dbItem, DatabaseRun)).RunType
                    Case DatabaseRun.RunTypes.Model
                        newImageIndex = ImageIndexForDbItem.Model
                    Case DatabaseRun.RunTypes.Scenario
                        newImageIndex = ImageIndexForDbItem.Scenario
                    Case DatabaseRun.RunTypes.Forecast
                        newImageIndex = ImageIndexForDbItem.Forecast
                    ' Both Spectre variants share one image.
                    Case DatabaseRun.RunTypes.HistoricalSpectre, DatabaseRun.RunTypes.WellTestSpectre
                        newImageIndex = ImageIndexForDbItem.HistoricalOrWellTestSpectre
                    Case DatabaseRun.RunTypes.Spectre
                        newImageIndex = ImageIndexForDbItem.Spectre
                    Case Else
                        newImageIndex = ImageIndexForDbItem.Unknown
                End Select
            Case GetType(DatabaseSpreadsheet)
                newImageIndex = ImageIndexForDbItem.Spreadsheet
            Case GetType(DatabasePipeline)
                newImageIndex = ImageIndexForDbItem.Pipeline
            Case GetType(DatabaseImage)
                newImageIndex = ImageIndexForDbItem.Image
            Case GetType(DatabaseAutoImport)
                newImageIndex = ImageIndexForDbItem.AutoImport
            Case GetType(DatabaseFolder)
                newImageIndex = ImageIndexForDbItem.Folder
            Case Else
                newImageIndex = ImageIndexForDbItem.Unknown
        End Select
        ' A temporary EvvezoBrowser supplies the image list; the enum value selects the image by
        ' index, and the browser is disposed once the image is returned.
        Using br = New EvvezoBrowser()
            Return br.ListViewLargeImageList.Images(newImageIndex)
        End Using

    End Function
End Class
