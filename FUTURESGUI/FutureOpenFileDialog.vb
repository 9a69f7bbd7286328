''' <summary>
''' Wrapper to enable easy use of OpenFileDialog in Future.
''' </summary>
''' <remarks>
''' The OFD that is wrapped is the standard FUTURES one for FUTURES database connections.
''' </remarks>
Public Class FutureOpenFileDialog
    Implements IDisposable

    ''' <summary>
    ''' The standard OFD for Future functionality.
    ''' </summary>
    ''' <remarks>
    ''' Currently used for database connections.
    ''' </remarks>
    Public WithEvents OFD As System.Windows.Forms.OpenFileDialog
    
    ''' <summary>
    ''' Key chosen at construction that picks both the starting directory and filter in New and the
    ''' user setting that FileOk writes the chosen folder back to. The two Select Case lists must
    ''' name the same keys: an unknown key only shows a message in New and makes FileOk throw.
    ''' </summary>
    Public DirectoryRegistrySetting As String

#Region "Construction and initialization"

    ''' <summary>
    ''' Each description|pattern pair becomes one filter entry, so this string yields four entries
    ''' and valid FilterIndex values 1 to 4. The trailing * in patterns such as *.dsn* also matches
    ''' longer extensions that start the same way.
    ''' </summary>
    Friend Shared ReadOnly Property FilterStringForFutureDatabases() As String
        Get
            Return "FUTURES files (*.ftrs, *.ftrl, *.ftrx))|*.ftr*|" _
             & "ODBC data source name files (*.dsn)|*.dsn*|" _
             & "Universal data link files (*.udl)|*.udl*|" _
             & "All files (*.*)|*.*"
        End Get
    End Property

    ''' <summary>
    ''' All files comes first, so the default FilterIndex of 1 shows every file until the user picks
    ''' a narrower entry.
    ''' </summary>
    Friend Shared ReadOnly Property FilterStringForGenericDatabases() As String
        Get
            Return "All files (*.*)|*.*|" _
            & "SqlServer or Oracle database (*.ftrl)|*.ftrl|" _
            & "ODBC data source name files (*.dsn)|*.dsn*|" _
            & "Universal data link files (*.udl)|*.udl*"
        End Get
    End Property

    ''' <param name="RegistrySettingToSaveDirectory">
    ''' If not specified then when the OFD is opened it will be displayed 
    ''' in the directory that was last opened for the same type.
    ''' </param>
    Public Sub New(ByVal RegistrySettingToSaveDirectory As String)
        Me.OFD = New OpenFileDialog
        Me.OFD.AutoUpgradeEnabled = False
        Me.OFD.ValidateNames = True
        ' Kept in a field because FileOk runs later and must choose the same branch as the
        ' constructor.
        DirectoryRegistrySetting = RegistrySettingToSaveDirectory

        Select Case DirectoryRegistrySetting
            Case "FutureDatabaseDirectory"
                Me.OFD.InitialDirectory = frmMainV2.Instance.MyFutureUserSettings.FutureDatabaseDirectory
                Me.OFD.Filter = FilterStringForFutureDatabases
                ' The saved index is restored only if it names one of the four entries of
                ' FilterStringForFutureDatabases. For example, 3 selects the data link entry,
                ' while 0 or 5 leaves the dialog on its default entry 1.
                Dim filterIndex As Integer = frmMainV2.Instance.MyFutureUserSettings.FileOpenDialogFilterIndex
                If filterIndex > 0 AndAlso filterIndex < 5 Then
                    Me.OFD.FilterIndex = filterIndex
                End If

            Case "ExcelDirectory"
                Me.OFD.InitialDirectory = frmMainV2.Instance.MyFutureUserSettings.ExcelDirectory
                Me.OFD.Filter = "MS Excel Files (*.xls*)|*.xls*|All files (*.*)|*.*"

            Case "OFMDirectory"
                Me.OFD.InitialDirectory = frmMainV2.Instance.MyFutureUserSettings.OFMDirectory
                Me.OFD.Filter = FilterStringForGenericDatabases


            Case "VFPDirectory"
                Me.OFD.InitialDirectory = frmMainV2.Instance.MyFutureUserSettings.VFPDirectory
                Me.OFD.Filter = "All files (*.*)|*.*"

            Case "RSM_FileOpenDirectory"
                Me.OFD.InitialDirectory = frmMainV2.Instance.MyFutureUserSettings.RSM_FileOpenDirectory
                Me.OFD.Filter = "RSM files (*.rsm)|*.rsm*|Text files (*.txt)|*.txt*|All files (*.*)|*.*"

            Case "PHDWinFutureDirectory"
                Me.OFD.InitialDirectory = frmMainV2.Instance.MyFutureUserSettings.PHDWinFutureDirectory
                Me.OFD.Filter = FilterStringForFutureDatabases

            Case "PHDWinCsvDirectory"
                Me.OFD.InitialDirectory = frmMainV2.Instance.MyFutureUserSettings.PHDWinCsvDirectory
                Me.OFD.Filter = "FUTURES CSV files (*.fut)|*.fut*|CSV files (*.csv)|*.csv*|Text files (*.txt)|*.txt*|All files (*.*)|*.*"


            Case "SelectionXmlDirectory"
                Me.OFD.InitialDirectory = frmMainV2.Instance.MyFutureUserSettings.SelectionXmlDirectory
                Me.OFD.Filter = "XML files (*.xml)|*.xml*|Text files (*.txt)|*.txt*|All files (*.*)|*.*"

            Case "ImageDirectory"
                Me.OFD.InitialDirectory = frmMainV2.Instance.MyFutureUserSettings.ImageDirectory
                Me.OFD.Filter = "Image Files(*.BMP;*.JPG;*.GIF;*.PNG;*.TIF)|*.BMP;*.JPG;*.GIF;*.JPEG;*.PNG;*.TIF|All files (*.*)|*.*"

            ' Unknown key: the dialog gets no initial directory and no filter. Construction still
            ' completes after the message, so the caller can show the dialog.
            Case Else
                EvvezoTaskDialog.EvvezoMsgBox("Minor error - Unable to read record of last directory used. Please contact Evvezo.", MsgBoxStyle.ApplicationModal, "Evvezo FUTURES")
        End Select
    End Sub

    ''' <summary>
    ''' Without a key the dialog behaves as the database-connection picker.
    ''' </summary>
    Public Sub New()
        Me.New("FutureDatabaseDirectory")
    End Sub

#End Region

#Region "Methods and properties"

    ''' <summary>
    ''' Generic event handler for OK confirmation - updates last accessed directory
    ''' </summary>
    Private Sub OFD_FileOk(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles OFD.FileOk
        ' FileOk is raised only when the user confirms a file, before the dialog closes, so this
        ' is the only place where the remembered folder changes.
        Try
            ' The folder of the chosen file is stored, not the file itself; for example
            ' C:\data\wells.ftrs gives C:\data, which the next dialog with the same key opens in.
            Dim dir As String = My.Computer.FileSystem.GetParentPath(Me.OFD.FileName)
            Select Case DirectoryRegistrySetting
                Case "FutureDatabaseDirectory"
                    frmMainV2.Instance.MyFutureUserSettings.FutureDatabaseDirectory = dir
                    ' The filter entry in use is saved too, so the next database dialog opens with
                    ' the same entry, subject to the 1 to 4 check in the constructor.
                    frmMainV2.Instance.MyFutureUserSettings.FileOpenDialogFilterIndex = Me.OFD.FilterIndex
                Case "ExcelDirectory"
                    frmMainV2.Instance.MyFutureUserSettings.ExcelDirectory = dir
                Case "OFMDirectory"
                    frmMainV2.Instance.MyFutureUserSettings.OFMDirectory = dir

                Case "VFPDirectory"
                    frmMainV2.Instance.MyFutureUserSettings.VFPDirectory = dir

                Case "RSM_FileOpenDirectory"
                    frmMainV2.Instance.MyFutureUserSettings.RSM_FileOpenDirectory = dir

                Case "PHDWinFutureDirectory"
                    frmMainV2.Instance.MyFutureUserSettings.PHDWinFutureDirectory = dir

                Case "PHDWinCsvDirectory"
                    frmMainV2.Instance.MyFutureUserSettings.PHDWinCsvDirectory = dir

                Case "SelectionXmlDirectory"
                    frmMainV2.Instance.MyFutureUserSettings.SelectionXmlDirectory = dir

                Case "ImageDirectory"
                    frmMainV2.Instance.MyFutureUserSettings.ImageDirectory = dir

                Case Else
                    ' The exception is caught just below and reported through ErrorsFromGUI.
                    ' e.Cancel is never set, so the dialog still closes and the caller still gets
                    ' the chosen file.
                    Throw New ApplicationException("Minor error - Unexpected DirectoryRegistrySetting value (" _
                                                   & DirectoryRegistrySetting _
                                                   & "). Please contact Evvezo - tel 555 0100 or email support@helpdesk.example. ")
            End Select
        Catch err As System.Exception
            ErrorsFromGUI(True, err, "", Nothing)
        End Try
    End Sub


    ''' <summary>
    ''' Disposes the wrapped dialog at most once. Setting the WithEvents field to Nothing also
    ''' detaches the FileOk handler, so a second call does nothing.
    ''' </summary>
    Public Shadows Sub Dispose() Implements System.IDisposable.Dispose
        If Not Me.OFD Is Nothing Then
            Me.OFD.Dispose()
            Me.OFD = Nothing
        End If

    End Sub
#End Region

End Class
